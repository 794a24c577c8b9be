<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProgress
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
        Me.grpProgressDetails = New System.Windows.Forms.GroupBox
        Me.BtnStop = New System.Windows.Forms.Button
        Me.lblOutlookFolder = New System.Windows.Forms.Label
        Me.barProgress = New System.Windows.Forms.ProgressBar
        Me.lblProgress = New System.Windows.Forms.Label
        Me.lblFolderName = New System.Windows.Forms.Label
        Me.grpProgressDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpProgressDetails
        '
        Me.grpProgressDetails.Controls.Add(Me.BtnStop)
        Me.grpProgressDetails.Controls.Add(Me.lblOutlookFolder)
        Me.grpProgressDetails.Controls.Add(Me.barProgress)
        Me.grpProgressDetails.Controls.Add(Me.lblProgress)
        Me.grpProgressDetails.Controls.Add(Me.lblFolderName)
        Me.grpProgressDetails.Location = New System.Drawing.Point(3, 2)
        Me.grpProgressDetails.Name = "grpProgressDetails"
        Me.grpProgressDetails.Size = New System.Drawing.Size(351, 115)
        Me.grpProgressDetails.TabIndex = 6
        Me.grpProgressDetails.TabStop = False
        Me.grpProgressDetails.Text = "Processing:"
        '
        'BtnStop
        '
        Me.BtnStop.Location = New System.Drawing.Point(268, 11)
        Me.BtnStop.Name = "BtnStop"
        Me.BtnStop.Size = New System.Drawing.Size(75, 23)
        Me.BtnStop.TabIndex = 16
        Me.BtnStop.Text = "Stop"
        Me.BtnStop.UseVisualStyleBackColor = True
        '
        'lblOutlookFolder
        '
        Me.lblOutlookFolder.AutoEllipsis = True
        Me.lblOutlookFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutlookFolder.Location = New System.Drawing.Point(8, 16)
        Me.lblOutlookFolder.Name = "lblOutlookFolder"
        Me.lblOutlookFolder.Size = New System.Drawing.Size(261, 45)
        Me.lblOutlookFolder.TabIndex = 15
        Me.lblOutlookFolder.Text = "This message file already exists."
        '
        'barProgress
        '
        Me.barProgress.Location = New System.Drawing.Point(8, 64)
        Me.barProgress.Name = "barProgress"
        Me.barProgress.Size = New System.Drawing.Size(335, 23)
        Me.barProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.barProgress.TabIndex = 12
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(120, 94)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(0, 13)
        Me.lblProgress.TabIndex = 11
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFolderName
        '
        Me.lblFolderName.AutoSize = True
        Me.lblFolderName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolderName.Location = New System.Drawing.Point(9, 16)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.Size = New System.Drawing.Size(42, 13)
        Me.lblFolderName.TabIndex = 6
        Me.lblFolderName.Text = "Folder"
        '
        'FrmProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.ClientSize = New System.Drawing.Size(358, 120)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpProgressDetails)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmProgress"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Progress:"
        Me.grpProgressDetails.ResumeLayout(False)
        Me.grpProgressDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpProgressDetails As System.Windows.Forms.GroupBox
    Friend WithEvents lblFolderName As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents barProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblOutlookFolder As System.Windows.Forms.Label
    Friend WithEvents BtnStop As System.Windows.Forms.Button
End Class
