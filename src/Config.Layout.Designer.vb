Partial Class Config
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Config))
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.CH0 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.CH2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.CH3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.CH4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.CH5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.CH6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.CH8 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.cmsListView1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RDPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RDPOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WoLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.SendToTopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UncheckSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.RestartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShutdownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtWPort = New System.Windows.Forms.MaskedTextBox
        Me.NUD_Tray = New Config.MyUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtIP = New System.Windows.Forms.MaskedTextBox
        Me.txtMask = New System.Windows.Forms.MaskedTextBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtMAC = New System.Windows.Forms.MaskedTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtRDP = New System.Windows.Forms.MaskedTextBox
        Me.btnDone = New System.Windows.Forms.Button
        Me.txtNetBios = New System.Windows.Forms.MaskedTextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PauseTimerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PingAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.CopyAsTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.RunOnStartupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConfigOnOpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AutoFitColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FitWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResetColorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.AlwaysOnTopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HideLowerPanelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LANToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddFromARPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddFromWorkgroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ScanRangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LocalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LogOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HibernateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SleepToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RestartToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ShutdownToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HowToToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsListView1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.NUD_Tray, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.AllowDrop = True
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CH0, Me.ColumnHeader1, Me.CH2, Me.CH3, Me.CH4, Me.CH5, Me.CH6, Me.ColumnHeader7, Me.CH8})
        Me.ListView1.ContextMenuStrip = Me.cmsListView1
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.LabelWrap = False
        Me.ListView1.Location = New System.Drawing.Point(1, 27)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(641, 222)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Descending
        Me.ListView1.TabIndex = 14
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'CH0
        '
        Me.CH0.DisplayIndex = 8
        Me.CH0.Text = "Ping"
        Me.CH0.Width = 34
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.DisplayIndex = 0
        Me.ColumnHeader1.Text = "#"
        Me.ColumnHeader1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader1.Width = 25
        '
        'CH2
        '
        Me.CH2.DisplayIndex = 1
        Me.CH2.Text = "Name"
        Me.CH2.Width = 95
        '
        'CH3
        '
        Me.CH3.DisplayIndex = 2
        Me.CH3.Text = "IP/Host"
        Me.CH3.Width = 93
        '
        'CH4
        '
        Me.CH4.DisplayIndex = 3
        Me.CH4.Text = "Mask"
        Me.CH4.Width = 95
        '
        'CH5
        '
        Me.CH5.DisplayIndex = 4
        Me.CH5.Text = "MAC"
        Me.CH5.Width = 115
        '
        'CH6
        '
        Me.CH6.DisplayIndex = 5
        Me.CH6.Text = "RDP #"
        Me.CH6.Width = 58
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.DisplayIndex = 6
        Me.ColumnHeader7.Text = ".RDP"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader7.Width = 38
        '
        'CH8
        '
        Me.CH8.DisplayIndex = 7
        Me.CH8.Text = "WoL #"
        Me.CH8.Width = 48
        '
        'cmsListView1
        '
        Me.cmsListView1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PingToolStripMenuItem, Me.RDPToolStripMenuItem, Me.WoLToolStripMenuItem, Me.ToolStripSeparator2, Me.SendToTopToolStripMenuItem, Me.UncheckSelectedToolStripMenuItem, Me.EditToolStripMenuItem, Me.RemoveToolStripMenuItem, Me.ToolStripSeparator1, Me.RestartToolStripMenuItem, Me.ShutdownToolStripMenuItem})
        Me.cmsListView1.Name = "ContextMenuStrip1"
        Me.cmsListView1.Size = New System.Drawing.Size(168, 214)
        '
        'PingToolStripMenuItem
        '
        Me.PingToolStripMenuItem.Image = CType(resources.GetObject("PingToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PingToolStripMenuItem.Name = "PingToolStripMenuItem"
        Me.PingToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.PingToolStripMenuItem.Text = "Ping"
        '
        'RDPToolStripMenuItem
        '
        Me.RDPToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RDPOptionsToolStripMenuItem})
        Me.RDPToolStripMenuItem.Image = CType(resources.GetObject("RDPToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RDPToolStripMenuItem.Name = "RDPToolStripMenuItem"
        Me.RDPToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.RDPToolStripMenuItem.Text = "RDP"
        '
        'RDPOptionsToolStripMenuItem
        '
        Me.RDPOptionsToolStripMenuItem.Name = "RDPOptionsToolStripMenuItem"
        Me.RDPOptionsToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.RDPOptionsToolStripMenuItem.Text = "RDP Options"
        '
        'WoLToolStripMenuItem
        '
        Me.WoLToolStripMenuItem.Image = CType(resources.GetObject("WoLToolStripMenuItem.Image"), System.Drawing.Image)
        Me.WoLToolStripMenuItem.Name = "WoLToolStripMenuItem"
        Me.WoLToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.WoLToolStripMenuItem.Text = "WoL"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(164, 6)
        '
        'SendToTopToolStripMenuItem
        '
        Me.SendToTopToolStripMenuItem.Name = "SendToTopToolStripMenuItem"
        Me.SendToTopToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.SendToTopToolStripMenuItem.Text = "Send to Top"
        '
        'UncheckSelectedToolStripMenuItem
        '
        Me.UncheckSelectedToolStripMenuItem.Name = "UncheckSelectedToolStripMenuItem"
        Me.UncheckSelectedToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.UncheckSelectedToolStripMenuItem.Text = "Uncheck Selected"
        Me.UncheckSelectedToolStripMenuItem.Visible = False
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.EditToolStripMenuItem.Text = "Edit Entry"
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.RemoveToolStripMenuItem.Text = "Remove Entry"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(164, 6)
        '
        'RestartToolStripMenuItem
        '
        Me.RestartToolStripMenuItem.Image = CType(resources.GetObject("RestartToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RestartToolStripMenuItem.Name = "RestartToolStripMenuItem"
        Me.RestartToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.RestartToolStripMenuItem.Text = "Restart"
        '
        'ShutdownToolStripMenuItem
        '
        Me.ShutdownToolStripMenuItem.Image = CType(resources.GetObject("ShutdownToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ShutdownToolStripMenuItem.Name = "ShutdownToolStripMenuItem"
        Me.ShutdownToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.ShutdownToolStripMenuItem.Text = "Shutdown"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.txtWPort)
        Me.Panel1.Controls.Add(Me.NUD_Tray)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtIP)
        Me.Panel1.Controls.Add(Me.txtMask)
        Me.Panel1.Controls.Add(Me.btnAdd)
        Me.Panel1.Controls.Add(Me.NumericUpDown1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtMAC)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtRDP)
        Me.Panel1.Controls.Add(Me.btnDone)
        Me.Panel1.Controls.Add(Me.txtNetBios)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Location = New System.Drawing.Point(0, 252)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(641, 81)
        Me.Panel1.TabIndex = 103
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(215, 42)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 106
        Me.Label8.Text = "WoL Port"
        '
        'txtWPort
        '
        Me.txtWPort.Location = New System.Drawing.Point(218, 58)
        Me.txtWPort.Name = "txtWPort"
        Me.txtWPort.Size = New System.Drawing.Size(100, 20)
        Me.txtWPort.TabIndex = 15
        '
        'NUD_Tray
        '
        Me.NUD_Tray.Location = New System.Drawing.Point(435, 29)
        Me.NUD_Tray.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NUD_Tray.Name = "NUD_Tray"
        Me.NUD_Tray.Size = New System.Drawing.Size(49, 20)
        Me.NUD_Tray.TabIndex = 104
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(325, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 99
        Me.Label1.Text = "Tray Icon:"
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(112, 16)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(100, 20)
        Me.txtIP.TabIndex = 11
        '
        'txtMask
        '
        Me.txtMask.Location = New System.Drawing.Point(218, 16)
        Me.txtMask.Name = "txtMask"
        Me.txtMask.Size = New System.Drawing.Size(100, 20)
        Me.txtMask.TabIndex = 12
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(328, 55)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 16
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(435, 3)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(49, 20)
        Me.NumericUpDown1.TabIndex = 100
        Me.NumericUpDown1.Tag = "s"
        Me.NumericUpDown1.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(109, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "RDP Port"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(325, 5)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 13)
        Me.Label7.TabIndex = 102
        Me.Label7.Text = "Timer Interval (s):"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "MAC"
        '
        'txtMAC
        '
        Me.txtMAC.Location = New System.Drawing.Point(6, 58)
        Me.txtMAC.Name = "txtMAC"
        Me.txtMAC.Size = New System.Drawing.Size(100, 20)
        Me.txtMAC.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(215, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Mask"
        '
        'txtRDP
        '
        Me.txtRDP.Location = New System.Drawing.Point(112, 58)
        Me.txtRDP.Name = "txtRDP"
        Me.txtRDP.Size = New System.Drawing.Size(100, 20)
        Me.txtRDP.TabIndex = 14
        '
        'btnDone
        '
        Me.btnDone.Location = New System.Drawing.Point(328, 55)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(75, 23)
        Me.btnDone.TabIndex = 21
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = True
        Me.btnDone.Visible = False
        '
        'txtNetBios
        '
        Me.txtNetBios.Location = New System.Drawing.Point(6, 16)
        Me.txtNetBios.Name = "txtNetBios"
        Me.txtNetBios.Size = New System.Drawing.Size(100, 20)
        Me.txtNetBios.TabIndex = 10
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(409, 55)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 22
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(112, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "IP/Host"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem, Me.ViewToolStripMenuItem, Me.LANToolStripMenuItem, Me.LocalToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(641, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.TabStop = True
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PauseTimerToolStripMenuItem, Me.PingAllToolStripMenuItem, Me.ToolStripSeparator6, Me.CopyAsTableToolStripMenuItem, Me.ExportCSVToolStripMenuItem, Me.ImportCSVToolStripMenuItem, Me.ToolStripSeparator5, Me.RunOnStartupToolStripMenuItem, Me.ConfigOnOpenToolStripMenuItem, Me.ToolStripSeparator4, Me.ExitToolStripMenuItem, Me.ExitToolStripMenuItem1})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.OptionsToolStripMenuItem.Text = "Ping"
        '
        'PauseTimerToolStripMenuItem
        '
        Me.PauseTimerToolStripMenuItem.Image = CType(resources.GetObject("PauseTimerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PauseTimerToolStripMenuItem.Name = "PauseTimerToolStripMenuItem"
        Me.PauseTimerToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.PauseTimerToolStripMenuItem.Text = "Pause Timer"
        '
        'PingAllToolStripMenuItem
        '
        Me.PingAllToolStripMenuItem.Image = CType(resources.GetObject("PingAllToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PingAllToolStripMenuItem.Name = "PingAllToolStripMenuItem"
        Me.PingAllToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.PingAllToolStripMenuItem.Text = "Ping All Once"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(153, 6)
        '
        'CopyAsTableToolStripMenuItem
        '
        Me.CopyAsTableToolStripMenuItem.Name = "CopyAsTableToolStripMenuItem"
        Me.CopyAsTableToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.CopyAsTableToolStripMenuItem.Text = "Copy as Table"
        '
        'ExportCSVToolStripMenuItem
        '
        Me.ExportCSVToolStripMenuItem.Name = "ExportCSVToolStripMenuItem"
        Me.ExportCSVToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.ExportCSVToolStripMenuItem.Text = "Export CSV"
        '
        'ImportCSVToolStripMenuItem
        '
        Me.ImportCSVToolStripMenuItem.Name = "ImportCSVToolStripMenuItem"
        Me.ImportCSVToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.ImportCSVToolStripMenuItem.Text = "Import CSV"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(153, 6)
        '
        'RunOnStartupToolStripMenuItem
        '
        Me.RunOnStartupToolStripMenuItem.Name = "RunOnStartupToolStripMenuItem"
        Me.RunOnStartupToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.RunOnStartupToolStripMenuItem.Text = "Run on Startup"
        '
        'ConfigOnOpenToolStripMenuItem
        '
        Me.ConfigOnOpenToolStripMenuItem.Name = "ConfigOnOpenToolStripMenuItem"
        Me.ConfigOnOpenToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.ConfigOnOpenToolStripMenuItem.Text = "Tray on Launch"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(153, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.ExitToolStripMenuItem.Text = "Send to Tray"
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(156, 22)
        Me.ExitToolStripMenuItem1.Text = "Exit"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoFitColumnsToolStripMenuItem, Me.FitWindowToolStripMenuItem, Me.ResetColorsToolStripMenuItem, Me.ToolStripSeparator7, Me.AlwaysOnTopToolStripMenuItem, Me.HideLowerPanelToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'AutoFitColumnsToolStripMenuItem
        '
        Me.AutoFitColumnsToolStripMenuItem.Name = "AutoFitColumnsToolStripMenuItem"
        Me.AutoFitColumnsToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.AutoFitColumnsToolStripMenuItem.Text = "Fit Columns"
        '
        'FitWindowToolStripMenuItem
        '
        Me.FitWindowToolStripMenuItem.Name = "FitWindowToolStripMenuItem"
        Me.FitWindowToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.FitWindowToolStripMenuItem.Text = "Fit Window"
        '
        'ResetColorsToolStripMenuItem
        '
        Me.ResetColorsToolStripMenuItem.Name = "ResetColorsToolStripMenuItem"
        Me.ResetColorsToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.ResetColorsToolStripMenuItem.Text = "Reset Colors"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(163, 6)
        '
        'AlwaysOnTopToolStripMenuItem
        '
        Me.AlwaysOnTopToolStripMenuItem.Name = "AlwaysOnTopToolStripMenuItem"
        Me.AlwaysOnTopToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.AlwaysOnTopToolStripMenuItem.Text = "Always on Top"
        '
        'HideLowerPanelToolStripMenuItem
        '
        Me.HideLowerPanelToolStripMenuItem.Name = "HideLowerPanelToolStripMenuItem"
        Me.HideLowerPanelToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.HideLowerPanelToolStripMenuItem.Text = "Hide Lower Panel"
        '
        'LANToolStripMenuItem
        '
        Me.LANToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddFromARPToolStripMenuItem, Me.AddFromWorkgroupToolStripMenuItem, Me.ScanRangeToolStripMenuItem})
        Me.LANToolStripMenuItem.Name = "LANToolStripMenuItem"
        Me.LANToolStripMenuItem.Size = New System.Drawing.Size(42, 20)
        Me.LANToolStripMenuItem.Text = "LAN"
        '
        'AddFromARPToolStripMenuItem
        '
        Me.AddFromARPToolStripMenuItem.Name = "AddFromARPToolStripMenuItem"
        Me.AddFromARPToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.AddFromARPToolStripMenuItem.Text = "Add from ARP"
        '
        'AddFromWorkgroupToolStripMenuItem
        '
        Me.AddFromWorkgroupToolStripMenuItem.Name = "AddFromWorkgroupToolStripMenuItem"
        Me.AddFromWorkgroupToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.AddFromWorkgroupToolStripMenuItem.Text = "Add from Workgroup"
        '
        'ScanRangeToolStripMenuItem
        '
        Me.ScanRangeToolStripMenuItem.Name = "ScanRangeToolStripMenuItem"
        Me.ScanRangeToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.ScanRangeToolStripMenuItem.Text = "Subnet Scan"
        '
        'LocalToolStripMenuItem
        '
        Me.LocalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogOffToolStripMenuItem, Me.HibernateToolStripMenuItem, Me.SleepToolStripMenuItem, Me.RestartToolStripMenuItem1, Me.ShutdownToolStripMenuItem1})
        Me.LocalToolStripMenuItem.Name = "LocalToolStripMenuItem"
        Me.LocalToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.LocalToolStripMenuItem.Text = "Local"
        '
        'LogOffToolStripMenuItem
        '
        Me.LogOffToolStripMenuItem.Image = CType(resources.GetObject("LogOffToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LogOffToolStripMenuItem.Name = "LogOffToolStripMenuItem"
        Me.LogOffToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.LogOffToolStripMenuItem.Text = "Logoff"
        '
        'HibernateToolStripMenuItem
        '
        Me.HibernateToolStripMenuItem.Image = CType(resources.GetObject("HibernateToolStripMenuItem.Image"), System.Drawing.Image)
        Me.HibernateToolStripMenuItem.Name = "HibernateToolStripMenuItem"
        Me.HibernateToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.HibernateToolStripMenuItem.Text = "Hibernate"
        '
        'SleepToolStripMenuItem
        '
        Me.SleepToolStripMenuItem.Image = CType(resources.GetObject("SleepToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SleepToolStripMenuItem.Name = "SleepToolStripMenuItem"
        Me.SleepToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.SleepToolStripMenuItem.Text = "Sleep"
        '
        'RestartToolStripMenuItem1
        '
        Me.RestartToolStripMenuItem1.Image = CType(resources.GetObject("RestartToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.RestartToolStripMenuItem1.Name = "RestartToolStripMenuItem1"
        Me.RestartToolStripMenuItem1.Size = New System.Drawing.Size(128, 22)
        Me.RestartToolStripMenuItem1.Text = "Restart"
        '
        'ShutdownToolStripMenuItem1
        '
        Me.ShutdownToolStripMenuItem1.Image = CType(resources.GetObject("ShutdownToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ShutdownToolStripMenuItem1.Name = "ShutdownToolStripMenuItem1"
        Me.ShutdownToolStripMenuItem1.Size = New System.Drawing.Size(128, 22)
        Me.ShutdownToolStripMenuItem1.Text = "Shutdown"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HowToToolStripMenuItem, Me.ToolStripSeparator3, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'HowToToolStripMenuItem
        '
        Me.HowToToolStripMenuItem.Name = "HowToToolStripMenuItem"
        Me.HowToToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.HowToToolStripMenuItem.Text = "How To"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(113, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'Config
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(641, 331)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(200, 200)
        Me.Name = "Config"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ping"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.cmsListView1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.NUD_Tray, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
