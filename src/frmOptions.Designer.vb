<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.grpTruncate = New System.Windows.Forms.GroupBox()
        Me.radTruncateAsk = New System.Windows.Forms.RadioButton()
        Me.radTruncateNever = New System.Windows.Forms.RadioButton()
        Me.radTruncateAlways = New System.Windows.Forms.RadioButton()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.grpOverwrite = New System.Windows.Forms.GroupBox()
        Me.radSaveAllCopy = New System.Windows.Forms.RadioButton()
        Me.radOverwriteAsk = New System.Windows.Forms.RadioButton()
        Me.radOverwriteNever = New System.Windows.Forms.RadioButton()
        Me.radOverwriteAlways = New System.Windows.Forms.RadioButton()
        Me.grpSaveType = New System.Windows.Forms.GroupBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.chkDeleteMail = New System.Windows.Forms.CheckBox()
        Me.cbSaveAttachments = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cbSaveAsType = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.grpFileFormat = New System.Windows.Forms.GroupBox()
        Me.txtDefaultUserText = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboDateFormat = New System.Windows.Forms.ComboBox()
        Me.cboDelimiter = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdMoveDown = New System.Windows.Forms.Button()
        Me.cmdMoveUp = New System.Windows.Forms.Button()
        Me.lstFileOptions = New System.Windows.Forms.CheckedListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox4.SuspendLayout()
        Me.grpTruncate.SuspendLayout()
        Me.grpOverwrite.SuspendLayout()
        Me.grpSaveType.SuspendLayout()
        Me.grpFileFormat.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.grpTruncate)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.grpOverwrite)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 351)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(368, 151)
        Me.GroupBox4.TabIndex = 35
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Truncate and Overwrite Options"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 81)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(103, 13)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "Overwrite duplicates"
        '
        'grpTruncate
        '
        Me.grpTruncate.Controls.Add(Me.radTruncateAsk)
        Me.grpTruncate.Controls.Add(Me.radTruncateNever)
        Me.grpTruncate.Controls.Add(Me.radTruncateAlways)
        Me.grpTruncate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpTruncate.Location = New System.Drawing.Point(129, 19)
        Me.grpTruncate.Name = "grpTruncate"
        Me.grpTruncate.Size = New System.Drawing.Size(227, 40)
        Me.grpTruncate.TabIndex = 23
        Me.grpTruncate.TabStop = False
        '
        'radTruncateAsk
        '
        Me.radTruncateAsk.AutoSize = True
        Me.radTruncateAsk.Checked = True
        Me.radTruncateAsk.Location = New System.Drawing.Point(163, 14)
        Me.radTruncateAsk.Name = "radTruncateAsk"
        Me.radTruncateAsk.Size = New System.Drawing.Size(43, 17)
        Me.radTruncateAsk.TabIndex = 2
        Me.radTruncateAsk.TabStop = True
        Me.radTruncateAsk.Text = "Ask"
        Me.radTruncateAsk.UseVisualStyleBackColor = True
        '
        'radTruncateNever
        '
        Me.radTruncateNever.AutoSize = True
        Me.radTruncateNever.Location = New System.Drawing.Point(86, 14)
        Me.radTruncateNever.Name = "radTruncateNever"
        Me.radTruncateNever.Size = New System.Drawing.Size(54, 17)
        Me.radTruncateNever.TabIndex = 1
        Me.radTruncateNever.Text = "Never"
        Me.radTruncateNever.UseVisualStyleBackColor = True
        '
        'radTruncateAlways
        '
        Me.radTruncateAlways.AutoSize = True
        Me.radTruncateAlways.Location = New System.Drawing.Point(6, 14)
        Me.radTruncateAlways.Name = "radTruncateAlways"
        Me.radTruncateAlways.Size = New System.Drawing.Size(58, 17)
        Me.radTruncateAlways.TabIndex = 0
        Me.radTruncateAlways.Text = "Always"
        Me.radTruncateAlways.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 35)
        Me.Label14.MaximumSize = New System.Drawing.Size(120, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(116, 26)
        Me.Label14.TabIndex = 25
        Me.Label14.Text = "Truncate file names (limit to 240 characters)"
        '
        'grpOverwrite
        '
        Me.grpOverwrite.Controls.Add(Me.radSaveAllCopy)
        Me.grpOverwrite.Controls.Add(Me.radOverwriteAsk)
        Me.grpOverwrite.Controls.Add(Me.radOverwriteNever)
        Me.grpOverwrite.Controls.Add(Me.radOverwriteAlways)
        Me.grpOverwrite.Location = New System.Drawing.Point(129, 65)
        Me.grpOverwrite.Name = "grpOverwrite"
        Me.grpOverwrite.Size = New System.Drawing.Size(227, 76)
        Me.grpOverwrite.TabIndex = 24
        Me.grpOverwrite.TabStop = False
        '
        'radSaveAllCopy
        '
        Me.radSaveAllCopy.AutoSize = True
        Me.radSaveAllCopy.Location = New System.Drawing.Point(6, 51)
        Me.radSaveAllCopy.Name = "radSaveAllCopy"
        Me.radSaveAllCopy.Size = New System.Drawing.Size(84, 17)
        Me.radSaveAllCopy.TabIndex = 3
        Me.radSaveAllCopy.TabStop = True
        Me.radSaveAllCopy.Text = "Save copies"
        Me.radSaveAllCopy.UseVisualStyleBackColor = True
        '
        'radOverwriteAsk
        '
        Me.radOverwriteAsk.AutoSize = True
        Me.radOverwriteAsk.Checked = True
        Me.radOverwriteAsk.Location = New System.Drawing.Point(163, 14)
        Me.radOverwriteAsk.Name = "radOverwriteAsk"
        Me.radOverwriteAsk.Size = New System.Drawing.Size(43, 17)
        Me.radOverwriteAsk.TabIndex = 2
        Me.radOverwriteAsk.TabStop = True
        Me.radOverwriteAsk.Text = "Ask"
        Me.radOverwriteAsk.UseVisualStyleBackColor = True
        '
        'radOverwriteNever
        '
        Me.radOverwriteNever.AutoSize = True
        Me.radOverwriteNever.Location = New System.Drawing.Point(86, 14)
        Me.radOverwriteNever.Name = "radOverwriteNever"
        Me.radOverwriteNever.Size = New System.Drawing.Size(54, 17)
        Me.radOverwriteNever.TabIndex = 1
        Me.radOverwriteNever.Text = "Never"
        Me.radOverwriteNever.UseVisualStyleBackColor = True
        '
        'radOverwriteAlways
        '
        Me.radOverwriteAlways.AutoSize = True
        Me.radOverwriteAlways.Location = New System.Drawing.Point(6, 14)
        Me.radOverwriteAlways.Name = "radOverwriteAlways"
        Me.radOverwriteAlways.Size = New System.Drawing.Size(58, 17)
        Me.radOverwriteAlways.TabIndex = 0
        Me.radOverwriteAlways.Text = "Always"
        Me.radOverwriteAlways.UseVisualStyleBackColor = True
        '
        'grpSaveType
        '
        Me.grpSaveType.Controls.Add(Me.Label33)
        Me.grpSaveType.Controls.Add(Me.chkDeleteMail)
        Me.grpSaveType.Controls.Add(Me.cbSaveAttachments)
        Me.grpSaveType.Controls.Add(Me.Label28)
        Me.grpSaveType.Controls.Add(Me.cbSaveAsType)
        Me.grpSaveType.Controls.Add(Me.Label11)
        Me.grpSaveType.Location = New System.Drawing.Point(12, 12)
        Me.grpSaveType.Name = "grpSaveType"
        Me.grpSaveType.Size = New System.Drawing.Size(368, 108)
        Me.grpSaveType.TabIndex = 34
        Me.grpSaveType.TabStop = False
        Me.grpSaveType.Text = "Message Options"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(7, 47)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(0, 13)
        Me.Label33.TabIndex = 40
        '
        'chkDeleteMail
        '
        Me.chkDeleteMail.AutoSize = True
        Me.chkDeleteMail.Location = New System.Drawing.Point(109, 81)
        Me.chkDeleteMail.Name = "chkDeleteMail"
        Me.chkDeleteMail.Size = New System.Drawing.Size(166, 17)
        Me.chkDeleteMail.TabIndex = 27
        Me.chkDeleteMail.Text = "Delete Messages after saving"
        Me.chkDeleteMail.UseVisualStyleBackColor = True
        '
        'cbSaveAttachments
        '
        Me.cbSaveAttachments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSaveAttachments.FormattingEnabled = True
        Me.cbSaveAttachments.Items.AddRange(New Object() {"With Message", "Separately", "Message Only", "Attachments Only"})
        Me.cbSaveAttachments.Location = New System.Drawing.Point(109, 27)
        Me.cbSaveAttachments.Name = "cbSaveAttachments"
        Me.cbSaveAttachments.Size = New System.Drawing.Size(121, 21)
        Me.cbSaveAttachments.TabIndex = 33
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(6, 30)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(94, 13)
        Me.Label28.TabIndex = 34
        Me.Label28.Text = "Save Attachments"
        '
        'cbSaveAsType
        '
        Me.cbSaveAsType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSaveAsType.FormattingEnabled = True
        Me.cbSaveAsType.Items.AddRange(New Object() {".msg", ".txt"})
        Me.cbSaveAsType.Location = New System.Drawing.Point(109, 54)
        Me.cbSaveAsType.MaxDropDownItems = 3
        Me.cbSaveAsType.Name = "cbSaveAsType"
        Me.cbSaveAsType.Size = New System.Drawing.Size(61, 21)
        Me.cbSaveAsType.TabIndex = 35
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(20, 57)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 13)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "Save As Type"
        '
        'grpFileFormat
        '
        Me.grpFileFormat.Controls.Add(Me.txtDefaultUserText)
        Me.grpFileFormat.Controls.Add(Me.Label6)
        Me.grpFileFormat.Controls.Add(Me.cboDateFormat)
        Me.grpFileFormat.Controls.Add(Me.cboDelimiter)
        Me.grpFileFormat.Controls.Add(Me.Label5)
        Me.grpFileFormat.Controls.Add(Me.Label4)
        Me.grpFileFormat.Controls.Add(Me.Label3)
        Me.grpFileFormat.Controls.Add(Me.cmdMoveDown)
        Me.grpFileFormat.Controls.Add(Me.cmdMoveUp)
        Me.grpFileFormat.Controls.Add(Me.lstFileOptions)
        Me.grpFileFormat.Location = New System.Drawing.Point(12, 126)
        Me.grpFileFormat.Name = "grpFileFormat"
        Me.grpFileFormat.Size = New System.Drawing.Size(368, 219)
        Me.grpFileFormat.TabIndex = 33
        Me.grpFileFormat.TabStop = False
        Me.grpFileFormat.Text = "File Name Fields"
        '
        'txtDefaultUserText
        '
        Me.txtDefaultUserText.Location = New System.Drawing.Point(129, 179)
        Me.txtDefaultUserText.MaxLength = 25
        Me.txtDefaultUserText.Name = "txtDefaultUserText"
        Me.txtDefaultUserText.Size = New System.Drawing.Size(174, 20)
        Me.txtDefaultUserText.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 182)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 26)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Default user text:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(25 max)"
        '
        'cboDateFormat
        '
        Me.cboDateFormat.FormattingEnabled = True
        Me.cboDateFormat.Items.AddRange(New Object() {"yyyy MM dd HH mm ss", "yyyy-MM-dd HHmmss", "yyyyMMdd-HHmmss", "yyyyMMddHHmmss", "dd MM yyyy HH mm ss", "ddMMyyyyHHmmss", "dd MMM yyyy HH mm ss", "MM dd yyyy HH mm ss", "MMddyyyyHHmmss", "MMM dd, yyyy HH mm ss", "yy MM dd HH mm ss", "yyyy MM dd", "yyyy-MM-dd", "dd MM yyyy", "ddMMyyyy", "dd MMM yyyy", "MM dd yyyy", "MMddyyyy", "yy MM dd", "yy-MM-dd"})
        Me.cboDateFormat.Location = New System.Drawing.Point(129, 149)
        Me.cboDateFormat.Name = "cboDateFormat"
        Me.cboDateFormat.Size = New System.Drawing.Size(174, 21)
        Me.cboDateFormat.TabIndex = 9
        '
        'cboDelimiter
        '
        Me.cboDelimiter.FormattingEnabled = True
        Me.cboDelimiter.Items.AddRange(New Object() {"-", "_", "Space", "None"})
        Me.cboDelimiter.Location = New System.Drawing.Point(129, 118)
        Me.cboDelimiter.Name = "cboDelimiter"
        Me.cboDelimiter.Size = New System.Drawing.Size(114, 21)
        Me.cboDelimiter.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Date Format:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 121)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Delimiter:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Fields to include:"
        '
        'cmdMoveDown
        '
        Me.cmdMoveDown.Image = CType(resources.GetObject("cmdMoveDown.Image"), System.Drawing.Image)
        Me.cmdMoveDown.Location = New System.Drawing.Point(282, 82)
        Me.cmdMoveDown.Name = "cmdMoveDown"
        Me.cmdMoveDown.Size = New System.Drawing.Size(27, 27)
        Me.cmdMoveDown.TabIndex = 2
        Me.cmdMoveDown.UseVisualStyleBackColor = True
        '
        'cmdMoveUp
        '
        Me.cmdMoveUp.Image = CType(resources.GetObject("cmdMoveUp.Image"), System.Drawing.Image)
        Me.cmdMoveUp.Location = New System.Drawing.Point(282, 30)
        Me.cmdMoveUp.Name = "cmdMoveUp"
        Me.cmdMoveUp.Size = New System.Drawing.Size(27, 27)
        Me.cmdMoveUp.TabIndex = 1
        Me.cmdMoveUp.UseVisualStyleBackColor = True
        '
        'lstFileOptions
        '
        Me.lstFileOptions.FormattingEnabled = True
        Me.lstFileOptions.Location = New System.Drawing.Point(129, 30)
        Me.lstFileOptions.Name = "lstFileOptions"
        Me.lstFileOptions.Size = New System.Drawing.Size(147, 79)
        Me.lstFileOptions.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(403, 19)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 36
        Me.Button1.Text = "Save"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(403, 49)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 37
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 521)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.grpSaveType)
        Me.Controls.Add(Me.grpFileFormat)
        Me.Name = "frmOptions"
        Me.Text = "Override Options"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.grpTruncate.ResumeLayout(False)
        Me.grpTruncate.PerformLayout()
        Me.grpOverwrite.ResumeLayout(False)
        Me.grpOverwrite.PerformLayout()
        Me.grpSaveType.ResumeLayout(False)
        Me.grpSaveType.PerformLayout()
        Me.grpFileFormat.ResumeLayout(False)
        Me.grpFileFormat.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents grpTruncate As System.Windows.Forms.GroupBox
    Friend WithEvents radTruncateAsk As System.Windows.Forms.RadioButton
    Friend WithEvents radTruncateNever As System.Windows.Forms.RadioButton
    Friend WithEvents radTruncateAlways As System.Windows.Forms.RadioButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents grpOverwrite As System.Windows.Forms.GroupBox
    Friend WithEvents radSaveAllCopy As System.Windows.Forms.RadioButton
    Friend WithEvents radOverwriteAsk As System.Windows.Forms.RadioButton
    Friend WithEvents radOverwriteNever As System.Windows.Forms.RadioButton
    Friend WithEvents radOverwriteAlways As System.Windows.Forms.RadioButton
    Friend WithEvents grpSaveType As System.Windows.Forms.GroupBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents chkDeleteMail As System.Windows.Forms.CheckBox
    Friend WithEvents cbSaveAttachments As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents cbSaveAsType As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents grpFileFormat As System.Windows.Forms.GroupBox
    Friend WithEvents txtDefaultUserText As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents cboDelimiter As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdMoveDown As System.Windows.Forms.Button
    Friend WithEvents cmdMoveUp As System.Windows.Forms.Button
    Friend WithEvents lstFileOptions As System.Windows.Forms.CheckedListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

End Class
