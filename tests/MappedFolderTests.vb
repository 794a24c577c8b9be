Imports System.IO
Imports System.Reflection

''' <summary>
''' Each test starts a fresh mailbox and data folder through Start. It drives the Mapped Folders tab
''' through its controls and then reads back WelsaLioConfiguredFolders.xml and WelsaLioSettings.xml
''' from that data folder.
''' </summary>
Public Class MappedFolderTests
    ''' <summary>
    ''' Opens the main dialog from the toolbar button, shows its Mapped Folders tab and runs act
    ''' from the dialog's own message loop, so that the modal windows act opens get answered:
    ''' the folder browser with browseTo, every other one by other.
    ''' </summary>
    Private Shared Sub OnMappedFoldersTab(ByVal app As Outlook.Application, ByVal act As Action(Of CdlgMain), Optional ByVal other As Action(Of Form) = Nothing)
        ' act runs inside a delegate posted to the dialog, where an exception would not reach the
        ' test. It is caught into failure and rethrown once Execute has returned.
        Dim failure As Exception = Nothing
        ' started limits act to a single run. The Any check waits until no modal form other than
        ' the dialog is open, so windows raised while the dialog loads are answered first.
        Dim started As Boolean = False
        Using New ModalAnswer(Sub(f)
                                  Dim dlg As CdlgMain = TryCast(f, CdlgMain)
                                  ' The folder browser is recognised only by its caption. Its
                                  ' result is put straight on the dialog's dlgBrowseFolder from
                                  ' browseTo, and then its OK button is pressed.
                                  If dlg Is Nothing AndAlso f.Text = "Browse For Folder" Then
                                      Connect.dlgMain.dlgBrowseFolder.SelectedPath = browseTo
                                      ClickButton(f, "OK")
                                  ElseIf dlg Is Nothing Then
                                      If other Is Nothing Then f.Close() Else other(f)
                                  ElseIf Not started AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(o) o IsNot dlg AndAlso o.Modal) Then
                                      started = True
                                      ' BeginInvoke lets this callback return before act starts.
                                      ' act then runs from the dialog's own message loop, where
                                      ' any modal window it opens comes back through this same
                                      ' callback.
                                      dlg.BeginInvoke(Sub()
                                                          Try
                                                              dlg.tabWelsaLio.SelectedTab = dlg.tabConfigFolders
                                                              act(dlg)
                                                          Catch ex As Exception
                                                              failure = ex
                                                          End Try
                                                          ' The dialog is closed even when act failed, so that
                                                          ' Execute returns and the failure can be rethrown.
                                                          dlg.Close()
                                                      End Sub)
                                  End If
                              End Sub)
            StandardBar(app).FindControl(Tag:="WelsaLio 2008").Execute()
        End Using
        If failure IsNot Nothing Then Throw New Exception("In the dialog: " & failure.Message, failure)
    End Sub

    ''' <summary>
    ''' This field is shared between SetSavePath, which sets it, and the browser branch of the
    ''' callback, which reads it. It must be set before each cmdSetSavePath click.
    ''' </summary>
    Private Shared browseTo As String

    ''' <summary>Starts the add-in on a copy of the sample mailbox with a new data folder, which it returns.</summary>
    Private Shared Function Start(ByVal licence As CRegistration.LicenseTypeEnum, ByRef app As Outlook.Application) As String
        Dim data As String = NewDataFolder()
        StartAddIn(NewMailbox(), app)
        SetLicence(licence)
        Return data
    End Function

    Private Shared Function Node(ByVal dlg As CdlgMain, ByVal text As String) As TreeNode
        ' The search runs over the whole tree, each node before its children, and returns the
        ' first node whose text matches. It returns Nothing when no node matches.
        Return Nodes(dlg.trvConfiguredFolders.Nodes).FirstOrDefault(Function(n) n.Text = text)
    End Function

    Private Shared Function Nodes(ByVal list As TreeNodeCollection) As IEnumerable(Of TreeNode)
        ' The recursion has no depth limit and visits the nodes in pre-order, so among nodes of
        ' the same name, the one in the earlier store wins.
        Return list.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(Nodes(n.Nodes)))
    End Function

    ''' <summary>Clicks a control as the user does (a check box toggles first).</summary>
    Private Shared Sub Click(ByVal c As Control)
        ' CheckBox has no PerformClick, so reflection calls the protected Control.OnClick. That
        ' raises Click on any control.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Shared Sub SetSavePath(ByVal dlg As CdlgMain, ByVal folder As String, ByVal dir As String)
        ' The order of steps matters. The node is selected first so the button acts on it, and
        ' browseTo is set before the click because the folder browser opens inside PerformClick.
        dlg.trvConfiguredFolders.SelectedNode = Node(dlg, folder)
        browseTo = dir
        dlg.cmdSetSavePath.PerformClick()
    End Sub

    ''' <summary>A mapping as version 1 wrote it: folder and path, no options, no fields.</summary>
    Private Shared Function OldMapping(ByVal app As Outlook.Application, ByVal folderPath As String, ByVal dir As String) As XElement
        ' The walk starts at the first store (Outlook collections count from 1) and takes one
        ' subfolder for each backslash-separated name. A missing name makes the indexer fail.
        Dim folder As Outlook.MAPIFolder = app.GetNamespace("MAPI").Folders(1)
        For Each name As String In folderPath.Split("\"c)
            folder = folder.Folders(name)
        Next
        Return <ConfiguredFolder><FolderID><%= folder.EntryID %></FolderID><FolderName><%= folder.Name %></FolderName><ConfiguredPath><%= dir %></ConfiguredPath></ConfiguredFolder>
    End Function

    Private Shared Function Mapping(ByVal data As String, ByVal folder As String) As XElement
        ' The file is read afresh on each call, so the result reflects the last write. It returns
        ' Nothing when no mapping has that folder name.
        Return XElement.Load(Path.Combine(data, "WelsaLioConfiguredFolders.xml")).Elements("ConfiguredFolder").FirstOrDefault(Function(e) e.Element("FolderName").Value = folder)
    End Function

    <Fact>
    Public Sub SetChangeAndClearSavePathsAreStoredAndShownAgain()
        Dim app As Outlook.Application = Nothing
        Dim data As String = Start(CRegistration.LicenseTypeEnum.Standard, app)
        ' A second store is added after the start. Under the Standard licence it is expected not
        ' to appear among the store nodes.
        app.GetNamespace("MAPI").Folders.Add("Mailbox - Other").Folders.Add("Inbox")
        ' These are absolute paths, because they are compared with the stored ConfiguredPath and
        ' with the dialog's label.
        Dim dirs As String() = {"a", "b", "c"}.Select(Function(d) Directory.CreateDirectory(Path.Combine(data, d)).FullName).ToArray()
        Dim shown As New List(Of String)
        OnMappedFoldersTab(app, Sub(dlg)
                                    ' Nodes(0) is the single root node, and its children are the
                                    ' stores.
                                    shown.AddRange(dlg.trvConfiguredFolders.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                                    SetSavePath(dlg, "Projects", dirs(0))
                                    ' Across the test, the image indexes expected are 3 for a
                                    ' mapping whose directory exists, 4 once that directory has
                                    ' been deleted, and 2 for a folder with no mapping.
                                    shown.Add(dlg.lblMappedPath.Text & " " & Node(dlg, "Projects").ImageIndex)
                                    Click(dlg.radMFOverwriteNever)
                                    ' Index 3 holds Subject in the default order Date, From, To,
                                    ' Subject. Moving it up one gives Date, From, Subject, To, as
                                    ' the Fields assertion expects.
                                    dlg.lstMFFileOptions.SelectedIndex = 3
                                    dlg.cmdMFMoveUp.PerformClick()
                                    SetSavePath(dlg, "Sent Items", dirs(1))
                                    ' Ticking the box on the Sent Items node is stored as
                                    ' UseDefaultOptions True on its mapping.
                                    Click(dlg.cbUseDefaultOptions)
                                    SetSavePath(dlg, "Drafts", dirs(2))
                                    ' A cleared mapping is removed from the file altogether, so
                                    ' Mapping returns Nothing for Drafts.
                                    dlg.cmdClearSavePath.PerformClick()
                                    Click(dlg.cbUseDefaultAll)
                                End Sub)
        ' The directory is deleted after the dialog has closed, so the second opening finds a
        ' mapping whose directory is missing.
        Directory.Delete(dirs(1))
        Assert.Equal({"Mailbox - Test User", dirs(0) & " 3"}, shown)
        Dim projects As XElement = Mapping(data, "Projects")
        Assert.Equal(dirs(0), projects.Element("ConfiguredPath").Value)
        Assert.Equal("True", projects.Element("OverwriteNever").Value)
        Assert.Equal({"Date", "From", "Subject", "To", "User defined", "Attachment Filename"}, projects.Elements("Fields").Select(Function(e) e.Element("Name").Value))
        Assert.Equal({"True", "True", "True", "False", "False", "False"}, projects.Elements("Fields").Select(Function(e) e.Element("Status").Element("Checked").Value))
        Assert.Equal("True", Mapping(data, "Sent Items").Element("UseDefaultOptions").Value)
        Assert.Null(Mapping(data, "Drafts"))
        Assert.Contains("<UseDefaultOptionsAll>True<", File.ReadAllText(Path.Combine(data, "WelsaLioSettings.xml")))

        shown.Clear()
        OnMappedFoldersTab(app, Sub(dlg)
                                    ' Each node is selected before its state is read, so
                                    ' cmdClearSavePath.Enabled belongs to that node. It is
                                    ' expected False only for the unmapped Drafts.
                                    For Each name As String In {"Sent Items", "Drafts", "Projects"}
                                        dlg.trvConfiguredFolders.SelectedNode = Node(dlg, name)
                                        shown.Add(name & " " & Node(dlg, name).ImageIndex & " " & dlg.cmdClearSavePath.Enabled)
                                    Next
                                    ' Projects is still selected after the loop, so the label,
                                    ' radio button and list show its stored options. Item 2 being
                                    ' Subject confirms that the move was kept.
                                    shown.Add(dlg.lblMappedPath.Text & " " & dlg.radMFOverwriteNever.Checked & " " & dlg.lstMFFileOptions.Items(2).ToString)
                                End Sub)
        Assert.Equal({"Sent Items 4 True", "Drafts 2 False", "Projects 3 True", dirs(0) & " True Subject"}, shown)
    End Sub

    <Fact>
    Public Sub ProAndRemoteLicencesShowEveryStoreAndOnlyRemoteThePublicFolders()
        Dim app As Outlook.Application = Nothing
        Start(CRegistration.LicenseTypeEnum.Pro, app)
        ' The new stores are added once, and each licence then reopens the dialog. The expected
        ' lists show Public Folders only under Remote, placed before the added mailbox.
        app.GetNamespace("MAPI").Folders.Add("Public Folders").Folders.Add("All Public Folders")
        app.GetNamespace("MAPI").Folders.Add("Mailbox - Other").Folders.Add("Inbox")
        Dim shown As New List(Of String)
        For Each licence As CRegistration.LicenseTypeEnum In {CRegistration.LicenseTypeEnum.Pro, CRegistration.LicenseTypeEnum.Remote}
            SetLicence(licence)
            OnMappedFoldersTab(app, Sub(dlg) shown.Add(String.Join(", ", dlg.trvConfiguredFolders.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))))
        Next
        Assert.Equal({"Mailbox - Test User, Mailbox - Other", "Mailbox - Test User, Public Folders, Mailbox - Other"}, shown)
    End Sub

    <Fact>
    Public Sub OldMappingsGetDefaultOptionsAndFieldsAndClearingTheLastOneLeavesAUsableFile()
        Dim app As Outlook.Application = Nothing
        Dim data As String = Start(CRegistration.LicenseTypeEnum.Pro, app)
        Dim file As String = Path.Combine(data, "WelsaLioConfiguredFolders.xml")
        ' The Call keyword is needed because a VB statement cannot begin with an XML literal. The
        ' mapping points Inbox\Projects at the data folder itself.
        Call <WelsaLioConfiguredFolders><%= OldMapping(app, "Inbox\Projects", data) %></WelsaLioConfiguredFolders>.Save(file)
        Dim shown As New List(Of String)
        OnMappedFoldersTab(app, Sub(dlg)
                                    ' The file is read inside act, after the dialog has loaded. So
                                    ' shown(0) is the file as rewritten at loading, with the
                                    ' default options and fields added to the version-1 mapping.
                                    shown.Add(XElement.Load(file).ToString())
                                    dlg.trvConfiguredFolders.SelectedNode = Node(dlg, "Projects")
                                    shown.Add(dlg.cboMFDelimiter.Text & " " & dlg.cboMFDateFormat.Text & " " & String.Join(",", dlg.lstMFFileOptions.CheckedItems.Cast(Of String)()) & " " & dlg.radMFOverwriteAsk.Checked)
                                    dlg.cmdClearSavePath.PerformClick()
                                End Sub)
        Dim projects As XElement = XElement.Parse(shown(0)).Element("ConfiguredFolder")
        ' These are the defaults expected on the upgraded mapping. For example, the delimiter "-"
        ' and the spaced date format reappear in the file name that the later test saves.
        Assert.Equal({"False", "-", "yyyy MM dd HH mm ss", "", "False", "False", "True", "False", "True", "False", "False", "False", "0", "0"},
                     {"UseDefaultOptions", "FileFormatDelimiter", "FileFormatDateFormat", "FileFormatUserText", "TruncateAlways", "TruncateNever", "TruncateAsk", "OverwriteAlways", "OverwriteAsk", "OverwriteNever", "SaveAllCopy", "DeleteMail", "SaveAsType", "SaveAttachments"}.Select(Function(n) projects.Element(n).Value))
        ' All six fields are expected to be ticked for an upgraded mapping, and Overwrite Ask is
        ' expected to be chosen.
        Assert.Equal("- yyyy MM dd HH mm ss Date,From,To,Subject,User defined,Attachment Filename True", shown(1))

        ' Connect.dlgMain is emptied before the second opening, which then works on the file left
        ' after clearing the only mapping. asked collects the caption of any window that opening
        ' raises.
        Connect.dlgMain = Nothing
        Dim asked As New List(Of String)
        OnMappedFoldersTab(app, Sub(dlg) SetSavePath(dlg, "Sent Items", data), Sub(f)
                                                                                 asked.Add(f.Text)
                                                                                 f.Close()
                                                                             End Sub)
        Assert.Empty(asked)
        Assert.Equal(data, Mapping(data, "Sent Items").Element("ConfiguredPath").Value)
    End Sub

    <Fact>
    Public Sub SaveMappedFoldersSavesEachIntoItsDirectoryAndOffersToDeleteMissingOnes()
        Dim app As Outlook.Application = Nothing
        Dim data As String = Start(CRegistration.LicenseTypeEnum.Pro, app)
        Dim dirs As String() = {"a", "b", "c"}.Select(Function(d) Directory.CreateDirectory(Path.Combine(data, d)).FullName).ToArray()
        Dim saved As New List(Of String)
        Dim asked As New List(Of String)
        ' The saved names are taken as "directory/file" from a and b only, and the files are then
        ' deleted. The second save therefore writes into empty directories and counts separately.
        Dim takeFiles = Sub()
                            For Each f As String In Directory.GetFiles(dirs(0)).Concat(Directory.GetFiles(dirs(1)))
                                saved.Add(Path.GetFileName(Path.GetDirectoryName(f)) & "/" & Path.GetFileName(f))
                                File.Delete(f)
                            Next
                        End Sub
        OnMappedFoldersTab(app, Sub(dlg)
                                    SetSavePath(dlg, "Sent Items", dirs(1))
                                    Click(dlg.cbUseDefaultOptions)
                                    SetSavePath(dlg, "Projects", dirs(0))
                                    ' Index 1 is From in the default order, so moving it up puts
                                    ' From before Date for Projects.
                                    dlg.lstMFFileOptions.SelectedIndex = 1
                                    dlg.cmdMFMoveUp.PerformClick()
                                    SetSavePath(dlg, "Drafts", dirs(2))
                                    ' The directory is removed after Drafts was mapped, so the
                                    ' save that follows reports it as missing.
                                    Directory.Delete(dirs(2))
                                    dlg.cmdSaveMappedFolders.PerformClick()
                                    takeFiles()
                                    dlg.trvConfiguredFolders.SelectedNode = Node(dlg, "Sent Items")
                                    ' With Sent Items selected and cbCurrentFolder ticked, the
                                    ' second save is expected to write only the one file into b.
                                    dlg.cbCurrentFolder.Checked = True
                                    dlg.cmdSaveMappedFolders.PerformClick()
                                    takeFiles()
                                End Sub,
                           Sub(f)
                               asked.Add(f.Text)
                               ' Answering Yes drops the missing mapping, which the Null assertion
                               ' below confirms.
                               If f.Text = "Mapped folders do not exist" Then ClickButton(f, "Yes") Else f.Close()
                           End Sub)
        Assert.Equal({"a/Bob Jones_2024-03-08 164500_Status of the new site.msg", "b/2024-03-04 094000_Test User_RE  Welcome aboard.msg",
                      "b/2024-03-04 094000_Test User_RE  Welcome aboard.msg"}, saved)
        Assert.Equal({"WelsaLio", "Mapped folders do not exist", "WelsaLio"}, asked)
        Assert.Null(Mapping(data, "Drafts"))
    End Sub

    <Fact>
    Public Sub UseDefaultsForAllOverridesEachFoldersOptions()
        Dim app As Outlook.Application = Nothing
        Dim data As String = Start(CRegistration.LicenseTypeEnum.Pro, app)
        Call <WelsaLioConfiguredFolders><%= OldMapping(app, "Inbox\Projects", data) %></WelsaLioConfiguredFolders>.Save(Path.Combine(data, "WelsaLioConfiguredFolders.xml"))
        Dim saved As New List(Of String)
        OnMappedFoldersTab(app, Sub(dlg)
                                    ' The same box is clicked twice, on and then off. A save
                                    ' follows each click, and the .msg files are collected from
                                    ' the mapping's directory and deleted after each save.
                                    For Each all As Boolean In {True, False}
                                        Click(dlg.cbUseDefaultAll)
                                        Assert.Equal(all, dlg.cbUseDefaultAll.Checked)
                                        dlg.cmdSaveMappedFolders.PerformClick()
                                        saved.AddRange(Directory.GetFiles(data, "*.msg").Select(Function(f) Path.GetFileName(f)))
                                        Array.ForEach(Directory.GetFiles(data, "*.msg"), Sub(f) File.Delete(f))
                                    Next
                                End Sub)
        Assert.Equal(2, saved.Count)
        ' With the box on, the file is named from the general settings, using "_" and the default
        ' date format. With it off, the mapping's own upgraded options apply: "-" and the spaced
        ' date format, with the recipient included.
        Assert.StartsWith("2024-03-08 164500_Bob Jones_Status of the new site", saved(0))
        Assert.StartsWith("2024 03 08 16 45 00-Bob Jones-Test User-Status of the new site", saved(1))
    End Sub

    <Fact>
    Public Sub AMissingDirectoryIsReportedAndItsMappingKeptWhenNotDeleted()
        Dim app As Outlook.Application = Nothing
        Dim data As String = Start(CRegistration.LicenseTypeEnum.Pro, app)
        ' The path given to the mapping names a directory that is never created.
        Call <WelsaLioConfiguredFolders><%= OldMapping(app, "Drafts", Path.Combine(data, "gone")) %></WelsaLioConfiguredFolders>.Save(Path.Combine(data, "WelsaLioConfiguredFolders.xml"))
        Dim asked As New List(Of String)
        OnMappedFoldersTab(app, Sub(dlg)
                                    dlg.trvConfiguredFolders.SelectedNode = Node(dlg, "Drafts")
                                    ' A changed option keeps the node's save path and its missing-directory mark.
                                    Click(dlg.radMFOverwriteNever)
                                    ' The Tag is a comma-separated value whose second part is the
                                    ' save path. Index 4 is the missing-directory mark that the
                                    ' comment above expects to survive the option change.
                                    Assert.Equal(Path.Combine(data, "gone") & " 4", Node(dlg, "Drafts").Tag.ToString().Split(","c)(1) & " " & Node(dlg, "Drafts").ImageIndex)
                                    ' The first save covers the current folder only, and the
                                    ' second covers all mappings. The expected captions show the
                                    ' missing-directory question only once, after both boxes
                                    ' titled WelsaLio.
                                    dlg.cbCurrentFolder.Checked = True
                                    dlg.cmdSaveMappedFolders.PerformClick()
                                    dlg.cbCurrentFolder.Checked = False
                                    dlg.cmdSaveMappedFolders.PerformClick()
                                End Sub,
                           Sub(f)
                               asked.Add(f.Text)
                               If f.Text = "Mapped folders do not exist" Then ClickButton(f, "No") Else f.Close()
                           End Sub)
        Assert.Equal({"WelsaLio", "WelsaLio", "Mapped folders do not exist"}, asked)
        ' Answering No leaves the mapping in the file.
        Assert.NotNull(Mapping(data, "Drafts"))
    End Sub
End Class
