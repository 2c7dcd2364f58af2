' Scans a range of IPv4 addresses on background threads and merges the hosts found into ListView1
' on the UI thread. The same partial class also holds menu handlers for other ways to add entries,
' power actions, copying the table and dragging rows. startScan stores the range and runs scan on
' a new thread. scan starts one resultScanWorker thread per address, and every few blocks of 256
' it joins them and flushes their rows through AddFromNetworkScanThread and AccessControl. The
' flags breakScanLoops, scanInProgress and runningThread, the shared lists AllIPs and scanResults,
' and the counters scanIndex and scanResultIndex connect these steps.
Imports System.Text
Imports System.Threading

Partial Public Class Config
    Inherits System.Windows.Forms.Form

#Region "Cross-thread access"

    Private Sub AccessControl()
        ' The call can come from a worker or from the UI thread. When it comes from another
        ' thread, it re-enters itself through Invoke, so the ListView is only touched on the UI
        ' thread.
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf AccessControl))
        Else
            Try
                Dim add As Boolean = True
                ' The string array becomes the row: element 0 is the item text and the rest become
                ' subitems in order.
                Dim newIPITems As ListViewItem = New ListViewItem(StrThread)

                If ListView1.Items.Count > 0 Then
                    For i As Integer = 0 To ListView1.Items.Count - 1
                        ' A row counts as a duplicate when its address and hardware address
                        ' columns both contain the new values. StrThread must be set before this
                        ' runs, and any failure skips the row. The cells' Text is compared, since Mono's
                        ' ListViewSubItem.ToString leaves the text out.
                        If ListView1.Items(i).SubItems(3).Text.ToLower.Contains(StrThread(3).ToLower) And ListView1.Items(i).SubItems(5).Text.ToLower.Contains(StrThread(5).ToLower) Then
                            add = False
                        End If
                    Next
                End If

                ' Two rows for the same address with different hardware addresses both pass the
                ' check, so resultScanWorker's second row for a host is kept.
                If add Then
                    ListView1.Items.Add(newIPITems)
                    ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Done adding table entries; Enable buttons used for adding entries
    ''' </summary>
    Private Sub AccessDoneAddingItems()
        ' Restores the form after a scan or load ends. It clears the busy flags, re-enables the
        ' add controls, resets the run button on AddEntries and resizes the columns.
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf AccessDoneAddingItems))
        Else
            skipWrite = False
            ListView1.Enabled = True
            AddFromARPToolStripMenuItem.Enabled = True
            AddFromWorkgroupToolStripMenuItem.Enabled = True
            btnAdd.Enabled = True
            runningThread = False
            scanInProgress = False

            ' Any failure while updating AddEntries is swallowed, so the flags and controls below
            ' are still reset.
            Try
                AddEntries.btnRun.Text = "Scan"
                AddEntries.threadDead = True
                AddEntries.btnRun.Enabled = True
            Catch ex As Exception
            End Try

            breakScanLoops = False
            ' A width of -2 tells WinForms to autosize the column. This is repeated at the end of
            ' AddFromNetworkScanThread.
            ColumnHeader1.Width = -2
            ColumnHeader7.Width = -2

            If NUD_Tray.Value = 0 Then NUD_Tray.UpButton()
            GC.Collect()
            updateEnt()
            If AddEntries.Visible Then
                AddEntries.BringToFront()
                AddEntries.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only splits the strings on "." and stores them with the subnet and NetBIOS choice; no octet
    ''' is checked here. If setup throws, AccessDoneAddingItems restores the controls. Any value
    ''' scan returns on this thread is not collected.
    ''' </summary>
    Public Sub startScan(ByVal start As String, ByVal endIPin As String, ByVal subnet As String, ByVal netBIOSPrio As Boolean)
        Try
            scanNetBIOSPrio = netBIOSPrio
            startScanIP = start.Split(".")
            endScan = endIPin.Split(".")
            scanSubnet = subnet
            Dim resultStart As New Thread(AddressOf scan)
            resultStart.Start()
        Catch ex As Exception
            AccessDoneAddingItems()
        End Try
    End Sub

    Public Sub AccessTopMost()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf AccessTopMost))
        Else
            TopMost = topMostConfig
            AddEntries.TopMost = topMostConfig
        End If
    End Sub

#End Region

