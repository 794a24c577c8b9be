<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReminder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblReminder = New System.Windows.Forms.Label
        Me.btnPurchase = New System.Windows.Forms.Button
        Me.cmdInstall = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.chkImportV4 = New System.Windows.Forms.CheckBox
        Me.lblHWFP = New System.Windows.Forms.Label
        Me.tbHWFP = New System.Windows.Forms.TextBox
        Me.btnProxy = New System.Windows.Forms.Button
        Me.btnRetry = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblReminder
        '
        Me.lblReminder.AutoSize = True
        Me.lblReminder.Location = New System.Drawing.Point(12, 9)
        Me.lblReminder.Name = "lblReminder"
        Me.lblReminder.Size = New System.Drawing.Size(39, 13)
        Me.lblReminder.TabIndex = 0
        Me.lblReminder.Text = "Label1"
        '
        'btnPurchase
        '
        Me.btnPurchase.Location = New System.Drawing.Point(224, 174)
        Me.btnPurchase.Name = "btnPurchase"
        Me.btnPurchase.Size = New System.Drawing.Size(75, 23)
        Me.btnPurchase.TabIndex = 1
        Me.btnPurchase.Text = "Purchase"
        Me.btnPurchase.UseVisualStyleBackColor = True
        '
        'cmdInstall
        '
        Me.cmdInstall.Location = New System.Drawing.Point(15, 147)
        Me.cmdInstall.Name = "cmdInstall"
        Me.cmdInstall.Size = New System.Drawing.Size(117, 23)
        Me.cmdInstall.TabIndex = 2
        Me.cmdInstall.Text = "Enter Purchase Id"
        Me.cmdInstall.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(386, 174)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(120, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "Continue Evaluation"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'chkImportV4
        '
        Me.chkImportV4.AutoSize = True
        Me.chkImportV4.Location = New System.Drawing.Point(386, 151)
        Me.chkImportV4.Name = "chkImportV4"
        Me.chkImportV4.Size = New System.Drawing.Size(120, 17)
        Me.chkImportV4.TabIndex = 5
        Me.chkImportV4.Text = "Import V4.x Settings"
        Me.chkImportV4.UseVisualStyleBackColor = True
        '
        'lblHWFP
        '
        Me.lblHWFP.AutoSize = True
        Me.lblHWFP.Location = New System.Drawing.Point(12, 179)
        Me.lblHWFP.Name = "lblHWFP"
        Me.lblHWFP.Size = New System.Drawing.Size(143, 13)
        Me.lblHWFP.TabIndex = 4
        Me.lblHWFP.Text = "Your Hardware Fingerprint is:"
        '
        'tbHWFP
        '
        Me.tbHWFP.BackColor = System.Drawing.SystemColors.Control
        Me.tbHWFP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbHWFP.Location = New System.Drawing.Point(161, 179)
        Me.tbHWFP.Name = "tbHWFP"
        Me.tbHWFP.ReadOnly = True
        Me.tbHWFP.Size = New System.Drawing.Size(58, 13)
        Me.tbHWFP.TabIndex = 0
        '
        'btnProxy
        '
        Me.btnProxy.Location = New System.Drawing.Point(431, 122)
        Me.btnProxy.Name = "btnProxy"
        Me.btnProxy.Size = New System.Drawing.Size(75, 23)
        Me.btnProxy.TabIndex = 6
        Me.btnProxy.Text = "Setup Proxy"
        Me.btnProxy.UseVisualStyleBackColor = True
        '
        'btnRetry
        '
        Me.btnRetry.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btnRetry.Location = New System.Drawing.Point(305, 174)
        Me.btnRetry.Name = "btnRetry"
        Me.btnRetry.Size = New System.Drawing.Size(75, 23)
        Me.btnRetry.TabIndex = 7
        Me.btnRetry.Text = "Retry"
        Me.btnRetry.UseVisualStyleBackColor = True
        Me.btnRetry.Visible = False
        '
        'frmReminder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(518, 209)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnRetry)
        Me.Controls.Add(Me.btnProxy)
        Me.Controls.Add(Me.tbHWFP)
        Me.Controls.Add(Me.chkImportV4)
        Me.Controls.Add(Me.lblHWFP)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cmdInstall)
        Me.Controls.Add(Me.btnPurchase)
        Me.Controls.Add(Me.lblReminder)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmReminder"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reminder"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblReminder As System.Windows.Forms.Label
    Friend WithEvents btnPurchase As System.Windows.Forms.Button
    Friend WithEvents cmdInstall As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents chkImportV4 As System.Windows.Forms.CheckBox
    Friend WithEvents lblHWFP As System.Windows.Forms.Label
    Friend WithEvents tbHWFP As System.Windows.Forms.TextBox
    Friend WithEvents btnProxy As System.Windows.Forms.Button
    Friend WithEvents btnRetry As System.Windows.Forms.Button
End Class
