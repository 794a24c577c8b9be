<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOverwriteFiles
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
        Me.grpLoginDetails = New System.Windows.Forms.GroupBox
        Me.chkApplyAll = New System.Windows.Forms.CheckBox
        Me.btnSaveCopy = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblFilename = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblFileExists = New System.Windows.Forms.Label
        Me.cmdYes = New System.Windows.Forms.Button
        Me.cmdNo = New System.Windows.Forms.Button
        Me.grpLoginDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpLoginDetails
        '
        Me.grpLoginDetails.Controls.Add(Me.chkApplyAll)
        Me.grpLoginDetails.Controls.Add(Me.btnSaveCopy)
        Me.grpLoginDetails.Controls.Add(Me.btnCancel)
        Me.grpLoginDetails.Controls.Add(Me.lblFilename)
        Me.grpLoginDetails.Controls.Add(Me.Label1)
        Me.grpLoginDetails.Controls.Add(Me.lblFileExists)
        Me.grpLoginDetails.Controls.Add(Me.cmdYes)
        Me.grpLoginDetails.Controls.Add(Me.cmdNo)
        Me.grpLoginDetails.Location = New System.Drawing.Point(3, 2)
        Me.grpLoginDetails.Name = "grpLoginDetails"
        Me.grpLoginDetails.Size = New System.Drawing.Size(523, 149)
        Me.grpLoginDetails.TabIndex = 6
        Me.grpLoginDetails.TabStop = False
        Me.grpLoginDetails.Text = "Overwrite Options:"
        '
        'chkApplyAll
        '
        Me.chkApplyAll.AutoSize = True
        Me.chkApplyAll.Location = New System.Drawing.Point(280, 122)
        Me.chkApplyAll.Name = "chkApplyAll"
        Me.chkApplyAll.Size = New System.Drawing.Size(127, 17)
        Me.chkApplyAll.TabIndex = 18
        Me.chkApplyAll.Text = "Apply to all messages"
        Me.chkApplyAll.UseVisualStyleBackColor = True
        '
        'btnSaveCopy
        '
        Me.btnSaveCopy.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btnSaveCopy.Location = New System.Drawing.Point(184, 118)
        Me.btnSaveCopy.Name = "btnSaveCopy"
        Me.btnSaveCopy.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveCopy.TabIndex = 17
        Me.btnSaveCopy.Text = "Save Copy"
        Me.btnSaveCopy.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(441, 118)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblFilename
        '
        Me.lblFilename.AutoEllipsis = True
        Me.lblFilename.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilename.Location = New System.Drawing.Point(5, 31)
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(511, 66)
        Me.lblFilename.TabIndex = 14
        Me.lblFilename.Text = "Message filename"
        Me.lblFilename.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(104, 97)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(149, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Would you like to overwrite it?"
        '
        'lblFileExists
        '
        Me.lblFileExists.AutoSize = True
        Me.lblFileExists.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileExists.Location = New System.Drawing.Point(100, 15)
        Me.lblFileExists.Name = "lblFileExists"
        Me.lblFileExists.Size = New System.Drawing.Size(190, 13)
        Me.lblFileExists.TabIndex = 11
        Me.lblFileExists.Text = "This message file already exists."
        '
        'cmdYes
        '
        Me.cmdYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.cmdYes.Location = New System.Drawing.Point(22, 118)
        Me.cmdYes.Name = "cmdYes"
        Me.cmdYes.Size = New System.Drawing.Size(75, 23)
        Me.cmdYes.TabIndex = 1
        Me.cmdYes.Text = "Yes"
        Me.cmdYes.UseVisualStyleBackColor = True
        '
        'cmdNo
        '
        Me.cmdNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.cmdNo.Location = New System.Drawing.Point(103, 118)
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.Size = New System.Drawing.Size(75, 23)
        Me.cmdNo.TabIndex = 3
        Me.cmdNo.Text = "No"
        Me.cmdNo.UseVisualStyleBackColor = True
        '
        'frmOverwriteFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(529, 155)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpLoginDetails)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOverwriteFiles"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File Exists:"
        Me.grpLoginDetails.ResumeLayout(False)
        Me.grpLoginDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpLoginDetails As System.Windows.Forms.GroupBox
    Friend WithEvents cmdYes As System.Windows.Forms.Button
    Friend WithEvents cmdNo As System.Windows.Forms.Button
    Friend WithEvents lblFileExists As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFilename As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSaveCopy As System.Windows.Forms.Button
    Friend WithEvents chkApplyAll As System.Windows.Forms.CheckBox
End Class
