''' <summary>
''' A form that works out an address range from a subnet mask and gateway, then starts or cancels a
''' network scan over that range. The four mask boxes are kept in a mask shape through ValueChanged
''' handlers, with the loading flag stopping them from reacting to each other's changes.
''' btnCalc_Click fills the start and end boxes plus the wildcard and broadcast text. btnFill_Click
''' loads the mask and gateway from the primary NIC and then calls btnCalc_Click. btnRun's MouseDown
''' sets threadDead before Click reads it, and that order decides whether Click starts a scan or
''' does nothing.
''' </summary>
Public Class AddEntries
    Public Class MyUpDown : Inherits System.Windows.Forms.NumericUpDown
        ''' <summary>
        ''' Increment is set to 0 so the base class does not step the value. The value instead jumps
        ''' to the next mask octet, for example 192 to 224, and 255 stays at 255.
        ''' </summary>
        Public Overrides Sub UpButton()
            Me.Increment = 0
            Me.Value = SubnetKeyUp(Me.Value)
        End Sub
        ''' <summary>
        ''' Steps down through the mask octets, for example 224 to 192. 128 goes to 0, and 0 stays
        ''' at 0.
        ''' </summary>
        Public Overrides Sub DownButton()
            Me.Increment = 0
            Me.Value = SubnetKeyDown(Me.Value)
        End Sub
#Region "SM Selection"
        ''' <summary>
        ''' Any value not in the list falls through and returns the Integer default, 0.
        ''' </summary>
        Function SubnetKeyDown(ByVal iNum As Integer) As Integer
            Select Case iNum
                Case Is = 255
                    Return 254
                Case Is = 254
                    Return 252
                Case Is = 252
                    Return 248
                Case Is = 248
                    Return 240
                Case Is = 240
                    Return 224
                Case Is = 224
                    Return 192
                Case Is = 192
                    Return 128
                Case Is = 128
                    Return 0
                Case Is = 0
                    Return 0
            End Select
        End Function
        ''' <summary>
        ''' Any value not in the list falls through and returns 0, so the next up press gives 128.
        ''' </summary>
        Shared Function SubnetKeyUp(ByVal iNum As Integer) As Integer
            Select Case iNum
                Case Is = 255
                    Return 255
                Case Is = 254
                    Return 255
                Case Is = 252
                    Return 254
                Case Is = 248
                    Return 252
                Case Is = 240
                    Return 248
                Case Is = 224
                    Return 240
                Case Is = 192
                    Return 224
                Case Is = 128
                    Return 192
                Case Is = 0
                    Return 128
            End Select
        End Function
#End Region
    End Class
#Region "Vars"
    ''' <summary>
    ''' While True, the mask ValueChanged handlers skip their cascade. This lets code set several
    ''' octets without each change resetting the others.
    ''' </summary>
    Dim loading As Boolean = False
    ''' <summary>
    ''' True when no scan is requested. MouseDown sets it False just before Click runs, and Click
    ''' starts a scan only in that state.
    ''' </summary>
    Public threadDead As Boolean = True
#End Region
#Region "Calculate Range"
    Private Sub btnCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalc.Click
        Try
            Dim SM(3) As Byte, GW(3) As Byte
            SM(0) = Convert.ToByte(NUD_SM_1.Value)
            SM(1) = Convert.ToByte(NUD_SM_2.Value)
            SM(2) = Convert.ToByte(NUD_SM_3.Value)
            SM(3) = Convert.ToByte(NUD_SM_4.Value)

            GW(0) = Convert.ToByte(NUD_GW_1.Value)
            GW(1) = Convert.ToByte(NUD_GW_2.Value)
            GW(2) = Convert.ToByte(NUD_GW_3.Value)
            GW(3) = Convert.ToByte(NUD_GW_4.Value)

            Dim ende As New ArrayList

            Dim intPat(3) As Integer
            intPat(0) = 255
            intPat(1) = 255
            intPat(2) = 255
            intPat(3) = 255

            Dim begin As Integer = 0
            ' intPat becomes the wildcard octet, 255 minus the mask octet. A wildcard of 0 keeps
            ' the gateway octet and 255 gives 255. Otherwise the end is the block start plus the
            ' wildcard. For mask 192 and gateway 130: 130\64=2, 2*64=128, and 128+63=191. begin
            ' keeps 128.
            For x As Integer = 0 To 3
                intPat(x) = intPat(x) - SM(x)
                If intPat(x) = 0 And intPat(x) <> 255 Then
                    ende.Add(GW(x))
                ElseIf intPat(x) = 255 Then
                    ende.Add(255)
                ElseIf intPat(x) <> 0 And intPat(x) <> 255 Then
                    ende.Add(((GW(x) \ (intPat(x) + 1)) * (intPat(x) + 1)) + intPat(x))
                    begin = (GW(x) \ (intPat(x) + 1)) * (intPat(x) + 1)
                End If
            Next

            With Me
                .NUD_E_1.Value = CDec(ende(0))
                .NUD_E_2.Value = CDec(ende(1))
                .NUD_E_3.Value = CDec(ende(2))
                ' The broadcast octet minus one gives the last host, so 191 becomes 190.
                .NUD_E_4.Value = CDec(ende(3) - 1)

                If SM(0) <> 255 And SM(0) = 0 Then : .NUD_S_1.Value = 0
                ElseIf SM(0) = 255 And SM(0) <> 0 Then : .NUD_S_1.Value = CDec(ende(0))
                Else : .NUD_S_1.Value = begin : End If

                If SM(1) <> 255 And SM(1) = 0 Then : .NUD_S_2.Value = 0
                ElseIf SM(1) = 255 And SM(1) <> 0 Then : .NUD_S_2.Value = CDec(ende(1))
                Else : .NUD_S_2.Value = begin : End If

                If SM(2) <> 255 And SM(2) = 0 Then : .NUD_S_3.Value = 0
                ElseIf SM(2) = 255 And SM(2) <> 0 Then : .NUD_S_3.Value = CDec(ende(2))
                Else : .NUD_S_3.Value = begin : End If

                ' A last mask octet of 0 gives a first host of 1. A partial octet gives begin plus
                ' one, so 128 becomes 129.
                If SM(3) <> 255 And SM(3) = 0 Then : .NUD_S_4.Value = 1
                ElseIf SM(3) = 255 And SM(3) <> 0 Then : .NUD_S_4.Value = CDec(ende(3))
                Else : .NUD_S_4.Value = begin + 1 : End If

                txtWild.Text = "Wildcard:    " & intPat(0) & "." & intPat(1) & "." & intPat(2) & "." & intPat(3)
                txtBroadcast.Text = "Broadcast:  " & ende(0) & "." & ende(1) & "." & ende(2) & "." & ende(3)
            End With
        Catch ex As Exception
            ' Any conversion or index error clears both text lines and leaves the numeric boxes as
            ' they were.
            txtWild.Text = ""
            txtBroadcast.Text = ""
        End Try
    End Sub
    ''' <summary>
    ''' A nonzero second octet means octet 1 was changed while later octets were set, so octets 2 to
    ''' 4 are reset to 0 under the loading guard.
    ''' </summary>
    Private Sub NUD_SM_1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NUD_SM_1.ValueChanged
        If loading = False Then
            If NUD_SM_2.Value = 0 Then
                NUD_SM_2.Enabled = True
            Else
                loading = True
                NUD_SM_2.Value = 0
                NUD_SM_3.Value = 0
                NUD_SM_4.Value = 0
                loading = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' A nonzero second octet forces octet 1 to 255 and clears octets 3 and 4, keeping the 255s
    ''' before the partial octet and zeros after it.
    ''' </summary>
    Private Sub NUD_SM_2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NUD_SM_2.ValueChanged
        If loading = False Then
            If NUD_SM_2.Value = 0 Then
                NUD_SM_2.Enabled = True
            Else
                loading = True
                NUD_SM_1.Value = 255
                NUD_SM_3.Value = 0
                NUD_SM_4.Value = 0
                loading = False
            End If
        End If
    End Sub
    Private Sub NUD_SM_3_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NUD_SM_3.ValueChanged
        If loading = False Then
            If NUD_SM_3.Value = 0 Then
                NUD_SM_2.Enabled = True
            Else
                loading = True
                NUD_SM_2.Value = 255
                NUD_SM_1.Value = 255
                NUD_SM_4.Value = 0
                loading = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' A nonzero last octet forces all earlier octets to 255.
    ''' </summary>
    Private Sub NUD_SM_4_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NUD_SM_4.ValueChanged
        If loading = False Then
            If NUD_SM_4.Value = 0 Then
                NUD_SM_3.Enabled = True
            Else
                loading = True
                NUD_SM_3.Value = 255
                NUD_SM_2.Value = 255
                NUD_SM_1.Value = 255
                loading = False
            End If
        End If
    End Sub
    Private Sub AddEntries_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loading = True
        txtWild.Text = ""
        txtBroadcast.Text = ""
        NUD_SM_1.Value = 255
        NUD_SM_2.Value = 255
        NUD_SM_3.Value = 255
        NUD_SM_4.Value = 0
        loading = False
    End Sub
