''' <summary>
''' Runs inside the test command's network namespace, whose only neighbours are the test hosts
''' hostone (10.77.0.2, the gateway) and hosttwo (10.77.0.3).
''' </summary>
Public Class LanTests
    Private Const Header As String = "0,5,0,0,0,700,400"

    <Fact>
    Public Sub C13_AddFromArpAddsNamedNeighboursNotInTheListYet()
        Dim one As String = Neighbour("10.77.0.2"), two As String = Neighbour("10.77.0.3")
        Start(Header, Entry(0, "hostone", "10.77.0.2", "255.255.255.0", one))
        ClickLater(Function() Config.AddFromARPToolStripMenuItem)
        Answer("Yes")
        Assert.True(WaitFor(Function() Config.btnAdd.Enabled And Config.ListView1.Enabled))
        Assert.Equal({",1,hostone,10.77.0.2,255.255.255.0," & one & ",3389,,9,", ",2,hosttwo,10.77.0.3,255.255.255.0," & two & ",3389,,9"}, Rows())
    End Sub

    ''' <summary>
    ''' With no directory to query, the search must still re-enable its controls and add no rows.
    ''' </summary>
    <Fact>
    Public Sub C14_AddFromWorkgroupEndsCleanlyWithoutADirectory()
        Start(Header, Entry(0, "one", "10.77.0.2"))
        OnUi(Sub() Config.AddFromWorkgroupToolStripMenuItem.PerformClick())
        Assert.True(WaitFor(Function() Config.btnAdd.Enabled And Config.ListView1.Enabled And Config.AddFromARPToolStripMenuItem.Enabled))
        Assert.Single(Rows())
    End Sub

    <Fact>
    Public Sub C15_ScanRangeOfTheNicSubnetAddsItsHosts()
        Dim one As String = Neighbour("10.77.0.2"), two As String = Neighbour("10.77.0.3")
        Start(Header, Entry(0, "hostone", "10.77.0.2", "255.255.255.0", one))
        OnUi(Sub() Config.ScanRangeToolStripMenuItem.PerformClick())
        OnUi(Sub() Config.AddEntries.btnFill.PerformClick())
        Assert.Equal({"10.77.0.1", "10.77.0.254"}, OnUi(Function() {String.Join(".", Config.AddEntries.NUD_S_1.Value, Config.AddEntries.NUD_S_2.Value, Config.AddEntries.NUD_S_3.Value, Config.AddEntries.NUD_S_4.Value), String.Join(".", Config.AddEntries.NUD_E_1.Value, Config.AddEntries.NUD_E_2.Value, Config.AddEntries.NUD_E_3.Value, Config.AddEntries.NUD_E_4.Value)}))
        OnUi(Sub() Raise(Config.AddEntries.btnRun, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)))
        OnUi(Sub() Config.AddEntries.btnRun.PerformClick())
        Answer("Yes")
        Assert.True(WaitFor(Function() Config.AddEntries.btnRun.Text = "Scan" And Config.btnAdd.Enabled, 60))
        Assert.Equal({",1,hostone,10.77.0.2,255.255.255.0," & one & ",3389,,9,", ",2,hosttwo,10.77.0.3,255.255.255.0," & two & ",3389,,9"}, Rows())
    End Sub
End Class
