' Loads this settings dialog from XML DataSets, then hands the chosen destination, filename format
' and save options to Connect's save routines. The order in which the loaders run matters.
' GetRegSettings and GetProgramSettings set blnNoXMLFile, NetPath, FileFormatLocked and
' SaveSettingsLocked, and the later loaders read those values to choose between the network and
' local copies of their files. Edits on the format tab only enable Undo/Save until SaveFormat
' writes the DataSets back and reloads them. Each node of the configured-folder tree carries
' "EntryID,path" in its Tag, which the click handlers split and rewrite.
Imports Microsoft.Win32
Imports System.Security
Imports System.Security.Principal
Imports System.IO

''' <summary>
''' Settings dialog with four tabs. Browse/Save picks a destination and saves messages, File Format
''' sets the filename rules, Configured Folders maps mail folders to save paths, and About shows
''' registration. Settings come from XML files under ConfigPath, and some come from NetPath when it is
''' set.
''' </summary>
Public Class dlgMain
    'App Settings
    Dim dsFavourites As New DataSet
    ''' <summary>
    ''' Registration table: in row 0, column 0 holds the encrypted key and column 1 holds the
    ''' encrypted trial expiry.
    ''' </summary>
    Dim dsRegSettings As New DataSet
    ''' <summary>
    ''' One-row table read by column position: GetProgramSettings maps columns 0 to 21 onto shared
    ''' settings, and SaveFormat writes columns 0 to 4 back.
    ''' </summary>
    Dim dsProgramSettings As New DataSet
    ''' <summary>
    ''' Name/Checked rows whose order is the order of the filename fields shown in lstFileOptions.
    ''' </summary>
    Dim dsFormatFields As New DataSet
    ''' <summary>
    ''' Mail-folder mappings: column 0 (FolderID) is compared with an EntryID, and column 2 is read
    ''' as the configured save path.
    ''' </summary>
    Dim dsConfiguredFolders As New DataSet

    ''' <summary>
    ''' The key stays encrypted here so it can be passed to CheckRegistered and written into the
    ''' unregistration file; the trial expiry is held as a string.
    ''' </summary>
    Dim strEncryptedKey, strTrialExpires As String
    Dim objCrypto As New Crypto
    ''' <summary>
    ''' Every loader can only set this to True, on an empty table or an exception; dlgMain_Load
    ''' tests it after the first two loaders.
    ''' </summary>
    Dim blnNoXMLFile As Boolean

    ''' <summary>
    ''' Tree selection handler: the "Desktop" entry is a display name rather than a path, so it is
    ''' swapped for the real desktop directory so that the path checks and concatenation done later
    ''' work on a real folder.
    ''' </summary>
    Private Sub ExpTree_ExpTreeNodeSelected(ByVal SelPath As String, ByVal Item As ExpTreeLib.CShItem) Handles ExpTree.ExpTreeNodeSelected
        'When an item is selected in the tree, update the Item Path label with the currently selected
        'path
        If SelPath = "Desktop" Then
            txtFullPath.Text = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Else
            txtFullPath.Text = SelPath
        End If


    End Sub

    ''' <summary>
    ''' Startup sequence: resolve the config folder, read registration and program settings, check
    ''' the licence, then fill the fields, the favourites and the configured-folder tree, applying
    ''' the admin locks last.
    ''' </summary>
    Private Sub dlgMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Get Application Data Path
        Try
            InstallPath = My.Application.Info.DirectoryPath
            ConfigPath = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData
            ' Keeps everything before the first "Microsoft" and appends the fixed subfolder. For
            ' example, in "C:\ProgramData\Microsoft..." the match is at position 16, so Left takes
            ' 15 characters, "C:\ProgramData\". If there is no match, InStr gives 0, Left(-1)
            ' throws, and the Catch below exits the application.
            Dim Index As Integer = InStr(ConfigPath, "Microsoft", CompareMethod.Binary)
            ConfigPath = Microsoft.VisualBasic.Left(ConfigPath, Index - 1)
            ConfigPath = ConfigPath & "Milavo Ltd\WelsaLio"

            ' Reset before the loaders run, because they only ever set it to True.
            blnNoXMLFile = False ' Defensive programming...

            ' Grab user principal.
            AppDomain.CurrentDomain.SetPrincipalPolicy(PrincipalPolicy.WindowsPrincipal)

            ' Load registration settings
            GetRegSettings()
            ' Must follow the registration read and come before the other loaders, because it sets
            ' NetPath and the two lock flags that they read.
            GetProgramSettings()

            ' When a registration or settings file is missing, the fields and favourites are never
            ' loaded and the main actions are disabled; the configured-folder tree is still
            ' populated below.
            If blnNoXMLFile Then
                ' Must have settings to operate with
                cmdSaveMessages.Enabled = False
                cmdMoveUp.Enabled = False
                cmdMoveDown.Enabled = False
                cmdAdminSettings.Enabled = False
                cmdAutoBackupSettings.Enabled = False
                cmdSaveAsFavourite.Enabled = False
            Else
                'Check if registered version.
                Select Case lanroMex.CheckRegistered(strEncryptedKey, strTrialExpires)
                    ' Codes 0 and 1 fall through to normal loading. Codes -1 and 3 leave Load
                    ' early, skipping the fields, the favourites, the locks and the configured
                    ' tree. Code 2 closes the form.
                    Case 0
                    Case -1 'Registration error
                        MsgBox("An error occured while trying to retrieve registration data." & vbNewLine & vbNewLine & "Unable to continue.", 0, "Registration Error")
                        Exit Sub
                    Case 1 'Trial version
                    Case 2 'Trial version has expired
                        Me.Close()
                        Exit Sub
                    Case 3 'Registration key is invalid
                        MsgBox("The user name / registration key stored on your machine is invalid or corrupted." & vbNewLine & vbNewLine & "Unable to continue.", 0, "Registration Error")
                        cmdSaveMessages.Enabled = False
                        cmdSaveAsFavourite.Enabled = False
                        Exit Sub
                End Select


                ' Loads the fields from NetPath when it is set, otherwise from ConfigPath.
                GetFileFormatFields()
                GetFavourites()
                lstFavourites.ClearSelected()

                ' Applied after GetFileFormatFields has possibly enabled txtDefaultUserText, so
                ' the lock wins.
                If FileFormatLocked = True Then
                    AdminLockSettings(True)
                End If

                ' Disables folder browsing and favourite editing while leaving the favourites list
                ' usable for picking a saved location.
                If SaveSettingsLocked = True Then
                    SaveSettings(True)
                End If
            End If
            ' Runs in every branch that did not exit early, including when settings files were
            ' missing.
            PopulateConfiguredFolders()

        Catch ex As Exception

            ' Any exception during load ends the application without showing a message.
            Application.Exit()
        End Try

    End Sub

#Region "Settings Loading / Saving"
    ''' <summary>
    ''' Reads the registration file, adds a trial expiry if there is none, and sets the feature
    ''' controls and the registered name from the decrypted key.
    ''' </summary>
    Private Sub GetRegSettings()
        ' Get registration settings from file
        Try
            dsRegSettings.Clear()
            dsRegSettings.ReadXml(ConfigPath & "\WelsaLioReg.xml")

            ' An empty table is reported and flagged; a missing file throws instead and ends the
            ' application through the Catch.
            If dsRegSettings.Tables(0).Rows.Count > 0 Then
                strEncryptedKey = CStr(dsRegSettings.Tables(0).Rows(0).Item(0))
                ' This will usually be an older version of file so new expiry info not yet present will accept
                ' a missing date.
                If dsRegSettings.Tables(0).Rows(0).Item(1) > "" Then
                    ' The stored expiry is decrypted and converted to a date; the result is kept
                    ' in the string field.
                    strTrialExpires = CDate(objCrypto.Decrypt(dsRegSettings.Tables(0).Rows(0).Item(1)))
                Else
                    ' No trial expires field, let's add one now + 14 days.
                    strTrialExpires = DateAdd(DateInterval.Day, 14, DateTime.Now)
                    ' Writing the new encrypted expiry back means the next load takes the decrypt
                    ' branch instead of granting another 14 days.
                    dsRegSettings.Tables(0).Rows(0).Item(1) = objCrypto.Encrypt(strTrialExpires) ' Although not used, it should be encrypted
                    dsRegSettings.WriteXml(ConfigPath & "\WelsaLioReg.xml")
                End If

                ' An empty key means a trial install: no edition handling, and Remove Key is
                ' disabled.
                If strEncryptedKey > "" Then
                    Dim strKey As String = objCrypto.Decrypt(strEncryptedKey)
                    ' Issue any default settings based on the registration so far.
                    If InStr(strKey, "Lite") > 0 Then
                        optSaveEntireFolder.Enabled = False 'Disable save entire folder feature
                        optSaveConfiguredFolder.Enabled = False
                        cmdAutoBackupSettings.Visible = False 'Disable auto backup settings
                        grpConfiguredFolders.Text = "Configured Folders (Pro/Remote Versions)"
                        grpConfiguredFolders.Enabled = False
                        trvConfiguredFolders.Enabled = False
                        cmdSetSavePath.Enabled = False
                        cmdClearSavePath.Enabled = False
                        ' The edition checks run in the order Lite, Standard, Pro, Remote, and
                        ' each match trims its suffix length (4, 8, 3 or 6 characters) from the
                        ' end, so a later match overrides the control states set by an earlier
                        ' one. For example, "NamePro" matches Pro at position 5, and Left(7 - 3)
                        ' leaves "Name" as the registered name.
                        strKey = Microsoft.VisualBasic.Left(strKey, Len(strKey) - 4) 'Strip off "Lite"
                    End If
                    ' Same again for standard.
                    If InStr(strKey, "Standard") > 0 Then
                        optSaveEntireFolder.Enabled = True 'Enable save entire folder feature
                        optSaveConfiguredFolder.Enabled = False
                        cmdAutoBackupSettings.Visible = False 'Disable auto backup settings
                        grpConfiguredFolders.Text = "Configured Folders (Pro/Remote Versions)"
                        grpConfiguredFolders.Enabled = False
                        trvConfiguredFolders.Enabled = False
                        cmdSetSavePath.Enabled = False
                        cmdClearSavePath.Enabled = False
                        strKey = Microsoft.VisualBasic.Left(strKey, Len(strKey) - 8) 'Strip off "Standard"
                    End If
                    ' Same again for Pro
                    If InStr(strKey, "Pro") > 0 Then
                        optSaveEntireFolder.Enabled = True 'Enable save entire folder feature
                        optSaveConfiguredFolder.Enabled = True
                        cmdAutoBackupSettings.Visible = True 'Enable auto backup settings
                        grpConfiguredFolders.Text = "Configured Folders"
                        grpConfiguredFolders.Enabled = True
                        trvConfiguredFolders.Enabled = True
                        cmdSetSavePath.Enabled = True
                        cmdClearSavePath.Enabled = True
                        strKey = Microsoft.VisualBasic.Left(strKey, Len(strKey) - 3) 'Strip off "Pro"
                    End If
                    ' Same again for Remote
                    If InStr(strKey, "Remote") > 0 Then
                        optSaveEntireFolder.Enabled = True 'Enable save entire folder feature
                        optSaveConfiguredFolder.Enabled = True
                        cmdAutoBackupSettings.Visible = True 'Enable auto backup settings
                        grpConfiguredFolders.Text = "Configured Folders"
                        grpConfiguredFolders.Enabled = True
                        trvConfiguredFolders.Enabled = True
                        cmdSetSavePath.Enabled = True
                        cmdClearSavePath.Enabled = True
                        strKey = Microsoft.VisualBasic.Left(strKey, Len(strKey) - 6) 'Strip off "Remote"
                    End If
                    ' Update client name
                    lblRegInfo.Text = "Registered Name: " & strKey
                    ' The remaining key text, with its edition suffix removed, is shown as the
                    ' registered name.
                    cmdRemoveKey.Enabled = True 'Remove key only available if registered

                Else
                    lblRegInfo.Text = "Registered Name: Trial Version"
                    cmdRemoveKey.Enabled = False
                End If
            Else
                MsgBox("Error: Unable to locate registration file.")
                blnNoXMLFile = True
            End If

            ' Nothing has been edited yet, so Undo and Save start disabled.
            cmdUndoFormat.Enabled = False
            cmdSaveFormat.Enabled = False

        Catch ex As Exception
            ' The flag is set before exiting so that any code still running sees the failure.
            blnNoXMLFile = True
            Application.Exit()

        End Try

    End Sub

    ''' <summary>
    ''' Reads the settings row, switching to the network copy when the local row names a NetPath,
    ''' and copies each column into the shared settings and onto the format controls.
    ''' </summary>
    Private Sub GetProgramSettings()
        ' Get program settings from file
        Try
            dsProgramSettings.Clear()
            dsProgramSettings.ReadXml(ConfigPath & "\WelsaLioSettings.xml")

            If dsProgramSettings.Tables(0).Rows.Count > 0 Then
                'Check is Network Version otherwise use local settings
                NetPath = CStr(dsProgramSettings.Tables(0).Rows(0).Item(5))
                ' The mode is decided only by column 5 of the local file; all later columns come
                ' from whichever copy is loaded at that point.
                If NetPath.Length > 0 Then
                    lblSettingsMode.Text = "Settings Mode: NETWORK"
                    Me.Text = "WelsaLio " & pubRegData.mVersion.value & " (Network Mode)"
                    ' If the network file is missing, the form is hidden and flagged, but the
                    ' columns below are still read from the local copy.
                    If File.Exists(NetPath & "\WelsaLioSettings.xml") Then
                        dsProgramSettings.Clear()
                        dsProgramSettings.ReadXml(NetPath & "\WelsaLioSettings.xml")
                    Else
                        MsgBox("Unable to locate networked settings file, check with administrator. Please exit WelsaLio.")
                        Me.Hide()
                        blnNoXMLFile = True
                    End If
                Else
                    Me.Text = "WelsaLio " & pubRegData.mVersion.value & " (Local Mode)"
                End If
                ' Boolean columns are stored as text ("True"/"False") and converted with CBool.
                If CBool(dsProgramSettings.Tables(0).Rows(0).Item(0)) = True Then
                    pubSaveOptions.blnDeleteMessage = True
                Else
                    pubSaveOptions.blnDeleteMessage = False
                End If

                pubFileNameFormat.delimiter = CStr(dsProgramSettings.Tables(0).Rows(0).Item(1))
                pubFileNameFormat.dateFormat = CStr(dsProgramSettings.Tables(0).Rows(0).Item(2))
                pubFileNameFormat.userText = CStr(dsProgramSettings.Tables(0).Rows(0).Item(3))
                RootFolder = CStr(dsProgramSettings.Tables(0).Rows(0).Item(4))
                AdminUserName = CStr(dsProgramSettings.Tables(0).Rows(0).Item(6))
                ' Admin credentials and the backup and FTP fields are stored encrypted and
                ' decrypted into the shared variables here.
                AdminUserName = objCrypto.Decrypt(AdminUserName)
                AdminPassword = CStr(dsProgramSettings.Tables(0).Rows(0).Item(7))
                AdminPassword = objCrypto.Decrypt(AdminPassword)
                If CBool(dsProgramSettings.Tables(0).Rows(0).Item(8)) = True Then
                    FileFormatLocked = True
                Else
                    FileFormatLocked = False
                End If
                If CBool(dsProgramSettings.Tables(0).Rows(0).Item(9)) = True Then
                    SaveSettingsLocked = True
                Else
                    SaveSettingsLocked = False
                End If

                ' PathLength is the character limit that the save handlers compare the destination
                ' path against.
                PathLength = CInt(dsProgramSettings.Tables(0).Rows(0).Item(10))
                FileLength = CInt(dsProgramSettings.Tables(0).Rows(0).Item(11))
                If CBool(dsProgramSettings.Tables(0).Rows(0).Item(12)) = True Then
                    AutoBackupEnabled = True
                Else
                    AutoBackupEnabled = False
                End If

                ' Both backup paths are stored encrypted in columns 13 and 14 and decrypted into
                ' the shared variables.
                AutoInboxBackupPath = objCrypto.Decrypt(CStr(dsProgramSettings.Tables(0).Rows(0).Item(13)))
                AutoSentBackupPath = objCrypto.Decrypt(CStr(dsProgramSettings.Tables(0).Rows(0).Item(14)))

                If CBool(dsProgramSettings.Tables(0).Rows(0).Item(15)) = True Then
                    FTPAutoBackupEnabled = True
                Else
                    FTPAutoBackupEnabled = False
                End If
                FTPAutoBackupHost = objCrypto.Decrypt(CStr(dsProgramSettings.Tables(0).Rows(0).Item(16)))
                FTPAutoBackupUsername = objCrypto.Decrypt(CStr(dsProgramSettings.Tables(0).Rows(0).Item(17)))
                FTPAutoBackupPassword = objCrypto.Decrypt(CStr(dsProgramSettings.Tables(0).Rows(0).Item(18)))
                FTPAutoBackupPort = objCrypto.Decrypt(CStr(dsProgramSettings.Tables(0).Rows(0).Item(19)))
                FTPAutoInboxBackupPath = objCrypto.Decrypt(CStr(dsProgramSettings.Tables(0).Rows(0).Item(20)))
                FTPAutoSentBackupPath = objCrypto.Decrypt(CStr(dsProgramSettings.Tables(0).Rows(0).Item(21)))

                ' The loaded values are pushed onto the format tab so that Undo restores exactly
                ' what is on disk.
                chkDeleteFromInbox.Checked = pubSaveOptions.blnDeleteMessage
                cboDelimiter.Text = pubFileNameFormat.delimiter
                cboDateFormat.Text = pubFileNameFormat.dateFormat
                txtDefaultUserText.Text = pubFileNameFormat.userText
                txtRootFolder.Text = RootFolder
            Else
                MsgBox("Error: Unable to locate settings/file.")
                blnNoXMLFile = True
            End If

            ' Setting the combo texts above fires their TextChanged handlers, which enable
            ' Undo/Save; disabling them here puts the buttons back to unchanged.
            cmdUndoFormat.Enabled = False
            cmdSaveFormat.Enabled = False

        Catch ex As Exception
            blnNoXMLFile = True
            Application.Exit()

        End Try

    End Sub

    ''' <summary>
    ''' Only a True argument does anything; passing False leaves every control as it is and does not
    ''' re-enable anything.
    ''' </summary>
    Private Sub AdminLockSettings(ByVal LockSettings As Boolean)
        ' Disable / Enable admin locked settings
        If LockSettings = True Then
            lstFileOptions.Enabled = False
            cmdMoveUp.Enabled = False
            cmdMoveDown.Enabled = False
            cboDelimiter.Enabled = False
            cboDateFormat.Enabled = False
            txtDefaultUserText.Enabled = False
            chkDeleteFromInbox.Enabled = False
            txtRootFolder.Enabled = False
            cmdUndoFormat.Enabled = False
            cmdSaveFormat.Enabled = False
            cmdCreateNewFolder.Enabled = False
            cmdAutoBackupSettings.Enabled = False
            trvConfiguredFolders.Enabled = False
            cmdSetSavePath.Enabled = False
            cmdClearSavePath.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Like AdminLockSettings, this acts only on True, and it keeps lstFavourites enabled so saved
    ''' locations can still be chosen.
    ''' </summary>
    Private Sub SaveSettings(ByVal LockSettings As Boolean)
        ' Disable / Enable save settings
        If LockSettings = True Then
            ExpTree.Enabled = False
            lstFavourites.Enabled = True
            cmdRemoveFavourite.Enabled = False
            cmdSaveAsFavourite.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds lstFileOptions from the fields file, keeping the file's row order and each row's
    ''' checked state.
    ''' </summary>
    Private Sub GetFileFormatFields()
        ' Get file format fields from file, populate checklst
        Try
            lstFileOptions.Items.Clear()
            dsFormatFields.Clear()
            ' A non-empty NetPath selects the shared network copy of the fields file.
            If NetPath.Length > 0 Then
                dsFormatFields.ReadXml(NetPath & "\WelsaLioFields.xml")
            Else
                dsFormatFields.ReadXml(ConfigPath & "\WelsaLioFields.xml")
            End If


            If dsFormatFields.Tables(0).Rows.Count > 0 Then
                Dim intRowLoop As Integer
                Dim strItem As String
                Dim blnChecked As Boolean

                ' Draw from available fields in order
                For intRowLoop = 0 To dsFormatFields.Tables(0).Rows.Count - 1
                    ' Column 0 is the display name and column 1 is its checked state as text.
                    strItem = CStr(dsFormatFields.Tables(0).Rows(intRowLoop).Item(0))
                    blnChecked = CBool(dsFormatFields.Tables(0).Rows(intRowLoop).Item(1))
                    ' For the "User defined" row, the text box is enabled only when that row is
                    ' checked; other rows leave it alone.
                    lstFileOptions.Items.Add(strItem, blnChecked)
                    ' Enable user defined text if selected
                    If strItem = "User defined" And blnChecked = True Then
                        txtDefaultUserText.Enabled = True
                    ElseIf strItem = "User defined" Then
                        txtDefaultUserText.Enabled = False
                    End If
                Next
            Else
                MsgBox("Error: Unable to locate fields/file.")
                blnNoXMLFile = True
            End If

        Catch ex As Exception
            blnNoXMLFile = True
            Application.Exit()

        End Try

    End Sub

    ''' <summary>
    ''' Binds the favourites list to a Name-sorted view, so SelectedValue returns the Path column of
    ''' the chosen entry.
    ''' </summary>
    Private Sub GetFavourites()
        Try
            dsFavourites.Clear()
            ' The file is chosen by SaveSettingsLocked rather than by NetPath, so locked users see
            ' the shared favourites.
            If SaveSettingsLocked = True Then
                dsFavourites.ReadXml(NetPath & "\WelsaLioFavourites.xml")
            Else
                dsFavourites.ReadXml(ConfigPath & "\WelsaLioFavourites.xml")
            End If

            If dsFavourites.Tables(0).Rows.Count > 0 Then
                Dim dv As DataView
                dv = New DataView(dsFavourites.Tables(0))
                ' Sorting the view rather than the table keeps the file order unchanged while the
                ' list shows names alphabetically.
                dv.Sort = "Name"
                lstFavourites.DataSource = dv
                lstFavourites.DisplayMember = "Name"
                lstFavourites.ValueMember = "Path"
            End If


        Catch ex As Exception
            blnNoXMLFile = True
            Application.Exit()

        End Try

    End Sub

    ''' <summary>
    ''' Reads the folder mappings, from the network copy when save settings are locked; any
    ''' exception is swallowed and the set stays cleared.
    ''' </summary>
    Private Sub GetConfiguredFolders()
        Try
            dsConfiguredFolders.Clear()
            If SaveSettingsLocked = True Then
                dsConfiguredFolders.ReadXml(NetPath & "\WelsaLioConfiguredFolders.xml")
            Else
                dsConfiguredFolders.ReadXml(ConfigPath & "\WelsaLioConfiguredFolders.xml")
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A CheckedListBox item loses its check when it is removed, so the state is saved first and
    ''' restored after the reinsert.
    ''' </summary>
    Private Sub cmdMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveDown.Click
        'Move File field Down
        Dim intIndex As Integer
        Dim strItem As String
        Dim blnChecked As Boolean

        intIndex = lstFileOptions.SelectedIndex()

        ' The last item cannot move down; with 3 items, index 2 fails the test 2 < 2.
        If intIndex >= 0 And intIndex < lstFileOptions.Items.Count - 1 Then
            strItem = lstFileOptions.SelectedItem.ToString
            blnChecked = lstFileOptions.GetItemChecked(intIndex)
            ' Removing and reinserting one place lower swaps the item with its neighbour, and
            ' reselecting it lets repeated clicks keep moving the same item.
            lstFileOptions.Items.RemoveAt(intIndex)
            lstFileOptions.Items.Insert(intIndex + 1, strItem)
            lstFileOptions.SetItemChecked(intIndex + 1, blnChecked)
            lstFileOptions.SetSelected(intIndex + 1, True)
            cmdUndoFormat.Enabled = True
            cmdSaveFormat.Enabled = True
        End If

    End Sub

    Private Sub cmdMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveUp.Click
        'Move file field up
        Dim intIndex As Integer
        Dim strItem As String
        Dim blnChecked As Boolean

        intIndex = lstFileOptions.SelectedIndex()

        ' Index 0 cannot move up, and -1 (nothing selected) is excluded as well.
        If intIndex > 0 And intIndex <= lstFileOptions.Items.Count - 1 Then
            strItem = lstFileOptions.SelectedItem.ToString
            blnChecked = lstFileOptions.GetItemChecked(intIndex)
            lstFileOptions.Items.RemoveAt(intIndex)
            lstFileOptions.Items.Insert(intIndex - 1, strItem)
            lstFileOptions.SetItemChecked(intIndex - 1, blnChecked)
            lstFileOptions.SetSelected(intIndex - 1, True)
            cmdUndoFormat.Enabled = True
            cmdSaveFormat.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Any edit to the format controls marks the tab as changed by enabling Undo and Save.
    ''' </summary>
    Private Sub cboDateFormat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDateFormat.TextChanged
        cmdUndoFormat.Enabled = True
        cmdSaveFormat.Enabled = True
    End Sub

    Private Sub cboDelimiter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDelimiter.TextChanged
        cmdUndoFormat.Enabled = True
        cmdSaveFormat.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs on every click in the list, including clicks that only select a row.
    ''' </summary>
    Private Sub lstFileOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFileOptions.Click

        'Only allow user text if User Defined is selected
        If lstFileOptions.Text = "User defined" Then
            ' The text box flips on each click of the "User defined" row, mirroring the toggle of
            ' the row's check.
            txtDefaultUserText.Enabled = Not txtDefaultUserText.Enabled
        End If
        cmdUndoFormat.Enabled = True
        cmdSaveFormat.Enabled = True

    End Sub

    ''' <summary>
    ''' Adds the current path as a named favourite, refusing empty or existing names, then saves and
    ''' reselects it.
    ''' </summary>
    Private Sub cmdSaveAsFavourite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveAsFavourite.Click
        ' Save a favourite save location
        Dim blnExists As Boolean = False
        Dim strItem As String = InputBox("Please enter a name.", "WelsaLio")


        If strItem > "" Then
            ' FindString matches case-insensitively on a prefix, so a name that begins an existing
            ' entry is treated as existing; a cancelled InputBox returns "" and reaches the else
            ' branch.
            If lstFavourites.FindString(strItem) = -1 Then
                blnExists = False
            Else
                blnExists = True
            End If

            If Not blnExists Then
                Dim intIndex As Integer
                Dim drFavouriteRow As DataRow

                ' The Name and Path columns are the ones the list binds to as DisplayMember and
                ' ValueMember.
                drFavouriteRow = dsFavourites.Tables(0).NewRow
                drFavouriteRow("Name") = strItem
                drFavouriteRow("Path") = txtFullPath.Text
                dsFavourites.Tables(0).Rows.Add(drFavouriteRow)

                'Save  and re-load favourites
                SaveFavourites()

                ' SaveFavourites rebinds the list, so the new entry's index is looked up again
                ' after the reload.
                intIndex = lstFavourites.FindString(strItem)
                If intIndex > -1 Then
                    lstFavourites.SetSelected(intIndex, True)
                End If
            Else
                MsgBox("Sorry a favourite with that name already exists.", MsgBoxStyle.Exclamation, "WelsaLio")
            End If
        Else
            MsgBox("You must enter a valid name.", MsgBoxStyle.Exclamation, "WelsaLio")
        End If

    End Sub

    ''' <summary>
    ''' Writes to the local ConfigPath file, then reloads through GetFavourites, which reads the
    ''' NetPath copy when save settings are locked.
    ''' </summary>
    Sub SaveFavourites()
        'Public sub, save favourites data set and re-load
        dsFavourites.WriteXml(ConfigPath & "\WelsaLioFavourites.xml")
        GetFavourites()

    End Sub

    ''' <summary>
    ''' Clearing first means the fields file ends up holding exactly the current list, in its
    ''' on-screen order.
    ''' </summary>
    Sub SaveFormat()
        ' Save file format settings
        dsFormatFields.Clear()
        Dim intRowLoop As Integer
        Dim drFormatFields As DataRow

        'Update file format fields from the checked list
        For intRowLoop = 0 To lstFileOptions.Items.Count - 1
            ' One row is created per list item, with its checked state read from the list.
            drFormatFields = dsFormatFields.Tables(0).NewRow
            Dim blnIsChecked As Boolean
            Dim strItem As String

            blnIsChecked = lstFileOptions.GetItemChecked(intRowLoop)
            strItem = lstFileOptions.Items(intRowLoop).ToString()
            drFormatFields.Item("Name") = strItem
            drFormatFields.Item("Checked") = blnIsChecked
            dsFormatFields.Tables(0).Rows.Add(drFormatFields)
        Next

        'Update program formatting settings
        dsProgramSettings.Tables(0).Rows(0).Item(0) = chkDeleteFromInbox.Checked.ToString()

        ' The shared option is updated at once so that saves made before the reload already use
        ' the new value.
        pubSaveOptions.blnDeleteMessage = chkDeleteFromInbox.Checked
        ' Columns 1 to 4 take the delimiter, date format, user text and root folder straight from
        ' the controls.
        dsProgramSettings.Tables(0).Rows(0).Item(1) = cboDelimiter.Text
        dsProgramSettings.Tables(0).Rows(0).Item(2) = cboDateFormat.Text
        dsProgramSettings.Tables(0).Rows(0).Item(3) = txtDefaultUserText.Text
        dsProgramSettings.Tables(0).Rows(0).Item(4) = txtRootFolder.Text

        'Save data sets
        dsProgramSettings.WriteXml(ConfigPath & "\WelsaLioSettings.xml")
        ' Both files are written under ConfigPath.
        dsFormatFields.WriteXml(ConfigPath & "\WelsaLioFields.xml")

        ' Get new settings
        GetProgramSettings()
        ' Reloading through the normal loaders refreshes the shared settings and disables
        ' Undo/Save again.
        GetFileFormatFields()

    End Sub

    ''' <summary>
    ''' Finds the row whose Name matches the list text (the last match wins), deletes it, and
    ''' rewrites and reloads the favourites.
    ''' </summary>
    Private Sub cmdRemoveFavourite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveFavourite.Click
        ' Remove favourites location
        Dim intLoop As Integer
        Dim intFavouriteIndex As Integer = -1

        ' Column 0 is the Name column, compared exactly with the displayed text.
        For intLoop = 0 To dsFavourites.Tables(0).Rows.Count - 1
            If dsFavourites.Tables(0).Rows(intLoop).Item(0).ToString = lstFavourites.Text Then
                intFavouriteIndex = intLoop
            End If
        Next

        If intFavouriteIndex > -1 Then
            ' WriteXml leaves out rows marked deleted, so the file loses the entry even though
            ' AcceptChanges is not called.
            dsFavourites.Tables(0).Rows(intFavouriteIndex).Delete()
        End If

        'Save updated favourites information & reload
        dsFavourites.WriteXml(ConfigPath & "\WelsaLioFavourites.xml")
        ' Rereads the file, which clears the deleted row and rebinds the list.
        GetFavourites()

    End Sub

    ''' <summary>
    ''' Maps the delimiter choice ("Space" becomes " ", "None" becomes "", anything else is used as
    ''' typed), then saves to either the chosen folder or the configured folders.
    ''' </summary>
    Private Sub cmdSaveMessages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveMessages.Click

        ' Save selected messages.
        Dim strDelimChar As String = Nothing
        Dim strRtnString As String = Nothing
        Dim blnChecked As Boolean = False

        'strRtnString is a comma separated string containing the name of each checked file field (blank if unchecked)

        ' Get current delimiter
        If cboDelimiter.Text = "Space" Then
            strDelimChar = " "
        ElseIf cboDelimiter.Text = "None" Then
            strDelimChar = ""
        Else
            strDelimChar = cboDelimiter.Text
        End If

        ' Get current file format field selections.
        Dim loop1 As Integer
        ' For fields Date, Subject and From with Subject unchecked, the string becomes
        ' "Date,,From,", so each position keeps its place.
        For loop1 = 0 To lstFileOptions.Items.Count - 1
            If Me.lstFileOptions.GetItemChecked(loop1) = True Then
                strRtnString = strRtnString & lstFileOptions.Items(loop1).ToString & ","
            Else
                strRtnString = strRtnString & ","
            End If
        Next


        'Delete from inbox
        blnChecked = chkDeleteFromInbox.Checked

        ' In configured-folder mode the destination checks are skipped, because each folder's path
        ' comes from the mapping set.
        If Not optSaveConfiguredFolder.Checked Then
            Dim strPath As String = Nothing

            ' Tree entries with no real path, and the marker set when a favourite's folder is
            ' missing, are rejected here.
            If txtFullPath.Text > "" And txtFullPath.Text <> "[Folder Unavailable]" And txtFullPath.Text <> "My Computer" And txtFullPath.Text <> "Recycle Bin" And txtFullPath.Text <> "My Network Places" Then
                ' Make sure path name will end with backslash.
                If Not txtFullPath.Text.Substring(Len(txtFullPath.Text) - 1, 1) = "\" Then
                    ' A trailing backslash is added so file names can be appended directly;
                    ' "C:\Mail" becomes "C:\Mail\", 8 characters, which is then compared with
                    ' PathLength.
                    strPath = txtFullPath.Text & "\"
                Else
                    strPath = txtFullPath.Text
                End If
                ' Check path name length is within system limitation.
                If Len(strPath) <= PathLength Then

                    ' The selected-messages option is checked first; if neither option is set,
                    ' nothing is saved.
                    If optSaveSelected.Checked = True Then
                        ' Save messages
                        Connect.SaveSelectedMessages(strPath, pubFileNameFormat, pubSaveOptions)
                    ElseIf optSaveEntireFolder.Checked = True Then
                        ' Save whole folder
                        Connect.SaveEntireFolder(strPath, pubFileNameFormat, pubSaveOptions, True)
                    End If
                Else
                    MsgBox("Sorry the path name is too long. Must be " & PathLength.ToString & " characters or less.", MsgBoxStyle.Exclamation, "WelsaLio")
                End If
            Else
                MsgBox("You must select a valid save location.", MsgBoxStyle.Exclamation, "WelsaLio")

            End If
        Else
            ' Passes the mapping set and the settings set themselves, with False as the last
            ' argument where the whole-folder save passes True.
            Connect.SaveConfiguredFolders(dsConfiguredFolders, dsProgramSettings, pubSaveOptions, False)
        End If

    End Sub

    ''' <summary>
    ''' Runs the same destination and length checks as cmdSaveMessages, but always saves the whole
    ''' current folder.
    ''' </summary>
    Private Sub cmdSaveEntireFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Save an entire mail folder.
        Dim strDelimChar As String

        ' Get current delimiter
        If cboDelimiter.Text = "Space" Then
            strDelimChar = " "
        ElseIf cboDelimiter.Text = "None" Then
            strDelimChar = ""
        Else
            strDelimChar = cboDelimiter.Text
        End If

        ' The same rules as the message save apply: empty text, the missing-folder marker and the
        ' shell pseudo-folders are refused.
        If txtFullPath.Text > "" And txtFullPath.Text <> "[Folder Unavailable]" And txtFullPath.Text <> "My Computer" And txtFullPath.Text <> "Recycle Bin" And txtFullPath.Text <> "My Network Places" Then

            Dim strRtnString As String = Nothing
            Dim blnChecked As Boolean = False
            Dim strPath As String
            'strRtnString is a comma separated string containing the name of each checked file field (blank if unchecked)

            ' Get current file format field selections.
            Dim loop1 As Integer
            For loop1 = 0 To lstFileOptions.Items.Count - 1
                If Me.lstFileOptions.GetItemChecked(loop1) = True Then
                    strRtnString = strRtnString & lstFileOptions.Items(loop1).ToString & ","
                Else
                    strRtnString = strRtnString & ","
                End If
            Next

            'Delete from inbox
            blnChecked = chkDeleteFromInbox.Checked

            ' The backslash is appended before the length check, so the check covers the full
            ' prefix passed to the save.
            If Not txtFullPath.Text.Substring(Len(txtFullPath.Text) - 1, 1) = "\" Then
                strPath = txtFullPath.Text & "\"
            Else
                strPath = txtFullPath.Text
            End If
            ' Check path name is within system limit
            If Len(strPath) <= PathLength Then

                'Save whole folder
                Connect.SaveEntireFolder(strPath, pubFileNameFormat, pubSaveOptions, True)
            Else
                MsgBox("Sorry the path name is too long. Must be " & PathLength.ToString & " characters or less.", MsgBoxStyle.Exclamation, "WelsaLio")
            End If
        Else
            MsgBox("You must select a valid save location.", MsgBoxStyle.Exclamation, "WelsaLio")

        End If
    End Sub

    ''' <summary>
    ''' Reloads the settings and fields from disk, which overwrites the control values and disables
    ''' Undo/Save again.
    ''' </summary>
    Private Sub cmdUndoFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUndoFormat.Click
        ' Undo any changes made to current format settings or file fields.
        Dim vbRslt As Integer

        vbRslt = MsgBox("This operation will overwrite any changes with your previous settings", MsgBoxStyle.OkCancel, "Warning:")
        ' Cancel leaves the current edits in place.
        If vbRslt = vbOK Then
            GetProgramSettings()
            GetFileFormatFields()
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, blanks the key in the registration file, writes an unregistration code
    ''' file and closes the dialog.
    ''' </summary>
    Private Sub cmdRemoveKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveKey.Click
        Dim dsRegInfo As New DataSet
        Dim answer As Integer
        Try
            answer = MsgBox("Caution: This will unregister WelsaLio on this machine." & vbCrLf & "You will no longer be able to use WelsaLio!" & vbCrLf & "Are you sure you want to remove the registration key?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "Confirm Remove Key")
            If answer = vbYes Then
                ' The file is reread into a fresh DataSet, so only column 0 of row 0 changes and
                ' the expiry column is kept.
                dsRegInfo.ReadXml(ConfigPath & "\WelsaLioReg.xml")
                'Zap registration key
                dsRegInfo.Tables(0).Rows(0).Item(0) = ""
                'Write registration settings
                dsRegInfo.WriteXml(ConfigPath & "\WelsaLioReg.xml")
                dsRegInfo = Nothing
                'Reset registered name on about page
                lblRegInfo.Text = "Registered Name:"
                ' Prepare unregistration mail
                Dim objMail As Outlook.MailItem
                objMail = objApplication.CreateItem(Outlook.OlItemType.olMailItem)

                Dim ofile As System.IO.StreamWriter = System.IO.File.CreateText("C:\WelsaLioUnRegCode.txt")

                ' strEncryptedKey still holds the key loaded at startup, so the code written is
                ' that key followed by the encrypted marker.
                ofile.WriteLine(strEncryptedKey & objCrypto.Encrypt("UNREGISTER"))
                ofile.Close()

                MsgBox("The file C:\WelsaLioUnRegCode.txt has been created containing an unregistration code." & vbCrLf & "Should you wish to transfer your license please email it to support@milavo.example")
                ' Close the form
                Me.Close()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the format tab as changed so the delete option is saved with the other format
    ''' settings.
    ''' </summary>
    Private Sub chkDeleteFromInbox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDeleteFromInbox.Click
        cmdUndoFormat.Enabled = True
        cmdSaveFormat.Enabled = True
        cmdSaveFormat.Enabled = True

    End Sub

    ''' <summary>
    ''' SaveFormat has no Try, so an exception from a write escapes before the confirmation message.
    ''' </summary>
    Private Sub cmdSaveFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveFormat.Click
        SaveFormat()
        MsgBox("Settings succesfully saved.", MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Setting DialogResult back to None keeps this form open after the admin login dialog closes,
    ''' when it is shown modally.
    ''' </summary>
    Private Sub cmdAdminSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdminSettings.Click
        ' Administration Settings
        Dim frmAdminLogin As New frmAdminLogin
        frmAdminLogin.ShowDialog()
        Me.DialogResult = DialogResult.None

    End Sub

    ''' <summary>
    ''' "[ None ]" is treated like having no selection; otherwise SelectedValue is the Path column
    ''' bound in GetFavourites.
    ''' </summary>
    Private Sub lstFavourites_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFavourites.SelectedIndexChanged
        ' Browse to selected favourite
        If lstFavourites.Text <> "[ None ]" And lstFavourites.SelectedValue IsNot Nothing Then
            ' Remove stays off while save settings are locked.
            cmdRemoveFavourite.Enabled = Not SaveSettingsLocked
            ' Choosing a favourite sets the destination that the save handlers read from
            ' txtFullPath.
            txtFullPath.Text = lstFavourites.SelectedValue.ToString

            ' Check folder still exists or show error.
            If Not Directory.Exists(txtFullPath.Text) Then
                ' This marker is one of the values the save handlers refuse, so a missing folder
                ' cannot be used as a destination.
                txtFullPath.Text = "[Folder Unavailable]"
            End If
        Else
            cmdRemoveFavourite.Enabled = False
            txtFullPath.Text = ""
        End If


    End Sub

    ''' <summary>
    ''' Asks for a subfolder name under the highlighted folder until the name is valid or the prompt
    ''' is left empty or cancelled, then creates the folder and shows it in the tree.
    ''' </summary>
    Private Sub cmdCreateNewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateNewFolder.Click
        'Create a new folder.
        Dim strInput As String = ""
        Dim blnIsInvalid As Boolean = False

        Try
            If txtFullPath.Text > "" Then
                strInput = InputBox("Enter new folder name. Must not contain /\*?<>|:""", "New Folder")
                ' A refused name is asked for again.
                Do While Len(strInput) > 0
                    ' Nine characters are refused: " / \ * ? < > | and :. A single one of them
                    ' makes the name invalid.
                    blnIsInvalid = False
                    If InStr(strInput, """") > 0 Then
                        blnIsInvalid = True
                    End If

                    If InStr(strInput, "/") > 0 Then
                        blnIsInvalid = True
                    End If

                    If InStr(strInput, "\") > 0 Then
                        blnIsInvalid = True
                    End If

                    If InStr(strInput, "*") > 0 Then
                        blnIsInvalid = True
                    End If

                    If InStr(strInput, "?") > 0 Then
                        blnIsInvalid = True
                    End If

                    If InStr(strInput, "<") > 0 Then
                        blnIsInvalid = True
                    End If

                    If InStr(strInput, ">") > 0 Then
                        blnIsInvalid = True
                    End If

                    If InStr(strInput, "|") > 0 Then
                        blnIsInvalid = True
                    End If

                    If InStr(strInput, ":") > 0 Then
                        blnIsInvalid = True
                    End If


                    ' A refused name prompts again; an empty reply ends the loop without creating
                    ' anything.
                    If blnIsInvalid Then
                        MsgBox("Invalid folder name. Cannot contain characters /\*?<>|:""")
                        strInput = InputBox("Enter new folder name. Must not contain /\*?<>|:""", "New Folder")
                    Else

                        ' The tree is refreshed and then expanded to the new folder so it becomes
                        ' visible under its parent.
                        System.IO.Directory.CreateDirectory(txtFullPath.Text & "\" & strInput)
                        ExpTree.RefreshTree()
                        ExpTree.ExpandANode(txtFullPath.Text & "\" & strInput)
                        Exit Do
                    End If

                Loop

            Else
                MsgBox("Use the explorer above to highlight parent folder.")
            End If

        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' As with the admin dialog, resetting DialogResult keeps this form open afterwards.
    ''' </summary>
    Private Sub cmdAutoBackupSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoBackupSettings.Click
        Dim frmAutoBackupSettings As New frmAutoBackupSettings
        frmAutoBackupSettings.ShowDialog()
        Me.DialogResult = DialogResult.None
    End Sub

    ''' <summary>
    ''' Builds the configured-folder tree from the Inbox down, marking each mapped folder with image
    ''' 1 and storing "EntryID,path" in its Tag, with an empty path for folders that have no
    ''' mapping.
    ''' </summary>
    Sub PopulateConfiguredFolders()

        Dim drConfiguredFolder() As DataRow
        Dim strPath As String = ""

        Try
            Dim objNamespace As Outlook.NameSpace = objApplication.GetNamespace("mapi")
            GetConfiguredFolders()
            Dim nodeParent As System.Windows.Forms.TreeNode

            ' The mapping is looked up by the Inbox EntryID, which is placed inside quotes in the
            ' Select filter.
            drConfiguredFolder = dsConfiguredFolders.Tables(0).Select("FolderID = '" & objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).EntryID & "'")
            ' Lets the form process pending messages before the tree is rebuilt.
            Application.DoEvents()
            ' Clear tree
            trvConfiguredFolders.Nodes.Clear()
            ' Only the Inbox and its subfolders appear; the tree is cleared first so repeated
            ' calls do not duplicate nodes.
            nodeParent = trvConfiguredFolders.Nodes.Add("Inbox")

            If drConfiguredFolder.Length > 0 Then
                strPath = drConfiguredFolder(0).Item(2).ToString
                nodeParent.ImageIndex = 1
                nodeParent.SelectedImageIndex = 1
            End If

            ' The trailing comma is present even when the path is empty, so splitting the Tag
            ' always yields two parts.
            nodeParent.Tag = objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).EntryID & "," & strPath
            AddChildren(nodeParent, objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Folders)

            nodeParent.Expand()

            objNamespace = Nothing

            ' Sorting after the build orders every level alphabetically by folder name.
            trvConfiguredFolders.Sort()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Recursively adds each subfolder depth-first, looking up its mapping by EntryID the same way
    ''' the Inbox does.
    ''' </summary>
    Private Sub AddChildren(ByVal root As TreeNode, ByVal list As Outlook.Folders)
        Dim nodeNew As TreeNode
        Dim strPath As String
        Dim drConfiguredFolder() As DataRow

        For Each objMailFolder As Outlook.MAPIFolder In list

            ' Each folder costs one Select over the mapping table; the first matching row supplies
            ' the path.
            drConfiguredFolder = dsConfiguredFolders.Tables(0).Select("FolderID = '" & objMailFolder.EntryID & "'")

            strPath = ""
            If drConfiguredFolder.Length > 0 Then
                strPath = drConfiguredFolder(0).Item(2).ToString
            End If

            nodeNew = root.Nodes.Add(objMailFolder.Name)
            nodeNew.Tag = objMailFolder.EntryID.ToString & "," & strPath

            If drConfiguredFolder.Length > 0 Then
                nodeNew.ImageIndex = 1
                nodeNew.SelectedImageIndex = 1
            End If

            ' The recursion stops at folders whose Folders collection is empty.
            AddChildren(nodeNew, objMailFolder.Folders)
        Next

    End Sub

    ''' <summary>
    ''' Splits the clicked node's Tag to show its mapping, and stores the name and EntryID in labels
    ''' that the Set and Clear buttons read.
    ''' </summary>
    Private Sub trvConfiguredFolders_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvConfiguredFolders.NodeMouseClick
        Dim strMailFolderID As String
        Dim strPath As String
        Dim SplitStr() As String

        ' Part 0 is the EntryID and part 1 the path, which is empty for unconfigured folders.
        SplitStr = Split(e.Node.Tag.ToString, ",")
        strMailFolderID = SplitStr(0)
        strPath = SplitStr(1)

        ' These labels hold the selection that cmdSetSavePath and cmdClearSavePath act on.
        lblSelectedFolderName.Text = e.Node.Text
        lblSelectedFolderID.Text = strMailFolderID

        If Len(strPath) > 0 Then
            lblConfiguredFolderSetup.Text = "Mail Folder:" & Chr(13) & Chr(10) & e.Node.Text & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Path:" & Chr(13) & Chr(10) & strPath
        Else
            If e.Node.Text Is Nothing Then
                lblConfiguredFolderSetup.Text = ""
            Else
                lblConfiguredFolderSetup.Text = "Mail Folder:" & Chr(13) & Chr(10) & e.Node.Text & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Path:" & Chr(13) & Chr(10) & "Not Configured"
            End If
        End If

        trvConfiguredFolders.Sort()

    End Sub

    ''' <summary>
    ''' After a folder is chosen in the browse dialog, adds a mapping row, saves it, and updates the
    ''' selected node to match without rebuilding the tree.
    ''' </summary>
    Private Sub cmdSetSavePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetSavePath.Click
        Dim strPath As String

        ' Set the save path and unique Outlook mail folder entry
        If trvConfiguredFolders.SelectedNode IsNot Nothing Then
            dlgBrowseFolder.ShowDialog()
            strPath = dlgBrowseFolder.SelectedPath
            ' A cancelled browse dialog leaves the path empty, and nothing is changed.
            If Len(strPath) > 0 Then
                Dim drConfiguredFolderRow As DataRow
                ' The new row's FolderID, FolderName and ConfiguredPath come from the labels set
                ' by the last node click.
                drConfiguredFolderRow = dsConfiguredFolders.Tables(0).NewRow
                drConfiguredFolderRow.Item("FolderID") = lblSelectedFolderID.Text
                drConfiguredFolderRow.Item("FolderName") = lblSelectedFolderName.Text
                drConfiguredFolderRow.Item("ConfiguredPath") = strPath
                dsConfiguredFolders.Tables(0).Rows.Add(drConfiguredFolderRow)
                dsConfiguredFolders.WriteXml(ConfigPath & "\WelsaLioConfiguredFolders.xml")

                lblConfiguredFolderSetup.Text = "Mail Folder:" & Chr(13) & Chr(10) & lblSelectedFolderName.Text & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Path:" & Chr(13) & Chr(10) & strPath
                ' Updating the Tag and image in place keeps the tree consistent with the saved
                ' file until it is next rebuilt.
                trvConfiguredFolders.SelectedNode.Tag = lblSelectedFolderID.Text & "," & strPath
                trvConfiguredFolders.SelectedNode.SelectedImageIndex = 1
                trvConfiguredFolders.SelectedNode.ImageIndex = 1
                trvConfiguredFolders.Refresh()
            End If
        Else
            MsgBox("You haven't selected a folder.")
        End If

    End Sub

    ''' <summary>
    ''' Deletes the mapping row for the selected folder's EntryID (the last match wins), saves the
    ''' table, and resets the node to unconfigured.
    ''' </summary>
    Private Sub cmdClearSavePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearSavePath.Click
        'Do a search for the required MailId in the Table and delete the record 
        If trvConfiguredFolders.SelectedNode IsNot Nothing Then
            Dim intLoop As Integer
            Dim intConfiguredFolderIndex As Integer = -1

            ' Column 0 is FolderID, compared with the EntryID stored in the label by the last node
            ' click.
            For intLoop = 0 To dsConfiguredFolders.Tables(0).Rows.Count - 1
                If dsConfiguredFolders.Tables(0).Rows(intLoop).Item(0).ToString = lblSelectedFolderID.Text Then
                    intConfiguredFolderIndex = intLoop
                End If
            Next

            If intConfiguredFolderIndex > -1 Then
                dsConfiguredFolders.Tables(0).Rows(intConfiguredFolderIndex).Delete()
                ' Accepted at once, so the next search no longer meets the deleted row.
                dsConfiguredFolders.AcceptChanges()
            End If

            'Save updated configured folders information
            dsConfiguredFolders.WriteXml(ConfigPath & "\WelsaLioConfiguredfolders.xml")
            ' The label is reset whether or not a row was found, so an unmapped folder simply
            ' shows as not configured.
            lblConfiguredFolderSetup.Text = "Mail Folder:" & Chr(13) & Chr(10) & lblSelectedFolderName.Text & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Path:" & Chr(13) & Chr(10) & "Not Configured"
            ' The trailing comma keeps the Tag in the two-part form that NodeMouseClick splits.
            trvConfiguredFolders.SelectedNode.Tag = lblSelectedFolderID.Text & ","
            trvConfiguredFolders.SelectedNode.SelectedImageIndex = 0
            trvConfiguredFolders.SelectedNode.ImageIndex = 0
            trvConfiguredFolders.Refresh()
        Else
            MsgBox("You haven't selected a folder.")
        End If

    End Sub
#End Region

End Class
