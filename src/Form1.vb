' Runs a tray application that pings the chosen hosts on a timer and shows each host's state in
' three places: as an image on its tray menu item, in the tray icon, and as a colour in the Config
' window's list. Form1_Load reads or creates the settings file. setPingMenuItems then copies rows
' from Config.fIOFillEnt into fileIn, picks the visible rows and asks for a PingThread rebuild. On
' each timer period, Tick moves to the UI thread, reads pinger.getResults and repaints the menu
' and tray, then AccessControl either rebuilds pinger or colours the list. The Pause item's text
' doubles as the paused flag, and per-host items wake, open, shut down or restart a visible entry
' by its 1-based slot.
Imports System.DirectoryServices
Imports System.IO
Imports System.Threading
Imports System.Threading.Timer
Imports System.Reflection

Public Class Form1
    Dim oRead As StreamReader
    Dim owrite As StreamWriter
    ''' <summary>
    ''' ANSI system-directory call; Form1_Load hands it a 255-space buffer and trims the result
    ''' afterwards.
    ''' </summary>
    Public Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    ''' <summary>
    ''' System directory path with padding removed; Shutdown, Restart and the local power items run
    ''' shutdown.exe from here.
    ''' </summary>
    Dim sSystemRoot As String
    Dim ret As Long
    ''' <summary>
    ''' First two characters of the system directory, e.g. "C:".
    ''' </summary>
    Dim MainDrive As String
    ''' <summary>
    ''' Executable name without folder or extension; it prefixes the settings file in the startup
    ''' folder, e.g. Ping_settings2.
    ''' </summary>
    Dim exeName As String
    Dim aliveIMG As System.Drawing.Image
    Dim deadIMG As System.Drawing.Image
    Dim pauseIMG As System.Drawing.Image
    Dim resumeIMG As System.Drawing.Image
    ''' <summary>
    ''' The resource streams are not closed, since a Bitmap or Icon built from a stream may keep
    ''' reading it.
    ''' </summary>
    Private _deletepng, _pluspng, _icoplus, _icodel, _pause, _resume As Stream
    Private _icoplus1, _icodel1 As Icon
    Private _assembly As Assembly
    ''' <summary>
    ''' 1-based fileIn row whose result sets the tray icon; Tick compares it with visibleEntries(i)
    ''' + 1.
    ''' </summary>
    Dim trayDefault As Integer
    Public Timer1 As Threading.Timer
    ''' <summary>
    ''' Poll period in milliseconds; setPingMenuItems sets it from seconds, and Tick doubles the
    ''' running period while the network is down.
    ''' </summary>
    Dim timerInterval As Integer = 5000
    ''' <summary>
    ''' Entry rows as string arrays; after the settings row is removed, field 0 is the visible flag,
    ''' 2 the menu label and 3 the host that is pinged.
    ''' </summary>
    Dim fileIn As New List(Of String())
    Dim numberEntries As Integer = 0
    ''' <summary>
    ''' fileIn indexes of rows whose flag is 1, in file order; position i here matches
    ''' PingMenuStrip(i + 1) and results(i).
    ''' </summary>
    Dim visibleEntries As New List(Of Integer)
    Public Config As Config
    Dim launchConfig As Boolean = False
    ''' <summary>
    ''' Set when entries or settings change; the next AccessControl replaces pinger and clears the
    ''' flag only if that succeeds.
    ''' </summary>
    Dim rebuildThreads As Boolean = False
    ''' <summary>
    ''' Per menu slot, 1 after an up result and -1 after a down result, written by Tick.
    ''' </summary>
    Dim timerResults(5) As Integer
    ''' <summary>
    ''' Latest results from pinger, one per host in the order AccessControl built its list, so index
    ''' i belongs to visibleEntries(i).
    ''' </summary>
    Dim results() As Boolean
    ''' <summary>
    ''' Created empty so pauseTimer and startTimer can call setTimer before the first rebuild;
    ''' AccessControl replaces it.
    ''' </summary>
    Public pinger As New PingThread
    ''' <summary>
    ''' Lets setPingMenuItems build pinger directly only on its first call; later calls leave the
    ''' rebuild to Tick.
    ''' </summary>
    Dim buildStart As Boolean = False
    ''' <summary>
    ''' Used by the closing loop in form1_FormClosing to wait 500 ms after Application.Exit.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)


    'shutdown 
    Public Declare Auto Function InitiateSystemShutdown Lib "advapi32.dll" ( _
                                ByVal lpMachineName As String, _
                                ByVal lpMessage As String, _
                                ByVal dwTimeout As UInteger, _
                                ByVal bForceAppsClosed As Boolean, _
                                ByVal bRebootAfterShutdown As Boolean) As Boolean

    ' sleep, hibernate
    Public Declare Function SetSuspendState Lib "powrprof.dll" (ByVal Hibernate As Boolean, ByVal ForceCritical As Boolean, ByVal DisableWakeEvent As Boolean) As Boolean

