Imports System.IO
Imports System.Reflection

''' <summary>Saving from the main dialog, driven through its controls.</summary>
Public Class SaveTests

    <Fact>
    Public Sub SaveSelectedWritesOneFilePerMailAndCountsTheReport()
        ' NewTarget makes a new, empty directory to save into.
        Dim target As String = NewTarget()
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Pro)
        ' An undeliverable report is selected together with three mails. It is counted as a
        ' non-mail item and not saved.
        SelectItems(app, "Welcome aboard", "Project plan", "Team lunch on Friday", "Undeliverable: Quarterly figures")
        Dim said As List(Of String) = Save(app, target)
        Assert.Equal(InboxFiles, Names(target))
        ' Single requires exactly one message box, the statistics box, which reports three saved
        ' and one skipped.
        Assert.Contains("Mail messages saved: 3", said.Single())
        Assert.Contains("Non mail items not saved: 1", said.Single())
    End Sub

    <Fact>
    Public Sub SaveEntireFolderMirrorsItsSubfoldersAsDirectories()
        Dim target As String = NewTarget()
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Pro)
        ' Saving the entire folder with subfolders mirrors the Projects subfolder as a directory.
        ' That is four mails in all: the three in the Inbox and one in Projects.
        Dim said As List(Of String) = Save(app, target, Sub(dlg)
                                                           dlg.optSaveEntireFolder.Checked = True
                                                           dlg.cbIncSubfolders.Checked = True
                                                       End Sub)
        Assert.Equal(InboxFiles, Names(target))
        Assert.Equal({"2024-03-08 164500_Bob Jones_Status of the new site.msg"}, Names(Path.Combine(target, "Projects")))
        Assert.Contains("Mail messages saved: 4", said.Single())
        Assert.Contains("Non mail items not saved: 1", said.Single())
    End Sub

    <Fact>
    Public Sub OverrideSavesOnceWithTheOptionsDialogsCopyOfTheSettings()
        Dim target As String = NewTarget()
        Dim settings As String = Path.Combine(ConfigPath, "WelsaLioSettings.xml")
        ' Overwrite Never is turned on in the stored settings, and the first Inbox file already
        ' exists with the text "old".
        File.WriteAllText(settings, File.ReadAllText(settings).Replace("<OverwriteNever>False<", "<OverwriteNever>True<"))
        File.WriteAllText(Path.Combine(target, InboxFiles(0)), "old")
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Pro)
        SelectItems(app, "Welcome aboard")
        Dim neverShown As New List(Of Boolean)
        ' The message asks for two saves. The answer callback handles only frmOptions and returns
        ' False for every other window, which then falls to WithDialog's default handling.
        Dim said As List(Of String) = Save(app, target, Sub(dlg) dlg.cbOverrideDefaultSettings.Checked = True, 2,
                                           Function(f)
                                               Dim options As frmOptions = TryCast(f, frmOptions)
                                               If options Is Nothing Then Return False
                                               neverShown.Add(options.radOverwriteNever.Checked)
                                               ' The first options window switches to Overwrite
                                               ' Always and saves, and the second is cancelled.
                                               ' Both windows are expected to open with Overwrite
                                               ' Never set, so the first one's change is not
                                               ' carried into the second.
                                               If neverShown.Count = 1 Then Clicked(options.radOverwriteAlways)
                                               ClickButton(options, If(neverShown.Count = 1, "Save", "Cancel"))
                                               Return True
                                           End Function)
        Assert.Equal({True, True}, neverShown)
        ' The cancelled second run produces no statistics box. The one box shows the overwrite
        ' done under the override.
        Assert.Contains(" - overwritten: 1", said.Single())
        Assert.NotEqual("old", File.ReadAllText(Path.Combine(target, InboxFiles(0))))
        ' The override changes neither the settings file nor the program's loaded settings.
        Assert.Contains("<OverwriteNever>True<", File.ReadAllText(settings))
        Assert.True(CBool(Connect.appSettings.dsProgramSettings.Tables(0).Rows(0)("OverwriteNever")))
    End Sub

    <Fact>
    Public Sub FavouritesAreAddedRenamedRemovedAndPickedAndNewFoldersCreated()
        Dim target As String = NewTarget()
        ' The favourites are "[ None ]", an entry whose directory does not exist, and one that
        ' points at ConfigPath.
        File.WriteAllText(Path.Combine(ConfigPath, "WelsaLioFavourites.xml"), "<WelsaLioFavourites><Favourite><Name>[ None ]</Name><Path></Path></Favourite>" &
                          "<Favourite><Name>Gone</Name><Path>" & Path.Combine(ConfigPath, "gone") & "</Path></Favourite>" &
                          "<Favourite><Name>Home</Name><Path>" & ConfigPath & "</Path></Favourite></WelsaLioFavourites>")
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Pro)
        Dim letters As String = Path.Combine(target, "Letters")
        ' Typed takes the replies in order. "a:b" is refused as a folder name, which produces the
        ' one message box expected. The box then asks again and gets "Letters". "Archive" is the
        ' new favourite's name, and "ARCHIVE" is its new name.
        Dim replies As New Queue(Of String)({"a:b", "Letters", "Archive", "ARCHIVE"})
        Dim seen As New List(Of String)
        Dim said As New List(Of String)
        WithDialog(app, Sub(dlg)
                            ' ExpandANode puts the target in the folder tree, so the new folder is
                            ' created under it.
                            dlg.ExpTree.ExpandANode(target)
                            dlg.cmdCreateNewFolder.PerformClick()
                            seen.Add(dlg.txtFullPath.Text)
                            dlg.cmdSaveAsFavourite.PerformClick()
                            seen.Add(dlg.lstFavourites.Text)
                            dlg.cmdEditFavourite.PerformClick()
                            seen.Add(dlg.lstFavourites.Text)
                            dlg.cmdRemoveFavourite.PerformClick()
                            dlg.lstFavourites.SelectedIndex = dlg.lstFavourites.FindStringExact("Gone")
                            ' Picking the favourite whose directory is missing shows "[Folder
                            ' Unavailable]" and disables Save.
                            seen.Add(dlg.txtFullPath.Text & " " & dlg.cmdSaveMessages.Enabled)
                            ' With chkNavigate ticked, picking a favourite moves the folder tree
                            ' to its path.
                            dlg.chkNavigate.Checked = True
                            dlg.lstFavourites.SelectedIndex = dlg.lstFavourites.FindStringExact("Home")
                            seen.Add(dlg.ExpTree.SelectedItem.Path)
                        End Sub, said, Function(f) Typed(f, replies))
        Assert.Equal({letters, "Archive", "ARCHIVE", "[Folder Unavailable] False", ConfigPath}, seen)
        Assert.Equal({"Invalid folder name. Cannot contain characters /\*?<>|:"""}, said)
        Assert.True(Directory.Exists(letters))
        Dim favourites As New DataSet
        favourites.ReadXml(Path.Combine(ConfigPath, "WelsaLioFavourites.xml"))
        ' Archive was added, renamed and removed, so the file ends with only the three original
        ' entries.
        Assert.Equal({"[ None ]", "Gone", "Home"}, favourites.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Name"))))
    End Sub

    <Fact>
    Public Sub OptionsTabWritesTheSettingsThatTheNextSaveAndLoadFollow()
        Dim target As String = NewTarget()
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Pro)
        SelectItems(app, "Team lunch on Friday")
        Dim said As List(Of String) = Save(app, target, Sub(dlg)
                                                           dlg.tabWelsaLio.SelectedTab = dlg.tabFileFormat
                                                           ' Tick toggles each box. Here From goes off and To
                                                           ' comes on, and moving Subject up gives Date,
                                                           ' Subject, To. Joined with a space, the name is then
                                                           ' the yyyyMMdd date, the subject, the first
                                                           ' recipient and "plus 2".
                                                           Tick(dlg.lstFileOptions, "From")
                                                           Tick(dlg.lstFileOptions, "To")
                                                           dlg.lstFileOptions.SelectedIndex = dlg.lstFileOptions.Items.IndexOf("Subject")
                                                           dlg.cmdMoveUp.PerformClick()
                                                           Typed(dlg.cboDelimiter, "Space")
                                                           Typed(dlg.cboDateFormat, "yyyyMMdd")
                                                           dlg.cbSaveAsType.Focus()
                                                           ' Index 1 of cbSaveAsType gives the ".txt" extension
                                                           ' seen in the expected names.
                                                           dlg.cbSaveAsType.SelectedIndex = 1
                                                           Clicked(dlg.radOverwriteAlways)
                                                           dlg.tabWelsaLio.SelectedTab = dlg.tabBrowse
                                                       End Sub)
        Assert.Equal({"20240306 Team lunch on Friday Test User plus 2.txt"}, Names(target))
        Dim settings As String = File.ReadAllText(Path.Combine(ConfigPath, "WelsaLioSettings.xml"))
        ' The comparison ignores case, so a boolean written either as true or as True passes.
        For Each stored As String In {"<FileFormatDelimiter>Space<", "<FileFormatDateFormat>yyyyMMdd<", "<SaveAsType>1<", "<OverwriteAlways>true<"}
            Assert.Contains(stored, settings, StringComparison.OrdinalIgnoreCase)
        Next
        Dim shown As New List(Of String)
        WithDialog(app, Sub(dlg)
                            ' The second opening is expected to show the stored delimiter, date
                            ' format, type and overwrite choice, and the three ticked fields in
                            ' their new order.
                            shown.Add(dlg.cboDelimiter.Text & "|" & dlg.cboDateFormat.Text & "|" & dlg.cbSaveAsType.Text & "|" & dlg.radOverwriteAlways.Checked)
                            shown.AddRange(dlg.lstFileOptions.CheckedItems.Cast(Of String)())
                            ' With no field ticked, a name is the subject alone.
                            dlg.tabWelsaLio.SelectedTab = dlg.tabFileFormat
                            For Each field As String In {"Date", "Subject", "To"}
                                Tick(dlg.lstFileOptions, field)
                            Next
                            dlg.tabWelsaLio.SelectedTab = dlg.tabBrowse
                            dlg.ExpTree.ExpandANode(target)
                            dlg.cmdSaveMessages.PerformClick()
                        End Sub, said)
        Assert.Equal({"Space|yyyyMMdd|.txt|True", "Date", "Subject", "To"}, shown)
        ' Starting the add-in afresh reloads the settings. The mail saved next is named by its
        ' subject alone, which shows that the unticking in the second dialog was stored as well.
        app = Started(CRegistration.LicenseTypeEnum.Pro)
        SelectItems(app, "Welcome aboard")
        Save(app, target)
        Assert.Equal({"20240306 Team lunch on Friday Test User plus 2.txt", "Team lunch on Friday.txt", "Welcome aboard.txt"}, Names(target))
    End Sub
End Class

''' <summary>The rules the saves rest on: names, truncating, overwriting, attachments, deleting, stopping, the trial limit.</summary>
Public Class SaveRuleTests

    <Fact>
    Public Sub CreateFilenameJoinsTheTickedFieldsWithTheDelimiter()
        ' Without a SenderName, the From field comes out empty and is left out together with its
        ' delimiter.
        Dim mail As New Outlook.MailItem With {.Subject = "Re: a/b", .SentOn = New Date(2024, 3, 6, 11, 5, 0)}
        For Each name As String In {"Ann", "Bob", "Cy"}
            mail.Recipients.Add(name)
        Next
        Dim format As New FileNameFormat With {.delimiter = "-", .dateFormat = "yyyyMMdd", .userText = "Job",
            .fields = {FilenameFormatFieldsEnum.ffDate, FilenameFormatFieldsEnum.ffFrom, FilenameFormatFieldsEnum.ffTo, FilenameFormatFieldsEnum.ffSubject, FilenameFormatFieldsEnum.ffUser}}
        ' Each of ":" and "/" in the subject becomes a space, which gives the double blank. To is
        ' the first recipient followed by "plus 2" for the other two.
        Assert.Equal("20240306-Ann plus 2-Re  a b-Job", CreateFilename(mail, format))
        format.delimiter = "Space"
        format.fields = {FilenameFormatFieldsEnum.ffSubject, FilenameFormatFieldsEnum.ffAtt, FilenameFormatFieldsEnum.ffFrom}
        ' The word "Space" stands for a blank. ffAtt takes the third argument, and the empty From
        ' adds no trailing delimiter.
        Assert.Equal("Re  a b agenda", CreateFilename(mail, format, "agenda"))
        format.delimiter = "None"
        ' With "None" as the delimiter, the fields are joined with nothing between them.
        Assert.Equal("Re  a bagenda", CreateFilename(mail, format, "agenda"))
    End Sub

    <Fact>
    Public Sub CleanFolderOrFilenameBlanksReservedAndDropsControlCharacters()
        ' Each reserved character, "#" included, becomes a single space.
        Assert.Equal("a b c d e f g h i j k", CleanFolderOrFilename("a""b/c\d*e?f<g>h|i:j#k"))
        ' Chr(1), the CR LF pair and Chr(31) vanish, while the tab between y and z comes out as
        ' four spaces.
        Assert.Equal("xy    z", CleanFolderOrFilename("x" & Chr(1) & vbCrLf & Chr(31) & "y" & vbTab & "z"))
    End Sub

    <Fact>
    Public Sub LongNamesAreTruncatedOrSkippedAsTheTruncateDialogIsAnswered()
        Dim target As String = NewTarget()
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Pro)
        ' Each of the four mails has a 220-character subject, so every name needs truncating.
        NewFolder(app, Inbox(app), "Long", 4, New String("x"c, 220))
        SelectItems(app)
        ' The first truncate window is answered No, and that mail is not saved. The second is
        ' answered Yes with "Apply to all", so the remaining two are truncated without asking.
        ' That gives saved 3, overwritten 0, truncated 3 and not saved 1.
        Dim answers As New Queue(Of String)({"No", "Yes+"})
        Dim said As List(Of String) = Save(app, target, answer:=Function(f) Answered(f, GetType(frmTruncateFiles), answers))
        Assert.Empty(answers)
        Assert.Equal(3, Names(target).Length)
        ' Every truncated file comes to the same full path length: target, separator and name
        ' together.
        Assert.All(Names(target), Sub(n) Assert.Equal(PathLength + FileLength - 4 + 4, target.Length + 1 + n.Length))
        Assert.Equal({"3 0 3 1"}, said.Select(Function(s) String.Join(" ", Counts(s, "saved", "overwritten", "truncated", "Mail messages not saved"))))
    End Sub

    <Fact>
    Public Sub ExistingFilesAreOverwrittenSkippedOrCopiedAsTheOverwriteDialogIsAnswered()
        Dim target As String = NewTarget()
        ' The first and third default names already exist, each holding "old".
        For Each name As String In {InboxFiles(0), InboxFiles(2)}
            File.WriteAllText(Path.Combine(target, name), "old")
        Next
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Pro)
        SelectItems(app, "Welcome aboard", "Team lunch on Friday")
        ' Traced against the expected files, the lunch mail meets the overwrite window first in
        ' each run. Run one saves it as copy (1) and overwrites the other. Run two makes copies of
        ' both under "Apply to all", giving lunch (2) and the other's (1). Run three skips both.
        Dim answers As New Queue(Of String)({"Save Copy", "Yes", "Save Copy+", "No+"})
        Dim said As List(Of String) = Save(app, target, times:=3, answer:=Function(f) Answered(f, GetType(frmOverwriteFiles), answers))
        Assert.Empty(answers)
        ' Names sorts ordinally, so "(1)" comes before ".msg" because "(" has a lower code than
        ' ".".
        Assert.Equal({"2024-03-04 091500_Ann Smith_Welcome aboard(1).msg", InboxFiles(0), "2024-03-06 110500_Carol White_Team lunch on Friday(1).msg",
                     "2024-03-06 110500_Carol White_Team lunch on Friday(2).msg", InboxFiles(2)}, Names(target))
        Assert.NotEqual("old", File.ReadAllText(Path.Combine(target, InboxFiles(0))))
        Assert.Equal("old", File.ReadAllText(Path.Combine(target, InboxFiles(2))))
        Assert.Equal({"2 1 1 0", "2 0 2 0", "0 0 0 2"}, said.Select(Function(s) String.Join(" ", Counts(s, "saved", "overwritten", "as a copy", "Mail messages not saved"))))
    End Sub

    <Fact>
    Public Sub StopAndCancelEndTheRunAfterTheCurrentMessage()
        Dim target As String = NewTarget()
        For Each name As String In InboxFiles
            File.WriteAllText(Path.Combine(target, name), "old")
        Next
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Pro)
        SelectItems(app, "Welcome aboard", "Project plan", "Team lunch on Friday")
        ' Only two answers are queued, so a third overwrite window would empty the queue. That
        ' failure would be recorded as unanswered in said.
        Dim answers As New Queue(Of String)({"Yes", "Cancel"})
        Dim said As List(Of String) = Save(app, target, times:=2, answer:=Function(f)
                                                                            ' Stop, clicked while the first message is being saved (its window is disabled meanwhile).
                                                                            If answers.Count = 2 AndAlso TypeOf f Is frmOverwriteFiles Then
                                                                                ' The check runs only on the first overwrite window,
                                                                                ' while both answers are still queued.
                                                                                Clicked(Application.OpenForms.OfType(Of FrmProgress)().Single().BtnStop)
                                                                            End If
                                                                            Return Answered(f, GetType(frmOverwriteFiles), answers)
                                                                        End Function)
        ' Only the third file is rewritten, which matches the lunch mail being handled first. The
        ' Stop click ends run one after that mail, and Cancel ends run two before any save.
        Assert.Equal({"old", "old", "new"}, InboxFiles.Select(Function(n) If(File.ReadAllText(Path.Combine(target, n)) = "old", "old", "new")))
        Assert.Equal({"1 1", "0 0"}, said.Select(Function(s) String.Join(" ", Counts(s, "saved", "overwritten"))))
    End Sub

    <Fact>
    Public Sub AttachmentsGoWithTheMessageBesideItInsteadOrNotAtAll()
        Dim target As String = NewTarget()
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Pro)
        SelectItems(app, "Project plan")
        ' There is one directory for each attachment mode, 0 to 3, and each save goes into the
        ' directory of its own mode.
        Dim dirs As String() = Enumerable.Range(0, 4).Select(Function(m) Directory.CreateDirectory(Path.Combine(target, m.ToString())).FullName).ToArray()
        WithDialog(app, Sub(dlg)
                            For mode As Integer = 0 To 3
                                ' The tab is switched to the file format page to set the mode and
                                ' switched back before the folder is picked and Save is clicked.
                                dlg.tabWelsaLio.SelectedTab = dlg.tabFileFormat
                                dlg.cbSaveAttachments.Focus()
                                dlg.cbSaveAttachments.SelectedIndex = mode
                                dlg.tabWelsaLio.SelectedTab = dlg.tabBrowse
                                dlg.ExpTree.ExpandANode(dirs(mode))
                                dlg.cmdSaveMessages.PerformClick()
                            Next
                        End Sub, New List(Of String))
        ' Substring drops the first 40 characters, the part all names in a directory share, which
        ' leaves the ending. A .msg file reports whether it mentions the attachment, and a .txt
        ' file reports its first line.
        Dim saved = Function(mode As Integer) Names(dirs(mode)).Select(Function(n) n.Substring(40) & " " & If(n.EndsWith(".msg"),
                        File.ReadAllText(Path.Combine(dirs(mode), n)).Contains("Attachment: agenda.txt").ToString(), File.ReadAllText(Path.Combine(dirs(mode), n)).Split(CChar(vbLf))(0)))
        Assert.Equal({".msg True"}, saved(0))
        ' In mode 1 the message is saved without its attachment and the attachments are saved
        ' beside it. The second attachment's name gets "[1]" added.
        Assert.Equal({".msg False", ".txt Kick-off 10:00", "[1].txt Start in April."}, saved(1))
        Assert.Equal({".msg False"}, saved(2))
        ' Mode 3 writes the same attachment files as mode 1 but no message.
        Assert.Equal(saved(1).Skip(1), saved(3))
    End Sub

    <Fact>
    Public Sub DeleteAfterSaveMovesOnlyTheSavedMailToDeletedItems()
        Dim target As String = NewTarget()
        Dim settings As String = Path.Combine(ConfigPath, "WelsaLioSettings.xml")
        ' With Overwrite Never and DeleteMail both on, the mail whose file already exists is
        ' skipped and stays in the Inbox. Only the mail that was saved is moved.
        File.WriteAllText(settings, File.ReadAllText(settings).Replace("<OverwriteNever>False<", "<OverwriteNever>True<").Replace("<DeleteMail>False<", "<DeleteMail>True<"))
        File.WriteAllText(Path.Combine(target, InboxFiles(0)), "old")
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Pro)
        SelectItems(app, "Welcome aboard", "Team lunch on Friday")
        Dim said As List(Of String) = Save(app, target)
        Dim deleted As Outlook.MAPIFolder = app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems)
        Assert.Equal({"Team lunch on Friday"}, deleted.Items.Cast(Of Outlook.MailItem)().Select(Function(m) m.Subject))
        Assert.Contains("Welcome aboard", Inbox(app).Items.Cast(Of Outlook.MailboxItem)().Select(Function(m) m.Subject))
        Assert.Equal({"1 1"}, said.Select(Function(s) String.Join(" ", Counts(s, "saved", "Mail messages not saved"))))
    End Sub

    <Fact>
    Public Sub TrialSavesAHundredMessagesAtATime()
        Dim target As String = NewTarget()
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Trial)
        ' There are 101 mails in the folder. Under the Trial licence only 100 are saved, and the
        ' reminder and trialMessage come before the statistics box.
        NewFolder(app, Inbox(app), "Bulk", 101, "M")
        SelectItems(app)
        Dim said As List(Of String) = Save(app, target)
        Assert.Equal(100, Names(target).Length)
        Assert.Equal({"frmReminder", trialMessage}, said.Take(2))
        Assert.Equal("100", Counts(said(2), "saved").Single())
        ' The limit counts across folders. With 60 mails in the folder and 60 in its subfolder,
        ' the whole-folder save writes 60 and then 40.
        Dim two As Outlook.MAPIFolder = NewFolder(app, Inbox(app), "Two", 60, "T")
        NewFolder(app, two, "Sub", 60, "S")
        app.ActiveExplorer().CurrentFolder = two
        Dim whole As String = Directory.CreateDirectory(Path.Combine(target, "whole")).FullName
        said = Save(app, whole, Sub(dlg)
                                    dlg.optSaveEntireFolder.Checked = True
                                    dlg.cbIncSubfolders.Checked = True
                                End Sub)
        Assert.Equal({60, 40}, {Names(whole).Length, Names(Path.Combine(whole, "Sub")).Length})
        Assert.Equal({"frmReminder", trialMessage}, said.Take(2))
    End Sub
