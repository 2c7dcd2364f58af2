Imports System.IO

''' <summary>
''' Each test restarts the program from a written settings file, works the Config window on the UI
''' thread, then checks the rows, the settings file and the numbered .rdp files. In a row string the
''' first cell is empty, the second is the row number and the eighth reads Yes when that row's .rdp
''' file exists.
''' </summary>
Public Class ConfigTests
    ''' <summary>
    ''' First settings line. As the tests show: field 0 is the tray selector's row, field 1 the ping
    ''' interval in seconds, fields 2 to 4 three view options, and fields 5 and 6 the window width
    ''' and height.
    ''' </summary>
    Private Const Header As String = "0,5,0,0,0,700,400"

    <Fact>
    Public Sub C1_AddFillsDefaultsAndRewritesSettings()
        Start(Header)
        OnUi(Sub()
                 Config.txtNetBios.Text = "two"
                 Config.txtIP.Text = "10.77.0.3"
                 Config.btnAdd.PerformClick()
             End Sub)
        Assert.Equal({",1,two,10.77.0.3,255.255.255.255,,3389,,9,"}, Rows())
        Assert.Equal(Entry(0, "two", "10.77.0.3"), Settings()(1))
        Assert.Equal("", OnUi(Function() Config.txtIP.Text))
    End Sub

    ''' <summary>
    ''' StartWithRdp({1}) writes 1.rdp, so row 1 starts with Yes, and the edit must rewrite that
    ''' file too.
    ''' </summary>
    <Fact>
    Public Sub C2_EditByDoubleClickAndEnterRewritesRowAndItsRdpFile()
        StartWithRdp({1}, Header, Entry(0, "one", "10.77.0.2"))
        SelectRows(0)
        ' Raise calls the protected handler directly, so no real mouse input is needed.
        OnUi(Sub() Raise(Config.ListView1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)))
        Assert.Equal("10.77.0.2", OnUi(Function() Config.txtIP.Text))
        OnUi(Sub() Config.txtIP.Text = "10.77.0.3")
        ' The RDP box is emptied, yet the row and the file still carry port 3389.
        OnUi(Sub() Config.txtRDP.Text = "")
        Press(Function() Config.txtIP, Keys.Enter)
        Assert.Equal({",1,one,10.77.0.3,255.255.255.255,,3389,Yes,9,"}, Rows())
        Assert.Equal("full address:s:10.77.0.3:3389", File.ReadAllLines(RdpFile(1))(0))
        Assert.Equal(Entry(0, "one", "10.77.0.3"), Settings()(1))
    End Sub

    ''' <summary>
    ''' Escape during an edit keeps the old row and gives back the Add button and the list.
    ''' </summary>
    <Fact>
    Public Sub C2_EscapeCancelsAnEdit()
        Start(Header, Entry(0, "one", "10.77.0.2"))
        SelectRows(0)
        OnUi(Sub() Config.EditToolStripMenuItem.PerformClick())
        OnUi(Sub() Config.txtIP.Text = "10.77.0.3")
        Press(Function() Config.txtIP, Keys.Escape)
        Assert.Equal({",1,one,10.77.0.2,255.255.255.255,,3389,,9,"}, Rows())
        Assert.True(OnUi(Function() Config.btnAdd.Visible And Config.ListView1.Enabled))
    End Sub

    ''' <summary>
    ''' Deleting row one renumbers two, three and four to 1, 2 and 3. Its 1.rdp is removed and 3.rdp
    ''' becomes 2.rdp; the unchanged content full address:s:3 shows the file was renamed, not
    ''' written again.
    ''' </summary>
    <Fact>
    Public Sub C3_DeleteKeyRemovesRowAndRdpFilesFollowTheirRows()
        StartWithRdp({1, 3}, Header, Entry(0, "one", "10.77.0.2"), Entry(0, "two", "10.77.0.3"), Entry(0, "three", "10.77.0.9"), Entry(0, "four", "10.77.0.4"))
        SelectRows(0)
        Press(Function() Config.ListView1, Keys.Delete)
        Assert.Equal({",1,two,10.77.0.3,255.255.255.255,,3389,,9,", ",2,three,10.77.0.9,255.255.255.255,,3389,Yes,9,", ",3,four,10.77.0.4,255.255.255.255,,3389,,9,"}, Rows())
        Assert.False(File.Exists(RdpFile(1)))
        Assert.Equal("full address:s:3", File.ReadAllText(RdpFile(2)).Trim())
        ' Removing rows two and four leaves three as row 1, and its file follows it to 1.rdp.
        SelectRows(0, 2)
        OnUi(Sub() Config.RemoveToolStripMenuItem.PerformClick())
        Assert.Equal({",1,three,10.77.0.9,255.255.255.255,,3389,Yes,9,"}, Rows())
        Assert.Equal("full address:s:3", File.ReadAllText(RdpFile(1)).Trim())
        SelectRows(0)
        OnUi(Sub() Config.RemoveToolStripMenuItem.PerformClick())
        Assert.Empty(Rows())
        Assert.False(File.Exists(RdpFile(1)))
    End Sub

    <Fact>
    Public Sub C4_TickingAnEntryGivesItATraySlotAndTheTrayIconEntry()
        Start(Header, Entry(0, "one", "10.77.0.2"), Entry(0, "local", "127.0.0.1"))
        OnUi(Sub() Config.ListView1.Items(1).Checked = True)
        Assert.True(WaitFor(Function() Form1.PingMenuStrip1.Available And Form1.PingMenuStrip1.Text = "local"))
        OnUi(Sub() Config.NUD_Tray.UpButton())
        Assert.Equal(2D, OnUi(Function() Config.NUD_Tray.Value))
        Assert.True(WaitFor(Function() IsGreen(Form1.Ping.Icon.ToBitmap())))
        Assert.Equal("2", Settings()(0).Split(","c)(0))
        OnUi(Sub() Config.ListView1.Items(1).Checked = False)
        Assert.True(WaitFor(Function() Not Form1.PingMenuStrip1.Available))
    End Sub

    ''' <summary>
    ''' Only three owns a file. After the send-to-top click with rows 0 and 2 selected, both are
    ''' ticked, the selector is on row 1, and the second tray strip shows three.
    ''' </summary>
    <Fact>
    Public Sub C4_CheckSelectedUncheckSelectedAndSendToTop()
        StartWithRdp({3}, Header, Entry(0, "one", "10.77.0.2"), Entry(0, "two", "10.77.0.3"), Entry(0, "three", "10.77.0.9"))
        SelectRows(0, 2)
        OnUi(Sub() Config.SendToTopToolStripMenuItem.PerformClick())
        Assert.Equal({True, False, True}, OnUi(Function() Config.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Checked).ToArray()))
        Assert.Equal(1D, OnUi(Function() Config.NUD_Tray.Value))
        Assert.True(WaitFor(Function() Form1.PingMenuStrip2.Available And Form1.PingMenuStrip2.Text = "three"))
        ' Moving three to the top renames 3.rdp to 1.rdp. The selector follows one from row 1 to
        ' row 2.
        SelectRows(2)
        OnUi(Sub() Config.SendToTopToolStripMenuItem.PerformClick())
        Assert.Equal({",1,three,10.77.0.9,255.255.255.255,,3389,Yes,9,", ",2,one,10.77.0.2,255.255.255.255,,3389,,9,", ",3,two,10.77.0.3,255.255.255.255,,3389,,9,"}, Rows())
        Assert.Equal("full address:s:3", File.ReadAllText(RdpFile(1)).Trim())
        Assert.Equal(2D, OnUi(Function() Config.NUD_Tray.Value))
        SelectRows(1)
        OnUi(Sub() Config.UncheckSelectedToolStripMenuItem.PerformClick())
        Assert.False(OnUi(Function() Config.ListView1.Items(1).Checked))
    End Sub

    ''' <summary>
    ''' Clicking column 2, the name column, sorts by name. amy becomes row 1 and zed row 2, zed's
    ''' file moves from 1.rdp to 2.rdp, and the settings file is rewritten in the new order.
    ''' </summary>
    <Fact>
    Public Sub C5_ColumnClickSortsRenumbersAndMovesRdpFiles()
        StartWithRdp({1}, Header, Entry(0, "zed", "10.77.0.2"))
        OnUi(Sub()
                 Config.txtNetBios.Text = "amy"
                 Config.txtIP.Text = "10.77.0.3"
                 Config.btnAdd.PerformClick()
             End Sub)
        OnUi(Sub() Raise(Config.ListView1, "OnColumnClick", New ColumnClickEventArgs(2)))
        Assert.Equal({",1,amy,10.77.0.3,255.255.255.255,,3389,,9,", ",2,zed,10.77.0.2,255.255.255.255,,3389,Yes,9,"}, Rows())
        Assert.Equal("full address:s:1", File.ReadAllText(RdpFile(2)).Trim())
        Assert.False(File.Exists(RdpFile(1)))
        Assert.Equal(Entry(0, "amy", "10.77.0.3"), Settings()(1))
    End Sub

    ''' <summary>
    ''' Header field 0 is 2, so the selector starts on two; two and three are ticked and three owns
    ''' 3.rdp.
    ''' </summary>
    <Fact>
    Public Sub C6_DragMovesAnEntryAboveTheRowItIsDroppedOn()
        StartWithRdp({3}, "2,5,0,0,0,700,400", Entry(0, "one", "10.77.0.2"), Entry(1, "two", "10.77.0.3"), Entry(1, "three", "10.77.0.9"))
        SelectRows(2)
        OnUi(Sub()
                 ' DragEventArgs takes screen coordinates, so the point just inside row 0 is
                 ' converted with PointToScreen.
                 Dim target As Point = Config.ListView1.PointToScreen(Config.ListView1.Items(0).Bounds.Location + New Size(5, 3))
                 Dim data As New DataObject("System.Windows.Forms.ListViewItem()", {Config.ListView1.Items(2)})
                 Raise(Config.ListView1, "OnDragDrop", New DragEventArgs(data, 0, target.X, target.Y, DragDropEffects.Move, DragDropEffects.Move))
             End Sub)
        ' three lands above the row it was dropped on and keeps its tick. Its file becomes 1.rdp,
        ' and the selector follows two from row 2 to row 3.
        Assert.Equal({",1,three,10.77.0.9,255.255.255.255,,3389,Yes,9,", ",2,one,10.77.0.2,255.255.255.255,,3389,,9,", ",3,two,10.77.0.3,255.255.255.255,,3389,,9,"}, Rows())
        Assert.True(OnUi(Function() Config.ListView1.Items(0).Checked))
        Assert.Equal("full address:s:3", File.ReadAllText(RdpFile(1)).Trim())
        Assert.Equal(3D, OnUi(Function() Config.NUD_Tray.Value))
    End Sub

    <Fact>
    Public Sub C7_PingAllColoursEveryRowAndCtrlRResetsThem()
        Start(Header, Entry(0, "local", "127.0.0.1"), Entry(0, "nobody", "10.77.0.9"))
        Press(Function() Config.ListView1, Keys.Control Or Keys.P)
        Assert.Equal(Color.LightGreen, RowColour(0))
        Assert.Equal(Color.LightCoral, RowColour(1))
        Press(Function() Config.ListView1, Keys.Control Or Keys.R)
        Assert.Equal(Color.White, RowColour(0))
        Assert.Equal(Color.White, RowColour(1))
    End Sub

    ''' <summary>
    ''' The first five fields become 0,7,1,1,1. Start(Settings()) restarts from exactly those lines,
    ''' and the 7 second interval returns as Form1's 7000 ms timer.
    ''' </summary>
    <Fact>
    Public Sub C16_IntervalAndViewSettingsAreKeptAcrossARestart()
        Start(Header, Entry(0, "one", "10.77.0.2"))
        OnUi(Sub() Config.NumericUpDown1.Value = 7)
        OnUi(Sub() Config.AlwaysOnTopToolStripMenuItem.PerformClick())
        ' This item is worked through OnMouseDown rather than PerformClick.
        OnUi(Sub() Raise(Config.HideLowerPanelToolStripMenuItem, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
        Assert.False(OnUi(Function() Config.Panel1.Visible))
        OnUi(Sub() Config.ConfigOnOpenToolStripMenuItem.PerformClick())
        Assert.Equal({"0", "7", "1", "1", "1"}, Settings()(0).Split(","c).Take(5).ToArray())
        Start(Settings())
        Assert.Equal(7D, OnUi(Function() Config.NumericUpDown1.Value))
        Assert.Equal(7000, OnUi(Function() Form1.getTimerInterval()))
        Assert.True(OnUi(Function() Config.TopMost And Config.HideLowerPanelToolStripMenuItem.Checked And Not Config.Visible))
    End Sub

    ''' <summary>
    ''' DeleteValue with throwOnMissingValue False clears any old Run value without failing when
    ''' none exists. The first click writes the executable path under the product name; the second
    ''' click removes it, so GetValue gives Nothing.
    ''' </summary>
    <Fact>
    Public Sub C16_RunOnStartupWritesAndRemovesTheRunValue()
        Start(Header)
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
            key.DeleteValue(Application.ProductName, False)
        End Using
        Dim run As Func(Of Object) = Function()
                                         Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
                                             Return key.GetValue(Application.ProductName)
                                         End Using
                                     End Function
        OnUi(Sub() Config.RunOnStartupToolStripMenuItem.PerformClick())
        Assert.Equal(Application.ExecutablePath, run())
        Assert.True(OnUi(Function() Config.RunOnStartupToolStripMenuItem.Checked))
        OnUi(Sub() Config.RunOnStartupToolStripMenuItem.PerformClick())
        Assert.Null(run())
    End Sub

    ''' <summary>
    ''' Ctrl+W sets width to the sum of the column widths plus 40, and height to 17 per row plus
    ''' 170. Four rows give 4 × 17 + 170 = 238, and both values are saved as fields 5 and 6.
    ''' </summary>
    <Fact>
    Public Sub C16_FitWindowSizesToColumnsAndRows()
        Start(Header, Entry(0, "one", "10.77.0.2"), Entry(0, "two", "10.77.0.3"), Entry(0, "three", "10.77.0.9"), Entry(0, "four", "10.77.0.4"))
        Press(Function() Config.ListView1, Keys.Control Or Keys.W)
        Dim columns As Integer = OnUi(Function() Config.ListView1.Columns.Cast(Of ColumnHeader).Sum(Function(c) c.Width))
        Assert.Equal(columns + 40, OnUi(Function() Config.Width))
        Assert.Equal(4 * 17 + 170, OnUi(Function() Config.Height))
        Assert.Equal({CStr(columns + 40), "238"}, Settings()(0).Split(","c).Skip(5).ToArray())
    End Sub

    ''' <summary>
    ''' How_To is closed and opened again to check that a closed form can be shown a second time.
    ''' </summary>
    <Fact>
    Public Sub C17_HelpOpensAboutAndHowTo()
        Start(Header)
        OnUi(Sub() Config.AboutToolStripMenuItem.PerformClick())
        Assert.True(OnUi(Function() Global.Ping.My.MyProject.Forms.AboutBox1.Visible))
        OnUi(Sub() Config.HowToToolStripMenuItem.PerformClick())
        Assert.True(OnUi(Function() Global.Ping.My.MyProject.Forms.How_To.Visible))
        OnUi(Sub() Global.Ping.My.MyProject.Forms.How_To.Close())
        OnUi(Sub() Config.HowToToolStripMenuItem.PerformClick())
        Assert.True(OnUi(Function() Global.Ping.My.MyProject.Forms.How_To.Visible))
    End Sub
End Class

Public Class ConfigFileTests
    Private Const Header As String = "0,5,0,0,0,700,400"

    ''' <summary>
    ''' The copy is a tab-separated table with a header. Each line ends in a tab and CRLF, and the
    ''' tick, row number and .rdp flag are left out.
    ''' </summary>
    <Fact>
    Public Sub C11_CopyAndPasteRowsThroughTheClipboard()
        Start(Header, Entry(0, "one", "10.77.0.2", mac:="aa:bb:cc:dd:ee:ff"), Entry(0, "two", "10.77.0.3"))
        OnUi(Sub() Config.CopyAsTableToolStripMenuItem.PerformClick())
        Assert.Equal("Name	IP/Host	Mask	MAC	RDP #	WoL #	" & vbCrLf & "one	10.77.0.2	255.255.255.255	aa:bb:cc:dd:ee:ff	3389	9	" & vbCrLf & "two	10.77.0.3	255.255.255.255		3389	9	" & vbCrLf, OnUi(Function() Clipboard.GetText()))
        SelectRows(0, 1)
        ' Ctrl+C then Ctrl+V appends copies of both selected rows as rows 3 and 4. A pasted row
        ' ends at the WoL cell, with no empty last cell.
        Press(Function() Config.ListView1, Keys.Control Or Keys.C)
        Press(Function() Config.ListView1, Keys.Control Or Keys.V)
        Assert.Equal({",3,one,10.77.0.2,255.255.255.255,aa:bb:cc:dd:ee:ff,3389,,9", ",4,two,10.77.0.3,255.255.255.255,,3389,,9"}, Rows().Skip(2).ToArray())
        Press(Function() Config.ListView1, Keys.Control Or Keys.A)
        Assert.Equal(4, OnUi(Function() Config.ListView1.SelectedItems.Count))
    End Sub

    ''' <summary>
    ''' The file dialogs block the UI thread, so the item is clicked through ClickLater and the
    ''' dialog is answered from the test thread.
    ''' </summary>
    <Fact>
    Public Sub C12_ExportThenImportCsvBringsTheRowsBack()
        Dim csv As String = Path.Combine(Folder, "hosts.csv")
        Start(Header, Entry(0, "one", "10.77.0.2", mac:="aa:bb:cc:dd:ee:ff", wol:="7"))
        ClickLater(Function() Config.ExportCSVToolStripMenuItem)
        AnswerFileDialog(csv, "Save")
        Assert.True(WaitFor(Function() File.Exists(csv) AndAlso File.ReadAllLines(csv).Length = 2))
        Assert.Equal({"Name,IP/Host,Mask,MAC,RDP #,WoL #,", "one,10.77.0.2,255.255.255.255,aa:bb:cc:dd:ee:ff,3389,7"}, File.ReadAllLines(csv))
        ' Start deletes every .csv in the folder, so the exported text is kept in memory and
        ' written back after the restart.
        Dim exported As String = File.ReadAllText(csv)
        Start(Header)
        File.WriteAllText(csv, exported)
        ClickLater(Function() Config.ImportCSVToolStripMenuItem)
        AnswerFileDialog(csv, "Open")
        Assert.True(WaitFor(Function() Config.ListView1.Items.Count = 1))
        Assert.Equal({",1,one,10.77.0.2,255.255.255.255,aa:bb:cc:dd:ee:ff,3389,,7"}, Rows())
        Press(Function() Config.ListView1, Keys.Control Or Keys.S)
        Assert.Equal(Entry(0, "one", "10.77.0.2", mac:="aa:bb:cc:dd:ee:ff", wol:="7"), Settings()(1))
    End Sub

    ''' <summary>
    ''' Runs the built executable under mono as its own process, from a three-field header and a row
    ''' that stops after the RDP port. Two xdotool clicks work its menu, and the process must end
    ''' within 20 seconds. Afterwards the header has seven fields and the row is written in full,
    ''' with WoL port 9 filled in.
    ''' </summary>
    <Fact>
    Public Sub T9_ExitFromTheConfigMenuSavesEntriesAndEndsTheRunningProgram()
        [Stop]()
        File.WriteAllText(SettingsFile, "0,5,0" & vbCrLf & "0,,one,10.77.0.2,255.255.255.255,,3389,")
        Using program As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Folder, "Ping.exe") & """") With {.UseShellExecute = False})
            ' search --sync waits for a visible window titled exactly Ping; the output lists one
            ' id per line and the last is used.
            Dim window As String = Xdotool("search --sync --onlyvisible --name ^Ping$").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Last()
            Xdotool("mousemove --window " & window & " 33 14 click 1")
            Xdotool("mousemove --window " & window & " 62 236 click 1")
            Assert.True(program.WaitForExit(20000))
        End Using
        Assert.Equal(7, Settings()(0).Split(","c).Length)
        Assert.Equal(Entry(0, "one", "10.77.0.2"), Settings()(1))
    End Sub

    ''' <summary>
    ''' Reads all output before waiting for exit, then pauses 300 ms so the window can react before
    ''' the next command.
    ''' </summary>
    Private Function Xdotool(ByVal arguments As String) As String
        Using run As Process = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output As String = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
            Threading.Thread.Sleep(300)
            Return output
        End Using
    End Function
End Class
