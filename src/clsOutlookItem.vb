Imports System.IO
Imports WelsaLio.MsgGlobals
Imports Outlook = Microsoft.Office.Interop.Outlook


''' <summary>
''' Base for the mail and report wrappers. Its Save, CreateFilename and SaveAs do nothing and return
''' defaults, so the work happens in the overrides.
''' </summary>
Public Class OutlookItem

    ' Process a single message
    ' Modeled on WELSALIO.BAS, function SaveMessage()
    Public Overridable Function Save(ByVal strPath As String, _
                    ByVal fileNameFormat As FileNameFormat, _
                    ByVal objDeletedFolder As Outlook.MAPIFolder, _
                    ByRef saveOptions As SaveOptions, _
                    ByRef messageStats As MessageStats) As SaveMessageEnum
    End Function

    Public Overridable Function CreateFilename(ByVal fileNameFormat As FileNameFormat, _
                                 Optional ByVal attFileName As String = "") As String
    End Function

    Public Overridable Sub SaveAs(ByVal strFileName As String)
    End Sub

    ''' <summary>
    ''' Returns Nothing for any other item type, so callers must check before use.
    ''' </summary>
    Public Shared Function GetOutlookItem(item As Object) As OutlookItem
        If TypeOf item Is Outlook.MailItem Then
            Return New OLMailItem(item)
        ElseIf TypeOf item Is Outlook.ReportItem Then
            Return New OLReportItem(item)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Empties and deletes the temp folder. It then permanently removes every folder named "WELSALIO
    ''' TEMP" in Deleted Items, since deleting a folder in Outlook moves it there.
    ''' </summary>
    Public Sub DeleteTempFolder(ByVal objCopyFolder As Outlook.MAPIFolder)

        Dim objCopyFolderItem As Object

        ' Find and delete next message copy
        For i As Integer = objCopyFolder.Items.Count To 1 Step -1
            ' Runs from the last item down to 1 because each deletion shifts the later indexes.
            If TypeOf objCopyFolder.Items.Item(i) Is Outlook.ReportItem Then
                objCopyFolderItem = CType(objCopyFolder.Items.Item(i),  _
                                          Outlook.ReportItem)
            Else
                objCopyFolderItem = CType(objCopyFolder.Items.Item(i),  _
                                          Outlook.MailItem)
            End If
            objCopyFolderItem.Delete()
        Next

        ' Delete temp folder
        objCopyFolder.Delete()

        ' Destroy any WelsaLio temp folder just in case it wasn't deleted correctly
        '  earlier
        With objApplication.GetNamespace("mapi").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems)
            ' Runs backwards for the same reason: Remove(i) shifts the remaining folders.
            For i As Integer = .Folders.Count To 1 Step -1
                If .Folders.Item(i).Name = "WELSALIO TEMP" Then
                    .Folders.Remove(i)
                End If
            Next
        End With

    End Sub

End Class


' E-mail message-specific subclass
Public Class OLMailItem
    Inherits OutlookItem

    Dim objMessage As Outlook.MailItem

    Public Sub New(ByVal item As Object)
        objMessage = CType(item, Outlook.MailItem)
    End Sub

    ' Process a single mail item
    ' Modeled on WELSALIO.BAS, function SaveMessage()
    Public Overrides Function Save(ByVal strPath As String, _
                                   ByVal fileNameFormat As FileNameFormat, _
                                   ByVal objDeletedFolder As Outlook.MAPIFolder, _
                                   ByRef saveOptions As SaveOptions, _
                                   ByRef messageStats As MessageStats) As SaveMessageEnum

        Dim result As MsgGlobals.SaveMessageEnum

        ' This subroutine handles "save attachments separately" vs. "save attachments
        '  with the message" vs. "save the message itself but not attachments"
        Select Case saveOptions.saveAttachments
            Case SaveAttachmentsEnum.Together
                ' Save message (without attachments, or with attachments added back)
                result = SaveMessage(strPath, fileNameFormat, _
                                     objDeletedFolder, saveOptions, _
                                     messageStats)

            ' Two saves happen here. The value returned is the attachment result, so a failed
            ' message save shows only in messageStats.
            Case SaveAttachmentsEnum.Separate
                ' Save message (without attachments)
                result = SaveMessage(strPath, fileNameFormat, _
                                     objDeletedFolder, saveOptions, _
                                     messageStats)
                ' Save all attachments
                result = SaveAttachments(strPath, fileNameFormat, _
                                         messageStats)

            Case SaveAttachmentsEnum.Message
                ' Save message (without attachments, or with attachments added back)
                result = SaveMessage(strPath, fileNameFormat, _
                                     objDeletedFolder, saveOptions, _
                                     messageStats)

            ' Only attachments are written. The message is neither saved nor moved to the deleted
            ' folder.
            Case SaveAttachmentsEnum.Attachments
                ' Save all attachments
                result = SaveAttachments(strPath, fileNameFormat, _
                                         messageStats)

        End Select

        Return result

    End Function

    ' Modeled on WELSALIO.BAS SaveMessage()
    Private Function SaveMessage(ByVal strPath As String, _
                                 ByVal fileNameFormat As FileNameFormat, _
                                 ByVal objDeletedFolder As Outlook.MAPIFolder, _
                                 ByRef saveOptions As SaveOptions, _
                                 ByRef messageStats As MessageStats) As SaveMessageEnum

        ' Checks length, then duplicates, then saves. Each prompt's "apply to all" choice is
        ' stored in saveOptions, which is passed ByRef, so it carries over to later items.
        Dim blnOverwrite As Boolean = False
        Dim blnOverwriteAll As Boolean = False
        Dim blnTruncate As Boolean = False
        Dim strMessageFileName As String
        Dim strFileName As String
        Dim response As DialogResult = DialogResult.None
        Dim intPathLength As Integer
        Dim i As Integer = 0
        Dim c As Integer = 0
        Dim blnShortenName As Boolean = False
        Dim blnCopyFile As Boolean = False
        Dim blnCopy As Boolean = False
        Dim result As MsgGlobals.SaveMessageEnum = SaveMessageEnum.Fail

        Try

            ' Create the file name
            strMessageFileName = CreateFilename(fileNameFormat)

            ' Concatenate path and file name
            strFileName = strPath & strMessageFileName

            ' The 4 added to the length reserves room for the extension appended at save time. A
            ' 247-character path plus name gives 251, which is over 250 and leads to the truncate
            ' prompt.
            SafeTracer("strFileName: " & strFileName)

            ' Check file length (including extention)
            intPathLength = Len(strFileName) + 4


            ' Fix for "Item count is greater than the array bounds - 1"
            If intPathLength > 250 Then

                ' Ask what to do

                '' Ask what to do
                ' If saveOptions.blnTruncateAlways = False, ask what to do
                ' If saveOptions.blnTruncateAlways = True, do it without asking

                If Not saveOptions.blnTruncateNever Then
                    If Not saveOptions.blnTruncateAlways Then

                        blnTruncate = True

                        Dim frmTruncate As New frmTruncateFiles
                        frmTruncate.Tag = strFileName & saveOptions.GetFileExtention
                        frmTruncate.TopMost = True
                        response = frmTruncate.ShowDialog()

                        Select Case response

                            Case Windows.Forms.DialogResult.Yes
                                blnShortenName = True
                                ' User chose YES to truncate filename(s).
                                If frmTruncate.chkApplyAll.Checked Then
                                    ' Apply to all - User chose YES for ALL to truncate filenames.
                                    saveOptions.blnTruncateAlways = True
                                End If 'blnApplyAll = True

                            Case Windows.Forms.DialogResult.No
                                blnShortenName = False
                                ' User chose NO to truncate filename(s).
                                If frmTruncate.chkApplyAll.Checked Then
                                    ' Apply to all - User chose NO for ALL to truncate filenames.
                                    saveOptions.blnTruncateNever = True
                                End If 'blnApplyAll = True

                            ' Returns before any counter in messageStats is changed.
                            Case Windows.Forms.DialogResult.Cancel
                                ' User chose CANCEL (Don't save message or attachment)
                                ' Cancel.
                                Return SaveMessageEnum.Cancel

                        End Select
                    Else
                        ' A stored "always truncate" choice truncates without asking and still
                        ' counts the file as truncated.
                        blnShortenName = True
                    End If 'blnTruncateAlways = False
                Else

                    ' User previously chose "no truncate for all" option.
                    blnTruncate = True

                End If 'bln truncate never

            Else

                blnTruncate = False
                blnShortenName = False

            End If 'intPathLength > 250

            ' This flag is what triggers truncation. In the gate below, a No answer or a stored
            ' "never truncate" leaves blnTruncate True and this flag False. The save is then
            ' skipped and counted in intFilesNotSaved.
            If blnShortenName Then

                ' Increment number of truncated filenames
                messageStats.intFilesTruncated += 1

                ' Truncate path name appropriately
                strFileName = Left$(strFileName, PathLength + FileLength - 4)

            End If

            ' If filename was not truncated at all,
            '  we can to try save the file.
            ' OR if filename should/could be truncated,
            '  we can to try save the file.
            If blnTruncate = False _
                    Or saveOptions.blnTruncateAlways = True _
                    Or (blnTruncate = True And blnShortenName = True) Then

                '' Check if file already exists
                '' if True, ask what to do to duplicated files:
                ' If all duplicates haven't been selected yet (blnOverwriteAll = True)
                ' and no options has been selected for overwrite all duplicates yet (saveOptions.blnSaveAllCopy = False),
                ' then ask what to do to the duplicate file.
                ' Else if all duplicates have been selected (blnOverwriteAll = True) OR
                ' an option for overwrite all duplicates has been 'selected (saveOptions.blnSaveAllCopy = True)
                ' means user does NOT want to overwrite all duplicates and no need for prompting.
                If System.IO.File.Exists(strFileName & saveOptions.GetFileExtention) Then

                    blnOverwrite = True

                    If Not saveOptions.blnOverwriteNever Then
                        ' blnOverwriteAll is False on every entry, so whether to prompt depends
                        ' only on the stored overwrite-always and save-all-copy options.
                        If Not blnOverwriteAll And Not saveOptions.blnOverwriteAlways _
                           And Not saveOptions.blnSaveAllCopy Then
                            ' Ask what to do
                            Dim frmOverwrite As New frmOverwriteFiles
                            frmOverwrite.Tag = strFileName & saveOptions.GetFileExtention
                            frmOverwrite.TopMost = True
                            response = frmOverwrite.ShowDialog()

                            Select Case response
                                Case Windows.Forms.DialogResult.Yes
                                    ' User chose YES to overwrite file
                                    blnOverwriteAll = True
                                    If frmOverwrite.chkApplyAll.Checked Then
                                        ' Apply to all - User chose YES for ALL to overwrite - future prompting not required.
                                        saveOptions.blnOverwriteAlways = True
                                    End If 'blnApplyAll = True
                                Case Windows.Forms.DialogResult.No
                                    ' User choose NO to overwrite file
                                    blnOverwriteAll = False
                                    If frmOverwrite.chkApplyAll.Checked Then
                                        ' Apply to all - Do NOT ask to overwite.
                                        saveOptions.blnOverwriteNever = True
                                    End If 'blnApplyAll = True
                                Case Windows.Forms.DialogResult.Retry
                                    ' User chose COPY to save the next identical file.
                                    blnCopy = True
                                    If frmOverwrite.chkApplyAll.Checked Then
                                        ' Apply to all - Copy upon next duplicate emails.
                                        saveOptions.blnSaveAllCopy = True
                                    End If ' blnApplyAll = True
                                Case Windows.Forms.DialogResult.Cancel
                                    ' user chose CANCEL (Don't save message or attachment)
                                    ' Cancel.
                                    Return SaveMessageEnum.Cancel
                                ' Abort and Ignore leave blnCopyFile False, so the message is
                                ' counted as not saved.
                                Case Windows.Forms.DialogResult.Abort
                                    ' Won't be used.
                                Case Windows.Forms.DialogResult.Ignore
                                    ' Won't be used.
                            End Select
                        Else
                            ' reset the overwriteall variable
                            blnOverwriteAll = False
                        End If 'Not blnOverwriteAll And Not saveOptions.blnOverwriteAlways _
                        'And Not saveOptions.blnSaveAllCopy
                    Else
                        ' With "never overwrite" stored, the overwrite branch below cannot run.
                        ' Unless save-all-copy is also stored, the message is skipped and counted
                        ' as not saved.
                        saveOptions.blnOverwriteAlways = False
                        blnOverwriteAll = False
                    End If 'Not saveOptions.blnOverwriteNever

                    If saveOptions.blnSaveAllCopy Or blnCopy Then
                        ' User wants to copy, so find the next increment of the file.
                        Dim strTestFileName As String = ""
                        strTestFileName = strFileName
                        Dim filecounter As Integer = 0
                        Dim strtempFilecount As String = ""

                        ' The first test is on the original name, which is known to exist, so the
                        ' loop runs at least once. The first candidate is "name(1)", then
                        ' "name(2)", and so on.
                        Do Until Not System.IO.File.Exists(strTestFileName & saveOptions.GetFileExtention)
                            ' Stops after 1000 numbered names are taken. The exception lands in
                            ' the Catch below, so the message is counted as not saved and Fail is
                            ' returned.
                            If filecounter > 999 Then
                                Throw New System.ApplicationException
                            End If
                            filecounter += 1


                            strtempFilecount = "(" & filecounter & ")"
                            strTestFileName = strFileName & strtempFilecount
                            ' This copy check uses 240, not the 250 used for the first length
                            ' test. The 4 added again stands for the extension.
                            If Len(strTestFileName) + 4 > 240 Then

                                ' Cuts the base name, not the counter, so the suffix survives.
                                ' With "(12)" (4 characters) the base keeps PathLength +
                                ' FileLength - 8 characters and the extension still fits.
                                strTestFileName = Left$(strFileName, PathLength + FileLength - 4 - Len(strtempFilecount)) & strtempFilecount
                            End If
                        Loop
                        strFileName = strTestFileName
                        blnCopyFile = True
                        ' Increment number of copied files.
                        messageStats.intFilesCopied += 1
                    End If 'saveOptions.blnSaveAllCopy Or blnCopy

                    ' Reuses the same path, so the existing file is the target of SaveAs.
                    If blnOverwriteAll Or saveOptions.blnOverwriteAlways Then
                        ' User chose Yes or ALL, so now set boolean
                        '   to copy incoming file with same filename (and overwrite existing file)
                        blnCopyFile = True
                        ' Increment number of overwritten files.
                        messageStats.intFilesOverwritten += 1
                    End If

                Else

                    blnCopyFile = True

                End If ' System.IO.File.Exists(strFileName)

            End If ' blnTruncate = False Or saveOptions.blnTruncateAlways = True Or (blnTruncate = True And blnShortenName = True)

            ' In Together mode the attachments stay inside the message file. Every other mode
            ' saves a stripped copy instead.
            If blnCopyFile Then

                ' Now we can save the file
                ' Save mail item
                If saveOptions.saveAttachments = SaveAttachmentsEnum.Together Then
                    objMessage.SaveAs(strFileName & saveOptions.GetFileExtention, saveOptions.OlsaType)
                Else
                    SaveMessageOnly(strFileName & saveOptions.GetFileExtention, saveOptions.OlsaType)
                End If

                ' Success is taken from the file being on disk, not from a return value. If the
                ' file is missing, result stays Fail and no counter changes.
                If System.IO.File.Exists(strFileName & saveOptions.GetFileExtention) Then

                    ' Increment number of saved files
                    result = SaveMessageEnum.Success
                    messageStats.intFilesSaved += 1

                    ' The original is moved only after its file has been confirmed on disk.
                    If saveOptions.blnDeleteMessage Then
                        ' Delete email message after save
                        objMessage.Move(objDeletedFolder)
                        SafeTracer("deleting message: " & strMessageFileName)
                    End If

                End If

            Else

                ' Increment number of files not saved
                messageStats.intFilesNotSaved += 1

            End If ' blnCopyFile

        Catch ex As Exception
            ' Any failure is counted as not saved. result keeps whatever it held when the
            ' exception occurred.
            messageStats.intFilesNotSaved += 1
            SafeTracerEx(ex.Message)
            ' throw away these errors.  Other code handles exceptions.
        End Try

        Return result

    End Function ' SaveMessage()

    ' Modeled on WELSALIO.BAS SaveAttachments()
    Private Function SaveAttachments(ByVal strPath As String, _
                                     ByVal fileNameFormat As FileNameFormat, _
                                     ByRef messageStats As MessageStats) As SaveMessageEnum

        Dim attach_obj As Outlook.Attachments
        Dim strFileName As String
        Dim strExt As String
        Dim strFile As String
        Dim a As Integer
        Dim c As Integer
        Dim intDot As Integer
        Dim result As MsgGlobals.SaveMessageEnum = SaveMessageEnum.Fail

        Try

            SafeTracer("")

            ' Save attachments
            attach_obj = objMessage.Attachments

            ' For each attachment, save it to the target directory.
            For a = 1 To attach_obj.Count

                ' InStrRev finds the last dot, so "report.v2.pdf" splits into "report.v2" and
                ' ".pdf". A name with no dot keeps its full text and gets no extension.
                strFileName = attach_obj.Item(a).FileName

                ' Identify attachment extension
                intDot = InStrRev(strFileName, ".", , vbBinaryCompare)
                If intDot > 0 Then
                    strExt = Mid$(strFileName, intDot)
                Else
                    strExt = ""
                End If

                ' Remove the extension from attachment name
                strFileName = Left$(strFileName, Len(strFileName) - Len(strExt))

                ' Create the attachment name
                strFile = CreateFilename(fileNameFormat, strFileName)

                ' Tests the name with its extension removed. ".profile" leaves "" here, so that
                ' attachment is skipped without being counted.
                If strFileName <> "" Then

                    ' Identify if a file with the same name exists within the current e-mail.
                    ' Else save the attachment and increment total number of saved attachments.
                    If File.Exists(strPath & strFile & strExt) Then

                        ' Loop to find the next increment of the attachment name.
                        c = 1
                        ' Has no upper bound. The first free name is used, for example
                        ' "name[1].pdf", then "name[2].pdf".
                        Do Until Not File.Exists(strPath & strFile & "[" & c & "]" & strExt)
                            c += 1
                        Loop

                        ' Increment the file with "[c]" to identify identical files
                        '   within the same message.
                        strFile = strFile & "[" & c & "]"

                        ' Increment number of copied attachments.
                        messageStats.intAttachmentsCopied += 1

                    End If

                    ' Save the identified attachment.
                    Err.Clear()
                    attach_obj.Item(a).SaveAsFile(strPath & strFile & strExt)

                    ' Only reached when SaveAsFile returned. A throw jumps to the Catch, abandons
                    ' the remaining attachments and returns Fail.
                    If Err.Number = 0 Then

                        messageStats.intAttachmentsSaved += 1

                    End If

                End If '  strFileName <> ""

            Next ' each objAttachment

            ' Success is returned even when some attachments were skipped for an empty name.
            result = SaveMessageEnum.Success

        Catch ex As Exception

            SafeTracerEx(ex.Message)
            result = SaveMessageEnum.Fail

        End Try

        Return result

    End Function ' SaveAttachments()

    ''Modeled on WelsaLio.BAS SaveMessageOnly()
    Private Overloads Function SaveMessageOnly(ByVal fileName As String, ByVal olsa As Outlook.OlSaveAsType) As SaveMessageEnum

        ' Every failing statement below is skipped, so this always returns Success. The caller
        ' judges the save by the file existing.
        On Error Resume Next

        Dim objCopyMailItem As Outlook.MailItem
        Dim objAttachments As Outlook.Attachments
        Dim objDestination As Outlook.MAPIFolder

        ' Throws when the folder is missing. The error is skipped and objDestination stays
        ' Nothing, which triggers the creation below.
        objDestination = objApplication.GetNamespace("mapi"). _
          GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts). _
          Folders.Item("WELSALIO TEMP")

        ' Clear the error raised if the folder was not found
        Err.Clear()

        ' Create the temp folder if it was not found
        If objDestination Is Nothing Then
            objDestination = _
            objApplication.GetNamespace("mapi"). _
            GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts). _
            Folders.Add("WELSALIO TEMP")

        End If

        ' Copy message to ensure original is not altered
        objCopyMailItem = CType(objMessage.Copy, Outlook.MailItem)

        ' Move message to drafts; the moved item is the one to work on
        objCopyMailItem = CType(objCopyMailItem.Move(objDestination), Outlook.MailItem)

        ' Remove attachments from message
        objAttachments = objCopyMailItem.Attachments
        ' Works on the copy taken below, never the original. Index 1 is removed each time because
        ' the collection shifts down, and the loop ends once it is empty.
        Do Until objAttachments.Count < 1
            objAttachments.Remove(1)
        Loop

        ' Save message without attachments
        objCopyMailItem.SaveAs(fileName, olsa)

        ' Delete temporary folder and message
        DeleteTempFolder(objDestination)

        ' Any error from this second Delete is absorbed by On Error Resume Next.
        If Not objDestination Is Nothing Then
            objDestination.Delete()
        End If

        ' Say the item was saved so it gets counted correctly
        Return SaveMessageEnum.Success

    End Function ' SaveMessageOnly()

    ' Modeled on WelsaLio.bas CreateFileName()
    Public Overrides Function CreateFilename(ByVal fileNameFormat As FileNameFormat, _
                                             Optional ByVal attFileName As String = "") As String

        ' Builds the name from the configured fields in order. Empty To, From, Subject or
        ' attachment fields add neither text nor a delimiter.
        Dim strFileName As String = ""
        Dim strRecipientName As String = Nothing
        Dim blnFieldAdded As Boolean = False
        Dim i As Integer

        ' "Space" and "None" are stored as words and turned into the real delimiter here.
        If fileNameFormat.delimiter = "Space" Then
            fileNameFormat.delimiter = " "
        End If
        If fileNameFormat.delimiter = "None" Then
            fileNameFormat.delimiter = ""
        End If

        Try

            SafeTracer("")

            ' Create the file name to be used
            For i = 0 To fileNameFormat.fields.Length - 1

                Select Case fileNameFormat.fields(i)

                    Case MsgGlobals.FilenameFormatFieldsEnum.ffDate
                        strFileName &= objMessage.SentOn.ToString(fileNameFormat.dateFormat)
                        blnFieldAdded = True

                    Case MsgGlobals.FilenameFormatFieldsEnum.ffTo
                        If Len(objMessage.To) > 0 Then
                            If objMessage.To.Contains(";") Then

                                ' Keeps only the text before the first ";". For To "A; B" it
                                ' yields "A".
                                strRecipientName = objMessage.To.Substring(0, objMessage.To.IndexOf(";"))

                            Else

                                strRecipientName = objMessage.To

                            End If

                            strFileName &= strRecipientName
                            blnFieldAdded = True
                        End If
                        ' Recipients also counts Cc and Bcc. A message to "A; B" with one Cc gives
                        ' "A plus 2". When To is empty this suffix is added with no delimiter
                        ' after it.
                        If objMessage.Recipients.Count > 1 Then
                            ' The subtraction is done before the & concatenation.
                            strFileName &= " plus " & objMessage.Recipients.Count - 1
                        End If

                    Case MsgGlobals.FilenameFormatFieldsEnum.ffFrom
                        If Len(objMessage.SenderName) > 0 Then
                            strFileName &= objMessage.SenderName
                            blnFieldAdded = True
                        End If

                    Case MsgGlobals.FilenameFormatFieldsEnum.ffSubject
                        If Len(objMessage.Subject) > 0 Then
                            strFileName &= objMessage.Subject
                            blnFieldAdded = True
                        End If

                    Case MsgGlobals.FilenameFormatFieldsEnum.ffUser
                        strFileName &= fileNameFormat.userText
                        blnFieldAdded = True

                    Case MsgGlobals.FilenameFormatFieldsEnum.ffAtt
                        If Not attFileName.Equals("") Then
                            strFileName &= attFileName
                            blnFieldAdded = True
                        End If

                End Select

                ' The delimiter follows only a field that added text, so the last one is always
                ' trailing.
                If blnFieldAdded Then
                    blnFieldAdded = False
                    strFileName &= fileNameFormat.delimiter
                End If

            Next

            ' Clean file name
            strFileName = CleanFolderOrFilename(strFileName)

            If Not fileNameFormat.delimiter.Length = 0 Then
                If strFileName.EndsWith(fileNameFormat.delimiter) Then
                    ' Strips exactly one character. With "_" as the delimiter, "date_subject_"
                    ' becomes "date_subject".
                    strFileName = strFileName.Substring(0, Len(strFileName) - 1)
                End If
            End If

        Catch ex As Exception
            ' On failure the name built so far is returned, which may be empty.
            SafeTracerEx(ex.Message)
        End Try

        Return strFileName

    End Function

    ''' <summary>
    ''' Omits the type argument, so Outlook chooses the file format.
    ''' </summary>
    Public Overrides Sub SaveAs(ByVal strFileName As String)
        objMessage.SaveAs(strFileName)
    End Sub

