''' <summary>
''' Shows a modal reminder about the trial or license state and lets the user buy, register, set up
''' a proxy or carry on. A caller sets daysLeft and calls updateLabel before the form loads, because
''' Load copies the current label into reminderLabelonLoad, which a successful registration later
''' restores. Registration runs frmRegister as a dialog and stores its outcome in registerStatus,
''' which Load resets to Cancelled. A failed registration marks the shared license data Invalid and
''' switches to the invalid message, which reveals the proxy button. Closing with the import box
''' ticked sets the shared importStatus to Pending.
''' </summary>
Public Class frmReminder

    Public Enum ReminderLabelEnum
        Trial
        TrialExpired
        SubscriptionExpired
        SubscriptionNearlyExpired
        Invalid
    End Enum

    ''' <summary>
    ''' Inserted into the Trial and SubscriptionNearlyExpired messages, so it must be set before
    ''' updateLabel is called for those cases.
    ''' </summary>
    Public daysLeft As Integer
    Public strComputerName As String
    ''' <summary>
    ''' Holds the outcome of the last registration dialog for the caller to read after this form
    ''' closes; it stays Cancelled unless a registration was run.
    ''' </summary>
    Public registerStatus As frmRegister.RegisteredEnum
    Public retry As Boolean
    Private blnPurchaseId_changed As Boolean

    ''' <summary>
    ''' reminderLabel tracks the message currently shown, while reminderLabelonLoad keeps the one
    ''' shown at load so a successful registration can return to it after a failure changed the
    ''' display.
    ''' </summary>
    Private reminderLabel As ReminderLabelEnum, reminderLabelonLoad As ReminderLabelEnum

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.None
        ' Ticking the import box only flags the shared importStatus as Pending; no import is
        ' carried out by this form.
        If chkImportV4.Checked Then
            importStatus = MsgGlobals.ImportStatusEnum.Pending
        End If
        Me.Close()
    End Sub

    Private Sub btnPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPurchase.Click
        Dim URL As String = "http://www.vendor.example/purchaseV5.asp"
        System.Diagnostics.Process.Start(URL)

    End Sub

    Public Sub updateLabel(ByVal labelType As ReminderLabelEnum)
        ' tbHWFP is refreshed from pubRegData on every call, so it reflects any change a
        ' registration made.
        tbHWFP.Text = pubRegData.mHWFP.value

        Select Case labelType
            Case ReminderLabelEnum.Trial
                lblReminder.Text = "Thank you for evaluating the WelsaLio Outlook COM Add In." & vbNewLine & vbNewLine & _
                                   "This software is limited to a 30 day trial period." & vbNewLine & vbNewLine & _
                                   "You currently have " & CStr(daysLeft) & " days remaining" & vbNewLine & vbNewLine & _
                                   "Once this period has expired, you must prchase WelsaLio to continue to use it." & vbNewLine & vbNewLine & _
                                   "Click the button below to purchase or continue." & vbNewLine & vbNewLine
                btnOK.Text = "Continue Evaluation"
            Case ReminderLabelEnum.TrialExpired
                lblReminder.Text = "Thank you for evaluating the WelsaLio Outlook COM Add In." & vbNewLine & vbNewLine & _
                                   "Your 30 day trial period has now expired." & vbNewLine & vbNewLine & _
                                   "You must purchase WelsaLio to continue to use it." & vbNewLine & vbNewLine & _
                                   "Click the button below to purchase." & vbNewLine & vbNewLine
                btnOK.Text = "Close"
            Case ReminderLabelEnum.SubscriptionExpired
                lblReminder.Text = "WelsaLio Outlook COM Add In." & vbNewLine & vbNewLine & _
                                   "Your license has now expired." & vbNewLine & vbNewLine & _
                                   "You must renew your subscription to continue to use it." & vbNewLine & vbNewLine & _
                                   vbNewLine & vbNewLine
                btnOK.Text = "Close"
            Case ReminderLabelEnum.SubscriptionNearlyExpired
                lblReminder.Text = "WelsaLio Outlook COM Add In." & vbNewLine & vbNewLine & _
                                   "Your license will expire in " & CStr(daysLeft) & " days." & vbNewLine & vbNewLine & _
                                   "Please renew your subscription to continue to use WelsaLio after this time." & vbNewLine & vbNewLine & _
                                   "Click the button below to purchase or continue." & vbNewLine & vbNewLine
                btnOK.Text = "Continue"
            Case ReminderLabelEnum.Invalid
                lblReminder.Text = "WelsaLio Outlook COM Add In." & vbNewLine & vbNewLine & _
                                   "Your license is invalid. This can happen if WelsaLio is unable to register." & vbNewLine & vbNewLine & _
                                   "Please check you Network connection. " & vbNewLine & vbNewLine & _
                                   "If you use a Proxy Server on your network then click the 'Setup Proxy' button and enter the details." & vbNewLine & vbNewLine & _
                                   "If the problem persists contact support@vendor.example." & vbNewLine & vbNewLine
                btnOK.Text = "Close"
                btnProxy.Visible = True
            ' Any other value leaves the text and buttons as they were, but it is still recorded
            ' below.
            Case Else
        End Select
        reminderLabel = labelType
    End Sub

    Private Sub frmReminder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        chkImportV4.Visible = False
        blnPurchaseId_changed = False

        reminderLabelonLoad = reminderLabel

        ' The import option is offered only while import has not finished and the older ini file
        ' exists at that fixed path.
        If importStatus <> ImportStatusEnum.Done Then
            Dim file As IO.FileInfo = New IO.FileInfo("C:\Program Files\Microsoft Office\office\addins\WelsaLio\welsaLio4.ini")

            If file.Exists Then
                chkImportV4.Visible = True
            End If
        End If
        ' Reset at load so that closing without registering reports Cancelled.
        registerStatus = frmRegister.RegisteredEnum.Cancelled
    End Sub

    Private Sub cmdInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInstall.Click
        Dim frmReg As frmRegister
        frmReg = New frmRegister
        frmReg.ShowDialog()
        registerStatus = frmReg.status
        Select Case frmReg.status
            Case frmRegister.RegisteredEnum.Success
                ' Returns to the message shown at load, undoing an earlier switch to Invalid.
                updateLabel(reminderLabelonLoad)
            Case frmRegister.RegisteredEnum.Cancelled
            Case frmRegister.RegisteredEnum.Failed
                ' Marks the shared license data invalid before showing the matching message, which
                ' also makes the proxy button visible.
                pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Invalid
                updateLabel(ReminderLabelEnum.Invalid)
        End Select
        frmReg.Close()
        ' Resetting the result to None keeps this modal form open after the click.
        Me.DialogResult = Windows.Forms.DialogResult.None

    End Sub

    Private Sub btnProxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProxy.Click
        ' The retry button appears only when proxy details were obtained; on failure nothing on
        ' the form changes.
        Dim success As Boolean = Proxy.GetProxyDetails()

        If success Then
            btnRetry.Visible = True

        End If


    End Sub

End Class
