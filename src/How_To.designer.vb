<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class How_To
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
    Friend WithEvents TextBoxHowTo As System.Windows.Forms.TextBox
    Friend WithEvents OKButton As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBoxHowTo = New System.Windows.Forms.TextBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TextBoxHowTo
        '
        Me.TextBoxHowTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxHowTo.Multiline = True
        Me.TextBoxHowTo.Name = "TextBoxHowTo"
        Me.TextBoxHowTo.ReadOnly = True
        Me.TextBoxHowTo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxHowTo.TabIndex = 0
        Me.TextBoxHowTo.TabStop = False
        Me.TextBoxHowTo.Text = "Add a host: fill in Name, IP/Host, Mask, MAC, RDP Port and WoL Port in the lower panel, then press Add or Enter. " & _
            "Blank ports and mask take 3389, 9 and 255.255.255.255." & vbCrLf & vbCrLf & _
            "Edit a host: double-click it, or right-click and choose Edit Entry; change the fields and press Done or Enter. Cancel or Escape leaves it as it was." & vbCrLf & vbCrLf & _
            "Tray: tick a host to ping it every Timer Interval (s) seconds; the first five ticked hosts get their own items in the tray menu. " & _
            "Tray Icon picks the ticked host whose state the tray icon shows. Rows turn green for a reply and red for none." & vbCrLf & vbCrLf & _
            "Right-click a host to Ping, RDP, create or edit its .RDP file, WoL, Send to Top, Edit, Remove, Restart or Shutdown it. " & _
            "With several hosts selected the same menu pings, wakes, checks, unchecks, removes, restarts or shuts them all down." & vbCrLf & vbCrLf & _
            "LAN: Add from ARP adds the hosts this computer has seen; Add from Workgroup adds the computers of the workgroup; " & _
            "Subnet Scan finds hosts in a range: Get NIC Subnet, Calculate Range, then Scan. Local logs off, hibernates, sleeps, restarts or shuts down this computer." & vbCrLf & vbCrLf & _
            "Ping menu: Pause Timer, Ping All Once, Copy as Table, Export CSV, Import CSV, Run on Startup, Tray on Launch, Send to Tray and Exit." & vbCrLf & vbCrLf & _
            "View menu: Fit Columns, Fit Window, Reset Colors, Always on Top and Hide Lower Panel." & vbCrLf & vbCrLf & _
            "Keys in the list: Ctrl+A select all, Ctrl+C copy, Ctrl+V paste, Ctrl+F fit columns, Ctrl+P ping all, Ctrl+W fit window, " & _
            "Ctrl+R reset colors, Ctrl+S save, Ctrl+M remote desktop, Delete remove, Escape clear the selection, Pause exit, Ctrl+Down send to tray."
        '
        'OKButton
        '
        Me.OKButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 1
        Me.OKButton.Text = "&OK"
        '
        'How_To
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(360, 300)
        Me.Controls.Add(Me.TextBoxHowTo)
        Me.Controls.Add(Me.OKButton)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "How_To"
        Me.Padding = New System.Windows.Forms.Padding(9)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "How To"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
