Imports System.IO

Public Class MainDialogTests
    <Fact>
    Public Sub ButtonClickOpensTheMainDialogOnTheStoredSettings()
        ' The favourites file is written before StartAddIn, so it is already in place when the
        ' dialog loads. Its first entry has an empty path and its second points at the data
        ' folder.
        Dim data As String = NewDataFolder()
        File.WriteAllText(Path.Combine(data, "WelsaLioFavourites.xml"), "<WelsaLioFavourites><Favourite><Name>[ None ]</Name><Path></Path></Favourite>" &
                          "<Favourite><Name>Archive</Name><Path>" & data & "</Path></Favourite></WelsaLioFavourites>")
        Dim app As Outlook.Application = Nothing
        StartAddIn(NewMailbox(), app)
        SetLicence(CRegistration.LicenseTypeEnum.Pro)
        Dim shown As New List(Of String)
        ' Every window that reaches the callback is closed, the main dialog as well, so Execute
        ' returns. If CdlgMain never arrives, shown stays empty and the final assertion fails.
        Using New ModalAnswer(Sub(f)
                                  Dim dlg As CdlgMain = TryCast(f, CdlgMain)
                                  If dlg IsNot Nothing Then
                                      shown.Add(dlg.cboDelimiter.Text)
                                      shown.Add(dlg.lblLT.Text)
                                      shown.AddRange(dlg.lstFavourites.Items.Cast(Of DataRowView)().Select(Function(r) CStr(r("Name"))))
                                  End If
                                  f.Close()
                              End Sub)
            StandardBar(app).FindControl(Tag:="WelsaLio 2008").Execute()
        End Using
        ' The expected list is the "_" delimiter, then the lblLT text after SetLicence set Pro,
        ' then the favourite names in the order the file gives them.
        Assert.Equal({"_", "Pro", "[ None ]", "Archive"}, shown)
    End Sub

    <Fact>
    Public Sub RefusedLicenceShowsTheReminderAndClosesTheDialog()
        ' Unlike the other tests, no SetLicence call follows the start, and the licence type is
        ' expected to end as Invalid.
        NewDataFolder()
        Dim app As Outlook.Application = Nothing
        StartAddIn(NewMailbox(), app)
        Dim reminder As String = Nothing
        Dim leftOpen As Boolean = False
        ' CdlgMain arrives first, while reminder is still Nothing, and is left open. Any window
        ' that arrives after the reminder was read sets leftOpen, so the test fails if something
        ' follows the reminder.
        Dim answer As New ModalAnswer(Sub(f)
                                          If TypeOf f Is frmReminder Then
                                              reminder = CType(f, frmReminder).btnOK.Text
                                              f.Close()
                                          ElseIf reminder IsNot Nothing Then
                                              leftOpen = True
                                              f.Close()
                                          End If
                                      End Sub)
        Using answer
            StandardBar(app).FindControl(Tag:="WelsaLio 2008").Execute()
        End Using
        Assert.Equal(CRegistration.LicenseTypeEnum.Invalid, pubRegData.mLicenceType.value)
        ' The order asserted here shows that the reminder opens while the main dialog is already
        ' being shown.
        Assert.Equal({"CdlgMain", "frmReminder"}, answer.Shown)
        Assert.Equal("Close", reminder)
        Assert.False(leftOpen)
    End Sub

    <Fact>
    Public Sub AnImportChosenOnTheReminderRunsOnThatLoad()
        Dim data As String = NewDataFolder()
        Dim app As Outlook.Application = Started(CRegistration.LicenseTypeEnum.Trial)
        ' importOffered starts True, so the assertion on it fails if no window reaches the
        ' callback after the reminder has been answered.
        Dim answered As Boolean = False, importOffered As Boolean = True
        Using New ModalAnswer(Sub(f)
                                  If TypeOf f Is frmReminder Then
                                      ' The box shows only where the v4 file exists, which it doesn't here.
                                      CType(f, frmReminder).chkImportV4.Checked = True
                                      ' Once answered is set, the next window is cast straight to
                                      ' CdlgMain; any other form there makes CType throw inside
                                      ' the callback.
                                      CType(f, frmReminder).btnOK.PerformClick()
                                      answered = True
                                  ElseIf answered Then
                                      importOffered = CType(f, CdlgMain).btnImportv4.Visible
                                      f.Close()
                                  End If
                              End Sub)
            StandardBar(app).FindControl(Tag:="WelsaLio 2008").Execute()
        End Using
        Assert.False(importOffered)
        ' The import chosen on the reminder is recorded in the new data folder's settings file as
        ' ImportStatus 1.
        Assert.Contains("<ImportStatus>1<", File.ReadAllText(Path.Combine(data, "WelsaLioSettings.xml")))
    End Sub
End Class
