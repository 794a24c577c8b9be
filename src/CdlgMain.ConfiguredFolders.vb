' Manages the folder-mapping part of the main dialog. It loads the configured-folder dataset from
' XML, builds a tree of Outlook mail folders whose icons show whether each folder has a save path
' and whether that directory exists, and writes a folder's message-format options back whenever
' the user changes an option control. dsConfiguredFolders is the shared state:
' GetConfiguredFolders fills it, AddChildren reads it while creating nodes, and MFSaveOptions and
' AddToConfiguredFolders change it and rewrite the file. Most option handlers lead to
' MFSaveOptions, which works on the folder named by lblSelectedFolderID and restyles
' trvConfiguredFolders.SelectedNode, so a node must be selected and those labels filled before any
' option is changed. Combo box and text box handlers save only while their control has focus, so
' values set from code while the control lacks focus cause no write.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Partial Public Class CdlgMain
    Inherits System.Windows.Forms.Form

#Region "Global Variables"

#End Region

#Region "Folder Processing Options"
    ''' <summary>
    ''' With cbCurrentFolder checked, only the selected folder is saved, and only when its node
    ''' shows the mapped image. Otherwise every configured folder is handed to
    ''' Connect.SaveConfiguredFolders together with the format fields, pubSaveOptions and the
    ''' use-default-for-all flag.
    ''' </summary>
    Private Sub cmdSaveMappedFolders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveMappedFolders.Click
        Try
            SafeTracer("")

            ' Disabling the whole form blocks further clicks while the save runs; the Finally
            ' block enables it again even when the save throws.
            Me.Enabled = False

            If cbCurrentFolder.Checked Then
                ' The node image doubles as state. MailMapped is only given to a node whose save
                ' path exists as a directory, so a node with a missing directory (MailWarning) and
                ' an unmapped node both get the message. If no node is selected, SelectedNode is
                ' Nothing, this line throws, and the Catch traces the error.
                If trvConfiguredFolders.SelectedNode.ImageIndex = ImageEnum.MailMapped Then
                    Connect.SaveSelectedConfiguredFolder(dsConfiguredFolders, Connect.appSettings.dsFormatFields, pubSaveOptions, cbUseDefaultAll.Checked, lblSelectedFolderID.Text)
                Else
                    MsgBox("This folder is not mapped")
                End If
            Else
                Connect.SaveConfiguredFolders(dsConfiguredFolders, Connect.appSettings.dsFormatFields, pubSaveOptions, cbUseDefaultAll.Checked)

            End If

        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        Finally
            Me.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' The control states are switched first and then saved, so the UseDefaultOptions flag written
    ''' by MFSaveOptions matches the check box as it now stands.
    ''' </summary>
    Private Sub cbUseDefaultOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbUseDefaultOptions.Click
        Try
            SafeTracer("")

            MFEnableControls(MFDlgAction.UseDefaultOptions)
            MFSaveOptions()

        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Works with lstMFFileOptions_Click, which stores the earlier check states in
    ''' blnMFItemWasChecked and blnMFDateWasChecked. This handler compares those stored states with
    ''' the current ones, so it reacts only to a real change of a check box.
    ''' </summary>
    Private Sub lstMFFileOptions_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstMFFileOptions.MouseUp
        Dim selectIndex, iDateIndex As Integer
        Dim blnIsChecked, cbSelect, cbDateCheck As Boolean
        Try

            SafeTracer("")

            ' For a CheckedListBox, Text is the text of the selected item. The user-text box is
            ' enabled only while the "User defined" item is checked.
            If lstMFFileOptions.Text.Equals("User defined") Then

                selectIndex = lstMFFileOptions.SelectedIndex
                blnIsChecked = lstMFFileOptions.GetItemChecked(selectIndex)

                txtMFDefaultUserText.Enabled = blnIsChecked

            End If

            ' The warning appears only when Date goes from checked to unchecked: a stored True
            ' with a current False shows it. Checking Date, or clicking a Date item that was
            ' already unchecked, shows nothing.
            If lstMFFileOptions.Text.Equals("Date") Then

                iDateIndex = lstMFFileOptions.Items.IndexOf("Date")
                cbDateCheck = lstMFFileOptions.GetItemChecked(iDateIndex)
                'if date option is checked
                If Not cbDateCheck And blnMFDateWasChecked Then
                    MsgBox("If you do not include the date field the filename is less likely to be unique.")
                End If

            End If

            Dim clb As CheckedListBox = (CType(sender, CheckedListBox))
            cbSelect = lstMFFileOptions.GetItemChecked(clb.SelectedIndex)

            ' Xor is True only when the two states differ. For example, a stored True and a
            ' current False causes a save, while True and True does not, so a click that only
            ' moves the selection writes nothing.
            If blnMFItemWasChecked Xor cbSelect Then
                MFSaveOptions()
            End If

        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Records the check state of the clicked item, and of Date when Date is the item clicked, for
    ''' comparison by lstMFFileOptions_MouseUp.
    ''' </summary>
    Private Sub lstMFFileOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMFFileOptions.Click

        Dim clb As CheckedListBox, iDateIndex As Integer

        Try
            SafeTracer("")

            If lstMFFileOptions.Text.Equals("Date") Then

                iDateIndex = lstMFFileOptions.Items.IndexOf("Date")

                If lstMFFileOptions.GetItemChecked(iDateIndex) Then
                    blnMFDateWasChecked = True
                Else
                    blnMFDateWasChecked = False
                End If

            End If

            clb = CType(sender, CheckedListBox)

            If lstMFFileOptions.GetItemChecked(clb.SelectedIndex) Then
                blnMFItemWasChecked = True
            Else
                blnMFItemWasChecked = False
            End If
        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Moves the selected field one place up. The guard iSelected &gt; 0 refuses both the top item
    ''' and -1 (no selection). Order matters because MFSaveOptions writes fields to rows by
    ''' position.
    ''' </summary>
    Private Sub cmdMFMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMFMoveUp.Click

        Dim clb As CheckedListBox
        Dim strItemUp As String
        Dim blnItemChecked As Boolean
        Dim iSelected As Integer

        Try
            SafeTracer("")

            iSelected = lstMFFileOptions.SelectedIndex

            If iSelected > 0 And iSelected <= lstMFFileOptions.Items.Count - 1 Then
                strItemUp = lstMFFileOptions.SelectedItem.ToString
                ' The check state is read before RemoveAt, because removing the item discards it.
                ' It is applied again at the new index after the Insert.
                blnItemChecked = lstMFFileOptions.GetItemChecked(iSelected)

                lstMFFileOptions.Items.RemoveAt(iSelected)
                ' For example, the item at index 2 is reinserted at 1, and the item that was at 1
                ' moves to 2.
                lstMFFileOptions.Items.Insert(iSelected - 1, strItemUp)

                lstMFFileOptions.SetItemChecked(iSelected - 1, blnItemChecked)
                ' Selecting the moved item again lets repeated clicks keep moving the same field.
                lstMFFileOptions.SetSelected(iSelected - 1, True)

                MFSaveOptions()
            End If
        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected field one place down. The guard excludes -1 and the last index; with five
    ''' items, index 4 is refused and indexes 0 to 3 can move.
    ''' </summary>
    Private Sub cmdMFMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMFMoveDown.Click

        Dim clb As CheckedListBox
        Dim strItemDown As String
        Dim blnItemChecked As Boolean
        Dim iSelected As Integer

        Try
            SafeTracer("")

            iSelected = lstMFFileOptions.SelectedIndex

            If iSelected >= 0 And iSelected < lstMFFileOptions.Items.Count - 1 Then

                strItemDown = lstMFFileOptions.SelectedItem.ToString
                blnItemChecked = lstMFFileOptions.GetItemChecked(iSelected)

                lstMFFileOptions.Items.RemoveAt(iSelected)
                lstMFFileOptions.Items.Insert(iSelected + 1, strItemDown)

                lstMFFileOptions.SetItemChecked(iSelected + 1, blnItemChecked)
                lstMFFileOptions.SetSelected(iSelected + 1, True)

                MFSaveOptions()
            End If

        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub
    Private Sub cboMFDateFormat_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMFDateFormat.GotFocus

    End Sub

    Private Sub cboMFDateFormat_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMFDateFormat.LostFocus

    End Sub

    ''' <summary>
    ''' The Focused test limits saves to user edits; changing the text from code while the combo box
    ''' lacks focus does not write the file.
    ''' </summary>
    Private Sub cboMFDateFormat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMFDateFormat.TextChanged

        If cboMFDateFormat.Focused Then
            MFSaveOptions()
        End If
    End Sub
    Private Sub cboMFDelimiter_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMFDelimiter.GotFocus

    End Sub

    Private Sub cboMFDelimiter_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMFDelimiter.LostFocus

    End Sub
    ''' <summary>
    ''' Saves only on a user selection, for the same reason as cboMFDateFormat_TextChanged.
    ''' </summary>
    Private Sub cboMFDelimiter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMFDelimiter.SelectedIndexChanged

        If cboMFDelimiter.Focused Then
            MFSaveOptions()
        End If

    End Sub
    Private Sub txtMFDefaultUserText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMFDefaultUserText.GotFocus

    End Sub

    Private Sub txtMFDefaultUserText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMFDefaultUserText.LostFocus

    End Sub
    ''' <summary>
    ''' Each keystroke in the focused box triggers a full save of the folder's options and a rewrite
    ''' of the XML file.
    ''' </summary>
    Private Sub txtMFDefaultUserText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMFDefaultUserText.TextChanged

        If txtMFDefaultUserText.Focused Then
            MFSaveOptions()
        End If

    End Sub
    ''' <summary>
    ''' Radio button clicks save at once. Each truncate and overwrite choice is stored as its own
    ''' Boolean column, so exactly the checked button's column is True.
    ''' </summary>
    Private Sub radMFTruncateAlways_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMFTruncateAlways.Click

        MFSaveOptions()
    End Sub

    Private Sub radMFTruncateNever_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMFTruncateNever.Click

        MFSaveOptions()
    End Sub
    Private Sub radMFTruncateAsk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMFTruncateAsk.Click

        MFSaveOptions()
    End Sub
    Private Sub radMFOverwriteAlways_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMFOverwriteAlways.Click

        MFSaveOptions()
    End Sub

    Private Sub radMFOverwriteNever_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMFOverwriteNever.Click

        MFSaveOptions()
    End Sub

    Private Sub radMFOverwriteAsk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMFOverwriteAsk.Click

        MFSaveOptions()
    End Sub

    Private Sub radMFOverwriteSaveCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMFOverwriteSaveCopy.Click

        MFSaveOptions()

    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to chkMFDeleteMail.Click and saves its state into
    ''' the DeleteMail column.
    ''' </summary>
    Private Sub chkMFDeleteAfterSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMFDeleteMail.Click

        MFSaveOptions()

    End Sub
    Private Sub cbMFSaveAsType_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMFSaveAsType.GotFocus
    End Sub

    Private Sub cbMFSaveAsType_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMFSaveAsType.LostFocus
    End Sub

    Private Sub cbMFSaveAsType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMFSaveAsType.SelectedIndexChanged

        If cbMFSaveAsType.Focused Then
            MFSaveOptions()
        End If

    End Sub

    Private Sub cbMFSaveAttachments_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMFSaveAttachments.GotFocus
    End Sub

    Private Sub cbMFSaveAttachments_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMFSaveAttachments.LostFocus
    End Sub
    ''' <summary>
    ''' When the attachment choice is at index 3, the save-as type combo box is disabled; any other
    ''' index, including -1, enables it. The enabled state changes even without focus, but the save
    ''' runs only when the combo box is focused.
    ''' </summary>
    Private Sub cbMFSaveAttachments_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMFSaveAttachments.SelectedIndexChanged

        Try
            SafeTracer("")

            Dim cb As ComboBox = (CType(sender, ComboBox))
            If cb.SelectedIndex = 3 Then
                cbMFSaveAsType.Enabled = False
            Else
                cbMFSaveAsType.Enabled = True
            End If
            If cbMFSaveAttachments.Focused Then
                MFSaveOptions()
            End If

        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        End Try

    End Sub
