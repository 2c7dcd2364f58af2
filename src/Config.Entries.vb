' Loads and saves a configuration form's settings and its table of entries in a comma-separated
' file beside the executable, named from exeName plus "_settings2". The file's first line holds
' the tray number, the interval in seconds, three menu check states, and the window width and
' height; each later line is one ListView1 row whose first field is a check flag. fIOFillEnt fills
' ListView1 from the file once, guarded by readOnce, and on later calls rebuilds its returned rows
' from the ListView instead. fIOWriteEnt rewrites the whole file from the controls, while
' fioWriteSettings replaces only the header line. The shared flags currentWriting, loadingBoo and
' skipWrite keep the check and change handlers, and updateEnt, from reacting while code itself is
' changing the list.
Partial Public Class Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns a list whose first element is the three header values (tray, interval,
    ''' config-on-open) and whose later elements are entry rows. On the first call it parses the
    ''' file into ListView1. On later calls with loadingBoo false it copies the rows back out of
    ''' ListView1. On later calls with loadingBoo true the list comes back empty.
    ''' </summary>
    Function fIOFillEnt() As List(Of String())
        'Fill Entries
        currentWriting = True 'so the updates dont occur while filling events
        'Take from file
        Dim isChecked As Boolean
        Dim addMe As ListViewItem
        Dim newList As List(Of String())
        Dim setting As String()
        Dim headerRead As Boolean
        Dim line As String
        Dim readIndex As Integer
        Dim minWidth As Integer

        setting = {"", "", "", "", "", "", "", "", ""}
        newList = New List(Of String())
        minWidth = 593 'minimum height and width
        If Not readOnce Then
            ListView1.Items.Clear()
            ' If the file is missing, the list stays cleared and the empty-list branch below
            ' auto-sizes two columns.
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "\" & exeName & "_settings2") Then
                'get settings
                loadingBoo = True
                skipWrite = True
                readOnce = True
                headerRead = False
                setting = {0, 5, 1, 0, 0}
                oRead = System.IO.File.OpenText(Application.StartupPath & "\" & exeName & "_settings2")
                readIndex = 1
                ' ReadLine returns Nothing on an empty file, so Split throws and the header falls
                ' back to tray 0, interval 5, config-on-open on, the other two menus off and a 593
                ' by 370 window.
                Try
                    setting = oRead.ReadLine().Split(",")
                Catch ex As Exception
                    setting = {0, 5, 1, 0, 0, 593, 370}
                End Try

                ' Each field has its own Try, so a bad value resets only that field. Only the
                ' interval block below can leave headerRead false; when it fails, setting is
                ' rebuilt with defaults and the loop runs again on those. For example, the header
                ' "2,3,1,0,0" gives tray 2, a width summed from the columns, height 370, and an
                ' interval of 3 raised to 5.
                Do Until headerRead = True
                    Try
                        Try
                            NUD_Tray.Value = Integer.Parse(setting(0))
                        Catch ex As Exception
                            NUD_Tray.Value = 0
                            setting(0) = 0
                        End Try
                        Try
                            If Integer.Parse(setting(2)) <> 0 Then
                                ConfigOnOpenToolStripMenuItem.Checked = True
                            Else
                                ConfigOnOpenToolStripMenuItem.Checked = False
                            End If
                        Catch ex As Exception
                            setting(2) = 0
                            ConfigOnOpenToolStripMenuItem.Checked = False
                        End Try
                        Try
                            If Integer.Parse(setting(3)) <> 0 Then
                                AlwaysOnTopToolStripMenuItem.Checked = True
                            Else
                                AlwaysOnTopToolStripMenuItem.Checked = False
                            End If
                        Catch ex As Exception
                            AlwaysOnTopToolStripMenuItem.Checked = False
                        End Try
                        Try
                            If Integer.Parse(setting(4)) <> 0 Then
                                HideLowerPanelToolStripMenuItem.Checked = True
                            Else
                                HideLowerPanelToolStripMenuItem.Checked = False
                            End If
                        Catch ex As Exception
                            HideLowerPanelToolStripMenuItem.Checked = False
                        End Try
                        Try
                            If Integer.Parse(setting(5)) >= MinimumSize.Width Then
                                Me.Width = Integer.Parse(setting(5))
                                minWidth = Integer.Parse(setting(5))
                            Else
                                Me.Width = MinimumSize.Width
                                minWidth = MinimumSize.Width
                            End If

                        Catch ex As Exception
                            ' Used when the width field is missing or not a number: the window
                            ' becomes the sum of the column widths plus 40.
                            Dim columnWidth As Integer = 0
                            For i As Integer = 0 To ListView1.Columns.Count - 1
                                columnWidth += ListView1.Columns(i).Width
                            Next i
                            Me.Width = columnWidth + 40
                        End Try
                        Try
                            If Integer.Parse(setting(6)) >= MinimumSize.Height Then
                                Me.Height = Integer.Parse(setting(6))
                            Else
                                Me.Height = MinimumSize.Height
                            End If
                        Catch ex As Exception
                            Me.Height = 370
                        End Try

                        Try
                            ' The interval never goes below 5 seconds, and the timer takes
                            ' milliseconds, so a stored "12" becomes 12000.
                            If setting(1) < 5 Then setting(1) = 5
                            newList.Add({setting(0), setting(1), setting(2)})
                            NumericUpDown1.Value = setting(1)
                            Form1.SetTimerInterval(setting(1) * 1000)
                            headerRead = True
                        Catch ex As Exception
                            setting = {setting(0), 5, 1, 0, 0, 593, 370}
                        End Try
                    Catch ex As Exception
                        setting = {0, 5, 1, 0, 0, 593, 370}
                    End Try
                Loop
                'entries
                Do Until oRead.EndOfStream
                    line = oRead.ReadLine
                    setting = line.Split(",")
                    ' A row with three fields fewer than the columns gets an unchecked flag and an
                    ' empty index put in front, which makes it a row one field short, read below.
                    If setting.Length = ListView1.Columns.Count - 3 Then
                        line = "0,," & line
                        setting = line.Split(",")
                    End If
                    ' Rows one field short get the wake port 9 and a trailing comma, which
                    ' fIOWriteEnt also ends every row with. With nine columns, "a,b,c,d,e,f"
                    ' becomes "0,,a,b,c,d,e,f" above and "0,,a,b,c,d,e,f,9," here, which is ten
                    ' fields.
                    If setting.Length = ListView1.Columns.Count - 1 Then
                        line = line & ",9,"
                        setting = line.Split(",")
                    End If

                    'sort the linedata from the file data, line corresponds to index of ent
                    'dont need to try anymore, breaks above as well unless reordered
                    If setting.Length = ListView1.Columns.Count + 1 Then
                        ' The clone keeps the raw file fields for the returned list before the
                        ' display copy below is changed.
                        newList.Add(setting.Clone())
                        ' Column 1 shows the 1-based running number rather than the stored value,
                        ' which fIOWriteEnt writes as empty.
                        setting(1) = readIndex
                        ' Field 0 only sets the checkbox; it is blanked because the first column
                        ' shows the checkbox, not text.
                        If setting(0) = 1 Then
                            isChecked = True
                            setting(0) = ""
                        Else
                            isChecked = False
                            setting(0) = ""
                        End If
                        'activate files
                        If System.IO.File.Exists(Application.StartupPath & "\" & readIndex.ToString & ".rdp") Then
                            setting(7) = "Yes"
                        End If
                        addMe = New ListViewItem(setting)
                        ListView1.Items.Add(addMe)
                        ' loadingBoo and currentWriting are both raised here, so ItemChecked
                        ' returns before updateEnt and ItemCheck skips its selection and tray
                        ' bookkeeping.
                        If isChecked Then
                            addMe.Checked = True
                        Else
                            addMe.Checked = False
                        End If
                        readIndex += 1
                    End If
                Loop
                oRead.Close()
            End If
            oRead.Close()
            If ListView1.Items.Count > 0 Then
                Dim skipFirstHeading As Boolean = False
                ' The first column is held at 39 pixels for the checkbox. Every other column gets
                ' -2, which makes WinForms fit the column to its header text.
                For Each column As ColumnHeader In ListView1.Columns
                    If skipFirstHeading Then
                        column.Width = -2
                    Else
                        column.Width = 39
                        skipFirstHeading = True
                    End If
                Next
            Else
                ColumnHeader1.Width = -2
                ColumnHeader7.Width = -2
            End If
            ' loadingBoo stays raised while the resize runs; readOnce, skipWrite and loadingBoo
            ' then settle so later edits are renumbered and saved.
            loadingBoo = True
            currentWriting = False
            Config_Resize(Nothing, Nothing)
            readOnce = True
            skipWrite = False
            loadingBoo = False
        ElseIf Not loadingBoo Then
            'Convert listview to code and don't loadingBoo back down
            newList.Clear()
            ' Rebuilds the header from the live controls rather than the file.
            newList.Add({NUD_Tray.Value, NumericUpDown1.Value, ConfigOnOpenToolStripMenuItem.CheckState})
            For i As Integer = 0 To ListView1.Items.Count - 1
                setting = {"", "", "", "", "", "", "", "", ""}
                If ListView1.Items(i).Checked Then
                    setting(0) = "1"
                Else
                    setting(0) = "0"
                End If
                setting(1) = i
                setting(2) = ListView1.Items(i).SubItems(2).Text
                setting(3) = ListView1.Items(i).SubItems(3).Text
                setting(4) = ListView1.Items(i).SubItems(4).Text
                setting(5) = ListView1.Items(i).SubItems(5).Text
                setting(6) = ListView1.Items(i).SubItems(6).Text
                setting(7) = ""
                setting(8) = ListView1.Items(i).SubItems(8).Text

                ' Commas become periods so that no cell can add fields once the row is joined with
                ' commas.
                setting(1) = setting(1).Replace(",", ".")
                setting(2) = setting(2).Replace(",", ".")
                setting(3) = setting(3).Replace(",", ".")
                setting(4) = setting(4).Replace(",", ".")
                setting(5) = setting(5).Replace(",", ".")
                setting(6) = setting(6).Replace(",", ".")

                If System.IO.File.Exists(Application.StartupPath & "\" & i.ToString & ".rdp") Then
                    setting(7) = "Yes"
                End If
                newList.Add(setting)
            Next i
        End If
        ' NUD_Tray is a 1-based row number. If its row is unchecked, the tray moves up one step.
        ' If the tray is 0 or past the last row, the item lookup throws and the list is returned
        ' as built.
        Try
            If Not ListView1.Items(CInt(NUD_Tray.Value) - 1).Checked Then
                NUD_Tray.UpButton()
                If NUD_Tray.Value = 0 Then
                    NUD_Tray.DownButton()
                End If
            End If
        Catch ex As Exception
            currentWriting = False
            Return newList
        End Try
        currentWriting = False
        Return newList
    End Function

    ''' <summary>
    ''' Replaces only the header line and keeps every entry line as it is. An empty file is
    ''' recreated with a default header instead. If the file is missing, ReadAllLines throws and the
    ''' Catch skips the write.
    ''' </summary>
    Sub fioWriteSettings()
        loadingBoo = True
        Dim recall As String
        recall = ""
        Dim mLines() As String
        Try
            mLines = IO.File.ReadAllLines(Application.StartupPath & "\" & exeName & "_settings2")
            If (mLines.Length <> 0) Then
                mLines(0) = NUD_Tray.Value _
                & "," & NumericUpDown1.Value _
                & "," & ConfigOnOpenToolStripMenuItem.CheckState _
                & "," & AlwaysOnTopToolStripMenuItem.CheckState _
                & "," & HideLowerPanelToolStripMenuItem.CheckState _
                & "," & Me.Width _
                & "," & Me.Height

                IO.File.WriteAllLines(Application.StartupPath & "\" & exeName & "_settings2", mLines)
            Else
                If System.IO.File.Exists(Application.StartupPath & "\" & exeName & "_settings2") Then
                    System.IO.File.Delete(Application.StartupPath & "\" & exeName & "_settings2")
                End If
                oWrite = System.IO.File.CreateText(Application.StartupPath & "\" & exeName & "_settings2")
                System.IO.File.SetAttributes(Application.StartupPath & "\" & exeName & "_settings2", System.IO.FileAttributes.Normal)
                ' On the next load, a width or height of 0 is raised to MinimumSize by the checks
                ' in fIOFillEnt.
                oWrite.Write("0,5,0,0,0,0,0")
            End If
            oWrite.Close()
        Catch ex As Exception
            'skip
        Finally
            ' Finally runs whether or not the write succeeded, so Form1 always gets the current
            ' interval in milliseconds and the current tray number.
            Form1.SetTimerInterval(Convert.ToInt32((NumericUpDown1.Value * 1000)))
            Form1.setDefaultTray(Convert.ToInt32(NUD_Tray.Value))
            loadingBoo = False
            Try
                oWrite.Close()
            Catch ex As Exception
                'skip
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the whole file: the header in the same seven-field format, then one line per row.
    ''' It is skipped while loadingBoo is raised.
    ''' </summary>
    Sub fIOWriteEnt()
        'Write to Settings File
        Try
            If Not loadingBoo Then
                currentWriting = True
                If System.IO.File.Exists(Application.StartupPath & "\" & exeName & "_settings2") Then
                    System.IO.File.Delete(Application.StartupPath & "\" & exeName & "_settings2")
                End If
                oWrite = System.IO.File.CreateText(Application.StartupPath & "\" & exeName & "_settings2")
                System.IO.File.SetAttributes(Application.StartupPath & "\" & exeName & "_settings2", System.IO.FileAttributes.Normal)
                'set first line
                Dim item As ListViewItem
                oWrite.WriteLine(NUD_Tray.Value _
                & "," & NumericUpDown1.Value _
                & "," & ConfigOnOpenToolStripMenuItem.CheckState _
                & "," & AlwaysOnTopToolStripMenuItem.CheckState _
                & "," & HideLowerPanelToolStripMenuItem.CheckState _
                & "," & Me.Width _
                & "," & Me.Height)
                ' With nine columns, a checked row is written as "1,,A,B,C,D,E,,F,". Columns 1 and
                ' 7 are left empty because the load rebuilds them, and the final comma gives the
                ' trailing field the reader expects.
                For rowIndex As Integer = 0 To ListView1.Items.Count - 1
                    item = ListView1.Items(rowIndex)
                    For columnIndex As Integer = 0 To ListView1.Columns.Count - 1
                        If columnIndex = 0 Then
                            If item.Checked Then
                                oWrite.Write("1")
                            Else
                                oWrite.Write("0")
                            End If
                        ElseIf columnIndex = 1 Or columnIndex = 7 Then
                            oWrite.Write(",")
                        Else
                            ' The cleanup is written back into the ListView cell, so the visible
                            ' text also loses its commas, tabs and line breaks.
                            item.SubItems(columnIndex).Text = item.SubItems(columnIndex).Text.Replace(",", ".").Replace(vbTab, "").Replace(vbCrLf, "").Replace(vbCr, "").Replace(vbLf, "")
                            oWrite.Write("," & item.SubItems(columnIndex).Text)
                        End If
                    Next
                    oWrite.Write(",")
                    ' Rows are separated by line breaks but the last row has none, so the file
                    ' ends without a final newline.
                    If rowIndex <> ListView1.Items.Count - 1 Then oWrite.WriteLine()

                Next
                oWrite.Close()
                ' The pause menu item is shown only after a write has finished.
                Form1.PauseToolStripMenuItem.Visible = True
                currentWriting = False
            End If
        Catch ex As Exception
            currentWriting = False
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing while skipWrite is raised, which is the case during the first load. Otherwise
    ''' it stops Form1's ping threads and renumbers column 1 to the 1-based row positions. It
    ''' recomputes the .rdp flag only for rows whose number changed, then asks Form1 to rebuild its
    ''' ping menu items.
    ''' </summary>
    Private Sub updateEnt()
        If Not skipWrite Then
            Form1.pinger.stopThreads()
            currentWriting = True 'so the updates dont occur while filling events
            Dim exists As Boolean
            exists = False
            'Addition can update easier with custom index
            For i As Integer = 0 To ListView1.Items.Count - 1
                exists = False
                Try
                    ' For example, after the second of three rows is removed, the row showing "3"
                    ' sits at index 1. It does not match 2, so it becomes "2", and its flag is
                    ' taken from 2.rdp.
                    If ListView1.Items(i).SubItems(1).Text = i + 1 Then
                        exists = True
                    End If
                Catch ex As Exception
                    'skip, not possible since fix entries
                End Try
                If Not exists Then
                    ListView1.Items(i).SubItems(1).Text = i + 1
                    If System.IO.File.Exists(Application.StartupPath & "\" & (i + 1).ToString & ".rdp") Then 'moved here to check just updated index
                        ListView1.Items(i).SubItems(7).Text = "Yes"
                    Else
                        ListView1.Items(i).SubItems(7).Text = ""
                    End If
                End If
            Next
            currentWriting = False
            Form1.setPingMenuItems()
        End If
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        addEnt()
    End Sub


    ''' <summary>
    ''' A user close hides and minimizes the form, saves the rows and cancels the close. A Windows
    ''' shutdown or the owner closing lets the form close without this save.
    ''' </summary>
    Private Sub Config_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason <> CloseReason.WindowsShutDown And e.CloseReason <> CloseReason.FormOwnerClosing Then
            Me.Visible = False
            Me.WindowState = FormWindowState.Minimized
            selectedEnt = -1
            fIOWriteEnt()
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Ignored while currentWriting is raised, so changes made by code do not trigger renumbering.
    ''' </summary>
    Private Sub DropMenu_Change(sender As Object, e As EventArgs)
        If Not currentWriting Then
            updateEnt()
        End If
    End Sub

    ''' <summary>
    ''' Unless safeMultiChecking is set, a check change is undone when more than one item is
    ''' selected or clickedCount is above 1, and clickedCount goes back to 1.
    ''' </summary>
    Private Sub ListView1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles ListView1.ItemCheck
        If Not safeMultiChecking Then
            If clickedCount > 1 Or ListView1.SelectedItems.Count > 1 Then
                e.NewValue = e.CurrentValue
                clickedCount = 1
                Exit Sub
            End If
        End If
        If Not currentWriting Then
            selectedEnt = -1
            ' Checking raises currentWriting, and updateEnt, reached through ItemChecked, lowers
            ' it again. Unchecking records the 0-based row in checkIndex for ItemChecked to
            ' compare with the tray.
            If e.NewValue = CheckState.Checked Then
                currentWriting = True 'cant be true when saving
            Else
                checkIndex = e.Index
                ListView1.Items(e.Index).SubItems(1).BackColor = Color.White  'so check state before savings isnt blue
            End If
        End If
    End Sub

    Private Sub ListView1_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles ListView1.ItemChecked
        If safeMultiChecking Then Exit Sub
        selectedEnt = -1
        If Me.Visible And Not loadingBoo Then
            ' checkIndex is 0-based and the tray is 1-based. Unchecking row index 1 while the tray
            ' is 2 moves the tray up to 3. After a check, checkIndex is -1 and matches only a tray
            ' of 0.
            If checkIndex + 1 = NUD_Tray.Value Then
                NUD_Tray.UpButton()
            End If
            If checkIndex <> -1 Then
                checkIndex = -1
            End If
            updateEnt()
        End If
    End Sub

    ''' <summary>
    ''' selectedEnt keeps the last selected index; a deselection leaves it unchanged.
    ''' </summary>
    Private Sub ListView1_ItemSelected(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
        If e.IsSelected Then
            selectedEnt = e.ItemIndex
        Else
            'just use selected index, wont change while config open
        End If
    End Sub

    ''' <summary>
    ''' Copies the editor boxes into the row at selectedEnt, so selectedEnt must hold a valid row
    ''' index. If that row has an .rdp file, its address line is rewritten first with the new IP and
    ''' port.
    ''' </summary>
    Private Sub btnDone_Click(sender As Object, e As EventArgs) Handles btnDone.Click
        ' Blank fields get defaults: port 3389 for remote desktop, a host-only mask, and 9 as the
        ' wake-up port, before the .rdp file below takes the port.
        If txtRDP.Text = "" Then
            txtRDP.Text = "3389"
        End If
        If txtMask.Text = "" Then
            txtMask.Text = "255.255.255.255"
        End If
        If txtWPort.Text = "" Then
            txtWPort.Text = "9"
        End If
        If ListView1.Items(selectedEnt).SubItems(7).Text = "Yes" Then
            If System.IO.File.Exists(Application.StartupPath & "\" & (selectedEnt + 1).ToString & ".rdp") Then
                Dim oldVersion As String
                Dim textF() As String
                oldVersion = ""
                Try
                    textF = System.IO.File.ReadAllLines(Application.StartupPath & "\" & (selectedEnt + 1).ToString & ".rdp")
                    For i As Integer = 0 To (textF.Length - 1)
                        If textF(i).Contains("full address:s:") Then
                            ' With host H and port 3389, the line becomes "full address:s:H:3389".
                            ' Every line containing the key is replaced.
                            textF(i) = "full address:s:" & txtIP.Text & ":" & txtRDP.Text
                        End If
                    Next
                    System.IO.File.WriteAllLines(Application.StartupPath & "\" & (selectedEnt + 1).ToString & ".rdp", textF)
                Catch ex As Exception
                    'skip
                Finally
                    ' Like fioWriteSettings, this pushes the timer interval and the tray to Form1
                    ' even when the .rdp rewrite fails.
                    Form1.SetTimerInterval(Convert.ToInt32((NumericUpDown1.Value * 1000)))
                    Form1.setDefaultTray(Convert.ToInt32(NUD_Tray.Value))
                    loadingBoo = False
                    Try
                        oWrite.Close()
                    Catch ex As Exception
                        'skip
                    End Try
                End Try
            End If
        End If
        ' Columns are filled as 2 NetBIOS name, 3 IP, 4 mask, 5 MAC, 6 RDP port and 8 wake port,
        ' the same order fIOWriteEnt stores them in.
        ListView1.Items(selectedEnt).SubItems(2).Text = txtNetBios.Text
        ListView1.Items(selectedEnt).SubItems(3).Text = txtIP.Text
        ListView1.Items(selectedEnt).SubItems(5).Text = txtMAC.Text
        ListView1.Items(selectedEnt).SubItems(4).Text = txtMask.Text
        ListView1.Items(selectedEnt).SubItems(6).Text = txtRDP.Text
        ListView1.Items(selectedEnt).SubItems(8).Text = txtWPort.Text

        ' Returns the form from edit mode to list mode and clears the editor for the next entry.
        btnAdd.Visible = True
        ListView1.Enabled = True
        btnDone.Visible = False
        btnCancel.Visible = False
        txtIP.Text = ""
        txtMAC.Text = ""
        txtMask.Text = ""
        txtNetBios.Text = ""
        txtRDP.Text = ""
        txtWPort.Text = ""

        Config_Resize(Nothing, Nothing)
        ' Renumbers the rows and refreshes the .rdp flags. The file itself is written later, when
        ' the form is closed.
        updateEnt()
    End Sub

End Class
