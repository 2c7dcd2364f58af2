Imports System.IO
Imports System.Reflection
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Runs the program's own forms on one UI thread with a message loop, as the running program
''' does, and starts the program the way My.Application does: by showing the default instance
''' Form1 with a settings file written beside the executable. Default instances belong to the
''' thread that makes them, so the program's forms are only touched inside OnUi.
''' </summary>
Public Module Program
    Private host As Control
    Private ui As Thread
    Public ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
    Public ReadOnly SettingsFile As String = Path.Combine(Folder, "Ping_settings2")
    Public ReadOnly StubLog As String = Environment.GetEnvironmentVariable("PING_STUB_LOG")

    Public Sub OnUi(ByVal action As Action)
        If host Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            ui = New Thread(Sub()
                                AddHandler Application.ThreadException, Sub(sender, e) Console.WriteLine(e.Exception)
                                host = New Control()
                                host.CreateControl()
                                ready.Set()
                                Application.Run()
                            End Sub)
            ui.SetApartmentState(ApartmentState.STA)
            ui.IsBackground = True
            ui.Start()
            ready.WaitOne()
        End If
        host.Invoke(action)
    End Sub

    Public Function OnUi(Of T)(ByVal func As Func(Of T)) As T
        Dim result As T
        OnUi(Sub() result = func())
        Return result
    End Function

    ''' <summary>Clicks on the UI thread without waiting, for a click that opens a dialog.</summary>
    Public Sub ClickLater(ByVal item As Func(Of ToolStripItem))
        OnUi(Sub() host.BeginInvoke(New MethodInvoker(Sub() item().PerformClick())))
    End Sub

    ''' <summary>True once the program has ended (its main form closed by Application.Exit).</summary>
    Public Function Exited() As Boolean
        If ui.Join(5000) Then
            host = Nothing
            Return True
        End If
        ' Mono ends the message loop only on the first Application.Exit of a process; after that
        ' the closed main form tells that the program has ended.
        Return OnUi(Function() Global.Ping.My.MyProject.Forms.m_Form1.IsDisposed)
    End Function

    ''' <summary>Waits, with the UI thread free to run, until condition holds on it.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do
            If OnUi(condition) Then Return True
            Thread.Sleep(100)
        Loop While Now < deadline
        Return False
    End Function

    Public ReadOnly Property Form1 As Global.Ping.Form1
        Get
            Return Global.Ping.My.MyProject.Forms.Form1
        End Get
    End Property

    Public ReadOnly Property Config As Global.Ping.Config
        Get
            Return Form1.Config
        End Get
    End Property

    ''' <summary>One settings row: tick flag, index, name, address, mask, MAC, RDP port, .rdp flag, WoL port.</summary>
    Public Function Entry(ByVal ticked As Integer, ByVal name As String, ByVal address As String, Optional ByVal mask As String = "255.255.255.255", Optional ByVal mac As String = "", Optional ByVal rdp As String = "3389", Optional ByVal wol As String = "9") As String
        Return String.Join(",", ticked, "", name, address, mask, mac, rdp, "", wol, "")
    End Function

    ''' <summary>
    ''' Ends the running instance, removes .rdp files, writes the settings (no lines for no file)
    ''' and starts the program again.
    ''' </summary>
    Public Sub Start(ByVal ParamArray lines() As String)
        StartWithRdp({}, lines)
    End Sub

    Public Sub StartWithRdp(ByVal rdpFiles() As Integer, ByVal ParamArray lines() As String)
        [Stop]()
        For Each file As String In Directory.GetFiles(Folder, "*.rdp").Concat(Directory.GetFiles(Folder, "*.csv"))
            IO.File.Delete(file)
        Next
        For Each number As Integer In rdpFiles
            IO.File.WriteAllText(RdpFile(number), "full address:s:" & number & vbCrLf)
        Next
        If lines.Length = 0 Then
            IO.File.Delete(SettingsFile)
        Else
            IO.File.WriteAllText(SettingsFile, String.Join(vbCrLf, lines))
        End If
        IO.File.WriteAllText(StubLog, "")
        OnUi(Sub() Form1.Show())
    End Sub

    ''' <summary>Ends the instance of the program that runs in this process, if any.</summary>
    Public Sub [Stop]()
        If host IsNot Nothing Then
            OnUi(Sub()
                     Dim running As Global.Ping.Form1 = Global.Ping.My.MyProject.Forms.m_Form1
                     If running IsNot Nothing Then
                         running.Timer1.Change(-1, -1)
                         running.pinger.stopThreads()
                         running.Ping.Visible = False
                         For Each form As Form In Application.OpenForms.Cast(Of Form).ToArray()
                             If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Dispose()
                         Next
                         Global.Ping.My.MyProject.Forms.Form1 = Nothing
                     End If
                 End Sub)
        End If
    End Sub

    Public Function RdpFile(ByVal number As Integer) As String
        Return Path.Combine(Folder, number & ".rdp")
    End Function

    Public Function Settings() As String()
        Return IO.File.ReadAllLines(SettingsFile)
    End Function

    ''' <summary>The list as the window shows it: one line a row, its cells joined by commas.</summary>
    Public Function Rows() As String()
        Return OnUi(Function() Config.ListView1.Items.Cast(Of ListViewItem).Select(Function(item) String.Join(",", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(cell) cell.Text))).ToArray())
    End Function

    Public Function RowColour(ByVal row As Integer) As Color
        Return OnUi(Function() Config.ListView1.Items(row).SubItems(1).BackColor)
    End Function

    Public Sub SelectRows(ByVal ParamArray rows() As Integer)
        OnUi(Sub()
                 Config.ListView1.SelectedItems.Clear()
                 For Each row As Integer In rows
                     Config.ListView1.Items(row).Selected = True
                 Next
             End Sub)
    End Sub

    ''' <summary>Raises a control's own event through its protected On... method.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    ''' <summary>A key pressed in a control: its KeyDown, as the control raises it.</summary>
    Public Sub Press(ByVal control As Func(Of Control), ByVal keys As Keys)
        OnUi(Sub() Raise(control(), "OnKeyDown", New KeyEventArgs(keys)))
    End Sub

    Public Function IsGreen(ByVal image As Image) As Boolean
        Dim pixel As Color = CType(image, Bitmap).GetPixel(8, 8)
        Return pixel.G > 150 And pixel.R < 100
    End Function

    Public Function IsRed(ByVal image As Image) As Boolean
        Dim pixel As Color = CType(image, Bitmap).GetPixel(8, 8)
        Return pixel.R > 150 And pixel.G < 100
    End Function

    ''' <summary>Waits for an open dialog with a button of this text and clicks it, as a user would.</summary>
    Public Sub Answer(ByVal buttonText As String)
        Dim button As Button = Nothing
        Dim deadline As Date = Now.AddSeconds(20)
        While button Is Nothing And Now < deadline
            Thread.Sleep(200)
            For Each form As Form In Application.OpenForms.Cast(Of Form).ToArray()
                If form Is Nothing Then Continue For
                button = Descendants(form).OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = buttonText And b.Visible)
                If button IsNot Nothing Then Exit For
            Next
        End While
        Assert.NotNull(button)
        button.Invoke(New MethodInvoker(AddressOf button.PerformClick))
    End Sub

    ''' <summary>Types path into an open file dialog's File name box and clicks its button.</summary>
    Public Sub AnswerFileDialog(ByVal path As String, ByVal buttonText As String)
        Dim dialog As Form = Nothing
        Dim deadline As Date = Now.AddSeconds(20)
        While dialog Is Nothing And Now < deadline
            Thread.Sleep(200)
            dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot Nothing AndAlso Descendants(f).OfType(Of Label).Any(Function(l) l.Text = "File name:"))
        End While
        Assert.NotNull(dialog)
        dialog.Invoke(New MethodInvoker(Sub()
                                             Dim label As Label = Descendants(dialog).OfType(Of Label).First(Function(l) l.Text = "File name:")
                                             Descendants(dialog).OfType(Of ComboBox).OrderBy(Function(box) Math.Abs(box.Top - label.Top)).First().Text = path
                                             Descendants(dialog).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = buttonText).PerformClick()
                                         End Sub))
    End Sub

    Public Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(child) {child}.Concat(Descendants(child)))
    End Function

    ''' <summary>Waits until the stand-ins have recorded a line holding text.</summary>
    Public Function Recorded(ByVal text As String) As Boolean
        Dim deadline As Date = Now.AddSeconds(20)
        Do
            If IO.File.ReadAllText(StubLog).Contains(text) Then Return True
            Thread.Sleep(100)
        Loop While Now < deadline
        Return False
    End Function

    ''' <summary>A test host's hardware address, after making the kernel resolve it.</summary>
    Public Function Neighbour(ByVal address As String) As String
        Using probe As New UdpClient()
            probe.Send({0}, 1, address, 9)
        End Using
        Dim mac As String = Nothing
        Dim deadline As Date = Now.AddSeconds(5)
        While mac Is Nothing And Now < deadline
            Thread.Sleep(100)
            mac = File.ReadAllLines("/proc/net/arp").Skip(1).Select(Function(l) l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)).Where(Function(f) f(0) = address And f(2) = "0x2").Select(Function(f) f(3).ToUpper()).FirstOrDefault()
        End While
        Return mac
    End Function
End Module
