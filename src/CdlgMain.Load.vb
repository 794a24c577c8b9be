' Builds the main dialog and limits what it offers by licence. The constructor starts tracing,
' builds the controls and prepares the timers before Load runs. Load fills defaults from the
' host's current folder and repeats the registration check while the expiry reminder asks for it.
' It then updates the toolbar caption and lists mailboxes, and finishes setup only if no server
' connection is demanded, the licence type is non-negative and both settings loaders succeed.
' SetLicenseOptions and the tab handler pick controls and folder-population routines by licence
' tier, and an exception in Load or SetLicenseOptions closes the form.
Imports Office = Microsoft.Office.Core

Partial Public Class CdlgMain
    Inherits System.Windows.Forms.Form

    Dim dsFavourites As New DataSet
    Dim dsConfiguredFolders As New DataSet
    ''' <summary>
    ''' These are System.Timers timers, so their Elapsed events run on pool threads unless
    ''' SetupTimers sets a SynchronizingObject.
    ''' </summary>
    Dim SetSavePathTimer As New System.Timers.Timer
    Dim SaveSettingsTimer As New System.Timers.Timer


#Region "Initialisation"
    Public Sub New()
        MyBase.New()

        ' Tracing is configured before InitializeComponent and SetupTimers so that activity during
        ' construction can be recorded.
        modTrace.SetTrace("WelsaLio")
        modTrace.SafeTracer("")

        InitializeComponent()
        ' Runs after InitializeComponent, so the timers are set up once the controls exist.
        SetupTimers()

    End Sub
#End Region

