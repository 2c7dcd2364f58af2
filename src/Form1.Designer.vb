<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Ping = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LocalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogoffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HibernateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SleepToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShutdownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PingMenuStrip1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RDPToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WOLToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.RestartToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShutdownToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PingMenuStrip2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RDPToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WOLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.RestartToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShutdownToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PingMenuStrip3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RDPToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WOLToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.RestartToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShutdownToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PingMenuStrip4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RDPToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WOLToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.RestartToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShutdownToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PingMenuStrip5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RDPToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WOLToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.RestartToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShutdownToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.PauseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Ping
        '
        Me.Ping.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Ping.Icon = CType(resources.GetObject("Ping.Icon"), System.Drawing.Icon)
        Me.Ping.Text = "Ping"
        Me.Ping.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LocalToolStripMenuItem, Me.ToolStripSeparator1, Me.PingMenuStrip1, Me.PingMenuStrip2, Me.PingMenuStrip3, Me.PingMenuStrip4, Me.PingMenuStrip5, Me.ToolStripSeparator2, Me.PauseToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(153, 214)
        '
        'LocalToolStripMenuItem
        '
        Me.LocalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogoffToolStripMenuItem, Me.HibernateToolStripMenuItem, Me.SleepToolStripMenuItem, Me.RestartToolStripMenuItem, Me.ShutdownToolStripMenuItem})
        Me.LocalToolStripMenuItem.Image = My.Resources.Resources.plus
        Me.LocalToolStripMenuItem.Name = "LocalToolStripMenuItem"
        Me.LocalToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.LocalToolStripMenuItem.Text = "Local"
        '
        'LogoffToolStripMenuItem
        '
        Me.LogoffToolStripMenuItem.Image = CType(resources.GetObject("LogoffToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LogoffToolStripMenuItem.Name = "LogoffToolStripMenuItem"
        Me.LogoffToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.LogoffToolStripMenuItem.Text = "Logoff"
        '
        'HibernateToolStripMenuItem
        '
        Me.HibernateToolStripMenuItem.Image = CType(resources.GetObject("HibernateToolStripMenuItem.Image"), System.Drawing.Image)
        Me.HibernateToolStripMenuItem.Name = "HibernateToolStripMenuItem"
        Me.HibernateToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.HibernateToolStripMenuItem.Text = "Hibernate"
        '
        'SleepToolStripMenuItem
        '
        Me.SleepToolStripMenuItem.Image = CType(resources.GetObject("SleepToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SleepToolStripMenuItem.Name = "SleepToolStripMenuItem"
        Me.SleepToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SleepToolStripMenuItem.Text = "Sleep"
        '
        'RestartToolStripMenuItem
        '
        Me.RestartToolStripMenuItem.Image = CType(resources.GetObject("RestartToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RestartToolStripMenuItem.Name = "RestartToolStripMenuItem"
        Me.RestartToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.RestartToolStripMenuItem.Text = "Restart"
        '
        'ShutdownToolStripMenuItem
        '
        Me.ShutdownToolStripMenuItem.Image = CType(resources.GetObject("ShutdownToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ShutdownToolStripMenuItem.Name = "ShutdownToolStripMenuItem"
        Me.ShutdownToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ShutdownToolStripMenuItem.Text = "Shutdown"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'PingMenuStrip1
        '
        Me.PingMenuStrip1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RDPToolStripMenuItem1, Me.WOLToolStripMenuItem1, Me.ToolStripSeparator3, Me.RestartToolStripMenuItem1, Me.ShutdownToolStripMenuItem1})
        Me.PingMenuStrip1.Image = CType(resources.GetObject("PingMenuStrip1.Image"), System.Drawing.Image)
        Me.PingMenuStrip1.Name = "PingMenuStrip1"
        Me.PingMenuStrip1.Size = New System.Drawing.Size(152, 22)
        Me.PingMenuStrip1.Text = "Ping"
        '
        'RDPToolStripMenuItem1
        '
        Me.RDPToolStripMenuItem1.Image = CType(resources.GetObject("RDPToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.RDPToolStripMenuItem1.Name = "RDPToolStripMenuItem1"
        Me.RDPToolStripMenuItem1.Size = New System.Drawing.Size(128, 22)
        Me.RDPToolStripMenuItem1.Text = "RDP"
        '
        'WOLToolStripMenuItem1
        '
        Me.WOLToolStripMenuItem1.Image = CType(resources.GetObject("WOLToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.WOLToolStripMenuItem1.Name = "WOLToolStripMenuItem1"
        Me.WOLToolStripMenuItem1.Size = New System.Drawing.Size(128, 22)
        Me.WOLToolStripMenuItem1.Text = "WoL"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(125, 6)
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
        'PingMenuStrip2
        '
        Me.PingMenuStrip2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RDPToolStripMenuItem2, Me.WOLToolStripMenuItem, Me.ToolStripSeparator4, Me.RestartToolStripMenuItem2, Me.ShutdownToolStripMenuItem2})
        Me.PingMenuStrip2.Image = CType(resources.GetObject("PingMenuStrip2.Image"), System.Drawing.Image)
        Me.PingMenuStrip2.Name = "PingMenuStrip2"
        Me.PingMenuStrip2.Size = New System.Drawing.Size(152, 22)
        Me.PingMenuStrip2.Text = "Ping"
        '
        'RDPToolStripMenuItem2
        '
        Me.RDPToolStripMenuItem2.Image = CType(resources.GetObject("RDPToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.RDPToolStripMenuItem2.Name = "RDPToolStripMenuItem2"
        Me.RDPToolStripMenuItem2.Size = New System.Drawing.Size(128, 22)
        Me.RDPToolStripMenuItem2.Text = "RDP"
        '
        'WOLToolStripMenuItem
        '
        Me.WOLToolStripMenuItem.Image = CType(resources.GetObject("WOLToolStripMenuItem.Image"), System.Drawing.Image)
        Me.WOLToolStripMenuItem.Name = "WOLToolStripMenuItem"
        Me.WOLToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.WOLToolStripMenuItem.Text = "WoL"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(125, 6)
        '
        'RestartToolStripMenuItem2
        '
        Me.RestartToolStripMenuItem2.Image = CType(resources.GetObject("RestartToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.RestartToolStripMenuItem2.Name = "RestartToolStripMenuItem2"
        Me.RestartToolStripMenuItem2.Size = New System.Drawing.Size(128, 22)
        Me.RestartToolStripMenuItem2.Text = "Restart"
        '
        'ShutdownToolStripMenuItem2
        '
        Me.ShutdownToolStripMenuItem2.Image = CType(resources.GetObject("ShutdownToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.ShutdownToolStripMenuItem2.Name = "ShutdownToolStripMenuItem2"
        Me.ShutdownToolStripMenuItem2.Size = New System.Drawing.Size(128, 22)
        Me.ShutdownToolStripMenuItem2.Text = "Shutdown"
        '
        'PingMenuStrip3
        '
        Me.PingMenuStrip3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RDPToolStripMenuItem3, Me.WOLToolStripMenuItem3, Me.ToolStripSeparator5, Me.RestartToolStripMenuItem3, Me.ShutdownToolStripMenuItem3})
        Me.PingMenuStrip3.Image = CType(resources.GetObject("PingMenuStrip3.Image"), System.Drawing.Image)
        Me.PingMenuStrip3.Name = "PingMenuStrip3"
        Me.PingMenuStrip3.Size = New System.Drawing.Size(152, 22)
        Me.PingMenuStrip3.Text = "Ping"
        '
        'RDPToolStripMenuItem3
        '
        Me.RDPToolStripMenuItem3.Image = CType(resources.GetObject("RDPToolStripMenuItem3.Image"), System.Drawing.Image)
        Me.RDPToolStripMenuItem3.Name = "RDPToolStripMenuItem3"
        Me.RDPToolStripMenuItem3.Size = New System.Drawing.Size(128, 22)
        Me.RDPToolStripMenuItem3.Text = "RDP"
        '
        'WOLToolStripMenuItem3
        '
        Me.WOLToolStripMenuItem3.Image = CType(resources.GetObject("WOLToolStripMenuItem3.Image"), System.Drawing.Image)
        Me.WOLToolStripMenuItem3.Name = "WOLToolStripMenuItem3"
        Me.WOLToolStripMenuItem3.Size = New System.Drawing.Size(128, 22)
        Me.WOLToolStripMenuItem3.Text = "WoL"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(125, 6)
        '
        'RestartToolStripMenuItem3
        '
        Me.RestartToolStripMenuItem3.Image = CType(resources.GetObject("RestartToolStripMenuItem3.Image"), System.Drawing.Image)
        Me.RestartToolStripMenuItem3.Name = "RestartToolStripMenuItem3"
        Me.RestartToolStripMenuItem3.Size = New System.Drawing.Size(128, 22)
        Me.RestartToolStripMenuItem3.Text = "Restart"
        '
        'ShutdownToolStripMenuItem3
        '
        Me.ShutdownToolStripMenuItem3.Image = CType(resources.GetObject("ShutdownToolStripMenuItem3.Image"), System.Drawing.Image)
        Me.ShutdownToolStripMenuItem3.Name = "ShutdownToolStripMenuItem3"
        Me.ShutdownToolStripMenuItem3.Size = New System.Drawing.Size(128, 22)
        Me.ShutdownToolStripMenuItem3.Text = "Shutdown"
        '
        'PingMenuStrip4
        '
        Me.PingMenuStrip4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RDPToolStripMenuItem4, Me.WOLToolStripMenuItem4, Me.ToolStripSeparator7, Me.RestartToolStripMenuItem4, Me.ShutdownToolStripMenuItem4})
        Me.PingMenuStrip4.Image = CType(resources.GetObject("PingMenuStrip4.Image"), System.Drawing.Image)
        Me.PingMenuStrip4.Name = "PingMenuStrip4"
        Me.PingMenuStrip4.Size = New System.Drawing.Size(152, 22)
        Me.PingMenuStrip4.Text = "Ping"
        '
        'RDPToolStripMenuItem4
        '
        Me.RDPToolStripMenuItem4.Image = CType(resources.GetObject("RDPToolStripMenuItem4.Image"), System.Drawing.Image)
        Me.RDPToolStripMenuItem4.Name = "RDPToolStripMenuItem4"
        Me.RDPToolStripMenuItem4.Size = New System.Drawing.Size(128, 22)
        Me.RDPToolStripMenuItem4.Text = "RDP"
        '
        'WOLToolStripMenuItem4
        '
        Me.WOLToolStripMenuItem4.Image = CType(resources.GetObject("WOLToolStripMenuItem4.Image"), System.Drawing.Image)
        Me.WOLToolStripMenuItem4.Name = "WOLToolStripMenuItem4"
        Me.WOLToolStripMenuItem4.Size = New System.Drawing.Size(128, 22)
        Me.WOLToolStripMenuItem4.Text = "WoL"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(125, 6)
        '
        'RestartToolStripMenuItem4
        '
        Me.RestartToolStripMenuItem4.Image = CType(resources.GetObject("RestartToolStripMenuItem4.Image"), System.Drawing.Image)
        Me.RestartToolStripMenuItem4.Name = "RestartToolStripMenuItem4"
        Me.RestartToolStripMenuItem4.Size = New System.Drawing.Size(128, 22)
        Me.RestartToolStripMenuItem4.Text = "Restart"
        '
        'ShutdownToolStripMenuItem4
        '
        Me.ShutdownToolStripMenuItem4.Image = CType(resources.GetObject("ShutdownToolStripMenuItem4.Image"), System.Drawing.Image)
        Me.ShutdownToolStripMenuItem4.Name = "ShutdownToolStripMenuItem4"
        Me.ShutdownToolStripMenuItem4.Size = New System.Drawing.Size(128, 22)
        Me.ShutdownToolStripMenuItem4.Text = "Shutdown"
        '
        'PingMenuStrip5
        '
        Me.PingMenuStrip5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RDPToolStripMenuItem5, Me.WOLToolStripMenuItem5, Me.ToolStripSeparator6, Me.RestartToolStripMenuItem5, Me.ShutdownToolStripMenuItem5})
        Me.PingMenuStrip5.Image = CType(resources.GetObject("PingMenuStrip5.Image"), System.Drawing.Image)
        Me.PingMenuStrip5.Name = "PingMenuStrip5"
        Me.PingMenuStrip5.Size = New System.Drawing.Size(152, 22)
        Me.PingMenuStrip5.Text = "Ping"
        '
        'RDPToolStripMenuItem5
        '
        Me.RDPToolStripMenuItem5.Image = CType(resources.GetObject("RDPToolStripMenuItem5.Image"), System.Drawing.Image)
        Me.RDPToolStripMenuItem5.Name = "RDPToolStripMenuItem5"
        Me.RDPToolStripMenuItem5.Size = New System.Drawing.Size(128, 22)
        Me.RDPToolStripMenuItem5.Text = "RDP"
        '
        'WOLToolStripMenuItem5
        '
        Me.WOLToolStripMenuItem5.Image = CType(resources.GetObject("WOLToolStripMenuItem5.Image"), System.Drawing.Image)
        Me.WOLToolStripMenuItem5.Name = "WOLToolStripMenuItem5"
        Me.WOLToolStripMenuItem5.Size = New System.Drawing.Size(128, 22)
        Me.WOLToolStripMenuItem5.Text = "WoL"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(125, 6)
        '
        'RestartToolStripMenuItem5
        '
        Me.RestartToolStripMenuItem5.Image = CType(resources.GetObject("RestartToolStripMenuItem5.Image"), System.Drawing.Image)
        Me.RestartToolStripMenuItem5.Name = "RestartToolStripMenuItem5"
        Me.RestartToolStripMenuItem5.Size = New System.Drawing.Size(128, 22)
        Me.RestartToolStripMenuItem5.Text = "Restart"
        '
        'ShutdownToolStripMenuItem5
        '
        Me.ShutdownToolStripMenuItem5.Image = CType(resources.GetObject("ShutdownToolStripMenuItem5.Image"), System.Drawing.Image)
        Me.ShutdownToolStripMenuItem5.Name = "ShutdownToolStripMenuItem5"
        Me.ShutdownToolStripMenuItem5.Size = New System.Drawing.Size(128, 22)
        Me.ShutdownToolStripMenuItem5.Text = "Shutdown"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
        '
        'PauseToolStripMenuItem
        '
        Me.PauseToolStripMenuItem.Image = CType(resources.GetObject("PauseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PauseToolStripMenuItem.Name = "PauseToolStripMenuItem"
        Me.PauseToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.PauseToolStripMenuItem.Text = "Pause"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(159, 125)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Opacity = 0.0R
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ping"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Ping As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PingMenuStrip1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PingMenuStrip2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PauseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShutdownToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShutdownToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WOLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WOLToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RDPToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RDPToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PingMenuStrip3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShutdownToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WOLToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RDPToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PingMenuStrip4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShutdownToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WOLToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RDPToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PingMenuStrip5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShutdownToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WOLToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RDPToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LocalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogoffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HibernateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SleepToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShutdownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