End Class

''' <summary>
''' The helpers shared by the save tests. Started and Save open the main dialog through WithDialog,
''' and the other helpers select mails, click controls, answer windows and read results.
''' </summary>
Friend Module SaveHelp
    ''' <summary>The files the three mails of the sample Inbox are saved as by default.</summary>
    Friend ReadOnly InboxFiles As String() = {"2024-03-04 091500_Ann Smith_Welcome aboard.msg", "2024-03-05 143000_Bob Jones_Project plan.msg", "2024-03-06 110500_Carol White_Team lunch on Friday.msg"}

    ''' <summary>A new data folder (NewDataFolder) with an empty directory "out" to save into.</summary>
    Friend Function NewTarget() As String
        ' The target lies inside the new data folder, so each test writes to its own directory.
        Return Directory.CreateDirectory(Path.Combine(NewDataFolder(), "out")).FullName
    End Function

    ''' <summary>
    ''' Loads a copy of the sample mailbox and the add-in, as a new start of the host does (so
    ''' the main dialog is made anew), with a licence of this type.
    ''' </summary>
    Friend Function Started(ByVal licence As CRegistration.LicenseTypeEnum) As Outlook.Application
        Dim app As Outlook.Application = Nothing
        StartAddIn(NewMailbox(), app)
        SetLicence(licence)
        Return app
    End Function

    ''' <summary>Selects, in the current folder, the items with these subjects in this order, or all.</summary>
    Friend Sub SelectItems(ByVal app As Outlook.Application, ByVal ParamArray subjects As String())
        Dim explorer As Outlook.Explorer = app.ActiveExplorer()
        ' Clearing the selection first means that only these subjects end up selected.
        explorer.ClearSelection()
        ' With no subjects given, every item of the current folder is selected in folder order.
        If subjects.Length = 0 Then subjects = explorer.CurrentFolder.Items.Cast(Of Outlook.MailboxItem)().Select(Function(i) i.Subject).ToArray()
        For Each subject As String In subjects
            ' First picks only the first item with the subject and throws when none has it.
            explorer.AddToSelection(explorer.CurrentFolder.Items.Cast(Of Outlook.MailboxItem)().First(Function(i) i.Subject = subject))
        Next
    End Sub

    Friend Function Inbox(ByVal app As Outlook.Application) As Outlook.MAPIFolder
        Return app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
    End Function

    ''' <summary>
    ''' A new mail folder under parent, made the current one, holding count mails from Sender
    ''' with the subject and a number, a day apart.
    ''' </summary>
    Friend Function NewFolder(ByVal app As Outlook.Application, ByVal parent As Outlook.MAPIFolder, ByVal name As String, ByVal count As Integer, ByVal subject As String) As Outlook.MAPIFolder
        Dim folder As Outlook.MAPIFolder = parent.Folders.Add(name)
        For i As Integer = 1 To count
            ' The subjects carry three-digit numbers, such as the prefix followed by 001 up to
            ' 101, and each mail is sent one day after the previous one.
            folder.Items.Add(New Outlook.MailItem With {.SenderName = "Sender", .Subject = subject & i.ToString("000"), .SentOn = New Date(2024, 1, 1).AddDays(i)})
        Next
        ' The new folder is made current, so that SelectItems and entire-folder saves work on it.
        app.ActiveExplorer().CurrentFolder = folder
        Return folder
    End Function

    ''' <summary>
    ''' Answers a window of this type with the next button; a "+" after it ticks "Apply to all"
    ''' first.
    ''' </summary>
    Friend Function Answered(ByVal f As Form, ByVal type As Type, ByVal answers As Queue(Of String)) As Boolean
        ' Only an exact type match counts. Any other window gets False and is left to the caller's
        ' default handling.
        If f.GetType() IsNot type Then Return False
        ' Dequeue throws on an empty queue. Inside WithDialog that is caught and recorded as
        ' "unanswered".
        Dim reply As String = answers.Dequeue()
        ' Single requires the window to have exactly one check box.
        If reply.EndsWith("+") Then AllControls(f).OfType(Of CheckBox)().Single().Checked = True
        ClickButton(f, reply.TrimEnd("+"c))
        Return True
    End Function

    ''' <summary>The numbers the statistics box gives after these labels (the first line that has each).</summary>
    Friend Function Counts(ByVal stats As String, ByVal ParamArray labels As String()) As String()
        ' Each label takes the first line containing "label:" and returns the text after the last
        ' colon. For example, "saved" also matches "not saved:", so the order of the lines decides
        ' which number comes back.
        Dim lines As String() = stats.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Return labels.Select(Function(l) lines.First(Function(s) s.Contains(l & ":")).Split(":"c).Last().Trim()).ToArray()
    End Function

    Friend Function Names(ByVal dir As String) As String()
        ' The sort is ordinal, so the expected arrays compare by character code and not by
        ' culture.
        Return Directory.GetFiles(dir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>A click on a check box, radio button or button, through its own OnClick.</summary>
    Friend Sub Clicked(ByVal c As Control)
        ' Reflection reaches the protected OnClick, so controls without PerformClick, and a button
        ' on a disabled window, can still be clicked.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>A click that toggles an item's box in a checked list: select, click, toggle, mouse up.</summary>
    Friend Sub Tick(ByVal list As CheckedListBox, ByVal item As String)
        ' The item must be in the list. An index of -1 would make GetItemChecked throw.
        Dim i As Integer = list.Items.IndexOf(item)
        list.SelectedIndex = i
        Clicked(list)
        ' The check state is toggled by hand between the click and the mouse up, in the order a
        ' user's click goes.
        list.SetItemChecked(i, Not list.GetItemChecked(i))
        ' No click count: Mono's list box would raise Click again on a mouse up that counts one.
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 0, 0, 0, 0)})
    End Sub

    ''' <summary>Types into a control that has the focus.</summary>
    Friend Sub Typed(ByVal c As Control, ByVal text As String)
        c.Focus()
        c.Text = text
    End Sub

    ''' <summary>Answers an input box with the next text, if the window is one.</summary>
    Friend Function Typed(ByVal f As Form, ByVal texts As Queue(Of String)) As Boolean
        ' CdlgMain is excluded because it has text boxes of its own. Only the first text box of
        ' another window is filled.
        Dim box As TextBox = AllControls(f).OfType(Of TextBox)().FirstOrDefault()
        If box Is Nothing OrElse TypeOf f Is CdlgMain Then Return False
        box.Text = texts.Dequeue()
        ClickButton(f, "OK")
        Return True
    End Function

    ''' <summary>The text of a message box, or Nothing for another window.</summary>
    Friend Function MsgText(ByVal f As Form) As String
        ' Message boxes are recognised by a private field named msgbox_text. A form without that
        ' field is not a message box.
        Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(f)))
    End Function

    ''' <summary>
    ''' Opens the main dialog, picks target in its folder tree, lets setUp set the dialog and
    ''' clicks Save (times over). Returns what the message boxes said.
    ''' </summary>
    Friend Function Save(ByVal app As Outlook.Application, ByVal target As String, Optional ByVal setUp As Action(Of CdlgMain) = Nothing,
                         Optional ByVal times As Integer = 1, Optional ByVal answer As Func(Of Form, Boolean) = Nothing) As List(Of String)
        ' The target is picked before setUp runs, so setUp can still change the selection or the
        ' options. Every click happens inside act, where the windows each save opens go through
        ' WithDialog's handler.
        Dim said As New List(Of String)
        WithDialog(app, Sub(dlg)
                            dlg.ExpTree.ExpandANode(target)
                            If setUp IsNot Nothing Then setUp(dlg)
                            For i As Integer = 1 To times
                                dlg.cmdSaveMessages.PerformClick()
                            Next
                        End Sub, said, answer)
        Return said
    End Function

    ''' <summary>
    ''' Opens the main dialog by its toolbar button, hands it to act once (when no window its
    ''' loading opened is left) and closes it after.
    ''' Every other modal window goes once to answer; message boxes it leaves are recorded in
    ''' said and closed with OK, other windows closed (and a failed answer recorded, so that no
    ''' test hangs). A timer doesn't tick inside its own tick here, so act runs under a second one.
    ''' </summary>
    Friend Sub WithDialog(ByVal app As Outlook.Application, ByVal act As Action(Of CdlgMain), ByVal said As List(Of String), Optional ByVal answer As Func(Of Form, Boolean) = Nothing)
        ' done makes each form handled at most once, even when the same form is handed over again.
        Dim done As New HashSet(Of Form)
        Dim handle As Action(Of Form) = Nothing
        handle = Sub(f)
                     ' The main dialog is put off while another modal window is visible. It is
                     ' taken when it is handed over again with none open.
                     If TypeOf f Is CdlgMain AndAlso Application.OpenForms.Cast(Of Form)().Any(Function(o) o IsNot f AndAlso o.Modal AndAlso o.Visible) Then Return
                     If Not done.Add(f) Then Return
                     If TypeOf f Is CdlgMain Then
                         ' A nested ModalAnswer with the same handler answers the windows that act
                         ' opens.
                         Using New ModalAnswer(handle)
                             act(CType(f, CdlgMain))
                         End Using
                         f.Close()
                     Else
                         Try
                             ' A True from answer means the window is dealt with. Otherwise its
                             ' message text or type name is recorded, and a message box gets OK
                             ' while any other window is closed.
                             If answer IsNot Nothing AndAlso answer(f) Then Return
                             said.Add(If(MsgText(f), f.GetType().Name))
                             If MsgText(f) IsNot Nothing Then ClickButton(f, "OK") Else f.Close()
                         Catch ex As Exception
                             ' A failure while answering is recorded and the window closed, so
                             ' that the test sees it in said and does not hang.
                             said.Add("unanswered " & f.GetType().Name & ": " & ex.Message)
                             f.Close()
                         End Try
                     End If
                 End Sub
        Using New ModalAnswer(handle)
            StandardBar(app).FindControl(Tag:="WelsaLio 2008").Execute()
        End Using
    End Sub
End Module
