Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

''' <summary>Administration, licence and proxy through the windows the add-in shows; the licence server refuses here.</summary>
Public Class AdminLicenceTests
    ''' <summary>
    ''' Runs the add-in twice on one data folder. The first run is in local mode, where a new admin
    ''' copies the settings to net with both locks on. After the network copies are edited, the
    ''' second run checks that the next start and the dialog take their values from there.
    ''' </summary>
    <Fact>
    Public Sub AdminCreatesLoginCopiesSettingsToNetworkAndRetrievesThem()
        Dim data As String = NewDataFolder()
        Dim net As String = Directory.CreateDirectory(Path.Combine(data, "net")).FullName
        Dim app As Outlook.Application = Nothing
        StartAddIn(NewMailbox(), app)
        SetLicence(CRegistration.LicenseTypeEnum.Pro)
        ' The handler runs on posted calls while the windows are open, so what it sees is kept in
        ' these locals and checked after the dialog has closed.
        Dim locked As String = Nothing, title As String = Nothing, mode As String = Nothing, logins As Integer = 0, favourites As String = Nothing, removeEnabled As Boolean = True
        Dim act As Action(Of Form) =
            Sub(f)
                ' One handler serves both runs and all three kinds of window; clicking
                ' cmdAdminSettings in the main dialog leads on to the login and settings windows.
                If TypeOf f Is CdlgMain Then
                    Dim dlg As CdlgMain = CType(f, CdlgMain)
                    title = dlg.Text
                    favourites = String.Join(",", dlg.lstFavourites.Items.Cast(Of DataRowView)().Select(Function(r) CStr(r("Name"))))
                    removeEnabled = dlg.cmdRemoveFavourite.Enabled
                    ' removeEnabled ends up true if the remove button was enabled on either the
                    ' first or the second favourite, so the False in the network run means it
                    ' stayed disabled on both.
                    If dlg.lstFavourites.Items.Count > 1 Then
                        dlg.lstFavourites.SelectedIndex = 1
                        removeEnabled = removeEnabled Or dlg.cmdRemoveFavourite.Enabled
                    End If
                    ' locked records whether the delimiter box was disabled before and after the
                    ' admin settings, as before/after: False/True in the local run, where the
                    ' locks are switched on, and True/False in the network run.
                    locked = (Not dlg.cboDelimiter.Enabled).ToString()
                    dlg.tabWelsaLio.SelectedTab = dlg.tabFileFormat
                    dlg.cmdAdminSettings.PerformClick()
                    locked &= "/" & (Not dlg.cboDelimiter.Enabled).ToString()
                    dlg.Close()
                ElseIf TypeOf f Is frmAdminLogin Then
                    Dim login As frmAdminLogin = CType(f, frmAdminLogin)
                    logins += 1
                    login.txtUsername.Text = "admin"
                    ' logins is not reset between runs. The local run's login (1) uses the right
                    ' password, and the network run's first login (2) uses the wrong one. Any
                    ' later login uses the right one again.
                    login.txtPassword.Text = If(logins = 2, "wrong", "pw")
                    login.cmdLogin.PerformClick()
                Else
                    Dim settings As frmAdminSettings = CType(f, frmAdminSettings)
                    mode = settings.lblCurrentMode.Text
                    ' In the local run the copy button is expected to show, so net receives the
                    ' files. In the network run the retrieve runs instead, which the local
                    ' settings checked at the end confirm.
                    If settings.cmdCopyLocal.Visible Then
                        settings.txtNetworkXMLPath.Text = net
                        settings.chkLockSettings.Checked = True
                        settings.chkLockSaveSettings.Checked = True
                        settings.cmdCopyLocal.PerformClick()
                    Else
                        settings.cmdRetrieveSettings.PerformClick()
                    End If
                End If
            End Sub

        Dim messages As List(Of String) = OpenMainDialog(app, act)
        ' Only the first and third messages are compared; the one between them is answered but not
        ' checked.
        Assert.Equal({"New admin user created.", "Settings changed"}, {messages(0), messages(2)})
        Assert.Equal("Settings Mode: LOCAL", mode)
        Assert.Equal("False/True", locked)
        Assert.Equal(4, Directory.GetFiles(net, "WelsaLio*.xml").Length)
        Dim local As DataRow = SettingsRow(data)
        ' The local settings now point at net with both locks on. The admin user is stored without
        ' the plain name, and the password is not empty.
        Assert.Equal({net, "True", "True"}, {local("NetPath"), local("AdminLocked"), local("AdminLockedFolders")})
        Assert.DoesNotContain("admin", CStr(local("AdminUser")))
        Assert.NotEqual("", local("AdminPassword"))

        ' The add-in's next start and the dialog read the network copy.
        Dim netSettings As String = Path.Combine(net, "WelsaLioSettings.xml")
        ' The network copy's delimiter is changed from _ to -, so finding - after the next start
        ' shows that the start read the network file rather than the local one.
        File.WriteAllText(netSettings, File.ReadAllText(netSettings).Replace("<FileFormatDelimiter>_<", "<FileFormatDelimiter>-<"))
        ' A network favourites list with a second entry, Shared, lets the dialog's list show
        ' whether it came from net.
        File.WriteAllText(Path.Combine(net, "WelsaLioFavourites.xml"), "<WelsaLioFavourites><Favourite><Name>[ None ]</Name><Path></Path></Favourite>" &
                          "<Favourite><Name>Shared</Name><Path>" & net & "</Path></Favourite></WelsaLioFavourites>")
        ' A fresh mailbox and add-in start; StartAddIn fills in app again.
        StartAddIn(NewMailbox(), app)
        SetLicence(CRegistration.LicenseTypeEnum.Pro)
        Assert.Equal("-", pubFileNameFormat.delimiter)
        messages = OpenMainDialog(app, act)
        Assert.EndsWith("(Network Mode)", title)
        Assert.Equal("[ None ],Shared", favourites)
        Assert.False(removeEnabled)
        Assert.Equal("True/False", locked)
        Assert.Equal("Settings Mode: NETWORK", mode)
        ' The network run's first login was wrong, so messages(0) is the login refusal, and the
        ' settings message now asks for a restart.
        Assert.Equal({"Sorry, incorrect login. Try again.", "Settings changed, exit WelsaLio to apply changes."}, {messages(0), messages(2)})
        local = SettingsRow(data)
        ' After the retrieve, the local file has no network path and no locks, and it carries the
        ' - delimiter from the network copy.
        Assert.Equal({"", "False", "False", "-"}, {local("NetPath"), local("AdminLocked"), local("AdminLockedFolders"), local("FileFormatDelimiter")})
    End Sub

    ''' <summary>
    ''' Covers three cases in the admin settings window: locked folders with no network path, a
    ''' retrieve whose warning is cancelled, and a copy that fails.
    ''' </summary>
    <Fact>
    Public Sub LocksWithoutANetworkPathACancelledRetrieveAndAFailedCopy()
        Dim data As String = NewDataFolder()
        Dim net As String = Directory.CreateDirectory(Path.Combine(data, "net")).FullName
        Dim settings As String = Path.Combine(data, "WelsaLioSettings.xml")
        ' Locking the folders in the local file before the start leaves the dialog's favourites
        ' list with only [ None ].
        File.WriteAllText(settings, File.ReadAllText(settings).Replace("<AdminLockedFolders>False<", "<AdminLockedFolders>True<"))
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Pro)
        Dim favourites As String = Nothing
        OpenMainDialog(app, Sub(f)
                                favourites = String.Join(",", CType(f, CdlgMain).lstFavourites.Items.Cast(Of DataRowView)().Select(Function(r) CStr(r("Name"))))
                                f.Close()
                            End Sub)
        Assert.Equal("[ None ]", favourites)

        ' The retrieve's warning is cancelled; the copy to the network folder fails on a missing file.
        NetPath = net : FileFormatLocked = True : SaveSettingsLocked = True
        File.Delete(Path.Combine(data, "WelsaLioFavourites.xml"))
        Dim said As New List(Of String)
        Dim answer As Action(Of Form) =
            Sub(f)
                ' Message boxes are told apart by a private msgbox_text field read through
                ' reflection; any other window here is the admin settings window.
                Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If text IsNot Nothing Then
                    said.Add(CStr(text.GetValue(f)))
                    ' Only the first message is cancelled; every later one is answered OK.
                    ClickButton(f, If(said.Count = 1, "Cancel", "OK"))
                ElseIf f.Tag Is Nothing Then
                    f.Tag = "seen"
                    Dim admin As frmAdminSettings = CType(f, frmAdminSettings)
                    ' The clicks are posted so they run inside ShowDialog's loop, where the
                    ' message boxes they raise reach this same handler.
                    f.BeginInvoke(New MethodInvoker(Sub()
                                                        If admin.cmdRetrieveSettings.Visible Then admin.cmdRetrieveSettings.PerformClick() Else admin.cmdCopyLocal.PerformClick()
                                                        ' The window is closed only if the click left it
                                                        ' open, so that ShowDialog returns and the test can
                                                        ' go on.
                                                        If admin.Visible Then admin.Close()
                                                    End Sub))
                End If
            End Sub
        Using New ModalAnswer(answer)
            Call New frmAdminSettings().ShowDialog()
            ' Cancelling the retrieve leaves both locks as they were; they are then cleared so the
            ' second window takes the copy branch.
            Assert.True(FileFormatLocked And SaveSettingsLocked)
            FileFormatLocked = False : SaveSettingsLocked = False
            Call New frmAdminSettings().ShowDialog()
        End Using
        ' Three messages in all; the third names the favourites file deleted above.
        Assert.Equal(3, said.Count)
        Assert.Contains("WelsaLioFavourites.xml", said(2))
    End Sub

    ''' <summary>
    ''' With the licence server refusing, the first opening updates and then removes the licence
    ''' from the About tab. The second opening enters a purchase id through the reminder's install
    ''' button.
    ''' </summary>
    <Fact>
    Public Sub UpdateRemoveAndPurchaseIdShowTheServersRefusal()
        Dim data As String = NewDataFolder()
        Dim app As Outlook.Application = Nothing
        StartAddIn(NewMailbox(), app)
        SetLicence(CRegistration.LicenseTypeEnum.Pro)
        Dim afterUpdate As CRegistration.LicenseTypeEnum, reminder As String = Nothing, updated As Boolean = False
        Dim act As Action(Of Form) =
            Sub(f)
                If TypeOf f Is CdlgMain Then
                    ' The second opening shows the dialog while its load waits on the reminder.
                    If updated Then Return
                    updated = True
                    Dim dlg As CdlgMain = CType(f, CdlgMain)
                    dlg.tabWelsaLio.SelectedTab = dlg.tabAbout
                    dlg.cmdUpdateLicense.PerformClick()
                    ' This is read right after the update click, which the refusal turns into
                    ' Invalid.
                    afterUpdate = pubRegData.mLicenceType.value
                    dlg.cmdRemoveLicense.PerformClick()
                ElseIf TypeOf f Is frmReminder Then
                    ' The install button leads to the registration window handled in the Else
                    ' branch; only after that is the reminder's text read and the reminder closed.
                    CType(f, frmReminder).cmdInstall.PerformClick()
                    reminder = CType(f, frmReminder).lblReminder.Text
                    f.Close()
                Else
                    CType(f, frmRegister).txtKey.Text = "PID-7"
                    ClickButton(f, "OK")
                End If
            End Sub

        ' The revoke question has a Yes button, which OpenMainDialog clicks, so the removal goes
        ' ahead after the connection failure.
        Assert.Equal({"Failed to connect", "Are you sure you wish to revoke your WelsaLio license." & vbCrLf}, OpenMainDialog(app, act))
        Assert.Equal(CRegistration.LicenseTypeEnum.Invalid, afterUpdate)
        ' The toolbar caption follows the licence type.
        Assert.Equal("WelsaLio Invalid", StandardBar(app).FindControl(Tag:="WelsaLio 2008").Caption)

        ' The second opening gives only the connection error, yet the purchase id stays stored
        ' while the licence stays Invalid.
        Assert.Equal({"There was a problem connecting to the server."}, OpenMainDialog(app, act))
        Assert.Contains("Your license is invalid.", reminder)
        Assert.Equal("PID-7", pubRegData.mPurchaseId.value)
        Assert.Equal(CRegistration.LicenseTypeEnum.Invalid, pubRegData.mLicenceType.value)
        Assert.False(File.Exists(Path.Combine(data, "WelsaLio.dat")))
    End Sub

    <Fact>
    Public Sub ProxySetupIsStoredEncryptedShownAgainAndUsedForTheWebService()
        Dim data As String = NewDataFolder()
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint and typed
        ' into the proxy window.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        ' The listener waits on a pool thread for one connection, so the add-in's web service call
        ' can reach it while the test thread drives the windows.
        Dim request As Task(Of String) = Task.Run(Function() ProxyRequestLine(listener))
        Try
            Dim app As Outlook.Application = Nothing
            StartAddIn(NewMailbox(), app)
            Dim port As String = CType(listener.LocalEndpoint, IPEndPoint).Port.ToString()
            Dim reopened As String() = Nothing, retryShown As Boolean, reminders As Integer = 0
            Dim act As Action(Of Form) =
                Sub(f)
                    If TypeOf f Is frmProxy Then
                        Dim p As frmProxy = CType(f, frmProxy)
                        ' The first proxy window, still empty, is filled in and confirmed. Any
                        ' later one records what it shows and is cancelled, so the check below
                        ' sees the saved values read back.
                        If reopened Is Nothing AndAlso p.tbServer.Text = "" Then
                            p.cbUseProxy.Checked = True
                            p.tbServer.Text = "127.0.0.1" : p.tbPort.Text = port : p.tbUser.Text = "ann" : p.tbPass.Text = "pw" : p.tbDomain.Text = "CORP"
                            ClickButton(f, "OK")
                        Else
                            reopened = {p.cbUseProxy.Checked.ToString(), p.tbServer.Text, p.tbPort.Text, p.tbUser.Text, p.tbPass.Text, p.tbDomain.Text}
                            ClickButton(f, "Cancel")
                        End If
                    Else
                        ' Only the first reminder is worked. Proxy is clicked twice, once to set
                        ' the proxy and once to reopen it, and retry then sends the call through
                        ' the proxy. A second reminder is just closed.
                        Dim r As frmReminder = CType(f, frmReminder)
                        reminders += 1
                        If reminders > 1 Then
                            f.Close()
                            Return
                        End If
                        r.btnProxy.PerformClick()
                        retryShown = r.btnRetry.Visible
                        r.btnProxy.PerformClick()
                        r.btnRetry.PerformClick()
                    End If
                End Sub

            OpenMainDialog(app, act)
            Assert.True(retryShown)
            ' Every field, password included, comes back in the window as typed, while the stored
            ' file holds no plain domain.
            Assert.Equal({"True", "127.0.0.1", port, "ann", "pw", "CORP"}, reopened)
            Dim stored As String = File.ReadAllText(Path.Combine(data, "Proxy.dat"))
            Assert.DoesNotContain("CORP", stored)
            Assert.NotEqual("", stored)
            ' Waits up to ten seconds for the listener to receive the request.
            Assert.True(request.Wait(10000))
            ' A request sent through an HTTP proxy names the absolute URI, so the first line
            ' carries POST and the full web service address.
            Assert.StartsWith("POST http://www.webservice.example/", request.Result)
            Assert.Equal(2, reminders)
        Finally
            listener.Stop()
            ' useProxy is shared state; it is reset so later tests don't send their calls through
            ' the proxy set here.
            Proxy.useProxy = False
        End Try
    End Sub

    ''' <summary>Stands in for the proxy: takes one request, records its first line and refuses it.</summary>
    Private Shared Function ProxyRequestLine(ByVal listener As TcpListener) As String
        Using client As TcpClient = listener.AcceptTcpClient()
            ' Stopping the listener at once means no further connection is accepted; the test's
            ' Finally stops it again.
            listener.Stop()
            Dim stream As NetworkStream = client.GetStream()
            ' The reader is left undisposed, since disposing it would close the network stream
            ' before the reply is written.
            Dim line As String = New StreamReader(stream).ReadLine()
            ' A complete, empty 502 with Connection: close gives the client a finished reply to
            ' act on.
            Dim refusal As Byte() = System.Text.Encoding.ASCII.GetBytes("HTTP/1.1 502 Bad Gateway" & vbCrLf & "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            stream.Write(refusal, 0, refusal.Length)
            Return line
        End Using
    End Function

    ''' <summary>
    ''' Clicks the toolbar button. Message boxes are recorded and answered OK (or Yes); every other
    ''' modal window is handed to act, posted so that the windows it opens are answered as well.
    ''' </summary>
    Friend Shared Function OpenMainDialog(ByVal app As Outlook.Application, ByVal act As Action(Of Form)) As List(Of String)
        Dim messages As New List(Of String)
        ' busy keeps a form from getting a second posted act while one is pending or running;
        ' after act returns, the form may be handed over again.
        Dim busy As New HashSet(Of Form)
        Using New ModalAnswer(Sub(f)
                                  Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                  If text IsNot Nothing Then
                                      messages.Add(CStr(text.GetValue(f)))
                                      ' Yes is preferred when the box has one, and & is stripped
                                      ' from button texts so a mnemonic such as &Yes still
                                      ' matches.
                                      ClickButton(f, If(AllControls(f).Any(Function(c) c.Text.Replace("&", "") = "Yes"), "Yes", "OK"))
                                  ElseIf busy.Add(f) Then
                                      ' act runs from the form's own message loop once ShowDialog
                                      ' has started, and windows it opens modally come back
                                      ' through this same handler.
                                      f.BeginInvoke(New MethodInvoker(Sub()
                                                                          act(f)
                                                                          busy.Remove(f)
                                                                      End Sub))
                                  End If
                              End Sub)
            ' Execute raises the Click of the button tagged WelsaLio 2008, and the modal windows
            ' that follow are answered before it returns.
            StandardBar(app).FindControl(Tag:="WelsaLio 2008").Execute()
        End Using
        Return messages
    End Function

    Private Shared Function SettingsRow(ByVal dir As String) As DataRow
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(dir, "WelsaLioSettings.xml"))
        ' The settings file reads into a DataSet whose first table's first row holds the values.
        Return ds.Tables(0).Rows(0)
    End Function
