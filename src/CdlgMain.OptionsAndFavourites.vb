' Keeps the save options and the favourite folders in step with the form's controls, and starts
' the message save. Each option control's handler calls SaveOptions, which rebuilds the settings
' datasets from the controls, writes them to two XML files under ConfigPath and reloads
' pubFileNameFormat. Many handlers first check Focused, so values set by code while another
' control has focus do not cause a save. The explorer tree and the favourites list both write the
' chosen folder into txtFullPath. Create Folder, Save As Favourite, Edit and Save Messages all
' read that path. Exceptions in the handlers are passed to modTrace.SafeTracerEx, and the edit and
' remove handlers also close the form.
Partial Public Class CdlgMain
    Inherits System.Windows.Forms.Form

#Region "Enumerations"
    ''' <summary>
    ''' Its Integer values are reused by ImageIndexEnum and FolderListIcon, so all three enums map
    ''' onto the same numbers 0 to 4.
    ''' </summary>
    Public Enum ImageEnum As Integer
        Server = 0
        Mailbox = 1
        MailNotMapped = 2
        MailMapped = 3
        MailWarning = 4
    End Enum

    Public Enum MappedFolderState As Integer
        NotSelected = 0
        NotMapped = 1
        Mapped = 2
        ChangedNotSaved = 3
        UseDefault = 4
        UseDefaultAll = 5
    End Enum

    ''' <summary>
    ''' Only None is given a value; the other members take 1, 2, 3 and 4 in declared order, so
    ''' reordering them changes their numbers.
    ''' </summary>
    Public Enum MFDlgAction As Integer
        None = 0
        UseDefaultOptions
        UseDefaultAll
        SetSavePath
        ClearSettings
    End Enum

    ''' <summary>
    ''' SetSavePath and SetSavePathBlink take 0 and 1, while Mailbox and Greyed borrow ImageEnum
    ''' values 1 and 2. SetSavePathBlink and Mailbox therefore share the value 1.
    ''' </summary>
    Public Enum ImageIndexEnum As Integer
        SetSavePath = 0
        SetSavePathBlink = 1
        Mailbox = ImageEnum.Mailbox
        Greyed = ImageEnum.MailNotMapped
    End Enum

    ''' <summary>
    ''' NotMapped and DefaultOptions both equal 2 (ImageEnum.MailNotMapped), so those two cannot be
    ''' told apart by value; the Current variants are 3 and 4.
    ''' </summary>
    Public Enum FolderListIcon As Integer
        NotMapped = ImageEnum.MailNotMapped
        NotMappedCurrent = ImageEnum.MailMapped
        DefaultOptions = ImageEnum.MailNotMapped
        DefaultOptionsCurrent = ImageEnum.MailWarning
    End Enum

#End Region

#Region "Private Variables"
#End Region

#Region " Controls "
#End Region