#Region "scan"

    ''' <summary>
    ''' scanResultIndex is reset so the flushes of this scan start at its first row.
    ''' </summary>
    Public Function scan() As List(Of String())
        scanResultIndex = 0
        Dim topMostCache As Boolean = TopMost

        ' TopMost is turned off on both forms while the question box is shown, then restored from
        ' the cached value through AccessTopMost.
        topMostConfig = False
        AccessTopMost()
        ' Answering Yes sets scanIgnoreNames to False, and resultScanWorker then drops hosts with
        ' no name. No keeps them under their address.
        If MsgBox("Skip entries that do not resolve names?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            scanIgnoreNames = False
        Else
            scanIgnoreNames = True
        End If
        topMostConfig = topMostCache
        AccessTopMost()

        runningThread = True
        scanInProgress = True
        breakScanLoops = False

        Try
            scanIndex = 0
            scanResults.Clear()
            ' With scanInProgress True, this call only disables the add controls and flushes
            ' nothing new, because scanResults was just cleared.
            AddFromNetworkScanThread()
            clsThreads = New List(Of Thread)
            Dim threadPasses As Integer = 0

            ' Returning here still runs the Finally block, which clears the scan state and
            ' re-enables the form.
            If Not My.Computer.Network.IsAvailable Then
                Return Nothing
            End If

            Dim s1 As Boolean = False
            Dim s2 As Boolean = False
            Dim s3 As Boolean = False
            Dim endAddress As Long = ((CLng(endScan(0)) * 256 + CLng(endScan(1))) * 256 + CLng(endScan(2))) * 256 + CLng(endScan(3))

            Try
                For iOne As Integer = Integer.Parse(startScanIP(0)) To 255
                    If breakScanLoops Then Exit For
                    If s1 Then
                        startScanIP(1) = 0
                        endScan(1) = 255
                    Else
                        s1 = True
                    End If

                    For iTwo As Integer = Integer.Parse(startScanIP(1)) To 255
                        If breakScanLoops Then Exit For
                        If s2 Then
                            startScanIP(2) = 0
                            endScan(2) = 255
                        Else
                            s2 = True
                        End If

                        For iThree As Integer = Integer.Parse(startScanIP(2)) To 255
                            If breakScanLoops Then Exit For
                            If s3 Then
                                startScanIP(3) = 0
                                endScan(3) = 255
                            Else
                                s3 = True
                            End If

                            ' threadPasses counts /24 blocks. The first join comes before the
                            ' fifth block, after four blocks have started; after that it comes
                            ' every sixth block, covering five. All batch threads finish before
                            ' AllIPs and scanIndex are reset.
                            If threadPasses = 4 Then
                                For kk As Integer = 0 To clsThreads.Count - 1
                                    clsThreads(kk).Join()
                                Next

                                AddFromNetworkScanThread()
                                clsThreads.Clear()
                                ' AllIPs and scanIndex must be reset together. Each new worker
                                ' reads AllIPs at the index it takes from scanIndex, so both have
                                ' to count from zero again.
                                AllIPs.Clear()
                                GC.Collect()
                                scanIndex = 0

                                threadPasses = 0
                            Else
                                threadPasses += 1
                            End If

                            For iFour As Integer = Integer.Parse(startScanIP(3)) To 255
                                If breakScanLoops Then Exit For
                                ' An address is appended before each Start, so when the n-th
                                ' worker of a batch increments scanIndex, at least n addresses
                                ' exist. A worker may take an address other than the one appended
                                ' beside it.
                                clsThreads.Add(New Thread(AddressOf resultScanWorker))
                                AllIPs.Add(iOne.ToString & "." & iTwo.ToString & "." & iThree.ToString & "." & iFour.ToString)
                                clsThreads(clsThreads.Count - 1).Start()

                                ' The end is compared as a number, so the loops stop at the first
                                ' address at or past it; an end below the start stops at the start.
                                If ((CLng(iOne) * 256 + iTwo) * 256 + iThree) * 256 + iFour >= endAddress Then breakScanLoops = True
                            Next
                        Next
                    Next
                Next

                Try
                    ' Waits for the last partial batch, so the Finally flush sees every row the
                    ' workers added.
                    For iThreads As Integer = 0 To clsThreads.Count - 1
                        clsThreads(iThreads).Join()
                    Next
                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try
        Catch ex As Exception
        Finally
            Try
                clsThreads.Clear()
                AllIPs.Clear()
                GC.Collect()
            Catch
            End Try

            ' scanInProgress is cleared before the last flush, so AddFromNetworkScanThread takes
            ' its completion path and calls AccessDoneAddingItems.
            breakScanLoops = False
            scanInProgress = False

            Try
                AddFromNetworkScanThread()
            Catch
            End Try
        End Try

        Return scanResults
    End Function

    ''' <summary>
    ''' Only sets the flag that the address loops check before each address. Workers already started
    ''' still run and are joined.
    ''' </summary>
    Public Sub stopScanWorking()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf stopScanWorking))
        Else
            breakScanLoops = True
        End If
    End Sub

    Private Sub resultScanWorker()
        Try
            ' Interlocked.Increment returns the new count, so subtracting 1 gives a zero-based
            ' slot. Concurrent workers therefore never get the same index.
            Dim id As Integer = Interlocked.Increment(scanIndex) - 1

            Dim ip As String = AllIPs(id)
            Dim HostName As String = ""
            Dim newRow() As String
            Dim tryGetMAC As Boolean = False

            Dim nbResult() As String = New String(1) {"", ""}

            Try
                newRow = New String(8) {0, 0, 0, "bad IP", 0, 0, 0, 0, 0}

                Try
                    nbResult = GetMacAddress(ip)
                Catch
                    nbResult = New String(1) {"", ""}
                End Try

                ' Replaces an empty array with an empty pair so the index 1 reads below have an
                ' element.
                If nbResult.Length = 0 Then nbResult = New String(1) {"", ""}

                Try
                    ' When the first lookup leaves the second element unusable, GetMAC supplies it
                    ' instead. tryGetMAC then decides whether the host must pass the reachability
                    ' check. If the array has fewer than two elements, reading index 1 throws, and
                    ' the Catch tries the same fallback.
                    If nbResult(1) = "00:00:00:00:00:00" Or nbResult(1) = "" Then
                        Try
                            nbResult = New String(1) {nbResult(0), GetMAC(ip)}
                            tryGetMAC = True
                        Catch
                        End Try
                    End If
                Catch
                    Try
                        nbResult = New String(1) {nbResult(0), GetMAC(ip)}
                        tryGetMAC = True
                    Catch
                    End Try
                End Try

                ' A host with no hardware address found adds no row.
                If Not nbResult(1) = "" Then
                    Try
                        Dim hostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(ip)
                        HostName = hostEntry.HostName

                        Dim tempHostname As Long = 0
                        If Long.TryParse(HostName.Replace(".", ""), tempHostname) = True Then HostName = nbResult(0)

                        HostName = HostName.Replace("www.", "")
                        ' Keeps only the first label, so "pc1.corp.local" becomes "pc1".
                        HostName = HostName.Split(".")(0)
                    Catch
                        HostName = nbResult(0)
                    End Try

                    ' With scanIgnoreNames False, a nameless host ends the worker before anything
                    ' is added.
                    If HostName = "" Then
                        If scanIgnoreNames Then
                            HostName = ip
                        Else
                            Exit Sub
                        End If
                    End If

                    Dim reachable As Boolean = True

                    ' Only a host whose address came from GetMAC must pass IsHostAccessible.
                    ' Otherwise reachable stays True.
                    If tryGetMAC Then
                        Try
                            reachable = IsHostAccessible(ip)
                        Catch
                            reachable = False
                        End Try
                    End If

                    If reachable Then
                        newRow(0) = ""
                        newRow(1) = ""

                        ' When NetBIOS priority is set, the first lookup element is the display
                        ' name if it is not empty; otherwise the DNS-derived name is used.
                        If scanNetBIOSPrio = True Then
                            If Not nbResult(0) = "" Then
                                newRow(2) = nbResult(0)
                            Else
                                newRow(2) = HostName
                            End If
                        Else
                            newRow(2) = HostName
                        End If

                        newRow(3) = ip
                        newRow(4) = scanSubnet
                        newRow(5) = nbResult(1)
                        ' Columns 6 to 8 get fixed values for every scanned host.
                        newRow(6) = "3389"
                        newRow(7) = ""
                        newRow(8) = "9"
                        ' Workers add to the shared list at the same time, so each Add is made
                        ' under a lock on the list.
                        SyncLock scanResults
                            scanResults.Add(newRow)
                        End SyncLock

                        ' If the first lookup already gave a hardware address, GetMAC is asked
                        ' too. A different answer adds a second row that differs only in column 5.
                        ' Array.Clone makes a shallow copy, so setting index 5 on the copy leaves
                        ' the first row as it was.
                        If Not tryGetMAC Then
                            Try
                                Dim newMAC As String = GetMAC(ip)
                                If Not newMAC = newRow(5) Then
                                    Dim otherMacRow() As String = newRow.Clone()
                                    otherMacRow(5) = newMAC
                                    Sleep(500)
                                    SyncLock scanResults
                                        scanResults.Add(otherMacRow)
                                    End SyncLock
                                End If
                            Catch
                            End Try
                        End If
                    End If
                End If
            Catch
            End Try
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Copies the rows added since the last call, from scanResultIndex onward, into the list. The
    ''' call is always marshalled to the UI thread, so AccessControl runs there directly.
    ''' </summary>
    Public Sub AddFromNetworkScanThread()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf AddFromNetworkScanThread))
        Else
            ' While a scan runs, each call disables the add controls and flushes new rows only. It
            ' returns before AccessDoneAddingItems, so the form stays locked between batches.
            If scanInProgress Then
                runningThread = True
                btnAdd.Enabled = False
                AddFromARPToolStripMenuItem.Enabled = False
                AddFromWorkgroupToolStripMenuItem.Enabled = False
                skipWrite = True
                ListView1.Enabled = False

                Try
                    loadingBoo = True

                    For i As Integer = scanResultIndex To scanResults.Count - 1
                        ' AccessControl reads StrThread, so the row must be assigned immediately
                        ' before each call.
                        StrThread = scanResults(i)
                        AccessControl()
                        scanResultIndex += 1
                    Next

                    loadingBoo = False
                Catch
                End Try

                Exit Sub
            End If

            ' This path runs after the scan, from the Finally block in scan, and unlocks the form
            ' once the remaining rows are shown.
            Try
                loadingBoo = True

                For i As Integer = scanResultIndex To scanResults.Count - 1
                    StrThread = scanResults(i)
                    AccessControl()
                    scanResultIndex += 1
                Next

                loadingBoo = False
            Catch
            End Try

            AccessDoneAddingItems()
            ColumnHeader1.Width = -2
            ColumnHeader7.Width = -2
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Nothing happens without a network. Otherwise the add controls and AddEntries' run button are
    ''' disabled before LoadTableEntries runs on its own thread.
    ''' </summary>
    Private Sub AddFromARPToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddFromARPToolStripMenuItem.Click
        If My.Computer.Network.IsAvailable = False Then Exit Sub
        runningThread = True
        btnAdd.Enabled = False
        AddFromARPToolStripMenuItem.Enabled = False
        AddFromWorkgroupToolStripMenuItem.Enabled = False
        skipWrite = True
        ListView1.Enabled = False
        AddEntries.btnRun.Enabled = False
        Dim newThread As New System.Threading.Thread(AddressOf Me.LoadTableEntries)

        newThread.Start()
    End Sub

    ''' <summary>
    ''' runningThread is set before the network check and cleared again if the check fails, so
    ''' LANToolStripMenuItem_Click still offers both add items.
    ''' </summary>
    Private Sub AddFromWorkgroupToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddFromWorkgroupToolStripMenuItem.Click
        runningThread = True
        If My.Computer.Network.IsAvailable = False Then
            runningThread = False
            Exit Sub
        End If

        btnAdd.Enabled = False
        AddEntries.btnRun.Enabled = False
        AddFromARPToolStripMenuItem.Enabled = False
        AddFromWorkgroupToolStripMenuItem.Enabled = False
        skipWrite = True
        ListView1.Enabled = False
        Dim newThread As New System.Threading.Thread(AddressOf Me.GetNetworkComputers)

        newThread.Start()
    End Sub

    Private Sub LogoffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogOffToolStripMenuItem.Click
        Shell("logoff", AppWinStyle.Hide)
    End Sub

    Private Sub RestartToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestartToolStripMenuItem1.Click
        Visible = False
        fIOWriteEnt()
        Form1.Close()
        ' The entries are written and Form1 closed before shutdown.exe runs with a zero-second
        ' delay; -r restarts.
        Shell(sSystemRoot & "\shutdown.exe -t 00 -r", AppWinStyle.Hide)
    End Sub

    Private Sub ShutDownToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutdownToolStripMenuItem1.Click
        Visible = False
        fIOWriteEnt()
        Form1.Close()
        ' Same sequence as restart, but -s shuts the machine down.
        Shell(sSystemRoot & "\shutdown.exe -t 00 -s", AppWinStyle.Hide)
    End Sub

    Private Sub HibernateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HibernateToolStripMenuItem.Click
        ' The second argument forces the suspend; the third leaves wake events enabled. The sleep
        ' handler below uses the same arguments.
        Application.SetSuspendState(PowerState.Hibernate, True, False)
    End Sub

    Private Sub SleepToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SleepToolStripMenuItem.Click
        Application.SetSuspendState(PowerState.Suspend, True, False)
    End Sub

    ''' <summary>
    ''' When the menu opens, both add items are enabled only if a network is available and no load
    ''' or scan thread is running.
    ''' </summary>
    Private Sub LANToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LANToolStripMenuItem.Click
        If Not My.Computer.Network.IsAvailable Then
            AddFromARPToolStripMenuItem.Enabled = False
            AddFromWorkgroupToolStripMenuItem.Enabled = False
        Else
            If Not runningThread Then
                AddFromARPToolStripMenuItem.Enabled = True
                AddFromWorkgroupToolStripMenuItem.Enabled = True
            End If
        End If
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
        ' Mirrors whether Form1's pause item is enabled.
        If Not Form1.PauseToolStripMenuItem.Enabled Then
            PauseTimerToolStripMenuItem.Enabled = False
        Else
            PauseTimerToolStripMenuItem.Enabled = True
        End If
    End Sub

#Region "Copy Toolstrip Item"

    ''' <summary>
    ''' Builds tab-separated text with a header line. It takes columns 2 through Count-3, then
    ''' column 8, each followed by a tab, and ends every line with a tab and CRLF. With ten columns
    ''' this copies 2 to 7 and then 8.
    ''' </summary>
    Private Sub CopyAsTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyAsTableToolStripMenuItem.Click
        Dim stringToClipBoard As New StringBuilder

        For k As Integer = 2 To ListView1.Columns.Count - 3
            stringToClipBoard.Append(ListView1.Columns(k).Text)
            stringToClipBoard.Append(vbTab)
        Next

        stringToClipBoard.Append(ListView1.Columns(8).Text)
        stringToClipBoard.Append(vbTab)
        stringToClipBoard.Append(vbCrLf)

        For i As Integer = 0 To ListView1.Items.Count - 1
            For j As Integer = 2 To ListView1.Columns.Count - 3
                stringToClipBoard.Append(ListView1.Items(i).SubItems(j).Text)
                stringToClipBoard.Append(vbTab)

                ' Column 8 is appended once per row, after the last column of the range.
                If j = ListView1.Columns.Count - 3 Then
                    stringToClipBoard.Append(ListView1.Items(i).SubItems(8).Text)
                    stringToClipBoard.Append(vbTab)
                End If
            Next

            stringToClipBoard.Append(vbCrLf)
        Next

        My.Computer.Clipboard.SetText(stringToClipBoard.ToString)
    End Sub