#Region "Form1"
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A Threading.Timer fires Tick on a thread-pool thread, not the UI thread. This is why
        ' Tick and AccessControl marshal through Invoke. Due time and period both start at 5000 ms.
        Timer1 = New Threading.Timer(AddressOf Tick, Nothing, timerInterval, timerInterval)
        ' Tray icons and menu images all come from resources embedded in this assembly.
        _assembly = Assembly.GetExecutingAssembly
        _deletepng = _assembly.GetManifestResourceStream("Ping.delete.png")
        _pluspng = _assembly.GetManifestResourceStream("Ping.plus.png")
        _icoplus = _assembly.GetManifestResourceStream("Ping.plus.ico")
        _icodel = _assembly.GetManifestResourceStream("Ping.delete.ico")
        _icoplus1 = New Icon(_icoplus)
        _icodel1 = New Icon(_icodel)
        _pause = _assembly.GetManifestResourceStream("Ping.time_delete.png")
        _resume = _assembly.GetManifestResourceStream("Ping.time_go.png")
        aliveIMG = New System.Drawing.Bitmap(_pluspng)
        deadIMG = New System.Drawing.Bitmap(_deletepng)
        pauseIMG = New System.Drawing.Bitmap(_pause)
        resumeIMG = New System.Drawing.Bitmap(_resume)
        Dim iLen As Integer
        ' Derives exeName from the assembly path, e.g. StartupPath "C:\Tools" (8 chars) and
        ' Location "C:\Tools\Ping.exe" give Mid from 10, "Ping.exe", then "Ping" after dropping 4
        ' characters; a drive root such as "C:\" is treated as length 2 so its separator is not
        ' skipped twice.
        iLen = Len(Application.StartupPath)
        If iLen = 3 Then
            iLen = 2
        End If
        exeName = Assembly.GetExecutingAssembly.Location
        exeName = Mid$(exeName, iLen + 2)
        iLen = Len(exeName)
        exeName = Mid$(exeName, 1, iLen - 4)
        ' The API writes the path into the padded buffer; removing the spaces and then the last
        ' remaining character leaves just the path, e.g. C:\Windows\System32 without the
        ' terminator after it.
        sSystemRoot = Space(255)
        ret = GetSystemDirectory(sSystemRoot, 255)
        MainDrive = Mid$(sSystemRoot, 1, 2)
        sSystemRoot = Replace$(sSystemRoot, " ", "")
        sSystemRoot = Mid(sSystemRoot, 1, Len(sSystemRoot) - 1)
        ' Showing Config creates its window and controls, which setPingMenuItems and Tick use at
        ' once; it is hidden again straight away until the user or launchConfig brings it up.
        Config = New Config
        Config.Show()
        Config.Visible = False
        Config.Enabled = True
        Config.Activate()

        Dim tempEntries() As String

        If My.Computer.FileSystem.FileExists(Application.StartupPath & "\" & exeName & "_settings2") Then
            Try
                oRead = File.OpenText(Application.StartupPath & "\" & exeName & "_settings2")
                ' Only the first line is read, split on commas to count its fields.
                tempEntries = oRead.ReadLine.Split(",")
                oRead.Close()
                ' When that first line has as many fields as ListView1 has columns, it is an entry
                ' row rather than the settings row, and updateFile brings the last line to the
                ' top.
                If tempEntries.Length = Config.ListView1.Columns.Count Then
                    updateFile()
                End If


            Catch ex As Exception
            Finally
                If oRead IsNot Nothing Then oRead.Close()
            End Try

        Else
            ' A missing settings file is created with one three-value line and given normal
            ' attributes.
            owrite = File.CreateText(Application.StartupPath & "\" & exeName & "_settings2")
            File.SetAttributes(Application.StartupPath & "\" & exeName & "_settings2", FileAttributes.Normal)
            owrite.Write("0,5,0")
            owrite.Close()
        End If

        ' With the file in place, entries are loaded and polling starts; otherwise the timer stops
        ' and every host item and the Pause item are hidden.
        If My.Computer.FileSystem.FileExists(Application.StartupPath & "\" & exeName & "_settings2") Then
            startTimer()
            setPingMenuItems()
        Else
            pauseTimer()
            ToolStripSeparator2.Visible = False
            PauseToolStripMenuItem.Enabled = False
            PingMenuStrip1.Visible = False
            PingMenuStrip2.Visible = False
            PingMenuStrip3.Visible = False
            PingMenuStrip4.Visible = False
            PingMenuStrip5.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Rotates the settings file so its last line comes first: lines A, B, C are rewritten as C, A,
    ''' B, with no newline after the final line. The first loop only keeps lines(Length - 1), which
    ''' it reaches when the file has two or more lines, and any I/O error is swallowed.
    ''' </summary>
    Public Sub updateFile()
        Try
            Dim returnString As String = ""

            Dim lines() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\" & exeName & "_settings2")
            For i As Integer = 1 To lines.Length - 1
                If i = lines.Length - 1 Then
                    returnString = lines(i)
                End If
            Next
            ' False overwrites rather than appends; all lines were read into memory first, so the
            ' same file can be rewritten in place.
            Using sw As StreamWriter = New StreamWriter(Application.StartupPath & "\" & exeName & "_settings2", False)

                sw.WriteLine(returnString)
                For i = 0 To lines.Length - 2
                    If i = lines.Length - 2 Then
                        sw.Write(lines(i))
                    Else
                        sw.WriteLine(lines(i))
                    End If

                Next
                sw.Close()
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reloads entries from Config and rebuilds the tray menu. Row 0 of Config.fIOFillEnt holds
    ''' tray default, interval in seconds and the launch flag, and the other rows are hosts; e.g. a
    ''' row 2,10,0 gives trayDefault 2, timerInterval 10000 ms and launchConfig False.
    ''' </summary>
    Public Sub setPingMenuItems()

        fileIn = Config.fIOFillEnt
        ' The string field is converted for the multiplication, e.g. "10" becomes 10000 ms.
        timerInterval = (fileIn(0)(1)) * 1000
        trayDefault = fileIn(0)(0)
        launchConfig = fileIn(0)(2)
        If launchConfig = 0 Then
            Config.ConfigOnOpenToolStripMenuItem.Checked = False
        End If
        ' Removing the settings row makes fileIn index i the i-th entry, which is why trayDefault
        ' is compared as index + 1.
        fileIn.RemoveAt(0)
        numberEntries = fileIn.Count
        visibleEntries.Clear()
        For i As Integer = 0 To numberEntries - 1
            ' The string flag is compared with 1, so only a field of "1" marks an entry as shown
            ' and pinged.
            If fileIn(i)(0) = 1 Then
                visibleEntries.Add(i)
            End If
        Next
        ' Any reload forces a new PingThread so it pings the current host list at the current
        ' interval.
        rebuildThreads = True
        If buildStart <> True Then
            AccessControl()
            buildStart = True
        End If
        If visibleEntries.Count = 0 Then
            PauseToolStripMenuItem.Enabled = False
            ToolStripSeparator2.Visible = False
        Else
            ToolStripSeparator2.Visible = True
            PauseToolStripMenuItem.Visible = True
            PauseToolStripMenuItem.Enabled = True
        End If


        ' Only the first five visible entries get a menu item; Case Else treats more than five
        ' like 5, and the extra visible entries are still pinged but have no item.
        Select Case visibleEntries.Count
            Case 0
                PingMenuStrip1.Visible = False
                PingMenuStrip2.Visible = False
                PingMenuStrip3.Visible = False
                PingMenuStrip4.Visible = False
                PingMenuStrip5.Visible = False
                pauseTimer()

            Case 1
                PingMenuStrip1.Visible = True
                PingMenuStrip2.Visible = False
                PingMenuStrip3.Visible = False
                PingMenuStrip4.Visible = False
                PingMenuStrip5.Visible = False
                startTimer()
                PingMenuStrip1.Text = fileIn(visibleEntries(0))(2)
                If System.IO.File.Exists(Application.StartupPath & "\" & visibleEntries(0).ToString & ".rdp") Then
                    RDPToolStripMenuItem1.Enabled = False
                End If

            Case 2
                PingMenuStrip1.Visible = True
                PingMenuStrip2.Visible = True
                PingMenuStrip3.Visible = False
                PingMenuStrip4.Visible = False
                PingMenuStrip5.Visible = False
                startTimer()
                PingMenuStrip1.Text = fileIn(visibleEntries(0))(2)
                PingMenuStrip2.Text = fileIn(visibleEntries(1))(2)
            Case 3
                PingMenuStrip1.Visible = True
                PingMenuStrip2.Visible = True
                PingMenuStrip3.Visible = True
                PingMenuStrip4.Visible = False
                PingMenuStrip5.Visible = False
                startTimer()
                PingMenuStrip1.Text = fileIn(visibleEntries(0))(2)
                PingMenuStrip2.Text = fileIn(visibleEntries(1))(2)
                PingMenuStrip3.Text = fileIn(visibleEntries(2))(2)
            Case 4
                PingMenuStrip1.Visible = True
                PingMenuStrip2.Visible = True
                PingMenuStrip3.Visible = True
                PingMenuStrip4.Visible = True
                PingMenuStrip5.Visible = False
                startTimer()
                PingMenuStrip1.Text = fileIn(visibleEntries(0))(2)
                PingMenuStrip2.Text = fileIn(visibleEntries(1))(2)
                PingMenuStrip3.Text = fileIn(visibleEntries(2))(2)
                PingMenuStrip4.Text = fileIn(visibleEntries(3))(2)
            Case 5
                PingMenuStrip1.Visible = True
                PingMenuStrip2.Visible = True
                PingMenuStrip3.Visible = True
                PingMenuStrip4.Visible = True
                PingMenuStrip5.Visible = True
                startTimer()
                PingMenuStrip1.Text = fileIn(visibleEntries(0))(2)
                PingMenuStrip2.Text = fileIn(visibleEntries(1))(2)
                PingMenuStrip3.Text = fileIn(visibleEntries(2))(2)
                PingMenuStrip4.Text = fileIn(visibleEntries(3))(2)
                PingMenuStrip5.Text = fileIn(visibleEntries(4))(2)
            Case Else
                PingMenuStrip1.Visible = True
                PingMenuStrip2.Visible = True
                PingMenuStrip3.Visible = True
                PingMenuStrip4.Visible = True
                PingMenuStrip5.Visible = True
                startTimer()
                PingMenuStrip1.Text = fileIn(visibleEntries(0))(2)
                PingMenuStrip2.Text = fileIn(visibleEntries(1))(2)
                PingMenuStrip3.Text = fileIn(visibleEntries(2))(2)
                PingMenuStrip4.Text = fileIn(visibleEntries(3))(2)
                PingMenuStrip5.Text = fileIn(visibleEntries(4))(2)
        End Select
        ' launchConfig False (third settings field 0) brings the Config window up, restoring it if
        ' minimized.
        If Not launchConfig Then
            Config.Visible = True
            If Config.WindowState = FormWindowState.Minimized Then
                Config.WindowState = FormWindowState.Normal
            End If
            Config.BringToFront()
            Config.Focus()
        End If


    End Sub
    Public Sub setDefaultTray(ByVal tray As Integer)
        trayDefault = tray
    End Sub
    ''' <summary>
    ''' Timeout.Infinite for both values stops the timer until startTimer runs.
    ''' </summary>
    Sub pauseTimer()

        Timer1.Change(Timeout.Infinite, Timeout.Infinite)
        pinger.setTimer(0)

    End Sub
    ''' <summary>
    ''' Starts or restarts Timer1 with due time and period both timerInterval and gives pinger the
    ''' same period; Tick calls it every tick, so each call also pushes the next tick a full period
    ''' away.
    ''' </summary>
    Sub startTimer()
        Timer1.Change(timerInterval, timerInterval)
        pinger.setTimer(timerInterval)
    End Sub
    ''' <summary>
    ''' Stores new values without touching Timer1; the interval takes effect at Tick's next
    ''' startTimer, and rebuildThreads makes that tick rebuild pinger.
    ''' </summary>
    Public Sub setSettings(ByVal tray As Integer, ByVal timer As Integer)
        trayDefault = tray
        timerInterval = timer
        rebuildThreads = True
    End Sub
    ''' <summary>
    ''' Applies a new interval at once to both Timer1 and pinger.
    ''' </summary>
    Public Sub SetTimerInterval(ByVal timerInt As Integer)
        timerInterval = timerInt
        Timer1.Change(timerInt, timerInt)
        pinger.setTimer(timerInt)
    End Sub
    Public Function getTimerInterval() As Integer
        Return timerInterval
    End Function
#End Region
#Region "Context Menu"
    ''' <summary>
    ''' Strips spaces, tabs and double quotes so a field can be put into a command line as one
    ''' argument, e.g. "my pc" with quotes becomes mypc; Nothing gives "".
    ''' </summary>
    Private Function CleanHost(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace(" ", "").Replace(ControlChars.Tab, "").Replace("""", "")
    End Function
    ''' <summary>
    ''' Maps a 1-based slot among visible rows to a fileIn index. With flags 1, 0, 1 and slot 2,
    ''' Counter reaches 2 at i = 2, so row 2 is used. The row's wake data is then sent from three
    ''' threads at once.
    ''' </summary>
    Public Sub WoL(ByVal index As Integer)

        Dim Counter As Integer = 0
        For i As Integer = 0 To fileIn.Count - 1
            If fileIn(i)(0) = 1 Then
                Counter += 1
            End If
            If Counter = index Then
                index = i
                Exit For
            End If
        Next

        ' Fields 3, 5, 4 and 8 of the row go to WOLClass in that order.
        Dim myWoL = New WOLClass(fileIn(index)(3), fileIn(index)(5), fileIn(index)(4), fileIn(index)(8))

        ' Each of the three threads runs SendMagicPacket on the same WOLClass instance; none is
        ' joined, so WoL returns at once.
        Dim thread1 As Threading.Thread = _
            New Threading.Thread(AddressOf myWoL.SendMagicPacket)
        Dim thread2 As Threading.Thread = _
            New Threading.Thread(AddressOf myWoL.SendMagicPacket)
        Dim thread3 As Threading.Thread = _
            New Threading.Thread(AddressOf myWoL.SendMagicPacket)

        thread1.Start()
        thread2.Start()
        thread3.Start()

    End Sub
    ''' <summary>
    ''' Maps the slot to a fileIn row as WoL does, then opens a remote desktop session to it; any
    ''' failure to start the process is ignored.
    ''' </summary>
    Public Sub RemoteDesktop(ByVal index As Integer)
        Dim Counter As Integer = 0
        For i As Integer = 0 To fileIn.Count - 1
            If fileIn(i)(0) = 1 Then
                Counter += 1
            End If
            If Counter = index Then
                index = i
                Exit For
            End If
        Next
        Try
            ' A file named after the row's 1-based number, e.g. 3.rdp for fileIn index 2, is
            ' opened with its associated program in place of the host fields.
            If System.IO.File.Exists(Application.StartupPath & "\" & (index + 1).ToString & ".rdp") Then
                Process.Start(Application.StartupPath & "\" & (index + 1).ToString & ".rdp")
            Else
                ' Host from field 3 and port from field 6, e.g. pc1 and 3389 give mstsc
                ' /v:pc1:3389.
                Process.Start("mstsc", "/v:" & CleanHost(fileIn(index)(3)) & ":" & CleanHost(fileIn(index)(6)))
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Maps the slot like WoL, then asks the machines named in fields 2 and 3 of the row to shut
    ''' down. Each is given as a UNC name, with a 2-second warning, applications not forced closed
    ''' and no reboot.
    ''' </summary>
    Public Sub Shutdown(ByVal index As Integer)
        Dim Counter As Integer = 0
        For i As Integer = 0 To fileIn.Count - 1
            If fileIn(i)(0) = 1 Then
                Counter += 1
            End If
            If Counter = index Then
                index = i
                Exit For
            End If
        Next
        Try
            InitiateSystemShutdown("\\" & fileIn(index)(2), "Ping", 2, False, False)
            InitiateSystemShutdown("\\" & fileIn(index)(3), "Ping", 2, False, False)
        Catch ex As Exception
            Shell(sSystemRoot & "\shutdown.exe -t 00 -s -m " & CleanHost(fileIn(index)(2)), AppWinStyle.Hide)
            Shell(sSystemRoot & "\shutdown.exe -t 00 -s -m " & CleanHost(fileIn(index)(3)), AppWinStyle.Hide)
        End Try
    End Sub
    ''' <summary>
    ''' Same as Shutdown but with the reboot argument True and -r in the shutdown.exe fallback.
    ''' </summary>
    Public Sub Restart(ByVal index As Integer)
        Dim Counter As Integer = 0
        For i As Integer = 0 To fileIn.Count - 1
            If fileIn(i)(0) = 1 Then
                Counter += 1
            End If
            If Counter = index Then
                index = i
                Exit For
            End If
        Next
        Try
            InitiateSystemShutdown("\\" & fileIn(index)(2), "Ping", 2, False, True)
            InitiateSystemShutdown("\\" & fileIn(index)(3), "Ping", 2, False, True)
        Catch ex As Exception
            Shell(sSystemRoot & "\shutdown.exe -t 00 -r -m " & CleanHost(fileIn(index)(2)), AppWinStyle.Hide)
            Shell(sSystemRoot & "\shutdown.exe -t 00 -r -m " & CleanHost(fileIn(index)(3)), AppWinStyle.Hide)
        End Try
    End Sub
#End Region
#Region "Timer Tick"
    ''' <summary>
    ''' Runs on the UI thread: from another thread it re-invokes itself through Invoke and waits.
    ''' With rebuildThreads set it replaces pinger with one built from the visible hosts; otherwise
    ''' it colours subitem 1 of each visible row in Config.ListView1 from the last results.
    ''' </summary>
    Private Sub AccessControl()
        If Me.InvokeRequired Then

            Try

                Me.Invoke(New MethodInvoker(AddressOf AccessControl))
            Catch ex As Exception

            End Try

        Else

            If rebuildThreads Then
                Try
                    ' The host list follows visibleEntries order, which lets Tick and the colour
                    ' loop read results(i) for visibleEntries(i).
                    Dim tempList As New List(Of String)
                    For i As Integer = 0 To visibleEntries.Count - 1

                        tempList.Add(fileIn(visibleEntries(i))(3))

                    Next
                    ' setTimer comes before Loops so the new PingThread starts at the current
                    ' period.
                    pinger = New PingThread(tempList, timerInterval)
                    pinger.setTimer(timerInterval)
                    pinger.Loops()
                    rebuildThreads = False

                Catch ex As Exception
                    ' A failure keeps the flag set, so the next Tick tries the rebuild again
                    ' instead of reading results.
                    rebuildThreads = True
                End Try

            Else
                Try
                    ' While paused the colours are left alone; PauseToolStripMenuItem_Click has
                    ' already set them white.
                    If PauseToolStripMenuItem.Text = "Pause" Then
                        For i As Integer = 0 To visibleEntries.Count - 1
                            If results(i) = True Then
                                ' The colour is written only when it differs, so the ListView is
                                ' not touched on every tick; UseItemStyleForSubItems False lets
                                ' the subitem keep its own BackColor.
                                If Config.ListView1.Items.Item(visibleEntries(i)).SubItems.Item(1).BackColor <> Color.LightGreen Then
                                    Config.ListView1.Items.Item(visibleEntries(i)).UseItemStyleForSubItems = False
                                    Config.ListView1.Items.Item(visibleEntries(i)).SubItems.Item(1).BackColor = Color.LightGreen
                                End If

                            Else
                                If Config.ListView1.Items.Item(visibleEntries(i)).SubItems.Item(1).BackColor <> Color.LightCoral Then
                                    Config.ListView1.Items.Item(visibleEntries(i)).UseItemStyleForSubItems = False
                                    Config.ListView1.Items.Item(visibleEntries(i)).SubItems.Item(1).BackColor = Color.LightCoral
                                End If
                            End If

                        Next

                    End If
                Catch ex As Exception

                Finally
                    GC.Collect()
                End Try

            End If

        End If
    End Sub
    Public Sub Tick(ByVal sender As Object)
        ' Called on the timer's thread, it runs itself on the UI thread and waits for it, so the
        ' tray and Config are touched there only and one tick ends before the next starts.
        If Me.InvokeRequired Then
            Try
                Me.Invoke(New TimerCallback(AddressOf Tick), sender)
            Catch ex As Exception
            End Try
            Return
        End If
        ' Each pass either shows the paused state, handles a lost network, performs a pending
        ' rebuild, or reads results and repaints up to five host items and the tray icon, in that
        ' order of priority.
        Try

            ' Text "Resume" means paused: the timer stops, all five host items show the down
            ' image, and only the local item still reflects network availability.
            If PauseToolStripMenuItem.Text = "Resume" Then
                pauseTimer()

                PingMenuStrip2.Image = deadIMG
                PingMenuStrip1.Image = deadIMG
                PingMenuStrip3.Image = deadIMG
                PingMenuStrip4.Image = deadIMG
                PingMenuStrip5.Image = deadIMG
                If My.Computer.Network.IsAvailable = False Then
                    LocalToolStripMenuItem.Image = deadIMG
                Else
                    LocalToolStripMenuItem.Image = aliveIMG
                End If
                GC.Collect()
                Return
            Else
                ' Resetting due time and period to timerInterval here undoes a doubled interval
                ' once the network is back and picks up a value stored by setSettings.
                startTimer()
            End If


            ' With no network the tray icon turns red and polling slows, e.g. 5000 ms becomes
            ' 10000 ms for Timer1 and pinger. Pause, ARP and workgroup actions stay disabled until
            ' a later tick finds the network again.
            If My.Computer.Network.IsAvailable = False Then
                Ping.Icon = _icodel1
                Timer1.Change(timerInterval * 2, timerInterval * 2)
                pinger.setTimer(timerInterval * 2)
                PauseToolStripMenuItem.Enabled = False
                Config.PauseTimerToolStripMenuItem.Enabled = False
                Config.AddFromARPToolStripMenuItem.Enabled = False
                Config.AddFromWorkgroupToolStripMenuItem.Enabled = False
                LocalToolStripMenuItem.Image = deadIMG
                Return
            Else
                LocalToolStripMenuItem.Image = aliveIMG
                If visibleEntries.Count > 0 Then
                    PauseToolStripMenuItem.Enabled = True
                    Config.PauseTimerToolStripMenuItem.Enabled = True
                End If
                ' ARP and workgroup scans are re-enabled only while Config.runningThread is False.
                If Config.runningThread = False Then
                    Config.AddFromARPToolStripMenuItem.Enabled = True
                    Config.AddFromWorkgroupToolStripMenuItem.Enabled = True
                End If
            End If

            ' A pending rebuild takes this whole tick; results come from the new pinger on the
            ' next one.
            If rebuildThreads = True Then
                AccessControl()
                Return
            Else
                startTimer()
            End If
            ' Without the settings file the timer stops and nothing is repainted.
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "\" & exeName & "_settings2") Then

                ' traySet records whether the tray entry is among the first five visible entries,
                ' the ones with menu items. With visibleEntries 0, 3, 4 and trayDefault 4, i = 1
                ' gives 3 + 1 = 4, so traySet is True and the loop below sets the icon.
                Dim traySet As Boolean = False
                For i As Integer = 0 To visibleEntries.Count - 1
                    If i > 4 Then
                        Exit For
                    End If
                    If visibleEntries(i) + 1 = trayDefault Then
                        traySet = True
                    End If

                Next

                ' Fetched once per tick; AccessControl at the end of this tick reads the same
                ' array to colour the list.
                results = pinger.getResults

                ' Slots 0 to 4 stop at the visible count. Each sets its item's image, records 1 or
                ' -1 in timerResults, and sets the tray icon when that slot's row is trayDefault.
                For i As Integer = 0 To 4
                    If i = visibleEntries.Count Then Exit For
                    If results(i) Then
                        Select Case i
                            Case 0
                                PingMenuStrip1.Image = aliveIMG
                                timerResults(0) = 1
                                If trayDefault = visibleEntries(0) + 1 Then Ping.Icon = _icoplus1
                            Case 1
                                PingMenuStrip2.Image = aliveIMG
                                timerResults(1) = 1
                                If trayDefault = visibleEntries(1) + 1 Then Ping.Icon = _icoplus1
                            Case 2
                                PingMenuStrip3.Image = aliveIMG
                                timerResults(2) = 1
                                If trayDefault = visibleEntries(2) + 1 Then Ping.Icon = _icoplus1
                            Case 3
                                PingMenuStrip4.Image = aliveIMG
                                timerResults(3) = 1
                                If trayDefault = visibleEntries(3) + 1 Then Ping.Icon = _icoplus1
                            Case 4
                                PingMenuStrip5.Image = aliveIMG
                                timerResults(4) = 1
                                If trayDefault = visibleEntries(4) + 1 Then Ping.Icon = _icoplus1
                        End Select

                    Else

                        Select Case i
                            Case 0
                                PingMenuStrip1.Image = deadIMG
                                timerResults(0) = -1
                                If trayDefault = visibleEntries(0) + 1 Then Ping.Icon = _icodel1
                            Case 1
                                PingMenuStrip2.Image = deadIMG
                                timerResults(1) = -1
                                If trayDefault = visibleEntries(1) + 1 Then Ping.Icon = _icodel1
                            Case 2
                                PingMenuStrip3.Image = deadIMG
                                timerResults(2) = -1
                                If trayDefault = visibleEntries(2) + 1 Then Ping.Icon = _icodel1
                            Case 3
                                PingMenuStrip4.Image = deadIMG
                                timerResults(3) = -1
                                If trayDefault = visibleEntries(3) + 1 Then Ping.Icon = _icodel1
                            Case 4
                                PingMenuStrip5.Image = deadIMG
                                timerResults(4) = -1
                                If trayDefault = visibleEntries(4) + 1 Then Ping.Icon = _icodel1
                        End Select
                    End If


                Next

                ' When the tray entry is visible but past the fifth slot, its result is found by
                ' its position in visibleEntries, e.g. trayDefault 9 with visibleEntries(6) = 8
                ' reads results(6).
                If traySet = False Then
                    If Not results(visibleEntries.IndexOf(trayDefault - 1)) Then
                        Ping.Icon = _icodel1
                    Else
                        Ping.Icon = _icoplus1
                    End If

                End If
            Else
                pauseTimer()
            End If


        Catch ex As Exception

        End Try

        GC.Collect()
        ' Runs last so the Config list colours use the results fetched in this tick.
        AccessControl()
    End Sub
    ''' <summary>
    ''' Toggles polling. The item's Text is the paused state read by Tick and AccessControl, and the
    ''' Config menu item mirrors its text and image. Pausing also marks every host down, turns the
    ''' tray icon red and whitens subitem 1 of every list row, visible or not.
    ''' </summary>
    Sub PauseToolStripMenuItem_Click() Handles PauseToolStripMenuItem.Click
        If PauseToolStripMenuItem.Text = "Pause" Then
            pauseTimer()
            PauseToolStripMenuItem.Image = resumeIMG
            Config.PauseTimerToolStripMenuItem.Image = PauseToolStripMenuItem.Image
            PauseToolStripMenuItem.Text = "Resume"
            Config.PauseTimerToolStripMenuItem.Text = "Resume"
            Ping.Icon = _icodel1
            PingMenuStrip2.Image = deadIMG
            PingMenuStrip1.Image = deadIMG
            PingMenuStrip3.Image = deadIMG
            PingMenuStrip4.Image = deadIMG
            PingMenuStrip5.Image = deadIMG
            For i As Integer = 0 To Config.ListView1.Items.Count - 1
                Config.ListView1.Items.Item(i).SubItems.Item(1).BackColor = Color.White
            Next
        Else
            startTimer()
            PauseToolStripMenuItem.Image = pauseIMG
            Config.PauseTimerToolStripMenuItem.Image = pauseIMG
            PauseToolStripMenuItem.Text = "Pause"
            Config.PauseTimerToolStripMenuItem.Text = "Pause"
        End If
    End Sub
#End Region

    'Context Menue Table
#Region "ContextMenuEvents"

    ''' <summary>
    ''' Restarts the timer when the tray menu closes, provided the settings file exists; if polling
    ''' is paused, the next Tick stops it again.
    ''' </summary>
    Private Sub ContextMenuStrip1_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Closing
        If File.Exists(Application.StartupPath & "\" & exeName & "_settings2") Then
            startTimer()
        End If
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

    End Sub
    ''' <summary>
    ''' Hides the tray icon, stops pinger's threads and disposes Config before the application
    ''' exits.
    ''' </summary>
    Private Sub form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Ping.Visible = False
        pinger.stopThreads()
        Config.Dispose()
        ' Application.Exit raises this event again; Mono, unlike .NET, does not guard against the
        ' re-entry, so the nested call returns here instead of calling Exit once more.
        If e.CloseReason = CloseReason.ApplicationExitCall Then Return

        ' closed is set before Application.Exit, so the loop body runs once whether or not Exit
        ' throws, followed by the 500 ms Sleep.
        Dim closed As Boolean = False

        While Not closed

            Try
                closed = True
                Application.Exit()
            Catch ex As Exception

            End Try
            Sleep(500)
        End While
    End Sub
    ''' <summary>
    ''' A left double-click on the tray icon shows Config; TopMost is switched on and off around
    ''' Focus to lift the window above others without leaving it always on top.
    ''' </summary>
    Private Sub Ping_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Ping.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then

            Config.TopMost = True

            Config.Visible = True
            If Config.WindowState = FormWindowState.Minimized Then
                Config.WindowState = FormWindowState.Normal
            End If
            Config.Focus()
            Config.TopMost = False
            Config.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Saves entries through Config.fIOWriteEnt before closing; the End statement then ends the
    ''' process at once.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Config.Visible = False
        Config.fIOWriteEnt()
        Ping.Visible = False
        Me.Close()
        End
    End Sub
    ''' <summary>
    ''' Logs off the local session by running logoff hidden.
    ''' </summary>
    Private Sub LogoffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogoffToolStripMenuItem.Click
        Shell("logoff", AppWinStyle.Hide)
    End Sub
    ''' <summary>
    ''' Saves entries and closes like Exit, then restarts this computer at once with shutdown.exe -t
    ''' 00 -r from the system directory.
    ''' </summary>
    Private Sub RestartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestartToolStripMenuItem.Click
        Config.Visible = False
        Config.fIOWriteEnt()
        Ping.Visible = False
        Me.Close()
        Shell(sSystemRoot & "\shutdown.exe -t 00 -r", AppWinStyle.Hide)
    End Sub
    ''' <summary>
    ''' Saves entries and closes like Exit, then shuts this computer down at once with shutdown.exe
    ''' -t 00 -s.
    ''' </summary>
    Private Sub ShutDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutdownToolStripMenuItem.Click
        Config.Visible = False
        Config.fIOWriteEnt()
        Ping.Visible = False
        Me.Close()
        Shell(sSystemRoot & "\shutdown.exe -t 00 -s", AppWinStyle.Hide)
    End Sub
    ''' <summary>
    ''' A first argument of True hibernates, and SleepToolStripMenuItem passes False to sleep
    ''' instead; wake events stay enabled in both.
    ''' </summary>
    Private Sub HibernateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HibernateToolStripMenuItem.Click
        SetSuspendState(True, False, False)
    End Sub
    Private Sub SleepToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SleepToolStripMenuItem.Click
        SetSuspendState(False, False, False)
    End Sub
    ''' <summary>
    ''' Each handler passes the 1-based slot of the host item it belongs to, matching PingMenuStrip1
    ''' to 5; WOLToolStripMenuItem, without a digit, is slot 2.
    ''' </summary>
    Private Sub WOLToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WOLToolStripMenuItem1.Click
        WoL(1)
    End Sub
    Private Sub WOLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WOLToolStripMenuItem.Click
        WoL(2)
    End Sub
    Private Sub WOLToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WOLToolStripMenuItem3.Click
        WoL(3)
    End Sub
    Private Sub WOLToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WOLToolStripMenuItem4.Click
        WoL(4)
    End Sub
    Private Sub WOLToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WOLToolStripMenuItem5.Click
        WoL(5)
    End Sub

    ''' <summary>
    ''' Slot numbers as in the WoL handlers; RemoteDesktop turns the slot into a fileIn row before
    ''' looking for an .rdp file.
    ''' </summary>
    Private Sub RDPToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPToolStripMenuItem1.Click
        RemoteDesktop(1)
    End Sub
    Private Sub RDPToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPToolStripMenuItem2.Click
        RemoteDesktop(2)
    End Sub
    Private Sub RDPToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPToolStripMenuItem3.Click
        RemoteDesktop(3)
    End Sub
    Private Sub RDPToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPToolStripMenuItem4.Click
        RemoteDesktop(4)
    End Sub
    Private Sub RDPToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPToolStripMenuItem5.Click
        RemoteDesktop(5)
    End Sub


    ''' <summary>
    ''' Slot numbers as in the WoL handlers; each asks the slot's machines to shut down.
    ''' </summary>
    Private Sub ShutdownToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutdownToolStripMenuItem1.Click
        Shutdown(1)
    End Sub
    Private Sub ShutdownToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutdownToolStripMenuItem2.Click
        Shutdown(2)
    End Sub
    Private Sub ShutdownToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutdownToolStripMenuItem3.Click
        Shutdown(3)
    End Sub
    Private Sub ShutdownToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutdownToolStripMenuItem4.Click
        Shutdown(4)
    End Sub
    Private Sub ShutdownToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutdownToolStripMenuItem5.Click
        Shutdown(5)
    End Sub


    ''' <summary>
    ''' Slot numbers as in the WoL handlers; each asks the slot's machines to restart.
    ''' </summary>
    Private Sub RestartToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestartToolStripMenuItem1.Click
        Restart(1)
    End Sub
    Private Sub RestartToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestartToolStripMenuItem2.Click
        Restart(2)
    End Sub
    Private Sub RestartToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestartToolStripMenuItem3.Click
        Restart(3)
    End Sub
    Private Sub RestartToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestartToolStripMenuItem4.Click
        Restart(4)
    End Sub
    Private Sub RestartToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestartToolStripMenuItem5.Click
        Restart(5)
    End Sub

#End Region


End Class
