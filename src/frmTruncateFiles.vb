''' <summary>
''' Displays the file name the caller places in Tag, which must be set before loading.
''' </summary>
Public Class frmTruncateFiles

    Private Sub frmTruncateFiles_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblFilename.Text = Me.Tag.ToString
    End Sub
End Class