#Region "Form Load and Visible Override"

    Private Sub dlgMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            modTrace.SafeTracer("")

            SetupToolTips()

            tabWelsaLio.SelectedTab = tabBrowse
            txtMailboxFolder.Text = objApplication.ActiveExplorer.CurrentFolder.FolderPath.ToString
            ' Setting SelectedIndex to 0 throws if a combo box has no items, which the Catch below
            ' turns into closing the form.
            cbSaveAsType.SelectedIndex = 0
            cbSaveAttachments.SelectedIndex = 0

            blnNoXMLFile = False
            ' Later threads in this domain get a WindowsPrincipal for the current Windows user as
            ' Thread.CurrentPrincipal.
            AppDomain.CurrentDomain.SetPrincipalPolicy(System.Security.Principal.PrincipalPolicy.WindowsPrincipal)

            Call CRegistration.CheckRegistration(True)
            ' The expiry date and licence type are read again on each pass, so the loop ends only
            ' once DateExpiredReminder returns False for the values then held in pubRegData.
            While modFunctions.DateExpiredReminder(System.DateTime.UtcNow, pubRegData.mExpiryDate.value, pubRegData.mLicenceType.value)
                CRegistration.CheckRegistration(True)
            End While

            SetButton()
            Connect.GenerateMailboxList()

            ' For example, a licence type of -1 goes to the Else branch, which traces both values
            ' and closes the form.
            If CRegistration.mustConnectToServer <> CRegistration.ConnectToServer.mustConnect And CInt(pubRegData.mLicenceType.value) > -1 Then
                ' Both loaders run before the test, so file-format fields are read even when
                ' program settings fail.
                Dim blnProgramSettings As Boolean = GetProgramSettings()
                Dim blnFileFormatFields As Boolean = GetFileFormatFields()

                If blnProgramSettings And blnFileFormatFields Then
                    Select Case pubRegData.mLicenceType.value
                        ' Expired closes here before SetLicenseOptions, so from Load that method's
                        ' Invalid/Expired branch is reached only for Invalid.
                        Case CRegistration.LicenseTypeEnum.Expired
                            Me.Close()
                            Exit Sub
                    End Select

                    Call SetLicenseOptions(pubRegData.mLicenceType.value)

                    ' Hidden by default; only the NotDone case below shows it again.
                    btnImportv4.Visible = False
                    lblMappedPath.Text = ""
                    lblMappedFolder.Text = ""
                    trvConfiguredFolders.SelectedNode = Nothing
                    trvConfiguredFolders.Nodes.Clear()
                    lblPurchaseId.Text = pubRegData.mPurchaseId.value

                    GetFavourites()
                    If FileFormatLocked = True Then
                        Call LockFileFormatSettings(True)
                    End If
                    If SaveSettingsLocked = True Then
                        Call LockSaveSettings(True)
                    End If

                    ' Pending runs the import at once and stores its result as the new status;
                    ' NotDone leaves the import to the user through the button.
                    Select Case importStatus
                        Case ImportStatusEnum.Pending
                            importStatus = ImportV4()
                        Case ImportStatusEnum.NotDone
                            btnImportv4.Visible = True
                        Case ImportStatusEnum.Done
                            'no need to do anything with the button, it's already been made invisible
                        Case Else
                    End Select
                Else
                    modTrace.SafeTracer("Settings invalid")
                    Me.Close()
                End If
            Else
                modtrace.SafeTracer("mustConnectToServer - " & CRegistration.mustConnectToServer)
                modtrace.SafeTracer("pubRegData.mLicenceType.value - " & pubRegData.mLicenceType.value.ToString)
                Me.Close()
                Exit Sub
            End If

            ' Once setup is complete, a previously selected item is expanded in the explorer tree
            ' and the tree is refreshed.
            If Not selectedItem Is Nothing Then
                Call ExpTree.ExpandANode(selectedItem)
                Call ExpTree.RefreshTree(Nothing)
            End If

        Catch ex As System.Exception
            modTrace.SafeTracerEx(ex.Message)
            MsgBox("WelsaLio encountered a problem. Cannot continue.")
            Me.Close()
        End Try
    End Sub

    Private Sub tabWelsaLio_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tabWelsaLio.Selected
        tabWelsaLio.Cursor = Cursors.WaitCursor
        If tabWelsaLio.SelectedTab Is tabConfigFolders Then
            ' Pro and Remote share the Pro population; Trial, Standard and any other type use the
            ' plain version.
            Select Case pubRegData.mLicenceType.value
                Case CRegistration.LicenseTypeEnum.Pro
                    Call PopulateConfiguredFoldersPro()
                Case CRegistration.LicenseTypeEnum.Remote
                    Call PopulateConfiguredFoldersPro()
                Case Else
                    Call PopulateConfiguredFolders()
            End Select
        End If
        tabWelsaLio.Cursor = Cursors.Default
    End Sub

    Private Sub SetButton()
        Try
            modTrace.SafeTracer("")
            Dim cb As Office.CommandBar
            cb = GetStandardCommandBar(objApplication)
            With cb
                Dim btnC As Office.CommandBarButton
                ' Looks up the button by its tag; if none is found the caption stays unchanged.
                btnC = .FindControl(Tag:="WelsaLio 2008")
                If Not btnC Is Nothing Then
                    ' The caption shows the current licence level, for example "WelsaLio " followed
                    ' by the Pro string.
                    btnC.Caption = "WelsaLio " & CRegistration.GetLicenseTypeString(pubRegData.mLicenceType.value)
                End If
            End With
        Catch ex As System.Exception
            ' Failures are only traced here, so a missing command bar does not stop Load.
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True unless an exception occurs, in which case it returns False after closing the
    ''' form.
    ''' </summary>
    Private Function SetLicenseOptions(ByVal licenseType As CRegistration.LicenseTypeEnum) As Boolean
        SetLicenseOptions = True
        Try
            modTrace.SafeTracer("")
            Select Case licenseType
                ' Trial, Pro and Remote enable every listed control; Trial alone hides
                ' cmdRemoveLicense.
                Case CRegistration.LicenseTypeEnum.Trial
                    optSaveEntireFolder.Enabled = True
                    cmdAutoBackupSettings.Visible = True
                    cmdAutoBackupSettings.Enabled = True
                    grpConfiguredFolders.Enabled = True
                    trvConfiguredFolders.Enabled = True
                    cmdSetSavePath.Enabled = True
                    cmdClearSavePath.Enabled = True
                    cbSaveAttachments.Enabled = True
                    cmdRemoveLicense.Visible = False
                Case CRegistration.LicenseTypeEnum.Standard
                    optSaveEntireFolder.Enabled = True
                    cmdAutoBackupSettings.Visible = True
                    ' Standard shows the auto-backup button but keeps it disabled.
                    cmdAutoBackupSettings.Enabled = False
                    grpConfiguredFolders.Enabled = True
                    trvConfiguredFolders.Enabled = True
                    cmdSetSavePath.Enabled = True
                    cmdClearSavePath.Enabled = True
                    cbSaveAttachments.Enabled = True
                    cmdRemoveLicense.Visible = True
                Case CRegistration.LicenseTypeEnum.Pro
                    optSaveEntireFolder.Enabled = True
                    cmdAutoBackupSettings.Visible = True
                    cmdAutoBackupSettings.Enabled = True
                    grpConfiguredFolders.Enabled = True
                    trvConfiguredFolders.Enabled = True
                    cmdSetSavePath.Enabled = True
                    cmdClearSavePath.Enabled = True
                    cbSaveAttachments.Enabled = True
                    cmdRemoveLicense.Visible = True
                Case CRegistration.LicenseTypeEnum.Remote
                    optSaveEntireFolder.Enabled = True
                    cmdAutoBackupSettings.Visible = True
                    cmdAutoBackupSettings.Enabled = True
                    grpConfiguredFolders.Enabled = True
                    trvConfiguredFolders.Enabled = True
                    cmdSetSavePath.Enabled = True
                    cmdClearSavePath.Enabled = True
                    cbSaveAttachments.Enabled = True
                    cmdRemoveLicense.Visible = True
                ' Folder and save-path controls are disabled, attachments stay enabled, and
                ' cmdRemoveLicense keeps whatever visibility it already had.
                Case CRegistration.LicenseTypeEnum.Invalid, CRegistration.LicenseTypeEnum.Expired
                    optSaveEntireFolder.Enabled = False
                    cmdAutoBackupSettings.Visible = False
                    cmdAutoBackupSettings.Enabled = False
                    grpConfiguredFolders.Enabled = False
                    trvConfiguredFolders.Enabled = False
                    cmdSetSavePath.Enabled = False
                    cmdClearSavePath.Enabled = False
                    cbSaveAttachments.Enabled = True
            End Select
            ' Runs for every licence value, including ones no Case matches, which leave all
            ' controls unchanged.
            lblLT.Text = CRegistration.GetLicenseTypeString(licenseType)
        Catch ex As System.Exception
            SetLicenseOptions = False
            modTrace.SafeTracerEx(ex.Message)
            Me.Close()
        End Try
    End Function

#End Region

End Class
