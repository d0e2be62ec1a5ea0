<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Viewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Viewer))
        Me.pnl_Menu = New System.Windows.Forms.Panel()
        Me.cmd_Close = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmd_SmartSize = New System.Windows.Forms.Button()
        Me.cmd_FullScreen = New System.Windows.Forms.Button()
        Me.cmd_WindowsKey = New System.Windows.Forms.Button()
        Me.lbl_ElteltIdo = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnl_Message = New System.Windows.Forms.Panel()
        Me.lbl_Message = New System.Windows.Forms.Label()
        Me.tmr_EllapsedTipe = New System.Windows.Forms.Timer(Me.components)
        Me.tmr_Reconnect = New System.Windows.Forms.Timer(Me.components)
        Me.cmnu_Windowskey = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.WINXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WINPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WINUToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WINMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnl_Menu.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_Message.SuspendLayout()
        Me.cmnu_Windowskey.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl_Menu
        '
        Me.pnl_Menu.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnl_Menu.Controls.Add(Me.cmd_Close)
        Me.pnl_Menu.Controls.Add(Me.cmd_SmartSize)
        Me.pnl_Menu.Controls.Add(Me.cmd_FullScreen)
        Me.pnl_Menu.Controls.Add(Me.cmd_WindowsKey)
        Me.pnl_Menu.Controls.Add(Me.lbl_ElteltIdo)
        Me.pnl_Menu.Controls.Add(Me.PictureBox1)
        Me.pnl_Menu.Location = New System.Drawing.Point(320, 0)
        Me.pnl_Menu.Name = "pnl_Menu"
        Me.pnl_Menu.Padding = New System.Windows.Forms.Padding(5)
        Me.pnl_Menu.Size = New System.Drawing.Size(296, 48)
        Me.pnl_Menu.TabIndex = 0
        '
        'cmd_Close
        '
        Me.cmd_Close.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmd_Close.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmd_Close.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmd_Close.FlatAppearance.BorderSize = 0
        Me.cmd_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_Close.ImageIndex = 3
        Me.cmd_Close.ImageList = Me.ImageList1
        Me.cmd_Close.Location = New System.Drawing.Point(248, 5)
        Me.cmd_Close.Name = "cmd_Close"
        Me.cmd_Close.Size = New System.Drawing.Size(40, 38)
        Me.cmd_Close.TabIndex = 2
        Me.cmd_Close.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmd_Close, "Close session")
        Me.cmd_Close.UseVisualStyleBackColor = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Full-Screen-Collapse_24px.png")
        Me.ImageList1.Images.SetKeyName(1, "Full-Screen-Expand_24px.png")
        Me.ImageList1.Images.SetKeyName(2, "Restore-02_24.png")
        Me.ImageList1.Images.SetKeyName(3, "Close_2_24px.png")
        Me.ImageList1.Images.SetKeyName(4, "Command-Refresh-01_24px.png")
        Me.ImageList1.Images.SetKeyName(5, "New Microsoft_24.png")
        '
        'cmd_SmartSize
        '
        Me.cmd_SmartSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmd_SmartSize.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmd_SmartSize.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmd_SmartSize.FlatAppearance.BorderSize = 0
        Me.cmd_SmartSize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_SmartSize.ImageIndex = 2
        Me.cmd_SmartSize.ImageList = Me.ImageList1
        Me.cmd_SmartSize.Location = New System.Drawing.Point(208, 5)
        Me.cmd_SmartSize.Name = "cmd_SmartSize"
        Me.cmd_SmartSize.Size = New System.Drawing.Size(40, 38)
        Me.cmd_SmartSize.TabIndex = 1
        Me.cmd_SmartSize.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmd_SmartSize, "Smart sizing")
        Me.cmd_SmartSize.UseVisualStyleBackColor = False
        '
        'cmd_FullScreen
        '
        Me.cmd_FullScreen.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmd_FullScreen.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmd_FullScreen.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmd_FullScreen.FlatAppearance.BorderSize = 0
        Me.cmd_FullScreen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_FullScreen.ImageIndex = 1
        Me.cmd_FullScreen.ImageList = Me.ImageList1
        Me.cmd_FullScreen.Location = New System.Drawing.Point(168, 5)
        Me.cmd_FullScreen.Name = "cmd_FullScreen"
        Me.cmd_FullScreen.Size = New System.Drawing.Size(40, 38)
        Me.cmd_FullScreen.TabIndex = 0
        Me.cmd_FullScreen.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmd_FullScreen, "Full screen")
        Me.cmd_FullScreen.UseVisualStyleBackColor = False
        '
        'cmd_WindowsKey
        '
        Me.cmd_WindowsKey.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmd_WindowsKey.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmd_WindowsKey.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmd_WindowsKey.FlatAppearance.BorderSize = 0
        Me.cmd_WindowsKey.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_WindowsKey.ImageIndex = 5
        Me.cmd_WindowsKey.ImageList = Me.ImageList1
        Me.cmd_WindowsKey.Location = New System.Drawing.Point(128, 5)
        Me.cmd_WindowsKey.Name = "cmd_WindowsKey"
        Me.cmd_WindowsKey.Size = New System.Drawing.Size(40, 38)
        Me.cmd_WindowsKey.TabIndex = 5
        Me.cmd_WindowsKey.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmd_WindowsKey, "Close session")
        Me.cmd_WindowsKey.UseVisualStyleBackColor = False
        '
        'lbl_ElteltIdo
        '
        Me.lbl_ElteltIdo.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbl_ElteltIdo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lbl_ElteltIdo.ForeColor = System.Drawing.Color.White
        Me.lbl_ElteltIdo.Location = New System.Drawing.Point(45, 5)
        Me.lbl_ElteltIdo.Name = "lbl_ElteltIdo"
        Me.lbl_ElteltIdo.Size = New System.Drawing.Size(83, 38)
        Me.lbl_ElteltIdo.TabIndex = 4
        Me.lbl_ElteltIdo.Text = "00:00:00"
        Me.lbl_ElteltIdo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(40, 38)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "SupportHopper")
        '
        'pnl_Message
        '
        Me.pnl_Message.AutoScroll = True
        Me.pnl_Message.BackColor = System.Drawing.Color.Yellow
        Me.pnl_Message.Controls.Add(Me.lbl_Message)
        Me.pnl_Message.Location = New System.Drawing.Point(248, 136)
        Me.pnl_Message.Margin = New System.Windows.Forms.Padding(20)
        Me.pnl_Message.Name = "pnl_Message"
        Me.pnl_Message.Size = New System.Drawing.Size(376, 104)
        Me.pnl_Message.TabIndex = 1
        '
        'lbl_Message
        '
        Me.lbl_Message.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_Message.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lbl_Message.Location = New System.Drawing.Point(0, 0)
        Me.lbl_Message.Name = "lbl_Message"
        Me.lbl_Message.Size = New System.Drawing.Size(376, 104)
        Me.lbl_Message.TabIndex = 0
        Me.lbl_Message.Text = "ConnectingToRemoteScreenInProgress"
        Me.lbl_Message.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmr_EllapsedTipe
        '
        Me.tmr_EllapsedTipe.Interval = 1000
        '
        'tmr_Reconnect
        '
        Me.tmr_Reconnect.Interval = 1000
        '
        'cmnu_Windowskey
        '
        Me.cmnu_Windowskey.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WINMToolStripMenuItem, Me.WINPToolStripMenuItem, Me.WINUToolStripMenuItem, Me.WINXToolStripMenuItem})
        Me.cmnu_Windowskey.Name = "cmnu_Windowskey"
        Me.cmnu_Windowskey.Size = New System.Drawing.Size(311, 92)
        '
        'WINXToolStripMenuItem
        '
        Me.WINXToolStripMenuItem.Name = "WINXToolStripMenuItem"
        Me.WINXToolStripMenuItem.ShowShortcutKeys = False
        Me.WINXToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.WINXToolStripMenuItem.Text = "WIN+X : Open the Quick Link menu"
        '
        'WINPToolStripMenuItem
        '
        Me.WINPToolStripMenuItem.Name = "WINPToolStripMenuItem"
        Me.WINPToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.WINPToolStripMenuItem.Text = "WIN+P: Choose a presentation display mode"
        '
        'WINUToolStripMenuItem
        '
        Me.WINUToolStripMenuItem.Name = "WINUToolStripMenuItem"
        Me.WINUToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.WINUToolStripMenuItem.Text = "WIN+U: Open Accessibility Settings"
        '
        'WINMToolStripMenuItem
        '
        Me.WINMToolStripMenuItem.Name = "WINMToolStripMenuItem"
        Me.WINMToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.WINMToolStripMenuItem.Text = "WIN+M: Minimize all windows"
        '
        'frm_Viewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(856, 406)
        Me.Controls.Add(Me.pnl_Message)
        Me.Controls.Add(Me.pnl_Menu)
        Me.Name = "frm_Viewer"
        Me.Text = "frm_Viewer"
        Me.pnl_Menu.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_Message.ResumeLayout(False)
        Me.cmnu_Windowskey.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnl_Menu As Panel
    Friend WithEvents cmd_FullScreen As Button
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents cmd_SmartSize As Button
    Friend WithEvents cmd_Close As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents pnl_Message As Panel
    Friend WithEvents lbl_Message As Label
    Friend WithEvents lbl_ElteltIdo As Label
    Friend WithEvents tmr_EllapsedTipe As Timer
    Friend WithEvents tmr_Reconnect As Timer
    Friend WithEvents cmd_WindowsKey As Button
    Friend WithEvents cmnu_Windowskey As ContextMenuStrip
    Friend WithEvents WINXToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WINPToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WINUToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WINMToolStripMenuItem As ToolStripMenuItem
End Class
