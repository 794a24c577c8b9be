<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdminSettings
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

    'Windows Form Designer requires the following procedure
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpSettings = New System.Windows.Forms.GroupBox()
        Me.nFileLength = New System.Windows.Forms.NumericUpDown()
        Me.nPathLength = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdRetrieveSettings = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdCopyLocal = New System.Windows.Forms.Button()
        Me.lblCurrentMode = New System.Windows.Forms.Label()
        Me.cmdBrowsePath = New System.Windows.Forms.Button()
        Me.chkLockSaveSettings = New System.Windows.Forms.CheckBox()
        Me.chkLockSettings = New System.Windows.Forms.CheckBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtNetworkXMLPath = New System.Windows.Forms.TextBox()
        Me.lblNetworkXMLPath = New System.Windows.Forms.Label()
        Me.dlgBrowseFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.grpSettings.SuspendLayout()
        CType(Me.nFileLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nPathLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpSettings
        '
        Me.grpSettings.Controls.Add(Me.nFileLength)
        Me.grpSettings.Controls.Add(Me.nPathLength)
        Me.grpSettings.Controls.Add(Me.Label5)
        Me.grpSettings.Controls.Add(Me.Label4)
        Me.grpSettings.Controls.Add(Me.Label3)
        Me.grpSettings.Controls.Add(Me.Label2)
        Me.grpSettings.Controls.Add(Me.cmdRetrieveSettings)
        Me.grpSettings.Controls.Add(Me.Label1)
        Me.grpSettings.Controls.Add(Me.cmdCopyLocal)
        Me.grpSettings.Controls.Add(Me.lblCurrentMode)
        Me.grpSettings.Controls.Add(Me.cmdBrowsePath)
        Me.grpSettings.Controls.Add(Me.chkLockSaveSettings)
        Me.grpSettings.Controls.Add(Me.chkLockSettings)
        Me.grpSettings.Controls.Add(Me.cmdCancel)
        Me.grpSettings.Controls.Add(Me.txtNetworkXMLPath)
        Me.grpSettings.Controls.Add(Me.lblNetworkXMLPath)
        Me.grpSettings.Location = New System.Drawing.Point(3, 2)
        Me.grpSettings.Name = "grpSettings"
        Me.grpSettings.Size = New System.Drawing.Size(434, 260)
        Me.grpSettings.TabIndex = 6
        Me.grpSettings.TabStop = False
        Me.grpSettings.Text = "Settings:"
        '
        'nFileLength
        '
        Me.nFileLength.Location = New System.Drawing.Point(163, 188)
        Me.nFileLength.Maximum = New Decimal(New Integer() {237, 0, 0, 0})
        Me.nFileLength.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nFileLength.Name = "nFileLength"
        Me.nFileLength.Size = New System.Drawing.Size(56, 20)
        Me.nFileLength.TabIndex = 6
        Me.nFileLength.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'nPathLength
        '
        Me.nPathLength.Location = New System.Drawing.Point(163, 163)
        Me.nPathLength.Maximum = New Decimal(New Integer() {140, 0, 0, 0})
        Me.nPathLength.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.nPathLength.Name = "nPathLength"
        Me.nPathLength.Size = New System.Drawing.Size(56, 20)
        Me.nPathLength.TabIndex = 5
        Me.nPathLength.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(225, 190)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 13)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "(Min 100 Max 237)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(225, 165)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(123, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "(Min 3 e.g 'C:\' Max 140)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 190)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Allowable Filename Length:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 165)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Allowable Path Length:"
        '
        'cmdRetrieveSettings
        '
        Me.cmdRetrieveSettings.Location = New System.Drawing.Point(22, 229)
        Me.cmdRetrieveSettings.Name = "cmdRetrieveSettings"
        Me.cmdRetrieveSettings.Size = New System.Drawing.Size(189, 23)
        Me.cmdRetrieveSettings.TabIndex = 7
        Me.cmdRetrieveSettings.Text = "Retrieve Settings From Network"
        Me.cmdRetrieveSettings.UseVisualStyleBackColor = True
        Me.cmdRetrieveSettings.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Must be of the format \\ComputerName\SharedFolder"
        '
        'cmdCopyLocal
        '
        Me.cmdCopyLocal.Location = New System.Drawing.Point(22, 229)
        Me.cmdCopyLocal.Name = "cmdCopyLocal"
        Me.cmdCopyLocal.Size = New System.Drawing.Size(232, 23)
        Me.cmdCopyLocal.TabIndex = 15
        Me.cmdCopyLocal.Text = "Save Changes And Copy Files To Network"
        Me.cmdCopyLocal.UseVisualStyleBackColor = True
        '
        'lblCurrentMode
        '
        Me.lblCurrentMode.AutoSize = True
        Me.lblCurrentMode.Location = New System.Drawing.Point(6, 16)
        Me.lblCurrentMode.Name = "lblCurrentMode"
        Me.lblCurrentMode.Size = New System.Drawing.Size(74, 13)
        Me.lblCurrentMode.TabIndex = 14
        Me.lblCurrentMode.Text = "Current Mode:"
        '
        'cmdBrowsePath
        '
        Me.cmdBrowsePath.Location = New System.Drawing.Point(319, 56)
        Me.cmdBrowsePath.Name = "cmdBrowsePath"
        Me.cmdBrowsePath.Size = New System.Drawing.Size(89, 23)
        Me.cmdBrowsePath.TabIndex = 2
        Me.cmdBrowsePath.Text = "Browse"
        Me.cmdBrowsePath.UseVisualStyleBackColor = True
        '
        'chkLockSaveSettings
        '
        Me.chkLockSaveSettings.AutoSize = True
        Me.chkLockSaveSettings.Location = New System.Drawing.Point(9, 135)
        Me.chkLockSaveSettings.Name = "chkLockSaveSettings"
        Me.chkLockSaveSettings.Size = New System.Drawing.Size(255, 17)
        Me.chkLockSaveSettings.TabIndex = 4
        Me.chkLockSaveSettings.Text = "Lock settings for file save locations to favourites."
        Me.chkLockSaveSettings.UseVisualStyleBackColor = True
        '
        'chkLockSettings
        '
        Me.chkLockSettings.AutoSize = True
        Me.chkLockSettings.Location = New System.Drawing.Point(9, 112)
        Me.chkLockSettings.Name = "chkLockSettings"
        Me.chkLockSettings.Size = New System.Drawing.Size(140, 17)
        Me.chkLockSettings.TabIndex = 3
        Me.chkLockSettings.Text = "Lock file format settings."
        Me.chkLockSettings.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(336, 229)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 23)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'txtNetworkXMLPath
        '
        Me.txtNetworkXMLPath.Location = New System.Drawing.Point(9, 57)
        Me.txtNetworkXMLPath.Name = "txtNetworkXMLPath"
        Me.txtNetworkXMLPath.Size = New System.Drawing.Size(304, 20)
        Me.txtNetworkXMLPath.TabIndex = 1
        '
        'lblNetworkXMLPath
        '
        Me.lblNetworkXMLPath.AutoSize = True
        Me.lblNetworkXMLPath.Location = New System.Drawing.Point(6, 41)
        Me.lblNetworkXMLPath.Name = "lblNetworkXMLPath"
        Me.lblNetworkXMLPath.Size = New System.Drawing.Size(104, 13)
        Me.lblNetworkXMLPath.TabIndex = 6
        Me.lblNetworkXMLPath.Text = "Configuration Folder:"
        '
        'frmAdminSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(442, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAdminSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lock Settings:"
        Me.grpSettings.ResumeLayout(False)
        Me.grpSettings.PerformLayout()
        CType(Me.nFileLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nPathLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpSettings As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtNetworkXMLPath As System.Windows.Forms.TextBox
    Friend WithEvents lblNetworkXMLPath As System.Windows.Forms.Label
    Friend WithEvents chkLockSettings As System.Windows.Forms.CheckBox
    Friend WithEvents chkLockSaveSettings As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBrowsePath As System.Windows.Forms.Button
    Friend WithEvents dlgBrowseFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblCurrentMode As System.Windows.Forms.Label
    Friend WithEvents cmdCopyLocal As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdRetrieveSettings As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents nFileLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents nPathLength As System.Windows.Forms.NumericUpDown
End Class