#Region " File Options - Code "

    ''' <summary>
    ''' Runs after a mouse click in the field list; the text of the selected item decides which
    ''' extra checks apply, and the settings are saved only when the click changed that item's
    ''' check.
    ''' </summary>
    Private Sub lstFileOptions_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstFileOptions.MouseUp
        Try
            modTrace.SafeTracer("")
            ' lstFileOptions.Text is the selected item's text, so the user text box is enabled or
            ' disabled only when "User defined" is the selected entry, matching its check state.
            If lstFileOptions.Text.Equals("User defined") Then
                Dim i As Integer = lstFileOptions.SelectedIndex
                Dim checked As Boolean = lstFileOptions.GetItemChecked(i)
                txtDefaultUserText.Enabled = checked

            End If

            If lstFileOptions.Text.Equals("Date") Then
                Dim index As Integer = lstFileOptions.Items.IndexOf("Date")
                ' The warning appears only when Date is now unchecked and blnDateWasChecked is
                ' True, not on every click on Date.
                If Not lstFileOptions.GetItemChecked(index) And blnDateWasChecked Then
                    MsgBox("If you do not include the date field the filename may not be unique.")
                End If
            End If
            ' If no item is selected, SelectedIndex is -1, GetItemChecked throws, and the catch
            ' below only traces it.
            Dim chklist As CheckedListBox = CType(sender, CheckedListBox)
            ' Xor is True only when blnItemWasChecked differs from the current check, e.g. False
            ' Xor True = True, so a click that did not toggle the item does not rewrite the
            ' settings files.
            If (blnItemWasChecked Xor lstFileOptions.GetItemChecked(chklist.SelectedIndex)) Then
                Call SaveOptions()
            End If

        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A bare space is shown as "Space" and empty text as "None". Each replacement raises
    ''' TextChanged again, and the nested call finds the word already in place, so the recursion
    ''' stops after one level.
    ''' </summary>
    Private Sub cboDelimiter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDelimiter.TextChanged
        Try
            If cboDelimiter.Text = " " Then cboDelimiter.Text = "Space"
            If cboDelimiter.Text = "" Then cboDelimiter.Text = "None"
            ' Saves only while the user is editing the combo. A replacement made while the combo
            ' has focus saves twice, once in the nested call and once here.
            If cboDelimiter.Focused Then Call SaveOptions()
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub cboDateFormat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDateFormat.TextChanged
        Try
            If cboDateFormat.Focused Then Call SaveOptions()
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Has no Try block; the Focused guard is the only logic before SaveOptions, which catches its
    ''' own exceptions.
    ''' </summary>
    Private Sub txtDefaultUserText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultUserText.TextChanged
        If txtDefaultUserText.Focused Then Call SaveOptions()
    End Sub

    ''' <summary>
    ''' The Truncate, Overwrite, SaveAllCopy and delete handlers save on Click rather than
    ''' CheckedChanged, so setting Checked from code does not write the settings.
    ''' </summary>
    Private Sub radTruncateAlways_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radTruncateAlways.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub radTruncateNever_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radTruncateNever.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' SaveOptions stores only the Always and Never states, so Ask is recorded as both of them
    ''' being False.
    ''' </summary>
    Private Sub radTruncateAsk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radTruncateAsk.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub radOverwriteAlways_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radOverwriteAlways.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub radOverwriteNever_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radOverwriteNever.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' As with truncation, Ask is saved implicitly, as OverwriteAlways and OverwriteNever both
    ''' False.
    ''' </summary>
    Private Sub radOverwriteAsk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radOverwriteAsk.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub radSaveAllCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSaveAllCopy.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub chkDeleteAfterSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDeleteAfterSave.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub cbSaveAttachments_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSaveAttachments.SelectedIndexChanged
        Try
            modTrace.SafeTracer("")
            Dim cb As ComboBox = CType(sender, ComboBox)
            ' The numeric index decides the mode; GetSaveAttachments maps the same index for
            ' pubSaveOptions, so the combo's item order is relied on in both places.
            If cb.SelectedIndex = 3 Then
                ' We can not save as file type hence disable
                cbSaveAsType.Enabled = False
            Else
                cbSaveAsType.Enabled = True
            End If

            ' pubSaveOptions is updated on every index change, even one made by code, whereas the
            ' files are rewritten only when the user changes the combo.
            pubSaveOptions.saveAttachments = GetSaveAttachments(cbSaveAttachments.SelectedIndex)

            If cbSaveAttachments.Focused Then
                Call SaveOptions()
            End If
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub cbType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSaveAsType.SelectedIndexChanged
        ' The same focus guard applies here: a SelectedIndex set by code does not rewrite the
        ' files.
        If cbSaveAsType.Focused Then
            Call SaveOptions()
        End If
    End Sub

#End Region

