''' <summary>
''' Keeps a public stopped flag that other code can read: clicking the Stop button sets it to True,
''' and each load of the form resets it to False.
''' </summary>
Public Class FrmProgress
    Public stopped As Boolean

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStop.Click
        stopped = True
    End Sub

    Private Sub frmProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        stopped = False
    End Sub

End Class
