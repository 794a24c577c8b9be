' Loads the program settings, file-name field list and favourites XML files into datasets and
' copies their values onto the option controls of the main dialog. It also handles the buttons
' that change license, admin, backup and per-folder save-path settings. The settings file is read
' from the local config folder first, and a non-empty NetPath value in it sends later reads to a
' network folder instead. GetFileFormatFields and GetFavourites branch on NetPath and
' SaveSettingsLocked, which GetProgramSettings sets, so that method must run first. Folder
' mappings live in dsConfiguredFolders keyed by folder ID, and each tree node's Tag holds a
' "folderID,path" string that the handlers split on the comma.
#Region "Imports"

Imports System.IO
Imports System.Timers
Imports Outlook = Microsoft.Office.Interop.Outlook

#End Region

Partial Public Class CdlgMain
    Inherits Form

#Region " Form Setup "

    ''' <summary>
    ''' Returns False and sets blnNoXMLFile when the settings cannot be used. Every value below
    ''' comes from row 0 of table 0 of whichever file was loaded last, which is the network copy
    ''' when NetPath is set.
    ''' </summary>
    Private Function GetProgramSettings() As Boolean

        Dim blnReturn As Boolean = True

        Try
            SafeTracer("")
            ' ReadXml merges into existing tables, so the dataset is cleared first; without this a
            ' reload would add a second row and row 0 would still hold the old values.
            Connect.appSettings.dsProgramSettings.Clear()
            Connect.appSettings.dsProgramSettings.ReadXml(ConfigPath & "\" & "WelsaLioSettings.xml")

            Dim objCrypto As New Crypto
            lblVersion.Text = pubRegData.mVersion.value
            lblPurchaseId.Text = pubRegData.mPurchaseId.value
            lblHWFP.Text = pubRegData.mHWFP.value
            ' An empty settings table skips all control setup and falls through to the error
            ' branch near the end.
            If Connect.appSettings.dsProgramSettings.Tables(0).Rows.Count > 0 Then
                NetPath = CStr(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("NetPath"))
                If NetPath.Length > 0 Then
                    lblSettingsMode.Text = "NETWORK"
                    Me.Text = "WelsaLio " & CRegistration.GetLicenseTypeString(pubRegData.mLicenceType.value) & " (Network Mode)"
                    ' NetPath itself always comes from the local file; the network file then
                    ' replaces the whole dataset, including NetPath, RootFolder and the admin
                    ' values read next.
                    If File.Exists(NetPath & "\" & "WelsaLioSettings.xml") Then
                        Connect.appSettings.dsProgramSettings.Clear()
                        Connect.appSettings.dsProgramSettings.ReadXml(NetPath & "\" & "WelsaLioSettings.xml")
                    Else
                        MsgBox("Unable to locate networked settings file, check with administrator. Please exit WelsaLio.")
                        Me.Close()
                        blnNoXMLFile = True
                        blnReturn = False
                    End If
                Else
                    Me.Text = "WelsaLio " & CRegistration.GetLicenseTypeString(pubRegData.mLicenceType.value) & " (Local Mode)"
                End If

                RootFolder = CStr(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("RootFolder"))

                AdminUserName = CStr(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("AdminUser"))
                ' The admin user name and password are stored encrypted and are decrypted through
                ' the Crypto helper before being kept in the shared fields.
                AdminUserName = objCrypto.DecryptNoFail(AdminUserName)
                AdminPassword = CStr(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("AdminPassword"))
                AdminPassword = objCrypto.DecryptNoFail(AdminPassword)

                ' The AdminLocked column drives FileFormatLocked and AdminLockedFolders drives
                ' SaveSettingsLocked. A DBNull or non-boolean text here makes CBool throw, so the
                ' outer Catch returns False.
                If CBool(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("AdminLocked")) Then
                    FileFormatLocked = True
                Else
                    FileFormatLocked = False
                End If

                If CBool(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("AdminLockedFolders")) Then
                    SaveSettingsLocked = True
                Else
                    SaveSettingsLocked = False
                End If

                ' Both limits are stored as text and converted with CInt; a non-numeric value
                ' throws and ends in the Catch block.
                PathLength = CInt(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("PathLength"))
                FileLength = CInt(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("FileLength"))

                If CBool(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("AutoBackupEnabled")) Then
                    AutoBackupEnabled = True
                Else
                    AutoBackupEnabled = False
                End If

                ' The backup paths are stored encrypted like the admin credentials.
                AutoInboxBackupPath = objCrypto.DecryptNoFail(CStr(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("AutoInboxBackupPath")))
                AutoSentBackupPath = objCrypto.DecryptNoFail(CStr(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("AutoSentBackupPath")))

                SetupFTPData(Connect.appSettings.dsProgramSettings)

                ' The stored import status only replaces importStatus when it is not already
                ' Pending, so a pending import survives a settings reload.
                If importStatus <> ImportStatusEnum.Pending Then importStatus = GetImportStatus(CInt(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("ImportStatus")))

                ' check settings and disable field controls if the settings need locking, set colors etc
                Connect.appSettings.UpdateSettingsColumns()

                ' pubSaveOptions is filled from the dataset, and the controls that follow mirror
                ' its flags.
                pubSaveOptions.SetupSaveOptions(Connect.appSettings.dsProgramSettings, SaveAttachmentsEnum.Together, False)

                cbSaveAttachments.SelectedIndex = pubSaveOptions.saveAttachments
                cbSaveAsType.SelectedIndex = pubSaveOptions.saveAsType
                chkDeleteAfterSave.Checked = pubSaveOptions.blnDeleteMessage
                cbOverrideDefaultSettings.Checked = pubSaveOptions.blnOverrideDefault
                radTruncateAlways.Checked = pubSaveOptions.blnTruncateAlways
                radTruncateNever.Checked = pubSaveOptions.blnTruncateNever
                radOverwriteAlways.Checked = pubSaveOptions.blnOverwriteAlways
                radOverwriteNever.Checked = pubSaveOptions.blnOverwriteNever
                radSaveAllCopy.Checked = pubSaveOptions.blnSaveAllCopy

                ' Settings files without this column get it added at run time, with a string type
                ' and DBNull in row 0, which the next block then defaults.
                If Not (Connect.appSettings.dsProgramSettings.Tables(0).Columns.Contains("UseDefaultOptionsAll")) Then
                    Connect.appSettings.dsProgramSettings.Tables(0).Columns.Add("UseDefaultOptionsAll")
                End If

                ' set the option if it isn't setup
                If TypeOf Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("UseDefaultOptionsAll") Is System.DBNull Then
                    ' The "False" default is written straight back so the column exists on the
                    ' next load. The write always goes to the local config file, even when the
                    ' dataset was read from the network folder.
                    Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("UseDefaultOptionsAll") = "False"
                    Connect.appSettings.dsProgramSettings.WriteXml(ConfigPath & "\" & "WelsaLioSettings.xml")
                End If
                cbUseDefaultAll.Checked = CBool(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("UseDefaultOptionsAll"))

                ' The Ask radio buttons have no flag of their own; Ask is selected only when every
                ' other choice in its group is False. For example, TruncateAlways = False and
                ' TruncateNever = False selects radTruncateAsk.
                If Not (pubSaveOptions.blnTruncateAlways) And Not (pubSaveOptions.blnTruncateNever) Then
                    radTruncateAsk.Checked = True
                End If
                If Not (pubSaveOptions.blnOverwriteAlways) And Not (pubSaveOptions.blnOverwriteNever) And Not (pubSaveOptions.blnSaveAllCopy) Then
                    radOverwriteAsk.Checked = True
                End If

                ' These values come from pubFileNameFormat as it stands at call time; this method
                ' does not read them from the dataset.
                cboDelimiter.Text = pubFileNameFormat.delimiter
                cboDateFormat.Text = pubFileNameFormat.dateFormat
                txtDefaultUserText.Text = pubFileNameFormat.userText
                txtRootFolder.Text = RootFolder

            Else
                MsgBox("Error: Unable to locate settings/file.")
                blnNoXMLFile = True
                blnReturn = False
            End If

            ' These groups and buttons are hidden on every run, whatever the settings say.
            grpAutoBackupSettings.Visible = False
            grpAdminLock.Visible = False
            grpFilters.Visible = False
            cbUseFilters.Visible = False
            cmdEditFavourite.Enabled = False

            ' Index 4 is removed before index 3 so that both removals hit the original pages.
            ' Removing 3 first would shift the old page 4 down to 3. The count check means a
            ' second call, which now sees four pages, removes nothing.
            If tabWelsaLio.TabPages.Count = 6 Then
                tabWelsaLio.TabPages.RemoveAt(4)
                tabWelsaLio.TabPages.RemoveAt(3)
            End If

            tabWelsaLio.TabPages(1).Text = "Options"

        Catch ex As Exception
            ' Any failure, such as a missing file, a missing column or a bad cast, is reported the
            ' same way: the method returns False, the error is logged and the form closes.
            blnNoXMLFile = True
            blnReturn = False
            SafeTracerEx(ex.Message)
            Me.Close()
        End Try

        Return blnReturn

    End Function

    ''' <summary>
    ''' Builds both the checklist and pubFileNameFormat.fields from the fields file. Column 0 is the
    ''' field name and column 1 its checked flag. The file is read from the network folder when
    ''' NetPath is set, otherwise from the local config folder.
    ''' </summary>
    Private Function GetFileFormatFields() As Boolean
        Dim blnReturn As Boolean = True
        Dim i As Int32
        Dim strFormatOption As String
        Dim blnFormatChecked As Boolean
        Dim formatAttachment As Boolean = False
        Dim arrayPos As Integer

        Try
            SafeTracer("")
            lstFileOptions.Items.Clear()
            Connect.appSettings.dsFormatFields.Clear()
            If NetPath.Length > 0 Then
                Connect.appSettings.dsFormatFields.ReadXml(NetPath & "\" & "WelsaLioFields.xml")
            Else
                Connect.appSettings.dsFormatFields.ReadXml(ConfigPath & "\" & "WelsaLioFields.xml")
            End If

            arrayPos = 0
            If Connect.appSettings.dsFormatFields.Tables(0).Rows.Count > 0 Then

                For i = 0 To Connect.appSettings.dsFormatFields.Tables(0).Rows.Count - 1
                    strFormatOption = CStr(Connect.appSettings.dsFormatFields.Tables(0).Rows(i).Item(0))
                    blnFormatChecked = CBool(Connect.appSettings.dsFormatFields.Tables(0).Rows(i).Item(1))
                    If blnFormatChecked Then
                        ' The array grows by one for each checked row, so checked fields keep
                        ' their list order, which is their order in the file name. For example,
                        ' rows A (checked), B (unchecked), C (checked) give fields = {A, C} and
                        ' arrayPos = 2.
                        ReDim Preserve pubFileNameFormat.fields(arrayPos)
                        pubFileNameFormat.fields(arrayPos) = GetFileFormatEnum(strFormatOption)
                        arrayPos += 1
                    End If

                    lstFileOptions.Items.Add(strFormatOption, blnFormatChecked)

                    ' The user-text box is enabled only while the "User defined" field is ticked.
                    If strFormatOption = "User defined" Then
                        If blnFormatChecked Then
                            txtDefaultUserText.Enabled = True
                        Else
                            txtDefaultUserText.Enabled = False
                        End If
                    End If

                    If strFormatOption = "Attachment Filename" Then
                        formatAttachment = True
                    End If
                Next
                ' An "Attachment Filename" field is always present after this runs. If the file
                ' lacks it, AddField appends it and saves the file.
                If Not formatAttachment Then
                    AddField("Attachment Filename", True)
                End If
            Else
                MsgBox("Error: Unable to locate fields/file.")
                blnNoXMLFile = True
                blnReturn = False
            End If
        Catch ex As Exception
            blnNoXMLFile = True
            blnReturn = False
            SafeTracerEx(ex.Message)
        End Try

        Return blnReturn

    End Function

    ''' <summary>
    ''' Writes an "Attachment Filename" row marked checked to the fields table and saves the file to
    ''' the same folder GetFileFormatFields read from. It then adds strField with blnChecked to the
    ''' checklist so the list matches the dataset.
    ''' </summary>
    Private Sub AddField(ByVal strField As String, ByVal blnChecked As Boolean)

        Try
            Dim rowField As DataRow
            rowField = Connect.appSettings.dsFormatFields.Tables(0).NewRow
            rowField("Name") = "Attachment Filename"
            rowField("Checked") = "True"
            ' The table is reached by name here and by index 0 elsewhere, so the fields file's
            ' first table must be the one named "Field".
            Connect.appSettings.dsFormatFields.Tables("Field").Rows.Add(rowField)
            If NetPath.Length > 0 Then
                Connect.appSettings.dsFormatFields.WriteXml(NetPath & "\" & "WelsaLioFields.xml")
            Else
                Connect.appSettings.dsFormatFields.WriteXml(ConfigPath & "\" & "WelsaLioFields.xml")
            End If

            lstFileOptions.Items.Add(strField, blnChecked)

        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try

    End Sub

    Private Function GetFavourites() As Boolean
        Dim blnReturn As Boolean = True
        Try
            SafeTracer("")

            ' Cleared first for the same reason as the settings dataset: ReadXml merges rows
            ' rather than replacing them.
            dsFavourites.Clear()
            ' When save settings are locked in network mode, favourites are read from the
            ' network folder. Otherwise they are read from the local config folder.
            If SaveSettingsLocked And NetPath.Length > 0 Then
                dsFavourites.ReadXml(NetPath & "\" & "WelsaLioFavourites.xml")
            Else
                dsFavourites.ReadXml(ConfigPath & "\" & "WelsaLioFavourites.xml")
            End If

            If dsFavourites.Tables(0).Rows.Count > 0 Then

                ' Binding through a DataView sorted on Name shows favourites alphabetically
                ' without reordering the underlying table. Each item displays its Name, and
                ' SelectedValue returns its Path.
                Dim dataView As DataView = New DataView(dsFavourites.Tables(0))
                dataView.Sort = "Name"

                lstFavourites.DataSource = dataView
                lstFavourites.DisplayMember = "Name"
                lstFavourites.ValueMember = "Path"

                ' Binding selects the first item by default; resetting to -1 leaves nothing
                ' selected, so no favourite is acted on until the user picks one.
                lstFavourites.SelectedIndex = -1

            End If
        Catch ex As Exception
            blnNoXMLFile = True
            blnReturn = False
            SafeTracerEx(ex.Message)
            Me.Close()

        End Try
        Return blnReturn

    End Function

    ''' <summary>
    ''' Writes the favourites to the local config file and then reloads them through GetFavourites,
    ''' so the list is rebound and re-sorted. Its result is GetFavourites' result unless the write
    ''' itself throws.
    ''' </summary>
    Public Function SaveFavourites() As Boolean
        Dim blnReturn As Boolean = True
        Try
            SafeTracer("")

            dsFavourites.WriteXml(ConfigPath & "\" & "WelsaLioFavourites.xml")
            blnReturn = GetFavourites()

        Catch ex As Exception
            blnNoXMLFile = True
            blnReturn = False
            SafeTracerEx(ex.Message)
            Me.Close()

        End Try

        Return blnReturn
    End Function

    Private Sub SetupToolTips()

        Try
            SafeTracer("")
            SetupToolTip(toolTip, radOverwriteNever, "Messages with duplicate file names (including the path) will not be saved")
            SetupToolTip(toolTip, radTruncateNever, "Messages with file names (including the path) longer than 240 characters will not be saved")
            SetupToolTip(toolTip, lstFileOptions, "Tick the checkbox to include field in file name." & vbCrLf & "Move field up or down list to change order field appears in file name.")
            SetupToolTip(toolTip, cmdSaveAsFavourite, "Add selected folder to Favourites list")
            SetupToolTip(toolTip, cmdRemoveFavourite, "Remove selected Favourite folder from Favourites list")
            SetupToolTip(toolTip, cmdCreateNewFolder, "Create a new folder in the selected location")
            SetupToolTip(toolTip, cmdEditFavourite, "Change the name of the selected Favourite item")

        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' A new ToolTip instance is created on each call. The delays are in milliseconds: shown for
    ''' 5000, first shown after 100, and 200 when moving between controls. ShowAlways lets the tip
    ''' appear even when the form is not active.
    ''' </summary>
    Private Sub SetupToolTip(ByVal toolTip As ToolTip, ByVal control As Control, ByVal strTip As String)
        Try
            toolTip = New ToolTip
            toolTip.SetToolTip(control, strTip)
            toolTip.Active = True
            toolTip.AutoPopDelay = 5000
            toolTip.InitialDelay = 100
            toolTip.ReshowDelay = 200
            toolTip.ShowAlways = True
        Catch ex As Exception
            SafeTracerEx(ex.Message & " Toopltip: " & strTip)
        End Try
    End Sub

    ''' <summary>
    ''' The handler is attached once, and the 500 ms timer is left stopped here; it only blinks
    ''' after something starts it.
    ''' </summary>
    Private Sub SetupTimers()
        SafeTracer("")

        AddHandler SetSavePathTimer.Elapsed, AddressOf SetSavePathTimer_Timer
        SetSavePathTimer.Interval = 500
        SetSavePathTimer.Stop()
    End Sub

    ' timer to blink the set save path button
    Private Sub SetSavePathTimer_Timer(ByVal myObject As Object, ByVal myEventArgs As ElapsedEventArgs)
        ' Each tick swaps between the two images, so one full blink cycle lasts 1000 ms.
        If cmdSetSavePath.ImageIndex = ImageIndexEnum.SetSavePath Then
            cmdSetSavePath.ImageIndex = ImageIndexEnum.SetSavePathBlink
        Else
            cmdSetSavePath.ImageIndex = ImageIndexEnum.SetSavePath
        End If
    End Sub

    ''' <summary>
    ''' ".msg" maps to the MSG format and any other selection to plain text. With nothing selected,
    ''' SelectedItem is Nothing and Equals throws, so the Catch returns MSG.
    ''' </summary>
    Public Shared Function GetSaveAsType(ByVal cbType As ComboBox) As Outlook.OlSaveAsType
        Try
            If (cbType.SelectedItem.Equals(".msg")) Then
                Return Outlook.OlSaveAsType.olMSG
            Else
                Return Outlook.OlSaveAsType.olTXT
            End If

        Catch ex As Exception
            SafeTracerEx(ex.Message)
            Return Outlook.OlSaveAsType.olMSG
        End Try

    End Function

    ''' <summary>
    ''' Follows the same rules as GetSaveAsType, including the ".msg" fallback with no selection, so
    ''' the extension always matches the chosen format.
    ''' </summary>
    Public Shared Function GetSaveAsExt(ByVal cb As ComboBox) As String
        Try
            If (cb.SelectedItem.Equals(".msg")) Then
                Return ".msg"
            Else
                Return ".txt"
            End If

        Catch ex As Exception
            SafeTracerEx(ex.Message)
            Return ".msg"
        End Try
    End Function

    ''' <summary>
    ''' Each control is enabled exactly when LockSettings is False. The override checkbox is also
    ''' unchecked on every call, whether locking or unlocking.
    ''' </summary>
    Public Sub LockFileFormatSettings(ByVal LockSettings As Boolean)
        Try
            lstFileOptions.Enabled = Not (LockSettings)
            cmdMoveUp.Enabled = Not (LockSettings)
            cmdMoveDown.Enabled = Not (LockSettings)
            cboDelimiter.Enabled = Not (LockSettings)
            cboDateFormat.Enabled = Not (LockSettings)
            txtDefaultUserText.Enabled = Not (LockSettings)
            txtRootFolder.Enabled = Not (LockSettings)
            cmdCreateNewFolder.Enabled = Not (LockSettings)
            cmdAutoBackupSettings.Enabled = Not (LockSettings)
            cmdSetSavePath.Enabled = Not (LockSettings)
            cmdClearSavePath.Enabled = Not (LockSettings)
            grpTruncate.Enabled = Not (LockSettings)
            grpOverwrite.Enabled = Not (LockSettings)
            cbOverrideDefaultSettings.Checked = False
            cbOverrideDefaultSettings.Enabled = Not (LockSettings)

        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The favourites list stays enabled even when locked, so users can still pick a favourite
    ''' while the tree and the favourite edit buttons are blocked.
    ''' </summary>
    Public Sub LockSaveSettings(ByVal LockSettings As Boolean)
        Try
            ExpTree.Enabled = Not (LockSettings)
            lstFavourites.Enabled = True
            cmdRemoveFavourite.Enabled = Not (LockSettings)
            cmdSaveAsFavourite.Enabled = Not (LockSettings)
            chkDeleteAfterSave.Enabled = Not (LockSettings)
            trvConfiguredFolders.Enabled = Not (LockSettings)

        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

#End Region

#Region " Control Events "

    Private Sub cmdAdminSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdminSettings.Click
        Try
            ' Trial users only get an explanation here; the admin login dialog still opens
            ' afterwards.
            If pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Trial Then
                MsgBox("This feature is only available with Pro and Remote Licenses" & vbCrLf & "It enables an Administrator to put certain restrictions on these options")
            End If

            Dim dlgAdmin As New frmAdminLogin
            dlgAdmin.ShowDialog()

            ' Resetting DialogResult to None after the child dialog returns keeps this dialog open
            ' when the button click would otherwise close it.
            Me.DialogResult = DialogResult.None

        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub cmdAutoBackupSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoBackupSettings.Click
        Try
            Dim dlgAutoBackup As New frmAutoBackupSettings
            dlgAutoBackup.ShowDialog()

            ' Same reset as in the admin handler, so returning from the backup dialog does not
            ' close this form.
            Me.DialogResult = DialogResult.None

        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub cmdRemoveLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveLicense.Click
        Try
            SafeTracer("")
            Dim answer As Integer
            ' MsgBox returns a MsgBoxResult, which is converted to an Integer and compared with
            ' vbYes; any other answer leaves the license untouched.
            answer = MsgBox("Are you sure you wish to revoke your WelsaLio license." & vbCrLf, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirm Remove License")
            If answer = vbYes Then
                CRegistration.RevokeRegistration()
                lblRegInfo.Text = "License Type: " & CRegistration.GetLicenseTypeString(pubRegData.mLicenceType.value)
                SetButton()
                ' After a revoke, the label and buttons are refreshed before the form closes.
                Me.Close()
            End If

        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            'Launch a Web start
            System.Diagnostics.Process.Start("http://www.vendor.example/downloads/WelsaLio5_User_Guide_" & pubRegData.mVersion.value & ".pdf")

        Catch
            MsgBox("Acrobat Reader failed to start")

        End Try
    End Sub

    Private Sub cmdUpdateLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateLicense.Click
        ' The button is disabled while CheckRegistration runs to stop repeat clicks, and it is
        ' re-enabled on both the failure and success paths.
        cmdUpdateLicense.Enabled = False

        If CRegistration.CheckRegistration(False) = False Then
            MsgBox("Failed to connect")
        Else
            SetButton()
            MsgBox("Your license has been updated." & vbCrLf & "WelsaLio will now close for the changes to take affect.")
            Me.Close()
        End If
        cmdUpdateLicense.Enabled = True
    End Sub

    Private Sub trvConfiguredFolders_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvConfiguredFolders.AfterSelect
        Dim strMapInfo() As String = Nothing
        Try
            SafeTracer("")
            If Not (trvConfiguredFolders.SelectedNode Is Nothing) Then
                ' Nodes whose image index is at or below Mailbox are treated as container nodes
                ' that cannot be mapped, so their selection is cleared instead of loaded.
                If trvConfiguredFolders.SelectedNode.ImageIndex <= ImageIndexEnum.Mailbox Then
                    lblMappedPath.Text = ""
                    lblMappedFolder.Text = ""
                    trvConfiguredFolders.SelectedNode = Nothing
                Else
                    ' The Tag is "folderID,path". For example, "F1,D:\Archive" splits into "F1"
                    ' and "D:\Archive", while a cleared node's "F1," gives an empty second part. A
                    ' Tag with no comma makes index 1 throw, and the Catch logs it.
                    strMapInfo = Split(e.Node.Tag.ToString, ",")
                    Dim strFolderID As String = strMapInfo(0)
                    Dim strMappedPath As String = strMapInfo(1)

                    lblSelectedFolderName.Text = e.Node.Text
                    lblSelectedFolderID.Text = strFolderID.ToString
                    ' The path from the Tag is replaced by the one from the settings table, so the
                    ' table, not the Tag, decides what is shown.
                    strMappedPath = PopulateMFSettings(strFolderID)
                    ' There are three outcomes: a stored path is shown, a node without text blanks
                    ' both labels, and an unmapped folder shows "Not Configured" with default
                    ' options loaded.
                    If Len(strMappedPath) > 0 Then
                        lblMappedFolder.Text = e.Node.Text
                        lblMappedPath.Text = strMappedPath.ToString
                    ElseIf e.Node.Text Is Nothing Then
                        lblMappedFolder.Text = ""
                        lblMappedPath.Text = ""
                    Else
                        lblMappedFolder.Text = e.Node.Text
                        lblMappedPath.Text = "Not Configured"
                        SetMFDefaultOptions()
                    End If
                End If
                ' Controls are refreshed after both branches, including after a container node was
                ' deselected.
                MFEnableControls(MFDlgAction.None)
            End If
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub cbUseDefaultAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbUseDefaultAll.Click
        Try
            SafeTracer("")

            ' The selected folder's settings are reloaded before the use-default-all state is
            ' applied, so the controls reflect the stored options for that folder.
            PopulateMFSettings(lblSelectedFolderID.Text)
            MFEnableControls(MFDlgAction.UseDefaultAll)
            If Connect.appSettings.dsProgramSettings.Tables.Count > 0 Then
                ' update the use default all option in settings table
                Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("UseDefaultOptionsAll") = cbUseDefaultAll.Checked
                Connect.appSettings.dsProgramSettings.WriteXml(ConfigPath & "\" & "WelsaLioSettings.xml")
            End If
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try

    End Sub

    Private Sub cmdSetSavePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetSavePath.Click
        Dim folderID As String
        Dim strFolderInfo() As String = Nothing
        Dim newPath As String

        Try
            SafeTracer("")

            ' This message is informational only; the save-path flow continues for trial licenses.
            If pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Trial Then
                MsgBox("This feature is available with all Licenses." & vbCrLf & vbCrLf & "With a Standard License only folders under the primary mailbox can be mapped" & vbCrLf & "With Pro and Remote Licenses folders under all mailboxes can be mapped")
            End If

            If Not trvConfiguredFolders.SelectedNode Is Nothing Then
                SetSavePathButtonState(False)
                ' A cancelled browse gives an empty path, which takes the else branch and only
                ' refreshes the controls.
                If dlgBrowseFolder.ShowDialog = DialogResult.OK Then
                    newPath = dlgBrowseFolder.SelectedPath
                Else
                    newPath = ""
                End If

                If Len(newPath) > 0 Then
                    strFolderInfo = Split(trvConfiguredFolders.SelectedNode.Tag.ToString, ",")
                    folderID = strFolderInfo(0)
                    ' Default options are applied only when the folder shows as unconfigured and
                    ' has no ConfiguredFolder row. A folder that already has a row keeps its
                    ' stored options when it gets a new path.
                    If lblMappedPath.Text.Equals("Not Configured") Then
                        Dim existingFolderRow() As DataRow = Nothing
                        existingFolderRow = dsConfiguredFolders.Tables("ConfiguredFolder").Select("FolderID = '" & lblSelectedFolderID.Text & "'")
                        If existingFolderRow.Length = 0 Then
                            SetMFDefaultOptions()
                        End If
                    End If
                    lblMappedFolder.Text = lblSelectedFolderName.Text
                    lblMappedPath.Text = newPath
                    MFEnableControls(MFDlgAction.SetSavePath)

                    ' MFSaveOptions runs after the labels are updated, so it sees the new mapped
                    ' folder and path.
                    MFSaveOptions()
                Else
                    MFEnableControls(MFDlgAction.None)

                End If
            Else
                MsgBox("You haven't selected a folder.")
                Exit Sub
            End If

        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try


    End Sub

    Private Sub cmdClearSavePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearSavePath.Click
        Try
            SafeTracer("")

            If Not trvConfiguredFolders.SelectedNode Is Nothing Then
                ' The folder's stored settings are deleted first; the Tag and icon updates below
                ' then make the node look unconfigured.
                DeleteMappedFolder(lblSelectedFolderID.Text)
                lblMappedFolder.Text = lblMappedFolder.Text
                lblMappedPath.Text = "Not Configured"
                MFEnableControls(MFDlgAction.ClearSettings)
                ' The Tag is rewritten as "id," so later splits still yield two parts, the second
                ' one empty.
                trvConfiguredFolders.SelectedNode.Tag = lblSelectedFolderID.Text & ","
                trvConfiguredFolders.SelectedNode.SelectedImageIndex = ImageIndexEnum.Greyed
                trvConfiguredFolders.SelectedNode.ImageIndex = ImageIndexEnum.Greyed
                trvConfiguredFolders.Refresh()

            Else
                MsgBox("You haven't selected a folder.")
                Exit Sub
            End If

        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try

    End Sub

    'add a procedure to delete settings for a folder
    Public Sub DeleteMappedFolder(ByVal mf As String)
        ' Deletes a folder's settings in child-first order. For each Fields child row, it deletes
        ' that row's first Fields_Status child and then the field row itself. The ConfiguredFolder
        ' row is deleted last.
        Dim rowfieldDeleted() As System.Data.DataRow
        Dim rowConfiguredFoldersDeleted() As System.Data.DataRow
        Dim rowStatusDeleted() As System.Data.DataRow
        Dim i As Int32

        rowConfiguredFoldersDeleted = Nothing
        rowConfiguredFoldersDeleted = dsConfiguredFolders.Tables("ConfiguredFolder").Select("FolderID = '" & mf & "'")
        If (rowConfiguredFoldersDeleted.Length > 0) Then
            rowfieldDeleted = rowConfiguredFoldersDeleted(0).GetChildRows("ConfiguredFolder_Fields")
            For i = 0 To rowfieldDeleted.Length - 1
                rowStatusDeleted = rowfieldDeleted(i).GetChildRows("Fields_Status")
                rowStatusDeleted(0).Delete()
                rowfieldDeleted(i).Delete()
            Next
            rowConfiguredFoldersDeleted(0).Delete()
        End If

        ' AcceptChanges removes the deleted rows for good. The file is then written with its
        ' schema, so the relations used by GetChildRows are still defined on the next load. The
        ' write happens even when no row matched.
        dsConfiguredFolders.AcceptChanges()
        dsConfiguredFolders.WriteXml(ConfigPath & "\" & "WelsaLioConfiguredFolders.xml", XmlWriteMode.WriteSchema)

    End Sub

#End Region

End Class