#Region " Save Settings "
    ''' <summary>
    ''' Rebuilds the stored settings from the current state of the option controls, writes both XML
    ''' files, then reloads pubFileNameFormat from the same datasets, so the in-memory format
    ''' matches what was written. An exception in a direct step skips the steps after it.
    ''' </summary>
    Public Sub SaveOptions()

        Dim i As Integer
        Dim dr As DataRow
        Dim blnChecked As Boolean
        Dim strName As String

        Try

            modTrace.SafeTracer("")

            'First update the file and create the new DS
            Connect.appSettings.dsFormatFields.Clear()
            ' DataSet.Clear removes the rows but keeps the schema, so Tables(0) still has the Name
            ' and Checked columns. One row is added per list item in list order, so the file keeps
            ' the displayed order of the fields.
            For i = 0 To lstFileOptions.Items.Count - 1
                dr = Connect.appSettings.dsFormatFields.Tables(0).NewRow
                strName = lstFileOptions.Items(i).ToString
                blnChecked = lstFileOptions.GetItemChecked(i)
                dr("Name") = strName
                dr("Checked") = blnChecked
                Connect.appSettings.dsFormatFields.Tables(0).Rows.Add(dr)
            Next

            ' The in-memory options are set before any file write, so they hold the new values
            ' even if a later write throws.
            pubSaveOptions.blnTruncateAlways = radTruncateAlways.Checked
            pubSaveOptions.blnTruncateNever = radTruncateNever.Checked
            pubSaveOptions.blnOverwriteAlways = radOverwriteAlways.Checked
            pubSaveOptions.blnOverwriteNever = radOverwriteNever.Checked
            pubSaveOptions.blnSaveAllCopy = radSaveAllCopy.Checked
            pubSaveOptions.blnDeleteMessage = chkDeleteAfterSave.Checked
            pubSaveOptions.blnOverrideDefault = cbOverrideDefaultSettings.Checked
            pubSaveOptions.saveAsType = cbSaveAsType.SelectedIndex
            pubSaveOptions.saveAttachments = GetSaveAttachments(cbSaveAttachments.SelectedIndex)

            ' Delimiter and OverrideDefault go through UpdateSettings, which adds a missing
            ' column. The other fields are assigned directly, so their columns must already exist
            ' in row 0 of the settings table, or the assignment throws and neither file is
            ' written.
            UpdateSettings(Connect.appSettings.dsProgramSettings, "FileFormatDelimiter", cboDelimiter.Text)
            Connect.appSettings.dsProgramSettings.Tables(0).Rows(0)("FileFormatDateFormat") = cboDateFormat.Text
            Connect.appSettings.dsProgramSettings.Tables(0).Rows(0)("FileFormatUserText") = txtDefaultUserText.Text
            Connect.appSettings.dsProgramSettings.Tables(0).Rows(0)("RootFolder") = txtRootFolder.Text
            Connect.appSettings.dsProgramSettings.Tables(0).Rows(0)("OverwriteAlways") = radOverwriteAlways.Checked
            Connect.appSettings.dsProgramSettings.Tables(0).Rows(0)("OverwriteNever") = radOverwriteNever.Checked
            Connect.appSettings.dsProgramSettings.Tables(0).Rows(0)("TruncateAlways") = radTruncateAlways.Checked
            Connect.appSettings.dsProgramSettings.Tables(0).Rows(0)("TruncateNever") = radTruncateNever.Checked
            Connect.appSettings.dsProgramSettings.Tables(0).Rows(0)("SaveAllCopy") = radSaveAllCopy.Checked
            ' The attachment and file-type choices are stored as list indexes, so their meaning
            ' depends on the order of the combo items.
            Connect.appSettings.dsProgramSettings.Tables(0).Rows(0)("SaveAttachments") = cbSaveAttachments.SelectedIndex
            Connect.appSettings.dsProgramSettings.Tables(0).Rows(0)("SaveAsType") = cbSaveAsType.SelectedIndex
            ' DeleteMail and OverrideDefault are stored as the strings "True" or "False", while
            ' the Overwrite, Truncate and SaveAllCopy fields take the Boolean directly.
            Connect.appSettings.dsProgramSettings.Tables(0).Rows(0)("DeleteMail") = chkDeleteAfterSave.Checked.ToString
            UpdateSettings(Connect.appSettings.dsProgramSettings, "OverrideDefault", cbOverrideDefaultSettings.Checked.ToString)

            'Write the new settings file
            Connect.appSettings.dsProgramSettings.WriteXml(ConfigPath & "\WelsaLioSettings.xml")

            'Write the new fields file
            Connect.appSettings.dsFormatFields.WriteXml(ConfigPath & "\WelsaLioFields.xml")

            'Set the file format options with the lates values.
            pubFileNameFormat.SetupFileNameFormat(Connect.appSettings.dsFormatFields, Connect.appSettings.dsProgramSettings)
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try

    End Sub

#Region " Update Settings Method "
    ''' <summary>
    ''' Columns.Add with only a name creates a String column, which fits the String value passed
    ''' here. If the table has no row 0 or the value cannot be stored, the exception is only traced
    ''' and the setting stays unchanged.
    ''' </summary>
    Private Sub UpdateSettings(ByVal ds As DataSet, ByVal field As String, ByVal value As String)
        'This sub allows for the fact that different versions of the application may be 
        'sharing the Xml settings file from a previous version.
        Try
            If Not ds.Tables(0).Columns.Contains(field) Then
                'Add the field
                ds.Tables(0).Columns.Add(field)
            End If
            'Update the field
            ds.Tables(0).Rows(0)(field) = value
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try

    End Sub
