' Manages per-folder save settings held in the dsConfiguredFolders DataSet and shows them in the
' dialog. The DataSet has a ConfiguredFolder table with one row per folder ID, a nested Fields
' table listing each folder's file-name fields, and a nested Status table holding each field's
' checked flag. UpdateConfiguredFolderColumns adds any missing columns and tables and then calls
' SetMFRelations to link the three tables. UpdateConfiguredFolders fills empty values in one
' folder row, seeds default fields and writes the set to XML. PopulateMFSettings loads a folder's
' stored settings into the controls, SetMFDefaultOptions loads the global pubSaveOptions and
' pubFileNameFormat values, and MFEnableControls enables control groups from the selected tree
' node's icon. The relations must exist before PopulateMFSettings reads child rows by relation
' name, so UpdateConfiguredFolderColumns has to run first.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Outlook
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Configuration
Imports System.Runtime.InteropServices
Imports System.IO


Partial Public Class CdlgMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the ConfiguredFolder row whose FolderID equals strEntryId and gives every DBNull
    ''' setting a default value. If that folder has no Fields rows, it adds six field/status pairs,
    ''' each checked True. Only the first matching row is used. When no row matches, nothing changes
    ''' and nothing is written. Any exception goes to SafeTracerEx and is not rethrown.
    ''' </summary>
    Private Sub UpdateConfiguredFolders(ByVal strEntryId As String)
        Try
            SafeTracer("")
            Dim rows As DataRow() = dsConfiguredFolders.Tables("ConfiguredFolder").Select("FolderID = '" + strEntryId + "'")
            If rows.Length > 0 Then
                'Set defaults for the XML file if they are not populated
                'These are the new settings added to V2
                If TypeOf (rows(0).Item("UseDefaultOptions")) Is DBNull Then
                    ' Defaults are stored as strings because the columns added by
                    ' UpdateConfiguredFolderColumns are untyped, and PopulateMFSettings turns them
                    ' back with CBool and CInt. The Truncate and Overwrite groups default to Ask.
                    ' This matches SetMFDefaultOptions, where Ask is checked when none of the
                    ' other flags is set.
                    rows(0).Item("UseDefaultOptions") = "False"
                End If
                If TypeOf (rows(0).Item("FileFormatDelimiter")) Is DBNull Then
                    rows(0).Item("FileFormatDelimiter") = "-"
                End If
                If TypeOf (rows(0).Item("FileFormatDateFormat")) Is DBNull Then
                    rows(0).Item("FileFormatDateFormat") = "yyyy MM dd HH mm ss"
                End If
                If TypeOf (rows(0).Item("FileFormatUserText")) Is DBNull Then
                    rows(0).Item("FileFormatUserText") = ""
                End If
                If TypeOf (rows(0).Item("TruncateAlways")) Is DBNull Then
                    rows(0).Item("TruncateAlways") = "False"
                End If
                If TypeOf (rows(0).Item("TruncateNever")) Is DBNull Then
                    rows(0).Item("TruncateNever") = "False"
                End If
                If TypeOf (rows(0).Item("TruncateAsk")) Is DBNull Then
                    rows(0).Item("TruncateAsk") = "True"
                End If
                If TypeOf (rows(0).Item("OverwriteAlways")) Is DBNull Then
                    rows(0).Item("OverwriteAlways") = "False"
                End If
                If TypeOf (rows(0).Item("OverwriteNever")) Is DBNull Then
                    rows(0).Item("OverwriteNever") = "False"
                End If
                If TypeOf (rows(0).Item("OverwriteAsk")) Is DBNull Then
                    rows(0).Item("OverwriteAsk") = "True"
                End If
                If TypeOf (rows(0).Item("SaveAllCopy")) Is DBNull Then
                    rows(0).Item("SaveAllCopy") = "False"
                End If
                If TypeOf (rows(0).Item("DeleteMail")) Is DBNull Then
                    rows(0).Item("DeleteMail") = "False"
                End If
                If TypeOf (rows(0).Item("SaveAsType")) Is DBNull Then
                    ' SaveAsType and SaveAttachments hold combo-box indexes, so "0" selects the
                    ' first entry of cbMFSaveAsType and cbMFSaveAttachments when
                    ' PopulateMFSettings applies CInt.
                    rows(0).Item("SaveAsType") = "0"
                End If
                If TypeOf (rows(0).Item("SaveAttachments")) Is DBNull Then
                    rows(0).Item("SaveAttachments") = "0"
                End If
                ' ChildRelations(0) of Tables(0) is the ConfiguredFolder_Fields relation built by
                ' SetMFRelations, so its ChildTable is the Fields table. The lookup therefore
                ' depends on that relation being the first child relation.
                Dim rowsField As DataRow() = dsConfiguredFolders.Tables(0).ChildRelations(0).ChildTable.Select("FolderID = '" + strEntryId + "'")


                ' Each field gets a Fields row and a Status row with the same FolderID and Name,
                ' because Fields_Status joins them on that column pair. A field without its Status
                ' row would have no checked flag for PopulateMFSettings to read.
                If rowsField.Length = 0 Then
                    'Determine if the message folder has been added (upgrading from V1 to V2)
                    Dim fields As DataRow = dsConfiguredFolders.Tables("Fields").NewRow
                    fields("FolderID") = rows(0).Item("FolderID")
                    fields("Name") = "Date"
                    dsConfiguredFolders.Tables("Fields").Rows.Add(fields)
                    Dim status As DataRow = dsConfiguredFolders.Tables("Status").NewRow
                    status("Name") = "Date"
                    status("Checked") = "True"
                    status("FolderID") = rows(0).Item("FolderID")
                    dsConfiguredFolders.Tables("Status").Rows.Add(status)

                    fields = dsConfiguredFolders.Tables("Fields").NewRow
                    fields("FolderID") = rows(0).Item("FolderID")
                    fields("Name") = "From"
                    dsConfiguredFolders.Tables("Fields").Rows.Add(fields)
                    status = dsConfiguredFolders.Tables("Status").NewRow
                    status("Name") = "From"
                    status("Checked") = "True"
                    status("FolderID") = rows(0).Item("FolderID")
                    dsConfiguredFolders.Tables("Status").Rows.Add(status)

                    fields = dsConfiguredFolders.Tables("Fields").NewRow
                    fields("FolderID") = rows(0).Item("FolderID")
                    fields("Name") = "To"
                    dsConfiguredFolders.Tables("Fields").Rows.Add(fields)
                    status = dsConfiguredFolders.Tables("Status").NewRow
                    status("Name") = "To"
                    status("Checked") = "True"
                    status("FolderID") = rows(0).Item("FolderID")
                    dsConfiguredFolders.Tables("Status").Rows.Add(status)

                    fields = dsConfiguredFolders.Tables("Fields").NewRow
                    fields("FolderID") = rows(0).Item("FolderID")
                    fields("Name") = "Subject"
                    dsConfiguredFolders.Tables("Fields").Rows.Add(fields)
                    status = dsConfiguredFolders.Tables("Status").NewRow
                    status("Name") = "Subject"
                    status("Checked") = "True"
                    status("FolderID") = rows(0).Item("FolderID")
                    dsConfiguredFolders.Tables("Status").Rows.Add(status)

                    fields = dsConfiguredFolders.Tables("Fields").NewRow
                    fields("FolderID") = rows(0).Item("FolderID")
                    fields("Name") = "User defined"
                    dsConfiguredFolders.Tables("Fields").Rows.Add(fields)
                    status = dsConfiguredFolders.Tables("Status").NewRow
                    status("Name") = "User defined"
                    status("Checked") = "True"
                    status("FolderID") = rows(0).Item("FolderID")
                    dsConfiguredFolders.Tables("Status").Rows.Add(status)

                    fields = dsConfiguredFolders.Tables("Fields").NewRow
                    fields("FolderID") = rows(0).Item("FolderID")
                    fields("Name") = "Attachment Filename"
                    dsConfiguredFolders.Tables("Fields").Rows.Add(fields)
                    status = dsConfiguredFolders.Tables("Status").NewRow
                    status("Name") = "Attachment Filename"
                    status("Checked") = "True"
                    status("FolderID") = rows(0).Item("FolderID")
                    dsConfiguredFolders.Tables("Status").Rows.Add(status)

                End If
                ' AcceptChanges marks every pending row as unchanged before saving. Because both
                ' relations are Nested, WriteXml writes Fields elements inside their folder
                ' element and Status elements inside their field element.
                dsConfiguredFolders.AcceptChanges()
                ' The same file is rewritten by AddMFField, so both paths must keep using
                ' ConfigPath with the same file name.
                dsConfiguredFolders.WriteXml(ConfigPath + "\WelsaLioConfiguredFolders.xml")
            End If
        Catch exp As System.Exception
            SafeTracerEx(exp.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Brings the schema of Tables(0) up to date by adding each missing setting column with no type
    ''' given, which makes it a string column. It creates empty Fields and Status tables when Fields
    ''' is absent and then rebuilds the relations. Repeated calls add nothing that already exists.
    ''' </summary>
    Private Sub UpdateConfiguredFolderColumns()
        Try
            SafeTracer("")
            ' Comparison binds tighter than Not in VB, so this reads Not (Contains(...) = True)
            ' and adds the column only when it is missing.
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("UseDefaultOptions") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("UseDefaultOptions")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("FileFormatDelimiter") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("FileFormatDelimiter")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("FileFormatDateFormat") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("FileFormatDateFormat")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("FileFormatUserText") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("FileFormatUserText")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("TruncateAlways") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("TruncateAlways")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("TruncateNever") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("TruncateNever")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("TruncateAsk") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("TruncateAsk")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("OverwriteAlways") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("OverwriteAlways")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("OverwriteAsk") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("OverwriteAsk")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("OverwriteNever") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("OverwriteNever")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("SaveAllCopy") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("SaveAllCopy")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("DeleteMail") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("DeleteMail")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("SaveAsType") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("SaveAsType")
            End If
            If Not dsConfiguredFolders.Tables(0).Columns.Contains("SaveAttachments") = True Then
                dsConfiguredFolders.Tables(0).Columns.Add("SaveAttachments")
            End If
            'Create empty table for subfolder addition if data doesn't exist (Version 4 upgrade)
            If dsConfiguredFolders.Tables("Fields") Is Nothing Then
                ' Status gets FolderID and Name columns of the same string type as Fields, so
                ' SetMFRelations can pair the two tables on that two-column key.
                Dim tableField As DataTable = dsConfiguredFolders.Tables.Add("Fields")
                tableField.Columns.Add("FolderID", Type.GetType("System.String"))
                tableField.Columns.Add("Name", Type.GetType("System.String"))
                Dim tableStatus As DataTable = dsConfiguredFolders.Tables.Add("Status")
                tableStatus.Columns.Add("Name", Type.GetType("System.String"))
                tableStatus.Columns.Add("Checked", Type.GetType("System.String"))
                tableStatus.Columns.Add("FolderID", Type.GetType("System.String"))
            End If
            ' The relations are rebuilt after the schema pass because PopulateMFSettings and
            ' UpdateConfiguredFolders reach child rows through them.
            SetMFRelations()
        Catch exp As System.Exception
            SafeTracerEx(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes and re-adds two relations: ConfiguredFolder_Fields on FolderID, and Fields_Status on
    ''' the pair (FolderID, Name). Both pass False for createConstraints, so no unique or
    ''' foreign-key constraints are added and duplicate or orphan rows are accepted. Both are
    ''' Nested, which shapes the XML that WriteXml produces.
    ''' </summary>
    Private Sub SetMFRelations()
        Try
            SafeTracer("")
            Dim r As DataRelation
            ' Looking a relation up by name returns Nothing when it is absent, so Remove runs only
            ' for an existing relation. Adding a second relation with the same name would throw.
            r = dsConfiguredFolders.Tables(0).ChildRelations("ConfiguredFolder_Fields")
            If Not r Is Nothing Then
                dsConfiguredFolders.Tables(0).ChildRelations.Remove("ConfiguredFolder_Fields")
            End If
            r = dsConfiguredFolders.Tables(0).ChildRelations.Add("ConfiguredFolder_Fields", dsConfiguredFolders.Tables("ConfiguredFolder").Columns("FolderID"), dsConfiguredFolders.Tables("Fields").Columns("FolderID"), False)
            r.Nested = True

            ' Dim pk(1) makes a two-element array, indexes 0 and 1, one slot per key column. Order
            ' matters: FolderID pairs with FolderID and Name with Name.
            Dim pk(1) As DataColumn
            Dim fk(1) As DataColumn
            pk(0) = dsConfiguredFolders.Tables("Fields").Columns("FolderID")
            pk(1) = dsConfiguredFolders.Tables("Fields").Columns("Name")
            fk(0) = dsConfiguredFolders.Tables("Status").Columns("FolderID")
            fk(1) = dsConfiguredFolders.Tables("Status").Columns("Name")
            ' The lookup uses the DataSet-wide Relations collection, while the removal goes
            ' through the Fields table's ChildRelations. Both collections hold the same relation
            ' object.
            r = dsConfiguredFolders.Relations("Fields_Status")
            If Not r Is Nothing Then
                dsConfiguredFolders.Tables(0).ChildRelations(0).ChildTable.ChildRelations.Remove("Fields_Status")
            End If
            r = dsConfiguredFolders.Tables(0).ChildRelations(0).ChildTable.ChildRelations.Add("Fields_Status", pk, fk, False)
            r.Nested = True
        Catch exp As System.Exception
            SafeTracerEx(exp.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the mapped-folder controls from global settings: the file-name format from
    ''' pubFileNameFormat, the save behaviour from pubSaveOptions, and the field list from the first
    ''' table of Connect.appSettings.dsFormatFields. The use-defaults box is always cleared.
    ''' </summary>
    Private Sub SetMFDefaultOptions()

        Dim fldValue As Boolean
        Dim fldName As String
        Dim I As Integer
        Try
            SafeTracer("")

            cbUseDefaultOptions.Checked = False 'The default option is to NOT use defaults

            cboMFDelimiter.Text = pubFileNameFormat.delimiter
            cboMFDateFormat.Text = pubFileNameFormat.dateFormat
            txtMFDefaultUserText.Text = pubFileNameFormat.userText

            radMFTruncateAlways.Checked = pubSaveOptions.blnTruncateAlways
            radMFTruncateNever.Checked = pubSaveOptions.blnTruncateNever
            ' Ask is derived rather than stored. For example, with blnTruncateAlways False and
            ' blnTruncateNever False, Not (False Or False) gives True, so Ask is checked. The
            ' Overwrite group does the same over three flags.
            radMFTruncateAsk.Checked = Not ((pubSaveOptions.blnTruncateAlways Or pubSaveOptions.blnTruncateNever))

            radMFOverwriteAlways.Checked = pubSaveOptions.blnOverwriteAlways
            radMFOverwriteNever.Checked = pubSaveOptions.blnOverwriteNever
            radMFOverwriteSaveCopy.Checked = pubSaveOptions.blnSaveAllCopy
            radMFOverwriteAsk.Checked = Not ((pubSaveOptions.blnOverwriteAlways Or pubSaveOptions.blnOverwriteNever Or pubSaveOptions.blnSaveAllCopy))

            chkMFDeleteMail.Checked = pubSaveOptions.blnDeleteMessage
            ' saveAsType and saveAttachments are used directly as list indexes. A value outside a
            ' combo's range throws into the Catch, and the field list below is then not refilled.
            cbMFSaveAsType.SelectedIndex = pubSaveOptions.saveAsType
            cbMFSaveAttachments.SelectedIndex = pubSaveOptions.saveAttachments

            lstMFFileOptions.Items.Clear()

            ' Each row's Name becomes an item and its Checked value sets the checkbox. CBool
            ' accepts text such as "True" or "False" and throws on other text.
            For I = 0 To Connect.appSettings.dsFormatFields.Tables(0).Rows.Count - 1
                fldName = Connect.appSettings.dsFormatFields.Tables(0).Rows(I).Item("Name").ToString
                fldValue = CBool(Connect.appSettings.dsFormatFields.Tables(0).Rows(I).Item("Checked"))
                lstMFFileOptions.Items.Add(fldName, fldValue)
            Next

        Catch exp As System.Exception
            SafeTracerEx(exp.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the stored settings for folder strEntryId into the controls and returns its
    ''' ConfiguredPath. It returns "" when the folder has no row or when an exception occurs before
    ''' the path is read. Fields are reached through ConfiguredFolder_Fields and their checked flags
    ''' through Fields_Status, so SetMFRelations must already have run.
    ''' </summary>
    Private Function PopulateMFSettings(ByVal strEntryId As String) As String
        'Populates the message format controls from the XML file
        Dim rowsField() As DataRow
        Dim rowsStatus() As DataRow
        Dim rowsConfiguredFolder() As DataRow
        Dim strpath As String = ""
        Dim blnHasAttachField As Boolean
        Dim fldChecked As Boolean
        Dim fldName As String
        Dim I As Integer
        Try
            SafeTracer("EntryId = " + strEntryId)

            rowsConfiguredFolder = dsConfiguredFolders.Tables(0).Select("FolderID = '" + strEntryId + "'")
            If rowsConfiguredFolder.Length > 0 Then
                ' GetFolderFromID only feeds the trace text. If the ID cannot be resolved, it
                ' throws here and the whole load is skipped, returning "".
                SafeTracer("FolderPath = " + Connect.objNS.GetFolderFromID(strEntryId).FolderPath)
                ' CBool on a DBNull value throws, so this relies on UpdateConfiguredFolders having
                ' filled the defaults for this folder.
                cbUseDefaultOptions.Checked = CBool(rowsConfiguredFolder(0).Item("UseDefaultOptions"))
                strpath = rowsConfiguredFolder(0).Item("ConfiguredPath").ToString

                cboMFDelimiter.Text = rowsConfiguredFolder(0).Item("FileFormatDelimiter").ToString
                cboMFDateFormat.Text = rowsConfiguredFolder(0).Item("FileFormatDateFormat").ToString
                txtMFDefaultUserText.Text = rowsConfiguredFolder(0).Item("FileFormatUserText").ToString

                radMFTruncateAlways.Checked = CBool(rowsConfiguredFolder(0).Item("TruncateAlways"))
                radMFTruncateNever.Checked = CBool(rowsConfiguredFolder(0).Item("TruncateNever"))
                radMFTruncateAsk.Checked = CBool(rowsConfiguredFolder(0).Item("TruncateAsk"))

                radMFOverwriteAlways.Checked = CBool(rowsConfiguredFolder(0).Item("OverwriteAlways"))
                radMFOverwriteNever.Checked = CBool(rowsConfiguredFolder(0).Item("OverwriteNever"))
                radMFOverwriteAsk.Checked = CBool(rowsConfiguredFolder(0).Item("OverwriteAsk"))
                radMFOverwriteSaveCopy.Checked = CBool(rowsConfiguredFolder(0).Item("SaveAllCopy"))

                chkMFDeleteMail.Checked = CBool(rowsConfiguredFolder(0).Item("DeleteMail"))
                ' Values are combo indexes stored as text; for example "1" selects the second
                ' entry.
                cbMFSaveAsType.SelectedIndex = CInt(rowsConfiguredFolder(0).Item("SaveAsType"))
                cbMFSaveAttachments.SelectedIndex = CInt(rowsConfiguredFolder(0).Item("SaveAttachments"))

                ' GetChildRows returns an empty array when a folder has no fields. The loop then
                ' runs zero times, blnHasAttachField stays False, and Attachment Filename is
                ' added.
                rowsField = rowsConfiguredFolder(0).GetChildRows("ConfiguredFolder_Fields")

                lstMFFileOptions.Items.Clear()
                blnHasAttachField = False

                If Not rowsField Is Nothing Then

                    For I = 0 To rowsField.Length - 1 'Load the items into the list from the XML file adding a True/False flag to indicate if the checkbox should be checked
                        fldName = rowsField(I).Item("Name").ToString
                        ' Each field is expected to have one Status row, matched on both FolderID
                        ' and Name.
                        rowsStatus = rowsField(I).GetChildRows("Fields_Status")
                        If Not rowsStatus Is Nothing Then
                            ' Only the first Status row is read. A field with no Status row gets
                            ' an empty array here, so indexing 0 throws and the load stops in the
                            ' Catch.
                            fldChecked = CBool(rowsStatus(0).Item("Checked").ToString)
                            lstMFFileOptions.Items.Add(fldName, fldChecked)
                            ' The User defined field's checked state controls whether the user
                            ' text box can be edited, so text can be entered only when that field
                            ' is part of the file name.
                            If fldName = "User defined" Then
                                If fldChecked = True Then
                                    txtMFDefaultUserText.Enabled = True
                                Else
                                    txtMFDefaultUserText.Enabled = False
                                End If
                            End If
                            If fldName = "Attachment Filename" Then
                                blnHasAttachField = True
                            End If
                        End If
                    Next

                    ' A folder stored without an Attachment Filename field gets it appended,
                    ' checked, at the end of the list. It is saved to XML at once.
                    If Not blnHasAttachField Then
                        AddMFField("Attachment Filename", True, rowsConfiguredFolder(0))
                    End If
                End If
            Else
                strpath = ""

            End If
        Catch exp As System.Exception
            SafeTracerEx(exp.Message)
        End Try

        Return strpath
    End Function

    ''' <summary>
    ''' Adds a Fields row and its paired Status row for folderRow, writes the whole DataSet to XML,
    ''' and appends the item to lstMFFileOptions. There is no Try block, so exceptions go to the
    ''' caller. The Boolean blnChecked is stored as text in the string Checked column, for example
    ''' "True".
    ''' </summary>
    Private Sub AddMFField(ByVal strField As String, ByVal blnChecked As Boolean, ByVal folderRow As DataRow)
        Dim rowsField As DataRow
        Dim rowsStatus As DataRow

        rowsField = dsConfiguredFolders.Tables("Fields").NewRow
        rowsField("FolderID") = folderRow.Item("FolderID")
        rowsField("Name") = strField
        dsConfiguredFolders.Tables("Fields").Rows.Add(rowsField)
        rowsStatus = dsConfiguredFolders.Tables("Status").NewRow
        rowsStatus("Name") = strField
        rowsStatus("Checked") = blnChecked
        rowsStatus("FolderID") = folderRow.Item("FolderID")
        dsConfiguredFolders.Tables("Status").Rows.Add(rowsStatus)

        ' Rows added here are written without a preceding AcceptChanges; WriteXml writes current
        ' values either way.
        dsConfiguredFolders.WriteXml(ConfigPath + "\WelsaLioConfiguredFolders.xml")
        lstMFFileOptions.Items.Add(strField, blnChecked)

    End Sub

    ''' <summary>
    ''' Works out a MappedFolderState from the selected node's icon and lets action override it. A
    ''' checked cbUseDefaultOptions then forces UseDefault, and the method enables control groups
    ''' for the final state. blnMappedFlag decides the button outcome: either the clear button is
    ''' enabled and the set-path timer stopped, or the clear button is disabled and the timer
    ''' started.
    ''' </summary>
    Private Sub MFEnableControls(Optional ByVal action As MFDlgAction = MFDlgAction.None)
        'Check the current state of the selected node
        Dim NodeState As MappedFolderState
        Dim blnMapped As Boolean = True
        Dim blnMappedFlag As Boolean = False

        Try
            SafeTracer("action = " & action.ToString)
            If Not trvConfiguredFolders.SelectedNode Is Nothing Then
                ' The two Current icons mean Mapped and set the flag. NotMapped and DefaultOptions
                ' mean NotMapped. Any other icon is treated as NotSelected.
                Select Case trvConfiguredFolders.SelectedNode.ImageIndex
                    Case FolderListIcon.NotMapped
                        NodeState = MappedFolderState.NotMapped
                    Case FolderListIcon.NotMappedCurrent
                        blnMappedFlag = True
                        NodeState = MappedFolderState.Mapped
                    Case FolderListIcon.DefaultOptions
                        NodeState = MappedFolderState.NotMapped
                    Case FolderListIcon.DefaultOptionsCurrent
                        blnMappedFlag = True
                        NodeState = MappedFolderState.Mapped
                    Case Else
                        NodeState = MappedFolderState.NotSelected
                End Select
            Else
                NodeState = MappedFolderState.NotSelected
            End If


            'Handle the change in state from previous node and the current node setting
            Select Case action
                Case MFDlgAction.SetSavePath
                    blnMappedFlag = True

                    cbUseDefaultOptions.Enabled = True
                    NodeState = MappedFolderState.Mapped
                Case MFDlgAction.UseDefaultOptions
                    ' UseDefaultOptions promotes the state to Mapped only when the path label
                    ' shows a real path. With "Not Configured", the icon-derived state stays.
                    If Not lblMappedPath.Text.Equals("Not Configured") Then
                        NodeState = MappedFolderState.Mapped
                    End If

                Case MFDlgAction.ClearSettings
                    blnMappedFlag = False

                    NodeState = MappedFolderState.NotMapped
            End Select

            ' The checked box overrides everything above. For example, SetSavePath with the box
            ' checked ends as UseDefault, but blnMappedFlag is still True from SetSavePath, so the
            ' clear button stays enabled.
            If cbUseDefaultOptions.Checked = True Then
                NodeState = MappedFolderState.UseDefault
            End If

            Select Case NodeState
                Case MappedFolderState.NotMapped
                    grpMappedFolderOpts.Enabled = True
                    cbUseDefaultOptions.Enabled = False
                    grpMFFileNameFields.Enabled = False
                    grpMFMessageOptions.Enabled = False
                    grpMFOptions.Enabled = False
                    cbCurrentFolder.Enabled = False
                Case MappedFolderState.Mapped
                    blnMappedFlag = True

                    grpMappedFolderOpts.Enabled = True
                    cbUseDefaultOptions.Enabled = True
                    grpMFFileNameFields.Enabled = True
                    grpMFMessageOptions.Enabled = True
                    grpMFOptions.Enabled = True
                    cbCurrentFolder.Enabled = True
                Case MappedFolderState.NotSelected
                    blnMappedFlag = False
                    SetSavePathButtonState(False)
                    grpMappedFolderOpts.Enabled = False
                    cbCurrentFolder.Enabled = False
                Case MappedFolderState.UseDefault
                    grpMappedFolderOpts.Enabled = True
                    cbUseDefaultOptions.Enabled = True
                    grpMFFileNameFields.Enabled = False
                    grpMFMessageOptions.Enabled = False
                    grpMFOptions.Enabled = False
                    cbCurrentFolder.Enabled = True
                Case MappedFolderState.UseDefaultAll
                    grpMappedFolderOpts.Enabled = True
                    cbUseDefaultOptions.Enabled = False
                    grpMFFileNameFields.Enabled = False
                    grpMFMessageOptions.Enabled = False
                    grpMFOptions.Enabled = False
                    cbCurrentFolder.Enabled = True
            End Select

            ' Worked cases: an icon of NotMappedCurrent gives Mapped and the flag is True, so the
            ' clear button is enabled, the timer stopped and the button image reset. An icon of
            ' NotMapped with no action gives NotMapped and the flag is False, so the clear button
            ' is disabled and the timer started.
            If blnMappedFlag = True Then
                cmdClearSavePath.Enabled = True
                SetSavePathButtonState(False)
                Exit Sub
            End If

            If NodeState <> MappedFolderState.NotSelected Then
                cmdClearSavePath.Enabled = False
                ' The timer is started only when it is not already running.
                If SetSavePathTimer.Enabled = False Then
                    SetSavePathButtonState(True)
                End If
            End If

        Catch exp As System.Exception
            SafeTracerEx(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' True starts SetSavePathTimer. False stops it and resets cmdSetSavePath's ImageIndex to
    ''' ImageIndexEnum.SetSavePath, so the button shows its normal image whatever image it had
    ''' before.
    ''' </summary>
    Private Sub SetSavePathButtonState(ByVal state As Boolean)
        Try
            SafeTracer("state = " & state.ToString)
            If state = True Then
                SafeTracer("Starting SetSavePathTimer")
                SetSavePathTimer.Start()
            Else
                SafeTracer("Stopping SetSavePathTimer")
                SetSavePathTimer.Stop()
                cmdSetSavePath.ImageIndex = ImageIndexEnum.SetSavePath
            End If
        Catch exp As System.Exception
            SafeTracerEx(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Walks every top-level folder of the MAPI namespace recursively and then fills the configured
    ''' folders with the routine that matches the licence type. It sets ImportStatus to 1 in the
    ''' first program-settings row and saves that file. ImportStatusEnum.Done is returned on every
    ''' path, including after a caught exception.
    ''' </summary>
    Private Function ImportV4() As ImportStatusEnum

        Try
            SafeTracer("")

            Dim ns As Outlook.NameSpace = objApplication.GetNamespace("MAPI")
            For Each objFolder As MAPIFolder In ns.Folders
                ListMailFolders(objFolder)
            Next
            ' Pro and Remote licences use PopulateConfiguredFoldersPro; every other licence type
            ' uses PopulateConfiguredFolders.
            Select Case pubRegData.mLicenceType.value
                Case CRegistration.LicenseTypeEnum.Pro, CRegistration.LicenseTypeEnum.Remote
                    PopulateConfiguredFoldersPro()
                Case Else
                    PopulateConfiguredFolders()
            End Select
            'Set DB status to new version
            Connect.appSettings.dsProgramSettings.Tables(0).Rows(0).Item("ImportStatus") = 1
            Connect.appSettings.dsProgramSettings.WriteXml(ConfigPath + "\WelsaLioSettings.xml")
        Catch exp As System.Exception
            SafeTracerEx(exp.Message)
        End Try
        Return ImportStatusEnum.Done

    End Function

    ''' <summary>
    ''' Depth-first walk over one folder tree. For a mail or post folder it looks up the EntryID in
    ''' the INI "folders" section. If a path is found and no ConfiguredFolder row has that ID, it
    ''' passes the folder to AddToConfiguredFolders, then recurses into the subfolders. A folder of
    ''' another item type is skipped together with all of its subfolders. An exception in one folder
    ''' is caught in that call, so the parent's loop goes on to the next sibling.
    ''' </summary>
    Private Sub ListMailFolders(ByVal objFolder As MAPIFolder)
        Dim j As Integer
        Dim cFolder As String = ""
        Dim strMappedPath As String
        Dim rowsConfiguredFolder() As DataRow
        Try
            SafeTracer("")

            If Not objFolder Is Nothing Then
                If objFolder.DefaultItemType = OlItemType.olMailItem Or objFolder.DefaultItemType = OlItemType.olPostItem Then
                    strMappedPath = readINI(objFolder.EntryID, "folders")
                    ' Existing rows are left alone, so running the import twice adds no duplicate
                    ' folder rows.
                    If strMappedPath.Length > 0 Then
                        rowsConfiguredFolder = dsConfiguredFolders.Tables(0).Select("FolderID = '" + objFolder.EntryID + "'")
                        If rowsConfiguredFolder.Length <= 0 Then
                            AddToConfiguredFolders(objFolder.EntryID, objFolder.Name, strMappedPath)
                        End If
                    End If
                    ' Outlook's Folders collection is indexed from 1, so the loop runs from 1 to
                    ' Count.
                    For j = 1 To objFolder.Folders.Count
                        ListMailFolders(objFolder.Folders.Item(j))
                    Next
                End If

            End If

        Catch exp As System.Exception
            SafeTracerEx(exp.Message)
        End Try
    End Sub

#Region " MAPI Functions "
    ''' <summary>
    ''' Moves the selected lstFileOptions item down one place by removing it and inserting it again,
    ''' keeping its checked state and selection, then calls SaveOptions. For example, with 6 items,
    ''' index 2 moves to 3, while index 5 (the last) or -1 (no selection) does nothing.
    ''' </summary>
    Private Sub cmdMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveDown.Click
        Dim index As Integer
        Dim strItem As String
        Dim fldCheck As Boolean
        Try
            SafeTracer("")
            index = lstFileOptions.SelectedIndex
            If index >= 0 And index < (lstFileOptions.Items.Count - 1) Then

                ' The text and checked state are read before RemoveAt, because removing the item
                ' discards its checked state.
                strItem = lstFileOptions.SelectedItem.ToString
                fldCheck = lstFileOptions.GetItemChecked(index)
                lstFileOptions.Items.RemoveAt(index)

                lstFileOptions.Items.Insert(index + 1, strItem)
                lstFileOptions.SetItemChecked(index + 1, fldCheck)
                lstFileOptions.SetSelected(index + 1, True)
                SaveOptions()
            End If

        Catch exp As System.Exception
            SafeTracerEx(exp.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of the move-down handler. Index 0 or -1 does nothing, and for example index 3 moves
    ''' to 2. SelectedIndex is read before the Try, so it is outside the handler's Catch.
    ''' </summary>
    Private Sub cmdMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveUp.Click
        Dim strItem As String
        Dim fldCheck As Boolean
        Dim index As Integer
        index = lstFileOptions.SelectedIndex
        Try
            SafeTracer("")
            If index > 0 And index <= lstFileOptions.Items.Count - 1 Then

                strItem = lstFileOptions.SelectedItem.ToString
                fldCheck = lstFileOptions.GetItemChecked(index)
                lstFileOptions.Items.RemoveAt(index)

                lstFileOptions.Items.Insert(index - 1, strItem)
                lstFileOptions.SetItemChecked(index - 1, fldCheck)
                lstFileOptions.SetSelected(index - 1, True)
                SaveOptions()
            End If

        Catch exp As System.Exception
            SafeTracerEx(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Records checked states at click time in blnDateWasChecked and blnItemWasChecked.
    ''' blnDateWasChecked changes only when the current item text is Date and otherwise keeps its
    ''' earlier value. With no item selected, SelectedIndex is -1, GetItemChecked throws, and the
    ''' handler ends in the Catch.
    ''' </summary>
    Private Sub lstFileOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFileOptions.Click
        Dim index As Integer
        Dim lstOptions As CheckedListBox
        Try
            SafeTracer("")
            If lstFileOptions.Text.Equals("Date") Then
                index = lstFileOptions.Items.IndexOf("Date")

                If lstFileOptions.GetItemChecked(index) = True Then
                    blnDateWasChecked = True
                Else
                    blnDateWasChecked = False
                End If
            End If

            ' This handler is bound only to lstFileOptions, so sender is that same list and the
            ' cast cannot select a different control.
            lstOptions = CType(sender, CheckedListBox)

            If lstFileOptions.GetItemChecked(lstOptions.SelectedIndex) = True Then
                blnItemWasChecked = True
            Else
                blnItemWasChecked = False
            End If
        Catch exp As System.Exception
            SafeTracerEx(exp.Message)
        End Try
    End Sub


#End Region
End Class
