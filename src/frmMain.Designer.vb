<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel()
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlDiscover = New System.Windows.Forms.Panel()
        Me.grdDiscover = New System.Windows.Forms.DataGridView()
        Me.DeviceName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DeviceIPAddress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MACAddress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DeviceControl = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.btnSetIP = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Sequence = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.StatusBar1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Menu1 = New System.Windows.Forms.ToolStrip()
        Me.mnuDiscover = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlDiscover.SuspendLayout()
        CType(Me.grdDiscover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusBar1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Menu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContentPanel
        '
        Me.ContentPanel.Size = New System.Drawing.Size(150, 175)
        '
        'LeftToolStripPanel
        '
        Me.LeftToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.LeftToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'TopToolStripPanel
        '
        Me.TopToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TopToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'RightToolStripPanel
        '
        Me.RightToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.RightToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'BottomToolStripPanel
        '
        Me.BottomToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.BottomToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'Timer1
        '
        '
        'pnlDiscover
        '
        Me.pnlDiscover.Controls.Add(Me.grdDiscover)
        Me.pnlDiscover.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDiscover.Location = New System.Drawing.Point(99, 0)
        Me.pnlDiscover.Name = "pnlDiscover"
        Me.pnlDiscover.Size = New System.Drawing.Size(825, 289)
        Me.pnlDiscover.TabIndex = 2
        '
        'grdDiscover
        '
        Me.grdDiscover.AllowUserToAddRows = False
        Me.grdDiscover.AllowUserToDeleteRows = False
        Me.grdDiscover.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdDiscover.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdDiscover.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DeviceName, Me.DeviceIPAddress, Me.MACAddress, Me.DeviceControl, Me.btnSetIP, Me.Sequence})
        Me.grdDiscover.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDiscover.Location = New System.Drawing.Point(0, 0)
        Me.grdDiscover.MultiSelect = False
        Me.grdDiscover.Name = "grdDiscover"
        Me.grdDiscover.ReadOnly = True
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdDiscover.RowHeadersDefaultCellStyle = DataGridViewCellStyle14
        ' Mono needs rows of 24 pixels to paint the cells' text inside their padding.
        Me.grdDiscover.RowTemplate.Height = 24
        Me.grdDiscover.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdDiscover.Size = New System.Drawing.Size(825, 289)
        Me.grdDiscover.TabIndex = 1
        '
        'DeviceName
        '
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(3)
        Me.DeviceName.DefaultCellStyle = DataGridViewCellStyle1
        Me.DeviceName.FillWeight = 44.0!
        Me.DeviceName.HeaderText = "Device Description"
        Me.DeviceName.Name = "DeviceName"
        Me.DeviceName.ReadOnly = True
        '
        'DeviceIPAddress
        '
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(3)
        Me.DeviceIPAddress.DefaultCellStyle = DataGridViewCellStyle2
        Me.DeviceIPAddress.FillWeight = 28.0!
        Me.DeviceIPAddress.HeaderText = "IP Address"
        Me.DeviceIPAddress.Name = "DeviceIPAddress"
        Me.DeviceIPAddress.ReadOnly = True
        '
        'MACAddress
        '
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(3)
        Me.MACAddress.DefaultCellStyle = DataGridViewCellStyle3
        Me.MACAddress.FillWeight = 28.0!
        Me.MACAddress.HeaderText = "MAC Address"
        Me.MACAddress.Name = "MACAddress"
        Me.MACAddress.ReadOnly = True
        '
        'DeviceControl
        '
        Me.DeviceControl.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DeviceControl.HeaderText = "Device Control"
        Me.DeviceControl.Name = "DeviceControl"
        Me.DeviceControl.ReadOnly = True
        Me.DeviceControl.Text = "Device Control"
        Me.DeviceControl.UseColumnTextForButtonValue = True
        Me.DeviceControl.Width = 95
        '
        'btnSetIP
        '
        Me.btnSetIP.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.btnSetIP.FillWeight = 10.0!
        Me.btnSetIP.HeaderText = "Set IP Address"
        Me.btnSetIP.Name = "btnSetIP"
        Me.btnSetIP.ReadOnly = True
        Me.btnSetIP.Text = "Set IP Address"
        Me.btnSetIP.UseColumnTextForButtonValue = True
        Me.btnSetIP.Width = 95
        '
        'Sequence
        '
        Me.Sequence.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Sequence.FillWeight = 10.0!
        Me.Sequence.HeaderText = "Sequence"
        Me.Sequence.Name = "Sequence"
        Me.Sequence.ReadOnly = True
        Me.Sequence.Text = "Sequence"
        Me.Sequence.UseColumnTextForButtonValue = True
        Me.Sequence.Width = 80
        '
        'StatusBar1
        '
        Me.StatusBar1.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.StatusBar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.StatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusBar1.Location = New System.Drawing.Point(0, 289)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(924, 24)
        Me.StatusBar1.TabIndex = 2
        Me.StatusBar1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 19)
        '
        'StatusLabel1
        '
        Me.StatusLabel1.ForeColor = System.Drawing.Color.White
        Me.StatusLabel1.Name = "StatusLabel1"
        Me.StatusLabel1.Size = New System.Drawing.Size(0, 19)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(182, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlDiscover)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Menu1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.StatusBar1)
        Me.SplitContainer1.Size = New System.Drawing.Size(924, 410)
        Me.SplitContainer1.SplitterDistance = 93
        Me.SplitContainer1.TabIndex = 3
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(590, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(334, 93)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.RL_parts_RLlogoNoInc
        Me.PictureBox1.InitialImage = My.Resources.Resources.RL_parts_RLlogoNoInc
        Me.PictureBox1.Location = New System.Drawing.Point(4, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(213, 90)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Menu1
        '
        Me.Menu1.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.Menu1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Menu1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.Menu1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Menu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDiscover})
        Me.Menu1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.Menu1.Location = New System.Drawing.Point(0, 0)
        Me.Menu1.Name = "Menu1"
        Me.Menu1.Padding = New System.Windows.Forms.Padding(5)
        Me.Menu1.Renderer = New BorderlessToolStrip()
        Me.Menu1.Size = New System.Drawing.Size(99, 289)
        Me.Menu1.TabIndex = 0
        Me.Menu1.Text = "ToolStrip1"
        '
        'mnuDiscover
        '
        Me.mnuDiscover.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.mnuDiscover.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuDiscover.Font = New System.Drawing.Font("Calibri", 12.0!)
        Me.mnuDiscover.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.mnuDiscover.Image = CType(resources.GetObject("mnuDiscover.Image"), System.Drawing.Image)
        Me.mnuDiscover.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuDiscover.Name = "mnuDiscover"
        Me.mnuDiscover.Padding = New System.Windows.Forms.Padding(10, 1, 10, 1)
        Me.mnuDiscover.Size = New System.Drawing.Size(78, 25)
        Me.mnuDiscover.Text = "Discover"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.ToolStripStatusLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel2.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(516, 19)
        Me.ToolStripStatusLabel2.Text = "Note: If you are unable to discover the RackLink you may need to disable your Win" & _
    "dows Firewall"
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(924, 410)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "RackLink Discovery"
        Me.pnlDiscover.ResumeLayout(False)
        CType(Me.grdDiscover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusBar1.ResumeLayout(False)
        Me.StatusBar1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Menu1.ResumeLayout(False)
        Me.Menu1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pnlDiscover As System.Windows.Forms.Panel
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents grdDiscover As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Menu1 As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuDiscover As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContentPanel As System.Windows.Forms.ToolStripContentPanel
    Friend WithEvents LeftToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TopToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents RightToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents BottomToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents DeviceName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DeviceIPAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MACAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DeviceControl As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents btnSetIP As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Sequence As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel

End Class
