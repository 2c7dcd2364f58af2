Imports System.Threading

''' <summary>
''' Pings a list of hosts. Result i belongs to host i of the list. Loops keeps every host pinged
''' each interval on background threads; LoopsWait pings every host once, all at the same time,
''' and returns when all answers are in.
''' </summary>
Public Class PingThread
    Private hosts As New List(Of String)
    Private results() As Boolean = {}
    Private interval As Integer
    Private stopped As New ManualResetEvent(False)

    Public Sub New()
    End Sub

    Public Sub New(ByVal hosts As List(Of String), ByVal interval As Integer)
        Me.hosts = New List(Of String)(hosts)
        Me.interval = interval
        ReDim results(hosts.Count - 1)
    End Sub

    ''' <summary>
    ''' The time between pings in milliseconds. 0 pauses the loops until a new interval is set.
    ''' </summary>
    Public Sub setTimer(ByVal ms As Integer)
        interval = ms
    End Sub

    Public Sub Loops()
        For i As Integer = 0 To hosts.Count - 1
            Dim index As Integer = i
            ' Background threads do not keep the program alive after Exit.
            Dim worker As New Thread(Sub() PingLoop(index))
            worker.IsBackground = True
            worker.Start()
        Next
    End Sub

    Private Sub PingLoop(ByVal index As Integer)
        Do
            If interval > 0 Then results(index) = Config.IsHostAccessible(hosts(index))
            ' While paused the loop only looks again every 100 ms.
        Loop Until stopped.WaitOne(If(interval > 0, interval, 100))
    End Sub

    Public Function getResults() As Boolean()
        Return results
    End Function

    Public Sub stopThreads()
        stopped.Set()
    End Sub

    Public Function LoopsWait() As Boolean()
        Dim workers As New List(Of Thread)
        For i As Integer = 0 To hosts.Count - 1
            Dim index As Integer = i
            workers.Add(New Thread(Sub() results(index) = Config.IsHostAccessible(hosts(index))))
            workers(index).Start()
        Next
        For Each worker As Thread In workers
            worker.Join()
        Next
        Return results
    End Function
End Class