#End Region

#Region "Configured Folder Xml Processing"

    ''' <summary>
    ''' The import result is kept in importStatus. The button is hidden only on Done, so any other
    ''' result leaves it visible for another try.
    ''' </summary>
    Private Sub btnImportv4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImportv4.Click

        Try
            SafeTracer("")

            importStatus = ImportV4()
            If importStatus = ImportStatusEnum.Done Then
                btnImportv4.Visible = False
            End If
        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Clear empties the rows but keeps the tables, so a reread does not leave old rows beside the
    ''' new ones. If ReadXml throws, for example because the file is missing, the error is traced
    ''' and the dataset stays empty. It has no tables at all if it was never loaded before, and
    ''' AddChildren then reports the file as corrupt.
    ''' </summary>
    Private Sub GetConfiguredFolders()
        Try
            SafeTracer("")

            dsConfiguredFolders.Clear()

            ' Locked settings are read from the network path in network mode, but
            ' AddToConfiguredFolders and MFSaveOptions always write to ConfigPath.
            If SaveSettingsLocked And NetPath.Length > 0 Then
                dsConfiguredFolders.ReadXml(NetPath & "\WelsaLioConfiguredFolders.xml")
            Else
                dsConfiguredFolders.ReadXml(ConfigPath & "\WelsaLioConfiguredFolders.xml")
            End If
            ' Runs after every read, before any tree is built from the dataset.
            UpdateConfiguredFolderColumns()

        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch. The root is named after strMailboxName, and its children are
    ''' the folders under the Inbox's parent, the top folder of the default store. The root Tag is
    ''' that top folder's EntryID, a comma, and the mailbox name.
    ''' </summary>
    Public Sub PopulateConfiguredFolders2()
        Dim objFolders As Outlook.Folders
        Dim objMAPIFolder As Outlook.MAPIFolder, rootFolderID As String = ""
        Dim objNewNode As TreeNode, blnNodeCheck As Boolean = True


        Try
            SafeTracer("")

            GetConfiguredFolders()

            trvConfiguredFolders.Nodes.Clear()

            ' This check only traces. If objNS is Nothing, the GetDefaultFolder call below throws,
            ' and the Catch traces the error with the root ID and mailbox name.
            If Connect.objNS Is Nothing Then
                SafeTracer("objNS Is Nothing")

            Else
                SafeTracer("objNS Is OK")
            End If

            ' The Inbox's Parent is the store's top folder; its EntryID goes into the root Tag.
            rootFolderID = Connect.objNS.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.EntryID.ToString

            objMAPIFolder = Connect.objNS.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)
            SafeTracer("oMAPIFolder  - " & objMAPIFolder.FolderPath)
            SafeTracer("oMAPIFolder.Parent  - " & objMAPIFolder.Parent.ToString)

            Dim oMAPIParentFolder As Outlook.MAPIFolder = objMAPIFolder.Parent
            SafeTracer("oMAPIParentFolder  - " & oMAPIParentFolder.FolderPath)

            objFolders = oMAPIParentFolder.Folders()
            SafeTracer("oFolders count - " & objFolders.Count)

            objNewNode = trvConfiguredFolders.Nodes.Add(strMailboxName)
            objNewNode.ImageIndex = ImageEnum.Mailbox
            objNewNode.SelectedImageIndex = ImageEnum.Mailbox
            SafeTracer("root.tag - " & rootFolderID)
            SafeTracer("root folder - " & strMailboxName)
            objNewNode.Tag = rootFolderID & "," & strMailboxName
            SafeTracer("AddChildren")
            blnNodeCheck = AddChildren(objNewNode, objFolders)


            ' AddChildren returns False only when the dataset has no tables, so the warning
            ' appears at most once per rebuild.
            If Not blnNodeCheck Then
                MsgBox("WelsaLioConfiguredFolders.xml is corrupt", MsgBoxStyle.Exclamation, "Warning")
            End If
            SafeTracer("root.Expand")
            objNewNode.Expand()

        Catch ex As System.Exception

            SafeTracerEx(ex.Message & ", ConfiguredPath: " & rootFolderID & "Mailbox name: " & strMailboxName)

        End Try

    End Sub

    ''' <summary>
    ''' Like PopulateConfiguredFolders2, but under a fixed "Outlook Mail Folders" root it adds one
    ''' Mailbox-image node per folder in Connect.mailboxFolderList and fills each with its
    ''' subfolders. These per-mailbox nodes get no Tag; the root Tag still uses the default store's
    ''' top-folder ID.
    ''' </summary>
    Public Sub PopulateConfiguredFolders()
        Dim objFolders As Outlook.Folders
        Dim objMAPIFolder As Outlook.MAPIFolder, rootFolderID As String = ""
        Dim objNewNode As TreeNode, blnNodeCheck As Boolean = True
        Dim objChildNode As TreeNode


        Try
            SafeTracer("")

            GetConfiguredFolders()

            trvConfiguredFolders.Nodes.Clear()

            If Connect.objNS Is Nothing Then
                SafeTracer("objNS Is Nothing")

            Else
                SafeTracer("objNS Is OK")
            End If

            rootFolderID = Connect.objNS.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.EntryID.ToString

            objMAPIFolder = Connect.objNS.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)
            SafeTracer("oMAPIFolder  - " & objMAPIFolder.FolderPath)
            SafeTracer("oMAPIFolder.Parent  - " & objMAPIFolder.Parent.ToString)

            Dim oMAPIParentFolder As Outlook.MAPIFolder = objMAPIFolder.Parent
            SafeTracer("oMAPIParentFolder  - " & oMAPIParentFolder.FolderPath)

            objFolders = oMAPIParentFolder.Folders()
            SafeTracer("oFolders count - " & objFolders.Count)

            objNewNode = trvConfiguredFolders.Nodes.Add("Outlook Mail Folders")
            objNewNode.ImageIndex = ImageEnum.Mailbox
            objNewNode.SelectedImageIndex = ImageEnum.Mailbox
            SafeTracer("root.tag - " & rootFolderID)
            SafeTracer("root folder - " & strMailboxName)
            objNewNode.Tag = rootFolderID & "," & strMailboxName

            Dim strNodeName As String = ""

            For Each objFolder As Microsoft.Office.Interop.Outlook.MAPIFolder In Connect.mailboxFolderList
                SafeTracer("Folder: " & objFolder.FolderPath)
                objChildNode = objNewNode.Nodes.Add(objFolder.Name)

                objChildNode.ImageIndex = ImageEnum.Mailbox
                objChildNode.SelectedImageIndex = ImageEnum.Mailbox

                blnNodeCheck = AddChildren(objChildNode, objFolder.Folders)

            Next


            If Not blnNodeCheck Then
                MsgBox("WelsaLioConfiguredFolders.xml is corrupt", MsgBoxStyle.Exclamation, "Warning")
            End If
            SafeTracer("root.Expand")
            objNewNode.Expand()

        Catch ex As System.Exception

            SafeTracerEx(ex.Message & ", ConfiguredPath: " & rootFolderID & "Mailbox name: " & strMailboxName)

        End Try

    End Sub
    ''' <summary>
    ''' Builds the tree only when it is empty, so later calls keep the existing nodes and selection.
    ''' The root gets the Server image and the Tag "None,&lt;mailbox name&gt;". Its children come
    ''' from Connect.objNS.Folders, so every store appears, and AddChildren gives each store root
    ''' the Mailbox image.
    ''' </summary>
    Public Sub PopulateConfiguredFoldersPro()

        'Populate the folder treeview
        Dim blnNodeCheck As Boolean = True

        Try
            SafeTracer("")

            If trvConfiguredFolders.Nodes.Count = 0 Then

                'Get configured folders from C:\Documents and Settings\User ID\Application Data\WelsaLio\ configurations in
                'a special xml format
                GetConfiguredFolders()
                'Populate the treeview from outlook mailbox structure
                trvConfiguredFolders.Nodes.Clear()
                Dim objNewNode As TreeNode = trvConfiguredFolders.Nodes.Add(strMailboxName)

                objNewNode.ImageIndex = ImageEnum.Server
                objNewNode.SelectedImageIndex = ImageEnum.Server

                objNewNode.Tag = "None" & "," & strMailboxName

                ' Clears the mapped-path label because no folder is selected in the new tree yet.
                lblMappedPath.Text = ""


                blnNodeCheck = AddChildren(objNewNode, Connect.objNS.Folders)
                If Not blnNodeCheck Then
                    MsgBox("WelsaLioConfiguredFolders.xml is corrupt", MsgBoxStyle.Exclamation, "Warning")
                End If

                objNewNode.Expand()
            End If

        Catch ex As System.Exception

            SafeTracerEx(ex.Message & ", ConfiguredPath: " & strMailboxName)

        End Try


    End Sub

    ''' <summary>
    ''' Same node-building logic as AddChildren, but without the Public Folders licence filter, the
    ''' per-folder Try, or the store-root image check. Subfolders are filled by AddChildren, not by
    ''' this function. An exception returns True, so it never raises the corrupt-file warning.
    ''' </summary>
    Private Function AddChildren2(ByVal root As TreeNode, ByVal list As Outlook.Folders) As Boolean
        Dim folderID, folderName, strSaveConfiguredFolder As String
        Dim newNode As TreeNode
        Dim oFolder As Outlook.MAPIFolder
        Dim rowsConfiguredFolder As DataRow() = Nothing
        ' Starts True on each call, as in AddChildren.
        Dim blnNodeCheck As Boolean = True

        Try
            SafeTracer("")

            strSaveConfiguredFolder = ""
            folderID = ""
            folderName = ""

            For Each oFolder In list

                ' Only mail and post folders get nodes. Other folders are skipped together with
                ' their whole subtree, because the recursion is inside this If.
                If oFolder.DefaultItemType = Outlook.OlItemType.olMailItem Or oFolder.DefaultItemType = Outlook.OlItemType.olPostItem Then

                    folderID = oFolder.EntryID
                    SafeTracer("Folder: " & oFolder.FolderPath & ", entryId: " & folderID)

                    If dsConfiguredFolders.Tables.Count > 0 Then

                        ' Looks up the folder's row by EntryID. Only the first match is used, so
                        ' duplicate rows after it are ignored.
                        rowsConfiguredFolder = dsConfiguredFolders.Tables(0).Select("FolderID = '" & folderID & "'")

                        If rowsConfiguredFolder.Length > 0 Then

                            strSaveConfiguredFolder = rowsConfiguredFolder(0)("ConfiguredPath").ToString
                            UpdateConfiguredFolders(oFolder.EntryID)
                        Else
                            strSaveConfiguredFolder = ""
                        End If

                    Else
                        ' No tables means the XML produced nothing. False is kept in blnNodeCheck
                        ' and passed up through the And at each level of recursion.
                        blnNodeCheck = False
                        strSaveConfiguredFolder = ""
                        SafeTracer("WelsaLioConfiguredFolders.xml is corrupt")
                    End If
                    newNode = root.Nodes.Add(oFolder.Name)
                    'Added the save folder path after the comma for a configured folder
                    newNode.Tag = oFolder.EntryID.ToString & "," & strSaveConfiguredFolder

                    ' In a VB string comparison, any non-empty string is greater than "", so this
                    ' tests for a non-empty save path.
                    If strSaveConfiguredFolder > "" Then
                        If Not System.IO.Directory.Exists(strSaveConfiguredFolder) Then
                            newNode.ImageIndex = ImageEnum.MailWarning
                            newNode.SelectedImageIndex = ImageEnum.MailWarning
                        Else
                            newNode.ImageIndex = ImageEnum.MailMapped
                            newNode.SelectedImageIndex = ImageEnum.MailMapped
                        End If
                    Else
                        newNode.ImageIndex = ImageEnum.MailNotMapped
                        newNode.SelectedImageIndex = ImageEnum.MailNotMapped
                    End If

                    ' And, unlike AndAlso, evaluates both sides, so the subtree is still built
                    ' after a False result.
                    blnNodeCheck = blnNodeCheck And AddChildren(newNode, oFolder.Folders)
                End If
            Next

            AddChildren2 = blnNodeCheck
        Catch ex As System.Exception
            SafeTracerEx(ex.Message & ", ConfiguredPath: " & strSaveConfiguredFolder & ", folderName: " & folderName & ", entryId: " & folderID)
            AddChildren2 = True
        End Try

    End Function
    ''' <summary>
    ''' Adds one node per readable mail or post folder in list and recurses into each one's
    ''' subfolders. It returns False if the dataset had no tables at any level. Each node's Tag is
    ''' the EntryID, a comma, and the save path, which is empty when the folder has no row. The
    ''' image is Mailbox for store roots; otherwise it is mapped, warning or not-mapped, based on
    ''' the save path and whether the directory exists.
    ''' </summary>
    Private Function AddChildren(ByVal root As TreeNode, ByVal list As Outlook.Folders) As Boolean
        Dim folderID, folderName, strSaveConfiguredFolder As String
        Dim newNode As TreeNode
        Dim oFolder As Outlook.MAPIFolder
        Dim rowsConfiguredFolder As DataRow() = Nothing
        Dim blnAddFolder As Boolean
        ' Starts True on each call, so a warning once given is not repeated after the file is
        ' mended. Each result is ANDed with the subtree's.
        Dim blnNodeCheck As Boolean = True

        Try
            SafeTracer("")

            strSaveConfiguredFolder = ""
            folderID = ""
            folderName = ""

            For Each oFolder In list
                Try

                    blnAddFolder = True

                    'Don't add the public folders if the licence is Standard or less
                    If oFolder.FolderPath.Contains("Public Folders") And pubRegData.mLicenceType.value < 5 Then
                        ' Contains is case-sensitive and matches anywhere in the path. A skipped
                        ' folder's subfolders are never visited, so the whole Public Folders
                        ' branch is left out.
                        SafeTracer("Folder: " & oFolder.FolderPath)

                        blnAddFolder = False
                    End If

                    If blnAddFolder Then
                        'If the folder is either a Mail folder or Post folder

                        If oFolder.DefaultItemType = Outlook.OlItemType.olMailItem Or oFolder.DefaultItemType = Outlook.OlItemType.olPostItem Then

                            folderID = oFolder.EntryID
                            SafeTracer("Folder: " & oFolder.FolderPath & ", entryId: " & folderID)

                            If dsConfiguredFolders.Tables.Count > 0 Then

                                ' Finds the configured row for this EntryID. Only the first
                                ' matching row's ConfiguredPath is used.
                                rowsConfiguredFolder = dsConfiguredFolders.Tables(0).Select("FolderID = '" & folderID & "'")

                                If rowsConfiguredFolder.Length > 0 Then

                                    strSaveConfiguredFolder = rowsConfiguredFolder(0)("ConfiguredPath").ToString
                                    UpdateConfiguredFolders(oFolder.EntryID)
                                Else
                                    strSaveConfiguredFolder = ""
                                End If

                            Else
                                ' Marks the file as unreadable for this call. The result still
                                ' reaches the caller through the And at each level of recursion.
                                blnNodeCheck = False
                                strSaveConfiguredFolder = ""
                                SafeTracer("WelsaLioConfiguredFolders.xml is corrupt")
                            End If
                            newNode = root.Nodes.Add(oFolder.Name)
                            'Added the save folder path after the comma for a configured folder
                            newNode.Tag = oFolder.EntryID.ToString & "," & strSaveConfiguredFolder
                            SafeTracer("Check Parent")
                            ' Folders whose Parent is the NameSpace are store roots, as when
                            ' PopulateConfiguredFoldersPro passes objNS.Folders. They always show
                            ' the Mailbox image, though their Tag still carries any save path.
                            If TypeOf oFolder.Parent Is Outlook.NameSpace Then
                                newNode.ImageIndex = ImageEnum.Mailbox
                                newNode.SelectedImageIndex = ImageEnum.Mailbox
                            Else
                                If strSaveConfiguredFolder > "" Then
                                    If Not IO.Directory.Exists(strSaveConfiguredFolder) Then
                                        newNode.ImageIndex = ImageEnum.MailWarning
                                        newNode.SelectedImageIndex = ImageEnum.MailWarning
                                    Else
                                        newNode.ImageIndex = ImageEnum.MailMapped
                                        newNode.SelectedImageIndex = ImageEnum.MailMapped
                                    End If
                                Else
                                    newNode.ImageIndex = ImageEnum.MailNotMapped
                                    newNode.SelectedImageIndex = ImageEnum.MailNotMapped
                                End If
                            End If
                            ' And, not AndAlso, so the recursion runs even when blnNodeCheck is
                            ' already False.
                            blnNodeCheck = blnNodeCheck And AddChildren(newNode, oFolder.Folders)
                        End If
                    End If
                Catch ex As System.Exception
                    ' A folder that can't be read is left out and traced; its siblings are still added.
                    SafeTracerEx(ex.Message & ", entryId: " & folderID)
                End Try
            Next

            AddChildren = blnNodeCheck
        Catch ex As System.Exception
            SafeTracerEx(ex.Message & ", ConfiguredPath: " & strSaveConfiguredFolder & ", folderName: " & folderName & ", entryId: " & folderID)
            ' A failure outside the per-folder Try returns True, so it never triggers the
            ' corrupt-file message.
            AddChildren = True
        End Try

    End Function
    ''' <summary>
    ''' Appends a row holding only the ID, name and save path; other columns keep the defaults from
    ''' the table schema. The change is committed with AcceptChanges and the whole dataset is
    ''' written to ConfigPath. MFSaveOptions calls this when the selected folder has no row yet.
    ''' </summary>
    Private Sub AddToConfiguredFolders(ByVal folderID As String, ByVal folderName As String, ByVal strSaveConfiguredFolder As String)
        Try
            SafeTracer("")

            Dim drowNewFolder As DataRow = dsConfiguredFolders.Tables(0).NewRow
            drowNewFolder("FolderID") = folderID
            drowNewFolder("FolderName") = folderName
            drowNewFolder("ConfiguredPath") = strSaveConfiguredFolder

            dsConfiguredFolders.Tables(0).Rows.Add(drowNewFolder)
            dsConfiguredFolders.AcceptChanges()
            UpdateConfiguredFolders(folderID)

            dsConfiguredFolders.WriteXml(ConfigPath & "\WelsaLioConfiguredFolders.xml")

        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

