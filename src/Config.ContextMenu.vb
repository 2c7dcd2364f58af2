' Context-menu actions for a list of network hosts, where each row holds an entry number, NetBIOS
' name, IP, mask, MAC, RDP port, a "Yes" flag when a saved .rdp file exists, and one more port.
' The menu handlers read the selected rows and act on them: restart or shut down the hosts on a
' background thread, ping them and colour the entry-number cell, open or build per-entry .rdp
' files, edit the row, or remove rows. Saved .rdp files live beside the executable and are named
' by the row's 1-based position, so removing rows renames the files to keep that link. Several
' handlers rely on the selectedEnt index and the selectedPower list, which are set elsewhere or by
' the click handlers before the work runs.
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports System.Net.NetworkInformation
Imports System.Math
Imports System.String
Imports System.Net.Mail
Imports Microsoft.Win32
Imports System.DirectoryServices

Partial Public Class Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Wraps a host name in double quotes for the shutdown.exe command line after removing any
    ''' embedded quotes, so a value such as a"b becomes "ab" and cannot end the quoted argument
    ''' early.
    ''' </summary>
    Private Function QuoteArg(ByVal value As String) As String
        Return Chr(34) & Strings.Replace(value, Chr(34), "") & Chr(34)
    End Function

    ''' <summary>
    ''' Runs on the thread started by the restart click handler. selectedPower holds pairs (NetBIOS
    ''' name, then IP) for each selected row, so the loop steps by two and sends the request to both
    ''' forms of the host.
    ''' </summary>
    Public Sub RestartSelected()
        Try
            For i As Integer = 0 To selectedPower.Count - 1 Step 2
                Try
                    ' The final True here, versus False in ShutdownSelected, is the only
                    ' difference between restart and shutdown on this path.
                    Form1.InitiateSystemShutdown("\\" & selectedPower.Item(i), "Ping", 2, True, True)
                    Form1.InitiateSystemShutdown("\\" & selectedPower.Item(i + 1), "Ping", 2, True, True)
                Catch ex As Exception
                    ' If the API call throws, it falls back to shutdown.exe with no delay (-t 00)
                    ' and -r for restart, targeting the same pair of names.
                    Shell(sSystemRoot & "\shutdown.exe -t 00 -r -m " & QuoteArg(selectedPower.Item(i)), AppWinStyle.Hide)
                    Shell(sSystemRoot & "\shutdown.exe -t 00 -r -m " & QuoteArg(selectedPower.Item(i + 1)), AppWinStyle.Hide)
                End Try
            Next
            ' Any failure inside the outer Try skips this call, because the exception is
            ' swallowed.
            AccessDonePowerdown()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pairwise walk as RestartSelected, but requests a power-off; the fallback uses
    ''' shutdown.exe -s instead of -r.
    ''' </summary>
    Public Sub ShutdownSelected()
        Try
            For i As Integer = 0 To selectedPower.Count - 1 Step 2
                Try
                    Form1.InitiateSystemShutdown("\\" & selectedPower.Item(i), "Ping", 2, True, False)
                    Form1.InitiateSystemShutdown("\\" & selectedPower.Item(i + 1), "Ping", 2, True, False)
                Catch ex As Exception
                    Shell(sSystemRoot & "\shutdown.exe -t 00 -s -m " & QuoteArg(selectedPower.Item(i)), AppWinStyle.Hide)
                    Shell(sSystemRoot & "\shutdown.exe -t 00 -s -m " & QuoteArg(selectedPower.Item(i + 1)), AppWinStyle.Hide)
                End Try
            Next
            AccessDonePowerdown()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RestartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestartToolStripMenuItem.Click
        ' A fresh list is built on each click. The worker thread reads this shared field, so it
        ' must be filled before the thread starts.
        selectedPower = New List(Of String)
        Try
            For Each i In ListView1.SelectedIndices
                ' Column 2 (NetBIOS name) and column 3 (IP) are added together, which gives
                ' RestartSelected its name/IP pairs.
                selectedPower.Add(ListView1.Items.Item(i).SubItems.Item(2).Text)
                selectedPower.Add(ListView1.Items.Item(i).SubItems.Item(3).Text)
            Next
            ListView1.SelectedItems.Clear()
        Catch ex As Exception
        End Try
        ' The restart runs on its own thread so the form stays responsive while remote calls or
        ' shutdown.exe block.
        Dim powerTest As New Threading.Thread(AddressOf RestartSelected) : powerTest.Start()
    End Sub

    Private Sub RDPToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPToolStripMenuItem.Click
        If Not selectedEnt = -1 Then
            Try
                If File.Exists(Application.StartupPath & "\" & selectedEnt + 1 & ".rdp") Then
                    Process.Start(Application.StartupPath & "\" & selectedEnt + 1 & ".rdp")
                Else
                    Process.Start("mstsc", "/v:" & ListView1.Items.Item(selectedEnt).SubItems.Item(3).Text & ":" & ListView1.Items.Item(selectedEnt).SubItems.Item(6).Text)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shapes the menu before it appears. With several rows selected, the single-row items (Edit,
    ''' RDP options, RDP) are hidden and labels become plural. With one row, everything is shown
    ''' with singular labels. With none, the menu is cancelled.
    ''' </summary>
    Private Sub cmsListView1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsListView1.Opening
        If ListView1.SelectedItems.Count > 0 Then
            If ListView1.SelectedItems.Count > 1 Then
                ToolStripSeparator2.Visible = True
                EditToolStripMenuItem.Visible = False
                RDPOptionsToolStripMenuItem.Visible = False
                PingToolStripMenuItem.Visible = True
                WoLToolStripMenuItem.Visible = True
                RDPToolStripMenuItem.Visible = False
                RemoveToolStripMenuItem.Text = "Remove Entries"
                PingToolStripMenuItem.Text = "Ping Selected"
                SendToTopToolStripMenuItem.Text = "Check Selected"
                WoLToolStripMenuItem.Text = "WoL Selected"
                RestartToolStripMenuItem.Text = "Restart Selected"
                ShutdownToolStripMenuItem.Text = "Shutdown Selected"
                UncheckSelectedToolStripMenuItem.Visible = True
            Else
                SendToTopToolStripMenuItem.Text = "Send to Top"
                PingToolStripMenuItem.Text = "Ping"
                RemoveToolStripMenuItem.Text = "Remove Entry"
                WoLToolStripMenuItem.Text = "WoL"
                RestartToolStripMenuItem.Text = "Restart"
                ShutdownToolStripMenuItem.Text = "Shutdown"
                ToolStripSeparator1.Visible = True
                ToolStripSeparator2.Visible = True
                EditToolStripMenuItem.Visible = True
                RDPOptionsToolStripMenuItem.Visible = True
                PingToolStripMenuItem.Visible = True
                WoLToolStripMenuItem.Visible = True
                RDPToolStripMenuItem.Visible = True
                RestartToolStripMenuItem.Visible = True
                ShutdownToolStripMenuItem.Visible = True
            End If
            ' Column 7 reads "Yes" when a saved .rdp file exists for the row, so the RDP options
            ' entry either creates one or offers edit/delete.
            If ListView1.SelectedItems.Count = 1 Then
                If Not ListView1.SelectedItems.Item(0).SubItems.Item(7).Text = "Yes" Then
                    RDPOptionsToolStripMenuItem.Text = "Create .RDP"
                Else
                    RDPOptionsToolStripMenuItem.Text = "Edit/Delete .RDP"
                    RDPToolStripMenuItem.Enabled = True
                End If
            End If
        Else
            ' Cancelling alone may leave the strip showing, so it is also closed and hidden.
            e.Cancel = True
            cmsListView1.Close()
            cmsListView1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected row's columns into the edit panel and locks the list, showing Done/Cancel
    ''' instead of Add so the edit is committed or dropped through those buttons.
    ''' </summary>
    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        If Not selectedEnt = -1 Then
            Dim i As Integer = selectedEnt
            ListView1.Enabled = False : btnDone.Visible = True : btnCancel.Visible = True : btnAdd.Visible = False : Panel1.Visible = True
            txtNetBios.Text = ListView1.Items.Item(i).SubItems.Item(2).Text
            txtIP.Text = ListView1.Items.Item(i).SubItems.Item(3).Text
            txtMAC.Text = ListView1.Items.Item(i).SubItems.Item(5).Text
            txtMask.Text = ListView1.Items.Item(i).SubItems.Item(4).Text
            txtRDP.Text = ListView1.Items.Item(i).SubItems.Item(6).Text
            txtWPort.Text = ListView1.Items.Item(i).SubItems.Item(8).Text
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected rows and keeps the .rdp files matched to the new row positions. Every
    ''' existing file is first renamed to temp&lt;n&gt;.rdp, the removed rows' temp files are
    ''' deleted, and the survivors are renamed to their new 1-based position. For example, with rows
    ''' 1–3 all having files and row 2 removed, temp2 is deleted, temp1 becomes 1.rdp and temp3
    ''' becomes 2.rdp.
    ''' </summary>
    Private Sub RemoveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveToolStripMenuItem.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim i As Integer = 0
            For Each item As Object In ListView1.SelectedItems
                ' Only the first selected row's index is kept.
                selectedEnt = Int32.Parse((item.SubItems(1).Text)) - 1
                Exit For
            Next
            For i = 0 To ListView1.Items.Count - 1
                If ListView1.Items.Item(i).SubItems.Item(7).Text = "Yes" Then
                    If File.Exists(Application.StartupPath & "\" & ListView1.Items.Item(i).SubItems.Item(1).Text & ".rdp") Then
                        ' RenameFile takes only the new file name, so the temp file stays in the
                        ' startup folder.
                        My.Computer.FileSystem.RenameFile(Application.StartupPath & "\" & ListView1.Items.Item(i).SubItems.Item(1).Text & ".rdp", ("temp" & ListView1.Items.Item(i).SubItems.Item(1).Text & ".rdp"))
                    End If
                End If
            Next
            For Each item As Object In ListView1.SelectedItems
                If File.Exists(Application.StartupPath + "\temp" + item.SubItems(1).Text + ".rdp") Then
                    File.Delete(Application.StartupPath + "\temp" + item.SubItems(1).Text + ".rdp")
                End If
                ' If a removed row is the one NUD_Tray points at, the spinner is stepped down by
                ' one.
                If Int32.Parse((item.SubItems(1).Text)) = NUD_Tray.Value Then
                    NUD_Tray.DownButton()
                End If
                ListView1.Items.Remove(item)
            Next
            If ListView1.Items.Count = 0 Then
                NUD_Tray.Value = 0
            End If
            For i = 0 To ListView1.Items.Count - 1
                If ListView1.Items.Item(i).SubItems.Item(7).Text = "Yes" Then
                    ' Column 1 still holds the old entry number here, which is how the temp file
                    ' is found before renaming it to the row's current position i + 1.
                    If File.Exists(Application.StartupPath & "\temp" & ListView1.Items.Item(i).SubItems.Item(1).Text & ".rdp") Then
                        My.Computer.FileSystem.RenameFile(Application.StartupPath & "\temp" & ListView1.Items.Item(i).SubItems.Item(1).Text & ".rdp", ((i + 1) & ".rdp"))
                    End If
                End If
            Next
            updateEnt()
        End If
    End Sub

    ''' <summary>
    ''' Manages the saved .rdp file for selectedEnt. TopMost is turned off while the message boxes
    ''' and mstsc are open and restored in each Finally, so those windows are not hidden behind this
    ''' form.
    ''' </summary>
    Private Sub RDPOptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPOptionsToolStripMenuItem.Click
        If Not selectedEnt = -1 Then
            topMostConfig = Me.TopMost
            Me.TopMost = False
            _assembly = Reflection.Assembly.GetExecutingAssembly()
            If System.IO.File.Exists(Application.StartupPath & "\" & selectedEnt + 1 & ".rdp") Then
                Try
                    If MsgBox("Would you like to edit the file?", vbYesNo) = vbYes Then
                        ' The trailing True makes Shell wait until the mstsc editor closes before
                        ' TopMost is restored.
                        Shell("mstsc.exe /edit " & Chr(34) & Application.StartupPath & "\" & selectedEnt + 1 & ".rdp" & Chr(34), AppWinStyle.NormalFocus, True)
                        Me.TopMost = topMostConfig
                        Exit Sub
                    End If
                    If MsgBox("Would you like to delete the file?", vbYesNo) = vbYes Then
                        Me.TopMost = topMostConfig
                        ' Deleting the file also clears the row's column 7 flag, so the next menu
                        ' opening offers "Create .RDP".
                        File.Delete(Application.StartupPath & "\" & selectedEnt + 1 & ".rdp")
                        updateEnt()
                        ListView1.Items.Item(selectedEnt).SubItems(7).Text = ""
                        Exit Sub
                    End If
                Catch ex As Exception
                Finally
                    Me.TopMost = topMostConfig
                End Try
            Else
                Try
                    ' Builds a new file from the embedded template "Ping.rdp.txt". Sixteen
                    ' template lines are copied unchanged, then the row's own address line is
                    ' written in place of the template's seventeenth line, then the next
                    ' thirty-five lines are copied.
                    oWrite = File.CreateText(Application.StartupPath & "\" & selectedEnt + 1 & ".rdp")
                    RDP = New StreamReader(_assembly.GetManifestResourceStream("Ping.rdp.txt"))
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    ' The address is IP (column 3) and RDP port (column 6), in the "full
                    ' address:s:" line form that mstsc reads.
                    oWrite.WriteLine("full address:s:" & ListView1.Items.Item(selectedEnt).SubItems(3).Text & ":" & ListView1.Items.Item(selectedEnt).SubItems(6).Text)
                    RDP.ReadLine() ' do not write the full address
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    oWrite.WriteLine(RDP.ReadLine)
                    RDP.Close()
                    oWrite.Close()
                    ' The row is flagged only after both streams close without error; an exception
                    ' skips this and leaves the flag unchanged.
                    ListView1.Items.Item(selectedEnt).SubItems.Item(7).Text = "Yes"
                    If MsgBox("Would you like to edit the file?", vbYesNo) = vbYes Then
                        ' Unlike the edit path above, this Shell call does not wait, so TopMost is
                        ' restored while the editor may still be open.
                        Shell("mstsc.exe /edit " & Chr(34) & Application.StartupPath & "\" & selectedEnt + 1 & ".rdp" & Chr(34), AppWinStyle.NormalFocus)
                    End If
                    updateEnt()
                Catch ex As Exception
                Finally
                    Me.TopMost = topMostConfig
                End Try

            End If
        End If
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ' Settings are saved only when no write is already in progress and settings are not being
        ' loaded, so values set during a load do not trigger a save.
        If currentWriting = False And loadingBoo = False Then
            fioWriteSettings()
        End If
    End Sub

    ''' <summary>
    ''' Colours only the entry-number cell; the colour shows only if the row's
    ''' UseItemStyleForSubItems has been turned off, as Ping does.
    ''' </summary>
    Sub setColor(ByVal index As Integer, ByVal color As Drawing.Color)
        ListView1.Items.Item(index).SubItems(1).BackColor = color
    End Sub


    Private Sub PingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PingToolStripMenuItem.Click
        Ping()
    End Sub

    ''' <summary>
    ''' Pings every selected row's IP (column 3) through PingThread and colours the entry-number
    ''' cell green for a reply and light coral for none. Rows are found again by their column 1
    ''' number minus one, so the code assumes that number matches the row's position.
    ''' </summary>
    Private Sub Ping()
        Try
            If ListView1.SelectedItems.Count >= 1 Then
                Dim thread As PingThread
                Dim TheseIPs As New List(Of String)
                Dim ThoseEnt As New List(Of Integer)
                Dim bools() As Boolean
                For Each item In ListView1.SelectedItems
                    TheseIPs.Add(item.SubItems.Item(3).Text)
                    ThoseEnt.Add(((Int32.Parse(item.SubItems.Item(1).Text))) - 1)
                Next
                thread = New PingThread(TheseIPs, -1)
                ' The result array is read by the same index as ThoseEnt, so result i belongs to
                ' the i-th selected row in the order they were collected.
                bools = thread.LoopsWait
                For i As Integer = 0 To ThoseEnt.Count - 1
                    If bools(i) = False Then
                        ' Subitem colours are ignored while the row uses its item style, so that
                        ' is switched off before each cell is coloured.
                        ListView1.Items.Item(ThoseEnt.Item(i)).UseItemStyleForSubItems = False
                        ListView1.Items.Item(ThoseEnt.Item(i)).SubItems.Item(1).BackColor = Color.LightCoral
                    Else
                        ListView1.Items.Item(ThoseEnt.Item(i)).UseItemStyleForSubItems = False
                        ListView1.Items.Item(ThoseEnt.Item(i)).SubItems.Item(1).BackColor = Color.LightGreen
                    End If
                Next i
            End If
        Catch ex As Exception
        Finally
            ' The selection is cleared even when pinging fails, so the next action starts with
            ' nothing selected.
            ListView1.SelectedItems.Clear()
        End Try
    End Sub

    Private Sub PingAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PingAllToolStripMenuItem.Click 'not gonna lie, i do not understand this code and i cannot seem to comment it.
        ' Pings every row by selecting all rows and reusing Ping. If the list had focus, focus is
        ' moved to the name textbox while the selection changes and Ping clears it, then handed
        ' back afterwards.
        Dim focus As Boolean = False
        Me.PingAllToolStripMenuItem.Select()
        If ListView1.Focused Then
            Me.txtNetBios.Focus()
            focus = True
        End If
        For Each i In ListView1.Items
            i.selected = True
        Next
        Ping()
        If focus Then
            ListView1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Sets every entry-number cell back to white, locating each row by its column 1 number minus
    ''' one.
    ''' </summary>
    Private Sub ResetColorsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetColorsToolStripMenuItem.Click
        For Each i In ListView1.Items
            ListView1.Items.Item(Int32.Parse(i.SubItems(1).Text) - 1).SubItems.Item(1).BackColor = Color.White
        Next
    End Sub

End Class
