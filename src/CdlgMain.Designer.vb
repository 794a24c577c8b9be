Partial Class CdlgMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CdlgMain))
        Me.tabWelsaLio = New System.Windows.Forms.TabControl
        Me.tabBrowse = New System.Windows.Forms.TabPage
        Me.txtMailboxFolder = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkNavigate = New System.Windows.Forms.CheckBox
        Me.cmdEditFavourite = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cbOverrideDefaultSettings = New System.Windows.Forms.CheckBox
        Me.cbIncSubfolders = New System.Windows.Forms.CheckBox
        Me.optSaveEntireFolder = New System.Windows.Forms.RadioButton
        Me.optSaveSelected = New System.Windows.Forms.RadioButton
        Me.cmdSaveMessages = New System.Windows.Forms.Button
        Me.cmdCreateNewFolder = New System.Windows.Forms.Button
        Me.lstFavourites = New System.Windows.Forms.ListBox
        Me.txtFullPath = New System.Windows.Forms.TextBox
        Me.cmdRemoveFavourite = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmdSaveAsFavourite = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.tabFileFormat = New System.Windows.Forms.TabPage
        Me.Label13 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.grpTruncate = New System.Windows.Forms.GroupBox
        Me.radTruncateAsk = New System.Windows.Forms.RadioButton
        Me.radTruncateNever = New System.Windows.Forms.RadioButton
        Me.radTruncateAlways = New System.Windows.Forms.RadioButton
        Me.Label14 = New System.Windows.Forms.Label
        Me.grpOverwrite = New System.Windows.Forms.GroupBox
        Me.radSaveAllCopy = New System.Windows.Forms.RadioButton
        Me.radOverwriteAsk = New System.Windows.Forms.RadioButton
        Me.radOverwriteNever = New System.Windows.Forms.RadioButton
        Me.radOverwriteAlways = New System.Windows.Forms.RadioButton
        Me.cbUseFilters = New System.Windows.Forms.CheckBox
        Me.txtRootFolder = New System.Windows.Forms.TextBox
        Me.grpSaveType = New System.Windows.Forms.GroupBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.chkDeleteAfterSave = New System.Windows.Forms.CheckBox
        Me.cbSaveAttachments = New System.Windows.Forms.ComboBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.cbSaveAsType = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.grpFilters = New System.Windows.Forms.GroupBox
        Me.grpFileFormat = New System.Windows.Forms.GroupBox
        Me.txtDefaultUserText = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboDateFormat = New System.Windows.Forms.ComboBox
        Me.cboDelimiter = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdMoveDown = New System.Windows.Forms.Button
        Me.cmdMoveUp = New System.Windows.Forms.Button
        Me.lstFileOptions = New System.Windows.Forms.CheckedListBox
        Me.cmdAdminSettings = New System.Windows.Forms.Button
        Me.cmdAutoBackupSettings = New System.Windows.Forms.Button
        Me.tabConfigFolders = New System.Windows.Forms.TabPage
        Me.grpConfiguredFolders = New System.Windows.Forms.GroupBox
        Me.cbCurrentFolder = New System.Windows.Forms.CheckBox
        Me.grpMappedFolderOpts = New System.Windows.Forms.GroupBox
        Me.grpMFMessageOptions = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cbMFSaveAsType = New System.Windows.Forms.ComboBox
        Me.cbMFSaveAttachments = New System.Windows.Forms.ComboBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.chkMFDeleteMail = New System.Windows.Forms.CheckBox
        Me.grpMFFileNameFields = New System.Windows.Forms.GroupBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.lstMFFileOptions = New System.Windows.Forms.CheckedListBox
        Me.cmdMFMoveUp = New System.Windows.Forms.Button
        Me.txtMFDefaultUserText = New System.Windows.Forms.TextBox
        Me.cmdMFMoveDown = New System.Windows.Forms.Button
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.cboMFDateFormat = New System.Windows.Forms.ComboBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.cboMFDelimiter = New System.Windows.Forms.ComboBox
        Me.grpMFOptions = New System.Windows.Forms.GroupBox
        Me.grpMFTruncate = New System.Windows.Forms.GroupBox
        Me.radMFTruncateAsk = New System.Windows.Forms.RadioButton
        Me.radMFTruncateNever = New System.Windows.Forms.RadioButton
        Me.radMFTruncateAlways = New System.Windows.Forms.RadioButton
        Me.grpMFOverWrite = New System.Windows.Forms.GroupBox
        Me.radMFOverwriteSaveCopy = New System.Windows.Forms.RadioButton
        Me.radMFOverwriteAsk = New System.Windows.Forms.RadioButton
        Me.radMFOverwriteNever = New System.Windows.Forms.RadioButton
        Me.radMFOverwriteAlways = New System.Windows.Forms.RadioButton
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.cbUseDefaultOptions = New System.Windows.Forms.CheckBox
        Me.lblMappedFolder = New System.Windows.Forms.Label
        Me.lblMappedPath = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.cmdClearSavePath = New System.Windows.Forms.Button
        Me.Label25 = New System.Windows.Forms.Label
        Me.cmdSetSavePath = New System.Windows.Forms.Button
        Me.selectPathImages = New System.Windows.Forms.ImageList(Me.components)
        Me.cbUseDefaultAll = New System.Windows.Forms.CheckBox
        Me.cmdSaveMappedFolders = New System.Windows.Forms.Button
        Me.btnImportv4 = New System.Windows.Forms.Button
        Me.lblSelectedFolderID = New System.Windows.Forms.Label
        Me.lblSelectedFolderName = New System.Windows.Forms.Label
        Me.trvConfiguredFolders = New System.Windows.Forms.TreeView
        Me.FolderImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Label15 = New System.Windows.Forms.Label
        Me.tabAdminLockSettings = New System.Windows.Forms.TabPage
        Me.grpAdminLock = New System.Windows.Forms.GroupBox
        Me.nFileLength = New System.Windows.Forms.NumericUpDown
        Me.nPathLength = New System.Windows.Forms.NumericUpDown
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.cmdRetrieveSettings = New System.Windows.Forms.Button
        Me.Label24 = New System.Windows.Forms.Label
        Me.cmdCopyLocal = New System.Windows.Forms.Button
        Me.lblCurrentMode = New System.Windows.Forms.Label
        Me.cmdBrowsePath = New System.Windows.Forms.Button
        Me.chkLockSaveSettings = New System.Windows.Forms.CheckBox
        Me.chkLockSettings = New System.Windows.Forms.CheckBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.txtNetworkXMLPath = New System.Windows.Forms.TextBox
        Me.lblNetworkXMLPath = New System.Windows.Forms.Label
        Me.tabAutoBackup = New System.Windows.Forms.TabPage
        Me.grpAutoBackupSettings = New System.Windows.Forms.GroupBox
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
        Me.Label19 = New System.Windows.Forms.Label
        Me.cmdBrowseInboxPath = New System.Windows.Forms.Button
        Me.lblnboxPath = New System.Windows.Forms.Label
        Me.txtInboxPath = New System.Windows.Forms.TextBox
        Me.chkEnableAutoBackup = New System.Windows.Forms.CheckBox
        Me.cmdSaveChanges = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.tabAbout = New System.Windows.Forms.TabPage
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.lblLT = New System.Windows.Forms.Label
        Me.cmdUpdateLicense = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.WelsaLio_iconMask = New System.Windows.Forms.PictureBox
        Me.WelsaLio_icon = New System.Windows.Forms.PictureBox
        Me.lblHWFP = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblPurchaseId = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSettingsMode = New System.Windows.Forms.Label
        Me.lblRegInfo = New System.Windows.Forms.Label
        Me.cmdRemoveLicense = New System.Windows.Forms.Button
        Me.lblAddress = New System.Windows.Forms.Label
        Me.lblBriefDesc = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblProductTitle = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.FtpConnection = New EnterpriseDT.Net.Ftp.FTPConnection(Me.components)
        Me.dlgBrowseFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.FolderBrowserDialog2 = New System.Windows.Forms.FolderBrowserDialog
        Me.ExpTree = New ExpTreeLib.ExpTree
        Me.tabWelsaLio.SuspendLayout()
        Me.tabBrowse.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tabFileFormat.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.grpTruncate.SuspendLayout()
        Me.grpOverwrite.SuspendLayout()
        Me.grpSaveType.SuspendLayout()
        Me.grpFileFormat.SuspendLayout()
        Me.tabConfigFolders.SuspendLayout()
        Me.grpConfiguredFolders.SuspendLayout()
        Me.grpMappedFolderOpts.SuspendLayout()
        Me.grpMFMessageOptions.SuspendLayout()
        Me.grpMFFileNameFields.SuspendLayout()
        Me.grpMFOptions.SuspendLayout()
        Me.grpMFTruncate.SuspendLayout()
        Me.grpMFOverWrite.SuspendLayout()
        Me.tabAdminLockSettings.SuspendLayout()
        Me.grpAdminLock.SuspendLayout()
        CType(Me.nFileLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nPathLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAutoBackup.SuspendLayout()
        Me.grpAutoBackupSettings.SuspendLayout()
        Me.grpFTPSettings.SuspendLayout()
        Me.grpAutoBackup.SuspendLayout()
        Me.tabAbout.SuspendLayout()
        CType(Me.WelsaLio_iconMask, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WelsaLio_icon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabWelsaLio
        '
        Me.tabWelsaLio.Controls.Add(Me.tabBrowse)
        Me.tabWelsaLio.Controls.Add(Me.tabFileFormat)
        Me.tabWelsaLio.Controls.Add(Me.tabConfigFolders)
        Me.tabWelsaLio.Controls.Add(Me.tabAdminLockSettings)
        Me.tabWelsaLio.Controls.Add(Me.tabAutoBackup)
        Me.tabWelsaLio.Controls.Add(Me.tabAbout)
        Me.tabWelsaLio.Location = New System.Drawing.Point(5, 2)
        Me.tabWelsaLio.Name = "tabWelsaLio"
        Me.tabWelsaLio.SelectedIndex = 0
        Me.tabWelsaLio.Size = New System.Drawing.Size(775, 722)
        Me.tabWelsaLio.TabIndex = 1
        '
        'tabBrowse
        '
        Me.tabBrowse.Controls.Add(Me.txtMailboxFolder)
        Me.tabBrowse.Controls.Add(Me.Label8)
        Me.tabBrowse.Controls.Add(Me.GroupBox1)
        Me.tabBrowse.Location = New System.Drawing.Point(4, 22)
        Me.tabBrowse.Name = "tabBrowse"
        Me.tabBrowse.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBrowse.Size = New System.Drawing.Size(767, 696)
        Me.tabBrowse.TabIndex = 0
        Me.tabBrowse.Text = "Save Selected"
        Me.tabBrowse.UseVisualStyleBackColor = True
        '
        'txtMailboxFolder
        '
        Me.txtMailboxFolder.Location = New System.Drawing.Point(134, 6)
        Me.txtMailboxFolder.Name = "txtMailboxFolder"
        Me.txtMailboxFolder.ReadOnly = True
        Me.txtMailboxFolder.Size = New System.Drawing.Size(612, 20)
        Me.txtMailboxFolder.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(106, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Selected Mail Folder:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkNavigate)
        Me.GroupBox1.Controls.Add(Me.cmdEditFavourite)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.cmdCreateNewFolder)
        Me.GroupBox1.Controls.Add(Me.lstFavourites)
        Me.GroupBox1.Controls.Add(Me.txtFullPath)
        Me.GroupBox1.Controls.Add(Me.cmdRemoveFavourite)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.cmdSaveAsFavourite)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.ExpTree)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(755, 628)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Message Save Destination"
        '
        'chkNavigate
        '
        Me.chkNavigate.AutoSize = True
        Me.chkNavigate.Location = New System.Drawing.Point(630, 26)
        Me.chkNavigate.Name = "chkNavigate"
        Me.chkNavigate.Size = New System.Drawing.Size(110, 17)
        Me.chkNavigate.TabIndex = 17
        Me.chkNavigate.Text = "Open in Treeview"
        Me.chkNavigate.UseVisualStyleBackColor = True
        '
        'cmdEditFavourite
        '
        Me.cmdEditFavourite.Enabled = False
        Me.cmdEditFavourite.Image = CType(resources.GetObject("cmdEditFavourite.Image"), System.Drawing.Image)
        Me.cmdEditFavourite.Location = New System.Drawing.Point(611, 470)
        Me.cmdEditFavourite.Name = "cmdEditFavourite"
        Me.cmdEditFavourite.Size = New System.Drawing.Size(26, 26)
        Me.cmdEditFavourite.TabIndex = 16
        Me.cmdEditFavourite.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbOverrideDefaultSettings)
        Me.GroupBox2.Controls.Add(Me.cbIncSubfolders)
        Me.GroupBox2.Controls.Add(Me.optSaveEntireFolder)
        Me.GroupBox2.Controls.Add(Me.optSaveSelected)
        Me.GroupBox2.Controls.Add(Me.cmdSaveMessages)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 543)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(740, 78)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Save Messages"
        '
        'cbOverrideDefaultSettings
        '
        Me.cbOverrideDefaultSettings.AutoSize = True
        Me.cbOverrideDefaultSettings.Location = New System.Drawing.Point(590, 42)
        Me.cbOverrideDefaultSettings.Name = "cbOverrideDefaultSettings"
        Me.cbOverrideDefaultSettings.Size = New System.Drawing.Size(144, 17)
        Me.cbOverrideDefaultSettings.TabIndex = 32
        Me.cbOverrideDefaultSettings.Text = "Override Default Settings"
        Me.cbOverrideDefaultSettings.UseVisualStyleBackColor = True
        '
        'cbIncSubfolders
        '
        Me.cbIncSubfolders.AutoSize = True
        Me.cbIncSubfolders.Enabled = False
        Me.cbIncSubfolders.Location = New System.Drawing.Point(337, 19)
        Me.cbIncSubfolders.Name = "cbIncSubfolders"
        Me.cbIncSubfolders.Size = New System.Drawing.Size(114, 17)
        Me.cbIncSubfolders.TabIndex = 31
        Me.cbIncSubfolders.Text = "Include Subfolders"
        Me.cbIncSubfolders.UseVisualStyleBackColor = True
        '
        'optSaveEntireFolder
        '
        Me.optSaveEntireFolder.AutoSize = True
        Me.optSaveEntireFolder.Location = New System.Drawing.Point(224, 19)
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
        Me.cmdSaveMessages.Location = New System.Drawing.Point(590, 13)
        Me.cmdSaveMessages.Name = "cmdSaveMessages"
        Me.cmdSaveMessages.Size = New System.Drawing.Size(119, 23)
        Me.cmdSaveMessages.TabIndex = 10
        Me.cmdSaveMessages.Text = "Save Messages"
        Me.cmdSaveMessages.UseVisualStyleBackColor = True
        '
        'cmdCreateNewFolder
        '
        Me.cmdCreateNewFolder.Image = CType(resources.GetObject("cmdCreateNewFolder.Image"), System.Drawing.Image)
        Me.cmdCreateNewFolder.Location = New System.Drawing.Point(459, 470)
        Me.cmdCreateNewFolder.Name = "cmdCreateNewFolder"
        Me.cmdCreateNewFolder.Size = New System.Drawing.Size(26, 26)
        Me.cmdCreateNewFolder.TabIndex = 12
        Me.cmdCreateNewFolder.UseVisualStyleBackColor = True
        '
        'lstFavourites
        '
        Me.lstFavourites.FormattingEnabled = True
        Me.lstFavourites.Location = New System.Drawing.Point(520, 45)
        Me.lstFavourites.Name = "lstFavourites"
        Me.lstFavourites.Size = New System.Drawing.Size(220, 420)
        Me.lstFavourites.Sorted = True
        Me.lstFavourites.TabIndex = 11
        '
        'txtFullPath
        '
        Me.txtFullPath.Location = New System.Drawing.Point(63, 508)
        Me.txtFullPath.Name = "txtFullPath"
        Me.txtFullPath.ReadOnly = True
        Me.txtFullPath.Size = New System.Drawing.Size(683, 20)
        Me.txtFullPath.TabIndex = 10
        '
        'cmdRemoveFavourite
        '
        Me.cmdRemoveFavourite.Enabled = False
        Me.cmdRemoveFavourite.Image = CType(resources.GetObject("cmdRemoveFavourite.Image"), System.Drawing.Image)
        Me.cmdRemoveFavourite.Location = New System.Drawing.Point(567, 470)
        Me.cmdRemoveFavourite.Name = "cmdRemoveFavourite"
        Me.cmdRemoveFavourite.Size = New System.Drawing.Size(26, 26)
        Me.cmdRemoveFavourite.TabIndex = 8
        Me.cmdRemoveFavourite.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(517, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(94, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Favourite location:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(111, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Select folder path or..."
        '
        'cmdSaveAsFavourite
        '
        Me.cmdSaveAsFavourite.Image = CType(resources.GetObject("cmdSaveAsFavourite.Image"), System.Drawing.Image)
        Me.cmdSaveAsFavourite.Location = New System.Drawing.Point(523, 470)
        Me.cmdSaveAsFavourite.Name = "cmdSaveAsFavourite"
        Me.cmdSaveAsFavourite.Size = New System.Drawing.Size(26, 26)
        Me.cmdSaveAsFavourite.TabIndex = 3
        Me.cmdSaveAsFavourite.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 511)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Save To:"
        '
        'tabFileFormat
        '
        Me.tabFileFormat.Controls.Add(Me.Label13)
        Me.tabFileFormat.Controls.Add(Me.GroupBox4)
        Me.tabFileFormat.Controls.Add(Me.cbUseFilters)
        Me.tabFileFormat.Controls.Add(Me.txtRootFolder)
        Me.tabFileFormat.Controls.Add(Me.grpSaveType)
        Me.tabFileFormat.Controls.Add(Me.grpFilters)
        Me.tabFileFormat.Controls.Add(Me.grpFileFormat)
        Me.tabFileFormat.Controls.Add(Me.cmdAdminSettings)
        Me.tabFileFormat.Controls.Add(Me.cmdAutoBackupSettings)
        Me.tabFileFormat.Location = New System.Drawing.Point(4, 22)
        Me.tabFileFormat.Name = "tabFileFormat"
        Me.tabFileFormat.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFileFormat.Size = New System.Drawing.Size(767, 696)
        Me.tabFileFormat.TabIndex = 2
        Me.tabFileFormat.Text = "Default Options / Filters"
        Me.tabFileFormat.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(484, 423)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(78, 13)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Root Directory:"
        Me.Label13.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.grpTruncate)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.grpOverwrite)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 345)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(422, 151)
        Me.GroupBox4.TabIndex = 32
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Truncate and Overwrite Options"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 81)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(103, 13)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "Overwrite duplicates"
        '
        'grpTruncate
        '
        Me.grpTruncate.Controls.Add(Me.radTruncateAsk)
        Me.grpTruncate.Controls.Add(Me.radTruncateNever)
        Me.grpTruncate.Controls.Add(Me.radTruncateAlways)
        Me.grpTruncate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpTruncate.Location = New System.Drawing.Point(129, 19)
        Me.grpTruncate.Name = "grpTruncate"
        Me.grpTruncate.Size = New System.Drawing.Size(227, 40)
        Me.grpTruncate.TabIndex = 23
        Me.grpTruncate.TabStop = False
        '
        'radTruncateAsk
        '
        Me.radTruncateAsk.AutoSize = True
        Me.radTruncateAsk.Checked = True
        Me.radTruncateAsk.Location = New System.Drawing.Point(163, 14)
        Me.radTruncateAsk.Name = "radTruncateAsk"
        Me.radTruncateAsk.Size = New System.Drawing.Size(43, 17)
        Me.radTruncateAsk.TabIndex = 2
        Me.radTruncateAsk.TabStop = True
        Me.radTruncateAsk.Text = "Ask"
        Me.radTruncateAsk.UseVisualStyleBackColor = True
        '
        'radTruncateNever
        '
        Me.radTruncateNever.AutoSize = True
        Me.radTruncateNever.Location = New System.Drawing.Point(86, 14)
        Me.radTruncateNever.Name = "radTruncateNever"
        Me.radTruncateNever.Size = New System.Drawing.Size(54, 17)
        Me.radTruncateNever.TabIndex = 1
        Me.radTruncateNever.Text = "Never"
        Me.radTruncateNever.UseVisualStyleBackColor = True
        '
        'radTruncateAlways
        '
        Me.radTruncateAlways.AutoSize = True
        Me.radTruncateAlways.Location = New System.Drawing.Point(6, 14)
        Me.radTruncateAlways.Name = "radTruncateAlways"
        Me.radTruncateAlways.Size = New System.Drawing.Size(58, 17)
        Me.radTruncateAlways.TabIndex = 0
        Me.radTruncateAlways.Text = "Always"
        Me.radTruncateAlways.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 35)
        Me.Label14.MaximumSize = New System.Drawing.Size(120, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(116, 26)
        Me.Label14.TabIndex = 25
        Me.Label14.Text = "Truncate file names (limit to 240 characters)"
        '
        'grpOverwrite
        '
        Me.grpOverwrite.Controls.Add(Me.radSaveAllCopy)
        Me.grpOverwrite.Controls.Add(Me.radOverwriteAsk)
        Me.grpOverwrite.Controls.Add(Me.radOverwriteNever)
        Me.grpOverwrite.Controls.Add(Me.radOverwriteAlways)
        Me.grpOverwrite.Location = New System.Drawing.Point(129, 65)
        Me.grpOverwrite.Name = "grpOverwrite"
        Me.grpOverwrite.Size = New System.Drawing.Size(288, 76)
        Me.grpOverwrite.TabIndex = 24
        Me.grpOverwrite.TabStop = False
        '
        'radSaveAllCopy
        '
        Me.radSaveAllCopy.AutoSize = True
        Me.radSaveAllCopy.Location = New System.Drawing.Point(6, 51)
        Me.radSaveAllCopy.Name = "radSaveAllCopy"
        Me.radSaveAllCopy.Size = New System.Drawing.Size(84, 17)
        Me.radSaveAllCopy.TabIndex = 3
        Me.radSaveAllCopy.TabStop = True
        Me.radSaveAllCopy.Text = "Save copies"
        Me.radSaveAllCopy.UseVisualStyleBackColor = True
        '
        'radOverwriteAsk
        '
        Me.radOverwriteAsk.AutoSize = True
        Me.radOverwriteAsk.Checked = True
        Me.radOverwriteAsk.Location = New System.Drawing.Point(163, 14)
        Me.radOverwriteAsk.Name = "radOverwriteAsk"
        Me.radOverwriteAsk.Size = New System.Drawing.Size(43, 17)
        Me.radOverwriteAsk.TabIndex = 2
        Me.radOverwriteAsk.TabStop = True
        Me.radOverwriteAsk.Text = "Ask"
        Me.radOverwriteAsk.UseVisualStyleBackColor = True
        '
        'radOverwriteNever
        '
        Me.radOverwriteNever.AutoSize = True
        Me.radOverwriteNever.Location = New System.Drawing.Point(86, 14)
        Me.radOverwriteNever.Name = "radOverwriteNever"
        Me.radOverwriteNever.Size = New System.Drawing.Size(54, 17)
        Me.radOverwriteNever.TabIndex = 1
        Me.radOverwriteNever.Text = "Never"
        Me.radOverwriteNever.UseVisualStyleBackColor = True
        '
        'radOverwriteAlways
        '
        Me.radOverwriteAlways.AutoSize = True
        Me.radOverwriteAlways.Location = New System.Drawing.Point(6, 14)
        Me.radOverwriteAlways.Name = "radOverwriteAlways"
        Me.radOverwriteAlways.Size = New System.Drawing.Size(58, 17)
        Me.radOverwriteAlways.TabIndex = 0
        Me.radOverwriteAlways.Text = "Always"
        Me.radOverwriteAlways.UseVisualStyleBackColor = True
        '
        'cbUseFilters
        '
        Me.cbUseFilters.AutoSize = True
        Me.cbUseFilters.Location = New System.Drawing.Point(681, 423)
        Me.cbUseFilters.Name = "cbUseFilters"
        Me.cbUseFilters.Size = New System.Drawing.Size(75, 17)
        Me.cbUseFilters.TabIndex = 37
        Me.cbUseFilters.Text = "Use Filters"
        Me.cbUseFilters.UseVisualStyleBackColor = True
        Me.cbUseFilters.Visible = False
        '
        'txtRootFolder
        '
        Me.txtRootFolder.Location = New System.Drawing.Point(568, 420)
        Me.txtRootFolder.Name = "txtRootFolder"
        Me.txtRootFolder.Size = New System.Drawing.Size(77, 20)
        Me.txtRootFolder.TabIndex = 17
        Me.txtRootFolder.Visible = False
        '
        'grpSaveType
        '
        Me.grpSaveType.Controls.Add(Me.Label33)
        Me.grpSaveType.Controls.Add(Me.chkDeleteAfterSave)
        Me.grpSaveType.Controls.Add(Me.cbSaveAttachments)
        Me.grpSaveType.Controls.Add(Me.Label28)
        Me.grpSaveType.Controls.Add(Me.cbSaveAsType)
        Me.grpSaveType.Controls.Add(Me.Label11)
        Me.grpSaveType.Location = New System.Drawing.Point(6, 6)
        Me.grpSaveType.Name = "grpSaveType"
        Me.grpSaveType.Size = New System.Drawing.Size(422, 108)
        Me.grpSaveType.TabIndex = 31
        Me.grpSaveType.TabStop = False
        Me.grpSaveType.Text = "Message Options"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(7, 47)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(0, 13)
        Me.Label33.TabIndex = 40
        '
        'chkDeleteAfterSave
        '
        Me.chkDeleteAfterSave.AutoSize = True
        Me.chkDeleteAfterSave.Location = New System.Drawing.Point(109, 81)
        Me.chkDeleteAfterSave.Name = "chkDeleteAfterSave"
        Me.chkDeleteAfterSave.Size = New System.Drawing.Size(166, 17)
        Me.chkDeleteAfterSave.TabIndex = 27
        Me.chkDeleteAfterSave.Text = "Delete Messages after saving"
        Me.chkDeleteAfterSave.UseVisualStyleBackColor = True
        '
        'cbSaveAttachments
        '
        Me.cbSaveAttachments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSaveAttachments.FormattingEnabled = True
        Me.cbSaveAttachments.Items.AddRange(New Object() {"With Message", "Separately", "Message Only", "Attachments Only"})
        Me.cbSaveAttachments.Location = New System.Drawing.Point(109, 27)
        Me.cbSaveAttachments.Name = "cbSaveAttachments"
        Me.cbSaveAttachments.Size = New System.Drawing.Size(121, 21)
        Me.cbSaveAttachments.TabIndex = 33
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(6, 30)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(94, 13)
        Me.Label28.TabIndex = 34
        Me.Label28.Text = "Save Attachments"
        '
        'cbSaveAsType
        '
        Me.cbSaveAsType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSaveAsType.FormattingEnabled = True
        Me.cbSaveAsType.Items.AddRange(New Object() {".msg", ".txt"})
        Me.cbSaveAsType.Location = New System.Drawing.Point(109, 54)
        Me.cbSaveAsType.MaxDropDownItems = 3
        Me.cbSaveAsType.Name = "cbSaveAsType"
        Me.cbSaveAsType.Size = New System.Drawing.Size(61, 21)
        Me.cbSaveAsType.TabIndex = 35
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(20, 57)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 13)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "Save As Type"
        '
        'grpFilters
        '
        Me.grpFilters.Location = New System.Drawing.Point(434, 452)
        Me.grpFilters.Name = "grpFilters"
        Me.grpFilters.Size = New System.Drawing.Size(327, 217)
        Me.grpFilters.TabIndex = 30
        Me.grpFilters.TabStop = False
        Me.grpFilters.Text = "Filters"
        '
        'grpFileFormat
        '
        Me.grpFileFormat.Controls.Add(Me.txtDefaultUserText)
        Me.grpFileFormat.Controls.Add(Me.Label6)
        Me.grpFileFormat.Controls.Add(Me.cboDateFormat)
        Me.grpFileFormat.Controls.Add(Me.cboDelimiter)
        Me.grpFileFormat.Controls.Add(Me.Label5)
        Me.grpFileFormat.Controls.Add(Me.Label4)
        Me.grpFileFormat.Controls.Add(Me.Label3)
        Me.grpFileFormat.Controls.Add(Me.cmdMoveDown)
        Me.grpFileFormat.Controls.Add(Me.cmdMoveUp)
        Me.grpFileFormat.Controls.Add(Me.lstFileOptions)
        Me.grpFileFormat.Location = New System.Drawing.Point(6, 120)
        Me.grpFileFormat.Name = "grpFileFormat"
        Me.grpFileFormat.Size = New System.Drawing.Size(422, 219)
        Me.grpFileFormat.TabIndex = 0
        Me.grpFileFormat.TabStop = False
        Me.grpFileFormat.Text = "File Name Fields"
        '
        'txtDefaultUserText
        '
        Me.txtDefaultUserText.Location = New System.Drawing.Point(129, 179)
        Me.txtDefaultUserText.MaxLength = 25
        Me.txtDefaultUserText.Name = "txtDefaultUserText"
        Me.txtDefaultUserText.Size = New System.Drawing.Size(174, 20)
        Me.txtDefaultUserText.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 182)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 26)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Default user text:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(25 max)"
        '
        'cboDateFormat
        '
        Me.cboDateFormat.FormattingEnabled = True
        Me.cboDateFormat.Items.AddRange(New Object() {"yyyy MM dd HH mm ss", "yyyy-MM-dd HHmmss", "yyyyMMdd-HHmmss", "yyyyMMddHHmmss", "dd MM yyyy HH mm ss", "ddMMyyyyHHmmss", "dd MMM yyyy HH mm ss", "MM dd yyyy HH mm ss", "MMddyyyyHHmmss", "MMM dd, yyyy HH mm ss", "yy MM dd HH mm ss", "yyyy MM dd", "yyyy-MM-dd", "dd MM yyyy", "ddMMyyyy", "dd MMM yyyy", "MM dd yyyy", "MMddyyyy", "yy MM dd", "MMM dd, yyyy", "yy-MM-dd HH mm ss", "yy-MM-dd"})
        Me.cboDateFormat.Location = New System.Drawing.Point(129, 149)
        Me.cboDateFormat.Name = "cboDateFormat"
        Me.cboDateFormat.Size = New System.Drawing.Size(174, 21)
        Me.cboDateFormat.TabIndex = 9
        '
        'cboDelimiter
        '
        Me.cboDelimiter.FormattingEnabled = True
        Me.cboDelimiter.Items.AddRange(New Object() {"-", "_", "Space", "None"})
        Me.cboDelimiter.Location = New System.Drawing.Point(129, 118)
        Me.cboDelimiter.Name = "cboDelimiter"
        Me.cboDelimiter.Size = New System.Drawing.Size(114, 21)
        Me.cboDelimiter.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Date Format:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 121)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Delimiter:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Fields to include:"
        '
        'cmdMoveDown
        '
        Me.cmdMoveDown.Image = CType(resources.GetObject("cmdMoveDown.Image"), System.Drawing.Image)
        Me.cmdMoveDown.Location = New System.Drawing.Point(282, 82)
        Me.cmdMoveDown.Name = "cmdMoveDown"
        Me.cmdMoveDown.Size = New System.Drawing.Size(27, 27)
        Me.cmdMoveDown.TabIndex = 2
        Me.cmdMoveDown.UseVisualStyleBackColor = True
        '
        'cmdMoveUp
        '
        Me.cmdMoveUp.Image = CType(resources.GetObject("cmdMoveUp.Image"), System.Drawing.Image)
        Me.cmdMoveUp.Location = New System.Drawing.Point(282, 30)
        Me.cmdMoveUp.Name = "cmdMoveUp"
        Me.cmdMoveUp.Size = New System.Drawing.Size(27, 27)
        Me.cmdMoveUp.TabIndex = 1
        Me.cmdMoveUp.UseVisualStyleBackColor = True
        '
        'lstFileOptions
        '
        Me.lstFileOptions.FormattingEnabled = True
        Me.lstFileOptions.Location = New System.Drawing.Point(129, 30)
        Me.lstFileOptions.Name = "lstFileOptions"
        Me.lstFileOptions.Size = New System.Drawing.Size(147, 79)
        Me.lstFileOptions.TabIndex = 0
        '
        'cmdAdminSettings
        '
        Me.cmdAdminSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdAdminSettings.Location = New System.Drawing.Point(605, 26)
        Me.cmdAdminSettings.Name = "cmdAdminSettings"
        Me.cmdAdminSettings.Size = New System.Drawing.Size(127, 23)
        Me.cmdAdminSettings.TabIndex = 19
        Me.cmdAdminSettings.Text = "Lock Settings"
        '
        'cmdAutoBackupSettings
        '
        Me.cmdAutoBackupSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdAutoBackupSettings.Location = New System.Drawing.Point(605, 82)
        Me.cmdAutoBackupSettings.Name = "cmdAutoBackupSettings"
        Me.cmdAutoBackupSettings.Size = New System.Drawing.Size(127, 23)
        Me.cmdAutoBackupSettings.TabIndex = 22
        Me.cmdAutoBackupSettings.Text = "Auto Backup Settings"
        '
        'tabConfigFolders
        '
        Me.tabConfigFolders.Controls.Add(Me.grpConfiguredFolders)
        Me.tabConfigFolders.Location = New System.Drawing.Point(4, 22)
        Me.tabConfigFolders.Name = "tabConfigFolders"
        Me.tabConfigFolders.Size = New System.Drawing.Size(767, 696)
        Me.tabConfigFolders.TabIndex = 3
        Me.tabConfigFolders.Text = "Mapped Folders"
        Me.tabConfigFolders.UseVisualStyleBackColor = True
        '
        'grpConfiguredFolders
        '
        Me.grpConfiguredFolders.Controls.Add(Me.cbCurrentFolder)
        Me.grpConfiguredFolders.Controls.Add(Me.grpMappedFolderOpts)
        Me.grpConfiguredFolders.Controls.Add(Me.cbUseDefaultAll)
        Me.grpConfiguredFolders.Controls.Add(Me.cmdSaveMappedFolders)
        Me.grpConfiguredFolders.Controls.Add(Me.btnImportv4)
        Me.grpConfiguredFolders.Controls.Add(Me.lblSelectedFolderID)
        Me.grpConfiguredFolders.Controls.Add(Me.lblSelectedFolderName)
        Me.grpConfiguredFolders.Controls.Add(Me.trvConfiguredFolders)
        Me.grpConfiguredFolders.Controls.Add(Me.Label15)
        Me.grpConfiguredFolders.Location = New System.Drawing.Point(7, 7)
        Me.grpConfiguredFolders.Name = "grpConfiguredFolders"
        Me.grpConfiguredFolders.Size = New System.Drawing.Size(755, 685)
        Me.grpConfiguredFolders.TabIndex = 6
        Me.grpConfiguredFolders.TabStop = False
        Me.grpConfiguredFolders.Text = "Configured Folders"
        '
        'cbCurrentFolder
        '
        Me.cbCurrentFolder.AutoSize = True
        Me.cbCurrentFolder.Location = New System.Drawing.Point(470, 20)
        Me.cbCurrentFolder.Name = "cbCurrentFolder"
        Me.cbCurrentFolder.Size = New System.Drawing.Size(116, 17)
        Me.cbCurrentFolder.TabIndex = 31
        Me.cbCurrentFolder.Text = "Current Folder Only"
        Me.cbCurrentFolder.UseVisualStyleBackColor = True
        '
        'grpMappedFolderOpts
        '
        Me.grpMappedFolderOpts.Controls.Add(Me.grpMFMessageOptions)
        Me.grpMappedFolderOpts.Controls.Add(Me.grpMFFileNameFields)
        Me.grpMappedFolderOpts.Controls.Add(Me.grpMFOptions)
        Me.grpMappedFolderOpts.Controls.Add(Me.cbUseDefaultOptions)
        Me.grpMappedFolderOpts.Controls.Add(Me.lblMappedFolder)
        Me.grpMappedFolderOpts.Controls.Add(Me.lblMappedPath)
        Me.grpMappedFolderOpts.Controls.Add(Me.Label26)
        Me.grpMappedFolderOpts.Controls.Add(Me.cmdClearSavePath)
        Me.grpMappedFolderOpts.Controls.Add(Me.Label25)
        Me.grpMappedFolderOpts.Controls.Add(Me.cmdSetSavePath)
        Me.grpMappedFolderOpts.Location = New System.Drawing.Point(334, 81)
        Me.grpMappedFolderOpts.Name = "grpMappedFolderOpts"
        Me.grpMappedFolderOpts.Size = New System.Drawing.Size(415, 585)
        Me.grpMappedFolderOpts.TabIndex = 30
        Me.grpMappedFolderOpts.TabStop = False
        Me.grpMappedFolderOpts.Text = "Mapped Folder Options"
        '
        'grpMFMessageOptions
        '
        Me.grpMFMessageOptions.Controls.Add(Me.Label18)
        Me.grpMFMessageOptions.Controls.Add(Me.cbMFSaveAsType)
        Me.grpMFMessageOptions.Controls.Add(Me.cbMFSaveAttachments)
        Me.grpMFMessageOptions.Controls.Add(Me.Label35)
        Me.grpMFMessageOptions.Controls.Add(Me.chkMFDeleteMail)
        Me.grpMFMessageOptions.Location = New System.Drawing.Point(9, 140)
        Me.grpMFMessageOptions.Name = "grpMFMessageOptions"
        Me.grpMFMessageOptions.Size = New System.Drawing.Size(397, 79)
        Me.grpMFMessageOptions.TabIndex = 32
        Me.grpMFMessageOptions.TabStop = False
        Me.grpMFMessageOptions.Text = "Message Options"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(56, 49)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(47, 13)
        Me.Label18.TabIndex = 51
        Me.Label18.Text = "Save As"
        '
        'cbMFSaveAsType
        '
        Me.cbMFSaveAsType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMFSaveAsType.FormattingEnabled = True
        Me.cbMFSaveAsType.Items.AddRange(New Object() {".msg", ".txt"})
        Me.cbMFSaveAsType.Location = New System.Drawing.Point(109, 46)
        Me.cbMFSaveAsType.MaxDropDownItems = 3
        Me.cbMFSaveAsType.Name = "cbMFSaveAsType"
        Me.cbMFSaveAsType.Size = New System.Drawing.Size(61, 21)
        Me.cbMFSaveAsType.TabIndex = 50
        '
        'cbMFSaveAttachments
        '
        Me.cbMFSaveAttachments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMFSaveAttachments.FormattingEnabled = True
        Me.cbMFSaveAttachments.Items.AddRange(New Object() {"With Message", "Separately", "Message Only", "Attachments Only"})
        Me.cbMFSaveAttachments.Location = New System.Drawing.Point(109, 19)
        Me.cbMFSaveAttachments.Name = "cbMFSaveAttachments"
        Me.cbMFSaveAttachments.Size = New System.Drawing.Size(121, 21)
        Me.cbMFSaveAttachments.TabIndex = 33
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(6, 22)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(94, 13)
        Me.Label35.TabIndex = 34
        Me.Label35.Text = "Save Attachments"
        '
        'chkMFDeleteMail
        '
        Me.chkMFDeleteMail.AutoSize = True
        Me.chkMFDeleteMail.Location = New System.Drawing.Point(223, 50)
        Me.chkMFDeleteMail.Name = "chkMFDeleteMail"
        Me.chkMFDeleteMail.Size = New System.Drawing.Size(166, 17)
        Me.chkMFDeleteMail.TabIndex = 49
        Me.chkMFDeleteMail.Text = "Delete Messages after saving"
        Me.chkMFDeleteMail.UseVisualStyleBackColor = True
        '
        'grpMFFileNameFields
        '
        Me.grpMFFileNameFields.Controls.Add(Me.Label32)
        Me.grpMFFileNameFields.Controls.Add(Me.lstMFFileOptions)
        Me.grpMFFileNameFields.Controls.Add(Me.cmdMFMoveUp)
        Me.grpMFFileNameFields.Controls.Add(Me.txtMFDefaultUserText)
        Me.grpMFFileNameFields.Controls.Add(Me.cmdMFMoveDown)
        Me.grpMFFileNameFields.Controls.Add(Me.Label29)
        Me.grpMFFileNameFields.Controls.Add(Me.Label31)
        Me.grpMFFileNameFields.Controls.Add(Me.cboMFDateFormat)
        Me.grpMFFileNameFields.Controls.Add(Me.Label30)
        Me.grpMFFileNameFields.Controls.Add(Me.cboMFDelimiter)
        Me.grpMFFileNameFields.Location = New System.Drawing.Point(9, 235)
        Me.grpMFFileNameFields.Name = "grpMFFileNameFields"
        Me.grpMFFileNameFields.Size = New System.Drawing.Size(397, 210)
        Me.grpMFFileNameFields.TabIndex = 48
        Me.grpMFFileNameFields.TabStop = False
        Me.grpMFFileNameFields.Text = "File Name Fields"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(6, 22)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(86, 13)
        Me.Label32.TabIndex = 33
        Me.Label32.Text = "Fields to include:"
        '
        'lstMFFileOptions
        '
        Me.lstMFFileOptions.FormattingEnabled = True
        Me.lstMFFileOptions.Location = New System.Drawing.Point(129, 22)
        Me.lstMFFileOptions.Name = "lstMFFileOptions"
        Me.lstMFFileOptions.Size = New System.Drawing.Size(147, 79)
        Me.lstMFFileOptions.TabIndex = 30
        '
        'cmdMFMoveUp
        '
        Me.cmdMFMoveUp.Image = CType(resources.GetObject("cmdMFMoveUp.Image"), System.Drawing.Image)
        Me.cmdMFMoveUp.Location = New System.Drawing.Point(282, 22)
        Me.cmdMFMoveUp.Name = "cmdMFMoveUp"
        Me.cmdMFMoveUp.Size = New System.Drawing.Size(27, 27)
        Me.cmdMFMoveUp.TabIndex = 31
        Me.cmdMFMoveUp.UseVisualStyleBackColor = True
        '
        'txtMFDefaultUserText
        '
        Me.txtMFDefaultUserText.Location = New System.Drawing.Point(129, 171)
        Me.txtMFDefaultUserText.MaxLength = 25
        Me.txtMFDefaultUserText.Name = "txtMFDefaultUserText"
        Me.txtMFDefaultUserText.Size = New System.Drawing.Size(174, 20)
        Me.txtMFDefaultUserText.TabIndex = 39
        '
        'cmdMFMoveDown
        '
        Me.cmdMFMoveDown.Image = CType(resources.GetObject("cmdMFMoveDown.Image"), System.Drawing.Image)
        Me.cmdMFMoveDown.Location = New System.Drawing.Point(282, 74)
        Me.cmdMFMoveDown.Name = "cmdMFMoveDown"
        Me.cmdMFMoveDown.Size = New System.Drawing.Size(27, 27)
        Me.cmdMFMoveDown.TabIndex = 32
        Me.cmdMFMoveDown.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 174)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(87, 26)
        Me.Label29.TabIndex = 38
        Me.Label29.Text = "Default user text:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(25 max)"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(5, 113)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(50, 13)
        Me.Label31.TabIndex = 34
        Me.Label31.Text = "Delimiter:"
        '
        'cboMFDateFormat
        '
        Me.cboMFDateFormat.FormattingEnabled = True
        Me.cboMFDateFormat.Items.AddRange(New Object() {"yyyy MM dd HH mm ss", "yyyy-MM-dd HHmmss", "yyyyMMdd-HHmmss", "yyyyMMddHHmmss", "dd MM yyyy HH mm ss", "ddMMyyyyHHmmss", "dd MMM yyyy HH mm ss", "MM dd yyyy HH mm ss", "MMddyyyyHHmmss", "MMM dd, yyyy HH mm ss", "yy MM dd HH mm ss", "yyyy MM dd", "yyyy-MM-dd", "dd MM yyyy", "ddMMyyyy", "dd MMM yyyy", "MM dd yyyy", "MMddyyyy", "yy MM dd", "yy-MM-dd"})
        Me.cboMFDateFormat.Location = New System.Drawing.Point(129, 141)
        Me.cboMFDateFormat.Name = "cboMFDateFormat"
        Me.cboMFDateFormat.Size = New System.Drawing.Size(174, 21)
        Me.cboMFDateFormat.TabIndex = 37
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(6, 144)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(68, 13)
        Me.Label30.TabIndex = 35
        Me.Label30.Text = "Date Format:"
        '
        'cboMFDelimiter
        '
        Me.cboMFDelimiter.FormattingEnabled = True
        Me.cboMFDelimiter.Items.AddRange(New Object() {"-", "_", "Space", "None"})
        Me.cboMFDelimiter.Location = New System.Drawing.Point(128, 110)
        Me.cboMFDelimiter.Name = "cboMFDelimiter"
        Me.cboMFDelimiter.Size = New System.Drawing.Size(114, 21)
        Me.cboMFDelimiter.TabIndex = 36
        '
        'grpMFOptions
        '
        Me.grpMFOptions.Controls.Add(Me.grpMFTruncate)
        Me.grpMFOptions.Controls.Add(Me.grpMFOverWrite)
        Me.grpMFOptions.Controls.Add(Me.Label16)
        Me.grpMFOptions.Controls.Add(Me.Label27)
        Me.grpMFOptions.Location = New System.Drawing.Point(9, 451)
        Me.grpMFOptions.Name = "grpMFOptions"
        Me.grpMFOptions.Size = New System.Drawing.Size(397, 128)
        Me.grpMFOptions.TabIndex = 47
        Me.grpMFOptions.TabStop = False
        Me.grpMFOptions.Text = "Truncate and Overwrite Options"
        '
        'grpMFTruncate
        '
        Me.grpMFTruncate.Controls.Add(Me.radMFTruncateAsk)
        Me.grpMFTruncate.Controls.Add(Me.radMFTruncateNever)
        Me.grpMFTruncate.Controls.Add(Me.radMFTruncateAlways)
        Me.grpMFTruncate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpMFTruncate.Location = New System.Drawing.Point(127, 11)
        Me.grpMFTruncate.Name = "grpMFTruncate"
        Me.grpMFTruncate.Size = New System.Drawing.Size(264, 40)
        Me.grpMFTruncate.TabIndex = 42
        Me.grpMFTruncate.TabStop = False
        '
        'radMFTruncateAsk
        '
        Me.radMFTruncateAsk.AutoSize = True
        Me.radMFTruncateAsk.Checked = True
        Me.radMFTruncateAsk.Location = New System.Drawing.Point(185, 14)
        Me.radMFTruncateAsk.Name = "radMFTruncateAsk"
        Me.radMFTruncateAsk.Size = New System.Drawing.Size(43, 17)
        Me.radMFTruncateAsk.TabIndex = 2
        Me.radMFTruncateAsk.TabStop = True
        Me.radMFTruncateAsk.Text = "Ask"
        Me.radMFTruncateAsk.UseVisualStyleBackColor = True
        '
        'radMFTruncateNever
        '
        Me.radMFTruncateNever.AutoSize = True
        Me.radMFTruncateNever.Location = New System.Drawing.Point(106, 14)
        Me.radMFTruncateNever.Name = "radMFTruncateNever"
        Me.radMFTruncateNever.Size = New System.Drawing.Size(54, 17)
        Me.radMFTruncateNever.TabIndex = 1
        Me.radMFTruncateNever.Text = "Never"
        Me.radMFTruncateNever.UseVisualStyleBackColor = True
        '
        'radMFTruncateAlways
        '
        Me.radMFTruncateAlways.AutoSize = True
        Me.radMFTruncateAlways.Location = New System.Drawing.Point(6, 14)
        Me.radMFTruncateAlways.Name = "radMFTruncateAlways"
        Me.radMFTruncateAlways.Size = New System.Drawing.Size(58, 17)
        Me.radMFTruncateAlways.TabIndex = 0
        Me.radMFTruncateAlways.Text = "Always"
        Me.radMFTruncateAlways.UseVisualStyleBackColor = True
        '
        'grpMFOverWrite
        '
        Me.grpMFOverWrite.Controls.Add(Me.radMFOverwriteSaveCopy)
        Me.grpMFOverWrite.Controls.Add(Me.radMFOverwriteAsk)
        Me.grpMFOverWrite.Controls.Add(Me.radMFOverwriteNever)
        Me.grpMFOverWrite.Controls.Add(Me.radMFOverwriteAlways)
        Me.grpMFOverWrite.Location = New System.Drawing.Point(127, 52)
        Me.grpMFOverWrite.Name = "grpMFOverWrite"
        Me.grpMFOverWrite.Size = New System.Drawing.Size(264, 67)
        Me.grpMFOverWrite.TabIndex = 43
        Me.grpMFOverWrite.TabStop = False
        '
        'radMFOverwriteSaveCopy
        '
        Me.radMFOverwriteSaveCopy.AutoSize = True
        Me.radMFOverwriteSaveCopy.Location = New System.Drawing.Point(6, 37)
        Me.radMFOverwriteSaveCopy.Name = "radMFOverwriteSaveCopy"
        Me.radMFOverwriteSaveCopy.Size = New System.Drawing.Size(84, 17)
        Me.radMFOverwriteSaveCopy.TabIndex = 3
        Me.radMFOverwriteSaveCopy.TabStop = True
        Me.radMFOverwriteSaveCopy.Text = "Save copies"
        Me.radMFOverwriteSaveCopy.UseVisualStyleBackColor = True
        '
        'radMFOverwriteAsk
        '
        Me.radMFOverwriteAsk.AutoSize = True
        Me.radMFOverwriteAsk.Checked = True
        Me.radMFOverwriteAsk.Location = New System.Drawing.Point(185, 14)
        Me.radMFOverwriteAsk.Name = "radMFOverwriteAsk"
        Me.radMFOverwriteAsk.Size = New System.Drawing.Size(43, 17)
        Me.radMFOverwriteAsk.TabIndex = 2
        Me.radMFOverwriteAsk.TabStop = True
        Me.radMFOverwriteAsk.Text = "Ask"
        Me.radMFOverwriteAsk.UseVisualStyleBackColor = True
        '
        'radMFOverwriteNever
        '
        Me.radMFOverwriteNever.AutoSize = True
        Me.radMFOverwriteNever.Location = New System.Drawing.Point(106, 14)
        Me.radMFOverwriteNever.Name = "radMFOverwriteNever"
        Me.radMFOverwriteNever.Size = New System.Drawing.Size(54, 17)
        Me.radMFOverwriteNever.TabIndex = 1
        Me.radMFOverwriteNever.Text = "Never"
        Me.radMFOverwriteNever.UseVisualStyleBackColor = True
        '
        'radMFOverwriteAlways
        '
        Me.radMFOverwriteAlways.AutoSize = True
        Me.radMFOverwriteAlways.Location = New System.Drawing.Point(6, 14)
        Me.radMFOverwriteAlways.Name = "radMFOverwriteAlways"
        Me.radMFOverwriteAlways.Size = New System.Drawing.Size(58, 17)
        Me.radMFOverwriteAlways.TabIndex = 0
        Me.radMFOverwriteAlways.Text = "Always"
        Me.radMFOverwriteAlways.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(5, 66)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(103, 13)
        Me.Label16.TabIndex = 45
        Me.Label16.Text = "Overwrite duplicates"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(5, 25)
        Me.Label27.MaximumSize = New System.Drawing.Size(120, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(116, 26)
        Me.Label27.TabIndex = 44
        Me.Label27.Text = "Truncate file names (limit to 240 characters)"
        '
        'cbUseDefaultOptions
        '
        Me.cbUseDefaultOptions.AutoSize = True
        Me.cbUseDefaultOptions.Enabled = False
        Me.cbUseDefaultOptions.Location = New System.Drawing.Point(9, 117)
        Me.cbUseDefaultOptions.Name = "cbUseDefaultOptions"
        Me.cbUseDefaultOptions.Size = New System.Drawing.Size(121, 17)
        Me.cbUseDefaultOptions.TabIndex = 29
        Me.cbUseDefaultOptions.Text = "Use Default Options"
        Me.cbUseDefaultOptions.UseVisualStyleBackColor = True
        '
        'lblMappedFolder
        '
        Me.lblMappedFolder.AutoEllipsis = True
        Me.lblMappedFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMappedFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMappedFolder.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblMappedFolder.Location = New System.Drawing.Point(64, 22)
        Me.lblMappedFolder.Name = "lblMappedFolder"
        Me.lblMappedFolder.Size = New System.Drawing.Size(334, 19)
        Me.lblMappedFolder.TabIndex = 28
        '
        'lblMappedPath
        '
        Me.lblMappedPath.AutoEllipsis = True
        Me.lblMappedPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMappedPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMappedPath.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblMappedPath.Location = New System.Drawing.Point(64, 51)
        Me.lblMappedPath.Name = "lblMappedPath"
        Me.lblMappedPath.Size = New System.Drawing.Size(301, 54)
        Me.lblMappedPath.TabIndex = 19
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 23)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(36, 13)
        Me.Label26.TabIndex = 27
        Me.Label26.Text = "Folder"
        '
        'cmdClearSavePath
        '
        Me.cmdClearSavePath.Image = CType(resources.GetObject("cmdClearSavePath.Image"), System.Drawing.Image)
        Me.cmdClearSavePath.Location = New System.Drawing.Point(371, 78)
        Me.cmdClearSavePath.Name = "cmdClearSavePath"
        Me.cmdClearSavePath.Size = New System.Drawing.Size(27, 27)
        Me.cmdClearSavePath.TabIndex = 16
        Me.cmdClearSavePath.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 51)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(29, 13)
        Me.Label25.TabIndex = 26
        Me.Label25.Text = "Path"
        '
        'cmdSetSavePath
        '
        Me.cmdSetSavePath.ImageIndex = 0
        Me.cmdSetSavePath.ImageList = Me.selectPathImages
        Me.cmdSetSavePath.Location = New System.Drawing.Point(371, 51)
        Me.cmdSetSavePath.Name = "cmdSetSavePath"
        Me.cmdSetSavePath.Size = New System.Drawing.Size(27, 27)
        Me.cmdSetSavePath.TabIndex = 12
        Me.cmdSetSavePath.UseVisualStyleBackColor = True
        '
        'selectPathImages
        '
        Me.selectPathImages.ImageStream = CType(resources.GetObject("selectPathImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.selectPathImages.TransparentColor = System.Drawing.Color.Transparent
        Me.selectPathImages.Images.SetKeyName(0, "folderMF.bmp")
        Me.selectPathImages.Images.SetKeyName(1, "folder_redMF.bmp")
        '
        'cbUseDefaultAll
        '
        Me.cbUseDefaultAll.AutoSize = True
        Me.cbUseDefaultAll.Location = New System.Drawing.Point(334, 44)
        Me.cbUseDefaultAll.Name = "cbUseDefaultAll"
        Me.cbUseDefaultAll.Size = New System.Drawing.Size(228, 17)
        Me.cbUseDefaultAll.TabIndex = 24
        Me.cbUseDefaultAll.Text = "Use Default Options for all Mapped Folders"
        Me.cbUseDefaultAll.UseVisualStyleBackColor = True
        '
        'cmdSaveMappedFolders
        '
        Me.cmdSaveMappedFolders.Location = New System.Drawing.Point(334, 15)
        Me.cmdSaveMappedFolders.Name = "cmdSaveMappedFolders"
        Me.cmdSaveMappedFolders.Size = New System.Drawing.Size(130, 23)
        Me.cmdSaveMappedFolders.TabIndex = 23
        Me.cmdSaveMappedFolders.Text = "Save Messages"
        Me.cmdSaveMappedFolders.UseVisualStyleBackColor = True
        '
        'btnImportv4
        '
        Me.btnImportv4.Location = New System.Drawing.Point(630, 15)
        Me.btnImportv4.Name = "btnImportv4"
        Me.btnImportv4.Size = New System.Drawing.Size(119, 23)
        Me.btnImportv4.TabIndex = 22
        Me.btnImportv4.Text = "Import V4 Settings"
        Me.btnImportv4.UseVisualStyleBackColor = True
        '
        'lblSelectedFolderID
        '
        Me.lblSelectedFolderID.AutoSize = True
        Me.lblSelectedFolderID.Location = New System.Drawing.Point(134, 669)
        Me.lblSelectedFolderID.Name = "lblSelectedFolderID"
        Me.lblSelectedFolderID.Size = New System.Drawing.Size(99, 13)
        Me.lblSelectedFolderID.TabIndex = 21
        Me.lblSelectedFolderID.Text = "lblSelectedFolderID"
        Me.lblSelectedFolderID.Visible = False
        '
        'lblSelectedFolderName
        '
        Me.lblSelectedFolderName.AutoSize = True
        Me.lblSelectedFolderName.Location = New System.Drawing.Point(12, 669)
        Me.lblSelectedFolderName.Name = "lblSelectedFolderName"
        Me.lblSelectedFolderName.Size = New System.Drawing.Size(116, 13)
        Me.lblSelectedFolderName.TabIndex = 20
        Me.lblSelectedFolderName.Text = "lblSelectedFolderName"
        Me.lblSelectedFolderName.Visible = False
        '
        'trvConfiguredFolders
        '
        Me.trvConfiguredFolders.HideSelection = False
        Me.trvConfiguredFolders.ImageIndex = 2
        Me.trvConfiguredFolders.ImageList = Me.FolderImageList
        Me.trvConfiguredFolders.Location = New System.Drawing.Point(9, 38)
        Me.trvConfiguredFolders.Name = "trvConfiguredFolders"
        Me.trvConfiguredFolders.SelectedImageIndex = 2
        Me.trvConfiguredFolders.Size = New System.Drawing.Size(318, 628)
        Me.trvConfiguredFolders.TabIndex = 17
        '
        'FolderImageList
        '
        Me.FolderImageList.ImageStream = CType(resources.GetObject("FolderImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.FolderImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.FolderImageList.Images.SetKeyName(0, "mail server.bmp")
        Me.FolderImageList.Images.SetKeyName(1, "mail icon.bmp")
        Me.FolderImageList.Images.SetKeyName(2, "mail not mapped.bmp")
        Me.FolderImageList.Images.SetKeyName(3, "mail mapped.bmp")
        Me.FolderImageList.Images.SetKeyName(4, "mail warning.bmp")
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
        'tabAdminLockSettings
        '
        Me.tabAdminLockSettings.Controls.Add(Me.grpAdminLock)
        Me.tabAdminLockSettings.Location = New System.Drawing.Point(4, 22)
        Me.tabAdminLockSettings.Name = "tabAdminLockSettings"
        Me.tabAdminLockSettings.Size = New System.Drawing.Size(767, 696)
        Me.tabAdminLockSettings.TabIndex = 4
        Me.tabAdminLockSettings.Text = "Admin Lock Settings"
        Me.tabAdminLockSettings.UseVisualStyleBackColor = True
        '
        'grpAdminLock
        '
        Me.grpAdminLock.Controls.Add(Me.nFileLength)
        Me.grpAdminLock.Controls.Add(Me.nPathLength)
        Me.grpAdminLock.Controls.Add(Me.Label20)
        Me.grpAdminLock.Controls.Add(Me.Label21)
        Me.grpAdminLock.Controls.Add(Me.Label22)
        Me.grpAdminLock.Controls.Add(Me.Label23)
        Me.grpAdminLock.Controls.Add(Me.cmdRetrieveSettings)
        Me.grpAdminLock.Controls.Add(Me.Label24)
        Me.grpAdminLock.Controls.Add(Me.cmdCopyLocal)
        Me.grpAdminLock.Controls.Add(Me.lblCurrentMode)
        Me.grpAdminLock.Controls.Add(Me.cmdBrowsePath)
        Me.grpAdminLock.Controls.Add(Me.chkLockSaveSettings)
        Me.grpAdminLock.Controls.Add(Me.chkLockSettings)
        Me.grpAdminLock.Controls.Add(Me.Button2)
        Me.grpAdminLock.Controls.Add(Me.txtNetworkXMLPath)
        Me.grpAdminLock.Controls.Add(Me.lblNetworkXMLPath)
        Me.grpAdminLock.Location = New System.Drawing.Point(12, 13)
        Me.grpAdminLock.Name = "grpAdminLock"
        Me.grpAdminLock.Size = New System.Drawing.Size(750, 650)
        Me.grpAdminLock.TabIndex = 7
        Me.grpAdminLock.TabStop = False
        Me.grpAdminLock.Text = "Settings:"
        '
        'nFileLength
        '
        Me.nFileLength.Location = New System.Drawing.Point(163, 188)
        Me.nFileLength.Maximum = New Decimal(New Integer() {237, 0, 0, 0})
        Me.nFileLength.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nFileLength.Name = "nFileLength"
        Me.nFileLength.Size = New System.Drawing.Size(56, 20)
        Me.nFileLength.TabIndex = 6
        Me.nFileLength.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'nPathLength
        '
        Me.nPathLength.Location = New System.Drawing.Point(163, 163)
        Me.nPathLength.Maximum = New Decimal(New Integer() {140, 0, 0, 0})
        Me.nPathLength.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.nPathLength.Name = "nPathLength"
        Me.nPathLength.Size = New System.Drawing.Size(56, 20)
        Me.nPathLength.TabIndex = 5
        Me.nPathLength.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(225, 190)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(95, 13)
        Me.Label20.TabIndex = 25
        Me.Label20.Text = "(Min 100 Max 237)"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(225, 165)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(123, 13)
        Me.Label21.TabIndex = 24
        Me.Label21.Text = "(Min 3 e.g 'C:\' Max 140)"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 190)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(136, 13)
        Me.Label22.TabIndex = 20
        Me.Label22.Text = "Allowable Filename Length:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(6, 165)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(116, 13)
        Me.Label23.TabIndex = 19
        Me.Label23.Text = "Allowable Path Length:"
        '
        'cmdRetrieveSettings
        '
        Me.cmdRetrieveSettings.Location = New System.Drawing.Point(22, 229)
        Me.cmdRetrieveSettings.Name = "cmdRetrieveSettings"
        Me.cmdRetrieveSettings.Size = New System.Drawing.Size(189, 23)
        Me.cmdRetrieveSettings.TabIndex = 7
        Me.cmdRetrieveSettings.Text = "Retrieve Settings From Network"
        Me.cmdRetrieveSettings.UseVisualStyleBackColor = True
        Me.cmdRetrieveSettings.Visible = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(9, 80)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(296, 13)
        Me.Label24.TabIndex = 16
        Me.Label24.Text = "Must be of the format \\ComputerName\SharedFolder"
        '
        'cmdCopyLocal
        '
        Me.cmdCopyLocal.Location = New System.Drawing.Point(22, 229)
        Me.cmdCopyLocal.Name = "cmdCopyLocal"
        Me.cmdCopyLocal.Size = New System.Drawing.Size(232, 23)
        Me.cmdCopyLocal.TabIndex = 15
        Me.cmdCopyLocal.Text = "Save Changes And Copy Files To Network"
        Me.cmdCopyLocal.UseVisualStyleBackColor = True
        '
        'lblCurrentMode
        '
        Me.lblCurrentMode.AutoSize = True
        Me.lblCurrentMode.Location = New System.Drawing.Point(6, 16)
        Me.lblCurrentMode.Name = "lblCurrentMode"
        Me.lblCurrentMode.Size = New System.Drawing.Size(74, 13)
        Me.lblCurrentMode.TabIndex = 14
        Me.lblCurrentMode.Text = "Current Mode:"
        '
        'cmdBrowsePath
        '
        Me.cmdBrowsePath.Location = New System.Drawing.Point(319, 56)
        Me.cmdBrowsePath.Name = "cmdBrowsePath"
        Me.cmdBrowsePath.Size = New System.Drawing.Size(89, 23)
        Me.cmdBrowsePath.TabIndex = 2
        Me.cmdBrowsePath.Text = "Browse"
        Me.cmdBrowsePath.UseVisualStyleBackColor = True
        '
        'chkLockSaveSettings
        '
        Me.chkLockSaveSettings.AutoSize = True
        Me.chkLockSaveSettings.Location = New System.Drawing.Point(9, 135)
        Me.chkLockSaveSettings.Name = "chkLockSaveSettings"
        Me.chkLockSaveSettings.Size = New System.Drawing.Size(255, 17)
        Me.chkLockSaveSettings.TabIndex = 4
        Me.chkLockSaveSettings.Text = "Lock settings for file save locations to favourites."
        Me.chkLockSaveSettings.UseVisualStyleBackColor = True
        '
        'chkLockSettings
        '
        Me.chkLockSettings.AutoSize = True
        Me.chkLockSettings.Location = New System.Drawing.Point(9, 112)
        Me.chkLockSettings.Name = "chkLockSettings"
        Me.chkLockSettings.Size = New System.Drawing.Size(140, 17)
        Me.chkLockSettings.TabIndex = 3
        Me.chkLockSettings.Text = "Lock file format settings."
        Me.chkLockSettings.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(336, 229)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(91, 23)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txtNetworkXMLPath
        '
        Me.txtNetworkXMLPath.Location = New System.Drawing.Point(9, 57)
        Me.txtNetworkXMLPath.Name = "txtNetworkXMLPath"
        Me.txtNetworkXMLPath.Size = New System.Drawing.Size(304, 20)
        Me.txtNetworkXMLPath.TabIndex = 1
        '
        'lblNetworkXMLPath
        '
        Me.lblNetworkXMLPath.AutoSize = True
        Me.lblNetworkXMLPath.Location = New System.Drawing.Point(6, 41)
        Me.lblNetworkXMLPath.Name = "lblNetworkXMLPath"
        Me.lblNetworkXMLPath.Size = New System.Drawing.Size(104, 13)
        Me.lblNetworkXMLPath.TabIndex = 6
        Me.lblNetworkXMLPath.Text = "Configuration Folder:"
        '
        'tabAutoBackup
        '
        Me.tabAutoBackup.Controls.Add(Me.grpAutoBackupSettings)
        Me.tabAutoBackup.Location = New System.Drawing.Point(4, 22)
        Me.tabAutoBackup.Name = "tabAutoBackup"
        Me.tabAutoBackup.Size = New System.Drawing.Size(767, 696)
        Me.tabAutoBackup.TabIndex = 5
        Me.tabAutoBackup.Text = "Auto Backup"
        Me.tabAutoBackup.UseVisualStyleBackColor = True
        '
        'grpAutoBackupSettings
        '
        Me.grpAutoBackupSettings.Controls.Add(Me.grpFTPSettings)
        Me.grpAutoBackupSettings.Controls.Add(Me.grpAutoBackup)
        Me.grpAutoBackupSettings.Controls.Add(Me.cmdSaveChanges)
        Me.grpAutoBackupSettings.Controls.Add(Me.cmdCancel)
        Me.grpAutoBackupSettings.Location = New System.Drawing.Point(13, 16)
        Me.grpAutoBackupSettings.Name = "grpAutoBackupSettings"
        Me.grpAutoBackupSettings.Size = New System.Drawing.Size(475, 396)
        Me.grpAutoBackupSettings.TabIndex = 7
        Me.grpAutoBackupSettings.TabStop = False
        Me.grpAutoBackupSettings.Text = "Settings:"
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
        Me.lblFTPHostExample.Text = "e.g ftp.yourcompany.example"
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
        Me.grpAutoBackup.Controls.Add(Me.Label19)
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
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 80)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(92, 13)
        Me.Label19.TabIndex = 17
        Me.Label19.Text = "Sent Items Folder:"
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
        'tabAbout
        '
        Me.tabAbout.BackColor = System.Drawing.Color.Transparent
        Me.tabAbout.Controls.Add(Me.Label38)
        Me.tabAbout.Controls.Add(Me.Label37)
        Me.tabAbout.Controls.Add(Me.Label36)
        Me.tabAbout.Controls.Add(Me.Label34)
        Me.tabAbout.Controls.Add(Me.lblLT)
        Me.tabAbout.Controls.Add(Me.cmdUpdateLicense)
        Me.tabAbout.Controls.Add(Me.btnHelp)
        Me.tabAbout.Controls.Add(Me.WelsaLio_iconMask)
        Me.tabAbout.Controls.Add(Me.WelsaLio_icon)
        Me.tabAbout.Controls.Add(Me.lblHWFP)
        Me.tabAbout.Controls.Add(Me.Label2)
        Me.tabAbout.Controls.Add(Me.lblPurchaseId)
        Me.tabAbout.Controls.Add(Me.Label1)
        Me.tabAbout.Controls.Add(Me.lblSettingsMode)
        Me.tabAbout.Controls.Add(Me.lblRegInfo)
        Me.tabAbout.Controls.Add(Me.cmdRemoveLicense)
        Me.tabAbout.Controls.Add(Me.lblAddress)
        Me.tabAbout.Controls.Add(Me.lblBriefDesc)
        Me.tabAbout.Controls.Add(Me.lblVersion)
        Me.tabAbout.Controls.Add(Me.lblProductTitle)
        Me.tabAbout.Controls.Add(Me.Label12)
        Me.tabAbout.Controls.Add(Me.PictureBox1)
        Me.tabAbout.Location = New System.Drawing.Point(4, 22)
        Me.tabAbout.Name = "tabAbout"
        Me.tabAbout.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAbout.Size = New System.Drawing.Size(767, 696)
        Me.tabAbout.TabIndex = 1
        Me.tabAbout.Text = "About"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(13, 179)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(60, 13)
        Me.Label38.TabIndex = 24
        Me.Label38.Text = "Description"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(13, 146)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(62, 13)
        Me.Label37.TabIndex = 23
        Me.Label37.Text = "Application:"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(13, 258)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(45, 13)
        Me.Label36.TabIndex = 22
        Me.Label36.Text = "Version:"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(13, 286)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(78, 13)
        Me.Label34.TabIndex = 21
        Me.Label34.Text = "Settings Mode:"
        '
        'lblLT
        '
        Me.lblLT.AutoSize = True
        Me.lblLT.Location = New System.Drawing.Point(140, 377)
        Me.lblLT.Name = "lblLT"
        Me.lblLT.Size = New System.Drawing.Size(0, 13)
        Me.lblLT.TabIndex = 20
        '
        'cmdUpdateLicense
        '
        Me.cmdUpdateLicense.Location = New System.Drawing.Point(381, 372)
        Me.cmdUpdateLicense.Name = "cmdUpdateLicense"
        Me.cmdUpdateLicense.Size = New System.Drawing.Size(118, 23)
        Me.cmdUpdateLicense.TabIndex = 19
        Me.cmdUpdateLicense.Text = "Update License"
        Me.cmdUpdateLicense.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(381, 12)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(118, 23)
        Me.btnHelp.TabIndex = 18
        Me.btnHelp.Text = "Help - Quick Guide"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'WelsaLio_iconMask
        '
        Me.WelsaLio_iconMask.BackColor = System.Drawing.Color.Transparent
        Me.WelsaLio_iconMask.Image = CType(resources.GetObject("WelsaLio_iconMask.Image"), System.Drawing.Image)
        Me.WelsaLio_iconMask.InitialImage = CType(resources.GetObject("WelsaLio_iconMask.InitialImage"), System.Drawing.Image)
        Me.WelsaLio_iconMask.Location = New System.Drawing.Point(16, 466)
        Me.WelsaLio_iconMask.Name = "WelsaLio_iconMask"
        Me.WelsaLio_iconMask.Size = New System.Drawing.Size(18, 16)
        Me.WelsaLio_iconMask.TabIndex = 17
        Me.WelsaLio_iconMask.TabStop = False
        Me.WelsaLio_iconMask.Visible = False
        '
        'WelsaLio_icon
        '
        Me.WelsaLio_icon.BackColor = System.Drawing.Color.Transparent
        Me.WelsaLio_icon.Image = CType(resources.GetObject("WelsaLio_icon.Image"), System.Drawing.Image)
        Me.WelsaLio_icon.InitialImage = CType(resources.GetObject("WelsaLio_icon.InitialImage"), System.Drawing.Image)
        Me.WelsaLio_icon.Location = New System.Drawing.Point(16, 415)
        Me.WelsaLio_icon.Name = "WelsaLio_icon"
        Me.WelsaLio_icon.Size = New System.Drawing.Size(18, 17)
        Me.WelsaLio_icon.TabIndex = 16
        Me.WelsaLio_icon.TabStop = False
        Me.WelsaLio_icon.Visible = False
        '
        'lblHWFP
        '
        Me.lblHWFP.AutoSize = True
        Me.lblHWFP.Location = New System.Drawing.Point(140, 347)
        Me.lblHWFP.Name = "lblHWFP"
        Me.lblHWFP.Size = New System.Drawing.Size(0, 13)
        Me.lblHWFP.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 347)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "HW Fingerprint:"
        '
        'lblPurchaseId
        '
        Me.lblPurchaseId.AutoSize = True
        Me.lblPurchaseId.Location = New System.Drawing.Point(140, 315)
        Me.lblPurchaseId.Name = "lblPurchaseId"
        Me.lblPurchaseId.Size = New System.Drawing.Size(0, 13)
        Me.lblPurchaseId.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 315)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Purchase Id:"
        '
        'lblSettingsMode
        '
        Me.lblSettingsMode.AutoSize = True
        Me.lblSettingsMode.Location = New System.Drawing.Point(140, 286)
        Me.lblSettingsMode.Name = "lblSettingsMode"
        Me.lblSettingsMode.Size = New System.Drawing.Size(41, 13)
        Me.lblSettingsMode.TabIndex = 8
        Me.lblSettingsMode.Text = "LOCAL"
        '
        'lblRegInfo
        '
        Me.lblRegInfo.AutoSize = True
        Me.lblRegInfo.Location = New System.Drawing.Point(13, 377)
        Me.lblRegInfo.Name = "lblRegInfo"
        Me.lblRegInfo.Size = New System.Drawing.Size(74, 13)
        Me.lblRegInfo.TabIndex = 7
        Me.lblRegInfo.Text = "License Type:"
        '
        'cmdRemoveLicense
        '
        Me.cmdRemoveLicense.Location = New System.Drawing.Point(381, 342)
        Me.cmdRemoveLicense.Name = "cmdRemoveLicense"
        Me.cmdRemoveLicense.Size = New System.Drawing.Size(118, 23)
        Me.cmdRemoveLicense.TabIndex = 6
        Me.cmdRemoveLicense.Text = "Remove License"
        Me.cmdRemoveLicense.UseVisualStyleBackColor = True
        Me.cmdRemoveLicense.Visible = False
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.Location = New System.Drawing.Point(140, 17)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(125, 104)
        Me.lblAddress.TabIndex = 5
        Me.lblAddress.Text = "Milavo Ltd." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Example House" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1 Sample Street" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sampletown" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sample County" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "AB1" & _
            " 2CD" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "UK" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "www.sarc" & _
            "ophagus.example"
        '
        'lblBriefDesc
        '
        Me.lblBriefDesc.AutoSize = True
        Me.lblBriefDesc.Location = New System.Drawing.Point(140, 179)
        Me.lblBriefDesc.Name = "lblBriefDesc"
        Me.lblBriefDesc.Size = New System.Drawing.Size(193, 13)
        Me.lblBriefDesc.TabIndex = 4
        Me.lblBriefDesc.Text = "Outlook addin for bulk message saving."
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(140, 258)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(22, 13)
        Me.lblVersion.TabIndex = 3
        Me.lblVersion.Text = "5.0"
        '
        'lblProductTitle
        '
        Me.lblProductTitle.AutoSize = True
        Me.lblProductTitle.Location = New System.Drawing.Point(140, 146)
        Me.lblProductTitle.Name = "lblProductTitle"
        Me.lblProductTitle.Size = New System.Drawing.Size(52, 13)
        Me.lblProductTitle.TabIndex = 2
        Me.lblProductTitle.Text = "WelsaLio"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(13, 98)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(106, 13)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Milavo Ltd."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Milavo_80x78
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
        'ExpTree
        '
        Me.ExpTree.AllowDrop = True
        Me.ExpTree.AutoScroll = True
        Me.ExpTree.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ExpTree.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExpTree.Location = New System.Drawing.Point(9, 45)
        Me.ExpTree.Name = "ExpTree"
        Me.ExpTree.ShowRootLines = False
        Me.ExpTree.Size = New System.Drawing.Size(488, 420)
        Me.ExpTree.StartUpDirectory = ExpTreeLib.ExpTree.StartDir.Desktop
        Me.ExpTree.TabIndex = 0
        '
        'CdlgMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.ClientSize = New System.Drawing.Size(783, 728)
        Me.Controls.Add(Me.tabWelsaLio)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CdlgMain"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WelsaLio"
        Me.tabWelsaLio.ResumeLayout(False)
        Me.tabBrowse.ResumeLayout(False)
        Me.tabBrowse.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tabFileFormat.ResumeLayout(False)
        Me.tabFileFormat.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.grpTruncate.ResumeLayout(False)
        Me.grpTruncate.PerformLayout()
        Me.grpOverwrite.ResumeLayout(False)
        Me.grpOverwrite.PerformLayout()
        Me.grpSaveType.ResumeLayout(False)
        Me.grpSaveType.PerformLayout()
        Me.grpFileFormat.ResumeLayout(False)
        Me.grpFileFormat.PerformLayout()
        Me.tabConfigFolders.ResumeLayout(False)
        Me.grpConfiguredFolders.ResumeLayout(False)
        Me.grpConfiguredFolders.PerformLayout()
        Me.grpMappedFolderOpts.ResumeLayout(False)
        Me.grpMappedFolderOpts.PerformLayout()
        Me.grpMFMessageOptions.ResumeLayout(False)
        Me.grpMFMessageOptions.PerformLayout()
        Me.grpMFFileNameFields.ResumeLayout(False)
        Me.grpMFFileNameFields.PerformLayout()
        Me.grpMFOptions.ResumeLayout(False)
        Me.grpMFOptions.PerformLayout()
        Me.grpMFTruncate.ResumeLayout(False)
        Me.grpMFTruncate.PerformLayout()
        Me.grpMFOverWrite.ResumeLayout(False)
        Me.grpMFOverWrite.PerformLayout()
        Me.tabAdminLockSettings.ResumeLayout(False)
        Me.grpAdminLock.ResumeLayout(False)
        Me.grpAdminLock.PerformLayout()
        CType(Me.nFileLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nPathLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAutoBackup.ResumeLayout(False)
        Me.grpAutoBackupSettings.ResumeLayout(False)
        Me.grpFTPSettings.ResumeLayout(False)
        Me.grpFTPSettings.PerformLayout()
        Me.grpAutoBackup.ResumeLayout(False)
        Me.grpAutoBackup.PerformLayout()
        Me.tabAbout.ResumeLayout(False)
        Me.tabAbout.PerformLayout()
        CType(Me.WelsaLio_iconMask, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WelsaLio_icon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
