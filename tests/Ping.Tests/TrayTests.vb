Imports System.Net
Imports System.Net.Sockets

Public Class TrayTests
    <Fact>
    Public Sub T2_TickedEntriesFillSlotsRowsAndTrayIcon()
        ' The header opens three slots, but only the ticked entries "local" and "nobody" fill
        ' them.
        Start("3,5,0,0,0,700,400", Entry(1, "local", "127.0.0.1"), Entry(0, "off", "10.77.0.3"), Entry(1, "nobody", "10.77.0.9"))
        Assert.True(WaitFor(Function() IsGreen(Form1.PingMenuStrip1.Image) And IsRed(Form1.PingMenuStrip2.Image)))
        Assert.Equal({"local", "nobody"}, OnUi(Function() {Form1.PingMenuStrip1.Text, Form1.PingMenuStrip2.Text}))
        ' The third slot has no ticked entry to show, so it is not available.
        Assert.False(OnUi(Function() Form1.PingMenuStrip3.Available))
        ' The tray icon shows red here even though slot 1 is green.
        Assert.True(OnUi(Function() IsRed(Form1.Ping.Icon.ToBitmap())))
        ' In Config, the id cell turns LightGreen for an answering ticked row and LightCoral for a
        ' silent one.
        Assert.True(WaitFor(Function() Config.ListView1.Items(0).SubItems(1).BackColor = Color.LightGreen And Config.ListView1.Items(2).SubItems(1).BackColor = Color.LightCoral))
        ' The unticked row gets neither status colour.
        Assert.NotEqual(Color.LightGreen, RowColour(1))
        Assert.NotEqual(Color.LightCoral, RowColour(1))
    End Sub

    <Fact>
    Public Sub T3_PauseMarksSlotsDeadAndResumeFromConfigPingsAgain()
        Start("1,5,0,0,0,700,400", Entry(1, "local", "127.0.0.1"))
        Assert.True(WaitFor(Function() IsGreen(Form1.PingMenuStrip1.Image)))
        ' Pausing turns the slot and the tray icon red straight away, without waiting for a ping.
        OnUi(Sub() Form1.PauseToolStripMenuItem.PerformClick())
        Assert.True(OnUi(Function() IsRed(Form1.PingMenuStrip1.Image) And IsRed(Form1.Ping.Icon.ToBitmap())))
        ' Both pause menu items switch to "Resume" together, whichever one was clicked.
        Assert.Equal({"Resume", "Resume"}, OnUi(Function() {Form1.PauseToolStripMenuItem.Text, Config.PauseTimerToolStripMenuItem.Text}))
        ' A paused row is reset to white.
        Assert.Equal(Color.White, RowColour(0))
        ' Resuming from Config also changes the tray menu text back and starts pinging again.
        OnUi(Sub() Config.PauseTimerToolStripMenuItem.PerformClick())
        Assert.Equal("Pause", OnUi(Function() Form1.PauseToolStripMenuItem.Text))
        Assert.True(WaitFor(Function() IsGreen(Form1.PingMenuStrip1.Image)))
    End Sub

    <Fact>
    Public Sub T4_SlotWoLSendsMagicPacketToItsEntry()
        ' The listener port matches the last field of the "local" entry, which is its Wake-on-LAN
        ' port.
        Using listener As New UdpClient(New IPEndPoint(IPAddress.Loopback, 40009))
            listener.Client.ReceiveTimeout = 10000
            ' Only the second entry is ticked, so slot 1 belongs to "local".
            Start("2,5,0,0,0,700,400", Entry(0, "off", "10.77.0.3"), Entry(1, "local", "127.0.0.1", "255.255.255.255", "00-11-22-33-44-5F", "3389", "40009"))
            OnUi(Sub() Form1.WOLToolStripMenuItem1.PerformClick())
            Dim packet() As Byte = listener.Receive(Nothing)
            ' The magic packet is six 0xFF bytes followed by the hardware address repeated 16
            ' times, 102 bytes in all. The hyphenated address is read the same way as the colon
            ' form.
            Dim expected As New List(Of Byte)({&HFF, &HFF, &HFF, &HFF, &HFF, &HFF})
            For i As Integer = 1 To 16
                expected.AddRange({&H0, &H11, &H22, &H33, &H44, &H5F})
            Next
            Assert.Equal(expected.ToArray(), packet)
        End Using
    End Sub

    <Fact>
    Public Sub T5_SlotRDPWithoutRdpFileRunsMstscOnItsEntry()
        Start("2,5,0,0,0,700,400", Entry(0, "off", "10.77.0.3"), Entry(1, "local", "127.0.0.1", rdp:="3390"))
        OnUi(Sub() Form1.RDPToolStripMenuItem1.PerformClick())
        ' With no RDP file, the slot runs mstsc with address:port, using the entry's RDP port
        ' 3390.
        Assert.True(Recorded("mstsc /v:127.0.0.1:3390"))
    End Sub

    <Fact>
    Public Sub T6_SlotShutdownAndRestartAskByNameAndAddress()
        Start("2,5,0,0,0,700,400", Entry(0, "off", "10.77.0.3"), Entry(1, "one", "10.77.0.2"))
        OnUi(Sub() Form1.ShutdownToolStripMenuItem1.PerformClick())
        ' Shutdown is issued both by entry name and by address, with no force and no reboot.
        Assert.True(Recorded("InitiateSystemShutdown \\one ""Ping"" timeout=2 force=0 reboot=0"))
        Assert.True(Recorded("InitiateSystemShutdown \\10.77.0.2 ""Ping"" timeout=2 force=0 reboot=0"))
        OnUi(Sub() Form1.RestartToolStripMenuItem1.PerformClick())
        ' Restart uses the address with reboot=1.
        Assert.True(Recorded("InitiateSystemShutdown \\10.77.0.2 ""Ping"" timeout=2 force=0 reboot=1"))
    End Sub

    <Fact>
    Public Sub T7_LocalLogoffHibernateSleep()
        Start("0,5,0,0,0,700,400", Entry(0, "one", "10.77.0.2"))
        OnUi(Sub() Form1.LogoffToolStripMenuItem.PerformClick())
        OnUi(Sub() Form1.HibernateToolStripMenuItem.PerformClick())
        OnUi(Sub() Form1.SleepToolStripMenuItem.PerformClick())
        Assert.True(Recorded("logoff"))
        Assert.True(Recorded("SetSuspendState hibernate force=0 disablewake=0"))
        Assert.True(Recorded("SetSuspendState sleep force=0 disablewake=0"))
    End Sub

    <Fact>
    Public Sub T7_LocalRestartSavesEntriesEndsProgramAndRestarts()
        Start("0,5,0,0,0,700,400", Entry(0, "one", "10.77.0.2"))
        OnUi(Sub() Form1.RestartToolStripMenuItem.PerformClick())
        ' A local restart uses a zero delay and -r.
        Assert.True(Recorded("shutdown.exe -t 00 -r"))
        Assert.True(Exited())
        ' The entry is saved to the settings file before the program ends.
        Assert.Equal(Entry(0, "one", "10.77.0.2"), Settings()(1))
    End Sub

    <Fact>
    Public Sub T7_ConfigLocalShutdownSavesEntriesAndEndsProgram()
        Start("0,5,0,0,0,700,400", Entry(0, "one", "10.77.0.2"))
        OnUi(Sub() Config.ShutdownToolStripMenuItem1.PerformClick())
        ' Shutdown from Config uses -s rather than -r and also saves before exiting.
        Assert.True(Recorded("shutdown.exe -t 00 -s"))
        Assert.True(Exited())
        Assert.Equal(Entry(0, "one", "10.77.0.2"), Settings()(1))
    End Sub

    <Fact>
    Public Sub T8_DoubleClickOnTrayIconShowsConfig()
        Start("0,5,1,0,0,700,400", Entry(0, "one", "10.77.0.2"))
        Assert.False(OnUi(Function() Config.Visible))
        ' A left double-click on the tray icon brings back the Config window that the header's
        ' third field hid at start.
        OnUi(Sub() Raise(Form1.Ping, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
        Assert.True(OnUi(Function() Config.Visible))
    End Sub
End Class