#End Region
#Region "Buttons"
    Private Sub btnRun_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRun.Click
        Try
            Dim starting, ending As String, subnetMask As String
            Dim faulty As Boolean = False
            Try
                If NUD_S_1.Value > NUD_E_1.Value Then : faulty = True
                ElseIf NUD_S_1.Value = NUD_E_1.Value Then : Else : GoTo outofloop : End If

                If NUD_S_2.Value > NUD_E_2.Value Then : faulty = True
                ElseIf NUD_S_2.Value = NUD_E_2.Value Then : Else : GoTo outofloop : End If

                If NUD_S_3.Value > NUD_E_3.Value Then : faulty = True
                ElseIf NUD_S_3.Value = NUD_E_3.Value Then : Else : GoTo outofloop : End If

                If NUD_S_4.Value > NUD_E_4.Value Then : faulty = True
                ElseIf NUD_S_4.Value = NUD_E_4.Value Then : Else : GoTo outofloop : End If
outofloop:
                ' A faulty range restores the Scan state and leaves without starting anything.
                If faulty = True Then
                    btnRun.Enabled = True
                    threadDead = True
                    btnRun.Text = "Scan"
                    Exit Sub
                End If
            Catch ex As Exception
                ' no description neccesarry
            End Try

            If threadDead = False Then
                starting = NUD_S_1.Value & "." & NUD_S_2.Value & "." & NUD_S_3.Value & "." & NUD_S_4.Value
                ending = NUD_E_1.Value & "." & NUD_E_2.Value & "." & NUD_E_3.Value & "." & NUD_E_4.Value
                subnetMask = NUD_SM_1.Value & "." & NUD_SM_2.Value & "." & NUD_SM_3.Value & "." & NUD_SM_4.Value

                ' CBool of the CheckState gives True for Checked and Indeterminate and False for
                ' Unchecked.
                Call Form1.Config.startScan(starting, ending, subnetMask, CBool(chkNetBIOS.CheckState))
            End If
        Catch ex As Exception
            ' no description neccesarry
        End Try
    End Sub
    Private Sub btnRun_MouseDown(ByVal sender As Object, ByVal e As EventArgs) Handles btnRun.MouseDown
        ' This handler fires before Click. When a scan is running it flags the stop and disables
        ' the button. Otherwise it switches to Cancel and clears threadDead so the following Click
        ' starts the scan.
        If btnRun.Text = "Cancel" Or threadDead = False Then
            threadDead = True
            Form1.Config.stopScanWorking()
            btnRun.Enabled = False
        Else
            btnRun.Text = "Cancel"
            threadDead = False
        End If
    End Sub
    Private Sub AddEntries_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only user or app closes are handled here. If a scan is running, the form is hidden and
        ' minimised instead of closed, and it is disposed only when the button reads Scan.
        If e.CloseReason <> CloseReason.WindowsShutDown And e.CloseReason <> CloseReason.FormOwnerClosing Then
            If btnRun.Text = "Scan" Then : Dispose() : Else
                e.Cancel = True
                Me.Visible = False
                Me.WindowState = FormWindowState.Minimized
            End If
        End If
    End Sub
