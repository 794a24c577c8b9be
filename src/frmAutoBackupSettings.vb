''' <summary>
''' Lets the user edit the automatic local/network and FTP backup settings, with what is editable
''' set by the licence tier. Load fills the controls from the global backup variables. Save checks
''' the required fields only for each backup kind that is enabled. It then reads the settings XML
''' file, writes the values into fixed column positions of its first row, and writes the file back.
''' Only after that write succeeds does it copy the values into the same globals and close, so a
''' failure at any step leaves the globals unchanged.
''' </summary>
Public Class frmAutoBackupSettings

    ''' <summary>
    ''' Closing here writes nothing, so the settings file and the global variables keep their
    ''' previous values.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmAutoBackupSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' What can be edited depends on the tier. The stored values are loaded for every tier
        ' below, so saving writes back what a disabled group holds unchanged.
        Select Case pubRegData.mLicenceType.value
            ' Remote is the only tier with both groups enabled and no restriction in either
            ' caption.
            Case CRegistration.LicenseTypeEnum.Remote
                grpFTPSettings.Text = "FTP Backup"
                grpFTPSettings.Enabled = True
                grpAutoBackup.Text = "Local/Network Backup"
                grpAutoBackup.Enabled = True
            ' Pro allows local/network backup only, and the FTP group is greyed out.
            Case CRegistration.LicenseTypeEnum.Pro
                grpFTPSettings.Text = "FTP Backup (Remote License Only)"
                grpFTPSettings.Enabled = False
                grpAutoBackup.Text = "Local/Network Backup"
                grpAutoBackup.Enabled = True
            ' Standard disables both groups, but the stored values are still shown.
            Case CRegistration.LicenseTypeEnum.Standard
                grpFTPSettings.Text = "FTP Backup (Remote License Only)"
                grpFTPSettings.Enabled = False
                grpAutoBackup.Text = "Local/Network Backup (Pro/Remote License Only)"
                grpAutoBackup.Enabled = False
            ' Trial starts with both groups enabled, while the captions still name the licence
            ' each feature needs. Each group is then disabled on its own once its counter passes
            ' the limit.
            Case CRegistration.LicenseTypeEnum.Trial
                grpFTPSettings.Text = "FTP Backup (Remote License Only)"
                grpFTPSettings.Enabled = True
                grpAutoBackup.Text = "Local/Network Backup (Pro/Remote License Only)"
                grpAutoBackup.Enabled = True

                ' The test is strictly greater than 100. A counter of 100 leaves the FTP group
                ' enabled, and 101 disables it.
                If intTrialMessagesFTPAutoBackup > 100 Then
                    grpFTPSettings.Text = "FTP Backup (Remote License Only) - Trial Expired"
                    grpFTPSettings.Enabled = False
                End If

                If intTrialMessagesAutoBackup > 100 Then
                    grpAutoBackup.Text = "Local/Network Backup (Pro/Remote License Only) - Trial Expired"
                    grpAutoBackup.Enabled = False
                End If
            ' Any other licence value is treated like Standard, with both groups disabled.
            Case Else
                grpFTPSettings.Text = "FTP Backup (Remote License Only)"
                grpFTPSettings.Enabled = False
                grpAutoBackup.Text = "Local/Network Backup (Pro/Remote License Only)"
                grpAutoBackup.Enabled = False
        End Select

        'set values for fields
        chkEnableAutoBackup.Checked = AutoBackupEnabled
        ' Local and FTP settings are loaded for every tier, even when their group is disabled.
        txtInboxPath.Text = AutoInboxBackupPath
        txtSentItemsPath.Text = AutoSentBackupPath
        chkEnableAutoFTPBackup.Checked = FTPAutoBackupEnabled
        txtFTPHost.Text = FTPAutoBackupHost
        txtFTPUsername.Text = FTPAutoBackupUsername
        txtFTPPassword.Text = FTPAutoBackupPassword
        txtFTPPort.Text = FTPAutoBackupPort
        txtFTPInboxFolder.Text = FTPAutoInboxBackupPath
        txtFTPSentItemsFolder.Text = FTPAutoSentBackupPath


    End Sub

    Private Sub cmdBrowseInboxPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseInboxPath.Click
        ' The path changes only when the dialog returns OK. Cancelling keeps whatever is already
        ' typed in the box.
        If dlgBrowseFolder.ShowDialog() = DialogResult.OK Then
            txtInboxPath.Text = dlgBrowseFolder.SelectedPath
        End If
    End Sub

    Private Sub cmdSaveChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveChanges.Click

        'check for errors
        Try
            'check fields
            If chkEnableAutoBackup.Checked = True Then
                ' The checks only look for empty text, so a path of spaces passes. Each check
                ' stops at the first empty field and moves focus there without saving anything.
                If txtInboxPath.Text = "" Then
                    MsgBox("You must enter a path for the Inbox folder.")
                    txtInboxPath.Focus()
                    Exit Sub
                End If
                If txtSentItemsPath.Text = "" Then
                    MsgBox("You must enter a path for the Sent Items folder.")
                    txtSentItemsPath.Focus()
                    Exit Sub
                End If
            End If
            ' The six FTP fields are required only when FTP backup is ticked, so disabled settings
            ' may be saved blank. The port is checked for emptiness, not for being a number.
            If chkEnableAutoFTPBackup.Checked = True Then
                If txtFTPHost.Text = "" Then
                    MsgBox("You must enter an FTP host.")
                    txtFTPHost.Focus()
                    Exit Sub
                End If
                If txtFTPUsername.Text = "" Then
                    MsgBox("You must enter an FTP username.")
                    txtFTPUsername.Focus()
                    Exit Sub
                End If
                If txtFTPPassword.Text = "" Then
                    MsgBox("You must enter an FTP password.")
                    txtFTPPassword.Focus()
                    Exit Sub
                End If
                If txtFTPPort.Text = "" Then
                    MsgBox("You must enter an FTP port.")
                    txtFTPPort.Focus()
                    Exit Sub
                End If
                If txtFTPInboxFolder.Text = "" Then
                    MsgBox("You must enter a folder on the FTP site for storing inbox mail.")
                    txtFTPInboxFolder.Focus()
                    Exit Sub
                End If
                If txtFTPSentItemsFolder.Text = "" Then
                    MsgBox("You must enter a folder on the FTP site for storing sent mail.")
                    txtFTPSentItemsFolder.Focus()
                    Exit Sub
                End If
            End If


            ' The whole file is read back first so that columns this form doesn't set are written
            ' out as they were read. The values are addressed by position (Items 12 to 21 of row 0
            ' in table 0), so the file's column order must match those positions. A missing file
            ' or empty table throws and ends in the Catch below.
            Dim dsConfigFile As New DataSet
            Dim objEncryption As New Crypto
            dsConfigFile.ReadXml(ConfigPath & "\WelsaLioSettings.xml")

            'save changes to the config data set

            'local backup settings
            dsConfigFile.Tables(0).Rows(0).Item(12) = chkEnableAutoBackup.Checked
            ' Paths and FTP values go to the file encrypted through Crypto, while both enabled
            ' flags are stored as plain Booleans. The globals set later hold the unencrypted text.
            dsConfigFile.Tables(0).Rows(0).Item(13) = objEncryption.Encrypt(txtInboxPath.Text)
            dsConfigFile.Tables(0).Rows(0).Item(14) = objEncryption.Encrypt(txtSentItemsPath.Text)

            'ftp backup settings
            dsConfigFile.Tables(0).Rows(0).Item(15) = chkEnableAutoFTPBackup.Checked
            dsConfigFile.Tables(0).Rows(0).Item(16) = objEncryption.Encrypt(txtFTPHost.Text)
            dsConfigFile.Tables(0).Rows(0).Item(17) = objEncryption.Encrypt(txtFTPUsername.Text)
            dsConfigFile.Tables(0).Rows(0).Item(18) = objEncryption.Encrypt(txtFTPPassword.Text)
            dsConfigFile.Tables(0).Rows(0).Item(19) = objEncryption.Encrypt(txtFTPPort.Text)
            dsConfigFile.Tables(0).Rows(0).Item(20) = objEncryption.Encrypt(txtFTPInboxFolder.Text)
            dsConfigFile.Tables(0).Rows(0).Item(21) = objEncryption.Encrypt(txtFTPSentItemsFolder.Text)

            'save and close
            dsConfigFile.WriteXml(ConfigPath & "\WelsaLioSettings.xml")
            'update values in global variables
            AutoBackupEnabled = chkEnableAutoBackup.Checked
            ' These assignments run only after WriteXml has returned, so the in-memory settings
            ' never get ahead of the file.
            AutoInboxBackupPath = txtInboxPath.Text
            AutoSentBackupPath = txtSentItemsPath.Text

            FTPAutoBackupEnabled = chkEnableAutoFTPBackup.Checked
            FTPAutoBackupHost = txtFTPHost.Text
            FTPAutoBackupUsername = txtFTPUsername.Text
            FTPAutoBackupPassword = txtFTPPassword.Text
            FTPAutoBackupPort = txtFTPPort.Text
            FTPAutoInboxBackupPath = txtFTPInboxFolder.Text
            FTPAutoSentBackupPath = txtFTPSentItemsFolder.Text

            ' The form closes only on a successful save. Every validation failure leaves it open
            ' with focus on the field at fault.
            Me.Close()
        Catch excError As Exception
            ' The dialog stays open and the user is told that nothing was saved.
            SafeTracerEx(excError.Message)
            MsgBox("Unable to save the settings: " & excError.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the Inbox browse button, sharing the same folder dialog.
    ''' </summary>
    Private Sub cmdBrowseSentItemsPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseSentItemsPath.Click
        If dlgBrowseFolder.ShowDialog() = DialogResult.OK Then
            txtSentItemsPath.Text = dlgBrowseFolder.SelectedPath
        End If
    End Sub

    Private Sub chkEnableAutoFTPBackup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableAutoFTPBackup.CheckedChanged
        ' Only Trial users get this notice, and it appears whenever the box becomes checked,
        ' including when Load sets it from a stored True. The box stays checked, so a Trial user
        ' can still save with FTP backup enabled.
        If pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Trial Then
            If chkEnableAutoFTPBackup.Checked = True Then
                MsgBox("This feature is only available with a Remote License")
            End If
        End If


    End Sub

    Private Sub chkEnableAutoBackup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableAutoBackup.CheckedChanged
        ' Works like the FTP handler above: it warns Trial users but doesn't untick the box.
        If pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Trial Then
            If chkEnableAutoBackup.Checked = True Then
                MsgBox("This feature is only available with Pro and Remote Licenses")
            End If
        End If
    End Sub
End Class
