<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlTest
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
        Me.btnLogin = New System.Windows.Forms.Button()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.btnOutlet1ON = New System.Windows.Forms.Button()
        Me.btO1OFF = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnLogin
        '
        Me.btnLogin.Location = New System.Drawing.Point(13, 13)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(75, 23)
        Me.btnLogin.TabIndex = 0
        Me.btnLogin.Text = "&Login"
        Me.btnLogin.UseVisualStyleBackColor = True
        '
        'txtStatus
        '
        Me.txtStatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStatus.Location = New System.Drawing.Point(13, 100)
        Me.txtStatus.Multiline = True
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtStatus.Size = New System.Drawing.Size(248, 190)
        Me.txtStatus.TabIndex = 1
        '
        'btnOutlet1ON
        '
        Me.btnOutlet1ON.Enabled = False
        Me.btnOutlet1ON.Location = New System.Drawing.Point(13, 42)
        Me.btnOutlet1ON.Name = "btnOutlet1ON"
        Me.btnOutlet1ON.Size = New System.Drawing.Size(75, 23)
        Me.btnOutlet1ON.TabIndex = 2
        Me.btnOutlet1ON.Text = "&O1ON"
        Me.btnOutlet1ON.UseVisualStyleBackColor = True
        '
        'btO1OFF
        '
        Me.btO1OFF.Enabled = False
        Me.btO1OFF.Location = New System.Drawing.Point(13, 71)
        Me.btO1OFF.Name = "btO1OFF"
        Me.btO1OFF.Size = New System.Drawing.Size(75, 23)
        Me.btO1OFF.TabIndex = 3
        Me.btO1OFF.Text = "&O1OFF"
        Me.btO1OFF.UseVisualStyleBackColor = True
        '
        'ControlTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(273, 302)
        Me.Controls.Add(Me.btO1OFF)
        Me.Controls.Add(Me.btnOutlet1ON)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.btnLogin)
        Me.Name = "ControlTest"
        Me.Text = "ControlTest"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnLogin As System.Windows.Forms.Button
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents btnOutlet1ON As System.Windows.Forms.Button
    Friend WithEvents btO1OFF As System.Windows.Forms.Button
End Class
