' Handles the Config form's entry list: mouse clicks choose the entry and open its context menu,
' column clicks sort and renumber the rows, and keyboard shortcuts select, copy, paste and trigger
' menu actions. The number column, SubItems(1), is rewritten by sorting and set by pasting to
' position plus one, and the Wake-on-LAN handler turns that number back into a row index by
' subtracting one. The form fields selectedEnt, currentWriting, skipWrite, loadingBoo and
' selectedPower are shared with other parts of this class. The edit text boxes send Enter to
' btnDone_Click or addEnt and Escape to btnCancel_Click.
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.IO
Imports System.DirectoryServices
Imports Microsoft.Win32
Imports System.Text

Partial Public Class Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Leaves edit mode: the list is enabled again, Add replaces Done/Cancel, and every input box
    ''' is emptied.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ListView1.Enabled = True
        btnCancel.Visible = False
        btnDone.Visible = False
        btnAdd.Visible = True
        txtIP.Text = ""
        txtMAC.Text = ""
        txtMask.Text = ""
        txtNetBios.Text = ""
        txtRDP.Text = ""
        ' Called with Nothing arguments only to re-run the form's layout now that the visible
        ' buttons have changed.
        Config_Resize(Nothing, Nothing)
    End Sub

    Private Sub Listview1_MouseDown()
        clickedCount = 2
    End Sub

    Private Sub lstView_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseUp
        clickedCount = 1
        ' The context menu opens only when an entry has been chosen (selectedEnt is not -1) or
        ' several rows are selected.
        If Not (selectedEnt = -1) Or ListView1.SelectedItems.Count > 1 Then
            If e.Button = MouseButtons.Right Then cmsListView1.Show(ListView1, e.Location)
        End If
    End Sub

    Private Sub Listview1_Mouse_DoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' Editing works on one entry, so a double-click with a multi-row selection does nothing.
        If ListView1.SelectedIndices.Count > 1 Then Return
        clickedCount = e.Clicks
        Try
            ' With nothing selected, index 0 throws and the exception is swallowed, so selectedEnt
            ' keeps its previous value.
            selectedEnt = ListView1.SelectedIndices(0)
        Catch ex As Exception
        End Try
        If e.Button = MouseButtons.Left Then EditToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Sorts by the clicked column, then renames the .rdp files and renumbers the rows so that each
    ''' number again equals position plus one.
    ''' </summary>
    Private Sub listView1_ColumnClick(ByVal o As Object, ByVal e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        selectedEnt = -1
        ' Column 1 holds the row numbers and is never a sort key; currentWriting stops a second
        ' click from starting while this one runs.
        If Not (e.Column = 1) And Not currentWriting Then
            currentWriting = True
            ' A new column starts ascending; clicking the same column again flips the order.
            If e.Column <> sortColumn Then
                sortColumn = e.Column
                sortOrder = Windows.Forms.SortOrder.Ascending
            Else
                If sortOrder = Windows.Forms.SortOrder.Ascending Then
                    sortOrder = Windows.Forms.SortOrder.Descending
                Else
                    sortOrder = Windows.Forms.SortOrder.Ascending
                End If
            End If
            Dim trayIndex As Integer = CInt(NUD_Tray.Value)
            ' Assigning a sorter makes the ListView sort at once; clearing it straight after keeps
            ' later added rows in insertion order.
            ListView1.ListViewItemSorter = New ListViewItemComparer(e.Column, sortOrder)
            ListView1.ListViewItemSorter = Nothing

            ' Items marked "Yes" in SubItems(7) have an .rdp file named after their old number,
            ' and each moved one is first parked as temp<old>.rdp. Example: rows 1 and 2 swap;
            ' 1.rdp and 2.rdp become temp1.rdp and temp2.rdp, and the next loop gives them their
            ' new names. Renaming directly would hit the existing 1.rdp. A leftover temp file with
            ' the same name is deleted first.
            For j As Integer = 0 To ListView1.Items.Count - 1
                If ListView1.Items(j).SubItems(7).Text = "Yes" Then
                    If File.Exists(Application.StartupPath & "\" & ListView1.Items(j).SubItems(1).Text & ".rdp") And Not (j + 1 = CDbl(ListView1.Items(j).SubItems(1).Text)) Then
                        If File.Exists(Application.StartupPath & "\temp" & ListView1.Items(j).SubItems(1).Text & ".rdp") Then File.Delete(Application.StartupPath & "\temp" & ListView1.Items(j).SubItems(1).Text & ".rdp")
                        My.Computer.FileSystem.RenameFile(Application.StartupPath & "\" & ListView1.Items(j).SubItems(1).Text & ".rdp", "temp" & ListView1.Items(j).SubItems(1).Text & ".rdp")
                    End If
                End If
            Next

            ' Second pass: each parked file gets the row's new position as its name, e.g.
            ' temp2.rdp at index 0 becomes 1.rdp.
            For k As Integer = 0 To ListView1.Items.Count - 1
                If ListView1.Items(k).SubItems(7).Text = "Yes" Then
                    If File.Exists(Application.StartupPath & "\temp" & ListView1.Items(k).SubItems(1).Text & ".rdp") And Not (k + 1 = CDbl(ListView1.Items(k).SubItems(1).Text)) Then
                        My.Computer.FileSystem.RenameFile(Application.StartupPath & "\temp" & ListView1.Items(k).SubItems(1).Text & ".rdp", (k + 1).ToString() & ".rdp")
                    End If
                End If
            Next

            Dim found As Boolean = False
            Try
                For l As Integer = 0 To ListView1.Items.Count - 1
                    ' Setting Selected to False and back to True raises the selection change again
                    ' for every selected row.
                    If ListView1.Items(l).Selected Then
                        ListView1.Items(l).Selected = False
                        ListView1.Items(l).Selected = True
                    End If
                    ' The tray setting follows its entry: the first checked row whose old number
                    ' equals NUD_Tray's value passes on its new position. Example: the tray shows
                    ' 3 and old row 3 is now at index 0, so trayIndex becomes 1. If no checked row
                    ' matches, the value stays the same.
                    If ListView1.Items(l).Checked Then
                        If Integer.Parse(ListView1.Items(l).SubItems(1).Text) = trayIndex And Not found Then
                            trayIndex = l + 1
                            found = True
                        End If
                    End If
                    ' Renumbering happens after the tray check in the same pass, so the check
                    ' still reads the old number.
                    ListView1.Items(l).SubItems(1).Text = (l + 1).ToString()
                Next
                NUD_Tray.Value = trayIndex
            Catch ex As Exception
            End Try
            updateEnt()
            fIOWriteEnt()
        End If
        ' Reset even when the click was ignored.
        currentWriting = False
    End Sub

    Private Sub listView1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ListView1.KeyDown
        ' Keys are matched against Modifiers with "=", so the Control shortcuts fire only when
        ' Control is the only modifier held.
        If e.KeyCode = Keys.A And e.Modifiers = Keys.Control Then
            ListView1.MultiSelect = True
            For Each item As Object In ListView1.Items
                item.Selected = True
            Next
        ElseIf e.KeyCode = Keys.Delete And ListView1.SelectedItems.Count >= 1 Then
            RemoveToolStripMenuItem_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.Escape Then
            ListView1.SelectedIndices.Clear()
        ElseIf e.KeyCode = Keys.C And e.Modifiers = Keys.Control Then
            If ListView1.SelectedIndices.Count > 0 Then
                Dim sb As New StringBuilder()
                ' Each selected row becomes one line: columns 2 through Count-3, then SubItems(8),
                ' each followed by a tab, with CRLF at the end of the line.
                For Each index As Object In ListView1.SelectedIndices
                    For j As Integer = 2 To ListView1.Columns.Count - 3
                        sb.Append(ListView1.Items(index).SubItems(j).Text)
                        sb.Append(vbTab)
                        If j = ListView1.Columns.Count - 3 Then
                            sb.Append(ListView1.Items(index).SubItems(8).Text)
                            sb.Append(vbTab)
                        End If
                    Next
                    sb.Append(vbCrLf)
                Next
                My.Computer.Clipboard.SetText(sb.ToString())
            End If
        ElseIf e.KeyCode = Keys.V And e.Modifiers = Keys.Control Then
            Try
                ListView1.SelectedItems.Clear()
                ' skipWrite and loadingBoo stay set while rows are added and are cleared in
                ' Finally before updateEnt runs.
                skipWrite = True
                loadingBoo = True
                ' The clipboard is split on CR, and the LF that follows each CR is dropped.
                Dim lines As String() = My.Computer.Clipboard.GetText().Split(ControlChars.Cr)
                Dim fields As String() = Nothing
                For lineIndex As Integer = 0 To lines.Length - 1
                    ' A tab is put in front so that fields(0) is always empty and fields(k) is the
                    ' k-th pasted column. The empty piece after a final CR splits to one field and
                    ' is ignored.
                    fields = (vbTab & lines(lineIndex)).Replace(vbLf, "").Split(ControlChars.Tab)
                    ' Defaults for a 9-column row. Any cell the pasted line does not fill keeps
                    ' "0", "" or the "9" in column 8.
                    Dim values As String() = {"", "0", "0", "0", "0", "0", "0", "", "9"}
                    ' Six or seven fields means five or six pasted columns.
                    If fields.Length = 6 Or fields.Length = 7 Then
                        ' A line is skipped when its first cell is "Name" or its second is
                        ' "IP/Host".
                        If Not (fields(1) = "Name") And Not (fields(2) = "IP/Host") Then
                            values(0) = ""
                            ' New rows are numbered Count+1, which keeps number equal to position
                            ' for rows added at the end.
                            values(1) = (ListView1.Items.Count + 1).ToString()
                            For p As Integer = 2 To fields.Length - 1
                                ' Commas become dots. Example with six fields: fields(1..4) go to
                                ' values(2..5), and the next line puts fields(5) in values(6).
                                values(p) = fields(p - 1).Replace(",", ".").Replace(vbTab, "").Replace(vbCrLf, "")
                            Next
                            If fields.Length = 6 Then
                                values(fields.Length) = fields(fields.Length - 1).Replace(",", ".").Replace(vbTab, "").Replace(vbCrLf, "")
                            Else
                                ' With seven fields, the loop has filled values(2..6), and the
                                ' sixth pasted column goes to values(8) unchanged.
                                values(8) = fields(6)
                            End If
                            Dim newItem As New ListViewItem(values)
                            ListView1.Items.Add(newItem)
                            ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
                            ListView1.Items(ListView1.Items.Count - 1).Selected = True
                        End If
                    ElseIf fields.Length = 8 Then
                        values(0) = ""
                        values(1) = (ListView1.Items.Count + 1).ToString()
                        For r As Integer = 2 To fields.Length - 1
                            values(r) = fields(r - 1).Replace(",", ".").Replace(vbTab, "").Replace(vbCrLf, "")
                        Next
                        values(7) = ""
                        values(8) = fields(6)
                        Dim newItem As New ListViewItem(values)
                        ListView1.Items.Add(newItem)
                        ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
                        ListView1.Items(ListView1.Items.Count - 1).Selected = True
                    End If
                Next
                ColumnHeader1.Width = -2
            Catch ex As Exception
            Finally
                loadingBoo = False
                skipWrite = False
                updateEnt()
            End Try
            Sleep(500)
        ElseIf e.KeyCode = Keys.F And e.Modifiers = Keys.Control Then
            Dim firstDone As Boolean = False
            For Each column As ColumnHeader In ListView1.Columns
                If firstDone Then
                    column.Width = -2
                Else
                    column.Width = 39
                    firstDone = True
                End If
            Next
            Sleep(500)
        ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            PingAllToolStripMenuItem_Click(Nothing, Nothing)
            Sleep(500)
        ElseIf e.KeyCode = Keys.W And e.Modifiers = Keys.Control Then
            FitWindowToolStripMenuItem_Click(Nothing, Nothing)
            Sleep(500)
        ElseIf e.KeyCode = Keys.R And e.Modifiers = Keys.Control Then
            ResetColorsToolStripMenuItem_Click(Nothing, Nothing)
            Sleep(500)
        ElseIf e.KeyCode = Keys.S And e.Modifiers = Keys.Control Then
            fIOWriteEnt()
            Sleep(500)
        ElseIf e.KeyCode = Keys.M And e.Modifiers = Keys.Control Then
            RDPToolStripMenuItem_Click(Nothing, Nothing)
            Sleep(500)
        ElseIf e.KeyCode = Keys.Pause Then
            ' Pause closes Form1, and Control+Down closes this Config form.
            My.Forms.Form1.Close()
            Sleep(500)
        ElseIf e.KeyCode = Keys.Down And e.Modifiers = Keys.Control Then
            Close()
            Sleep(500)
        End If
    End Sub

    Private Sub txtMAC_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtMAC.KeyDown
        ' Enter saves the entry: btnDone_Click while an edit is open (Done visible), otherwise
        ' addEnt adds a new one. Escape clears the selection and cancels the edit, and any
        ' exception is swallowed. The other edit boxes below repeat this handler.
        If e.KeyCode = Keys.Enter Then
            If btnDone.Visible Then
                btnDone_Click(Nothing, Nothing)
            Else
                addEnt()
            End If
            Sleep(500)
        ElseIf e.KeyCode = Keys.Escape Then
            Try
                ListView1.SelectedItems.Clear()
                btnCancel_Click(Nothing, Nothing)
                Sleep(500)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub txtMask_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtMask.KeyDown
        If e.KeyCode = Keys.Enter Then
            If btnDone.Visible Then
                btnDone_Click(Nothing, Nothing)
            Else
                addEnt()
            End If
            Sleep(500)
        ElseIf e.KeyCode = Keys.Escape Then
            Try
                ListView1.SelectedItems.Clear()
                btnCancel_Click(Nothing, Nothing)
                Sleep(500)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub txtIP_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtIP.KeyDown
        If e.KeyCode = Keys.Enter Then
            If btnDone.Visible Then
                btnDone_Click(Nothing, Nothing)
            Else
                addEnt()
            End If
            Sleep(500)
        ElseIf e.KeyCode = Keys.Escape Then
            Try
                ListView1.SelectedItems.Clear()
                btnCancel_Click(Nothing, Nothing)
                Sleep(500)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub txtNetBios_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtNetBios.KeyDown
        If e.KeyCode = Keys.Enter Then
            If btnDone.Visible Then
                btnDone_Click(Nothing, Nothing)
            Else
                addEnt()
            End If
            Sleep(500)
        ElseIf e.KeyCode = Keys.Escape Then
            Try
                ListView1.SelectedItems.Clear()
                btnCancel_Click(Nothing, Nothing)
                Sleep(500)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub txtRDP_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtRDP.KeyDown
        If e.KeyCode = Keys.Enter Then
            If btnDone.Visible Then
                btnDone_Click(Nothing, Nothing)
            Else
                addEnt()
            End If
            Sleep(500)
        ElseIf e.KeyCode = Keys.Escape Then
            Try
                ListView1.SelectedItems.Clear()
                btnCancel_Click(Nothing, Nothing)
                Sleep(500)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub txtWPort_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtWPort.KeyDown
        If e.KeyCode = Keys.Enter Then
            If btnDone.Visible Then
                btnDone_Click(Nothing, Nothing)
            Else
                addEnt()
            End If
            Sleep(500)
        ElseIf e.KeyCode = Keys.Escape Then
            Try
                ListView1.SelectedItems.Clear()
                btnCancel_Click(Nothing, Nothing)
                Sleep(500)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub WoLToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WoLToolStripMenuItem.Click
        ' Each selected row's number minus one is used as its index, which assumes numbering
        ' matches position. Subitems 3, 5, 4 and 8 are passed to WOLClass, with column 8 converted
        ' by CInt. Each packet is sent on its own thread, and selectedEnt is left at the last row
        ' handled.
        If ListView1.SelectedItems.Count > 0 Then
            For Each item As Object In ListView1.SelectedItems
                selectedEnt = Integer.Parse(item.SubItems(1).Text) - 1
                Dim wol As New WOLClass(ListView1.Items(selectedEnt).SubItems(3).Text, ListView1.Items(selectedEnt).SubItems(5).Text, ListView1.Items(selectedEnt).SubItems(4).Text, CInt(ListView1.Items(selectedEnt).SubItems(8).Text))
                Dim wolThread As New Threading.Thread(AddressOf wol.SendMagicPacket)
                wolThread.Start()
            Next
            ListView1.SelectedItems.Clear()
        End If
    End Sub

    Private Sub ShutdownToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShutdownToolStripMenuItem.Click
        ' selectedPower is rebuilt as pairs in row order: subitem 2 at even positions and subitem
        ' 3 at the following odd position.
        selectedPower = New List(Of String)
        Try
            For Each index As Object In ListView1.SelectedIndices
                selectedPower.Add(ListView1.Items(index).SubItems.Item(2).Text)
                selectedPower.Add(ListView1.Items(index).SubItems.Item(3).Text)
            Next
            ListView1.SelectedItems.Clear()
        Catch ex As Exception
        End Try
        ' The worker thread starts even if collecting failed part way, using whatever pairs were
        ' already added.
        Dim shutdownThread As New Threading.Thread(AddressOf ShutdownSelected)
        shutdownThread.Start()
    End Sub

    ''' <summary>
    ''' May be called from any thread: off the UI thread it re-invokes itself through Invoke, so the
    ''' list is replaced only on the UI thread.
    ''' </summary>
    Private Sub AccessDonePowerdown()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf AccessDonePowerdown))
        Else
            selectedPower = New List(Of String)
            GC.Collect()
        End If
    End Sub
End Class