#End Region
#End Region

#Region " Favourites - Code "

#Region " ExpTree - Methods & Events "
    ''' <summary>
    ''' While blnLoading is False, a tree selection clears the favourites selection so that the tree
    ''' decides the path. While it is True, the favourites selection is kept and the flag is reset,
    ''' so only one tree event is handled that way.
    ''' </summary>
    Private Sub ExpTree_ExpTreeNodeSelected(ByVal SelPath As String, ByVal Item As ExpTreeLib.CShItem) Handles ExpTree.ExpTreeNodeSelected
        Try
            modTrace.SafeTracer("")
            If Not blnLoading Then
                ' Setting -1 raises lstFavourites_SelectedIndexChanged, which disables Save As
                ' Favourite and Create Folder; the code below then sets them again, so the order
                ' matters.
                lstFavourites.SelectedIndex = -1
            Else
                blnLoading = False
            End If
            If lstFavourites.SelectedIndex = -1 Then
                Call EnableFavouriteButtons(False)
                ' For a SelPath of "Desktop", the desktop directory path is stored instead, so
                ' that node yields a usable folder.
                If SelPath = "Desktop" Then
                    txtFullPath.Text = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory).ToString
                Else
                    txtFullPath.Text = SelPath
                End If
                ' Only file-system items and the desktop enable saving, adding a favourite and
                ' creating a folder. Or evaluates both sides, so SelectedItem is read for the
                ' desktop too.
                If ExpTree.SelectedItem.IsFileSystem Or SelPath = "Desktop" Then
                    cmdSaveAsFavourite.Enabled = True
                    cmdSaveMessages.Enabled = True
                    cmdCreateNewFolder.Enabled = True
                Else
                    cmdSaveAsFavourite.Enabled = False
                    cmdSaveMessages.Enabled = False
                    cmdCreateNewFolder.Enabled = False
                End If
            End If
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub
#End Region

#Region " Save As Favourite "
    ''' <summary>
    ''' Stores the path in txtFullPath under a name the user types. Names must be unique in the list
    ''' as judged by FindStringExact, which ignores case.
    ''' </summary>
    Private Sub cmdSaveAsFavourite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveAsFavourite.Click
        Dim intRow As Integer
        Dim strNewFavourite As String
        Dim blnFound As Boolean = False

        Try
            modTrace.SafeTracer("")
            strNewFavourite = InputBox("Please enter a name for the folder:" & vbCrLf & _
                                    vbCrLf & txtFullPath.Text, "WelsaLio")

            ' The string comparison is True for any non-empty text; a cancelled InputBox returns
            ' "", and nothing is added.
            If strNewFavourite > "" Then
                'First check if there are any favourites with that name
                intRow = lstFavourites.FindStringExact(strNewFavourite)
                If intRow = -1 Then
                    blnFound = False
                Else
                    blnFound = True
                End If
                If Not blnFound Then
                    'Add it to the last row
                    Dim drNew As DataRow
                    drNew = dsFavourites.Tables(0).NewRow
                    drNew("Name") = strNewFavourite
                    drNew("Path") = txtFullPath.Text
                    dsFavourites.Tables(0).Rows.Add(drNew)
                    Call SaveFavourites()
                    'Select the new favourite
                    intRow = lstFavourites.FindStringExact(strNewFavourite)
                    ' Both -1 (not found) and 0 fail this test, so a new favourite at the top of
                    ' the list stays unselected.
                    If intRow > 0 Then lstFavourites.SetSelected(intRow, True)
                Else
                    MsgBox("Sorry a favourite with that name already exists.", MsgBoxStyle.Exclamation, "WelsaLio")
                End If
            End If
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub
#End Region

#Region " Edit Favourite "
    ''' <summary>
    ''' Renames the selected favourite and also sets its path to whatever txtFullPath currently
    ''' shows, then saves.
    ''' </summary>
    Private Sub cmdEditFavourite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEditFavourite.Click
        Dim rCount As Integer = 0
        Dim intRow, intFavRow As Integer
        Dim strNewFavourite As String
        Dim blnFound As Boolean = False

        Try
            modTrace.SafeTracer("")

            'Find the index of the selected item
            intFavRow = -1
            ' Every row is scanned and the last match on column 0 is kept, so with duplicate names
            ' the later row is the one edited.
            For rCount = 0 To dsFavourites.Tables(0).Rows.Count - 1
                If dsFavourites.Tables(0).Rows(rCount).Item(0).ToString = lstFavourites.Text Then intFavRow = rCount
            Next

            ' -1 means no row carries the list text, for example when nothing is selected, and the
            ' edit is skipped.
            If intFavRow > -1 Then
                ' The current name is the default response, so confirming it unchanged returns the
                ' same name, which the check below accepts.
                strNewFavourite = InputBox("Please enter a new name for the folder:" & vbCrLf & _
                                        vbCrLf & txtFullPath.Text, "WelsaLio", lstFavourites.Text)

                If strNewFavourite > "" Then
                    'First check if there are any favourites with that name
                    intRow = lstFavourites.FindStringExact(strNewFavourite)
                    ' Finding the new name at the selected list position means it is the
                    ' favourite being edited. Keeping or re-casing its own name is therefore
                    ' allowed.
                    If intRow = -1 Or intRow = lstFavourites.SelectedIndex Then
                        blnFound = False
                    Else
                        blnFound = True
                    End If
                    If Not blnFound Then
                        'Update the name and path
                        dsFavourites.Tables(0).Rows(intFavRow)("Name") = strNewFavourite
                        ' txtFullPath was filled from the selected favourite by
                        ' lstFavourites_SelectedIndexChanged unless a later selection changed it.
                        dsFavourites.Tables(0).Rows(intFavRow)("Path") = txtFullPath.Text

                        Call SaveFavourites()

                        'Select the new favourite
                        intRow = lstFavourites.FindStringExact(strNewFavourite)
                        ' As when adding, position 0 is never selected.
                        If intRow > 0 Then lstFavourites.SetSelected(intRow, True)
                    Else
                        MsgBox("Sorry a favourite with that name already exists.", MsgBoxStyle.Exclamation, "WelsaLio")
                    End If
                End If
            End If
        Catch ex As Exception
            ' On any error the handler sets blnNoXMLFile and closes the form, whereas adding a
            ' favourite only traces its errors.
            blnNoXMLFile = True
            modTrace.SafeTracerEx(ex.Message)
            Me.Close()
        End Try
    End Sub
#End Region

#Region " Remove Favourite "
    ''' <summary>
    ''' Marks the last row whose column 0 matches the selected text for deletion and saves.
    ''' SaveFavourites is called even when no row matched.
    ''' </summary>
    Private Sub cmdRemoveFavourite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveFavourite.Click
        Dim i, intFavRow As Integer
        Try
            modTrace.SafeTracer("")

            'Find the index of the selected item
            intFavRow = -1
            For i = 0 To dsFavourites.Tables(0).Rows.Count - 1
                If dsFavourites.Tables(0).Rows(i).Item(0).ToString = lstFavourites.Text Then intFavRow = i
            Next

            ' DataRow.Delete marks the row Deleted, or removes it outright if it was added since
            ' the last AcceptChanges.
            If intFavRow > -1 Then dsFavourites.Tables(0).Rows(intFavRow).Delete()

            Call SaveFavourites()
        Catch ex As Exception
            ' As in edit, a failure here sets blnNoXMLFile and closes the form.
            blnNoXMLFile = True
            modTrace.SafeTracerEx(ex.Message)
            Me.Close()
        End Try
    End Sub
#End Region

#Region " Favourites List - Code "
    ''' <summary>
    ''' Runs for user selections and also for the -1 set by the tree handler. A real favourite puts
    ''' its SelectedValue, used as the folder path, into txtFullPath.
    ''' </summary>
    Private Sub lstFavourites_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFavourites.SelectedIndexChanged
        Try
            modTrace.SafeTracer("")
            cmdSaveAsFavourite.Enabled = False
            cmdCreateNewFolder.Enabled = False
            ' The "[ None ]" entry, or an item with no bound value, counts as no favourite.
            If lstFavourites.Text <> "[ None ]" And Not lstFavourites.SelectedValue Is Nothing Then
                Call EnableFavouriteButtons(True)
                txtFullPath.Text = lstFavourites.SelectedValue.ToString
                ' A favourite whose folder no longer exists shows "[Folder Unavailable]", which
                ' cmdSaveMessages_Click refuses as a save location.
                If System.IO.Directory.Exists(txtFullPath.Text) Then
                    ' With chkNavigate checked, the tree is expanded to the folder and refreshed
                    ' under a wait cursor.
                    If chkNavigate.Checked Then
                        Cursor = Cursors.WaitCursor
                        Me.ExpTree.ExpandANode(txtFullPath.Text)
                        Me.ExpTree.RefreshTree()
                        Cursor = Cursors.Default
                    End If
                Else
                    txtFullPath.Text = "[Folder Unavailable]"
                End If
            Else
                ' With SelectedIndex -1, meaning the tree cleared the selection, the buttons and
                ' path are left for the tree handler to set.
                If lstFavourites.SelectedIndex <> -1 Then
                    Call EnableFavouriteButtons(False)
                    txtFullPath.Text = ""
                End If
            End If
            ' EnableFavouriteButtons(True) also enables Save Messages, so it is turned off again
            ' when there is no usable path.
            If txtFullPath.Text.Equals("") Or (txtFullPath.Text.Equals("[Folder Unavailable]")) Then
                cmdSaveMessages.Enabled = False
            End If
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub
#End Region

#Region " Create New Folder - Code "
    ''' <summary>
    ''' Creates a child folder under txtFullPath and asks again until the name has none of the
    ''' listed characters or is left empty.
    ''' </summary>
    Private Sub cmdCreateNewFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreateNewFolder.Click
        Dim Folder As String = ""
        Dim blnFound As Boolean = False
        Try
            modTrace.SafeTracer("")
            If txtFullPath.Text > "" Then
                Folder = InputBox("Enter new folder name. Must not contain /\*?<>|:" & Chr(34), "New Folder")
                ' A cancelled or empty InputBox returns "", so nothing is created. A refused
                ' name is asked for again.
                Do While Len(Folder) > 0
                    blnFound = False
                    ' InStr returns the 1-based position or 0, so > 0 means the character occurs;
                    ' e.g. "a:b" gives 2 for ":".
                    If InStr(Folder, Chr(34)) > 0 Then blnFound = True
                    If InStr(Folder, "/") > 0 Then blnFound = True
                    If InStr(Folder, "\") > 0 Then blnFound = True
                    If InStr(Folder, "*") > 0 Then blnFound = True
                    If InStr(Folder, "?") > 0 Then blnFound = True
                    If InStr(Folder, "<") > 0 Then blnFound = True
                    If InStr(Folder, ">") > 0 Then blnFound = True
                    If InStr(Folder, "|") > 0 Then blnFound = True
                    If InStr(Folder, ":") > 0 Then blnFound = True
                    If blnFound Then
                        MsgBox("Invalid folder name. Cannot contain characters /\*?<>|:" & Chr(34))
                        Folder = InputBox("Enter new folder name. Must not contain /\*?<>|:" & Chr(34), "New Folder")
                    Else
                        ' CreateDirectory does nothing if the folder already exists, so an
                        ' existing name is accepted silently. The tree is refreshed before it is
                        ' expanded to the new folder.
                        System.IO.Directory.CreateDirectory(txtFullPath.Text & "\" & Folder)
                        Me.ExpTree.RefreshTree()
                        Me.ExpTree.ExpandANode(System.IO.Path.Combine(txtFullPath.Text, Folder))
                        Exit Do
                    End If
                Loop
            Else
                MsgBox("Use the explorer above to highlight parent folder.")
            End If
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub
#End Region

#End Region

#Region " Common to both favourites and main "
    ''' <summary>
    ''' Chooses the file-name and save options, checks the target folder, then passes both to
    ''' Connect to save either the selected messages or the whole folder.
    ''' </summary>
    Private Sub cmdSaveMessages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveMessages.Click
        Dim strFullPath As String = Nothing
        Dim dr As DialogResult
        Try
            modTrace.SafeTracer("")
            If cbOverrideDefaultSettings.Checked Then
                ' Override default save options

                Dim frmO As New frmOptions(Connect.appSettings.dsFormatFields, Connect.appSettings.dsProgramSettings)
                dr = frmO.ShowDialog()
                ' With the override, the dialog's datasets are used, attachments are saved
                ' Together and deleting is off. Cancelling the dialog stops the save before any
                ' path check.
                If dr = Windows.Forms.DialogResult.OK Then
                    pubFileNameFormat.SetupFileNameFormat(frmO.mdsFormatFields, frmO.mdsProgramSettings)
                    pubSaveOptions.SetupSaveOptions(frmO.mdsProgramSettings, SaveAttachmentsEnum.Together, False)
                Else
                    Exit Sub
                End If
            Else
                ' Without the override, the shared settings datasets are used together with the
                ' current attachment and delete controls.
                pubFileNameFormat.SetupFileNameFormat(Connect.appSettings.dsFormatFields, Connect.appSettings.dsProgramSettings)
                pubSaveOptions.SetupSaveOptions(Connect.appSettings.dsProgramSettings, GetSaveAttachments(cbSaveAttachments.SelectedIndex), chkDeleteAfterSave.Checked)
            End If
            ' Rejects empty text and the marker or node names that the list and tree can leave in
            ' txtFullPath.
            If (txtFullPath.Text > "") And _
                        (txtFullPath.Text <> "[Folder Unavailable]") And _
                        (txtFullPath.Text <> "My Computer") And _
                        (txtFullPath.Text <> "Recycle Bin") And _
                        (txtFullPath.Text <> "My Network Places") Then
                ' Ensures exactly one trailing backslash, e.g. "C:\Mail" becomes "C:\Mail\" while
                ' "C:\" stays as it is.
                If txtFullPath.Text.Substring(Len(txtFullPath.Text) - 1, 1) <> "\" Then
                    strFullPath = txtFullPath.Text & "\"
                Else
                    strFullPath = txtFullPath.Text
                End If

                ' The limit is checked after the backslash is added, so a path exactly PathLength
                ' long without a trailing backslash is rejected.
                If Len(strFullPath) <= PathLength Then

                    ' If neither option is checked, no branch runs and nothing is saved, with no
                    ' message.
                    If optSaveSelected.Checked Then
                        'Save highlighted messages
                        Me.Enabled = False
                        Connect.SaveSelectedMessages(strFullPath, pubFileNameFormat, pubSaveOptions)
                    ElseIf optSaveEntireFolder.Checked Then
                        'Save the entire folder
                        Me.Enabled = False
                        Connect.SaveEntireFolder(strFullPath, pubFileNameFormat, pubSaveOptions, cbIncSubfolders.Checked)
                    End If
                Else

                    MsgBox("Sorry the path name is too long. Must be " & PathLength.ToString & " characters or less.", MsgBoxStyle.Exclamation, "WelsaLio")
                End If
            Else
                MsgBox("You must select a valid save location.", MsgBoxStyle.Exclamation, "WelsaLio")
            End If
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

#Region " Radio Buttons "
    Private Sub optSaveSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSaveSelected.Click
    End Sub

    ''' <summary>
    ''' The Focused test limits this to a user change. CheckedChanged fires on both check and
    ''' uncheck, so testing Checked warns trial licences only for the newly checked option.
    ''' </summary>
    Private Sub optSaveSelected_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSaveSelected.CheckedChanged
        Try
            If optSaveSelected.Focused Then
                modTrace.SafeTracer("")
                If pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Trial Then
                    If optSaveSelected.Checked Then
                        MsgBox("This feature is available with all Licenses")
                    End If
                End If
            End If
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fires for both checking and unchecking, so the subfolder box follows the entire-folder
    ''' option both ways, including changes made by code.
    ''' </summary>
    Private Sub optSaveEntireFolder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSaveEntireFolder.CheckedChanged
        Try
            modTrace.SafeTracer("")

            Dim rb As RadioButton = CType(sender, RadioButton)
            If rb.Checked Then
                cbIncSubfolders.Enabled = True
            Else
                cbIncSubfolders.Enabled = False
            End If
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub optSaveEntireFolder_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles optSaveEntireFolder.MouseDown

    End Sub

    ''' <summary>
    ''' Uses Click, so trial licences also see the message when clicking an option that is already
    ''' checked.
    ''' </summary>
    Private Sub optSaveEntireFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSaveEntireFolder.Click
        Try
            modTrace.SafeTracer("")
            If pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Trial Then
                If optSaveEntireFolder.Checked Then
                    MsgBox("This feature is available with all Licenses")
                End If
            End If
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try

    End Sub

#Region " Checkbox "
    Private Sub cbOverrideDefaultSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbOverrideDefaultSettings.Click
    End Sub

    Private Sub cbOverrideDefaultSettings_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cbOverrideDefaultSettings.MouseDown
    End Sub

    ''' <summary>
    ''' A user toggle is saved by SaveOptions both to pubSaveOptions.blnOverrideDefault and to the
    ''' OverrideDefault setting.
    ''' </summary>
    Private Sub cbOverrideDefaultSettings_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbOverrideDefaultSettings.CheckedChanged
        Try
            If cbOverrideDefaultSettings.Focused Then
                Call SaveOptions()
            End If
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub
#End Region

#End Region

#Region " Control Methods "
    ''' <summary>
    ''' Called with True when a real favourite is selected and with False when none is; Save
    ''' Messages and Edit follow flag directly.
    ''' </summary>
    Private Sub EnableFavouriteButtons(ByVal flag As Boolean)
        ' Remove stays off while save settings are locked, as LockSaveSettings leaves it.
        cmdRemoveFavourite.Enabled = flag And Not SaveSettingsLocked
        cmdSaveMessages.Enabled = flag
        cmdEditFavourite.Enabled = flag
    End Sub
#End Region

#End Region

End Class