End Class

' Report item-specific subclass
Public Class OLReportItem
    Inherits OutlookItem

    Dim objMessage As Outlook.ReportItem

    Public Sub New(ByVal item As Object)
        objMessage = CType(item, Outlook.ReportItem)
    End Sub

    ' Process a single report item
    ' Modeled on WELSALIO.BAS, function SaveMessage()
    Public Overrides Function Save(ByVal strPath As String, _
                                   ByVal fileNameFormat As FileNameFormat, _
                                   ByVal objDeletedFolder As Outlook.MAPIFolder, _
                                   ByRef saveOptions As SaveOptions, _
                                   ByRef messageStats As MessageStats) As SaveMessageEnum

        Dim result As MsgGlobals.SaveMessageEnum

        ' This subroutine handles "save attachments separately" vs. "save attachments
        '  with the message" vs. "save the message itself but not attachments"
        Select Case saveOptions.saveAttachments
            Case SaveAttachmentsEnum.Together
                ' Save message (without attachments, or with attachments added back)
                result = SaveMessage(strPath, fileNameFormat, _
                                     objDeletedFolder, saveOptions, _
                                     messageStats)

            Case SaveAttachmentsEnum.Separate
                ' Save message (without attachments)
                result = SaveMessage(strPath, fileNameFormat, _
                                     objDeletedFolder, saveOptions, _
                                     messageStats)
                ' No attachments to save for report items

            Case SaveAttachmentsEnum.Message
                ' Save message (without attachments, or with attachments added back)
                result = SaveMessage(strPath, fileNameFormat, _
                                     objDeletedFolder, saveOptions, _
                                     messageStats)
            ' Nothing is saved here and result keeps its default value.
            Case SaveAttachmentsEnum.Attachments
                ' No attachments to save for report items

        End Select

        Return result

    End Function

    ' Modeled on WELSALIO.BAS SaveMessage()
    Private Function SaveMessage(ByVal strPath As String, _
                                 ByVal fileNameFormat As FileNameFormat, _
                                 ByVal objDeletedFolder As Outlook.MAPIFolder, _
                                 ByRef saveOptions As SaveOptions, _
                                 ByRef messageStats As MessageStats) As SaveMessageEnum

        ' Same length and duplicate handling as the mail version. The difference is that the
        ' report is always saved whole through SaveAs.
        Dim blnOverwrite As Boolean = False
        Dim blnOverwriteAll As Boolean = False
        Dim blnTruncate As Boolean = False
        Dim strMessageFileName As String
        Dim strFileName As String
        Dim response As DialogResult = DialogResult.None
        Dim intPathLength As Integer
        Dim i As Int32 = 0
        Dim c As Int32 = 0
        Dim blnShortenName As Boolean = False
        Dim blnCopyFile As Boolean = False
        Dim blnCopy As Boolean = False
        Dim result As MsgGlobals.SaveMessageEnum = SaveMessageEnum.Fail

        Try

            ' Create the file name
            strMessageFileName = CreateFilename(fileNameFormat)

            ' Concatenate path and file name
            strFileName = strPath & strMessageFileName

            SafeTracer("strFileName: " & strFileName)

            ' Check file length (including extention)
            intPathLength = Len(strFileName) + 4


            ' Fix for "Item count is greater than the array bounds - 1"
            If intPathLength > 250 Then

                ' Ask what to do

                '' Ask what to do
                ' If saveOptions.blnTruncateAlways = False, ask what to do
                ' If saveOptions.blnTruncateAlways = True, do it without asking

                If Not saveOptions.blnTruncateNever Then
                    If Not saveOptions.blnTruncateAlways Then

                        blnTruncate = True

                        Dim frmTruncate As New frmTruncateFiles
                        frmTruncate.Tag = strFileName & saveOptions.GetFileExtention
                        frmTruncate.TopMost = True
                        response = frmTruncate.ShowDialog()

                        Select Case response

                            Case Windows.Forms.DialogResult.Yes
                                blnShortenName = True
                                ' User chose YES to truncate filename(s).
                                If frmTruncate.chkApplyAll.Checked Then
                                    ' Apply to all - User chose YES for ALL to truncate filenames.
                                    saveOptions.blnTruncateAlways = True
                                End If 'blnApplyAll = True

                            Case Windows.Forms.DialogResult.No
                                blnShortenName = False
                                ' User chose NO to truncate filename(s).
                                If frmTruncate.chkApplyAll.Checked Then
                                    ' Apply to all - User chose NO for ALL to truncate filenames.
                                    saveOptions.blnTruncateNever = True
                                End If 'blnApplyAll = True

                            Case Windows.Forms.DialogResult.Cancel
                                ' User chose CANCEL (Don't save message or attachment)
                                ' Cancel.
                                Return SaveMessageEnum.Cancel

                        End Select
                    Else
                        blnShortenName = True
                    End If 'blnTruncateAlways = False
                Else

                    ' User previously chose "no truncate for all" option.
                    blnTruncate = True

                End If 'bln truncate never

            Else

                blnTruncate = False
                blnShortenName = False

            End If 'intPathLength > 250

            If blnShortenName Then

                ' Increment number of truncated filenames
                messageStats.intFilesTruncated += 1

                ' Truncate path name appropriately
                strFileName = Left$(strFileName, PathLength + FileLength - 4)

            End If

            ' If filename was not truncated at all,
            '  we can to try save the file.
            ' OR if filename should/could be truncated,
            '  we can to try save the file.
            If blnTruncate = False _
                    Or saveOptions.blnTruncateAlways = True _
                    Or (blnTruncate = True And blnShortenName = True) Then

                '' Check if file already exists
                '' if True, ask what to do to duplicated files:
                ' If all duplicates haven't been selected yet (blnOverwriteAll = True)
                ' and no options has been selected for overwrite all duplicates yet (saveOptions.blnSaveAllCopy = False),
                ' then ask what to do to the duplicate file.
                ' Else if all duplicates have been selected (blnOverwriteAll = True) OR
                ' an option for overwrite all duplicates has been 'selected (saveOptions.blnSaveAllCopy = True)
                ' means user does NOT want to overwrite all duplicates and no need for prompting.
                If System.IO.File.Exists(strFileName & saveOptions.GetFileExtention) Then

                    blnOverwrite = True

                    If Not saveOptions.blnOverwriteNever Then
                        If Not blnOverwriteAll And Not saveOptions.blnOverwriteAlways _
                           And Not saveOptions.blnSaveAllCopy Then
                            ' Ask what to do
                            Dim frmOverwrite As New frmOverwriteFiles
                            frmOverwrite.Tag = strFileName & saveOptions.GetFileExtention
                            frmOverwrite.TopMost = True
                            response = frmOverwrite.ShowDialog()

                            Select Case response
                                Case Windows.Forms.DialogResult.Yes
                                    ' User chose YES to overwrite file
                                    blnOverwriteAll = True
                                    If frmOverwrite.chkApplyAll.Checked Then
                                        ' Apply to all - User chose YES for ALL to overwrite - future prompting not required.
                                        saveOptions.blnOverwriteAlways = True
                                    End If 'blnApplyAll = True
                                Case Windows.Forms.DialogResult.No
                                    ' User choose NO to overwrite file
                                    blnOverwriteAll = False
                                    If frmOverwrite.chkApplyAll.Checked Then
                                        ' Apply to all - Do NOT ask to overwite.
                                        saveOptions.blnOverwriteNever = True
                                    End If 'blnApplyAll = True
                                Case Windows.Forms.DialogResult.Retry
                                    ' User chose COPY to save the next identical file.
                                    blnCopy = True
                                    If frmOverwrite.chkApplyAll.Checked Then
                                        ' Apply to all - Copy upon next duplicate emails.
                                        saveOptions.blnSaveAllCopy = True
                                    End If ' blnApplyAll = True
                                Case Windows.Forms.DialogResult.Cancel
                                    ' user chose CANCEL (Don't save message or attachment)
                                    ' Cancel.
                                    Return SaveMessageEnum.Cancel
                                Case Windows.Forms.DialogResult.Abort
                                    ' Won't be used.
                                Case Windows.Forms.DialogResult.Ignore
                                    ' Won't be used.
                            End Select
                        Else
                            ' reset the overwriteall variable
                            blnOverwriteAll = False
                        End If 'Not blnOverwriteAll And Not saveOptions.blnOverwriteAlways _
                        'And Not saveOptions.blnSaveAllCopy
                    Else
                        saveOptions.blnOverwriteAlways = False
                        blnOverwriteAll = False
                    End If 'Not saveOptions.blnOverwriteNever

                    If saveOptions.blnSaveAllCopy Or blnCopy Then
                        ' User wants to copy, so find the next increment of the file.
                        Dim strTestFileName As String = ""
                        strTestFileName = strFileName
                        Dim filecounter As Integer = 0
                        Dim strtempFilecount As String = ""

                        Do Until Not System.IO.File.Exists(strTestFileName & saveOptions.GetFileExtention)
                            If filecounter > 999 Then
                                Throw New System.ApplicationException
                            End If
                            filecounter += 1


                            strtempFilecount = "(" & filecounter & ")"
                            strTestFileName = strFileName & strtempFilecount
                            If Len(strTestFileName) + 4 > 240 Then

                                strTestFileName = Left$(strFileName, PathLength + FileLength - 4 - Len(strtempFilecount)) & strtempFilecount
                            End If
                        Loop
                        strFileName = strTestFileName
                        blnCopyFile = True
                        ' Increment number of copied files.
                        messageStats.intFilesCopied += 1
                    End If 'saveOptions.blnSaveAllCopy Or blnCopy

                    If blnOverwriteAll Or saveOptions.blnOverwriteAlways Then
                        ' User chose Yes or ALL, so now set boolean
                        '   to copy incoming file with same filename (and overwrite existing file)
                        blnCopyFile = True
                        ' Increment number of overwritten files.
                        messageStats.intFilesOverwritten += 1
                    End If

                Else

                    blnCopyFile = True

                End If ' System.IO.File.Exists(strFileName)

            End If ' blnTruncate = False Or saveOptions.blnTruncateAlways = True Or (blnTruncate = True And blnShortenName = True)

            If blnCopyFile Then

                ' Now we can save the file
                ' Save mail item
                objMessage.SaveAs(strFileName & saveOptions.GetFileExtention, saveOptions.OlsaType)

                If System.IO.File.Exists(strFileName & saveOptions.GetFileExtention) Then

                    ' Increment number of saved files
                    result = SaveMessageEnum.Success
                    messageStats.intFilesSaved += 1

                    If saveOptions.blnDeleteMessage Then
                        ' Delete email message after save
                        objMessage.Move(objDeletedFolder)
                        SafeTracer("deleting message: " & strMessageFileName)
                    End If

                End If

            Else

                ' Increment number of files not saved
                messageStats.intFilesNotSaved += 1

            End If ' blnCopyFile

        Catch ex As Exception
            messageStats.intFilesNotSaved += 1
            SafeTracerEx(ex.Message)
            ' throw away these errors.  Other code handles exceptions.
        End Try

        Return result

    End Function ' SaveMessage

    ' Modeled on WelsaLio.bas CreateFileName()
    Public Overrides Function CreateFilename(ByVal fileNameFormat As FileNameFormat, _
                                             Optional ByVal attFileName As String = "") As String
        Dim strFileName As String = ""
        Dim strRecipientName As String = Nothing
        Dim blnFieldAdded As Boolean = False
        Dim i As Integer

        ' Reports support no attachment field, so ffAtt adds nothing.
        If fileNameFormat.delimiter = "Space" Then
            fileNameFormat.delimiter = " "
        End If
        If fileNameFormat.delimiter = "None" Then
            fileNameFormat.delimiter = ""
        End If

        Dim intStart As Integer
        Dim intLength As Integer

        Try

            SafeTracer("")

            ' Create the file name to be used
            For i = 0 To fileNameFormat.fields.Length - 1

                Select Case fileNameFormat.fields(i)

                    Case MsgGlobals.FilenameFormatFieldsEnum.ffDate

                        ' Reports have no sent time here, so the creation time is used.
                        strFileName &= objMessage.CreationTime.ToString(fileNameFormat.dateFormat)
                        blnFieldAdded = True

                    Case MsgGlobals.FilenameFormatFieldsEnum.ffTo

                        ' Uses the current user as the recipient, since the report was delivered
                        ' to them.
                        strRecipientName = objMessage.GetInspector.Session.CurrentUser.Name
                        strFileName &= strRecipientName
                        blnFieldAdded = True

                    Case MsgGlobals.FilenameFormatFieldsEnum.ffFrom

                        If Len(objMessage.Body) > 0 Then
                            If objMessage.Body.Contains("To:") Then
                                intStart = objMessage.Body.IndexOf("To:") + 3
                                ' Takes the text between "To:" and "Subject:" in the body. If
                                ' "Subject:" is missing or comes before "To:", the length is
                                ' negative and Substring throws. The Catch then returns the
                                ' partial name.
                                intLength = objMessage.Body.IndexOf("Subject:") - intStart

                                strRecipientName = objMessage.Body.Substring(intStart, intLength).Trim

                                strFileName &= strRecipientName
                                blnFieldAdded = True
                            End If

                        End If

                    Case MsgGlobals.FilenameFormatFieldsEnum.ffSubject

                        If Len(objMessage.Subject) > 0 Then
                            strFileName &= objMessage.Subject
                            blnFieldAdded = True
                        End If

                    Case MsgGlobals.FilenameFormatFieldsEnum.ffUser

                        strFileName &= fileNameFormat.userText
                        blnFieldAdded = True

                End Select

                If blnFieldAdded Then
                    blnFieldAdded = False
                    strFileName &= fileNameFormat.delimiter
                End If

            Next

            ' Clean file name
            strFileName = CleanFolderOrFilename(strFileName)

            If Not fileNameFormat.delimiter.Length = 0 Then
                If strFileName.EndsWith(fileNameFormat.delimiter) Then
                    strFileName = strFileName.Substring(0, Len(strFileName) - 1)
                End If
            End If

        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try

        Return strFileName

    End Function

    ''' <summary>
    ''' Omits the type argument, so Outlook chooses the file format.
    ''' </summary>
    Public Overrides Sub SaveAs(ByVal strFileName As String)
        objMessage.SaveAs(strFileName)
    End Sub

End Class
