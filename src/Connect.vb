' Outlook add-in that archives mail items to disk as files. The host calls OnConnection and then
' OnStartupComplete, which load settings from XML into shared state, add a toolbar button and hook
' the Inbox and Sent Items collections so that each new item is passed to AutoBackup for a local
' copy and an optional FTP upload. The public shared routines save selected messages, a whole
' folder tree or configured folder mappings: they gather messages and hand them to
' ProcessMessageList or ProcessMessageFolder, which call SaveMessage and SaveAttachments per item
' and tally the results in a MessageStats that DisplayStats reports. The licence type read at
' startup limits which mailboxes may be saved and caps trial runs at 100 messages.
Option Explicit On

Imports Extensibility
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Core

''' <summary>
''' The COM GUID and ProgId attributes let the host find and create this class as an add-in, and
''' IDTExtensibility2 supplies the connect, startup and shutdown calls that the methods below
''' implement.
''' </summary>
<GuidAttribute("D11958C9-F978-48D7-8AF0-683006DD8849"), ProgIdAttribute("WelsaLio.Connect")> _
Public Class Connect
    Implements Extensibility.IDTExtensibility2

    ''' <summary>
    ''' Kept as a WithEvents field so its Click handler stays attached for the session;
    ''' OnBeginShutdown removes it from the bar.
    ''' </summary>
    Private WithEvents MyButton As CommandBarButton
    ''' <summary>
    ''' Items collections of the default Inbox and Sent Items, assigned in OnStartupComplete. They
    ''' are held in fields so their ItemAdd events keep firing for the whole session and route each
    ''' new item to AutoBackup.
    ''' </summary>
    Public WithEvents objInboxMonitor As Microsoft.Office.Interop.Outlook.Items
    Public WithEvents objSentMonitor As Microsoft.Office.Interop.Outlook.Items
    ''' <summary>
    ''' Shared state is set during connect and startup and read by the shared save routines, which
    ''' have no instance to work from; objNS must be assigned before any of them runs.
    ''' </summary>
    Public Shared objNS As Microsoft.Office.Interop.Outlook.NameSpace
    Public Shared applicationObject As Object
    Public Shared dlgMain As CdlgMain
    Public Shared appSettings As AppSettings
    ''' <summary>
    ''' OnStartupComplete sets these from the FTP settings, one for each monitored folder.
    ''' </summary>
    Private FTPAutoInboxConnection As EnterpriseDT.Net.Ftp.FTPConnection = New EnterpriseDT.Net.Ftp.FTPConnection
    Private FTPAutoSentItemsConnection As EnterpriseDT.Net.Ftp.FTPConnection = New EnterpriseDT.Net.Ftp.FTPConnection

    Private addInInstance As Object
    ''' <summary>
    ''' Top-level folders the current licence may save from. GenerateMailboxList fills it and
    ''' CheckMailBoxAllowed searches it.
    ''' </summary>
    Public Shared mailboxFolderList As New ArrayList

    Public Sub OnBeginShutdown(ByRef custom As System.Array) _
        Implements Extensibility.IDTExtensibility2.OnBeginShutdown
        ' Errors are ignored so that a missing or already deleted button does not stop
        ' WSSender.m_arsEvent from being set on the last line.
        On Error Resume Next
        MyButton.Delete()
        MyButton = Nothing
        WSSender.m_arsEvent.Set()

    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As System.Array) _
        Implements Extensibility.IDTExtensibility2.OnAddInsUpdate
    End Sub

    Public Sub AssignButtonImageAndMask(ByVal Button As Microsoft.Office.Core.CommandBarButton)
        With Button
            .FaceId = 3
        End With
    End Sub

    ''' <summary>
    ''' Fills in a new command bar button. The Tag set here is what OnStartupComplete searches for,
    ''' so changing one requires changing the other. A failure is only logged, which leaves a blank
    ''' button on the bar.
    ''' </summary>
    Private Sub AddButton(ByVal commandButton As CommandBarButton)
        Try
            'Preset toolbar button settings.
            With commandButton
                .FaceId = 3
                ' The caption shows the licence type, so pubRegData must already hold it;
                ' OnStartupComplete creates it and runs the licence checks before calling here.
                .Caption = "WelsaLio " & CRegistration.GetLicenseTypeString(pubRegData.mLicenceType.value)
                .Style = MsoButtonStyle.msoButtonIconAndCaption
                .TooltipText = "Email archiver."
                .BeginGroup = False
                .Tag = "WelsaLio 2008"
                .OnAction = "!<" & "MyCOMAddin.Connect" & ">"
                .Visible = True
            End With
        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Hooks the Inbox and Sent Items event sources and reads the settings. The button and all
    ''' settings are set up only when no control tagged "WelsaLio 2008" is found on the standard
    ''' bar, so the tag must stay in step with AddButton. Any exception is logged and ends the
    ''' setup at that point.
    ''' </summary>
    Public Sub OnStartupComplete(ByRef custom As System.Array) _
        Implements Extensibility.IDTExtensibility2.OnStartupComplete

        'this code needs to be in a try because earlier attempts to add
        'multiple toolbar buttons were added regardless of duplicates.
        Try
            SafeTracer("")
            SafeTracer(applicationObject.ToString())

            Dim intNextID As Integer = 0

            Dim objCrypto As New Crypto

            ' The shared option objects are recreated on every startup before any setting is read,
            ' so an exception later in the setup leaves them as newly created.
            pubSaveOptions = New SaveOptions

            pubFileNameFormat = New FileNameFormat

            pubRegData = New RegData

            ' Binds the MAPI namespace and the two Items collections. Assigning the WithEvents
            ' fields is what attaches the ItemAdd handlers, and it happens before the button
            ' check, so monitoring starts even when the button already exists.
            objApplication = DirectCast(applicationObject, Microsoft.Office.Interop.Outlook.Application)
            objNS = objApplication.GetNamespace("mapi")
            objInboxMonitor = objNS.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).Items
            objSentMonitor = objNS.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail).Items

            Dim objCommandBar As CommandBar
            objCommandBar = GetStandardCommandBar(objApplication)

            ' This is the folder path of the default store's root, the Inbox's parent.
            ' GenerateMailboxList uses it to decide which mailboxes trial and standard licences
            ' may use.
            strMailboxName = objNS.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).Parent.FolderPath.ToString

            ' Searching by tag decides whether setup has to run. The licence checks, the new
            ' button and the settings load only happen when no such control is found.
            MyButton = DirectCast(objCommandBar.FindControl( _
                Tag:="WelsaLio 2008"), CommandBarButton)

            If MyButton Is Nothing Then
                CRegistration.CheckLicense()
                CRegistration.CheckRegistration(True)
                ' Temporary:=True makes Office discard the button when the host closes, so a new
                ' one is added on each startup.
                MyButton = DirectCast(objCommandBar.Controls.Add( _
                Type:=MsoControlType.msoControlButton, _
                Temporary:=True), CommandBarButton)

                AddButton(MyButton)

                ' Both data sets are cleared first so that ReadXml does not merge new rows with
                ' rows from an earlier load.
                appSettings.dsProgramSettings.Clear()
                appSettings.dsFormatFields.Clear()

                ' Row 0 of the first table holds all program settings, read by column position.
                ' Column 5 is the network settings folder, 1 to 3 are the file name delimiter,
                ' date format and user text, 4 is the root folder, 10 and 11 are the path and file
                ' length limits, 12 is the auto backup switch, and 13 and 14 are the encrypted
                ' Inbox and Sent backup paths.
                appSettings.dsProgramSettings.ReadXml(ConfigPath & "\WelsaLioSettings.xml")
                If appSettings.dsProgramSettings.Tables(0).Rows.Count > 0 Then
                    NetPath = CType(appSettings.dsProgramSettings.Tables(0).Rows(0)(5), String)
                    ' When a non-empty network folder holds its own settings file, that file
                    ' replaces the local settings entirely. If the file is absent, the local copy
                    ' stays in use.
                    If NetPath.Length > 0 Then
                        If System.IO.File.Exists(NetPath & "\WelsaLioSettings.xml") Then
                            appSettings.dsProgramSettings.Clear()
                            appSettings.dsProgramSettings.ReadXml(NetPath & "\WelsaLioSettings.xml")
                        End If
                    End If

                    pubFileNameFormat.delimiter = CType(appSettings.dsProgramSettings.Tables(0).Rows(0)(1), String)
                    pubFileNameFormat.dateFormat = CType(appSettings.dsProgramSettings.Tables(0).Rows(0)(2), String)
                    pubFileNameFormat.userText = CType(appSettings.dsProgramSettings.Tables(0).Rows(0)(3), String)
                    RootFolder = CType(appSettings.dsProgramSettings.Tables(0).Rows(0)(4), String)

                    ' These two limits feed SaveMessage, which cuts over-long names to PathLength
                    ' + FileLength - 4 characters.
                    PathLength = CType(appSettings.dsProgramSettings.Tables(0).Rows(0)(10), Integer)
                    FileLength = CType(appSettings.dsProgramSettings.Tables(0).Rows(0)(11), Integer)

                    If CType(appSettings.dsProgramSettings.Tables(0).Rows(0)(12), Boolean) Then
                        AutoBackupEnabled = True
                    Else
                        AutoBackupEnabled = False
                    End If

                    ' Both stored backup paths go through DecryptNoFail. AutoBackup later appends
                    ' file names to the results.
                    AutoInboxBackupPath = objCrypto.DecryptNoFail(CType(appSettings.dsProgramSettings.Tables(0).Rows(0)(13), String))
                    AutoSentBackupPath = objCrypto.DecryptNoFail(CType(appSettings.dsProgramSettings.Tables(0).Rows(0)(14), String))

                    SetupFTPData(appSettings.dsProgramSettings)

                    ' An empty port becomes "0" because both integer conversions below throw on an
                    ' empty string.
                    If FTPAutoBackupPort.Equals("") Then
                        FTPAutoBackupPort = "0"
                    End If

                    FTPAutoInboxConnection.ServerAddress = FTPAutoBackupHost
                    FTPAutoInboxConnection.UserName = FTPAutoBackupUsername
                    FTPAutoInboxConnection.Password = FTPAutoBackupPassword
                    FTPAutoInboxConnection.ServerPort = Convert.ToInt32(FTPAutoBackupPort)

                    FTPAutoSentItemsConnection.ServerAddress = FTPAutoBackupHost
                    FTPAutoSentItemsConnection.UserName = FTPAutoBackupUsername
                    FTPAutoSentItemsConnection.Password = FTPAutoBackupPassword
                    FTPAutoSentItemsConnection.ServerPort = CType(FTPAutoBackupPort, Integer)

                    appSettings.UpdateSettingsColumns()

                    pubSaveOptions.SetupSaveOptions(appSettings.dsProgramSettings, SaveAttachmentsEnum.Together, False)

                    ' The field layout file comes from the same place as the settings: the network
                    ' folder when one is named, otherwise the local config folder.
                    If NetPath.Length > 0 Then
                        appSettings.dsFormatFields.ReadXml(NetPath & "\WelsaLioFields.xml")
                    Else
                        appSettings.dsFormatFields.ReadXml(ConfigPath & "\WelsaLioFields.xml")
                    End If

                    ' This step runs last because it needs both the field list and the program
                    ' settings loaded above.
                    pubFileNameFormat.SetupFileNameFormat(appSettings.dsFormatFields, appSettings.dsProgramSettings)
                End If
            End If
            objCommandBar = Nothing
        Catch ex As System.Exception
            SafeTracerEx(ex.Message)
        End Try

    End Sub

    Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) _
        Implements Extensibility.IDTExtensibility2.OnDisconnection

        SafeTracer("")

        ' The host only calls OnBeginShutdown when it is itself closing. For any other disconnect,
        ' such as the user unloading the add-in, it is called here so that the button is still
        ' removed.
        If RemoveMode <> Extensibility.ext_DisconnectMode.ext_dm_HostShutdown Then
            OnBeginShutdown(custom)
        End If

        applicationObject = Nothing
    End Sub


    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) _
        Implements Extensibility.IDTExtensibility2.OnConnection
        Try
            ' appSettings is created here because OnStartupComplete clears and fills its data
            ' sets. SetAppPath runs before the first trace call and before any settings are read.
            appSettings = New AppSettings
            SetAppPath()
            SafeTracer("")
            applicationObject = application
            addInInstance = addInInst

            ' When the add-in is loaded after Outlook has started, the host never raises
            ' OnStartupComplete, so it is invoked directly. Any exception in this method is
            ' swallowed without a trace.
            If connectMode <> Extensibility.ext_ConnectMode.ext_cm_Startup Then
                OnStartupComplete(custom)
            End If

        Catch ex As System.Exception


        End Try
    End Sub

    ''' <summary>
    ''' Fires for each item added to the Inbox. Exceptions are logged here so that none propagates
    ''' back into Outlook's event call.
    ''' </summary>
    Public Sub objInboxMonitor_ItemAdd(ByVal objOutlookObject As Object) Handles objInboxMonitor.ItemAdd
        Try
            AutoBackup(objOutlookObject, AutoInboxBackupPath, FTPAutoInboxBackupPath)
        Catch Ex As System.Exception
            SafeTracerEx(Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as the Inbox handler but passes the Sent Items backup paths.
    ''' </summary>
    Public Sub objSentMonitor_ItemAdd(ByVal objOutlookObject As Object) Handles objSentMonitor.ItemAdd
        Try
            AutoBackup(objOutlookObject, AutoSentBackupPath, FTPAutoSentBackupPath)
        Catch Ex As System.Exception
            SafeTracerEx(Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies one new item to the configured backup folder and, when FTP backup is on and the
    ''' licence is remote or trial, uploads a copy as well. Only mail items are handled; any other
    ''' item passes through unsaved. The licence gate admits values of 4 or above, plus trial.
    ''' </summary>
    Private Sub AutoBackup(ByVal objOutlookObject As Object, ByVal BackupPath As String, ByVal FTPAutoBackupPath As String)

        Dim strPath, filenameOnly As String
        strPath = Nothing
        filenameOnly = Nothing

        Try
            SafeTracer("BackupPath: " & BackupPath)

            If pubRegData.mLicenceType.value >= 4 Or _
                pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Trial Then

                If TypeOf objOutlookObject Is Microsoft.Office.Interop.Outlook.MailItem Then
                    Dim objMessage As Microsoft.Office.Interop.Outlook.MailItem = DirectCast(objOutlookObject, Microsoft.Office.Interop.Outlook.MailItem)


                    ' CreateFilename builds the name from the shared format without folder or
                    ' extension. filenameOnly keeps that bare name plus .msg for the FTP step,
                    ' because strPath is overwritten below.
                    strPath = CreateFilename(objMessage, pubFileNameFormat, "")
                    filenameOnly = strPath & ".msg"

                    If AutoBackupEnabled Then
                        ' The backslash test avoids a doubled separator. With BackupPath
                        ' "D:\Mail\" or "D:\Mail" and the name "Hi", both branches yield
                        ' "D:\Mail\Hi.msg".
                        If Microsoft.VisualBasic.Right(BackupPath, 1) = "\" Then
                            strPath = BackupPath & strPath & ".msg"
                        Else
                            strPath = BackupPath & "\" & strPath & ".msg"
                        End If

                        ' Each trial save increments a counter that nothing in this class resets.
                        ' When the 101st message arrives, the feature is switched off and that
                        ' message is not saved. The Exit Sub also skips the FTP step for that
                        ' message.
                        If pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Trial Then
                            intTrialMessagesAutoBackup += 1
                            If intTrialMessagesAutoBackup > 100 Then
                                AutoBackupEnabled = False
                                MsgBox(trialMessage & _
                                    vbCrLf & "Restart Outlook to trial this feature again.", MsgBoxStyle.Information, "WelsaLio Auto Backup")
                                Exit Sub
                            End If
                        End If
                        objMessage.SaveAs(strPath)
                    End If

                    ' The FTP copy has its own licence check: only remote and trial licences
                    ' upload, even though the outer gate admits other values.
                    If FTPAutoBackupEnabled And _
                    (pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Remote Or pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Trial) Then
                        ' The message is first written to the config folder under its bare name,
                        ' read back as bytes for the upload, and deleted after a successful
                        ' transfer.
                        SafeTracer("FTPAutoBackupPath: " & FTPAutoBackupPath)
                        '---- Saves the file paths

                        If Microsoft.VisualBasic.Right(ConfigPath, 1) = "\" Then
                            strPath = ConfigPath & filenameOnly
                        Else
                            strPath = ConfigPath & "\" & filenameOnly
                        End If

                        ' A separate trial counter caps FTP uploads at 100, in the same way the
                        ' local backups are capped.
                        If pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Trial Then
                            intTrialMessagesFTPAutoBackup += 1
                            If intTrialMessagesFTPAutoBackup > 100 Then
                                FTPAutoBackupEnabled = False
                                MsgBox(trialMessage & _
                                    vbCrLf & "Restart Outlook to trial this feature again.", MsgBoxStyle.Information, "WelsaLio Auto Backup")
                                Exit Sub
                            End If
                        End If

                        objMessage.SaveAs(strPath)

                        '---- Build the remote address from the remote path
                        Dim uri As String = "ftp://" & FTPAutoBackupHost & ":" & FTPAutoBackupPort & "/" & FTPAutoBackupPath & "/" & filenameOnly

                        '---- Connect to the FTP server
                        Dim req As Net.FtpWebRequest = CType(Net.WebRequest.Create(uri), Net.FtpWebRequest)
                        req.Credentials = New Net.NetworkCredential(FTPAutoBackupUsername, FTPAutoBackupPassword)
                        req.Method = Net.WebRequestMethods.Ftp.UploadFile
                        Dim file() As Byte = System.IO.File.ReadAllBytes(strPath)

                        ' Upload the file to the server
                        Dim stream As System.IO.Stream = req.GetRequestStream()
                        ' The whole file is written in one call and the stream is closed, which
                        ' completes the upload before the local copy is deleted.
                        stream.Write(file, 0, file.Length)
                        stream.Close()
                        stream.Dispose()

                        'delete the local copy once it is uploaded to the FTP server
                        System.IO.File.Delete(strPath)
                    End If
                End If
            End If

        Catch Ex As System.Exception
            ' On any failure the log records the attempted path and the active file name fields,
            ' for example "ffSubject, " for a subject-only format. The entry therefore shows which
            ' format produced the failing name.
            Dim strFormat As String = ""
            For Each field As FilenameFormatFieldsEnum In pubFileNameFormat.fields
                strFormat &= field.ToString & ", "
            Next
            SafeTracerEx(Ex.Message & ", Filename: " & strPath & ", FileFormat: " & strFormat & ", UserText: " & pubFileNameFormat.userText)
        End Try


    End Sub


    ''' <summary>
    ''' The main dialog is created on the first click and kept in the shared field, so later clicks
    ''' reopen the same instance with whatever state it holds. blnLoading is set before the modal
    ''' ShowDialog; after the dialog closes, the tree's selected item is copied into selectedItem.
    ''' </summary>
    Private Sub MyButton_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles MyButton.Click
        If dlgMain Is Nothing Then
            dlgMain = New CdlgMain
        End If

        dlgMain.blnLoading = True
        dlgMain.ShowDialog()
        selectedItem = dlgMain.ExpTree.SelectedItem
    End Sub


    ''' <summary>
    ''' Rebuilds mailboxFolderList from the namespace's top-level folders according to the licence.
    ''' Trial and standard keep only folders whose path contains the default store path from
    ''' startup. Pro keeps every folder except those whose path contains "Public Folders", and
    ''' remote keeps every folder. Any other licence value leaves the list empty.
    ''' </summary>
    Public Shared Sub GenerateMailboxList()
        Dim i As Integer = 0
        Dim outlookFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Try
            SafeTracer("")
            mailboxFolderList.Clear()
            For Each outlookFolder In objNS.Folders
                Select Case pubRegData.mLicenceType.value
                    Case CRegistration.LicenseTypeEnum.Trial
                        If outlookFolder.FolderPath.Contains(strMailboxName) Then
                            SafeTracer("Adding Folder: " & outlookFolder.FolderPath)
                            mailboxFolderList.Add(outlookFolder)
                        Else
                            SafeTracer("Folder not added: " & outlookFolder.FolderPath)
                        End If
                    Case CRegistration.LicenseTypeEnum.Standard
                        If outlookFolder.FolderPath.Contains(strMailboxName) Then
                            SafeTracer("Adding Folder: " & outlookFolder.FolderPath)
                            mailboxFolderList.Add(outlookFolder)
                        Else
                            SafeTracer("Folder not added: " & outlookFolder.FolderPath)
                        End If
                    Case CRegistration.LicenseTypeEnum.Pro
                        'we don't add public folders if they are there.
                        If Not outlookFolder.FolderPath.Contains("Public Folders") Then
                            SafeTracer("Adding Folder: " & outlookFolder.FolderPath)
                            mailboxFolderList.Add(outlookFolder)
                        Else
                            SafeTracer("Folder not added: " & outlookFolder.FolderPath)
                        End If
                    Case CRegistration.LicenseTypeEnum.Remote
                        mailboxFolderList.Add(outlookFolder)
                End Select

            Next
        Catch Ex As System.Exception
            SafeTracerEx(Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the mail items in msgList(1) through msgList(listIndex), walking from the highest
    ''' index down, with a progress form the user can stop. Each item goes through SaveMessage,
    ''' SaveAttachments or both, according to saveAttachments, and a Cancel result ends the run. For
    ''' trial licences, a local count of successful saves ends the run at 100 and closes the main
    ''' dialog.
    ''' </summary>
    Private Shared Sub ProcessMessageList(ByVal msgList() As MailItem, ByVal listIndex As Integer, _
    ByVal strPath As String, ByVal fileNameFormat As FileNameFormat, ByVal saveOptions As SaveOptions, ByVal messageStats As MessageStats)
        Dim frmProgress As New FrmProgress
        Dim i As Integer
        Dim messageSaveResult As SaveMessageEnum
        Dim deletedItemsFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim counter As Integer = 0

        deletedItemsFolder = objNS.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDeletedItems)
        frmProgress.lblOutlookFolder.Text = "Selected Messages"
        frmProgress.barProgress.Maximum = listIndex

        Try
            SafeTracer("")
            'cycle through all messages in selected folder
            For i = listIndex To 1 Step -1
                ' The bar counts up while i counts down. With listIndex 3, the bar shows 0, 1 and
                ' 2 as i runs 3, 2, 1.
                Dim iProgress As Integer = frmProgress.barProgress.Maximum - i
                frmProgress.barProgress.Value = iProgress
                frmProgress.lblProgress.Text = iProgress.ToString & " of " & frmProgress.barProgress.Maximum
                frmProgress.Show()

                SafeTracer(TypeName(msgList(i)))

                ' stopped is checked once per item, after the form is shown and the previous
                ' DoEvents has run. A stop therefore takes effect before the next save, and the
                ' main dialog is re-enabled on this exit path just as on the others.
                If frmProgress.stopped Then
                    dlgMain.Enabled = True
                    frmProgress.Close()
                    Exit Sub
                End If

                Select Case saveOptions.saveAttachments
                    Case SaveAttachmentsEnum.Together
                        messageSaveResult = SaveMessage(msgList(i), strPath, fileNameFormat, deletedItemsFolder, saveOptions, messageStats)
                    ' In Separate mode the message is saved without its attachments, and then each
                    ' attachment is saved on its own. The second call's result replaces the first.
                    Case SaveAttachmentsEnum.Separate
                        messageSaveResult = SaveMessage(msgList(i), strPath, fileNameFormat, deletedItemsFolder, saveOptions, messageStats)
                        messageSaveResult = SaveAttachments(msgList(i), strPath, fileNameFormat, messageStats)
                    Case SaveAttachmentsEnum.Message
                        messageSaveResult = SaveMessage(msgList(i), strPath, fileNameFormat, deletedItemsFolder, saveOptions, messageStats)
                    Case SaveAttachmentsEnum.Attachments
                        messageSaveResult = SaveAttachments(msgList(i), strPath, fileNameFormat, messageStats)
                End Select

                If messageSaveResult = SaveMessageEnum.Cancel Then Exit For

                If pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Trial And messageSaveResult = SaveMessageEnum.Success Then
                    counter += 1
                    ' Only successful saves count toward the trial cap, so skipped or failed
                    ' messages do not use it up.
                    If counter >= 100 Then
                        MsgBox(trialMessage, MsgBoxStyle.Information, "WelsaLio")
                        dlgMain.Enabled = True
                        frmProgress.Close()
                        dlgMain.Close()
                        Exit Sub
                    End If
                End If
                ' DoEvents keeps the progress form painted and lets its stop control register
                ' between items.
                System.Windows.Forms.Application.DoEvents()
            Next i
            frmProgress.Close()

        Catch Ex As System.Exception
            frmProgress.Show()
            dlgMain.Enabled = True
            frmProgress.Close()
            SafeTracerEx(Ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Saves every mail item of one Outlook folder to strPath. Items of other types are counted as
    ''' not saved unless only attachments are wanted. Items are visited from the last index to the
    ''' first because SaveMessage may move a message to Deleted Items, which removes it from this
    ''' collection; counting down keeps the remaining lower indexes valid. Returns Cancel when the
    ''' user stops or the trial cap is reached, Fail after an exception, and Success otherwise.
    ''' </summary>
    Private Shared Function ProcessMessageFolder(ByVal objMyFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, _
        ByVal strPath As String, ByVal fileNameFormat As FileNameFormat, ByRef saveOptions As SaveOptions, ByRef messageStats As MessageStats) As SaveMessageEnum
        Dim messageSaveResult As SaveMessageEnum
        Dim frmProgress As New FrmProgress
        Dim i As Integer
        Dim deletedItemsFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim msg As MailItem

        deletedItemsFolder = objNS.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDeletedItems)
        Try
            SafeTracer("")
            frmProgress.lblOutlookFolder.Text = CleanFolderOrFilename(objMyFolder.Name.ToString)
            frmProgress.barProgress.Maximum = objMyFolder.Items.Count
            frmProgress.Show()
            System.Windows.Forms.Application.DoEvents()

            'cycle through all messages in selected folder
            For i = objMyFolder.Items.Count To 1 Step -1
                ' The bar counts up as i counts down. With 5 items, i = 5 shows 1 and i = 1 shows
                ' 5 of 5.
                Dim iProgress As Integer = frmProgress.barProgress.Maximum + 1 - i
                frmProgress.barProgress.Value = iProgress
                frmProgress.lblProgress.Text = iProgress.ToString & " of " & frmProgress.barProgress.Maximum

                SafeTracer(TypeName(objMyFolder.Items.Item(i)))

                If frmProgress.stopped Then
                    frmProgress.Close()
                    Return SaveMessageEnum.Cancel
                End If

                If TypeOf objMyFolder.Items.Item(i) Is MailItem Then
                    msg = DirectCast(objMyFolder.Items.Item(i), Microsoft.Office.Interop.Outlook.MailItem)

                    Select Case saveOptions.saveAttachments
                        Case SaveAttachmentsEnum.Together
                            messageSaveResult = SaveMessage(msg, strPath, fileNameFormat, deletedItemsFolder, saveOptions, messageStats)
                        Case SaveAttachmentsEnum.Separate
                            messageSaveResult = SaveMessage(msg, strPath, fileNameFormat, deletedItemsFolder, saveOptions, messageStats)
                            messageSaveResult = SaveAttachments(msg, strPath, fileNameFormat, messageStats)
                        Case SaveAttachmentsEnum.Message
                            messageSaveResult = SaveMessage(msg, strPath, fileNameFormat, deletedItemsFolder, saveOptions, messageStats)
                        Case SaveAttachmentsEnum.Attachments
                            messageSaveResult = SaveAttachments(msg, strPath, fileNameFormat, messageStats)
                    End Select

                    If messageSaveResult = SaveMessageEnum.Cancel Then
                        frmProgress.Close()
                        Return SaveMessageEnum.Cancel
                    End If

                    ' The trial count lives in messageStats rather than in a local variable. When
                    ' one MessageStats is passed through several folders, as SaveEntireFolder
                    ' does, the 100-message cap therefore applies to the whole run.
                    If pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Trial And messageSaveResult = SaveMessageEnum.Success Then
                        messageStats.intNumberOfTrialMessages += 1
                        If messageStats.intNumberOfTrialMessages >= 100 Then
                            MsgBox(trialMessage, MsgBoxStyle.Information, "WelsaLio")
                            frmProgress.Close()
                            dlgMain.Enabled = True
                            dlgMain.Close()
                            Return SaveMessageEnum.Cancel
                        End If
                    End If
                    System.Windows.Forms.Application.DoEvents()

                Else
                    ' In attachments-only mode, non-mail items are not counted as unsaved
                    ' messages.
                    If saveOptions.saveAttachments <> SaveAttachmentsEnum.Attachments Then
                        messageStats.intNonMailItemsNotSaved += 1
                    End If

                End If
            Next i
            frmProgress.Close()

        Catch Ex As System.Exception
            dlgMain.Enabled = True
            SafeTracerEx(Ex.Message)
            frmProgress.Close()
            Return SaveMessageEnum.Fail
        End Try
        Return SaveMessageEnum.Success
    End Function

    ''' <summary>
    ''' Allows saving only when the active explorer's folder path starts with the path of a folder
    ''' in mailboxFolderList. It relies on GenerateMailboxList having filled the list; with an empty
    ''' list it refuses every folder and shows the licence message. After an exception the function
    ''' falls through and returns the default False.
    ''' </summary>
    Public Shared Function CheckMailBoxAllowed() As Boolean
        Dim found As Boolean
        Dim defaultStore As Microsoft.Office.Interop.Outlook.MAPIFolder
        Try
            SafeTracer("")
            found = False
            For Each defaultStore In mailboxFolderList
                'we check it is equal to the start of an allowed mailbox 
                'because an Inboxsub from a Mailbox would also meet this criteria
                If objApplication.ActiveExplorer.CurrentFolder.FolderPath.StartsWith(defaultStore.FolderPath) Then
                    SafeTracer("Allowed: " & objApplication.ActiveExplorer.CurrentFolder.FolderPath)
                    found = True
                    Exit For
                End If
            Next

            If Not found Then
                MsgBox("You cannot save from the current mailbox with a " & pubRegData.mLicenceType.value.ToString & " licence.")
            End If
            Return found

        Catch Ex As System.Exception
            SafeTracerEx(Ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Saves the items selected in the active explorer in two passes. First it copies the mail
    ''' items into msgList while a progress form counts through the selection; then
    ''' ProcessMessageList saves them. Stopping the form during the first pass skips the saving
    ''' pass, but the statistics are still shown.
    ''' </summary>
    Public Shared Sub SaveSelectedMessages(ByVal strPath As String, ByVal fileNameFormat As FileNameFormat, ByVal saveOptions As SaveOptions)
        Dim frmProgress As New FrmProgress
        Dim i As Integer
        Dim messageStats As New MessageStats
        Dim msgList() As MailItem
        Dim listIndex, listSize As Integer
        Dim defaultFolder As Microsoft.Office.Interop.Outlook.MAPIFolder

        Try
            SafeTracer("")
            defaultFolder = objNS.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)

            ' When the current mailbox is not allowed, nothing is compiled or saved, and control
            ' returns with the main dialog enabled.
            If Not CheckMailBoxAllowed() Then
                dlgMain.Enabled = True
                Exit Sub
            End If

            ' When no field is chosen, the subject alone is used as the file name field.
            If fileNameFormat.fields.Length = 0 Then
                Array.Resize(fileNameFormat.fields, 1)
                fileNameFormat.fields(0) = FilenameFormatFieldsEnum.ffSubject
            End If

            ' msgList is sized listSize + 1 and filled from index 1, so listIndex stays one past
            ' the last stored item until it is decremented after the loop. For example, 3 selected
            ' items of which 2 are mail give msgList(1) and msgList(2) and a listIndex of 3, which
            ' becomes 2.
            listIndex = 1
            listSize = objApplication.ActiveExplorer.Selection.Count
            ReDim msgList(listSize)

            frmProgress.lblOutlookFolder.Text = "Compiling List"
            frmProgress.barProgress.Maximum = listSize
            frmProgress.barProgress.Value = listIndex
            frmProgress.lblProgress.Text = listIndex.ToString & " of " & frmProgress.barProgress.Maximum
            frmProgress.Show()

            If Not frmProgress.stopped Then
                'cycle through all selected messages
                For i = 1 To listSize
                    SafeTracer(TypeName(objApplication.ActiveExplorer.Selection(i)))
                    If TypeOf objApplication.ActiveExplorer.Selection(i) Is MailItem Then

                        msgList(listIndex) = DirectCast(objApplication.ActiveExplorer.Selection(i), Microsoft.Office.Interop.Outlook.MailItem)

                        listIndex += 1
                    Else
                        If pubSaveOptions.saveAttachments <> SaveAttachmentsEnum.Attachments Then
                            messageStats.intNonMailItemsNotSaved += 1
                        End If

                    End If
                    ' The bar counts the stored mail items plus the non-mail items counted as not
                    ' saved, and the sum goes through CheckLimit together with the bar maximum.
                    frmProgress.barProgress.Value = CheckLimit(listIndex - 1 + messageStats.intNonMailItemsNotSaved, frmProgress.barProgress.Maximum)
                    frmProgress.lblProgress.Text = frmProgress.barProgress.Value.ToString & " of " & frmProgress.barProgress.Maximum
                    System.Windows.Forms.Application.DoEvents()

                    If frmProgress.stopped Then Exit For
                Next i
            End If
            frmProgress.Close()
            listIndex = listIndex - 1

            ' stopped is still readable after Close, so a stop during compiling cancels the saving
            ' pass.
            If Not frmProgress.stopped Then
                ProcessMessageList(msgList, listIndex, strPath, fileNameFormat, saveOptions, messageStats)
            End If

            dlgMain.Enabled = True
            DisplayStats(messageStats)

        Catch Ex As System.Exception
            dlgMain.Enabled = True
            frmProgress.Close()
            SafeTracerEx(Ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the active explorer's folder into FileLocation. When blnIncSubfolders is set, it also
    ''' saves every subfolder below it in depth-first order, mirroring each Outlook subfolder as a
    ''' directory named by CleanFolderOrFilename. One MessageStats collects the whole run, and a
    ''' Cancel from any folder ends the walk.
    ''' </summary>
    Public Shared Sub SaveEntireFolder(ByVal FileLocation As String, ByVal fileNameFormat As FileNameFormat, _
            ByVal saveOptions As SaveOptions, ByVal blnIncSubfolders As Boolean)
        Dim blnFolderDepth As Boolean
        Dim messageSaveResult As SaveMessageEnum
        Dim UiLastIndex, lastSeparatorPos As Integer
        Dim messageStats As MessageStats
        Dim foldersToProcess As String
        Dim objMyFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim objMyFolder_new As String
        Dim uiFileLocation, uiNextFolderPath As String

        Try
            SafeTracer("")
            'init vars
            UiLastIndex = 0
            lastSeparatorPos = 0
            messageStats = New MessageStats
            foldersToProcess = ""

            If Not CheckMailBoxAllowed() Then
                dlgMain.Enabled = True
                Exit Sub
            End If

            If fileNameFormat.fields.Length = 0 Then
                Array.Resize(fileNameFormat.fields, 1)
                fileNameFormat.fields(0) = FilenameFormatFieldsEnum.ffSubject
            End If

            objMyFolder = objApplication.ActiveExplorer.CurrentFolder

            uiFileLocation = FileLocation

            'check the parent folder before enumerating the subfolders
            objMyFolder_new = uiFileLocation

            uiNextFolderPath = uiFileLocation

            ' The start folder is saved before the subfolder walk, and a Cancel at this point
            ' skips the walk entirely.
            messageSaveResult = ProcessMessageFolder(objMyFolder, uiFileLocation, fileNameFormat, saveOptions, messageStats)
            If messageSaveResult <> SaveMessageEnum.Cancel Then
                If blnIncSubfolders = True Then
                    ' foldersToProcess is a stack with one character per level below the start
                    ' folder; each character's code is the 1-based index of the subfolder being
                    ' visited at that level. For example, with children A (which has child A1) and
                    ' B, the stack becomes Chr(1), then Chr(1)Chr(1) at A1, pops to Chr(1) at A,
                    ' becomes Chr(2) at B, then pops to empty, which ends the loop.
                    Do
                        If objMyFolder.Folders.Count > 0 Then
                            ' Pushing Chr(1) records that child 1 is being visited at the new
                            ' level.
                            foldersToProcess = foldersToProcess & Chr(1)

                            objMyFolder = objMyFolder.Folders.Item(1)
                            ' The directory path grows by one cleaned folder name per level.
                            ' uiNextFolderPath tracks the directory of the folder now being
                            ' visited.
                            uiFileLocation = uiNextFolderPath & "\" & CleanFolderOrFilename(objMyFolder.Name.ToString)
                            ' CreateDirectory also creates missing parents and accepts a directory
                            ' that already exists, so repeated runs reuse the same tree.
                            System.IO.Directory.CreateDirectory(uiFileLocation)

                            uiNextFolderPath = uiFileLocation

                            messageSaveResult = ProcessMessageFolder(objMyFolder, uiFileLocation & "\", fileNameFormat, saveOptions, messageStats)
                            If messageSaveResult = SaveMessageEnum.Cancel Then
                                Exit Do
                            End If
                        Else
                            ' An empty stack at a leaf means the start folder itself has no
                            ' subfolders, so the inner loop is skipped and the outer loop ends.
                            blnFolderDepth = (foldersToProcess = "")
                            While blnFolderDepth = False
                                'chop a '01' off the end of the string if we are at the end of a folder list
                                If CInt(objMyFolder.Parent.Folders.Count) = Microsoft.VisualBasic.Asc(Microsoft.VisualBasic.Right(foldersToProcess, 1)) Then
                                    foldersToProcess = Microsoft.VisualBasic.Left(foldersToProcess, Len(foldersToProcess) - 1)
                                    ' Moving up to the parent must also drop the last path
                                    ' segment, found by InStrRev at the final backslash, so that
                                    ' the directory stays in step with objMyFolder.
                                    objMyFolder = objMyFolder.Parent
                                    lastSeparatorPos = InStrRev(uiNextFolderPath, "\")
                                    uiNextFolderPath = Microsoft.VisualBasic.Left(uiNextFolderPath, lastSeparatorPos - 1)
                                Else
                                    ' Otherwise the last character code is incremented and the
                                    ' walk moves to that sibling; the path drops the finished
                                    ' sibling's name and adds the new one. blnFolderDepth is then
                                    ' set so that the outer loop tries to descend into the new
                                    ' sibling before taking any further sibling.
                                    foldersToProcess = Microsoft.VisualBasic.Left(foldersToProcess, Len(foldersToProcess) - 1) & Microsoft.VisualBasic.Chr(Microsoft.VisualBasic.Asc(Microsoft.VisualBasic.Right(foldersToProcess, 1)) + 1)
                                    objMyFolder = objMyFolder.Parent.Folders(Microsoft.VisualBasic.Asc(Microsoft.VisualBasic.Right(foldersToProcess, 1)))
                                    lastSeparatorPos = InStrRev(uiNextFolderPath, "\")

                                    uiNextFolderPath = Microsoft.VisualBasic.Left(uiNextFolderPath, lastSeparatorPos - 1)
                                    uiFileLocation = uiNextFolderPath & "\" & CleanFolderOrFilename(objMyFolder.Name.ToString)

                                    System.IO.Directory.CreateDirectory(uiFileLocation)

                                    uiNextFolderPath = uiFileLocation

                                    messageSaveResult = ProcessMessageFolder(objMyFolder, uiFileLocation & "\", fileNameFormat, saveOptions, messageStats)
                                    If messageSaveResult = SaveMessageEnum.Cancel Then
                                        ' The GoTo leaves both loops at once and jumps straight to
                                        ' the cleanup and statistics after a cancel.
                                        GoTo 51
                                    End If

                                    blnFolderDepth = True
                                End If

                                ' A stack emptied by popping means the walk has returned to the
                                ' start folder.
                                If foldersToProcess = "" Then
                                    blnFolderDepth = True
                                End If
                            End While
                        End If
                    Loop Until Len(foldersToProcess) = 0
                End If
            End If

51:             objMyFolder = Nothing

            dlgMain.Enabled = True
            DisplayStats(messageStats)
        Catch Ex As System.Exception

            dlgMain.Enabled = True
            SafeTracerEx(Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves every folder mapping in the ConfiguredFolder table to its mapped directory, using
    ''' either the shared default options or the options stored on the mapping's own row. Mappings
    ''' whose directory is missing, or whose processing throws here, are collected and offered for
    ''' deletion once all rows are done. A Cancel from ProcessMessageFolder stops the remaining
    ''' rows.
    ''' </summary>
    Public Shared Sub SaveConfiguredFolders(ByVal dsConfiguredFolders As DataSet, ByVal dsProgramSettings As DataSet, _
    ByVal defaultSaveOptions As SaveOptions, ByVal useDefaultAll As Boolean)

        Dim i, UiLastIndex, UiCounter As Integer
        Dim messageStats As New MessageStats
        Dim configuredFolderRows() As DataRow
        Dim messageSaveResult As SaveMessageEnum
        Dim currentConfiguredFolder As DataRow
        Dim folderFFDelimiter As String
        Dim currentFolder, folderChild As DataRow()
        Dim foldersToProcess, FolderEntryID, ConfiguredPath, FolderName, FieldName As String
        Dim strErrorFolders As String = Nothing
        Dim UseDefaults As Boolean
        Dim UiFieldSize As Integer
        Dim folderFileNameFormat As New FileNameFormat
        Dim folderSaveOptions As SaveOptions
        Dim outlookFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim outlookItems As Microsoft.Office.Interop.Outlook.Items
        Dim arrErrorLog As New Collections.ArrayList
        Dim deleteAnswer As MsgBoxResult
        Dim strEntryID As String
        UiFieldSize = 0
        UiLastIndex = 0
        Dim intNumberOfSaveErrors As Integer = 0
        Dim intNumberOfItemsSaved As Integer = 0
        Dim blnSaveOK As Boolean

        Try
            SafeTracer("")
            i = 0
            messageStats = New MessageStats
            foldersToProcess = ""
            intNumberOfSaveErrors = 0
            intNumberOfItemsSaved = 0
            UiCounter = 0
            strErrorFolders = ""

            For i = 0 To dsConfiguredFolders.Tables("ConfiguredFolder").Rows.Count - 1
                currentConfiguredFolder = dsConfiguredFolders.Tables("ConfiguredFolder").Rows(i)
                FolderEntryID = currentConfiguredFolder("FolderID").ToString
                FolderName = currentConfiguredFolder("FolderName").ToString
                ConfiguredPath = currentConfiguredFolder("ConfiguredPath").ToString
                SafeTracer("FolderName: " & FolderName)
                SafeTracer("ConfiguredPath: " & ConfiguredPath)
                SafeTracer("FolderEntryID: " & FolderEntryID)

                ' Comparing with "" is true for any non-empty entry ID, so rows without a folder
                ' ID are skipped silently.
                If FolderEntryID > "" Then
                    ' A missing directory is only recorded. That folder is not saved, and the loop
                    ' moves on to the next mapping.
                    If Not System.IO.Directory.Exists(ConfiguredPath) Then
                        'no need to put msgbox in loop
                        strErrorFolders = strErrorFolders & "Folder: " & FolderName & " - mapped to: " & ConfiguredPath & vbCrLf

                        arrErrorLog.Add(FolderEntryID)
                    Else
                        Try
                            outlookFolder = objNS.GetFolderFromID(FolderEntryID)
                            Dim strFolderName As String = outlookFolder.Name

                            ' A fresh SaveOptions is made for each folder, so apply-to-all answers
                            ' given in SaveMessage's dialogs affect only this folder and never the
                            ' defaults. When defaults are used, each option is copied field by
                            ' field from defaultSaveOptions.
                            folderSaveOptions = New SaveOptions

                            If CType(currentConfiguredFolder("UseDefaultOptions"), Boolean) Or useDefaultAll Then
                                UseDefaults = True
                                folderSaveOptions.blnTruncateAlways = defaultSaveOptions.blnTruncateAlways
                                folderSaveOptions.blnTruncateNever = defaultSaveOptions.blnTruncateNever
                                folderSaveOptions.blnOverwriteAlways = defaultSaveOptions.blnOverwriteAlways
                                folderSaveOptions.blnOverwriteNever = defaultSaveOptions.blnOverwriteNever
                                folderSaveOptions.blnSaveAllCopy = defaultSaveOptions.blnSaveAllCopy
                                folderSaveOptions.blnDeleteMessage = defaultSaveOptions.blnDeleteMessage
                                folderSaveOptions.saveAsType = defaultSaveOptions.saveAsType
                                folderSaveOptions.saveAttachments = defaultSaveOptions.saveAttachments

                                ' With defaults, the file name format loaded at startup is used as
                                ' it stands.
                                folderFileNameFormat = MsgGlobals.pubFileNameFormat
                            Else
                                UseDefaults = False
                                folderFileNameFormat = New FileNameFormat
                                folderFFDelimiter = currentConfiguredFolder("FileFormatDelimiter").ToString
                                folderFileNameFormat.delimiter = SetDelimeter(folderFFDelimiter)
                                folderFileNameFormat.dateFormat = currentConfiguredFolder("FileFormatDateFormat").ToString
                                folderFileNameFormat.userText = currentConfiguredFolder("FileFormatUserText").ToString

                                folderSaveOptions.blnTruncateAlways = CType(currentConfiguredFolder("TruncateAlways"), Boolean)
                                folderSaveOptions.blnTruncateNever = CType(currentConfiguredFolder("TruncateNever"), Boolean)
                                folderSaveOptions.blnOverwriteAlways = CType(currentConfiguredFolder("OverwriteAlways"), Boolean)
                                folderSaveOptions.blnOverwriteNever = CType(currentConfiguredFolder("OverwriteNever"), Boolean)
                                folderSaveOptions.blnSaveAllCopy = CType(currentConfiguredFolder("SaveAllCopy"), Boolean)
                                folderSaveOptions.blnDeleteMessage = CType(currentConfiguredFolder("DeleteMail"), Boolean)
                                folderSaveOptions.saveAsType = CType(currentConfiguredFolder("SaveAsType"), Integer)
                                folderSaveOptions.saveAttachments = GetSaveAttachments(CType(currentConfiguredFolder("SaveAttachments"), Integer))

                                ' The file name fields come from child rows through the
                                ' ConfiguredFolder_Fields and Fields_Status relations. Only the
                                ' first status row of each field is read, and checked fields are
                                ' appended in row order. For example, fields A unchecked, B
                                ' checked and C checked give an array of length 2 holding B then
                                ' C.
                                folderChild = currentConfiguredFolder.GetChildRows("ConfiguredFolder_Fields")
                                folderFileNameFormat.fields = Nothing
                                UiFieldSize = 0
                                Dim u As Integer

                                For u = 0 To (folderChild.Length) - 1
                                    currentFolder = folderChild(u).GetChildRows("Fields_Status")
                                    FieldName = currentFolder(0)("Name").ToString
                                    Dim blnCurrentChecked As Boolean = CType(currentFolder(0)("Checked"), Boolean)

                                    If blnCurrentChecked Then
                                        Array.Resize(folderFileNameFormat.fields, UiFieldSize + 1)
                                        folderFileNameFormat.fields(UiFieldSize) = GetFileFormatEnum(FieldName)
                                        UiFieldSize += 1
                                    End If
                                Next
                                ' fields was reset to Nothing above, so an all-unchecked list is
                                ' still Nothing here; ReDim Preserve turns it into a one-element
                                ' array holding the subject field.
                                If folderFileNameFormat.fields Is Nothing OrElse folderFileNameFormat.fields.Length = 0 Then
                                    ReDim Preserve folderFileNameFormat.fields(0)
                                    folderFileNameFormat.fields(0) = FilenameFormatFieldsEnum.ffSubject
                                End If
                            End If

                            messageSaveResult = ProcessMessageFolder(outlookFolder, ConfiguredPath & "\", folderFileNameFormat, folderSaveOptions, messageStats)
                            ' A Cancel ends the whole run, so later mappings are left unsaved and
                            ' no errors are recorded for them.
                            If messageSaveResult = SaveMessageEnum.Cancel Then Exit For
                        Catch Ex As System.Exception
                            SafeTracerEx(Ex.Message)
                            SafeTracer("FolderName " & FolderName)
                            SafeTracer("EntryId " & FolderEntryID)
                            'remember the folder so its mapping can be deleted
                            strErrorFolders = strErrorFolders & "Folder: " & FolderName & " - mapped to: " & ConfiguredPath & vbCrLf
                            arrErrorLog.Add(FolderEntryID)
                        End Try
                    End If
                End If
            Next

            outlookFolder = Nothing
            outlookItems = Nothing

            dlgMain.Enabled = True
            DisplayStats(messageStats)

            ' Mappings are deleted only after the statistics have been shown and the user agrees.
            ' Each recorded entry ID is passed to the dialog's DeleteMappedFolder.
            If strErrorFolders.Length > 0 Then
                strErrorFolders = strErrorFolders & vbCrLf & "Do you want to delete these mappings"
                deleteAnswer = MsgBox(strErrorFolders, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Mapped folders do not exist")
                If deleteAnswer = MsgBoxResult.Yes Then
                    For Each strEntryID In arrErrorLog
                        FolderEntryID = strEntryID.ToString
                        If FolderEntryID > "" Then
                            dlgMain.DeleteMappedFolder(FolderEntryID)
                        End If
                    Next
                End If
            End If

        Catch Ex As System.Exception

            dlgMain.Enabled = True
            SafeTracerEx(Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the single mapping whose FolderID equals id, with the same option and field handling
    ''' as SaveConfiguredFolders. Unlike that routine, a missing directory only produces a warning
    ''' after the save attempt, and nothing is offered for deletion.
    ''' </summary>
    Public Shared Sub SaveSelectedConfiguredFolder(ByVal dsConfiguredFolders As DataSet, ByVal dsProgramSettings As DataSet, _
    ByVal defaultSaveOptions As SaveOptions, ByVal useDefaultAll As Boolean, ByVal id As String)

        Dim i, UiLastIndex, UiCounter As Integer
        Dim messageStats As New MessageStats
        Dim configuredFolderRows() As DataRow
        Dim messageSaveResult As SaveMessageEnum
        Dim currentConfiguredFolder As DataRow
        Dim folderFFDelimiter As String
        Dim currentFolder, folderChild As DataRow()
        Dim foldersToProcess, FolderEntryID, ConfiguredPath, FolderName, FieldName As String
        Dim strErrorFolders As String = Nothing
        Dim UseDefaults As Boolean
        Dim UiFieldSize As Integer
        Dim folderFileNameFormat As New FileNameFormat
        Dim folderSaveOptions As SaveOptions
        Dim outlookFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim outlookItems As Microsoft.Office.Interop.Outlook.Items
        UiFieldSize = 0
        UiLastIndex = 0
        Dim intNumberOfSaveErrors As Integer = 0
        Dim intNumberOfItemsSaved As Integer = 0
        Dim blnSaveOK As Boolean
        Dim criteria As String

        Try
            SafeTracer("")
            i = 0
            messageStats = New MessageStats
            foldersToProcess = ""
            intNumberOfSaveErrors = 0
            intNumberOfItemsSaved = 0
            UiCounter = 0
            strErrorFolders = ""

            ' Single quotes are doubled to fit DataTable.Select expression syntax, so the id a'b
            ' gives FolderID = 'a''b'. Only the first match is used; when there is none, indexing
            ' the empty result throws and the outer handler logs it.
            criteria = "FolderID = '" & Replace(id, "'", "''") & "'"

            currentConfiguredFolder = dsConfiguredFolders.Tables("ConfiguredFolder").Select(criteria)(0)

            FolderEntryID = currentConfiguredFolder("FolderID").ToString
            FolderName = currentConfiguredFolder("FolderName").ToString
            ConfiguredPath = currentConfiguredFolder("ConfiguredPath").ToString
            SafeTracer("FolderName: " & FolderName)
            SafeTracer("ConfiguredPath: " & ConfiguredPath)
            SafeTracer("FolderEntryID: " & FolderEntryID)

            If FolderEntryID > "" Then
                If Not System.IO.Directory.Exists(ConfiguredPath) Then
                    strErrorFolders = strErrorFolders & "Folder: " & FolderName & " - mapped to: " & ConfiguredPath & vbCrLf

                End If
                Try
                    outlookFolder = objNS.GetFolderFromID(FolderEntryID)
                    outlookItems = outlookFolder.Items

                    folderSaveOptions = New SaveOptions

                    If CType(currentConfiguredFolder("UseDefaultOptions"), Boolean) Or useDefaultAll Then
                        UseDefaults = True
                        folderSaveOptions.blnTruncateAlways = defaultSaveOptions.blnTruncateAlways
                        folderSaveOptions.blnTruncateNever = defaultSaveOptions.blnTruncateNever
                        folderSaveOptions.blnOverwriteAlways = defaultSaveOptions.blnOverwriteAlways
                        folderSaveOptions.blnOverwriteNever = defaultSaveOptions.blnOverwriteNever
                        folderSaveOptions.blnSaveAllCopy = defaultSaveOptions.blnSaveAllCopy
                        folderSaveOptions.blnDeleteMessage = defaultSaveOptions.blnDeleteMessage
                        folderSaveOptions.saveAsType = defaultSaveOptions.saveAsType
                        folderSaveOptions.saveAttachments = defaultSaveOptions.saveAttachments

                        folderFileNameFormat = MsgGlobals.pubFileNameFormat
                    Else
                        UseDefaults = False
                        folderFFDelimiter = currentConfiguredFolder("FileFormatDelimiter").ToString
                        folderFileNameFormat.delimiter = SetDelimeter(folderFFDelimiter)
                        folderFileNameFormat.dateFormat = currentConfiguredFolder("FileFormatDateFormat").ToString
                        folderFileNameFormat.userText = currentConfiguredFolder("FileFormatUserText").ToString

                        folderSaveOptions.blnTruncateAlways = CType(currentConfiguredFolder("TruncateAlways"), Boolean)
                        folderSaveOptions.blnTruncateNever = CType(currentConfiguredFolder("TruncateNever"), Boolean)
                        folderSaveOptions.blnOverwriteAlways = CType(currentConfiguredFolder("OverwriteAlways"), Boolean)
                        folderSaveOptions.blnOverwriteNever = CType(currentConfiguredFolder("OverwriteNever"), Boolean)
                        folderSaveOptions.blnSaveAllCopy = CType(currentConfiguredFolder("SaveAllCopy"), Boolean)
                        folderSaveOptions.blnDeleteMessage = CType(currentConfiguredFolder("DeleteMail"), Boolean)
                        folderSaveOptions.saveAsType = CType(currentConfiguredFolder("SaveAsType"), Integer)
                        folderSaveOptions.saveAttachments = GetSaveAttachments(CType(currentConfiguredFolder("SaveAttachments"), Integer))

                        folderChild = currentConfiguredFolder.GetChildRows("ConfiguredFolder_Fields")
                        folderFileNameFormat.fields = Nothing
                        UiFieldSize = 0
                        Dim u As Integer

                        For u = 0 To (folderChild.Length) - 1
                            currentFolder = folderChild(u).GetChildRows("Fields_Status")
                            FieldName = currentFolder(0)("Name").ToString
                            Dim blnCurrentChecked As Boolean = CType(currentFolder(0)("Checked"), Boolean)

                            If blnCurrentChecked Then
                                Array.Resize(folderFileNameFormat.fields, UiFieldSize + 1)
                                folderFileNameFormat.fields(UiFieldSize) = GetFileFormatEnum(FieldName)
                                UiFieldSize += 1
                            End If
                        Next
                        If folderFileNameFormat.fields Is Nothing OrElse folderFileNameFormat.fields.Length = 0 Then
                            ReDim Preserve folderFileNameFormat.fields(0)
                            folderFileNameFormat.fields(0) = FilenameFormatFieldsEnum.ffSubject
                        End If
                    End If
                    ' Errors from opening or setting up the folder are logged here, so the
                    ' statistics below are still shown.
                    messageSaveResult = ProcessMessageFolder(outlookFolder, ConfiguredPath & "\", folderFileNameFormat, folderSaveOptions, messageStats)
                Catch Ex As System.Exception
                    SafeTracerEx(Ex.Message)
                    SafeTracer("EntryId " & FolderEntryID)
                End Try
            End If

            outlookFolder = Nothing
            outlookItems = Nothing

            dlgMain.Enabled = True
            DisplayStats(messageStats)

            If strErrorFolders.Length > 0 Then
                MsgBox(strErrorFolders, MsgBoxStyle.Exclamation, "Mapped folders do not exist")
            End If
        Catch Ex As System.Exception

            dlgMain.Enabled = True
            SafeTracerEx(Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves one message under strPath with a generated name, applying the truncate and overwrite
    ''' rules, and returns Success only when the output file exists afterwards. Dialog choices
    ''' marked apply-to-all are written back into saveOptions, which is ByRef, so they hold for
    ''' later messages in the same run. Cancel in either dialog returns Cancel at once; every other
    ''' outcome that saves nothing returns Fail.
    ''' </summary>
    Private Shared Function SaveMessage(ByVal objMessage As MailItem, ByVal strPath As String, ByVal fileNameFormat As FileNameFormat, _
    ByVal objDeletedFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByRef saveOptions As SaveOptions, _
    ByRef messageStats As MessageStats) As SaveMessageEnum

        Dim bTruncate, bOverwrite, bCopy, bOverwriteThisFile, bTruncateThisFile, bSaveMessage As Boolean
        Dim continueResult As System.Windows.Forms.DialogResult
        Dim count_i, count_j As Integer

        Dim intTruncateOffset As Integer
        Dim UiCounter As Integer
        bOverwrite = False
        bCopy = False
        bTruncateThisFile = False
        bTruncate = False
        UiCounter = 0
        count_i = 0
        count_j = 0
        bOverwriteThisFile = False
        bCopy = False
        bSaveMessage = False
        ' Assigning the function name sets the result up front, so the GoTo saveFailed paths
        ' return Fail and Exit Function returns whatever was last assigned.
        SaveMessage = SaveMessageEnum.Fail

        Try
            'set the attachment flags
            Dim strSaveFileName, strFileName, strMessageFileName, copyPath As String

            strMessageFileName = CreateFilename(objMessage, fileNameFormat, "")

            strFileName = strPath & strMessageFileName

            SafeTracer("strFileName: " & strFileName)

            ' Four characters are added for the extension before the length is tested against 250.
            ' For example, a 248-character path and name gives 252, which triggers the truncate
            ' rules.
            Dim strLen As Integer = Len(strFileName) + 4

            'setting processing options, dialogs ask before filename length dialog if user cancels there.
            'we set bSaveMessage = false for a cancel don't process message.
            If strLen > 250 Then
                'Check truncate option
                If saveOptions.blnTruncateNever = False Then
                    ' When neither Never nor Always is set, the user is asked. Yes truncates this
                    ' file, No leaves it unsaved, and the apply-all box turns the answer into a
                    ' standing option.
                    If saveOptions.blnTruncateAlways = False Then
                        'seeing the truncate dialog confirms that we are going to save indeed
                        bTruncate = True
                        Dim _frmTruncateFiles As New frmTruncateFiles

                        _frmTruncateFiles.Tag = strFileName & saveOptions.GetFileExtention
                        _frmTruncateFiles.TopMost = True
                        continueResult = _frmTruncateFiles.ShowDialog()
                        Select Case continueResult
                            Case Windows.Forms.DialogResult.Yes
                                bTruncateThisFile = True
                                If _frmTruncateFiles.chkApplyAll.Checked Then
                                    saveOptions.blnTruncateAlways = True
                                End If
                            Case Windows.Forms.DialogResult.No
                                bTruncateThisFile = False
                                If _frmTruncateFiles.chkApplyAll.Checked Then
                                    saveOptions.blnTruncateNever = True
                                End If
                            Case Windows.Forms.DialogResult.Cancel
                                Return SaveMessageEnum.Cancel
                        End Select
                    Else
                        ' Always means truncate without asking. bTruncate stays False, which alone
                        ' satisfies the save test below.
                        bTruncateThisFile = True
                    End If
                Else
                    ' Never sets bTruncate without bTruncateThisFile, so the message skips the
                    ' save and is counted as not saved.
                    bTruncate = True
                End If
            Else
                bTruncate = False
                bTruncateThisFile = False
            End If

            If bTruncateThisFile = True Then
                messageStats.intFilesTruncated += 1
                ' The cut length comes from the startup limits. For example, PathLength 200 and
                ' FileLength 50 keep the first 246 characters of path and name, leaving room for a
                ' four-character extension.
                strFileName = Microsoft.VisualBasic.Left(strFileName, PathLength + FileLength - 4)
            End If

            If bTruncate = False Or saveOptions.blnTruncateAlways = True Or (bTruncate = True And bTruncateThisFile = True) Then
                'Check overwrite options
                If System.IO.File.Exists(strFileName & saveOptions.GetFileExtention) Then
                    bOverwrite = True

                    If saveOptions.blnOverwriteNever = False Then
                        ' The dialog appears only when no standing choice exists. Yes overwrites,
                        ' No skips, Retry saves a numbered copy, and apply-all stores the choice.
                        If bOverwriteThisFile = False And saveOptions.blnOverwriteAlways = False And saveOptions.blnSaveAllCopy = False Then
                            Dim _frmOverwriteFiles As New frmOverwriteFiles()
                            _frmOverwriteFiles.Tag = strFileName & saveOptions.GetFileExtention
                            _frmOverwriteFiles.TopMost = True
                            continueResult = _frmOverwriteFiles.ShowDialog()
                            Select Case continueResult
                                Case Windows.Forms.DialogResult.Yes
                                    bOverwriteThisFile = True
                                    If _frmOverwriteFiles.chkApplyAll.Checked Then
                                        saveOptions.blnOverwriteAlways = True
                                    End If
                                Case Windows.Forms.DialogResult.No
                                    bOverwriteThisFile = False
                                    If _frmOverwriteFiles.chkApplyAll.Checked Then
                                        saveOptions.blnOverwriteNever = True
                                    End If
                                Case Windows.Forms.DialogResult.Retry
                                    bCopy = True
                                    If _frmOverwriteFiles.chkApplyAll.Checked Then
                                        saveOptions.blnSaveAllCopy = True
                                    End If
                                Case Windows.Forms.DialogResult.Cancel
                                    Return SaveMessageEnum.Cancel
                            End Select
                        Else
                            bOverwriteThisFile = False
                        End If
                    Else
                        ' Never also clears Always, so the overwrite test below cannot save over
                        ' the file.
                        bOverwriteThisFile = False
                        saveOptions.blnOverwriteAlways = False
                    End If

                    If saveOptions.blnSaveAllCopy Or bCopy = True Then
                        copyPath = ""
                        copyPath = strFileName
                        count_i = 0
                        UiCounter = 0
                        Dim copyText As String = ""

                        ' Numbers are tried from (1) upwards until no file with that name and
                        ' extension exists; past 999 the exception sends the message to the
                        ' not-saved count. For example, with Hello and Hello(1) present, the
                        ' result is Hello(2). When a numbered name plus extension would exceed 240
                        ' characters, the base is cut so that the suffix still fits.
                        Do While System.IO.File.Exists(copyPath & saveOptions.GetFileExtention)
                            If count_i > 999 Then Throw New System.ApplicationException
                            count_i += 1
                            copyText = "(" & count_i & ")"
                            copyPath = strFileName & copyText

                            If Len(copyPath) + 4 > 240 Then
                                intTruncateOffset = Len(copyText)
                                copyPath = Microsoft.VisualBasic.Left(strFileName, PathLength + FileLength - 4 - intTruncateOffset) & copyText
                            End If
                        Loop

                        strFileName = copyPath
                        bSaveMessage = True

                        messageStats.intFilesCopied += 1
                    End If

                    ' bSaveMessage is the single go-ahead for the write below. It is set
                    ' only for a new file, a copy, or an agreed overwrite.
                    If bOverwriteThisFile = True Or saveOptions.blnOverwriteAlways = True Then
                        bSaveMessage = True
                        messageStats.intFilesOverwritten += 1
                    End If

                Else
                    bSaveMessage = True
                End If
            End If

            If bSaveMessage Then
                ' Together saves the full item, attachments included; the other modes call
                ' SaveMessageOnly, which writes an attachment-free copy. That call's return value
                ' is not used, because success is judged by the file check that follows.
                If saveOptions.saveAttachments = SaveAttachmentsEnum.Together Then
                    objMessage.SaveAs(strFileName & saveOptions.GetFileExtention, saveOptions.OlsaType)
                Else
                    SaveMessageOnly(objMessage, strFileName & saveOptions.GetFileExtention, saveOptions.OlsaType)
                End If

                'file save confirmed?
                If System.IO.File.Exists(strFileName & saveOptions.GetFileExtention) Then
                    SaveMessage = SaveMessageEnum.Success
                    messageStats.intFilesSaved += 1
                    ' Deletion is a move to the Deleted Items folder supplied by the caller, and
                    ' it happens only after the file is confirmed. This is why the folder loops
                    ' above run from the last item down.
                    If saveOptions.blnDeleteMessage Then
                        objMessage.Move(objDeletedFolder)
                        SafeTracer("deleting message: " & strMessageFileName)
                    End If
                Else
                    GoTo saveFailed
                End If

            Else
                messageStats.intFilesNotSaved += 1
                GoTo saveFailed
            End If

        Catch Ex As System.Exception
            messageStats.intFilesNotSaved += 1
            SafeTracerEx(Ex.Message)
            GoTo saveFailed
        End Try

        Exit Function

saveFailed:

    End Function

    ''' <summary>
    ''' Writes the message without attachments by copying it into a temporary subfolder of the
    ''' Inbox, removing every attachment from the copy, saving the copy, and then removing the
    ''' temporary folder. Errors are ignored throughout: a failed lookup of a missing folder leaves
    ''' objTempFolder as Nothing, which causes it to be created, and the function reports Success
    ''' whatever happened.
    ''' </summary>
    Private Shared Function SaveMessageOnly(ByVal objMessage As Microsoft.Office.Interop.Outlook.MailItem, ByVal fileName As String, ByVal olsa As Microsoft.Office.Interop.Outlook.OlSaveAsType) As SaveMessageEnum
        On Error Resume Next

        Dim objTempFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = objApplication.GetNamespace("mapi").GetDefaultFolder(OlDefaultFolders.olFolderInbox).Folders.Item("WELSALIO TEMP")
        Dim objMessageCopy As Microsoft.Office.Interop.Outlook.MailItem
        Dim colAttachments As Microsoft.Office.Interop.Outlook.Attachments
        Dim i As Integer

        Err.Clear()

        If objTempFolder Is Nothing Then
            objTempFolder = objApplication.GetNamespace("mapi").GetDefaultFolder(OlDefaultFolders.olFolderInbox).Folders.Add("WELSALIO TEMP")
        End If

        ' Working on a copy leaves the original message and its attachments untouched.
        objMessageCopy = DirectCast(objMessage.Copy, Microsoft.Office.Interop.Outlook.MailItem)
        ' The copy is moved into the temporary folder so it can be stripped there and then
        ' disposed of along with the folder. Move returns the moved item, which is used from here.
        objMessageCopy = DirectCast(objMessageCopy.Move(objTempFolder), Microsoft.Office.Interop.Outlook.MailItem)

        colAttachments = objMessageCopy.Attachments

        ' Removing index 1 until Count reaches 0 clears the collection whatever its size, because
        ' the remaining attachments shift down after each removal.
        While colAttachments.Count > 0
            colAttachments.Remove(1)
        End While

        objMessageCopy.SaveAs(fileName, olsa)

        DeleteTempFolder(objTempFolder)

        If Not objTempFolder Is Nothing Then objTempFolder.Delete()

        Return SaveMessageEnum.Success
    End Function

    ''' <summary>
    ''' Empties the temporary folder and deletes it, then removes every subfolder of Deleted Items
    ''' with the same name, since a deleted folder is moved there. Both loops run from the highest
    ''' index down so that removals do not shift entries still to be visited.
    ''' </summary>
    Private Shared Sub DeleteTempFolder(ByVal objCopyFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)
        Dim objDeletedItemsFolder, objSubfolder As Microsoft.Office.Interop.Outlook.MAPIFolder

        Dim objMessage As MailItem
        Dim count_i As Integer

        For count_i = objCopyFolder.Items.Count To 1 Step -1
            objMessage = DirectCast(objCopyFolder.Items.Item(count_i), Microsoft.Office.Interop.Outlook.MailItem)
            objMessage.Delete()
        Next
        objMessage = Nothing

        objCopyFolder.Delete()
        objCopyFolder = Nothing

        objDeletedItemsFolder = objApplication.GetNamespace("mapi").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDeletedItems)

        For count_i = objDeletedItemsFolder.Folders.Count To 1 Step -1
            objSubfolder = objDeletedItemsFolder.Folders.Item(count_i)
            If objSubfolder.Name = "WELSALIO TEMP" Then
                objDeletedItemsFolder.Folders.Remove(count_i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Saves each attachment of the message under strPath with a name built from the file name
    ''' format plus the attachment's own base name, keeping its extension. Attachments with an empty
    ''' base name are skipped, name clashes get a [n] suffix, and the counts go into messageStats.
    ''' Any exception ends the loop and returns Fail.
    ''' </summary>
    Private Shared Function SaveAttachments(ByVal objMessage As MailItem, ByVal strPath As String, ByVal fileNameFormat As FileNameFormat, ByRef messageStats As MessageStats) As SaveMessageEnum
        Dim attachmentName, attachmentFullName, attachmentExtention As String
        Dim count_j, count_k As Integer
        Dim colAttachments As Microsoft.Office.Interop.Outlook.Attachments

        Try
            SafeTracer("")
            colAttachments = objMessage.Attachments

            'loop through attachments
            For count_k = 1 To colAttachments.Count
                attachmentFullName = colAttachments.Item(count_k).FileName
                ' The extension runs from the last dot, so report.final.pdf gives .pdf and the
                ' base report.final. A name without a dot gives no extension and keeps the whole
                ' name as the base.
                attachmentExtention = If(InStrRev(attachmentFullName, ".") > 0, Microsoft.VisualBasic.Mid(attachmentFullName, InStrRev(attachmentFullName, ".")), "") '....get extension of attachment
                attachmentFullName = Microsoft.VisualBasic.Left(attachmentFullName, Len(attachmentFullName) - Len(attachmentExtention)) '....get the filename without the extension

                attachmentName = CreateFilename(objMessage, fileNameFormat, attachmentFullName)

                ' A name such as .pdf leaves an empty base, so that attachment is skipped
                ' entirely.
                If attachmentFullName <> "" Then '....if the attachment file is not null
                    ' amend name with format chosen
                    ' save the attachment
                    '........if filename exists then add suffix '[]'

                    If System.IO.File.Exists(strPath & attachmentName & attachmentExtention) Then
                        ' The first free index wins. With x.pdf and x[1].pdf present, the
                        ' attachment is saved as x[2].pdf and counted as copied.
                        count_j = 1
                        Do
                            If Not System.IO.File.Exists(strPath & attachmentName & "[" & count_j & "]" & attachmentExtention) Then
                                attachmentName = attachmentName & "[" & count_j & "]"
                                Exit Do
                            End If
                            count_j = count_j + 1
                        Loop
                        messageStats.intAttachmentsCopied += 1
                    End If
                    Err.Clear()
                    colAttachments.Item(count_k).SaveAsFile(strPath & attachmentName & attachmentExtention)

                    If Err.Number = 0 Then messageStats.intAttachmentsSaved += 1
                End If
            Next
            Return SaveMessageEnum.Success
        Catch Ex As System.Exception
            SafeTracerEx(Ex.Message)
            Return SaveMessageEnum.Fail
        End Try
    End Function

    ''' <summary>
    ''' Shows one summary box for a whole save run, reading every counter from the MessageStats the
    ''' routines filled.
    ''' </summary>
    Private Shared Sub DisplayStats(ByVal messageStats As MessageStats)
        MsgBox("Message save complete." & vbCrLf & vbCrLf & _
        "Mail messages saved: " & messageStats.intFilesSaved & vbCrLf & _
        " - overwritten: " & messageStats.intFilesOverwritten & vbCrLf & _
        " - truncated: " & messageStats.intFilesTruncated & vbCrLf & _
        " - as a copy: " & messageStats.intFilesCopied & vbCrLf & vbCrLf & _
        "Attachments saved: " & messageStats.intAttachmentsSaved & vbCrLf & _
        "Attachments copied: " & messageStats.intAttachmentsCopied & vbCrLf & vbCrLf & _
        "Mail messages not saved: " & messageStats.intFilesNotSaved & vbCrLf & _
         "Non mail items not saved: " & messageStats.intNonMailItemsNotSaved, MsgBoxStyle.Information, "WelsaLio")
    End Sub

End Class
