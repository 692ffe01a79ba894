<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetIP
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
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkDHCP = New System.Windows.Forms.CheckBox
        Me.btnAppy = New System.Windows.Forms.Button
        Me.txtDNS = New Discovery.IPTextBox
        Me.txtGateway = New Discovery.IPTextBox
        Me.txtSubnetMask = New Discovery.IPTextBox
        Me.txtIPAddress = New Discovery.IPTextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.Label1.Location = New System.Drawing.Point(25, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "IP Address:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.Label2.Location = New System.Drawing.Point(13, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Subnet Mask:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.Label3.Location = New System.Drawing.Point(34, 131)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Gateway:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.Label4.Location = New System.Drawing.Point(19, 169)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "DNS Server:"
        '
        'chkDHCP
        '
        Me.chkDHCP.AutoSize = True
        Me.chkDHCP.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.chkDHCP.Location = New System.Drawing.Point(15, 12)
        Me.chkDHCP.Name = "chkDHCP"
        Me.chkDHCP.Size = New System.Drawing.Size(56, 17)
        Me.chkDHCP.TabIndex = 8
        Me.chkDHCP.Text = "DHCP"
        Me.chkDHCP.UseVisualStyleBackColor = True
        '
        'btnAppy
        '
        Me.btnAppy.Location = New System.Drawing.Point(27, 208)
        Me.btnAppy.Name = "btnAppy"
        Me.btnAppy.Size = New System.Drawing.Size(75, 23)
        Me.btnAppy.TabIndex = 9
        Me.btnAppy.Text = "&Apply"
        Me.btnAppy.UseVisualStyleBackColor = True
        '
        'txtDNS
        '
        Me.txtDNS.Location = New System.Drawing.Point(100, 169)
        Me.txtDNS.Name = "txtDNS"
        Me.txtDNS.Size = New System.Drawing.Size(136, 20)
        Me.txtDNS.TabIndex = 7
        '
        'txtGateway
        '
        Me.txtGateway.Location = New System.Drawing.Point(100, 131)
        Me.txtGateway.Name = "txtGateway"
        Me.txtGateway.Size = New System.Drawing.Size(136, 20)
        Me.txtGateway.TabIndex = 5
        '
        'txtSubnetMask
        '
        Me.txtSubnetMask.Location = New System.Drawing.Point(100, 89)
        Me.txtSubnetMask.Name = "txtSubnetMask"
        Me.txtSubnetMask.Size = New System.Drawing.Size(136, 20)
        Me.txtSubnetMask.TabIndex = 3
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Location = New System.Drawing.Point(100, 51)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.Size = New System.Drawing.Size(136, 20)
        Me.txtIPAddress.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(161, 208)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'SetIP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(265, 260)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAppy)
        Me.Controls.Add(Me.chkDHCP)
        Me.Controls.Add(Me.txtDNS)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtGateway)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSubnetMask)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtIPAddress)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetIP"
        Me.Text = "IP Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtIPAddress As Discovery.IPTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSubnetMask As Discovery.IPTextBox
    Friend WithEvents txtGateway As Discovery.IPTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDNS As Discovery.IPTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkDHCP As System.Windows.Forms.CheckBox
    Friend WithEvents btnAppy As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
