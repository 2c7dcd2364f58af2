Imports System.IO
Imports System.Threading

''' <summary>
''' Runs the program's own forms on one UI thread with a message loop, as the running program
''' does, and starts the program the way My.Application does: by showing the default instance
''' Form1 with a settings file written beside the executable.
''' </summary>
Public Module Program
    Private host As Control
    Public ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
    Public ReadOnly SettingsFile As String = Path.Combine(Folder, "Ping_settings2")
    Public ReadOnly StubLog As String = Environment.GetEnvironmentVariable("PING_STUB_LOG")

    Public Sub OnUi(ByVal action As Action)
        If host Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim ui As New Thread(Sub()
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

    ''' <summary>
    ''' Ends the running instance, writes settings (Nothing for no file), removes .rdp files and
    ''' starts the program again.
    ''' </summary>
    Public Sub Start(ByVal settings As String, ParamArray rdpFiles() As String)
        OnUi(Sub()
                 If Global.Ping.My.MyProject.Forms.m_Form1 IsNot Nothing Then
                     Form1.Timer1.Change(-1, -1)
                     Form1.pinger.stopThreads()
                     Config.AddEntries.Dispose()
                     Config.Dispose()
                     Global.Ping.My.MyProject.Forms.Form1 = Nothing
                 End If
             End Sub)
        For Each file As String In Directory.GetFiles(Folder, "*.rdp")
            IO.File.Delete(file)
        Next
        For Each rdp As String In rdpFiles
            IO.File.WriteAllText(Path.Combine(Folder, rdp & ".rdp"), "full address:s:old" & vbCrLf)
        Next
        If settings Is Nothing Then
            IO.File.Delete(SettingsFile)
        Else
            IO.File.WriteAllText(SettingsFile, settings)
        End If
        If StubLog IsNot Nothing Then IO.File.WriteAllText(StubLog, "")
        OnUi(Sub() Form1.Show())
    End Sub

    Public Function Rows() As String()
        Return OnUi(Function() Config.ListView1.Items.Cast(Of ListViewItem).Select(Function(item) String.Join(",", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray())
    End Function

    Public Function Records() As String
        Return IO.File.ReadAllText(StubLog)
    End Function
End Module