#End Region
#Region "Get LAN Info"
    Private Sub btnFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFill.Click
        ' loading stays True during filling so the mask handlers do not zero the octets as each
        ' one is assigned.
        loading = True
        txtWild.Text = ""
        txtBroadcast.Text = ""
        Try
            Dim cLAN As Collection = Config.GetPrimaryNic
            Dim SubnetMask As String = cLAN(8).ToString
            Dim DIGISub(4) As String

            If SubnetMask.Contains("Gateway:") Or SubnetMask = "0.0.0.0" Or SubnetMask.Contains("DNS entry:") Then SubnetMask = "255.255.255.0"
            DIGISub = SubnetMask.Split(".")
            NUD_SM_1.Value = DIGISub(0)
            NUD_SM_2.Value = DIGISub(1)
            NUD_SM_3.Value = DIGISub(2)
            NUD_SM_4.Value = DIGISub(3)
            ' Entry 9 has its "Gateway:" label removed before splitting into octets.
            Dim GW As String = cLAN(9).ToString.Replace("Gateway:", "")
            DIGISub = GW.Split(".")
            NUD_GW_1.Value = DIGISub(0)
            NUD_GW_2.Value = DIGISub(1)
            NUD_GW_3.Value = DIGISub(2)
            NUD_GW_4.Value = DIGISub(3)

            ' The range is computed straight away from the filled mask and gateway. Any failure in
            ' filling is swallowed, and loading is still reset afterwards.
            btnCalc_Click(Nothing, Nothing)
        Catch ex As Exception
            ' no description neccesarry
        End Try
        loading = False
    End Sub
#End Region
End Class
