' Event handlers for the Config form that reorder, check and uncheck host rows in ListView1, keep
' the NUD_Tray number pointing at a suitable row, persist settings and entries, export and import
' CSV, size the window and manage a per-user Run registry value. Column 1 of each row holds its
' number, which also names a .rdp file beside the executable; column 7 reads "Yes" when that file
' exists. Reordering renames those files to temporary names first, moves the row, then renames
' them back by new position. The shared flags skipWrite, loadingBoo and safeMultiChecking are
' raised around bulk changes so settings are not written midway, then cleared before updateEnt
' runs.
Partial Public Class Config
    Inherits System.Windows.Forms.Form

#Region "Listview Drag Drops"
    Private Sub ListView_DragDropped(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop
        ' Only a single selected row can be dragged; otherwise the drop is ignored before any file
        ' is renamed.
        If ListView1.SelectedItems.Count <> 1 Then Exit Sub

        skipWrite = True
        loadingBoo = True

        Dim wasChecked As Boolean = False
        Dim Index As Integer = 0
        ' The row is kept here so it can be reinserted after removal and compared against the tray
        ' number afterwards.
        Dim previousItem As ListViewItem = ListView1.SelectedItems(0)
        If previousItem.Checked Then wasChecked = True

        ' Each row's existing N.rdp is parked as tempN.rdp, deleting any stale temp file first, so
        ' the later renames to new positions cannot collide with files not yet moved.
        For cnt = 0 To ListView1.Items.Count - 1
            If ListView1.Items(cnt).SubItems(7).Text = "Yes" AndAlso IO.File.Exists(Application.StartupPath & "\" & ListView1.Items(cnt).SubItems(1).Text & ".rdp") Then
                If IO.File.Exists(Application.StartupPath & "\temp" & ListView1.Items(cnt).SubItems(1).Text & ".rdp") Then IO.File.Delete(Application.StartupPath & "\temp" & ListView1.Items(cnt).SubItems(1).Text & ".rdp")
                My.Computer.FileSystem.RenameFile(Application.StartupPath & "\" & ListView1.Items(cnt).SubItems(1).Text & ".rdp", "temp" & ListView1.Items(cnt).SubItems(1).Text & ".rdp")
            End If
        Next

        ListView1.Items.Remove(ListView1.SelectedItems(0))

        Try
            Dim lw As ListView = CType(sender, ListView)
            Dim p As System.Drawing.Point = lw.PointToClient(New Point(e.X, e.Y))
            Dim HitTestLocation As ListViewHitTestInfo = lw.HitTest(p.X, p.Y)
            ' Dropping on empty space below the rows appends the item at the end.
            If HitTestLocation.Item Is Nothing Then
                ListView1.Items.Add(previousItem)
                Index = ListView1.Items.Count - 1
            Else
                Dim dragToItem2 As ListViewItem = HitTestLocation.Item
                If dragToItem2.Index >= 0 Then
                    ' After inserting, the target row shifts down one, so its Index minus one is
                    ' where the dragged row now sits, e.g. dropping on index 3 inserts at 3 and
                    ' the target moves to 4, giving Index 3.
                    ListView1.Items.Insert(dragToItem2.Index, previousItem)
                    Index = dragToItem2.Index - 1
                Else
                    ListView1.Items.Add(previousItem)
                    Index = ListView1.Items.Count - 1
                End If
            End If
        Catch ex As Exception
            ListView1.Items.Add(previousItem)
            Index = ListView1.Items.Count - 1
        Finally
            ' Column 1 still holds the old number here, so tempN.rdp is found by it and renamed to
            ' the row's new 1-based position, e.g. temp5.rdp dragged to the top becomes 1.rdp.
            For cnt = 0 To ListView1.Items.Count - 1
                If ListView1.Items(cnt).SubItems(7).Text = "Yes" AndAlso IO.File.Exists(Application.StartupPath & "\temp" & ListView1.Items(cnt).SubItems(1).Text & ".rdp") Then
                    My.Computer.FileSystem.RenameFile(Application.StartupPath & "\temp" & ListView1.Items(cnt).SubItems(1).Text & ".rdp", (cnt + 1).ToString & ".rdp")
                End If
            Next

            ' If the moved host was the tray host, the tray number follows it to its new position.
            ' Another tray host is found by its old number, still in column 1, and followed too.
            If NUD_Tray.Value = Integer.Parse(previousItem.SubItems(1).Text) Then
                NUD_Tray.Value = ListView1.Items.IndexOf(previousItem) + 1
            ElseIf NUD_Tray.Value > 0 Then
                For Each row As ListViewItem In ListView1.Items
                    If row.SubItems(1).Text = NUD_Tray.Value.ToString() Then
                        NUD_Tray.Value = row.Index + 1
                        Exit For
                    End If
                Next
            End If
            If wasChecked Then previousItem.Checked = True


            ' The flags are cleared before updateEnt so that its work is not suppressed.
            skipWrite = False
            loadingBoo = False

            updateEnt()

            Try
                ' Clearing and then toggling Selected off and on gives a fresh selection of the
                ' moved row even if it was already selected; errors from an out-of-range Index are
                ' ignored.
                ListView1.SelectedItems.Clear()
                ListView1.Items(Index).Selected = False
                ListView1.Items(Index).Selected = True
            Catch ex As Exception

            End Try
        End Try
    End Sub
#End Region

#Region "Sorting"
    Private Sub SendToTopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToTopToolStripMenuItem.Click
        ' skipWrite stops NUD_Tray_ValueChanged from writing settings while the tray number is
        ' adjusted below.
        skipWrite = True

        ' With exactly one selected row, that row is moved to the top; otherwise every selected
        ' row is checked instead.
        If ListView1.SelectedItems.Count = 1 Then
            For cnt = 0 To ListView1.Items.Count - 1
                If ListView1.Items(cnt).SubItems(7).Text = "Yes" AndAlso IO.File.Exists(Application.StartupPath & "\" & ListView1.Items(cnt).SubItems(1).Text & ".rdp") Then
                    If IO.File.Exists(Application.StartupPath & "\temp" & ListView1.Items(cnt).SubItems(1).Text & ".rdp") Then IO.File.Delete(Application.StartupPath & "\temp" & ListView1.Items(cnt).SubItems(1).Text & ".rdp")
                    My.Computer.FileSystem.RenameFile(Application.StartupPath & "\" & ListView1.Items(cnt).SubItems(1).Text & ".rdp", "temp" & ListView1.Items(cnt).SubItems(1).Text & ".rdp")
                End If
            Next

            Dim movedItem As ListViewItem = ListView1.SelectedItems(0)
            ' Tray adjustment uses numbers from before the move, e.g. tray 2 and moved row 5 gives
            ' tray 3, while moving the tray row itself makes it 1; a tray row below the moved row
            ' keeps its number.
            If NUD_Tray.Value = Integer.Parse(movedItem.SubItems(1).Text) Then
                NUD_Tray.Value = 1
            ElseIf NUD_Tray.Value > 0 And NUD_Tray.Value < Integer.Parse(movedItem.SubItems(1).Text) Then
                ' A tray host above the moved row is pushed down one row by it.
                NUD_Tray.Value += 1
            End If
            ListView1.SelectedItems(0).Remove()
            ListView1.Items.Insert(0, movedItem)

            'update rdps
            For cnt = 0 To ListView1.Items.Count - 1
                If ListView1.Items(cnt).SubItems(7).Text = "Yes" AndAlso IO.File.Exists(Application.StartupPath & "\temp" & ListView1.Items(cnt).SubItems(1).Text & ".rdp") Then
                    My.Computer.FileSystem.RenameFile(Application.StartupPath & "\temp" & ListView1.Items(cnt).SubItems(1).Text & ".rdp", (cnt + 1).ToString & ".rdp")
                End If
            Next

            skipWrite = False

            updateEnt()

            ListView1.SelectedItems.Clear()
        Else

            skipWrite = True
            ' safeMultiChecking is held while several rows are checked in one pass.
            safeMultiChecking = True

            For Each a As Object In ListView1.SelectedItems
                ' Rows are located by their column 1 number minus one, which assumes the numbers
                ' match the current row order.
                selectedEnt = Integer.Parse(a.SubItems(1).Text) - 1
                ListView1.Items(selectedEnt).Checked = True
            Next

            skipWrite = False
            safeMultiChecking = False


            ' If no tray row was set, the tray number is stepped up from 0 now that rows are
            ' checked.
            If NUD_Tray.Value = 0 Then NUD_Tray.UpButton()

            updateEnt()

            ' Toggling selection of the first row gives it a fresh selection after the checks.
            ListView1.Items(0).Selected = False
            ListView1.Items(0).Selected = True
        End If
    End Sub

    Private Sub UncheckSelectedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UncheckSelectedToolStripMenuItem.Click
        skipWrite = True
        safeMultiChecking = True
        Dim row As Integer = 0
        Dim trayUnchecked As Boolean = False
        ' Each selected row is found by its column 1 number, unchecked, and its number cell reset
        ' to white; UseItemStyleForSubItems must be False for that cell colour to apply separately
        ' from the row.
        For Each a As Object In ListView1.SelectedItems
            row = Integer.Parse(a.SubItems(1).Text) - 1
            ListView1.Items(row).Checked = False
            ListView1.Items(row).UseItemStyleForSubItems = False
            ListView1.Items(row).SubItems(1).BackColor = Color.White
            If row + 1 = NUD_Tray.Value Then trayUnchecked = True
        Next
        ' The tray number is stepped down only once, even when the tray row was one of several
        ' unchecked.
        If trayUnchecked Then NUD_Tray.DownButton()
        ListView1.SelectedItems.Clear()
        skipWrite = False
        safeMultiChecking = False

        updateEnt()
    End Sub
#End Region

#Region "Config update"
    Private Sub NUD_Tray_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NUD_Tray.ValueChanged
        ' Settings are written only outside bulk changes and loading, when neither flag is set.
        If skipWrite = False And loadingBoo = False Then fioWriteSettings()
    End Sub

    Private Sub NUD_Tray_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NUD_Tray.Leave
        ' On leaving the box, the tray number is corrected to a checked row: it stays if it
        ' matches one, otherwise it becomes the number of the last checked row, or 0 when none is
        ' checked; e.g. checked rows 2 and 5 with tray 3 gives 5.
        If loadingBoo = False Then
            ' skipWrite keeps the correction itself from writing settings through
            ' NUD_Tray_ValueChanged.
            skipWrite = True
            Dim lastChecked As Integer = -1
            Dim itemChecked As Boolean = False
            For Each Item In Form1.Config.ListView1.Items
                If Item.Checked = True Then
                    If NUD_Tray.Value = Integer.Parse(Item.SubItems(1).Text) Then
                        itemChecked = True
                        Exit For
                    Else
                        lastChecked = Integer.Parse(Item.SubItems(1).Text)
                    End If
                End If
            Next
            If itemChecked = False And lastChecked <> -1 Then
                NUD_Tray.Value = lastChecked
            ElseIf lastChecked = -1 And itemChecked = False Then
                NUD_Tray.Value = 0
            End If

            skipWrite = False
        End If
    End Sub


    Private Sub ConfigOnOpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigOnOpenToolStripMenuItem.Click
        ' The check mark is toggled here by hand, then saved unless settings are being loaded.
        If ConfigOnOpenToolStripMenuItem.Checked = True Then
            ConfigOnOpenToolStripMenuItem.Checked = False
        Else
            ConfigOnOpenToolStripMenuItem.Checked = True
        End If
        If loadingBoo = False Then
            fioWriteSettings()
        End If
    End Sub
#End Region

#Region "File options"
    Private Sub ExitToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        ' The window is hidden and the entries written before the main form is closed.
        Me.Visible = False
        fIOWriteEnt()
        Form1.Close()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        fIOWriteEnt()
    End Sub

    Private Sub ExportCSVToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportCSVToolStripMenuItem.Click
        ' A cancelled dialog leaves an empty file name, so CreateText throws and the catch ends
        ' the export with nothing written.
        Dim saveCSVvar As New SaveFileDialog
        saveCSVvar.Filter = "CSV | *.csv"
        saveCSVvar.AddExtension = True
        saveCSVvar.ShowDialog()
        Try
            If IO.File.Exists(saveCSVvar.FileName) Then IO.File.Delete(saveCSVvar.FileName)
            oWrite = IO.File.CreateText(saveCSVvar.FileName)

            IO.File.SetAttributes(saveCSVvar.FileName, IO.FileAttributes.Normal)

            ' Headers of columns 2 through Count-3 are written, then column 8's header last.
            For cnt = 2 To ListView1.Columns.Count - 3
                oWrite.Write(ListView1.Columns(cnt).Text & ",")
            Next
            oWrite.Write(ListView1.Columns(8).Text & ",")
            oWrite.WriteLine()
            For cnt = 0 To ListView1.Items.Count - 1
                Dim lvItem = ListView1.Items(cnt)

                For cnt1 = 2 To ListView1.Columns.Count - 3
                    ' Commas in a cell are replaced with periods in the list itself so the cell
                    ' cannot split into extra CSV fields; updateEnt afterwards picks up those
                    ' edited cells.
                    lvItem.SubItems(cnt1).Text = lvItem.SubItems(cnt1).Text.Replace(",", ".")
                    oWrite.Write(lvItem.SubItems(cnt1).Text)
                    If Not cnt1 = ListView1.Columns.Count - 3 Then
                        oWrite.Write(",")
                    Else
                        ' After the last ranged column, column 8's value ends the line to match
                        ' the header order.
                        oWrite.Write(("," & lvItem.SubItems(8).Text))
                    End If
                Next
                oWrite.WriteLine()
            Next
            oWrite.Close()
            updateEnt()
        Catch es As Exception

        End Try
    End Sub

    Private Sub ImportCSVToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportCSVToolStripMenuItem.Click
        Dim i As Integer
        Dim openCSVvar As New OpenFileDialog
        openCSVvar.Filter = "CSV | *.csv"
        openCSVvar.AddExtension = True
        openCSVvar.ShowDialog()
        skipWrite = True
        loadingBoo = True

        Dim store(8) As String
        Dim importCSV As New List(Of String())
        Dim tmpLVItm As ListViewItem
        Dim tmpChk As Boolean = False

        Try
            oRead = IO.File.OpenText(openCSVvar.FileName)
            i = 1
            Do While Not oRead.EndOfStream
                store(0) = oRead.ReadLine
                ' Two leading commas fill columns 0 and 1 and a trailing comma adds an empty last
                ' field, so a line of n fields splits into n+3 parts, e.g. "a,b" becomes ",,a,b,"
                ' and five parts.
                store(0) = ",," & store(0) & ","
                store = store(0).Split(",")
                ' Lines of the full column count are imported directly, lines one short are padded
                ' below, header lines are recognised by "Name" and "IP/Host", and any other line
                ' is skipped.
                If store.Length = ListView1.Columns.Count And _
                        Not store(2) = "Name" And _
                        Not store(3) = "IP/Host" Then

                    ' Column 7's imported value moves to column 8 and column 7 is cleared, because
                    ' column 7 is reserved for the .rdp flag set below.
                    store(8) = store(7)
                    store(7) = ""
                    importCSV.Add(store.Clone)

                    ' Each imported row is numbered after the existing rows, and a .rdp file
                    ' already carrying that number marks it "Yes".
                    store(1) = (ListView1.Items.Count + 1)
                    store(0) = ""
                    If IO.File.Exists(Application.StartupPath & "\" & store(1) & ".rdp") Then
                        store(7) = "Yes"
                        ' i counts accepted rows from 1, so i - 1 addresses the copy just added to
                        ' importCSV.
                        importCSV(i - 1)(7) = "Yes"
                    End If

                    tmpLVItm = New ListViewItem(store)
                    ListView1.Items.Add(tmpLVItm)
                    If tmpChk Then
                        tmpLVItm.Checked = True
                    Else
                        tmpLVItm.Checked = False
                    End If
                    i += 1
                ElseIf store.Length = ListView1.Columns.Count - 1 And _
                        Not store(2) = "Name" And _
                        Not store(3) = "IP/Host" Then
                    Dim store2 As New List(Of String)
                    For Each item In store
                        store2.Add(item)
                    Next
                    ' A missing last field is filled with "9" before the row is built the same way
                    ' as a full-length one.
                    store2.Add("9")
                    store = store2.ToArray
                    importCSV.Add(store.Clone)

                    store(1) = (ListView1.Items.Count + 1)
                    store(0) = ""
                    If IO.File.Exists(Application.StartupPath & "\" & store(1) & ".rdp") Then
                        store(7) = "Yes"
                        importCSV(i - 1)(7) = "Yes"
                    End If

                    tmpLVItm = New ListViewItem(store)
                    ListView1.Items.Add(tmpLVItm)
                    If tmpChk Then
                        tmpLVItm.Checked = True
                    Else
                        tmpLVItm.Checked = False
                    End If
                    i += 1
                End If
            Loop
            oRead.Close()
            skipWrite = False
            loadingBoo = False
            ' A width of -2 sizes these columns to fit their header.
            ColumnHeader1.Width = -2
            ColumnHeader7.Width = -2
            updateEnt()

        Catch ex As Exception
            ' On any read or parse error the flags are still cleared so later edits save normally.
            skipWrite = False
            loadingBoo = False
        End Try
    End Sub
#End Region

#Region "Form options"
    Private Sub FitWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FitWindowToolStripMenuItem.Click
        Dim found As Boolean = False
        ' The first column is fixed at 39 pixels and every other column is sized to fit with -2.
        For Each header As ColumnHeader In ListView1.Columns
            If found = True Then
                header.Width = -2
            Else
                header.Width = 39
                found = True
            End If
        Next

        Dim lvWidth As Integer = 0
        ' The resolved widths are summed to size the form, plus 40 pixels.
        For cnt = 0 To ListView1.Columns.Count - 1
            lvWidth += ListView1.Columns(cnt).Width
        Next
        Me.Width = lvWidth + 40
        ' Height allows 17 pixels per row plus 170, e.g. 10 rows gives 340, less 70 when the lower
        ' panel is hidden.
        Me.Height = ListView1.Items.Count * 17 + 170
        Config_Resize(Nothing, Nothing)

        If Not Panel1.Visible Then
            Me.Height -= 70
        End If
    End Sub

    Private Sub AlwaysOnTopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysOnTopToolStripMenuItem.Click
        ' The click toggles both the check mark and TopMost, then saves unless loading.
        If Not AlwaysOnTopToolStripMenuItem.Checked Then
            AlwaysOnTopToolStripMenuItem.Checked = True
            TopMost = True
        Else
            AlwaysOnTopToolStripMenuItem.Checked = False
            TopMost = False
        End If
        If Not loadingBoo Then
            fioWriteSettings()
        End If
    End Sub

    Private Sub AlwaysOnTopToolStripMenuItem_Checked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysOnTopToolStripMenuItem.CheckStateChanged
        ' Any change to the check state, including one made by code, also sets TopMost to match.
        If AlwaysOnTopToolStripMenuItem.Checked = True Then
            TopMost = True
        Else
            TopMost = False
        End If
    End Sub


    ''' <summary>
    ''' This handler runs on MouseDown rather than Click; it toggles the check mark and saves unless
    ''' loading.
    ''' </summary>
    Private Sub HideLowerPanelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideLowerPanelToolStripMenuItem.MouseDown
        If HideLowerPanelToolStripMenuItem.Checked = True Then
            HideLowerPanelToolStripMenuItem.Checked = False
        Else
            HideLowerPanelToolStripMenuItem.Checked = True
        End If
        If Not loadingBoo Then
            fioWriteSettings()
        End If
    End Sub

    Private Sub HideLowerPanelToolStripMenuItem_Checked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideLowerPanelToolStripMenuItem.CheckStateChanged
        If Not loadingBoo Then
            ' The form is relaid out whenever the check state changes, except while loading.
            Config_Resize(Nothing, Nothing)
        End If
    End Sub

    Private Sub RunOnStartupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunOnStartupToolStripMenuItem.Click
        Try

            Dim strt As Microsoft.Win32.RegistryKey
            ' CreateSubKey opens the current user's Run key for writing, creating it if needed.
            strt = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")

            With strt
                .OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)

                ' A missing value returns Nothing, which VB compares equal to "", so an absent
                ' entry is added and an existing one removed.
                If .GetValue(Application.ProductName) = "" Then
                    RunAtStartup(Application.ProductName, Application.ExecutablePath)
                    RunOnStartupToolStripMenuItem.Checked = True
                Else
                    RemoveValue(Application.ProductName)
                    RunOnStartupToolStripMenuItem.Checked = False
                End If
                .Close()
            End With
        Catch ex As Exception

        End Try
    End Sub

    Public Sub RunAtStartup(ByVal ApplicationName As String, ByVal ApplicationPath As String)
        Dim strt As Microsoft.Win32.RegistryKey
        strt = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")

        With strt
            .OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
            ' The value name is the application name and its data the executable path.
            .SetValue(ApplicationName, ApplicationPath)
            .Close()
        End With
    End Sub

    Public Sub RemoveValue(ByVal ApplicationName As String)
        Dim strt As Microsoft.Win32.RegistryKey
        strt = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")

        With strt
            .OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
            ' Passing False means no exception is raised when the value does not exist.
            .DeleteValue(ApplicationName, False)
            .Close()
        End With
    End Sub

#End Region

End Class