#End Region

#Region "Message Format Processing Options"

    ''' <summary>
    ''' Copies every option control into the selected folder's row and its field child rows, commits
    ''' the changes, and rewrites the XML file. It then updates the selected node's Tag and image to
    ''' match the saved path. Nothing happens if the ConfiguredFolder table is missing. Any
    ''' exception, such as a missing child row, is traced and the file is left as it was before.
    ''' </summary>
    Private Sub MFSaveOptions()

        Dim blnChecked As Boolean
        Dim drowSelectedFolder(), drowFormatFieldFolder(), drowStatusFolder() As DataRow
        Dim intLoop As Integer
        Dim strFieldName As String

        Try

            SafeTracer("")

            If dsConfiguredFolders.Tables("ConfiguredFolder") IsNot Nothing Then
                ' The selected folder is identified only by the text of lblSelectedFolderID, so
                ' that label must hold the EntryID of the selected node.
                drowSelectedFolder = dsConfiguredFolders.Tables("ConfiguredFolder").Select("FolderID = '" & lblSelectedFolderID.Text & "'")

                If drowSelectedFolder IsNot Nothing Then
                    ' If no row matches, a row is created and saved first, and the lookup below
                    ' runs again so that row (0) exists.
                    If drowSelectedFolder.Length = 0 Then
                        AddToConfiguredFolders(lblSelectedFolderID.Text, lblSelectedFolderName.Text, lblMappedPath.Text)
                    End If


                    drowSelectedFolder = dsConfiguredFolders.Tables("ConfiguredFolder").Select("FolderID = '" & lblSelectedFolderID.Text & "'")
                    drowSelectedFolder = dsConfiguredFolders.Tables(0).Select("FolderID = '" & lblSelectedFolderID.Text & "'")
                    drowSelectedFolder(0)("ConfiguredPath") = lblMappedPath.Text


                    drowSelectedFolder(0)("UseDefaultOptions") = cbUseDefaultOptions.Checked

                    ' Field rows are matched to list items by position: item i's text and check
                    ' state go into field row i and its first Fields_Status child. Moving an item
                    ' therefore renames rows instead of moving them. For example, moving Date from
                    ' index 2 to 1 writes Date and its check state into row 1. The folder needs at
                    ' least as many field rows as list items.
                    drowFormatFieldFolder = drowSelectedFolder(0).GetChildRows("ConfiguredFolder_Fields")

                    For intLoop = 0 To lstMFFileOptions.Items.Count - 1

                        blnChecked = lstMFFileOptions.GetItemChecked(intLoop)
                        strFieldName = lstMFFileOptions.Items(intLoop).ToString
                        drowStatusFolder = drowFormatFieldFolder(intLoop).GetChildRows("Fields_Status")
                        drowFormatFieldFolder(intLoop)("Name") = strFieldName
                        drowStatusFolder(0)("Name") = strFieldName
                        drowStatusFolder(0)("Checked") = blnChecked

                    Next

                    drowSelectedFolder(0)("FileFormatDelimiter") = cboMFDelimiter.Text
                    drowSelectedFolder(0)("FileFormatDateFormat") = cboMFDateFormat.Text
                    drowSelectedFolder(0)("FileFormatUserText") = txtMFDefaultUserText.Text
                    drowSelectedFolder(0)("TruncateAlways") = radMFTruncateAlways.Checked
                    drowSelectedFolder(0)("TruncateNever") = radMFTruncateNever.Checked
                    drowSelectedFolder(0)("TruncateAsk") = radMFTruncateAsk.Checked
                    drowSelectedFolder(0)("OverwriteAlways") = radMFOverwriteAlways.Checked
                    drowSelectedFolder(0)("OverwriteNever") = radMFOverwriteNever.Checked
                    drowSelectedFolder(0)("OverwriteAsk") = radMFOverwriteAsk.Checked
                    drowSelectedFolder(0)("SaveAllCopy") = radMFOverwriteSaveCopy.Checked

                    ' The index is stored, not the text, so -1 is saved when nothing is chosen,
                    ' and the meaning of each value depends on the order of the combo box items.
                    drowSelectedFolder(0)("SaveAsType") = cbMFSaveAsType.SelectedIndex

                    drowSelectedFolder(0)("SaveAttachments") = cbMFSaveAttachments.SelectedIndex

                    drowSelectedFolder(0)("DeleteMail") = chkMFDeleteMail.Checked

                    ' AcceptChanges marks every edit as unchanged before the write, so no pending
                    ' row states are left in the dataset.
                    dsConfiguredFolders.AcceptChanges()

                    dsConfiguredFolders.WriteXml(ConfigPath & "\WelsaLioConfiguredFolders.xml")

                    ' As in AddChildren, the Tag keeps the save path after the comma, and the image
                    ' is 3 (mapped, which cmdSaveMappedFolders tests for) only while the directory
                    ' exists, 4 when it is missing, and 2 for a folder without a save path.
                    If lblMappedPath.Text.Equals("Not Configured") Then
                        ' "Not Configured" in the label means no save path. The Tag then ends
                        ' right after the comma, the same form AddChildren gives unmapped folders.
                        trvConfiguredFolders.SelectedNode.Tag = lblSelectedFolderID.Text & ","
                        trvConfiguredFolders.SelectedNode.ImageIndex = ImageEnum.MailNotMapped
                    Else
                        trvConfiguredFolders.SelectedNode.Tag = lblSelectedFolderID.Text & "," & lblMappedPath.Text
                        ' Whether the directory exists is checked at save time, so a path that is
                        ' created later only shows as mapped after another save or a rebuild of
                        ' the tree.
                        trvConfiguredFolders.SelectedNode.ImageIndex = If(IO.Directory.Exists(lblMappedPath.Text), ImageEnum.MailMapped, ImageEnum.MailWarning)
                    End If
                    trvConfiguredFolders.SelectedNode.SelectedImageIndex = trvConfiguredFolders.SelectedNode.ImageIndex

                    ' Refresh redraws the tree so the new image shows at once.
                    trvConfiguredFolders.Refresh()

                    ' After any successful save the folder has a row, so the option to clear its
                    ' save path is enabled.
                    cmdClearSavePath.Enabled = True
                End If
            End If
        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        End Try

    End Sub

#End Region

End Class
