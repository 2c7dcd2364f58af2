Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Public Class PowerTests
    Private Const Header As String = "0,5,0,0,0,700,400"

    ''' <summary>
    ''' The local row's WoL port is 40010, so its packet reaches this listener. The 10 second
    ''' receive timeout makes a missing packet fail the test instead of hanging it.
    ''' </summary>
    <Fact>
    Public Sub C8_WoLSelectedSendsTheMagicPacketOfTheSelectedRow()
        Using listener As New UdpClient(New IPEndPoint(IPAddress.Loopback, 40010))
            listener.Client.ReceiveTimeout = 10000
            Start(Header, Entry(0, "off", "10.77.0.3", mac:="00:00:00:00:00:01"), Entry(0, "local", "127.0.0.1", "255.255.255.255", "00:11:22:33:44:5f", "3389", "40010"))
            SelectRows(1)
            OnUi(Sub() Config.WoLToolStripMenuItem.PerformClick())
            Dim packet() As Byte = listener.Receive(Nothing)
            ' A magic packet is six 0xFF bytes, then the MAC sixteen times: 6 + 16 × 6 = 102
            ' bytes, and the last copy starts at 6 + 15 × 6 = 96.
            Assert.Equal(102, packet.Length)
            Assert.Equal(New Byte() {&H0, &H11, &H22, &H33, &H44, &H5F}, packet.Skip(96).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' Each expected text is searched for anywhere in the command log, so order does not matter.
    ''' Shutdown sends reboot=0 and restart sends reboot=1, both with timeout 2 and force on.
    ''' </summary>
    <Fact>
    Public Sub C9_ShutdownAndRestartSelectedAskEveryRowByNameAndAddress()
        Start(Header, Entry(0, "one", "10.77.0.2"), Entry(0, "two", "10.77.0.3"))
        SelectRows(0, 1)
        OnUi(Sub() Config.ShutdownToolStripMenuItem.PerformClick())
        Assert.True(Recorded("InitiateSystemShutdown \\two ""Ping"" timeout=2 force=1 reboot=0"))
        Assert.True(Recorded("InitiateSystemShutdown \\10.77.0.2 ""Ping"" timeout=2 force=1 reboot=0"))
        SelectRows(1)
        OnUi(Sub() Config.RestartToolStripMenuItem.PerformClick())
        Assert.True(Recorded("InitiateSystemShutdown \\10.77.0.3 ""Ping"" timeout=2 force=1 reboot=1"))
    End Sub

    <Fact>
    Public Sub C10_CreateEditDeleteRdpFileAndRdpWithoutOne()
        Start(Header, Entry(0, "one", "10.77.0.2", rdp:="3390"))
        SelectRows(0)
        ClickLater(Function() Config.RDPOptionsToolStripMenuItem)
        Answer("No")
        Assert.True(WaitFor(Function() Config.ListView1.Items(0).SubItems(7).Text = "Yes"))
        Dim lines() As String = File.ReadAllLines(RdpFile(1))
        Assert.Equal(52, lines.Length)
        Assert.Equal("full address:s:10.77.0.2:3390", lines(16))
        ClickLater(Function() Config.RDPOptionsToolStripMenuItem)
        Answer("Yes")
        Assert.True(Recorded("mstsc /edit " & Folder & "\1.rdp"))
        SelectRows(0)
        ClickLater(Function() Config.RDPOptionsToolStripMenuItem)
        Answer("No")
        Answer("Yes")
        Assert.True(WaitFor(Function() Config.ListView1.Items(0).SubItems(7).Text = ""))
        Assert.False(File.Exists(RdpFile(1)))
        SelectRows(0)
        Press(Function() Config.ListView1, Keys.Control Or Keys.M)
        Assert.True(Recorded("mstsc /v:10.77.0.2:3390"))
    End Sub
End Class
