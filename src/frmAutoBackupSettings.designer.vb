<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoBackupSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpSettings = New System.Windows.Forms.GroupBox
        Me.grpFTPSettings = New System.Windows.Forms.GroupBox
        Me.lblFTPSentItemsExample = New System.Windows.Forms.Label
        Me.lblFTPInboxExample = New System.Windows.Forms.Label
        Me.lblFTPPortExample = New System.Windows.Forms.Label
        Me.lblFTPHostExample = New System.Windows.Forms.Label
        Me.lblFTPPortHeading = New System.Windows.Forms.Label
        Me.txtFTPPort = New System.Windows.Forms.TextBox
        Me.txtFTPPassword = New System.Windows.Forms.TextBox
        Me.txtFTPUsername = New System.Windows.Forms.TextBox
        Me.txtFTPHost = New System.Windows.Forms.TextBox
        Me.lblFTPPasswordHeading = New System.Windows.Forms.Label
        Me.lblFTPUsernameHeading = New System.Windows.Forms.Label
        Me.lblFTPHostHeading = New System.Windows.Forms.Label
        Me.txtFTPSentItemsFolder = New System.Windows.Forms.TextBox
        Me.lblFTPSentItemsFolder = New System.Windows.Forms.Label
        Me.lblFTPInboxFolder = New System.Windows.Forms.Label
        Me.txtFTPInboxFolder = New System.Windows.Forms.TextBox
        Me.chkEnableAutoFTPBackup = New System.Windows.Forms.CheckBox
        Me.grpAutoBackup = New System.Windows.Forms.GroupBox
        Me.cmdBrowseSentItemsPath = New System.Windows.Forms.Button
        Me.txtSentItemsPath = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdBrowseInboxPath = New System.Windows.Forms.Button
        Me.lblnboxPath = New System.Windows.Forms.Label
        Me.txtInboxPath = New System.Windows.Forms.TextBox
        Me.chkEnableAutoBackup = New System.Windows.Forms.CheckBox
        Me.cmdSaveChanges = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.dlgBrowseFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.grpSettings.SuspendLayout()
        Me.grpFTPSettings.SuspendLayout()
        Me.grpAutoBackup.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpSettings
        '
        Me.grpSettings.Controls.Add(Me.grpFTPSettings)
        Me.grpSettings.Controls.Add(Me.grpAutoBackup)
        Me.grpSettings.Controls.Add(Me.cmdSaveChanges)
        Me.grpSettings.Controls.Add(Me.cmdCancel)
        Me.grpSettings.Location = New System.Drawing.Point(3, 2)
        Me.grpSettings.Name = "grpSettings"
        Me.grpSettings.Size = New System.Drawing.Size(475, 396)
        Me.grpSettings.TabIndex = 6
        Me.grpSettings.TabStop = False
        Me.grpSettings.Text = "Settings:"
        '
        'grpFTPSettings
        '
        Me.grpFTPSettings.Controls.Add(Me.lblFTPSentItemsExample)
        Me.grpFTPSettings.Controls.Add(Me.lblFTPInboxExample)
        Me.grpFTPSettings.Controls.Add(Me.lblFTPPortExample)
        Me.grpFTPSettings.Controls.Add(Me.lblFTPHostExample)
        Me.grpFTPSettings.Controls.Add(Me.lblFTPPortHeading)
        Me.grpFTPSettings.Controls.Add(Me.txtFTPPort)
        Me.grpFTPSettings.Controls.Add(Me.txtFTPPassword)
        Me.grpFTPSettings.Controls.Add(Me.txtFTPUsername)
        Me.grpFTPSettings.Controls.Add(Me.txtFTPHost)
        Me.grpFTPSettings.Controls.Add(Me.lblFTPPasswordHeading)
        Me.grpFTPSettings.Controls.Add(Me.lblFTPUsernameHeading)
        Me.grpFTPSettings.Controls.Add(Me.lblFTPHostHeading)
        Me.grpFTPSettings.Controls.Add(Me.txtFTPSentItemsFolder)
        Me.grpFTPSettings.Controls.Add(Me.lblFTPSentItemsFolder)
        Me.grpFTPSettings.Controls.Add(Me.lblFTPInboxFolder)
        Me.grpFTPSettings.Controls.Add(Me.txtFTPInboxFolder)
        Me.grpFTPSettings.Controls.Add(Me.chkEnableAutoFTPBackup)
        Me.grpFTPSettings.Location = New System.Drawing.Point(6, 147)
        Me.grpFTPSettings.Name = "grpFTPSettings"
        Me.grpFTPSettings.Size = New System.Drawing.Size(462, 216)
        Me.grpFTPSettings.TabIndex = 20
        Me.grpFTPSettings.TabStop = False
        Me.grpFTPSettings.Text = "FTP Backup"
        '
        'lblFTPSentItemsExample
        '
        Me.lblFTPSentItemsExample.AutoSize = True
        Me.lblFTPSentItemsExample.Location = New System.Drawing.Point(313, 193)
        Me.lblFTPSentItemsExample.Name = "lblFTPSentItemsExample"
        Me.lblFTPSentItemsExample.Size = New System.Drawing.Size(111, 13)
        Me.lblFTPSentItemsExample.TabIndex = 30
        Me.lblFTPSentItemsExample.Text = "e.g htdocs/email/sent"
        '
        'lblFTPInboxExample
        '
        Me.lblFTPInboxExample.AutoSize = True
        Me.lblFTPInboxExample.Location = New System.Drawing.Point(313, 154)
        Me.lblFTPInboxExample.Name = "lblFTPInboxExample"
        Me.lblFTPInboxExample.Size = New System.Drawing.Size(116, 13)
        Me.lblFTPInboxExample.TabIndex = 29
        Me.lblFTPInboxExample.Text = "e.g htdocs/email/inbox"
        '
        'lblFTPPortExample
        '
        Me.lblFTPPortExample.AutoSize = True
        Me.lblFTPPortExample.Location = New System.Drawing.Point(153, 106)
        Me.lblFTPPortExample.Name = "lblFTPPortExample"
        Me.lblFTPPortExample.Size = New System.Drawing.Size(62, 13)
        Me.lblFTPPortExample.TabIndex = 28
        Me.lblFTPPortExample.Text = "(Usually 21)"
        '
        'lblFTPHostExample
        '
        Me.lblFTPHostExample.AutoSize = True
        Me.lblFTPHostExample.Location = New System.Drawing.Point(316, 39)
        Me.lblFTPHostExample.Name = "lblFTPHostExample"
        Me.lblFTPHostExample.Size = New System.Drawing.Size(133, 13)
        Me.lblFTPHostExample.TabIndex = 27
        Me.lblFTPHostExample.Text = "e.g ftp.yourhost.example"
        '
        'lblFTPPortHeading
        '
        Me.lblFTPPortHeading.AutoSize = True
        Me.lblFTPPortHeading.Location = New System.Drawing.Point(3, 106)
        Me.lblFTPPortHeading.Name = "lblFTPPortHeading"
        Me.lblFTPPortHeading.Size = New System.Drawing.Size(52, 13)
        Me.lblFTPPortHeading.TabIndex = 26
        Me.lblFTPPortHeading.Text = "FTP Port:"
        '
        'txtFTPPort
        '
        Me.txtFTPPort.Location = New System.Drawing.Point(88, 103)
        Me.txtFTPPort.Name = "txtFTPPort"
        Me.txtFTPPort.Size = New System.Drawing.Size(59, 20)
        Me.txtFTPPort.TabIndex = 10
        Me.txtFTPPort.Text = "21"
        '
        'txtFTPPassword
        '
        Me.txtFTPPassword.Location = New System.Drawing.Point(88, 80)
        Me.txtFTPPassword.Name = "txtFTPPassword"
        Me.txtFTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtFTPPassword.Size = New System.Drawing.Size(222, 20)
        Me.txtFTPPassword.TabIndex = 9
        '
        'txtFTPUsername
        '
        Me.txtFTPUsername.Location = New System.Drawing.Point(88, 58)
        Me.txtFTPUsername.Name = "txtFTPUsername"
        Me.txtFTPUsername.Size = New System.Drawing.Size(222, 20)
        Me.txtFTPUsername.TabIndex = 8
        '
        'txtFTPHost
        '
        Me.txtFTPHost.Location = New System.Drawing.Point(88, 36)
        Me.txtFTPHost.Name = "txtFTPHost"
        Me.txtFTPHost.Size = New System.Drawing.Size(222, 20)
        Me.txtFTPHost.TabIndex = 7
        '
        'lblFTPPasswordHeading
        '
        Me.lblFTPPasswordHeading.AutoSize = True
        Me.lblFTPPasswordHeading.Location = New System.Drawing.Point(3, 83)
        Me.lblFTPPasswordHeading.Name = "lblFTPPasswordHeading"
        Me.lblFTPPasswordHeading.Size = New System.Drawing.Size(79, 13)
        Me.lblFTPPasswordHeading.TabIndex = 21
        Me.lblFTPPasswordHeading.Text = "FTP Password:"
        '
        'lblFTPUsernameHeading
        '
        Me.lblFTPUsernameHeading.AutoSize = True
        Me.lblFTPUsernameHeading.Location = New System.Drawing.Point(3, 61)
        Me.lblFTPUsernameHeading.Name = "lblFTPUsernameHeading"
        Me.lblFTPUsernameHeading.Size = New System.Drawing.Size(81, 13)
        Me.lblFTPUsernameHeading.TabIndex = 20
        Me.lblFTPUsernameHeading.Text = "FTP Username:"
        '
        'lblFTPHostHeading
        '
        Me.lblFTPHostHeading.AutoSize = True
        Me.lblFTPHostHeading.Location = New System.Drawing.Point(3, 39)
        Me.lblFTPHostHeading.Name = "lblFTPHostHeading"
        Me.lblFTPHostHeading.Size = New System.Drawing.Size(55, 13)
        Me.lblFTPHostHeading.TabIndex = 19
        Me.lblFTPHostHeading.Text = "FTP Host:"
        '
        'txtFTPSentItemsFolder
        '
        Me.txtFTPSentItemsFolder.Location = New System.Drawing.Point(6, 190)
        Me.txtFTPSentItemsFolder.Name = "txtFTPSentItemsFolder"
        Me.txtFTPSentItemsFolder.Size = New System.Drawing.Size(304, 20)
        Me.txtFTPSentItemsFolder.TabIndex = 12
        '
        'lblFTPSentItemsFolder
        '
        Me.lblFTPSentItemsFolder.AutoSize = True
        Me.lblFTPSentItemsFolder.Location = New System.Drawing.Point(3, 174)
        Me.lblFTPSentItemsFolder.Name = "lblFTPSentItemsFolder"
        Me.lblFTPSentItemsFolder.Size = New System.Drawing.Size(149, 13)
        Me.lblFTPSentItemsFolder.TabIndex = 17
        Me.lblFTPSentItemsFolder.Text = "FTP Sent Items Target Folder:"
        '
        'lblFTPInboxFolder
        '
        Me.lblFTPInboxFolder.AutoSize = True
        Me.lblFTPInboxFolder.Location = New System.Drawing.Point(3, 134)
        Me.lblFTPInboxFolder.Name = "lblFTPInboxFolder"
        Me.lblFTPInboxFolder.Size = New System.Drawing.Size(125, 13)
        Me.lblFTPInboxFolder.TabIndex = 14
        Me.lblFTPInboxFolder.Text = "FTP Inbox Target Folder:"
        '
        'txtFTPInboxFolder
        '
        Me.txtFTPInboxFolder.Location = New System.Drawing.Point(6, 151)
        Me.txtFTPInboxFolder.Name = "txtFTPInboxFolder"
        Me.txtFTPInboxFolder.Size = New System.Drawing.Size(304, 20)
        Me.txtFTPInboxFolder.TabIndex = 11
        '
        'chkEnableAutoFTPBackup
        '
        Me.chkEnableAutoFTPBackup.AutoSize = True
        Me.chkEnableAutoFTPBackup.Location = New System.Drawing.Point(6, 19)
        Me.chkEnableAutoFTPBackup.Name = "chkEnableAutoFTPBackup"
        Me.chkEnableAutoFTPBackup.Size = New System.Drawing.Size(150, 17)
        Me.chkEnableAutoFTPBackup.TabIndex = 6
        Me.chkEnableAutoFTPBackup.Text = "Enable Auto FTP Backup."
        Me.chkEnableAutoFTPBackup.UseVisualStyleBackColor = True
        '
        'grpAutoBackup
        '
        Me.grpAutoBackup.Controls.Add(Me.cmdBrowseSentItemsPath)
        Me.grpAutoBackup.Controls.Add(Me.txtSentItemsPath)
        Me.grpAutoBackup.Controls.Add(Me.Label1)
        Me.grpAutoBackup.Controls.Add(Me.cmdBrowseInboxPath)
        Me.grpAutoBackup.Controls.Add(Me.lblnboxPath)
        Me.grpAutoBackup.Controls.Add(Me.txtInboxPath)
        Me.grpAutoBackup.Controls.Add(Me.chkEnableAutoBackup)
        Me.grpAutoBackup.Location = New System.Drawing.Point(6, 19)
        Me.grpAutoBackup.Name = "grpAutoBackup"
        Me.grpAutoBackup.Size = New System.Drawing.Size(462, 122)
        Me.grpAutoBackup.TabIndex = 19
        Me.grpAutoBackup.TabStop = False
        Me.grpAutoBackup.Text = "Local/Network Backup"
        '
        'cmdBrowseSentItemsPath
        '
        Me.cmdBrowseSentItemsPath.Location = New System.Drawing.Point(316, 93)
        Me.cmdBrowseSentItemsPath.Name = "cmdBrowseSentItemsPath"
        Me.cmdBrowseSentItemsPath.Size = New System.Drawing.Size(89, 23)
        Me.cmdBrowseSentItemsPath.TabIndex = 5
        Me.cmdBrowseSentItemsPath.Text = "Browse"
        Me.cmdBrowseSentItemsPath.UseVisualStyleBackColor = True
        '
        'txtSentItemsPath
        '
        Me.txtSentItemsPath.Location = New System.Drawing.Point(6, 96)
        Me.txtSentItemsPath.Name = "txtSentItemsPath"
        Me.txtSentItemsPath.Size = New System.Drawing.Size(304, 20)
        Me.txtSentItemsPath.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Sent Items Folder:"
        '
        'cmdBrowseInboxPath
        '
        Me.cmdBrowseInboxPath.Location = New System.Drawing.Point(316, 54)
        Me.cmdBrowseInboxPath.Name = "cmdBrowseInboxPath"
        Me.cmdBrowseInboxPath.Size = New System.Drawing.Size(89, 23)
        Me.cmdBrowseInboxPath.TabIndex = 3
        Me.cmdBrowseInboxPath.Text = "Browse"
        Me.cmdBrowseInboxPath.UseVisualStyleBackColor = True
        '
        'lblnboxPath
        '
        Me.lblnboxPath.AutoSize = True
        Me.lblnboxPath.Location = New System.Drawing.Point(3, 40)
        Me.lblnboxPath.Name = "lblnboxPath"
        Me.lblnboxPath.Size = New System.Drawing.Size(68, 13)
        Me.lblnboxPath.TabIndex = 14
        Me.lblnboxPath.Text = "Inbox Folder:"
        '
        'txtInboxPath
        '
        Me.txtInboxPath.Location = New System.Drawing.Point(6, 57)
        Me.txtInboxPath.Name = "txtInboxPath"
        Me.txtInboxPath.Size = New System.Drawing.Size(304, 20)
        Me.txtInboxPath.TabIndex = 2
        '
        'chkEnableAutoBackup
        '
        Me.chkEnableAutoBackup.AutoSize = True
        Me.chkEnableAutoBackup.Location = New System.Drawing.Point(6, 19)
        Me.chkEnableAutoBackup.Name = "chkEnableAutoBackup"
        Me.chkEnableAutoBackup.Size = New System.Drawing.Size(127, 17)
        Me.chkEnableAutoBackup.TabIndex = 1
        Me.chkEnableAutoBackup.Text = "Enable Auto Backup."
        Me.chkEnableAutoBackup.UseVisualStyleBackColor = True
        '
        'cmdSaveChanges
        '
        Me.cmdSaveChanges.Location = New System.Drawing.Point(105, 369)
        Me.cmdSaveChanges.Name = "cmdSaveChanges"
        Me.cmdSaveChanges.Size = New System.Drawing.Size(125, 23)
        Me.cmdSaveChanges.TabIndex = 13
        Me.cmdSaveChanges.Text = "Save Changes"
        Me.cmdSaveChanges.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(236, 369)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(113, 23)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmAutoBackupSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(483, 401)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAutoBackupSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auto Backup Settings:"
        Me.grpSettings.ResumeLayout(False)
        Me.grpFTPSettings.ResumeLayout(False)
        Me.grpFTPSettings.PerformLayout()
        Me.grpAutoBackup.ResumeLayout(False)
        Me.grpAutoBackup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpSettings As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents dlgBrowseFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdSaveChanges As System.Windows.Forms.Button
    Friend WithEvents grpAutoBackup As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseInboxPath As System.Windows.Forms.Button
    Friend WithEvents lblnboxPath As System.Windows.Forms.Label
    Friend WithEvents txtInboxPath As System.Windows.Forms.TextBox
    Friend WithEvents chkEnableAutoBackup As System.Windows.Forms.CheckBox
    Friend WithEvents grpFTPSettings As System.Windows.Forms.GroupBox
    Friend WithEvents txtFTPSentItemsFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblFTPSentItemsFolder As System.Windows.Forms.Label
    Friend WithEvents lblFTPInboxFolder As System.Windows.Forms.Label
    Friend WithEvents txtFTPInboxFolder As System.Windows.Forms.TextBox
    Friend WithEvents chkEnableAutoFTPBackup As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBrowseSentItemsPath As System.Windows.Forms.Button
    Friend WithEvents txtSentItemsPath As System.Windows.Forms.TextBox
    Friend WithEvents lblFTPPortHeading As System.Windows.Forms.Label
    Friend WithEvents txtFTPPort As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPUsername As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPHost As System.Windows.Forms.TextBox
    Friend WithEvents lblFTPPasswordHeading As System.Windows.Forms.Label
    Friend WithEvents lblFTPUsernameHeading As System.Windows.Forms.Label
    Friend WithEvents lblFTPHostHeading As System.Windows.Forms.Label
    Friend WithEvents lblFTPHostExample As System.Windows.Forms.Label
    Friend WithEvents lblFTPSentItemsExample As System.Windows.Forms.Label
    Friend WithEvents lblFTPInboxExample As System.Windows.Forms.Label
    Friend WithEvents lblFTPPortExample As System.Windows.Forms.Label
End Class
