Imports System.IO
Imports System.Reflection

''' <summary>
''' Each test drives the add-in through its toolbar button or through MailboxLoader.SendReceive,
''' answers the modal windows it opens through ModalAnswer, and then checks the settings file, the
''' backup folders and the shared settings fields.
''' </summary>
Public Class AutoBackupTests
    ''' <summary>
    ''' The first save is refused because only the sent path is filled. The message box is recorded
    ''' and closed, and a later tick finds the settings dialog again with said non-empty. The full
    ''' settings are then entered and saved, and the main dialog is closed by the last branch.
    ''' </summary>
    <Fact>
    Public Sub DialogRefusesAnEmptyPathAndStoresTheSettingsEncryptedForTheNextStart()
        Dim data As String = NewDataFolder()
        Dim app As Outlook.Application = Nothing
        StartAddIn(NewMailbox(), app)
        SetLicence(CRegistration.LicenseTypeEnum.Remote)
        Dim said As New List(Of String)
        Dim opened As Boolean = False
        Dim answer As Action(Of Form) = Nothing
        answer = Sub(f)
                     ' Only the topmost visible modal window is answered. The timer opened by a
                     ' nested Click also sees the windows beneath it, and acting on one of those
                     ' would click or close a parent while its child is still open.
                     If Not f Is Application.OpenForms.Cast(Of Form)().Last(Function(o) o.Modal AndAlso o.Visible) Then Return
                     Dim dlg As frmAutoBackupSettings = TryCast(f, frmAutoBackupSettings)
                     ' BoxText is non-Nothing only for a message box, so it is tested before the
                     ' cast to the settings dialog matters.
                     If BoxText(f) IsNot Nothing Then
                         said.Add(BoxText(f))
                         f.Close()
                     ElseIf dlg IsNot Nothing Then
                         dlg.chkEnableAutoBackup.Checked = True
                         dlg.txtSentItemsPath.Text = "C:\Backup\Sent"
                         ' A non-empty said marks the second pass; on the first, the missing inbox
                         ' path makes Save Changes show its refusal.
                         If said.Count > 0 Then
                             ' The trailing backslash is kept on purpose; the check after restart
                             ' expects the path back exactly as typed.
                             dlg.txtInboxPath.Text = "C:\Backup\Inbox\"
                             dlg.chkEnableAutoFTPBackup.Checked = True
                             dlg.txtFTPHost.Text = "ftp.example"
                             dlg.txtFTPUsername.Text = "ann"
                             dlg.txtFTPPassword.Text = "secret"
                             dlg.txtFTPPort.Text = "21"
                             dlg.txtFTPInboxFolder.Text = "mail/in"
                             dlg.txtFTPSentItemsFolder.Text = "mail/out"
                         End If
                         ' The same answer is passed on, so the refusal box or the closing of this
                         ' dialog is handled by the nested timer.
                         Click(dlg, "Save Changes", answer)
                     ElseIf Not opened Then
                         opened = True
                         ' PerformClick acts only on a button that can be selected, so the tab
                         ' holding it is shown first.
                         CType(f, CdlgMain).tabWelsaLio.SelectedTab = CType(f, CdlgMain).tabFileFormat
                         Click(f, "Auto Backup Settings", answer)
                     Else
                         f.Close()
                     End If
                 End Sub
        Using New ModalAnswer(answer)
            StandardBar(app).FindControl(Tag:="WelsaLio 2008").Execute()
        End Using
        ' Exactly one refusal proves the second save passed validation.
        Assert.Equal({"You must enter a path for the Inbox folder."}, said)
        ' The raw file must hold neither the plain paths nor the password, as StoreSettings
        ' encrypts every text value.
        Dim stored As String = File.ReadAllText(Path.Combine(data, "WelsaLioSettings.xml"))
        Assert.DoesNotContain("C:\Backup", stored)
        Assert.DoesNotContain("secret", stored)

        ' The shared fields are blanked so that the values checked below can only come from
        ' reading the settings file on restart.
        AutoBackupEnabled = False : FTPAutoBackupEnabled = False
        AutoInboxBackupPath = "" : FTPAutoBackupPassword = "" : FTPAutoSentBackupPath = ""
        StartAddIn(NewMailbox(), app)
        Assert.Equal({"True", "C:\Backup\Inbox\", "C:\Backup\Sent", "True", "ftp.example", "ann", "secret", "21", "mail/in", "mail/out"},
                     {CStr(AutoBackupEnabled), AutoInboxBackupPath, AutoSentBackupPath, CStr(FTPAutoBackupEnabled), FTPAutoBackupHost,
                      FTPAutoBackupUsername, FTPAutoBackupPassword, FTPAutoBackupPort, FTPAutoInboxBackupPath, FTPAutoSentBackupPath})
    End Sub

    ''' <summary>
    ''' The stored settings enable FTP on port 2121, and the dialog is saved under a Trial licence
    ''' without any edits. The answer closes message boxes, the reminder, and the main dialog once
    ''' the settings have been opened.
    ''' </summary>
    <Fact>
    Public Sub TrialSavingTheDialogKeepsTheStoredFtpSettings()
        Dim data As String = NewDataFolder()
        StoreSettings(data, False, "", "", True, 2121)
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Trial)
        Dim opened As Boolean = False
        Dim answer As Action(Of Form) = Nothing
        answer = Sub(f)
                     If Not f Is Application.OpenForms.Cast(Of Form)().Last(Function(o) o.Modal AndAlso o.Visible) Then Return
                     ' AndAlso binds tighter than OrElse, so the main dialog is closed only after
                     ' opened is set.
                     If BoxText(f) IsNot Nothing OrElse TypeOf f Is frmReminder OrElse opened AndAlso TypeOf f Is CdlgMain Then
                         f.Close()
                     ElseIf TypeOf f Is frmAutoBackupSettings Then
                         Click(f, "Save Changes", answer)
                     Else
                         opened = True
                         CType(f, CdlgMain).tabWelsaLio.SelectedTab = CType(f, CdlgMain).tabFileFormat
                         Click(f, "Auto Backup Settings", answer)
                     End If
                 End Sub
        Using New ModalAnswer(answer)
            StandardBar(app).FindControl(Tag:="WelsaLio 2008").Execute()
        End Using
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(data, "WelsaLioSettings.xml"))
        ' Columns 15, 16 and 19 are 12+3, 12+4 and 12+7 in StoreSettings' order: the FTP flag
        ' (stored plain), the host and the port (both encrypted).
        Assert.Equal({"True", "127.0.0.1", "2121"}, {CStr(ds.Tables(0).Rows(0)(15)), New Crypto().Decrypt(CStr(ds.Tables(0).Rows(0)(16))), New Crypto().Decrypt(CStr(ds.Tables(0).Rows(0)(19)))})
        Assert.Equal({"True", "127.0.0.1", "2121"}, {CStr(FTPAutoBackupEnabled), FTPAutoBackupHost, FTPAutoBackupPort})
    End Sub

    <Fact>
    Public Sub NewMailIsSavedInTheBackupPathAndUploadedToTheFtpServer()
        Dim data As String = NewDataFolder()
        ' The server root holds mail/in and mail/out, the folders StoreSettings stores as the FTP
        ' targets, so they exist before any upload.
        Dim server As String = Directory.CreateDirectory(Path.Combine(data, "ftp")).FullName
        Directory.CreateDirectory(Path.Combine(server, "mail", "in"))
        Directory.CreateDirectory(Path.Combine(server, "mail", "out"))
        Dim inbox As String = Directory.CreateDirectory(Path.Combine(data, "in")).FullName
        Dim sent As String = Directory.CreateDirectory(Path.Combine(data, "out")).FullName
        Dim port As Integer
        Dim ftp As Process = StartFtpServer(server, port)
        Try
            ' The inbox path has a trailing separator and the sent path has none, so both forms
            ' are exercised.
            StoreSettings(data, True, inbox & "\", sent, True, port)
            Dim mailbox As String = NewMailbox()
            Dim app As Outlook.Application = Nothing
            StartAddIn(mailbox, app)
            SetLicence(CRegistration.LicenseTypeEnum.Remote)
            DropSent(mailbox)
            ' Two messages pass: the sample mailbox's incoming one and the one DropSent adds.
            Assert.Equal(2, MailboxLoader.SendReceive(app, mailbox))
        Finally
            ' The server process is killed even when the add-in throws, so it cannot outlive the
            ' test.
            ftp.Kill()
        End Try
        ' Backup names join date, sender and subject with the shipped "_" delimiter.
        Assert.Equal({"2024-03-09 102000_Eve Black_New order 1042.msg"}, Directory.GetFiles(inbox).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal({"2024-03-10 080000_Test User_Reply on order.msg"}, Directory.GetFiles(sent).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal({"2024-03-09 102000_Eve Black_New order 1042.msg"}, Directory.GetFiles(Path.Combine(server, "mail", "in")).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal({"2024-03-10 080000_Test User_Reply on order.msg"}, Directory.GetFiles(Path.Combine(server, "mail", "out")).Select(Function(f) Path.GetFileName(f)))
        ' No message file may land in the data folder itself.
        Assert.Empty(Directory.GetFiles(data, "*.msg"))
    End Sub

    ''' <summary>
    ''' The same add-in run is checked under Standard, with the settings button disabled and nothing
    ''' copied, and then under Pro. FTP is enabled on port 1, yet only the disk copy is asserted.
    ''' </summary>
    <Fact>
    Public Sub StandardBacksUpNothingAndProOnlyToDisk()
        Dim data As String = NewDataFolder()
        Dim dir As String = Directory.CreateDirectory(Path.Combine(data, "backup")).FullName
        StoreSettings(data, True, dir, dir, True, 1)
        Dim mailbox As String = NewMailbox()
        Dim app As Outlook.Application = Nothing
        StartAddIn(mailbox, app)
        SetLicence(CRegistration.LicenseTypeEnum.Standard)
        Dim button As Boolean = True
        Using New ModalAnswer(Sub(f)
                                  button = CType(f, CdlgMain).cmdAutoBackupSettings.Enabled
                                  f.Close()
                              End Sub)
            StandardBar(app).FindControl(Tag:="WelsaLio 2008").Execute()
        End Using
        ' Under Standard, this send/receive must leave the backup folder empty.
        MailboxLoader.SendReceive(app, mailbox)
        Assert.False(button)
        Assert.Empty(Directory.GetFiles(dir))

        ' SetLicence changes the shared record in place, so the running add-in sees Pro on the
        ' next send/receive.
        SetLicence(CRegistration.LicenseTypeEnum.Pro)
        DropSent(mailbox)
        MailboxLoader.SendReceive(app, mailbox)
        ' Only the message dropped after the switch is backed up; the sample's incoming message
        ' was handled in the Standard round.
        Assert.Equal({"2024-03-10 080000_Test User_Reply on order.msg"}, Directory.GetFiles(dir).Select(Function(f) Path.GetFileName(f)))
        Assert.Empty(Directory.GetFiles(data, "*.msg"))
    End Sub

    ''' <summary>
    ''' The disk counter is set one below its limit and the FTP counter at its limit. The first
    ''' message is therefore still written to disk and both backups then expire, so the expiry box
    ''' appears twice.
    ''' </summary>
    <Fact>
    Public Sub TrialStopsEachBackupAfterItsHundredthMessage()
        Dim data As String = NewDataFolder()
        Dim dir As String = Directory.CreateDirectory(Path.Combine(data, "backup")).FullName
        StoreSettings(data, True, dir, dir, True, 1)
        Dim mailbox As String = NewMailbox()
        Dim app As Outlook.Application = Nothing
        StartAddIn(mailbox, app)
        SetLicence(CRegistration.LicenseTypeEnum.Trial)
        intTrialMessagesAutoBackup = 99
        intTrialMessagesFTPAutoBackup = 100
        DropSent(mailbox)
        Dim said As New List(Of String)
        Using New ModalAnswer(Sub(f)
                                  said.Add(BoxText(f))
                                  f.Close()
                              End Sub)
            MailboxLoader.SendReceive(app, mailbox)
        End Using
        Dim expired As String = trialMessage & vbCrLf & "Restart Outlook to trial this feature again."
        Assert.Equal({expired, expired}, said)
        Assert.Equal({"2024-03-09 102000_Eve Black_New order 1042.msg"}, Directory.GetFiles(dir).Select(Function(f) Path.GetFileName(f)))
        Assert.Empty(Directory.GetFiles(data, "*.msg"))
        ' Expiry switches both backup flags off.
        Assert.False(AutoBackupEnabled Or FTPAutoBackupEnabled)
    End Sub

    ''' <summary>
    ''' The file in outgoing is taken as a sent message by the next SendReceive.
    ''' </summary>
    Private Shared Sub DropSent(ByVal mailbox As String)
        File.WriteAllText(Path.Combine(mailbox, "outgoing", "02 Reply.eml"), "From: Test User" & vbLf & "To: Eve Black" & vbLf & "Subject: Reply on order" & vbLf & "Date: 2024-03-10 08:00" & vbLf & vbLf & "Confirmed.")
    End Sub

    ''' <summary>Stores the backup settings in the data folder the way the Auto backup dialog does.</summary>
    Private Shared Sub StoreSettings(ByVal data As String, ByVal local As Boolean, ByVal inbox As String, ByVal sent As String, ByVal ftp As Boolean, ByVal port As Integer)
        ' The file is read from NewDataFolder's defaults, and its first row must exist. The ten
        ' values fill columns 12 to 21, with the flags stored as Booleans and every text value
        ' encrypted.
        Dim ds As New DataSet
        Dim crypto As New Crypto
        ds.ReadXml(Path.Combine(data, "WelsaLioSettings.xml"))
        Dim values As Object() = {local, crypto.Encrypt(inbox), crypto.Encrypt(sent), ftp, crypto.Encrypt("127.0.0.1"), crypto.Encrypt("ann"),
                                  crypto.Encrypt("secret"), crypto.Encrypt(CStr(port)), crypto.Encrypt("mail/in"), crypto.Encrypt("mail/out")}
        For i As Integer = 0 To values.Length - 1
            ds.Tables(0).Rows(0)(12 + i) = values(i)
        Next
        ds.WriteXml(Path.Combine(data, "WelsaLioSettings.xml"))
    End Sub

    ''' <summary>An FTP server on a free port of 127.0.0.1 serving dir to ann/secret, ready to take connections.</summary>
    Private Shared Function StartFtpServer(ByVal dir As String, ByRef port As Integer) As Process
        ' Port 0 lets the system pick a free port, which is read back and released for the server
        ' to bind.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        ' The -w flag grants write access, -d sets the served root and -u/-P set the login.
        ' Standard error is redirected and read asynchronously so the server is not left writing
        ' to an unread pipe.
        Dim p As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & port & " -w -d """ & dir & """ -u ann -P secret") With {.UseShellExecute = False, .RedirectStandardError = True})
        p.BeginErrorReadLine()
        ' The loop connects every 100 ms until one connection succeeds. After ten seconds it kills
        ' the process and rethrows the socket error.
        Dim until As Date = Date.Now.AddSeconds(10)
        Do
            Try
                Using New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Return p
            Catch ex As Net.Sockets.SocketException
                If Date.Now > until Then p.Kill() : Throw
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Function

    ''' <summary>Clicks a button while answer takes the modal windows it opens (a timer doesn't tick inside its own tick).</summary>
    Private Shared Sub Click(ByVal f As Form, ByVal text As String, ByVal answer As Action(Of Form))
        ' The caller's timer is inside its own tick here, so a fresh ModalAnswer handles windows
        ' the click opens.
        Using New ModalAnswer(answer)
            ClickButton(f, text)
        End Using
    End Sub

    ''' <summary>The text of a message box, or Nothing for another window.</summary>
    Private Shared Function BoxText(ByVal f As Form) As String
        ' Message box forms carry a private msgbox_text field; any other form lacks it and yields
        ' Nothing.
        Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(f)))
    End Function
End Class
