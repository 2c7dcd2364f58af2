<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddEntries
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddEntries))
        Me.NUD_S_1 = New System.Windows.Forms.NumericUpDown()
        Me.NUD_S_2 = New System.Windows.Forms.NumericUpDown()
        Me.NUD_S_4 = New System.Windows.Forms.NumericUpDown()
        Me.NUD_S_3 = New System.Windows.Forms.NumericUpDown()
        Me.NUD_E_3 = New System.Windows.Forms.NumericUpDown()
        Me.NUD_E_4 = New System.Windows.Forms.NumericUpDown()
        Me.NUD_E_2 = New System.Windows.Forms.NumericUpDown()
        Me.NUD_E_1 = New System.Windows.Forms.NumericUpDown()
        Me.NUD_SM_3 = New Ping.AddEntries.MyUpDown()
        Me.NUD_SM_4 = New Ping.AddEntries.MyUpDown()
        Me.NUD_SM_2 = New Ping.AddEntries.MyUpDown()
        Me.NUD_SM_1 = New Ping.AddEntries.MyUpDown()
        Me.NUD_GW_3 = New System.Windows.Forms.NumericUpDown()
        Me.NUD_GW_4 = New System.Windows.Forms.NumericUpDown()
        Me.NUD_GW_2 = New System.Windows.Forms.NumericUpDown()
        Me.NUD_GW_1 = New System.Windows.Forms.NumericUpDown()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkNetBIOS = New System.Windows.Forms.CheckBox()
        Me.btnFill = New System.Windows.Forms.Button()
        Me.txtBroadcast = New System.Windows.Forms.Label()
        Me.txtWild = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.NUD_S_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_S_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_S_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_S_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_E_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_E_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_E_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_E_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_SM_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_SM_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_SM_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_SM_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_GW_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_GW_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_GW_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_GW_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'NUD_S_1
        '
        Me.NUD_S_1.Location = New System.Drawing.Point(17, 25)
        Me.NUD_S_1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_S_1.Name = "NUD_S_1"
        Me.NUD_S_1.Size = New System.Drawing.Size(44, 20)
        Me.NUD_S_1.TabIndex = 1
        Me.NUD_S_1.Value = New Decimal(New Integer() {192, 0, 0, 0})
        '
        'NUD_S_2
        '
        Me.NUD_S_2.Location = New System.Drawing.Point(67, 25)
        Me.NUD_S_2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_S_2.Name = "NUD_S_2"
        Me.NUD_S_2.Size = New System.Drawing.Size(44, 20)
        Me.NUD_S_2.TabIndex = 2
        Me.NUD_S_2.Value = New Decimal(New Integer() {168, 0, 0, 0})
        '
        'NUD_S_4
        '
        Me.NUD_S_4.Location = New System.Drawing.Point(167, 25)
        Me.NUD_S_4.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_S_4.Name = "NUD_S_4"
        Me.NUD_S_4.Size = New System.Drawing.Size(44, 20)
        Me.NUD_S_4.TabIndex = 4
        Me.NUD_S_4.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUD_S_3
        '
        Me.NUD_S_3.Location = New System.Drawing.Point(117, 25)
        Me.NUD_S_3.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_S_3.Name = "NUD_S_3"
        Me.NUD_S_3.Size = New System.Drawing.Size(44, 20)
        Me.NUD_S_3.TabIndex = 3
        Me.NUD_S_3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUD_E_3
        '
        Me.NUD_E_3.Location = New System.Drawing.Point(117, 69)
        Me.NUD_E_3.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_E_3.Name = "NUD_E_3"
        Me.NUD_E_3.Size = New System.Drawing.Size(44, 20)
        Me.NUD_E_3.TabIndex = 7
        Me.NUD_E_3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUD_E_4
        '
        Me.NUD_E_4.Location = New System.Drawing.Point(167, 69)
        Me.NUD_E_4.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_E_4.Name = "NUD_E_4"
        Me.NUD_E_4.Size = New System.Drawing.Size(44, 20)
        Me.NUD_E_4.TabIndex = 8
        Me.NUD_E_4.Value = New Decimal(New Integer() {254, 0, 0, 0})
        '
        'NUD_E_2
        '
        Me.NUD_E_2.Location = New System.Drawing.Point(67, 69)
        Me.NUD_E_2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_E_2.Name = "NUD_E_2"
        Me.NUD_E_2.Size = New System.Drawing.Size(44, 20)
        Me.NUD_E_2.TabIndex = 6
        Me.NUD_E_2.Value = New Decimal(New Integer() {168, 0, 0, 0})
        '
        'NUD_E_1
        '
        Me.NUD_E_1.Location = New System.Drawing.Point(17, 69)
        Me.NUD_E_1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_E_1.Name = "NUD_E_1"
        Me.NUD_E_1.Size = New System.Drawing.Size(44, 20)
        Me.NUD_E_1.TabIndex = 5
        Me.NUD_E_1.Value = New Decimal(New Integer() {192, 0, 0, 0})
        '
        'NUD_SM_3
        '
        Me.NUD_SM_3.BackColor = System.Drawing.SystemColors.Window
        Me.NUD_SM_3.Location = New System.Drawing.Point(117, 183)
        Me.NUD_SM_3.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_SM_3.Name = "NUD_SM_3"
        Me.NUD_SM_3.ReadOnly = True
        Me.NUD_SM_3.Size = New System.Drawing.Size(44, 20)
        Me.NUD_SM_3.TabIndex = 15
        Me.NUD_SM_3.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'NUD_SM_4
        '
        Me.NUD_SM_4.BackColor = System.Drawing.SystemColors.Window
        Me.NUD_SM_4.Location = New System.Drawing.Point(167, 183)
        Me.NUD_SM_4.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_SM_4.Name = "NUD_SM_4"
        Me.NUD_SM_4.ReadOnly = True
        Me.NUD_SM_4.Size = New System.Drawing.Size(44, 20)
        Me.NUD_SM_4.TabIndex = 16
        '
        'NUD_SM_2
        '
        Me.NUD_SM_2.BackColor = System.Drawing.SystemColors.Window
        Me.NUD_SM_2.Location = New System.Drawing.Point(67, 183)
        Me.NUD_SM_2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_SM_2.Name = "NUD_SM_2"
        Me.NUD_SM_2.ReadOnly = True
        Me.NUD_SM_2.Size = New System.Drawing.Size(44, 20)
        Me.NUD_SM_2.TabIndex = 14
        Me.NUD_SM_2.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'NUD_SM_1
        '
        Me.NUD_SM_1.BackColor = System.Drawing.SystemColors.Window
        Me.NUD_SM_1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.NUD_SM_1.Location = New System.Drawing.Point(17, 183)
        Me.NUD_SM_1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_SM_1.Name = "NUD_SM_1"
        Me.NUD_SM_1.ReadOnly = True
        Me.NUD_SM_1.Size = New System.Drawing.Size(44, 20)
        Me.NUD_SM_1.TabIndex = 13
        Me.NUD_SM_1.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'NUD_GW_3
        '
        Me.NUD_GW_3.Location = New System.Drawing.Point(117, 141)
        Me.NUD_GW_3.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_GW_3.Name = "NUD_GW_3"
        Me.NUD_GW_3.Size = New System.Drawing.Size(44, 20)
        Me.NUD_GW_3.TabIndex = 11
        Me.NUD_GW_3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUD_GW_4
        '
        Me.NUD_GW_4.Location = New System.Drawing.Point(167, 141)
        Me.NUD_GW_4.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_GW_4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_GW_4.Name = "NUD_GW_4"
        Me.NUD_GW_4.Size = New System.Drawing.Size(44, 20)
        Me.NUD_GW_4.TabIndex = 12
        Me.NUD_GW_4.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUD_GW_2
        '
        Me.NUD_GW_2.Location = New System.Drawing.Point(67, 141)
        Me.NUD_GW_2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_GW_2.Name = "NUD_GW_2"
        Me.NUD_GW_2.Size = New System.Drawing.Size(44, 20)
        Me.NUD_GW_2.TabIndex = 10
        Me.NUD_GW_2.Value = New Decimal(New Integer() {168, 0, 0, 0})
        '
        'NUD_GW_1
        '
        Me.NUD_GW_1.Location = New System.Drawing.Point(17, 141)
        Me.NUD_GW_1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NUD_GW_1.Name = "NUD_GW_1"
        Me.NUD_GW_1.Size = New System.Drawing.Size(44, 20)
        Me.NUD_GW_1.TabIndex = 9
        Me.NUD_GW_1.Value = New Decimal(New Integer() {192, 0, 0, 0})
        '
        'btnCalc
        '
        Me.btnCalc.Location = New System.Drawing.Point(117, 209)
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.Size = New System.Drawing.Size(94, 23)
        Me.btnCalc.TabIndex = 17
        Me.btnCalc.Text = "Calculate Range"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(136, 99)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(75, 23)
        Me.btnRun.TabIndex = 20
        Me.btnRun.Text = "Scan"
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(94, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "First IP"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.chkNetBIOS)
        Me.Panel1.Controls.Add(Me.btnFill)
        Me.Panel1.Controls.Add(Me.txtBroadcast)
        Me.Panel1.Controls.Add(Me.txtWild)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.NUD_S_1)
        Me.Panel1.Controls.Add(Me.btnRun)
        Me.Panel1.Controls.Add(Me.NUD_S_2)
        Me.Panel1.Controls.Add(Me.btnCalc)
        Me.Panel1.Controls.Add(Me.NUD_S_4)
        Me.Panel1.Controls.Add(Me.NUD_GW_3)
        Me.Panel1.Controls.Add(Me.NUD_S_3)
        Me.Panel1.Controls.Add(Me.NUD_GW_4)
        Me.Panel1.Controls.Add(Me.NUD_E_1)
        Me.Panel1.Controls.Add(Me.NUD_GW_2)
        Me.Panel1.Controls.Add(Me.NUD_E_2)
        Me.Panel1.Controls.Add(Me.NUD_GW_1)
        Me.Panel1.Controls.Add(Me.NUD_E_4)
        Me.Panel1.Controls.Add(Me.NUD_SM_3)
        Me.Panel1.Controls.Add(Me.NUD_E_3)
        Me.Panel1.Controls.Add(Me.NUD_SM_4)
        Me.Panel1.Controls.Add(Me.NUD_SM_1)
        Me.Panel1.Controls.Add(Me.NUD_SM_2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(233, 280)
        Me.Panel1.TabIndex = 19
        '
        'chkNetBIOS
        '
        Me.chkNetBIOS.AutoSize = True
        Me.chkNetBIOS.Location = New System.Drawing.Point(17, 103)
        Me.chkNetBIOS.Name = "chkNetBIOS"
        Me.chkNetBIOS.Size = New System.Drawing.Size(102, 17)
        Me.chkNetBIOS.TabIndex = 18
        Me.chkNetBIOS.Text = "NetBIOS Priority"
        Me.chkNetBIOS.UseVisualStyleBackColor = True
        '
        'btnFill
        '
        Me.btnFill.Location = New System.Drawing.Point(17, 209)
        Me.btnFill.Name = "btnFill"
        Me.btnFill.Size = New System.Drawing.Size(94, 23)
        Me.btnFill.TabIndex = 0
        Me.btnFill.Text = "Get NIC Subnet"
        Me.btnFill.UseVisualStyleBackColor = True
        '
        'txtBroadcast
        '
        Me.txtBroadcast.AutoSize = True
        Me.txtBroadcast.BackColor = System.Drawing.Color.White
        Me.txtBroadcast.Location = New System.Drawing.Point(14, 260)
        Me.txtBroadcast.Name = "txtBroadcast"
        Me.txtBroadcast.Size = New System.Drawing.Size(61, 13)
        Me.txtBroadcast.TabIndex = 23
        Me.txtBroadcast.Text = "Broadcast: "
        '
        'txtWild
        '
        Me.txtWild.AutoSize = True
        Me.txtWild.BackColor = System.Drawing.Color.White
        Me.txtWild.Location = New System.Drawing.Point(14, 238)
        Me.txtWild.Name = "txtWild"
        Me.txtWild.Size = New System.Drawing.Size(55, 13)
        Me.txtWild.TabIndex = 22
        Me.txtWild.Text = "Wildcard: "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(84, 167)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Subnet Mask"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(94, 125)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Address"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(94, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Last IP"
        '
        'AddEntries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(233, 280)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(249, 319)
        Me.MinimumSize = New System.Drawing.Size(249, 319)
        Me.Name = "AddEntries"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Subnet Scan"
        CType(Me.NUD_S_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_S_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_S_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_S_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_E_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_E_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_E_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_E_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_SM_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_SM_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_SM_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_SM_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_GW_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_GW_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_GW_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_GW_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NUD_S_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUD_S_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUD_S_4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUD_S_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUD_E_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUD_E_4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUD_E_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUD_E_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUD_GW_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUD_GW_4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUD_GW_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUD_GW_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUD_SM_1 As Ping.AddEntries.MyUpDown
    Friend WithEvents NUD_SM_2 As Ping.AddEntries.MyUpDown
    Friend WithEvents NUD_SM_3 As Ping.AddEntries.MyUpDown
    Friend WithEvents NUD_SM_4 As Ping.AddEntries.MyUpDown
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtBroadcast As System.Windows.Forms.Label
    Friend WithEvents txtWild As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnFill As System.Windows.Forms.Button
    Friend WithEvents chkNetBIOS As System.Windows.Forms.CheckBox
End Class
