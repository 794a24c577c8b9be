''' <summary>
''' Takes a purchase id, stores it in pubRegData.mPurchaseId and runs
''' CRegistration.CheckRegistration(False), recording the outcome in the public status field for the
''' caller to read once the form closes. Load pre-fills the box from the stored id and sets status
''' to Cancelled, so any close other than a finished install attempt leaves Cancelled.
''' </summary>
Public Class frmRegister
    Public Enum RegisteredEnum
        Failed = 0
        Success = 1
        Cancelled = 2
    End Enum
    Public status As RegisteredEnum

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        status = RegisteredEnum.Cancelled
        Me.Close()
    End Sub

    Private Sub frmRegister_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        status = RegisteredEnum.Cancelled
        txtKey.Text = pubRegData.mPurchaseId.value
    End Sub

    Private Sub cmdInstallKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInstallKey.Click
        If txtKey.Text = "" Then
            MsgBox("You must enter your Purchase Id!")
            txtKey.Focus()
            Return
        End If

        ' The id is assigned before the check, so it stays stored even when the check fails.
        pubRegData.mPurchaseId.value = txtKey.Text

        If CRegistration.CheckRegistration(False) Then
            MsgBox("Your Purchase Id has been recorded on our system." & vbNewLine & vbNewLine & "Please login to your account on our website to update your license")
            status = RegisteredEnum.Success
        Else
            MsgBox("There was a problem connecting to the server.")
            status = RegisteredEnum.Failed
        End If
        Me.Close()
    End Sub
End Class
