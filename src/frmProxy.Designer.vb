<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProxy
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
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.tbPort = New System.Windows.Forms.TextBox
        Me.tbServer = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbDomain = New System.Windows.Forms.TextBox
        Me.tbPass = New System.Windows.Forms.TextBox
        Me.tbUser = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblProxyServer = New System.Windows.Forms.Label
        Me.cbUseProxy = New System.Windows.Forms.CheckBox
        Me.gbProxyDetails = New System.Windows.Forms.GroupBox
        Me.gbProxyDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(198, 33)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Port"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Name"
        '
        'tbPort
        '
        Me.tbPort.Location = New System.Drawing.Point(243, 30)
        Me.tbPort.Name = "tbPort"
        Me.tbPort.Size = New System.Drawing.Size(39, 20)
        Me.tbPort.TabIndex = 25
        '
        'tbServer
        '
        Me.tbServer.Location = New System.Drawing.Point(75, 30)
        Me.tbServer.Name = "tbServer"
        Me.tbServer.Size = New System.Drawing.Size(100, 20)
        Me.tbServer.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Proxy Server:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 135)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Domain"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 109)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Password"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 83)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Username"
        '
        'tbDomain
        '
        Me.tbDomain.Location = New System.Drawing.Point(75, 132)
        Me.tbDomain.Name = "tbDomain"
        Me.tbDomain.Size = New System.Drawing.Size(100, 20)
        Me.tbDomain.TabIndex = 19
        '
        'tbPass
        '
        Me.tbPass.Location = New System.Drawing.Point(75, 106)
        Me.tbPass.Name = "tbPass"
        Me.tbPass.Size = New System.Drawing.Size(100, 20)
        Me.tbPass.TabIndex = 18
        '
        'tbUser
        '
        Me.tbUser.Location = New System.Drawing.Point(75, 80)
        Me.tbUser.Name = "tbUser"
        Me.tbUser.Size = New System.Drawing.Size(100, 20)
        Me.tbUser.TabIndex = 17
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(308, 20)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 28
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(308, 49)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 29
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblProxyServer
        '
        Me.lblProxyServer.AutoSize = True
        Me.lblProxyServer.Location = New System.Drawing.Point(101, 70)
        Me.lblProxyServer.Name = "lblProxyServer"
        Me.lblProxyServer.Size = New System.Drawing.Size(0, 13)
        Me.lblProxyServer.TabIndex = 30
        '
        'cbUseProxy
        '
        Me.cbUseProxy.AutoSize = True
        Me.cbUseProxy.Location = New System.Drawing.Point(15, 26)
        Me.cbUseProxy.Name = "cbUseProxy"
        Me.cbUseProxy.Size = New System.Drawing.Size(74, 17)
        Me.cbUseProxy.TabIndex = 31
        Me.cbUseProxy.Text = "Use Proxy"
        Me.cbUseProxy.UseVisualStyleBackColor = True
        '
        'gbProxyDetails
        '
        Me.gbProxyDetails.Controls.Add(Me.tbUser)
        Me.gbProxyDetails.Controls.Add(Me.tbPass)
        Me.gbProxyDetails.Controls.Add(Me.tbDomain)
        Me.gbProxyDetails.Controls.Add(Me.Label1)
        Me.gbProxyDetails.Controls.Add(Me.Label2)
        Me.gbProxyDetails.Controls.Add(Me.Label6)
        Me.gbProxyDetails.Controls.Add(Me.Label3)
        Me.gbProxyDetails.Controls.Add(Me.Label5)
        Me.gbProxyDetails.Controls.Add(Me.tbServer)
        Me.gbProxyDetails.Controls.Add(Me.tbPort)
        Me.gbProxyDetails.Location = New System.Drawing.Point(12, 98)
        Me.gbProxyDetails.Name = "gbProxyDetails"
        Me.gbProxyDetails.Size = New System.Drawing.Size(371, 209)
        Me.gbProxyDetails.TabIndex = 32
        Me.gbProxyDetails.TabStop = False
        Me.gbProxyDetails.Text = "Proxy Details"
        '
        'frmProxy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 319)
        Me.Controls.Add(Me.gbProxyDetails)
        Me.Controls.Add(Me.cbUseProxy)
        Me.Controls.Add(Me.lblProxyServer)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label4)
        Me.Name = "frmProxy"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Proxy Server Details"
        Me.gbProxyDetails.ResumeLayout(False)
        Me.gbProxyDetails.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbPort As System.Windows.Forms.TextBox
    Friend WithEvents tbServer As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbDomain As System.Windows.Forms.TextBox
    Friend WithEvents tbPass As System.Windows.Forms.TextBox
    Friend WithEvents tbUser As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblProxyServer As System.Windows.Forms.Label
    Friend WithEvents cbUseProxy As System.Windows.Forms.CheckBox
    Friend WithEvents gbProxyDetails As System.Windows.Forms.GroupBox

End Class
