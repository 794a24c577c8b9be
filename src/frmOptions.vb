''' <summary>
''' Lets the user edit message-saving and file-name format options on private copies of two settings
''' DataSets, which the caller reads back through the public fields. The constructor fills the
''' controls from the copies, settings first and format fields second. User edits then call
''' SaveOptions, which writes the current state of all the controls back into the copies. Change
''' handlers on text boxes and combo boxes save only while their control has focus, so values set in
''' code during loading do not trigger a save. The Click and MouseUp handlers on the field list
''' share two flags to detect whether a click actually changed an item's check mark.
''' </summary>
Public Class frmOptions
    ''' <summary>
    ''' Format field rows, with column 0 the field name and column 1 its checked flag; SaveOptions
    ''' rebuilds them in list order.
    ''' </summary>
    Public mdsFormatFields As DataSet
    ''' <summary>
    ''' Settings table with a single row; every setting is read from and written to Rows(0).
    ''' </summary>
    Public mdsProgramSettings As DataSet


    ''' <summary>
    ''' Check state of the Date item, captured by lstFileOptions_Click so that MouseUp warns only
    ''' when Date goes from checked to unchecked.
    ''' </summary>
    Private blnDateWasChecked As Boolean
    ''' <summary>
    ''' Check state of the selected item before the click; MouseUp saves only when the state differs
    ''' afterwards.
    ''' </summary>
    Private blnItemWasChecked As Boolean
    Private mSaveOptions As New SaveOptions
    ''' <summary>
    ''' Receives, in table order, the enums of the fields that load checked.
    ''' </summary>
    Private mFileNameFormat As New FileNameFormat


    Public Sub New(ByVal dsDefaultFormatFields As DataSet, ByVal dsDefaultProgramSettings As DataSet)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ' Make copy of dataset
        mdsFormatFields = dsDefaultFormatFields.Copy
        mdsProgramSettings = dsDefaultProgramSettings.Copy

        ' Settings load first so the user text box already has its text before GetFileFormatFields
        ' enables or disables it.
        GetProgramSettings()
        GetFileFormatFields()

    End Sub
    Private Sub GetProgramSettings()
        Try
            modTrace.SafeTracer("")
            'pathlength
            MsgGlobals.PathLength = mdsProgramSettings.Tables(0).Rows(0)("PathLength")
            MsgGlobals.FileLength = mdsProgramSettings.Tables(0).Rows(0)("FileLength")
            'save options
            ' Set default save option
            mSaveOptions.SetupSaveOptions(mdsProgramSettings, MsgGlobals.SaveAttachmentsEnum.Together, False)
            mSaveOptions.blnDeleteMessage = mdsProgramSettings.Tables(0).Rows(0).Item("DeleteMail")

            mSaveOptions.saveAsType = mdsProgramSettings.Tables(0).Rows(0).Item("SaveAsType")
            mSaveOptions.saveAttachments = MsgGlobals.GetSaveAttachments(mdsProgramSettings.Tables(0).Rows(0).Item("SaveAttachments"))
            ' Setting SelectedIndex raises cbSaveAttachments_SelectedIndexChanged, which enables
            ' or disables cbSaveAsType but does not save, because the combo has no focus yet.
            cbSaveAttachments.SelectedIndex = mSaveOptions.saveAttachments
            cbSaveAsType.SelectedIndex = mSaveOptions.saveAsType
            chkDeleteMail.Checked = mSaveOptions.blnDeleteMessage

            radTruncateAlways.Checked = mSaveOptions.blnTruncateAlways
            radTruncateNever.Checked = mSaveOptions.blnTruncateNever
            radOverwriteAlways.Checked = mSaveOptions.blnOverwriteAlways
            radOverwriteNever.Checked = mSaveOptions.blnOverwriteNever
            radSaveAllCopy.Checked = mSaveOptions.blnSaveAllCopy

            ' No Ask flag is stored; Ask is implied when both Always and Never are false, the same
            ' rule SaveOptions follows by writing only those two flags.
            If mSaveOptions.blnTruncateAlways = False And mSaveOptions.blnTruncateNever = False Then
                radTruncateAsk.Checked = True
            End If
            ' The same rule with three flags: Ask applies only when Always, Never and SaveAllCopy
            ' are all false.
            If mSaveOptions.blnOverwriteAlways = False And mSaveOptions.blnOverwriteNever = False And mSaveOptions.blnSaveAllCopy = False Then
                radOverwriteAsk.Checked = True
            End If
            ' The stored delimiter passes through SetDelimeter before display;
            ' cboDelimiter_TextChanged then shows a space as Space and empty text as None.
            cboDelimiter.Text = SetDelimeter(mdsProgramSettings.Tables(0).Rows(0).Item("FileFormatDelimiter"))
            cboDateFormat.Text = mdsProgramSettings.Tables(0).Rows(0).Item("FileFormatDateFormat")
            txtDefaultUserText.Text = mdsProgramSettings.Tables(0).Rows(0).Item("FileFormatUserText")
        Catch ex As Exception
            ' A failed read, such as a missing column or an empty table, is logged and the form is
            ' closed.
            SafeTracerEx(ex.Message)
            Me.Close()
        End Try
    End Sub

    Private Sub GetFileFormatFields()
        Dim bResult As Boolean = False
        Dim bItemChecked As Boolean
        Dim i As Integer
        Dim sItemText As String
        Dim ii As Integer
        Try
            SafeTracer("")
            lstFileOptions.Items.Clear()
            ii = 0
            If mdsFormatFields.Tables(0).Rows.Count > 0 Then
                For i = 0 To mdsFormatFields.Tables(0).Rows.Count - 1
                    sItemText = mdsFormatFields.Tables(0).Rows(i).Item(0)
                    bItemChecked = mdsFormatFields.Tables(0).Rows(i).Item(1)
                    If bItemChecked Then
                        ' The fields array grows by one for each checked row. For example, Date
                        ' checked, Subject unchecked and From checked gives a length of 2, holding
                        ' the enums for Date then From.
                        Array.Resize(mFileNameFormat.fields, ii + 1)
                        mFileNameFormat.fields(ii) = GetFileFormatEnum(sItemText)
                        ii = ii + 1
                    End If
                    ' Every row is listed, checked or not, in table order, and SaveOptions writes
                    ' them back in that same order.
                    lstFileOptions.Items.Add(sItemText, bItemChecked)

                    ' The user text box is usable only while the User defined field is checked;
                    ' MouseUp keeps the two in step afterwards.
                    If sItemText = "User defined" Then
                        If bItemChecked Then
                            txtDefaultUserText.Enabled = True
                        Else
                            txtDefaultUserText.Enabled = False
                        End If
                    End If
                    If sItemText = "Attachment Filename" Then
                        bResult = True
                    End If
                Next
            Else
                ' With no rows, the list stays empty and fields is left unchanged.
                MsgBox("Error: Unable to locate fields/file.")
            End If
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub cmdMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveDown.Click
        Dim bItemChecked As Boolean
        Dim iIndex As Integer

        Try
            SafeTracer("")
            iIndex = lstFileOptions.SelectedIndex
            ' Ignores no selection (-1) and the last item, which cannot move further down.
            If iIndex >= 0 And iIndex < lstFileOptions.Items.Count - 1 Then
                Dim sItem As String = lstFileOptions.SelectedItem.ToString
                bItemChecked = lstFileOptions.GetItemChecked(iIndex)
                ' Removing and reinserting loses the check mark, so it is read first and
                ' reapplied. For example, with A, B, C and A selected, RemoveAt(0) leaves B, C and
                ' Insert(1) gives B, A, C.
                lstFileOptions.Items.RemoveAt(iIndex)
                lstFileOptions.Items.Insert(iIndex + 1, sItem)
                lstFileOptions.SetItemChecked(iIndex + 1, bItemChecked)
                ' Keeps the moved item selected so that repeated clicks keep moving it.
                lstFileOptions.SetSelected(iIndex + 1, True)
                ' Persists the new order, since SaveOptions rebuilds the format rows from the list
                ' order.
                Call SaveOptions()
            End If
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub cmdMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveUp.Click
        Dim bItemChecked As Boolean
        ' Read before the Try; index 0 or no selection is ignored below.
        Dim iIndex As Integer = lstFileOptions.SelectedIndex
        Try
            SafeTracer("")
            If iIndex > 0 And iIndex <= lstFileOptions.Items.Count - 1 Then
                Dim sItem As String = lstFileOptions.SelectedItem.ToString
                bItemChecked = lstFileOptions.GetItemChecked(iIndex)
                lstFileOptions.Items.RemoveAt(iIndex)
                ' Mirror of moving down: with A, B, C and C selected, RemoveAt(2) then Insert(1)
                ' gives A, C, B.
                lstFileOptions.Items.Insert(iIndex - 1, sItem)
                lstFileOptions.SetItemChecked(iIndex - 1, bItemChecked)
                lstFileOptions.SetSelected(iIndex - 1, True)
                Call SaveOptions()
            End If
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try

    End Sub

    Private Sub lstFileOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFileOptions.Click
        Dim chk As CheckedListBox
        Dim i As Integer
        Try
            SafeTracer("")
            'Keep track if the date item was checked before the click
            If lstFileOptions.Text.Equals("Date") Then
                i = lstFileOptions.Items.IndexOf("Date")
                If lstFileOptions.GetItemChecked(i) Then
                    blnDateWasChecked = True
                Else
                    blnDateWasChecked = False
                End If
            End If

            ' The sender is the list itself; with no selection SelectedIndex is -1, and
            ' GetItemChecked throws into the Catch.
            chk = CType(sender, CheckedListBox)
            If lstFileOptions.GetItemChecked(chk.SelectedIndex) Then
                blnItemWasChecked = True
            Else
                blnItemWasChecked = False
            End If

        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub
    Private Sub lstFileOptions_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstFileOptions.MouseUp
        Dim chk As CheckedListBox
        Dim bIsChecked As Boolean
        Dim iIndex As Integer
        Dim i As Integer
        Try
            SafeTracer("")
            ' Matches the user text box to the new check state of the User defined item.
            If lstFileOptions.Text.Equals("User defined") Then
                iIndex = lstFileOptions.SelectedIndex
                bIsChecked = lstFileOptions.GetItemChecked(iIndex)
                txtDefaultUserText.Enabled = bIsChecked
            End If

            'Check if the date field was unchecked
            If lstFileOptions.Text.Equals("Date") Then
                i = lstFileOptions.Items.IndexOf("Date")
                ' Warns only on a change from checked to unchecked, using the state captured by
                ' lstFileOptions_Click.
                If Not lstFileOptions.GetItemChecked(i) And blnDateWasChecked Then
                    MsgBox("If you do not include the date field the filename may not be unique.")
                End If
            End If
            'If the item is changed the save the change
            chk = CType(sender, CheckedListBox)
            ' Saves only when the check mark actually changed, so clicks that merely select an
            ' item do not save; this relies on lstFileOptions_Click having set blnItemWasChecked
            ' for the same item.
            If Not blnItemWasChecked = lstFileOptions.GetItemChecked(chk.SelectedIndex) Then
                Call SaveOptions()
            End If


        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub


    Private Sub cboDelimiter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDelimiter.TextChanged
        Try
            ' Setting Text here raises TextChanged again; the second pass sees Space or None and
            ' changes nothing, so the recursion ends.
            If cboDelimiter.Text = " " Then
                cboDelimiter.Text = "Space"
            End If

            If cboDelimiter.Text = "" Then
                cboDelimiter.Text = "None"
            End If

            ' Only edits made while the combo has focus are saved, which skips the text set by
            ' GetProgramSettings.
            If cboDelimiter.Focused Then
                Call SaveOptions()
            End If

        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub cboDateFormat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDateFormat.TextChanged
        Try
            ' Same focus rule as the delimiter combo, so loading the stored format does not save.
            If cboDateFormat.Focused Then
                Call SaveOptions()
            End If
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub txtDefaultUserText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultUserText.TextChanged
        ' The focus check keeps the text set during loading from triggering a save.
        If txtDefaultUserText.Focused Then
            Call SaveOptions()
        End If
    End Sub

    Private Sub radTruncateAlways_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radTruncateAlways.Click
        Try
            ' Each option button saves on Click, which fires for user clicks rather than for the
            ' Checked values assigned while loading.
            Call SaveOptions()
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub radTruncateNever_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radTruncateNever.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub radTruncateAsk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radTruncateAsk.Click
        Try
            ' Choosing Ask is saved as both truncate flags being false.
            Call SaveOptions()
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub radOverwriteAlways_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radOverwriteAlways.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub radOverwriteNever_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radOverwriteNever.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub radOverwriteAsk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radOverwriteAsk.Click
        Try
            ' Ask is saved as OverwriteAlways, OverwriteNever and SaveAllCopy all being false.
            Call SaveOptions()
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub radSaveAllCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSaveAllCopy.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub chkDeleteAfterSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDeleteMail.Click
        Try
            Call SaveOptions()
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub cbSaveAttachments_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSaveAttachments.SelectedIndexChanged
        Dim cb As ComboBox
        Try
            SafeTracer("")
            cb = CType(sender, ComboBox)
            ' The save-as type does not apply when only attachments are saved, so its combo is
            ' disabled for that choice.
            If cb.SelectedIndex = MsgGlobals.SaveAttachmentsEnum.Attachments Then
                cbSaveAsType.Enabled = False
            Else
                cbSaveAsType.Enabled = True
            End If
            ' Updated even when the change comes from loading, while the save below needs focus.
            mSaveOptions.saveAttachments = MsgGlobals.GetSaveAttachments(cbSaveAttachments.SelectedIndex)
            If cbSaveAttachments.Focused Then
                Call SaveOptions()
            End If
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Sub cbType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSaveAsType.SelectedIndexChanged
        ' The focus check skips the SelectedIndex set while loading.
        If cbSaveAsType.Focused Then
            Call SaveOptions()
        End If
    End Sub

    ''' <summary>
    ''' Writes the current state of all the controls into the copied datasets, so the copies follow
    ''' the form after each handled change.
    ''' </summary>
    Public Sub SaveOptions()
        Dim bIsChecked As Boolean
        Dim iIndex As Integer
        Dim row As DataRow
        Dim item As String
        Try
            SafeTracer("")
            'Save changes to dataset
            mdsFormatFields.Clear()
            For iIndex = 0 To lstFileOptions.Items.Count - 1
                row = mdsFormatFields.Tables(0).NewRow()
                bIsChecked = lstFileOptions.GetItemChecked(iIndex)
                item = lstFileOptions.Items.Item(iIndex).ToString
                ' Columns are written by name here but read by position in GetFileFormatFields, so
                ' Name must stay first and Checked second.
                row("Name") = item
                row("Checked") = bIsChecked
                mdsFormatFields.Tables(0).Rows.Add(row)
            Next
            ' The delimiter is stored as the displayed text, for example Space or None, and goes
            ' back through SetDelimeter on the next load.
            mdsProgramSettings.Tables(0).Rows(0).Item("FileFormatDelimiter") = cboDelimiter.Text
            mdsProgramSettings.Tables(0).Rows(0).Item("FileFormatDateFormat") = cboDateFormat.Text
            mdsProgramSettings.Tables(0).Rows(0).Item("FileFormatUserText") = txtDefaultUserText.Text
            ' The Ask options have no column; they are recorded by leaving every related flag
            ' false.
            mdsProgramSettings.Tables(0).Rows(0).Item("OverwriteAlways") = radOverwriteAlways.Checked
            mdsProgramSettings.Tables(0).Rows(0).Item("OverwriteNever") = radOverwriteNever.Checked
            mdsProgramSettings.Tables(0).Rows(0).Item("TruncateAlways") = radTruncateAlways.Checked
            mdsProgramSettings.Tables(0).Rows(0).Item("TruncateNever") = radTruncateNever.Checked
            mdsProgramSettings.Tables(0).Rows(0).Item("SaveAllCopy") = radSaveAllCopy.Checked
            ' Both combos store their index, the same value GetProgramSettings assigns back to
            ' SelectedIndex.
            mdsProgramSettings.Tables(0).Rows(0).Item("SaveAttachments") = cbSaveAttachments.SelectedIndex
            mdsProgramSettings.Tables(0).Rows(0).Item("SaveAsType") = cbSaveAsType.SelectedIndex
            ' Stored as the text True or False rather than as a Boolean.
            mdsProgramSettings.Tables(0).Rows(0).Item("DeleteMail") = chkDeleteMail.Checked.ToString
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Left empty; the controls are filled in the constructor before the form is shown.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
