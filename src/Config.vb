' Configuration form for a list of network entries. On load it pauses Form1's timer, derives the
' program's base file name and the system directory, sets up the checkbox list, and ticks the
' startup menu item from the registry. The shared loadingBoo flag keeps Config_Resize from laying
' out or writing entries until loading ends. Resizing switches between a full and a compact layout
' and saves entries through fIOWriteEnt unless skipWrite is set. addEnt fills default values,
' appends a row, relays out the form, calls updateEnt and clears the inputs.
Imports System.Threading

Partial Public Class Config
    Inherits System.Windows.Forms.Form

    Private Sub Config_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loadingBoo = True
        ' Passing Infinite for both due time and period suspends Form1's System.Threading timer.
        ' Nothing here restarts it.
        Form1.Timer1.Change(Timeout.Infinite, Timeout.Infinite)
        pathLen = Len(Application.StartupPath)
        ' A drive-root startup path such as "C:\" already ends in a backslash, so its length is
        ' treated as 2. The skip of pathLen+2 then fits both cases: "C:\Apps" with
        ' "C:\Apps\tool.exe" gives "tool.exe", and "C:\" also gives "tool.exe".
        If pathLen = 3 Then pathLen = 2
        exeName = System.Reflection.Assembly.GetExecutingAssembly().Location
        exeName = Mid(exeName, pathLen + 2)
        pathLen = Len(exeName)
        ' Drops the last four characters, so "tool.exe" becomes "tool".
        exeName = Mid(exeName, 1, pathLen - 4)

        sSystemRoot = Space(255)
        ret = Form1.GetSystemDirectory(sSystemRoot, 255)
        ' The first two characters of the returned directory, such as "C:", become MainDrive.
        ' Padding spaces and one trailing character are then removed.
        MainDrive = Mid(sSystemRoot, 1, 2)
        sSystemRoot = Replace(sSystemRoot, " ", "")
        sSystemRoot = Mid(sSystemRoot, 1, Len(sSystemRoot) - 1)

        ListView1.CheckBoxes = True
        ListView1.View = Windows.Forms.View.Details
        Me.Controls.AddRange(New Control() {ListView1})

        Dim columnWidth As Integer = 0
        For i As Integer = 0 To ListView1.Columns.Count - 1
            columnWidth += ListView1.Columns(i).Width
        Next

        ' The form is sized to the sum of the column widths plus a 40-pixel margin.
        Me.Width = columnWidth + 40

        selectedEnt = -1

        Try
            Dim regKey As Microsoft.Win32.RegistryKey

            ' CreateSubKey opens the per-user Run key, or creates it if it is absent. The menu
            ' item is ticked when a value named after ProductName is non-empty. Any exception is
            ' ignored, and the item keeps its designer state.
            regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")

            With regKey
                .OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                If .GetValue(System.Windows.Forms.Application.ProductName) <> "" Then
                    RunOnStartupToolStripMenuItem.Checked = True
                Else
                    RunOnStartupToolStripMenuItem.Checked = False
                End If
                .Close()
            End With
        Catch ex As Exception

        End Try

        loadingBoo = False
    End Sub

    Private Sub Config_DoneLoading(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Me.Visible Then
            ' This runs once after the form is shown, when loadingBoo is already false, so the
            ' size-based layout and save take effect.
            Config_Resize(Nothing, Nothing)
        End If
    End Sub

    Private Sub Config_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If Not loadingBoo Then
            ' The panel is hidden below 250 by 225 pixels, but only while btnDone is not visible.
            ' The list then gets Height-65, otherwise Height-138.
            If Me.Width < 250 Or Me.Height < 225 Then
                If btnDone.Visible = False Then
                    Panel1.Visible = False
                    ListView1.Height = Me.Height - 65
                    ListView1.Location = New Point(ListView1.Location.X, 27)
                End If
            Else
                ListView1.Height = Me.Height - 138
                Panel1.Visible = True
                ListView1.Refresh()
                ListView1.Location = New Point(ListView1.Location.X, 27)
            End If

            If skipWrite = False Then
                fIOWriteEnt()
            End If
        End If

        ' This compact layout is applied whenever the menu option is checked, even while loading.
        If HideLowerPanelToolStripMenuItem.CheckState = CheckState.Checked Then
            If btnDone.Visible = False Then
                Panel1.Visible = False
                ListView1.Height = Me.Height - 65
                ListView1.Location = New Point(ListView1.Location.X, 27)
            End If
        End If
    End Sub

    Private Sub Listview1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Resize
        ListView1.Location = New Point(ListView1.Location.X, 27)
    End Sub

    Sub addEnt()
        If txtRDP.Text = "" Then
            txtRDP.Text = "3389"
        End If
        If txtMask.Text = "" Then
            txtMask.Text = "255.255.255.255"
        End If
        If txtWPort.Text = "" Then
            txtWPort.Text = "9"
        End If

        ' VB arrays use an upper bound, so this holds Columns.Count+1 slots. Column 1 is the next
        ' row number, column 7 stays empty, and dashes in the MAC become colons.
        Dim sa(ListView1.Columns.Count()) As String
        sa(0) = ""
        sa(1) = (ListView1.Items.Count + 1).ToString()
        sa(2) = txtNetBios.Text
        sa(3) = txtIP.Text
        sa(4) = txtMask.Text
        sa(5) = txtMAC.Text.Replace("-", ":")
        sa(6) = txtRDP.Text
        sa(7) = ""
        sa(8) = txtWPort.Text

        'Replace ,
        sa(1) = sa(1).Replace(",", ".")
        ' Commas become dots in the text fields, while the port drops them, so "1,024" becomes
        ' "1024".
        sa(2) = sa(2).Replace(",", ".")
        sa(3) = sa(3).Replace(",", ".")
        sa(4) = sa(4).Replace(",", ".")
        sa(5) = sa(5).Replace(",", ".")
        sa(6) = sa(6).Replace(",", ".")
        sa(8) = sa(8).Replace(",", "")

        Dim lvi As New System.Windows.Forms.ListViewItem(sa)

        ListView1.Items.Add(lvi)
        Try
            ' A width of -2 auto-sizes the column to its header and contents. Layout errors are
            ' ignored, so the row is still kept.
            ColumnHeader1.Width = -2
            ColumnHeader7.Width = -2
            Config_Resize(Nothing, Nothing)
            ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
        Catch ex As Exception

        End Try

        updateEnt()

        txtIP.Text = ""
        txtMAC.Text = ""
        txtMask.Text = ""
        txtNetBios.Text = ""
        txtRDP.Text = ""
        txtWPort.Text = ""
    End Sub

End Class
