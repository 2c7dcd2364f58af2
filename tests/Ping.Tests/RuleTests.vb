Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>The rules the jobs rest on, through the program's own classes and forms.</summary>
Public Class RuleTests
    ''' <summary>
    ''' Settings header shared by most tests here. Its second field is the ping interval in seconds,
    ''' which IntervalBelowFiveSecondsIsRaisedToFive shows by swapping in 2.
    ''' </summary>
    Private Const Header As String = "0,5,0,0,0,700,400"

    ''' <summary>
    ''' Builds a nine-cell row in which only the tick, the RDP port (column 6) and the RDP flag
    ''' (column 7) vary. Those indexes are the ones handed to ListViewItemComparer below, so every
    ''' other cell compares equal.
    ''' </summary>
    Private Shared Function Item(ByVal ticked As Boolean, ByVal rdpPort As String, ByVal rdpFlag As String) As ListViewItem
        Return New ListViewItem({"", "1", "n", "a", "m", "c", rdpPort, rdpFlag, "9"}) With {.Checked = ticked}
    End Function

    <Fact>
    Public Sub ListViewItemComparerOrdersTickedFirstPortsByNumberAndRdpFlagReversed()
        ' Column 0 sorts by tick state, with a ticked row placed ahead of an unticked one.
        Dim ascending As New Global.Ping.ListViewItemComparer(0, SortOrder.Ascending)
        Assert.True(ascending.Compare(Item(True, "1", ""), Item(False, "1", "")) < 0)
        Dim ports As New Global.Ping.ListViewItemComparer(6, SortOrder.Ascending)
        ' Ports compare as numbers: 9 comes before 10, although text order would put "10" first.
        Assert.True(ports.Compare(Item(False, "9", ""), Item(False, "10", "")) < 0)
        ' A port that is not a number, "1x", lands ahead of 9, which is where text order would
        ' place it.
        Assert.True(ports.Compare(Item(False, "9", ""), Item(False, "1x", "")) > 0)
        Dim flags As New Global.Ping.ListViewItemComparer(7, SortOrder.Ascending)
        ' The flag column runs reversed: with an ascending sort, "Yes" comes before the empty
        ' flag, the opposite of ordinal text order.
        Assert.True(flags.Compare(Item(False, "1", "Yes"), Item(False, "1", "")) < 0)
        Dim descending As New Global.Ping.ListViewItemComparer(6, SortOrder.Descending)
        ' Descending inverts the numeric result, so 9 now follows 10.
        Assert.True(descending.Compare(Item(False, "9", ""), Item(False, "10", "")) > 0)
    End Sub

    <Fact>
    Public Sub SettingsReadShortRowsAndFallBackOnAHeaderThatDoesNotParse()
        ' The header cannot be parsed. The first row has only six fields, with no tick or id. The
        ' second has a tick of 0 and an empty id.
        Start("tray,x", "one,10.77.0.2,255.255.255.0,aa:bb,3390,", "0,,two,10.77.0.3,255.255.255.0,,3389,")
        ' Both rows are numbered 1 and 2 in file order. The missing RDP flag stays empty, and the
        ' last column, the Wake-on-LAN port, defaults to 9.
        Assert.Equal({",1,one,10.77.0.2,255.255.255.0,aa:bb,3390,,9,", ",2,two,10.77.0.3,255.255.255.0,,3389,,9,"}, Rows())
        ' When the header fails to parse, the interval falls back to 5 seconds.
        Assert.Equal(5D, OnUi(Function() Config.NumericUpDown1.Value))
        Assert.False(OnUi(Function() Config.Visible))
        ' A single non-numeric interval field ("abc") is enough to reject the header, yet the
        ' entry still loads.
        Start("0,abc,1,0,0,700,400", Entry(0, "one", "10.77.0.2"))
        Assert.Equal(5D, OnUi(Function() Config.NumericUpDown1.Value))
        Assert.Single(Rows())
    End Sub

    <Fact>
    Public Sub IntervalBelowFiveSecondsIsRaisedToFive()
        Start("0,2,0,0,0,700,400")
        Assert.Equal(5D, OnUi(Function() Config.NumericUpDown1.Value))
        ' The raised 5-second value reaches the timer as 5 × 1000 = 5000 ms.
        Assert.Equal(5000, OnUi(Function() Form1.getTimerInterval()))
    End Sub

    <Fact>
    Public Sub SavingCleansCommasTabsAndLineBreaksFromCells()
        Start(Header, Entry(0, "one", "10.77.0.2"))
        ' The cell holds a comma, a tab and a CRLF, each of which would break the comma-separated,
        ' line-per-row settings file.
        OnUi(Sub() Config.ListView1.Items(0).SubItems(2).Text = "a,b" & vbTab & "c" & vbCrLf & "d")
        ' Ctrl+S on the list view triggers the save.
        Press(Function() Config.ListView1, Keys.Control Or Keys.S)
        ' The comma becomes "." and the tab and line break are dropped, so "a,b<tab>c<CRLF>d" is
        ' stored as "a.bcd".
        Assert.Equal(Entry(0, "a.bcd", "10.77.0.2"), Settings()(1))
        ' The cleaned text is also written back into the visible cell, not only into the file.
        Assert.Equal("a.bcd", OnUi(Function() Config.ListView1.Items(0).SubItems(2).Text))
    End Sub

    <Fact>
    Public Sub TrayIconBoxStepsThroughTickedIds()
        ' Only ids 1 and 3 are ticked, so the tray box may show only those.
        Start(Header, Entry(1, "one", "10.77.0.2"), Entry(0, "two", "10.77.0.3"), Entry(1, "three", "10.77.0.9"))
        Dim steps As Func(Of Decimal, Boolean, Decimal) = Function(from, up) OnUi(Function()
                                                                                  Config.NUD_Tray.Value = from
                                                                                  If up Then Config.NUD_Tray.UpButton() Else Config.NUD_Tray.DownButton()
                                                                                  Return Config.NUD_Tray.Value
                                                                              End Function)
        ' Going up from 1 skips unticked 2 and lands on 3. Up from 3 stays put, and up from 2
        ' moves to 3. Down from 3 jumps to 1, and down from 1 stays put.
        Assert.Equal({3D, 3D, 1D, 1D, 1D}, {steps(1, True), steps(3, True), steps(2, True), steps(3, False), steps(1, False)})
        OnUi(Sub()
                 Config.ListView1.Items(0).Checked = False
                 Config.ListView1.Items(2).Checked = False
             End Sub)
        ' Once no id is ticked, stepping up from 1 yields 0.
        Assert.Equal(0D, steps(1, True))
    End Sub

    <Fact>
    Public Sub CalculateRangeForWholeAndPartialMasks()
        Start(Header)
        ' Opening the scan-range dialog is what makes Config.AddEntries available to the helper
        ' below.
        OnUi(Sub() Config.ScanRangeToolStripMenuItem.PerformClick())
        Dim range As Func(Of Integer(), Integer(), String) = Function(mask, gateway) OnUi(Function()
                                                                                            Dim a As Global.Ping.AddEntries = Config.AddEntries
                                                                                            a.NUD_SM_4.Value = mask(3) : a.NUD_SM_3.Value = mask(2) : a.NUD_SM_2.Value = mask(1) : a.NUD_SM_1.Value = mask(0)
                                                                                            a.NUD_GW_1.Value = gateway(0) : a.NUD_GW_2.Value = gateway(1) : a.NUD_GW_3.Value = gateway(2) : a.NUD_GW_4.Value = gateway(3)
                                                                                            a.btnCalc.PerformClick()
                                                                                            Return String.Join(".", a.NUD_S_1.Value, a.NUD_S_2.Value, a.NUD_S_3.Value, a.NUD_S_4.Value) & "-" & String.Join(".", a.NUD_E_1.Value, a.NUD_E_2.Value, a.NUD_E_3.Value, a.NUD_E_4.Value)
                                                                                        End Function)
        ' With a /24 mask and gateway .2, the range covers .1 to .254, leaving out the network
        ' address .0 and the broadcast .255.
        Assert.Equal("10.77.0.1-10.77.0.254", range({255, 255, 255, 0}, {10, 77, 0, 2}))
        ' Mask 192 cuts the last octet into blocks of 64. Host 77 falls in the 64–127 block, so
        ' the usable hosts are .65 to .126.
        Assert.Equal("10.77.0.65-10.77.0.126", range({255, 255, 255, 192}, {10, 77, 0, 77}))
        Assert.Equal("10.77.0.1-10.77.255.254", range({255, 255, 0, 0}, {10, 77, 3, 2}))
    End Sub

    <Fact>
    Public Sub MaskOctetArrowsStepThroughMaskValues()
        Start(Header)
        OnUi(Sub() Config.ScanRangeToolStripMenuItem.PerformClick())
        Dim steps As Func(Of Decimal, Boolean, Decimal) = Function(from, up) OnUi(Function()
                                                                                  Config.AddEntries.NUD_SM_4.Value = from
                                                                                  If up Then Config.AddEntries.NUD_SM_4.UpButton() Else Config.AddEntries.NUD_SM_4.DownButton()
                                                                                  Return Config.AddEntries.NUD_SM_4.Value
                                                                              End Function)
        ' The arrows move between valid mask octets. Up from 128 gives 192, and up from 0 gives
        ' 128. Down from 255 gives 254. The ends 255-up and 0-down stay put. The non-mask value 7
        ' stepped up becomes 0.
        Assert.Equal({192D, 255D, 0D, 254D, 128D, 0D}, {steps(128, True), steps(255, True), steps(0, False), steps(255, False), steps(0, True), steps(7, True)})
    End Sub

    <Fact>
    Public Sub GetMacAddressReadsNameAndAddressFromNbtstatAndNothingForASilentHost()
        Neighbour("10.77.0.3")
        Start(Header)
        ' The result holds the host name at index 0 and the hardware address at index 1.
        Dim answer() As String = OnUi(Function() Config.GetMacAddress("10.77.0.3"))
        Assert.Equal("HOSTTWO", answer(0))
        ' The address comes back as six colon-separated, upper-case hex pairs.
        Assert.Matches("^([0-9A-F]{2}:){5}[0-9A-F]{2}$", answer(1))
        ' GetMAC returns the same address that GetMacAddress returned.
        Assert.Equal(answer(1), OnUi(Function() Config.GetMAC("10.77.0.3")))
        ' A host that does not answer gives Nothing from GetMacAddress, while GetMAC gives a
        ' string of six "00" pairs.
        Assert.Null(OnUi(Function() Config.GetMacAddress("10.77.0.9")))
        Assert.Equal("00:00:00:00:00:00", OnUi(Function() Config.GetMAC("10.77.0.9")))
    End Sub

    <Fact>
    Public Sub BroadcastAddressKeepsFullOctetsFillsEmptyOnesAndBlocksPartialOnes()
        ' Only CalculateBroadCastAddress is exercised here, so the other constructor arguments are
        ' left empty.
        Dim wol As New Global.Ping.WOLClass("", "", "", 9)
        ' An all-255 mask leaves the address unchanged.
        Assert.Equal("10.77.0.2", wol.CalculateBroadCastAddress("10.77.0.2", "255.255.255.255"))
        Assert.Equal("10.77.255.255", wol.CalculateBroadCastAddress("10.77.3.2", "255.255.0.0"))
        ' With a partial octet of 192, host 77 maps to 127, the top of its 64–127 block (77 Or
        ' 63).
        Assert.Equal("10.77.0.127", wol.CalculateBroadCastAddress("10.77.0.77", "255.255.255.192"))
    End Sub

    <Fact>
    Public Sub BadHardwareAddressSendsNoMagicPacket()
        Using listener As New UdpClient(New IPEndPoint(IPAddress.Loopback, 40011))
            ' A 3-second receive timeout turns "nothing arrived" into a SocketException.
            listener.Client.ReceiveTimeout = 3000
            ' One address has only five octets and the other has non-hex characters. Neither may
            ' produce a packet.
            For Each mac As String In {"00:11:22:33:44", "zz:11:22:33:44:55"}
                Call New Global.Ping.WOLClass("127.0.0.1", mac, "255.255.255.255", 40011).SendMagicPacket()
            Next
            ' Receive must time out, which proves neither bad address sent anything.
            Assert.Throws(Of SocketException)(Function() listener.Receive(Nothing))
        End Using
    End Sub
End Class