#End Region

    Private Sub ScanRangeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanRangeToolStripMenuItem.Click
        ' A disposed AddEntries is replaced with a new instance before it is positioned and shown.
        If AddEntries.IsDisposed = True Then AddEntries = New AddEntries

        ' Centres AddEntries over this form from both forms' sizes.
        AddEntries.Location = New Point((Me.Location.X + Me.Width / 2) - (AddEntries.Width / 2), (Me.Location.Y + Me.Height / 2) - (AddEntries.Height / 2))
        If runningThread = True Then AddEntries.btnRun.Enabled = False

        If TopMost = True Then 'Windows (assume) allows for multiple top-most windows with same height; So just toggle where main form is concerned
            AddEntries.TopMost = True
        Else
            AddEntries.TopMost = False
        End If

        AddEntries.Visible = True
        AddEntries.WindowState = FormWindowState.Normal
        AddEntries.Focus()
        AddEntries.BringToFront()
    End Sub

    Private Sub ListView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag
        ' Only a single selected row starts a drag, so the array always holds one item.
        If Not ListView1.SelectedItems.Count = 1 Then Exit Sub
        Dim draggedItems(sender.SelectedItems.Count - 1) As ListViewItem
        Dim Index As Integer = 0

        For Each Item As ListViewItem In sender.SelectedItems
            draggedItems(Index) = Item
            Index += 1
        Next

        ' The data is stored under a custom format name. ListView_DragEnter accepts a drag only
        ' when that name is present.
        sender.DoDragDrop(New DataObject("System.Windows.Forms.ListViewItem()", draggedItems), DragDropEffects.Move)
    End Sub

    Private Sub ListView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter
        If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem()") Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
End Class
