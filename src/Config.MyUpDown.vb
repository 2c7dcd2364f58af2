' Makes the up/down arrows of a NumericUpDown step through the id values held in the second column
' of the checked rows of Form1.Config.ListView1, in list order, rather than counting numerically.
' Both arrow overrides read the shared list each time they are pressed, so the reachable values
' change as rows are checked or unchecked. When no row is checked, either arrow sets the value to
' 0. The file also declares MIB_IPNETROW with sequential layout and a fixed-length byte array so
' it can be marshalled as a native row.
Imports System.Windows.Forms
Imports System.Net.Sockets
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices


Partial Public Class Config
    Inherits System.Windows.Forms.Form

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure MIB_IPNETROW
        Public dwIndex As Integer
        Public dwPhysAddrLen As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=MAXLEN_PHYSADDR)> _
        Public dwPhysAddr As Byte()
        Public dwAddr As Integer
        Public dwType As Integer
    End Structure

    Partial Public Class MyUpDown
        Inherits NumericUpDown

        Public Overrides Sub UpButton()
            Me.Increment = 0
            Dim idFound As Boolean = False
            ' Moves to the next checked id after the current one; for checked ids 3, 5, 9, value 5
            ' becomes 9, while value 9 stays 9 because no later checked row exists. Every checked
            ' row's SubItems(1) text must parse as an integer, or Integer.Parse throws.
            For Each i In Form1.Config.ListView1.Items
                If i.Checked = True Then
                    If idFound = True Then
                        Me.Value = Integer.Parse(i.SubItems(1).Text)
                        Exit For
                    ElseIf Me.Value = Integer.Parse(i.SubItems(1).Text) Then
                        idFound = True
                    End If
                End If
            Next
            ' Only reached when the current value matches no checked id, e.g. value 4 with ids 3,
            ' 5, 9 becomes 3.
            If idFound = False Then
                For Each i In Form1.Config.ListView1.Items
                    If i.Checked = True Then
                        Me.Value = Integer.Parse(i.SubItems(1).Text)
                        idFound = True
                        Exit For
                    End If
                Next
            End If
            If idFound = False Then
                Me.Value = 0
            End If
        End Sub

        Public Overrides Sub DownButton()
            Me.Increment = 0
            Dim newValue As Integer = -1
            Dim idFound As Boolean = False
            ' newValue keeps the last checked id seen before the current one; for ids 3, 5, 9,
            ' value 9 becomes 5, and value 3 stays 3.
            For Each i In Form1.Config.ListView1.Items
                If i.Checked = True Then
                    If Me.Value = Integer.Parse(i.SubItems(1).Text) Then
                        idFound = True
                        Exit For
                    Else
                        newValue = Integer.Parse(i.SubItems(1).Text)
                    End If
                End If
            Next
            If newValue <> -1 Then
                Me.Value = newValue
            End If
            ' If the current value is not a checked id, the first loop has already applied the
            ' last checked id, and this loop then replaces it with the first, so value 4 ends at
            ' 3.
            If idFound = False Then
                For Each i In Form1.Config.ListView1.Items
                    If i.Checked = True Then
                        Me.Value = Integer.Parse(i.SubItems(1).Text)
                        idFound = True
                        Exit For
                    End If
                Next
            End If
            If idFound = False Then
                Me.Value = 0
            End If
        End Sub
        ''' <summary>
        ''' Assigns Value directly, bypassing the list scan; NumericUpDown throws if the value lies
        ''' outside Minimum to Maximum.
        ''' </summary>
        Public Sub setValue(value As Integer)
            Me.Value = value
        End Sub
    End Class
End Class
