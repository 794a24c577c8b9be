''' <summary>
''' On load, shows the file name passed in the form's Tag, which must be non-null or ToString
''' throws. Also gives the No button a tooltip that appears after 100 ms, stays 5 seconds, and shows
''' even when the form is inactive.
''' </summary>
Public Class frmOverwriteFiles
    Dim ttBtnNoOverwrite As ToolTip

    Private Sub frmOverwriteFiles_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblFilename.Text = Me.Tag.ToString

        ttBtnNoOverwrite = New ToolTip

        ttBtnNoOverwrite.SetToolTip(cmdNo, "Messages with duplicate file names (including the path) will not be saved")

        ttBtnNoOverwrite.Active = True
        ttBtnNoOverwrite.AutoPopDelay = 5000
        ttBtnNoOverwrite.InitialDelay = 100
        ttBtnNoOverwrite.ReshowDelay = 200
        ttBtnNoOverwrite.ShowAlways = True


    End Sub
End Class
