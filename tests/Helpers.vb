Imports System.IO
Imports Extensibility

''' <summary>
''' What the tests share: a data folder holding the add-in's shipped defaults, the sample
''' mailbox loaded in the host stand-in with the add-in connected, and a hand that answers the
''' modal windows a test opens.
''' </summary>
Friend Module Helpers
    Friend ReadOnly OutputDir As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>A new data folder with the shipped defaults and the licence socket pointed here.</summary>
    Friend Function NewDataFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "welsalio-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For Each name As String In {"WelsaLioSettings.xml", "WelsaLioFields.xml", "WelsaLioFavourites.xml", "WelsaLioConfiguredFolders.xml"}
            File.Copy(Path.Combine(OutputDir, name), Path.Combine(dir, name))
        Next
        File.WriteAllText(Path.Combine(dir, "IPconfig.dat"), "127.0.0.1" & vbCrLf & "1" & vbCrLf)
        ConfigPath = dir
        MyDataPath = dir
        Return dir
    End Function

    ''' <summary>A copy of the sample mailbox, so that a test may change it.</summary>
    Friend Function NewMailbox() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "mailbox-" & Guid.NewGuid().ToString("N"))
        My.Computer.FileSystem.CopyDirectory(Path.Combine(OutputDir, "sample-mailbox"), dir)
        Return dir
    End Function

    ''' <summary>
    ''' Loads a mailbox and the add-in as the host does: OnConnection at start-up, then
    ''' OnStartupComplete. SetAppPath's complaint about the test runner's data folder is closed.
    ''' </summary>
    Friend Function StartAddIn(ByVal mailboxDir As String, ByRef app As Outlook.Application) As Connect
        ' Shared fields outlive a test, as they never outlive a host's run: a new run starts without a dialog.
        Connect.dlgMain = Nothing
        SaveSettingsLocked = False
        selectedItem = Nothing
        ' Earlier tests' windows are finalized now, not while this one draws: libgdiplus frees fonts unsafely across threads.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        app = MailboxLoader.Load(mailboxDir)
        Dim addin As Connect = CType(MailboxLoader.LoadAddIn(), Connect)
        Dim custom As Array = New Object() {}
        Dim dir As String = ConfigPath
        Using New ModalAnswer(Sub(f) f.Close())
            addin.OnConnection(app, ext_ConnectMode.ext_cm_Startup, Nothing, custom)
        End Using
        ConfigPath = dir
        MyDataPath = dir
        addin.OnStartupComplete(custom)
        Return addin
    End Function

    Friend Function StandardBar(ByVal app As Outlook.Application) As Microsoft.Office.Core.CommandBar
        Return app.ActiveExplorer().CommandBars("Standard")
    End Function

    ''' <summary>Clicks the button on a form (a message box's too) whose text is given.</summary>
    Friend Sub ClickButton(ByVal form As Form, ByVal text As String)
        For Each c As Control In AllControls(form)
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then
                CType(c, Button).PerformClick()
                Return
            End If
        Next
        Throw New InvalidOperationException("No button " & text & " on " & form.Text)
    End Sub

    Friend Iterator Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each child As Control In AllControls(c)
                Yield child
            Next
        Next
    End Function
End Module

''' <summary>
''' While it lives, a Windows Forms timer on the test's thread hands each open modal window to
''' the answer at every tick, and records each window's type once.
''' </summary>
Friend Class ModalAnswer
    Implements IDisposable
    Private WithEvents timer As New Timer With {.Interval = 100}
    Private ReadOnly answer As Action(Of Form)
    Private ReadOnly seen As New HashSet(Of Form)
    Friend ReadOnly Shown As New List(Of String)

    Friend Sub New(ByVal answer As Action(Of Form))
        Me.answer = answer
        timer.Start()
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.Visible Then
                If seen.Add(f) Then Shown.Add(f.GetType().Name)
                answer(f)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class

Friend Module Licence
    ''' <summary>
    ''' Sets the registration record as the licence server would have left it for a licence of
    ''' this type, checked today and expiring in two months; the add-in's checks still run.
    ''' </summary>
    Friend Sub SetLicence(ByVal type As CRegistration.LicenseTypeEnum)
        pubRegData.mLicenceType.value = type
        pubRegData.mExpiryDate.value = Date.UtcNow.AddDays(60)
        pubRegData.mLastConnectDate.value = Date.UtcNow
        pubRegData.mRetryDays.value = "7"
    End Sub
End Module
