' Helper routines for code that works with Outlook mail items: building a file name from a
' configured list of fields, replacing or removing characters that cannot appear in file and
' folder names, showing licence reminders, and reading settings from a DataSet or an INI file.
' CreateFilename runs its assembled text through CleanFolderOrFilename before trimming the
' trailing delimiter, so that trim compares against the cleaned text. DateExpiredReminder writes
' to pubRegData when it finds an expired trial or subscription, and SetupFTPData fills the
' FTPAutoBackup module-level values. Most functions catch exceptions, pass the message to
' SafeTracerEx and return whatever value they had built so far.
Imports Microsoft.Win32
Imports Outlook = Microsoft.Office.Interop.Outlook

Module modFunctions

    Public Function CleanFolderOrFilename(ByVal FolderOrFilename As String) As String
        Dim FldrFilename As String = Nothing

        Try
            'Replaces invalid characters in filenames to create valid ones

            FldrFilename = FolderOrFilename
            ' Each Replace works on the result of the previous one. Path separators and reserved
            ' characters become a space so words stay apart, e.g. "Re: a/b" becomes "Re  a b".
            FldrFilename = Replace(FldrFilename, """", " ")
            FldrFilename = Replace(FldrFilename, "/", " ")
            FldrFilename = Replace(FldrFilename, "\", " ")
            FldrFilename = Replace(FldrFilename, "*", " ")
            FldrFilename = Replace(FldrFilename, "?", " ")
            FldrFilename = Replace(FldrFilename, "<", " ")
            FldrFilename = Replace(FldrFilename, ">", " ")
            FldrFilename = Replace(FldrFilename, "|", " ")
            FldrFilename = Replace(FldrFilename, ":", " ")
            ' "#" is handled like the reserved characters and also becomes a space.
            FldrFilename = Replace(FldrFilename, "#", " ")
            ' Control characters 0 to 31 are deleted rather than replaced, so text split over
            ' lines joins directly: "a" & vbCrLf & "b" becomes "ab".
            FldrFilename = Replace(FldrFilename, vbNullChar, "")         ' Chr(0)
            FldrFilename = Replace(FldrFilename, Chr(1), "")
            FldrFilename = Replace(FldrFilename, Chr(2), "")
            FldrFilename = Replace(FldrFilename, Chr(3), "")
            FldrFilename = Replace(FldrFilename, Chr(4), "")
            FldrFilename = Replace(FldrFilename, Chr(5), "")
            FldrFilename = Replace(FldrFilename, Chr(6), "")
            FldrFilename = Replace(FldrFilename, Chr(7), "")
            FldrFilename = Replace(FldrFilename, vbBack, "")             ' Chr(8)
            ' Tab is the one control character that is expanded, to four spaces, instead of
            ' deleted.
            FldrFilename = Replace(FldrFilename, vbTab, "    ")          ' Chr(9)
            FldrFilename = Replace(FldrFilename, vbLf, "")               ' Chr(10)
            FldrFilename = Replace(FldrFilename, vbVerticalTab, "")      ' Chr(11)
            FldrFilename = Replace(FldrFilename, vbFormFeed, "")         ' Chr(12)
            FldrFilename = Replace(FldrFilename, vbCr, "")               ' Chr(13)
            FldrFilename = Replace(FldrFilename, Chr(14), "")
            FldrFilename = Replace(FldrFilename, Chr(15), "")
            FldrFilename = Replace(FldrFilename, Chr(16), "")
            FldrFilename = Replace(FldrFilename, Chr(17), "")
            FldrFilename = Replace(FldrFilename, Chr(18), "")
            FldrFilename = Replace(FldrFilename, Chr(19), "")
            FldrFilename = Replace(FldrFilename, Chr(20), "")
            FldrFilename = Replace(FldrFilename, Chr(21), "")
            FldrFilename = Replace(FldrFilename, Chr(22), "")
            FldrFilename = Replace(FldrFilename, Chr(23), "")
            FldrFilename = Replace(FldrFilename, Chr(24), "")
            FldrFilename = Replace(FldrFilename, Chr(25), "")
            FldrFilename = Replace(FldrFilename, Chr(26), "")
            FldrFilename = Replace(FldrFilename, Chr(27), "")
            FldrFilename = Replace(FldrFilename, Chr(28), "")
            FldrFilename = Replace(FldrFilename, Chr(29), "")
            FldrFilename = Replace(FldrFilename, Chr(30), "")
            FldrFilename = Replace(FldrFilename, Chr(31), "")
        Catch excep As Exception
            SafeTracerEx(excep.Message)
        End Try
        ' After an exception this returns the value as far as cleaning had got.
        CleanFolderOrFilename = FldrFilename
    End Function

    ''' <summary>
    ''' Walks fileNameFormat.fields in order, appending each field's text and then the delimiter,
    ''' but only for fields that actually produced text.
    ''' </summary>
    Public Function CreateFilename(ByVal objMessage As Outlook.MailItem, _
                                   ByVal fileNameFormat As FileNameFormat, _
                                   Optional ByVal attFileName As String = "") As String
        Dim Dlm As Boolean = False
        Dim i As Integer
        Dim Filename As String = ""
        Dim firstRecipient As String = Nothing

        ' The stored setting words "Space" and "None" are turned into the literal delimiter, the
        ' same mapping SetDelimeter performs.
        If fileNameFormat.delimiter = "Space" Then
            fileNameFormat.delimiter = " "
        End If

        If fileNameFormat.delimiter = "None" Then
            fileNameFormat.delimiter = ""
        End If
        Try
            SafeTracer()

            ' Dlm records whether the current field appended anything, so an empty field adds no
            ' delimiter; e.g. fields Subject then From with an empty subject and delimiter "_"
            ' give "sender_" before trimming.
            For i = 0 To fileNameFormat.fields.Length - 1
                Select Case fileNameFormat.fields(i)
                    Case MsgGlobals.FilenameFormatFieldsEnum.ffDate
                        ' SentOn is formatted with the custom dateFormat string, e.g. "yyyyMMdd"
                        ' yields eight digits with no separators.
                        Filename = Filename & objMessage.SentOn.ToString(fileNameFormat.dateFormat)
                        Dlm = True
                    Case MsgGlobals.FilenameFormatFieldsEnum.ffTo
                        If Len(objMessage.To) > 0 Then
                            If objMessage.To.ToString.Contains(";") Then
                                ' Only the text before the first semicolon of To is used as the
                                ' recipient name.
                                firstRecipient = objMessage.To.ToString.Substring(0, objMessage.To.ToString.IndexOf(";"))
                            Else
                                firstRecipient = objMessage.To.ToString
                            End If
                            Filename += firstRecipient
                            Dlm = True
                        End If
                        ' This counts every entry in Recipients. It is appended even when To is
                        ' empty, and a delimiter then follows it. Example: To "Ann; Bob; Cy" with
                        ' three recipients gives "Ann plus 2".
                        If objMessage.Recipients.Count > 1 Then
                            Filename = Filename & " plus " & objMessage.Recipients.Count - 1
                            Dlm = True
                        End If
                    Case MsgGlobals.FilenameFormatFieldsEnum.ffFrom
                        If Len(objMessage.SenderName) > 0 Then
                            Filename = Filename & objMessage.SenderName.ToString
                            Dlm = True
                        End If
                    Case MsgGlobals.FilenameFormatFieldsEnum.ffSubject
                        If Len(objMessage.Subject) > 0 Then
                            Filename = Filename & objMessage.Subject.ToString
                            Dlm = True
                        End If
                    Case MsgGlobals.FilenameFormatFieldsEnum.ffUser
                        ' The user text is appended and Dlm set even when userText is empty, so
                        ' this field can add a delimiter on its own.
                        Filename = Filename & fileNameFormat.userText
                        Dlm = True
                    Case MsgGlobals.FilenameFormatFieldsEnum.ffAtt
                        If Not attFileName.Equals("") Then
                            Filename = Filename & attFileName
                            Dlm = True
                        End If
                End Select
                If Dlm Then
                    Dlm = False
                    Filename = Filename & fileNameFormat.delimiter
                End If
            Next
            ' Cleaning runs after the delimiters are in place, so a delimiter containing a
            ' replaced character such as "#" becomes a space here and the end check below then no
            ' longer matches it.
            Filename = CleanFolderOrFilename(Filename)
            ' Trim dlm from end of string
            If fileNameFormat.delimiter.Length > 0 AndAlso Filename.EndsWith(fileNameFormat.delimiter) Then
                ' Exactly one trailing delimiter is removed, e.g. "A_B_" becomes "A_B"; empty
                ' fields never add one, so no run of delimiters can build up at the end.
                Filename = Filename.Substring(0, Len(Filename) - fileNameFormat.delimiter.Length)
            End If
        Catch excep As Exception
            SafeTracerEx(excep.Message)
        End Try
        CreateFilename = Filename
    End Function

    ''' <summary>
    ''' Picks a reminder message from the licence type and dates, shows frmReminder modally, and
    ''' returns True only when the dialog closes with Retry; when no dialog is shown the result is
    ''' False.
    ''' </summary>
    Public Function DateExpiredReminder(ByRef dateCurrent As Date, _
                                        ByVal dateExpiry As Date, _
                                        ByVal licenseType As CRegistration.LicenseTypeEnum) As Boolean
        Dim subsExpiredFlag As Boolean = False
        Dim retryFlag As Boolean = False

        Try
            SafeTracer()
            Dim daysLeft As Integer
            Dim form As New frmReminder
            form.strComputerName = My.Computer.Name

            ' Whole days from dateCurrent to dateExpiry; the value is negative once the expiry
            ' date has passed.
            daysLeft = DateDiff(DateInterval.Day, dateCurrent, dateExpiry)

            Select Case licenseType
                Case CRegistration.LicenseTypeEnum.Trial
                    ' For a trial, a date before expiry shows the days left; an equal or later
                    ' date shows the expired text and marks the subscription as expired.
                    If dateCurrent < dateExpiry Then
                        form.daysLeft = daysLeft
                        form.updateLabel(frmReminder.ReminderLabelEnum.Trial)
                        If form.ShowDialog() = DialogResult.Retry Then
                            retryFlag = True
                        End If
                    Else
                        form.updateLabel(frmReminder.ReminderLabelEnum.TrialExpired)
                        form.btnOK.Text = "Close"
                        subsExpiredFlag = True
                        If form.ShowDialog() = DialogResult.Retry Then
                            retryFlag = True
                        End If
                    End If
                Case CRegistration.LicenseTypeEnum.Expired
                    form.updateLabel(frmReminder.ReminderLabelEnum.SubscriptionExpired)
                    form.btnOK.Text = "Close"
                    If form.ShowDialog() = DialogResult.Retry Then
                        retryFlag = True
                    End If
                Case CRegistration.LicenseTypeEnum.Invalid
                    form.updateLabel(frmReminder.ReminderLabelEnum.Invalid)
                    form.btnOK.Text = "Close"
                    If form.ShowDialog() = DialogResult.Retry Then
                        retryFlag = True
                    End If
                Case Else
                    ' For all other licence types a later date counts as expired; an equal date
                    ' falls through with daysLeft 0 and shows the nearly-expired text. Example: 10
                    ' days left shows the reminder, 14 or more shows nothing.
                    If dateCurrent > dateExpiry Then
                        form.updateLabel(frmReminder.ReminderLabelEnum.SubscriptionExpired)
                        subsExpiredFlag = True
                        form.btnOK.Text = "Close"
                        If form.ShowDialog() = DialogResult.Retry Then
                            retryFlag = True
                        End If
                    ElseIf daysLeft < 14 Then
                        form.daysLeft = daysLeft
                        form.updateLabel(frmReminder.ReminderLabelEnum.SubscriptionNearlyExpired)
                        If form.ShowDialog() = DialogResult.Retry Then
                            retryFlag = True
                        End If
                    Else
                        retryFlag = False
                    End If
            End Select

            ' Only the expired-trial and past-expiry branches set this flag; the Expired and
            ' Invalid cases leave the stored licence type unchanged.
            If subsExpiredFlag Then
                pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Expired
            End If
        Catch excep As Exception
            ' Any exception, including one raised while the dialog is shown, makes the result
            ' False.
            retryFlag = False
            SafeTracerEx(excep.Message)
        End Try
        Return retryFlag
    End Function

    ''' <summary>
    ''' Maps a stored integer to an import status; any unmapped value, negative ones included, is
    ''' treated as Done.
    ''' </summary>
    Public Function GetImportStatus(ByVal i As Integer) As MsgGlobals.ImportStatusEnum
        Select Case i
            Case 0
                Return MsgGlobals.ImportStatusEnum.NotDone
            Case 1
                Return MsgGlobals.ImportStatusEnum.Done
            Case 2
                Return MsgGlobals.ImportStatusEnum.Pending
            Case Else
                Return MsgGlobals.ImportStatusEnum.Done
        End Select
    End Function

    ''' <summary>
    ''' Maps the display text of a file-name field to its enum; text matching no case reaches End
    ''' Function and returns the enum's zero value.
    ''' </summary>
    Public Function GetFileFormatEnum(ByVal strFmt As String) As MsgGlobals.FilenameFormatFieldsEnum
        Select Case strFmt
            Case "Date"
                Return MsgGlobals.FilenameFormatFieldsEnum.ffDate
            Case "To"
                Return MsgGlobals.FilenameFormatFieldsEnum.ffTo
            Case "From"
                Return MsgGlobals.FilenameFormatFieldsEnum.ffFrom
            Case "Subject"
                Return MsgGlobals.FilenameFormatFieldsEnum.ffSubject
            Case "User defined"
                Return MsgGlobals.FilenameFormatFieldsEnum.ffUser
            Case "Attachment Filename"
                Return MsgGlobals.FilenameFormatFieldsEnum.ffAtt
        End Select
    End Function

    ''' <summary>
    ''' Under On Error Resume Next every failure is skipped, so if neither lookup finds the command
    ''' bars, indexing "Standard" fails silently and Nothing is returned.
    ''' </summary>
    Public Function GetStandardCommandBar(ByVal applicationObject As Outlook.Application) _
          As Microsoft.Office.Core.CommandBar

        Dim objStandardBar As Microsoft.Office.Core.CommandBar
        Dim objCmdBrs As Microsoft.Office.Core.CommandBars

        SafeTracer()
        ' get a reference to the command bars
        On Error Resume Next
        ' CObj forces late binding, so CommandBars is resolved at run time; the active explorer's
        ' bars are the fallback.
        objCmdBrs = CObj(applicationObject).CommandBars
        If objCmdBrs Is Nothing Then
            objCmdBrs = applicationObject.ActiveExplorer.CommandBars
        End If

        ' now get the standard bar
        objStandardBar = objCmdBrs("Standard")
        objCmdBrs = Nothing

        ' and return it
        Return objStandardBar
    End Function

    ''' <summary>
    ''' Caps the value from above only, e.g. (120, 100) gives 100 and (50, 100) gives 50; there is
    ''' no lower bound.
    ''' </summary>
    Public Function CheckLimit(ByVal value As Integer, ByVal limit As Integer) As Integer
        If value > limit Then
            Return limit
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' Reads the first row of the first settings table by column position, 15 to 21, so that column
    ''' order must not change. If one step throws, globals set earlier keep their new values and
    ''' later ones keep their old values.
    ''' </summary>
    Public Sub SetupFTPData(ByVal dsProgramSettings As DataSet)
        Dim Crypto As modEncryption.Crypto = New modEncryption.Crypto

        Try
            SafeTracer()
            If CBool(dsProgramSettings.Tables(0).Rows(0).Item(15)) Then
                FTPAutoBackupEnabled = True
            Else
                FTPAutoBackupEnabled = False
            End If
            ' Each stored FTP setting is passed through DecryptNoFail before it is put into its
            ' module-level value.
            FTPAutoBackupHost = Crypto.DecryptNoFail(CStr(dsProgramSettings.Tables(0).Rows(0).Item(16)))
            FTPAutoBackupUsername = Crypto.DecryptNoFail(CStr(dsProgramSettings.Tables(0).Rows(0).Item(17)))
            FTPAutoBackupPassword = Crypto.DecryptNoFail(CStr(dsProgramSettings.Tables(0).Rows(0).Item(18)))
            FTPAutoBackupPort = Crypto.DecryptNoFail(CStr(dsProgramSettings.Tables(0).Rows(0).Item(19)))
            FTPAutoInboxBackupPath = Crypto.DecryptNoFail(CStr(dsProgramSettings.Tables(0).Rows(0).Item(20)))
            FTPAutoSentBackupPath = Crypto.DecryptNoFail(CStr(dsProgramSettings.Tables(0).Rows(0).Item(21)))
        Catch excep As Exception
            SafeTracerEx(excep.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads one value through the Win32 GetPrivateProfileString call into a 256-character buffer,
    ''' allowing at most 255 characters. Only the text before the first ";" is returned, e.g.
    ''' "abc;def" gives "abc".
    ''' </summary>
    Function readINI(ByVal key As String, ByVal section As String) As String
        Dim ret As Integer
        Dim buffer As System.Text.StringBuilder
        Dim DestinationPath As String = ""

        buffer = New Text.StringBuilder(256)
        readINI = ""
        Try
            SafeTracer()
            Dim defaultValue As String = ""
            ret = GetPrivateProfileString(section, key, defaultValue, buffer, 255, iniFile)
            DestinationPath = buffer.ToString
            ' ret is the count of characters copied, so a missing or empty value gives 0 and the
            ' result stays "". A value with no ";" makes Substring throw, which is logged and also
            ' leaves "".
            If ret Then
                readINI = DestinationPath.Substring(0, DestinationPath.IndexOf(";"))
            End If
        Catch excep As Exception
            SafeTracerEx(excep.Message & ", key: " & key & ", section: " & section)
        End Try
    End Function

    ''' <summary>
    ''' The same "Space" and "None" mapping CreateFilename applies; any other text comes back
    ''' unchanged, e.g. "_" stays "_".
    ''' </summary>
    Function SetDelimeter(ByVal delim As String) As String
        If delim = "Space" Then
            Return " "
        End If
        If delim = "None" Then
            Return ""
        End If
        Return delim
    End Function

End Module