End Class

''' <summary>The registration record, the licence checks and the proxy file the jobs rest on.</summary>
Public Class LicenceRuleTests
    <Fact>
    Public Sub ParseDataAndTheRecordsFormatReadBackByReadDataFromServer()
        ' ParseData returns the text between the start and end markers, or NotFound when that text
        ' is empty or the start marker is missing.
        Assert.Equal("123", ParseData("BIOS=9;EOB;CPU=123;EOC;", "CPU=", ";EOC;"))
        Assert.Equal("NotFound", ParseData("CPU=;EOC;", "CPU=", ";EOC;"))
        Assert.Equal("NotFound", ParseData("BIOS=9;EOB;", "CPU=", ";EOC;"))

        Dim sent As New RegData
        sent.mHWFP.value = "HW1" : sent.mCPU.value = "CPU1" : sent.mBIOS.value = "BIOS1" : sent.mDiskSignature.value = "DISK1"
        sent.mMACAddress.value = "MAC1" : sent.mMAC.value = "CM1" : sent.mPurchaseId.value = "PID-1" : sent.mRetryDays.value = "9"
        sent.mSecondaryMailboxes.value = "3" : sent.mLicenceType.value = CRegistration.LicenseTypeEnum.Pro
        sent.mFirstUseDate.value = #3/1/2024 10:15:00 AM# : sent.mExpiryDate.value = #3/1/2025 9:00:00 AM#
        Dim back As New RegData
        ' Format and ReadDataFromServer must agree: every field, including the licence type and
        ' both dates with their times, has to survive the round trip.
        back.ReadDataFromServer(sent.Format())
        Assert.Equal({"HW1", "CPU1", "BIOS1", "DISK1", "MAC1", "CM1", "PID-1", "9", "3"},
                     {back.mHWFP.value, back.mCPU.value, back.mBIOS.value, back.mDiskSignature.value, back.mMACAddress.value,
                      back.mMAC.value, back.mPurchaseId.value, back.mRetryDays.value, back.mSecondaryMailboxes.value})
        Assert.Equal(CRegistration.LicenseTypeEnum.Pro, back.mLicenceType.value)
        Assert.Equal({sent.mFirstUseDate.value, sent.mExpiryDate.value}, {back.mFirstUseDate.value, back.mExpiryDate.value})
    End Sub

    <Fact>
    Public Sub DateCheckSaysNoNeedTryOrMustConnect()
        NewDataFolder()
        pubRegData = New RegData
        ' With seven retry days, 2 days since the last check gives tryConnect and 8 gives
        ' mustConnect. With 60 days to expiry nothing is needed, 10 days gives tryConnect, and -1
        ' gives mustConnect.
        Assert.Equal(CRegistration.ConnectToServer.noNeed, DateCheck(CRegistration.LicenseTypeEnum.Pro, 0, 60))
        Assert.Equal(CRegistration.ConnectToServer.tryConnect, DateCheck(CRegistration.LicenseTypeEnum.Pro, 2, 60))
        Assert.Equal(CRegistration.ConnectToServer.tryConnect, DateCheck(CRegistration.LicenseTypeEnum.Pro, 0, 10))
        ' A Trial licence asks for a connection even far from expiry, and an Expired one demands
        ' it.
        Assert.Equal(CRegistration.ConnectToServer.tryConnect, DateCheck(CRegistration.LicenseTypeEnum.Trial, 0, 60))
        Assert.Equal(CRegistration.ConnectToServer.mustConnect, DateCheck(CRegistration.LicenseTypeEnum.Pro, 8, 60))
        Assert.Equal(CRegistration.ConnectToServer.mustConnect, DateCheck(CRegistration.LicenseTypeEnum.Pro, 0, -1))
        Assert.Equal(CRegistration.ConnectToServer.mustConnect, DateCheck(CRegistration.LicenseTypeEnum.Expired, 0, 60))
    End Sub

    ''' <summary>
    ''' Fills pubRegData and calls the private CRegistration.DateCheck by reflection; that method
    ''' takes no arguments and reads these fields.
    ''' </summary>
    Private Shared Function DateCheck(ByVal type As CRegistration.LicenseTypeEnum, ByVal daysSinceCheck As Integer, ByVal daysToExpiry As Integer) As CRegistration.ConnectToServer
        pubRegData.mLicenceType.value = type
        pubRegData.mLastConnectDate.value = Date.UtcNow.AddDays(-daysSinceCheck)
        pubRegData.mExpiryDate.value = Date.UtcNow.AddDays(daysToExpiry).AddHours(1)
        pubRegData.mRetryDays.value = "7"
        Return CType(GetType(CRegistration).GetMethod("DateCheck", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing), CRegistration.ConnectToServer)
    End Function

    <Fact>
    Public Sub ReceiveResponseOnARefusalOrMalformedReplyGrantsNothing()
        Dim data As String = NewDataFolder()
        pubRegData = New RegData
        ' The refusal is an encrypted reply whose return field says Failed, though it also carries
        ' LicenseType=Pro.
        Dim refusal As String = New Crypto().Encrypt(SetReturn("Failed") & "LicenseType=Pro;EOLT;")
        SetLicence(CRegistration.LicenseTypeEnum.Pro)
        ' Under tryConnect, a refusal leaves the licence as it was.
        CRegistration.mustConnectToServer = CRegistration.ConnectToServer.tryConnect
        CRegistration.ReceiveResponse(refusal)
        Assert.Equal(CRegistration.LicenseTypeEnum.Pro, pubRegData.mLicenceType.value)
        CRegistration.mustConnectToServer = CRegistration.ConnectToServer.mustConnect
        ' Under mustConnect, a refusal, unreadable text and a bare failed each downgrade the
        ' licence to Invalid; SetLicence restores Pro before each one.
        For Each reply As String In {refusal, "not a reply", "failed"}
            SetLicence(CRegistration.LicenseTypeEnum.Pro)
            CRegistration.ReceiveResponse(reply)
            Assert.Equal(CRegistration.LicenseTypeEnum.Invalid, pubRegData.mLicenceType.value)
        Next
        Assert.False(File.Exists(Path.Combine(data, "WelsaLio.dat")))
    End Sub

    <Fact>
    Public Sub ReadProxyDataOnAMalformedLineKeepsTheCurrentSetting()
        Dim file As String = Path.Combine(NewDataFolder(), "Proxy.dat")
        Dim server As String = "", port As String = "", user As String = "", password As String = "", domain As String = ""
        Try
            ' An encrypted line with only a server and a port is rejected; the server is taken but
            ' the port is left empty.
            IO.File.WriteAllText(file, New Crypto().Encrypt("proxy.local;8080"))
            Assert.False(Proxy.ReadProxyData(server, port, user, password, domain))
            Assert.Equal({"proxy.local", ""}, {server, port})
            Proxy.useProxy = True
            ' A plain, unencrypted line read while useProxy is on returns True.
            IO.File.WriteAllText(file, "proxy.local;8080;ann;pw;CORP; False;")
            Assert.True(Proxy.ReadProxyData(server, port, user, password, domain))
        Finally
            Proxy.useProxy = False
        End Try
    End Sub

    <Fact>
    Public Sub DateExpiredReminderPicksTheTextAndMarksExpiredLicences()
        NewDataFolder()
        pubRegData = New RegData
        ' Each case reads as text line/button, then what was returned, then the licence after. A
        ' Trial with -1 days shows the expired line and becomes Expired, and only the Pro case
        ' answered with Retry returns True.
        Assert.Equal("You currently have 10 days remaining/Continue Evaluation|False|Trial", Remind(CRegistration.LicenseTypeEnum.Trial, 10, 2))
        Assert.Equal("Your 30 day trial period has now expired./Close|False|Expired", Remind(CRegistration.LicenseTypeEnum.Trial, -1, 1))
        Assert.Equal("Your license has now expired./Close|False|Expired", Remind(CRegistration.LicenseTypeEnum.Expired, 10, 1))
        Assert.Equal("Your license is invalid. This can happen if WelsaLio is unable to register./Close|False|Invalid", Remind(CRegistration.LicenseTypeEnum.Invalid, 10, 1))
        Assert.Equal("Your license has now expired./Close|False|Expired", Remind(CRegistration.LicenseTypeEnum.Pro, -1, 1))
        Assert.Equal("Your license will expire in 5 days./Continue|True|Pro", Remind(CRegistration.LicenseTypeEnum.Pro, 5, 1, DialogResult.Retry))
        ' Sixty days from expiry shows no reminder, so the shown part stays empty.
        Assert.Equal("|False|Pro", Remind(CRegistration.LicenseTypeEnum.Pro, 60, 1))
    End Sub

    ''' <summary>Line of the reminder's text and its button, what DateExpiredReminder returned, and the licence after.</summary>
    Private Shared Function Remind(ByVal type As CRegistration.LicenseTypeEnum, ByVal daysToExpiry As Integer, ByVal line As Integer, Optional ByVal answer As DialogResult = DialogResult.Cancel) As String
        pubRegData.mLicenceType.value = type
        ' A fixed today makes the expiry exactly today plus daysToExpiry.
        Dim today As Date = #3/1/2024 10:00:00 AM#
        Dim shown As String = ""
        Dim retry As Boolean
        Using New ModalAnswer(Sub(f)
                                  Dim r As frmReminder = CType(f, frmReminder)
                                  ' The reminder text is split into non-empty lines, and the
                                  ' chosen line is paired with the OK button's text.
                                  shown = r.lblReminder.Text.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)(line) & "/" & r.btnOK.Text
                                  ' Setting DialogResult closes the modal reminder with that
                                  ' answer.
                                  f.DialogResult = answer
                              End Sub)
            retry = DateExpiredReminder(today, today.AddDays(daysToExpiry), type)
        End Using
        Return shown & "|" & retry & "|" & pubRegData.mLicenceType.StringValue()
    End Function
End Class
