<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgMain))
        Me.tabWelsaLio = New System.Windows.Forms.TabControl
        Me.tabBrowse = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.optSaveConfiguredFolder = New System.Windows.Forms.RadioButton
        Me.optSaveEntireFolder = New System.Windows.Forms.RadioButton
        Me.optSaveSelected = New System.Windows.Forms.RadioButton
        Me.cmdSaveMessages = New System.Windows.Forms.Button
        Me.cmdCreateNewFolder = New System.Windows.Forms.Button
        Me.lstFavourites = New System.Windows.Forms.ListBox
        Me.txtFullPath = New System.Windows.Forms.TextBox
        Me.cmdRemoveFavourite = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmdSaveAsFavourite = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.ExpTree = New ExpTreeLib.ExpTree
        Me.cmdSave = New System.Windows.Forms.Button
        Me.tabFileFormat = New System.Windows.Forms.TabPage
        Me.grpFileFormat = New System.Windows.Forms.GroupBox
        Me.cmdAutoBackupSettings = New System.Windows.Forms.Button
        Me.cmdAdminSettings = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtRootFolder = New System.Windows.Forms.TextBox
        Me.cmdSaveFormat = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkDeleteFromInbox = New System.Windows.Forms.CheckBox
        Me.cmdUndoFormat = New System.Windows.Forms.Button
        Me.txtDefaultUserText = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboDateFormat = New System.Windows.Forms.ComboBox
        Me.cboDelimiter = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdMoveDown = New System.Windows.Forms.Button
        Me.cmdMoveUp = New System.Windows.Forms.Button
        Me.lstFileOptions = New System.Windows.Forms.CheckedListBox
        Me.tabConfigFolders = New System.Windows.Forms.TabPage
        Me.grpConfiguredFolders = New System.Windows.Forms.GroupBox
        Me.lblSelectedFolderID = New System.Windows.Forms.Label
        Me.lblSelectedFolderName = New System.Windows.Forms.Label
        Me.lblConfiguredFolderSetup = New System.Windows.Forms.Label
        Me.trvConfiguredFolders = New System.Windows.Forms.TreeView
        Me.FolderImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdClearSavePath = New System.Windows.Forms.Button
        Me.cmdSetSavePath = New System.Windows.Forms.Button
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.tabAbout = New System.Windows.Forms.TabPage
        Me.lblSettingsMode = New System.Windows.Forms.Label
        Me.lblRegInfo = New System.Windows.Forms.Label
        Me.cmdRemoveKey = New System.Windows.Forms.Button
        Me.lblAddress = New System.Windows.Forms.Label
        Me.lblBriefDesc = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblProductTitle = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.FtpConnection = New EnterpriseDT.Net.Ftp.FTPConnection(Me.components)
        Me.dlgBrowseFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.tabWelsaLio.SuspendLayout()
        Me.tabBrowse.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tabFileFormat.SuspendLayout()
        Me.grpFileFormat.SuspendLayout()
        Me.tabConfigFolders.SuspendLayout()
        Me.grpConfiguredFolders.SuspendLayout()
        Me.tabAbout.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabWelsaLio
        '
        Me.tabWelsaLio.Controls.Add(Me.tabBrowse)
        Me.tabWelsaLio.Controls.Add(Me.tabFileFormat)
        Me.tabWelsaLio.Controls.Add(Me.tabConfigFolders)
        Me.tabWelsaLio.Controls.Add(Me.tabAbout)
        Me.tabWelsaLio.Location = New System.Drawing.Point(5, 2)
        Me.tabWelsaLio.Name = "tabWelsaLio"
        Me.tabWelsaLio.SelectedIndex = 0
        Me.tabWelsaLio.Size = New System.Drawing.Size(505, 383)
        Me.tabWelsaLio.TabIndex = 1
        '
        'tabBrowse
        '
        Me.tabBrowse.Controls.Add(Me.GroupBox1)
        Me.tabBrowse.Controls.Add(Me.cmdSave)
        Me.tabBrowse.Location = New System.Drawing.Point(4, 22)
        Me.tabBrowse.Name = "tabBrowse"
        Me.tabBrowse.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBrowse.Size = New System.Drawing.Size(497, 357)
        Me.tabBrowse.TabIndex = 0
        Me.tabBrowse.Text = "Browse/Save"
        Me.tabBrowse.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.cmdCreateNewFolder)
        Me.GroupBox1.Controls.Add(Me.lstFavourites)
        Me.GroupBox1.Controls.Add(Me.txtFullPath)
        Me.GroupBox1.Controls.Add(Me.cmdRemoveFavourite)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.cmdSaveAsFavourite)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.ExpTree)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(482, 343)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Message Save Destination"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optSaveConfiguredFolder)
        Me.GroupBox2.Controls.Add(Me.optSaveEntireFolder)
        Me.GroupBox2.Controls.Add(Me.optSaveSelected)
        Me.GroupBox2.Controls.Add(Me.cmdSaveMessages)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 286)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(466, 50)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Save Options"
        '
        'optSaveConfiguredFolder
        '
        Me.optSaveConfiguredFolder.AutoSize = True
        Me.optSaveConfiguredFolder.Location = New System.Drawing.Point(220, 19)
        Me.optSaveConfiguredFolder.Name = "optSaveConfiguredFolder"
        Me.optSaveConfiguredFolder.Size = New System.Drawing.Size(113, 17)
        Me.optSaveConfiguredFolder.TabIndex = 17
        Me.optSaveConfiguredFolder.Text = "Configured Folders"
        Me.optSaveConfiguredFolder.UseVisualStyleBackColor = True
        '
        'optSaveEntireFolder
        '
        Me.optSaveEntireFolder.AutoSize = True
        Me.optSaveEntireFolder.Location = New System.Drawing.Point(130, 19)
        Me.optSaveEntireFolder.Name = "optSaveEntireFolder"
        Me.optSaveEntireFolder.Size = New System.Drawing.Size(84, 17)
        Me.optSaveEntireFolder.TabIndex = 16
        Me.optSaveEntireFolder.Text = "Entire Folder"
        Me.optSaveEntireFolder.UseVisualStyleBackColor = True
        '
        'optSaveSelected
        '
        Me.optSaveSelected.AutoSize = True
        Me.optSaveSelected.Checked = True
        Me.optSaveSelected.Location = New System.Drawing.Point(6, 19)
        Me.optSaveSelected.Name = "optSaveSelected"
        Me.optSaveSelected.Size = New System.Drawing.Size(118, 17)
        Me.optSaveSelected.TabIndex = 15
        Me.optSaveSelected.TabStop = True
        Me.optSaveSelected.Text = "Selected Messages"
        Me.optSaveSelected.UseVisualStyleBackColor = True
        '
        'cmdSaveMessages
        '
        Me.cmdSaveMessages.Location = New System.Drawing.Point(341, 16)
        Me.cmdSaveMessages.Name = "cmdSaveMessages"
        Me.cmdSaveMessages.Size = New System.Drawing.Size(119, 23)
        Me.cmdSaveMessages.TabIndex = 10
        Me.cmdSaveMessages.Text = "Save Messages"
        Me.cmdSaveMessages.UseVisualStyleBackColor = True
        '
        'cmdCreateNewFolder
        '
        Me.cmdCreateNewFolder.Location = New System.Drawing.Point(9, 215)
        Me.cmdCreateNewFolder.Name = "cmdCreateNewFolder"
        Me.cmdCreateNewFolder.Size = New System.Drawing.Size(108, 23)
        Me.cmdCreateNewFolder.TabIndex = 12
        Me.cmdCreateNewFolder.Text = "Create New Folder"
        Me.cmdCreateNewFolder.UseVisualStyleBackColor = True
        '
        'lstFavourites
        '
        Me.lstFavourites.FormattingEnabled = True
        Me.lstFavourites.Location = New System.Drawing.Point(234, 38)
        Me.lstFavourites.Name = "lstFavourites"
        Me.lstFavourites.Size = New System.Drawing.Size(178, 173)
        Me.lstFavourites.Sorted = True
        Me.lstFavourites.TabIndex = 11
        '
        'txtFullPath
        '
        Me.txtFullPath.Location = New System.Drawing.Point(62, 244)
        Me.txtFullPath.Name = "txtFullPath"
        Me.txtFullPath.ReadOnly = True
        Me.txtFullPath.Size = New System.Drawing.Size(288, 20)
        Me.txtFullPath.TabIndex = 10
        '
        'cmdRemoveFavourite
        '
        Me.cmdRemoveFavourite.Enabled = False
        Me.cmdRemoveFavourite.Location = New System.Drawing.Point(418, 38)
        Me.cmdRemoveFavourite.Name = "cmdRemoveFavourite"
        Me.cmdRemoveFavourite.Size = New System.Drawing.Size(58, 21)
        Me.cmdRemoveFavourite.TabIndex = 8
        Me.cmdRemoveFavourite.Text = "Remove"
        Me.cmdRemoveFavourite.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(231, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(94, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Favourite location:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(111, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Select folder path or..."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(318, 267)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(152, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "(You will be asked for a name.)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdSaveAsFavourite
        '
        Me.cmdSaveAsFavourite.Location = New System.Drawing.Point(357, 242)
        Me.cmdSaveAsFavourite.Name = "cmdSaveAsFavourite"
        Me.cmdSaveAsFavourite.Size = New System.Drawing.Size(119, 23)
        Me.cmdSaveAsFavourite.TabIndex = 3
        Me.cmdSaveAsFavourite.Text = "Save As A Favourite"
        Me.cmdSaveAsFavourite.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 246)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 26)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Save To:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Full Path)"
        '
        'ExpTree
        '
        Me.ExpTree.AllowDrop = True
        Me.ExpTree.AutoScroll = True
        Me.ExpTree.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExpTree.Location = New System.Drawing.Point(9, 38)
        Me.ExpTree.Name = "ExpTree"
        Me.ExpTree.ShowRootLines = False
        Me.ExpTree.Size = New System.Drawing.Size(219, 173)
        Me.ExpTree.StartUpDirectory = ExpTreeLib.ExpTree.StartDir.Desktop
        Me.ExpTree.TabIndex = 0
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdSave.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdSave.Location = New System.Drawing.Point(344, 232)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(67, 23)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "Save"
        '
        'tabFileFormat
        '
        Me.tabFileFormat.Controls.Add(Me.grpFileFormat)
        Me.tabFileFormat.Location = New System.Drawing.Point(4, 22)
        Me.tabFileFormat.Name = "tabFileFormat"
        Me.tabFileFormat.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFileFormat.Size = New System.Drawing.Size(497, 357)
        Me.tabFileFormat.TabIndex = 2
        Me.tabFileFormat.Text = "File Format/Options"
        Me.tabFileFormat.UseVisualStyleBackColor = True
        '
        'grpFileFormat
        '
        Me.grpFileFormat.Controls.Add(Me.cmdAutoBackupSettings)
        Me.grpFileFormat.Controls.Add(Me.cmdAdminSettings)
        Me.grpFileFormat.Controls.Add(Me.Label13)
        Me.grpFileFormat.Controls.Add(Me.txtRootFolder)
        Me.grpFileFormat.Controls.Add(Me.cmdSaveFormat)
        Me.grpFileFormat.Controls.Add(Me.Label11)
        Me.grpFileFormat.Controls.Add(Me.chkDeleteFromInbox)
        Me.grpFileFormat.Controls.Add(Me.cmdUndoFormat)
        Me.grpFileFormat.Controls.Add(Me.txtDefaultUserText)
        Me.grpFileFormat.Controls.Add(Me.Label6)
        Me.grpFileFormat.Controls.Add(Me.cboDateFormat)
        Me.grpFileFormat.Controls.Add(Me.cboDelimiter)
        Me.grpFileFormat.Controls.Add(Me.Label5)
        Me.grpFileFormat.Controls.Add(Me.Label4)
        Me.grpFileFormat.Controls.Add(Me.Label3)
        Me.grpFileFormat.Controls.Add(Me.Label2)
        Me.grpFileFormat.Controls.Add(Me.Label1)
        Me.grpFileFormat.Controls.Add(Me.cmdMoveDown)
        Me.grpFileFormat.Controls.Add(Me.cmdMoveUp)
        Me.grpFileFormat.Controls.Add(Me.lstFileOptions)
        Me.grpFileFormat.Location = New System.Drawing.Point(6, 6)
        Me.grpFileFormat.Name = "grpFileFormat"
        Me.grpFileFormat.Size = New System.Drawing.Size(485, 315)
        Me.grpFileFormat.TabIndex = 0
        Me.grpFileFormat.TabStop = False
        Me.grpFileFormat.Text = "Configure Filename Format"
        '
        'cmdAutoBackupSettings
        '
        Me.cmdAutoBackupSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdAutoBackupSettings.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAutoBackupSettings.Location = New System.Drawing.Point(109, 284)
        Me.cmdAutoBackupSettings.Name = "cmdAutoBackupSettings"
        Me.cmdAutoBackupSettings.Size = New System.Drawing.Size(127, 23)
        Me.cmdAutoBackupSettings.TabIndex = 22
        Me.cmdAutoBackupSettings.Text = "Auto Backup Settings"
        '
        'cmdAdminSettings
        '
        Me.cmdAdminSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdAdminSettings.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAdminSettings.Location = New System.Drawing.Point(9, 284)
        Me.cmdAdminSettings.Name = "cmdAdminSettings"
        Me.cmdAdminSettings.Size = New System.Drawing.Size(89, 23)
        Me.cmdAdminSettings.TabIndex = 19
        Me.cmdAdminSettings.Text = "Lock Settings"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 262)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(78, 13)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Root Directory:"
        Me.Label13.Visible = False
        '
        'txtRootFolder
        '
        Me.txtRootFolder.Location = New System.Drawing.Point(109, 259)
        Me.txtRootFolder.Name = "txtRootFolder"
        Me.txtRootFolder.Size = New System.Drawing.Size(174, 20)
        Me.txtRootFolder.TabIndex = 17
        Me.txtRootFolder.Visible = False
        '
        'cmdSaveFormat
        '
        Me.cmdSaveFormat.Enabled = False
        Me.cmdSaveFormat.Location = New System.Drawing.Point(393, 284)
        Me.cmdSaveFormat.Name = "cmdSaveFormat"
        Me.cmdSaveFormat.Size = New System.Drawing.Size(86, 23)
        Me.cmdSaveFormat.TabIndex = 21
        Me.cmdSaveFormat.Text = "Save Format"
        Me.cmdSaveFormat.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 227)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 26)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Delete Msg" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from Inbox:"
        '
        'chkDeleteFromInbox
        '
        Me.chkDeleteFromInbox.AutoSize = True
        Me.chkDeleteFromInbox.Location = New System.Drawing.Point(109, 227)
        Me.chkDeleteFromInbox.Name = "chkDeleteFromInbox"
        Me.chkDeleteFromInbox.Size = New System.Drawing.Size(15, 14)
        Me.chkDeleteFromInbox.TabIndex = 14
        Me.chkDeleteFromInbox.UseVisualStyleBackColor = True
        '
        'cmdUndoFormat
        '
        Me.cmdUndoFormat.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdUndoFormat.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdUndoFormat.Enabled = False
        Me.cmdUndoFormat.Location = New System.Drawing.Point(298, 284)
        Me.cmdUndoFormat.Name = "cmdUndoFormat"
        Me.cmdUndoFormat.Size = New System.Drawing.Size(89, 23)
        Me.cmdUndoFormat.TabIndex = 20
        Me.cmdUndoFormat.Text = "Undo Changes"
        '
        'txtDefaultUserText
        '
        Me.txtDefaultUserText.Location = New System.Drawing.Point(109, 192)
        Me.txtDefaultUserText.MaxLength = 25
        Me.txtDefaultUserText.Name = "txtDefaultUserText"
        Me.txtDefaultUserText.Size = New System.Drawing.Size(174, 20)
        Me.txtDefaultUserText.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 195)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 26)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Default user text:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(25 max)"
        '
        'cboDateFormat
        '
        Me.cboDateFormat.FormattingEnabled = True
        Me.cboDateFormat.Items.AddRange(New Object() {"yyyy MM dd HH mm ss", "yyyy MM dd", "yyyyMMddHHmmss", "dd MM yyyy HH mm ss", "dd MM yyyy", "ddMMyyyyHHmmss", "ddMMyyyy", "dd MMM yyyy", "dd MMM yyyy HH mm ss", "MM dd yyyy HH mm ss", "MM dd yyyy", "MMddyyyyHHmmss", "MMddyyyy", "MMM dd, yyyy HH mm ss"})
        Me.cboDateFormat.Location = New System.Drawing.Point(109, 163)
        Me.cboDateFormat.Name = "cboDateFormat"
        Me.cboDateFormat.Size = New System.Drawing.Size(174, 21)
        Me.cboDateFormat.TabIndex = 9
        '
        'cboDelimiter
        '
        Me.cboDelimiter.FormattingEnabled = True
        Me.cboDelimiter.Items.AddRange(New Object() {"-", "_", "Space", "None"})
        Me.cboDelimiter.Location = New System.Drawing.Point(109, 136)
        Me.cboDelimiter.Name = "cboDelimiter"
        Me.cboDelimiter.Size = New System.Drawing.Size(114, 21)
        Me.cboDelimiter.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 166)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Date Format:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 139)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Delimiter:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Fields to include:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(297, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(153, 65)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "N.B. If you do not include" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the date field or select" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "date format with" & _
            " no time," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the filename may not be" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "unique."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(297, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 52)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Tick the checkbox to include" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "field in file name. Move field up" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "or down list t" & _
            "o change order field" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "appears in file name."
        '
        'cmdMoveDown
        '
        Me.cmdMoveDown.Location = New System.Drawing.Point(182, 104)
        Me.cmdMoveDown.Name = "cmdMoveDown"
        Me.cmdMoveDown.Size = New System.Drawing.Size(74, 23)
        Me.cmdMoveDown.TabIndex = 2
        Me.cmdMoveDown.Text = "Move Down"
        Me.cmdMoveDown.UseVisualStyleBackColor = True
        '
        'cmdMoveUp
        '
        Me.cmdMoveUp.Location = New System.Drawing.Point(109, 104)
        Me.cmdMoveUp.Name = "cmdMoveUp"
        Me.cmdMoveUp.Size = New System.Drawing.Size(74, 23)
        Me.cmdMoveUp.TabIndex = 1
        Me.cmdMoveUp.Text = "Move Up"
        Me.cmdMoveUp.UseVisualStyleBackColor = True
        '
        'lstFileOptions
        '
        Me.lstFileOptions.CheckOnClick = True
        Me.lstFileOptions.FormattingEnabled = True
        Me.lstFileOptions.Location = New System.Drawing.Point(109, 19)
        Me.lstFileOptions.MultiColumn = True
        Me.lstFileOptions.Name = "lstFileOptions"
        Me.lstFileOptions.Size = New System.Drawing.Size(147, 79)
        Me.lstFileOptions.TabIndex = 0
        '
        'tabConfigFolders
        '
        Me.tabConfigFolders.Controls.Add(Me.grpConfiguredFolders)
        Me.tabConfigFolders.Location = New System.Drawing.Point(4, 22)
        Me.tabConfigFolders.Name = "tabConfigFolders"
        Me.tabConfigFolders.Size = New System.Drawing.Size(497, 357)
        Me.tabConfigFolders.TabIndex = 3
        Me.tabConfigFolders.Text = "Configured Folders"
        Me.tabConfigFolders.UseVisualStyleBackColor = True
        '
        'grpConfiguredFolders
        '
        Me.grpConfiguredFolders.Controls.Add(Me.lblSelectedFolderID)
        Me.grpConfiguredFolders.Controls.Add(Me.lblSelectedFolderName)
        Me.grpConfiguredFolders.Controls.Add(Me.lblConfiguredFolderSetup)
        Me.grpConfiguredFolders.Controls.Add(Me.trvConfiguredFolders)
        Me.grpConfiguredFolders.Controls.Add(Me.cmdClearSavePath)
        Me.grpConfiguredFolders.Controls.Add(Me.cmdSetSavePath)
        Me.grpConfiguredFolders.Controls.Add(Me.Label15)
        Me.grpConfiguredFolders.Controls.Add(Me.Label16)
        Me.grpConfiguredFolders.Location = New System.Drawing.Point(7, 7)
        Me.grpConfiguredFolders.Name = "grpConfiguredFolders"
        Me.grpConfiguredFolders.Size = New System.Drawing.Size(482, 343)
        Me.grpConfiguredFolders.TabIndex = 6
        Me.grpConfiguredFolders.TabStop = False
        Me.grpConfiguredFolders.Text = "Configured Folders"
        '
        'lblSelectedFolderID
        '
        Me.lblSelectedFolderID.AutoSize = True
        Me.lblSelectedFolderID.Location = New System.Drawing.Point(142, 314)
        Me.lblSelectedFolderID.Name = "lblSelectedFolderID"
        Me.lblSelectedFolderID.Size = New System.Drawing.Size(99, 13)
        Me.lblSelectedFolderID.TabIndex = 21
        Me.lblSelectedFolderID.Text = "lblSelectedFolderID"
        Me.lblSelectedFolderID.Visible = False
        '
        'lblSelectedFolderName
        '
        Me.lblSelectedFolderName.AutoSize = True
        Me.lblSelectedFolderName.Location = New System.Drawing.Point(6, 314)
        Me.lblSelectedFolderName.Name = "lblSelectedFolderName"
        Me.lblSelectedFolderName.Size = New System.Drawing.Size(116, 13)
        Me.lblSelectedFolderName.TabIndex = 20
        Me.lblSelectedFolderName.Text = "lblSelectedFolderName"
        Me.lblSelectedFolderName.Visible = False
        '
        'lblConfiguredFolderSetup
        '
        Me.lblConfiguredFolderSetup.AutoEllipsis = True
        Me.lblConfiguredFolderSetup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblConfiguredFolderSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfiguredFolderSetup.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblConfiguredFolderSetup.Location = New System.Drawing.Point(300, 129)
        Me.lblConfiguredFolderSetup.Name = "lblConfiguredFolderSetup"
        Me.lblConfiguredFolderSetup.Size = New System.Drawing.Size(176, 182)
        Me.lblConfiguredFolderSetup.TabIndex = 19
        '
        'trvConfiguredFolders
        '
        Me.trvConfiguredFolders.ImageIndex = 0
        Me.trvConfiguredFolders.ImageList = Me.FolderImageList
        Me.trvConfiguredFolders.Location = New System.Drawing.Point(9, 38)
        Me.trvConfiguredFolders.Name = "trvConfiguredFolders"
        Me.trvConfiguredFolders.SelectedImageIndex = 0
        Me.trvConfiguredFolders.Size = New System.Drawing.Size(285, 273)
        Me.trvConfiguredFolders.TabIndex = 17
        '
        'FolderImageList
        '
        Me.FolderImageList.ImageStream = CType(resources.GetObject("FolderImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.FolderImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.FolderImageList.Images.SetKeyName(0, "Folder Red.ico")
        Me.FolderImageList.Images.SetKeyName(1, "Folder Green.ico")
        '
        'cmdClearSavePath
        '
        Me.cmdClearSavePath.Location = New System.Drawing.Point(329, 67)
        Me.cmdClearSavePath.Name = "cmdClearSavePath"
        Me.cmdClearSavePath.Size = New System.Drawing.Size(119, 23)
        Me.cmdClearSavePath.TabIndex = 16
        Me.cmdClearSavePath.Text = "Clear Save Path"
        Me.cmdClearSavePath.UseVisualStyleBackColor = True
        '
        'cmdSetSavePath
        '
        Me.cmdSetSavePath.Location = New System.Drawing.Point(329, 38)
        Me.cmdSetSavePath.Name = "cmdSetSavePath"
        Me.cmdSetSavePath.Size = New System.Drawing.Size(119, 23)
        Me.cmdSetSavePath.TabIndex = 12
        Me.cmdSetSavePath.Text = "Set Save Path"
        Me.cmdSetSavePath.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(69, 13)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "Select folder:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(293, 110)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(104, 13)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "Folder Configuration:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabAbout
        '
        Me.tabAbout.Controls.Add(Me.lblSettingsMode)
        Me.tabAbout.Controls.Add(Me.lblRegInfo)
        Me.tabAbout.Controls.Add(Me.cmdRemoveKey)
        Me.tabAbout.Controls.Add(Me.lblAddress)
        Me.tabAbout.Controls.Add(Me.lblBriefDesc)
        Me.tabAbout.Controls.Add(Me.lblVersion)
        Me.tabAbout.Controls.Add(Me.lblProductTitle)
        Me.tabAbout.Controls.Add(Me.Label12)
        Me.tabAbout.Controls.Add(Me.PictureBox1)
        Me.tabAbout.Location = New System.Drawing.Point(4, 22)
        Me.tabAbout.Name = "tabAbout"
        Me.tabAbout.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAbout.Size = New System.Drawing.Size(497, 357)
        Me.tabAbout.TabIndex = 1
        Me.tabAbout.Text = "About"
        Me.tabAbout.UseVisualStyleBackColor = True
        '
        'lblSettingsMode
        '
        Me.lblSettingsMode.AutoSize = True
        Me.lblSettingsMode.Location = New System.Drawing.Point(112, 252)
        Me.lblSettingsMode.Name = "lblSettingsMode"
        Me.lblSettingsMode.Size = New System.Drawing.Size(115, 13)
        Me.lblSettingsMode.TabIndex = 8
        Me.lblSettingsMode.Text = "Settings Mode: LOCAL"
        '
        'lblRegInfo
        '
        Me.lblRegInfo.AutoSize = True
        Me.lblRegInfo.Location = New System.Drawing.Point(112, 218)
        Me.lblRegInfo.Name = "lblRegInfo"
        Me.lblRegInfo.Size = New System.Drawing.Size(92, 13)
        Me.lblRegInfo.TabIndex = 7
        Me.lblRegInfo.Text = "Registered Name:"
        '
        'cmdRemoveKey
        '
        Me.cmdRemoveKey.Location = New System.Drawing.Point(16, 218)
        Me.cmdRemoveKey.Name = "cmdRemoveKey"
        Me.cmdRemoveKey.Size = New System.Drawing.Size(89, 23)
        Me.cmdRemoveKey.TabIndex = 6
        Me.cmdRemoveKey.Text = "Remove Key"
        Me.cmdRemoveKey.UseVisualStyleBackColor = True
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.Location = New System.Drawing.Point(112, 98)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(125, 104)
        Me.lblAddress.TabIndex = 5
        Me.lblAddress.Text = "Milavo Ltd." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Example House" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1 Example Street" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Exampletown" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Example County" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "EX1 1EX" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "UK" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "www.milavo.example"
        '
        'lblBriefDesc
        '
        Me.lblBriefDesc.AutoSize = True
        Me.lblBriefDesc.Location = New System.Drawing.Point(112, 70)
        Me.lblBriefDesc.Name = "lblBriefDesc"
        Me.lblBriefDesc.Size = New System.Drawing.Size(193, 13)
        Me.lblBriefDesc.TabIndex = 4
        Me.lblBriefDesc.Text = "Outlook addin for bulk message saving."
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(112, 45)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(63, 13)
        Me.lblVersion.TabIndex = 3
        Me.lblVersion.Text = "Version: 5.0"
        '
        'lblProductTitle
        '
        Me.lblProductTitle.AutoSize = True
        Me.lblProductTitle.Location = New System.Drawing.Point(112, 17)
        Me.lblProductTitle.Name = "lblProductTitle"
        Me.lblProductTitle.Size = New System.Drawing.Size(52, 13)
        Me.lblProductTitle.TabIndex = 2
        Me.lblProductTitle.Text = "WelsaLio"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 98)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(106, 13)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Milavo Ltd."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.WelsaLio.My.Resources.Resources.Logo
        Me.PictureBox1.Location = New System.Drawing.Point(16, 17)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(80, 78)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'FtpConnection
        '
        Me.FtpConnection.EventsEnabled = True
        Me.FtpConnection.ParentControl = Me
        Me.FtpConnection.TransferNotifyInterval = CType(4096, Long)
        Me.FtpConnection.UseGuiThreadIfAvailable = True
        '
        'dlgBrowseFolder
        '
        '
        'dlgMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(515, 386)
        Me.Controls.Add(Me.tabWelsaLio)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMain"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WelsaLio"
        Me.tabWelsaLio.ResumeLayout(False)
        Me.tabBrowse.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tabFileFormat.ResumeLayout(False)
        Me.grpFileFormat.ResumeLayout(False)
        Me.grpFileFormat.PerformLayout()
        Me.tabConfigFolders.ResumeLayout(False)
        Me.grpConfiguredFolders.ResumeLayout(False)
        Me.grpConfiguredFolders.PerformLayout()
        Me.tabAbout.ResumeLayout(False)
        Me.tabAbout.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabWelsaLio As System.Windows.Forms.TabControl
    Friend WithEvents tabBrowse As System.Windows.Forms.TabPage
    Friend WithEvents tabAbout As System.Windows.Forms.TabPage
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents tabFileFormat As System.Windows.Forms.TabPage
    Friend WithEvents grpFileFormat As System.Windows.Forms.GroupBox
    Friend WithEvents lstFileOptions As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdMoveDown As System.Windows.Forms.Button
    Friend WithEvents cmdMoveUp As System.Windows.Forms.Button
    Friend WithEvents cboDelimiter As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdUndoFormat As System.Windows.Forms.Button
    Friend WithEvents txtDefaultUserText As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ExpTree As ExpTreeLib.ExpTree
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdSaveAsFavourite As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdRemoveFavourite As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtFullPath As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkDeleteFromInbox As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblProductTitle As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents lblBriefDesc As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblRegInfo As System.Windows.Forms.Label
    Friend WithEvents cmdRemoveKey As System.Windows.Forms.Button
    Friend WithEvents cmdSaveFormat As System.Windows.Forms.Button
    Friend WithEvents txtRootFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmdAdminSettings As System.Windows.Forms.Button
    Friend WithEvents lblSettingsMode As System.Windows.Forms.Label
    Friend WithEvents lstFavourites As System.Windows.Forms.ListBox
    Friend WithEvents cmdCreateNewFolder As System.Windows.Forms.Button
    Friend WithEvents cmdAutoBackupSettings As System.Windows.Forms.Button
    Friend WithEvents FtpConnection As EnterpriseDT.Net.Ftp.FTPConnection
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optSaveEntireFolder As System.Windows.Forms.RadioButton
    Friend WithEvents optSaveSelected As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSaveMessages As System.Windows.Forms.Button
    Friend WithEvents optSaveConfiguredFolder As System.Windows.Forms.RadioButton
    Friend WithEvents tabConfigFolders As System.Windows.Forms.TabPage
    Friend WithEvents grpConfiguredFolders As System.Windows.Forms.GroupBox
    Friend WithEvents cmdClearSavePath As System.Windows.Forms.Button
    Friend WithEvents cmdSetSavePath As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents trvConfiguredFolders As System.Windows.Forms.TreeView
    Friend WithEvents FolderImageList As System.Windows.Forms.ImageList
    Friend WithEvents lblConfiguredFolderSetup As System.Windows.Forms.Label
    Friend WithEvents dlgBrowseFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblSelectedFolderID As System.Windows.Forms.Label
    Friend WithEvents lblSelectedFolderName As System.Windows.Forms.Label

End Class
