' Edits where the shared WelsaLio settings live and whether file-format and save settings are
' locked, by reading and rewriting the local WelsaLioSettings.xml under ConfigPath through a
' DataSet. Loading fills the controls from module-level values and, when either lock is set,
' switches to network mode, where only retrieving is offered. Copying local settings updates those
' module-level values and pushes the local XML files to the chosen folder. Retrieving pulls the
' files back, resets the network fields to local defaults and clears the locks. Both copy paths
' pass the lock state on to Connect.dlgMain.
Imports System.IO

Public Class frmAdminSettings


    ''' <summary>
    ''' Closing writes nothing, so any edits on the form are discarded.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Writes the path, lock flags and length limits only to the local file and leaves the
    ''' module-level values unchanged, so they apply after a restart, as the closing message says.
    ''' </summary>
    Private Sub cmdSaveChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        If Me.txtNetworkXMLPath.Text = "" Then
            MsgBox("You must enter a path to the file WelsaLioSettings.xml")
            Me.txtNetworkXMLPath.Focus()
            Exit Sub
        End If

        ' The limit applies to the sum: 140 + 100 = 240 passes, while 141 + 100 = 241 is rejected.
        If Me.nPathLength.Value + Me.nFileLength.Value > 240 Then
            MsgBox("The sum of path length and filename length must be 240 characters or less.")
            Exit Sub
        End If

        Dim dsSettings As New DataSet
        dsSettings.ReadXml(ConfigPath & "\WelsaLioSettings.xml")

        ' Columns are addressed by position in the first row of the first table, as ReadXml infers
        ' them from element order in the file. Reordering elements in WelsaLioSettings.xml shifts
        ' these indexes.
        dsSettings.Tables(0).Rows(0).Item(5) = Me.txtNetworkXMLPath.Text
        dsSettings.Tables(0).Rows(0).Item(8) = Me.chkLockSettings.Checked
        dsSettings.Tables(0).Rows(0).Item(9) = Me.chkLockSaveSettings.Checked
        ' The control values are Decimal and are stored as text, for example "140".
        dsSettings.Tables(0).Rows(0).Item(10) = Me.nPathLength.Value.ToString()
        dsSettings.Tables(0).Rows(0).Item(11) = Me.nFileLength.Value.ToString()

        dsSettings.WriteXml(ConfigPath & "\WelsaLioSettings.xml")

        MsgBox("Settings changed, exiting WelsaLio. Ensure that the file is in the network location specified and restart WelsaLio.")
        Me.Close()


    End Sub

    Private Sub frmAdminSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Network mode starts when either lock is true; editing is disabled and copying is hidden,
        ' so retrieving is the only way to change settings from here.
        If FileFormatLocked = True Or SaveSettingsLocked = True Then
            lblCurrentMode.Text = "Settings Mode: NETWORK"
            Me.txtNetworkXMLPath.Enabled = False
            Me.cmdBrowsePath.Enabled = False
            Me.cmdRetrieveSettings.Visible = True
            Me.chkLockSettings.Visible = False
            Me.chkLockSaveSettings.Visible = False
            Me.nPathLength.Enabled = False
            Me.nFileLength.Enabled = False
            Me.cmdCopyLocal.Visible = False
        Else
            lblCurrentMode.Text = "Settings Mode: LOCAL"

        End If
        ' These values are loaded in both modes; a NumericUpDown throws
        ' ArgumentOutOfRangeException if PathLength or FileLength lies outside its range.
        Me.txtNetworkXMLPath.Text = NetPath
        Me.chkLockSettings.Checked = FileFormatLocked
        Me.chkLockSaveSettings.Checked = SaveSettingsLocked

        Me.nPathLength.Value = PathLength
        Me.nFileLength.Value = FileLength

    End Sub

    Private Sub cmdBrowsePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowsePath.Click
        ' Cancelling the dialog leaves the current path unchanged.
        If Me.dlgBrowseFolder.ShowDialog() = DialogResult.OK Then
            Me.txtNetworkXMLPath.Text = Me.dlgBrowseFolder.SelectedPath
        End If

    End Sub

    Private Sub cmdCopyLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyLocal.Click
        Try
            If MsgBox("Warning: This will copy your local settings files to the network destination above overwriting any previous files.", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

                If Me.txtNetworkXMLPath.Text = "" Then
                    MsgBox("You must enter a path to the file WelsaLioSettings.xml")
                    Me.txtNetworkXMLPath.Focus()
                    Exit Sub
                End If

                ' This copy runs before any state changes, so a missing or unwritable folder
                ' throws here and leaves the module-level values and the local file untouched.
                File.Copy(ConfigPath & "\WelsaLioFields.xml", Me.txtNetworkXMLPath.Text & "\WelsaLioFields.xml", True)


                Dim dsSettings As New DataSet
                ' The module-level values change before the file is written, so the running
                ' session uses the new path, locks and lengths at once.
                NetPath = Me.txtNetworkXMLPath.Text
                FileFormatLocked = Me.chkLockSettings.Checked
                SaveSettingsLocked = Me.chkLockSaveSettings.Checked

                PathLength = CInt(Me.nPathLength.Value)
                FileLength = CInt(Me.nFileLength.Value)

                dsSettings.ReadXml(ConfigPath & "\WelsaLioSettings.xml")

                dsSettings.Tables(0).Rows(0).Item(5) = Me.txtNetworkXMLPath.Text
                dsSettings.Tables(0).Rows(0).Item(8) = Me.chkLockSettings.Checked
                dsSettings.Tables(0).Rows(0).Item(9) = Me.chkLockSaveSettings.Checked
                dsSettings.Tables(0).Rows(0).Item(10) = Me.nPathLength.Value.ToString()
                dsSettings.Tables(0).Rows(0).Item(11) = Me.nFileLength.Value.ToString()

                dsSettings.WriteXml(ConfigPath & "\WelsaLioSettings.xml")

                ' The settings file is copied last, so the network copy holds the values just
                ' written above.
                File.Copy(ConfigPath & "\WelsaLioFields.xml", Me.txtNetworkXMLPath.Text & "\WelsaLioFields.xml", True)
                File.Copy(ConfigPath & "\WelsaLioFavourites.xml", Me.txtNetworkXMLPath.Text & "\WelsaLioFavourites.xml", True)
                File.Copy(ConfigPath & "\WelsaLioConfiguredFolders.xml", Me.txtNetworkXMLPath.Text & "\WelsaLioConfiguredFolders.xml", True)
                File.Copy(ConfigPath & "\WelsaLioSettings.xml", Me.txtNetworkXMLPath.Text & "\WelsaLioSettings.xml", True)

                MsgBox("Settings changed")

            End If
            ' These calls and the close run for both the OK and Cancel answers and take the lock
            ' state from the checkboxes.
            Connect.dlgMain.LockFileFormatSettings(Me.chkLockSettings.Checked)
            Connect.dlgMain.LockSaveSettings(Me.chkLockSaveSettings.Checked)
            Me.Close()
        Catch ex As Exception
            ' The form stays open and the user is told what failed.
            SafeTracerEx(ex.Message)
            MsgBox("Unable to copy the settings: " & ex.Message)
        End Try
    End Sub

    Private Sub cmdRetrieveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetrieveSettings.Click
        Try
            If MsgBox("Warning: This will copy the networked settings to your computer and switch WelsaLio to run in local mode for you to make changes.", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                ' Local files are overwritten one by one; if a copy fails partway, the files
                ' copied before it stay replaced.
                File.Copy(Me.txtNetworkXMLPath.Text & "\WelsaLioFields.xml", ConfigPath & "\WelsaLioFields.xml", True)
                File.Copy(Me.txtNetworkXMLPath.Text & "\WelsaLioFavourites.xml", ConfigPath & "\WelsaLioFavourites.xml", True)
                File.Copy(Me.txtNetworkXMLPath.Text & "\WelsaLioSettings.xml", ConfigPath & "\WelsaLioSettings.xml", True)
                File.Copy(Me.txtNetworkXMLPath.Text & "\WelsaLioConfiguredFolders.xml", ConfigPath & "\WelsaLioConfiguredFolders.xml", True)

                Dim dsSettings As New DataSet
                dsSettings.ReadXml(ConfigPath & "\WelsaLioSettings.xml")

                ' Resets to local-mode defaults: an empty network path, both locks off, and limits
                ' of 140 and 100, whose sum of 240 meets the limit checked when saving.
                dsSettings.Tables(0).Rows(0).Item(5) = ""
                dsSettings.Tables(0).Rows(0).Item(8) = "False"
                dsSettings.Tables(0).Rows(0).Item(9) = "False"
                dsSettings.Tables(0).Rows(0).Item(10) = "140"
                dsSettings.Tables(0).Rows(0).Item(11) = "100"

                dsSettings.WriteXml(ConfigPath & "\WelsaLioSettings.xml")

                MsgBox("Settings changed, exit WelsaLio to apply changes.")

                ' Locks are cleared in memory only when the switch to local mode was accepted.
                FileFormatLocked = False
                SaveSettingsLocked = False
                Connect.dlgMain.LockFileFormatSettings(False)
                Connect.dlgMain.LockSaveSettings(False)
            End If
            ' The form closes whether or not the warning was accepted.
            Me.Close()
        Catch ex As Exception
            ' On failure the form stays open, and locks already cleared in memory stay cleared.
            SafeTracerEx(ex.Message)
            MsgBox("Unable to copy the settings: " & ex.Message)
        End Try
    End Sub
End Class
