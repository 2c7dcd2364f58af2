' Fills the Config form's ListView with hosts found on the local network and handles its About,
' How To, Pause, Auto-fit and Exit menu items. LoadTableEntries walks the Windows ARP table read
' through GetIpNetTable, and GetNetworkComputers walks the computers listed by the WinNT directory
' provider. Both name and address each host with reverse DNS, nbtstat output (GetMacAddress) and
' SendARP (GetMAC), and take the subnet mask from item 8 of GetPrimaryNic's collection. For each
' kept host they fill the nine slots of the shared StrThread array and call AccessControl, then
' call AccessDoneAddingItems after the scan.
Imports System.Security
Imports System.Security.Principal
Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Collections.ObjectModel
Imports Microsoft.Win32

Partial Public Class Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the shared AboutBox1 instance centred over this form, and makes it top-most too when
    ''' this form is top-most.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Activate()
        AboutBox1.Enabled = True
        If TopMost = True Then
            AboutBox1.TopMost = True
        End If
        AboutBox1.Location = Me.Location
        ' Centres the box on this form: with this form at (100, 100) sized 600 by 400 and the box
        ' 300 by 200, the box lands at (100 + 300 - 150, 100 + 200 - 100) = (250, 200).
        AboutBox1.Location = New Point(AboutBox1.Location.X + ((Me.Width / 2)) - (AboutBox1.Width / 2), AboutBox1.Location.Y + ((Me.Height / 2)) - (AboutBox1.Height / 2))
        AboutBox1.Visible = True
    End Sub

    ''' <summary>
    ''' The first column gets a fixed 39 pixel width and every later column gets -2, the ListView
    ''' value that sizes a column to its header; firstTime only marks that the first column has been
    ''' passed.
    ''' </summary>
    Private Sub AutoFitColumnsToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoFitColumnsToolStripMenuItem.Click
        Dim firstTime As Boolean = False
        For Each itm As ColumnHeader In ListView1.Columns
            If firstTime Then
                itm.Width = -2
            Else
                itm.Width = 39
                firstTime = True
            End If
        Next
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Uses the same centring as the About box, applied to the How_To form, whose top-left is
    ''' offset from this form's by half the width and height difference.
    ''' </summary>
    Private Sub HowToToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HowToToolStripMenuItem.Click
        How_To.Activate()
        How_To.Enabled = True
        If Me.TopMost = True Then
            How_To.TopMost = True
        End If
        How_To.Location = Me.Location
        How_To.Location = New Point(How_To.Location.X + ((Me.Width / 2)) - (How_To.Width / 2), How_To.Location.Y + ((Me.Height / 2)) - (How_To.Height / 2))
        How_To.Visible = True
    End Sub

    Private Sub PauseTimerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseTimerToolStripMenuItem.Click
        ' Forwards to Form1's pause handler through the default Form1 instance.
        Form1.PauseToolStripMenuItem_Click()
    End Sub

    ''' <summary>
    ''' Formats bytes as upper-case hex pairs joined by dashes, e.g. {&amp;HA, &amp;HFF} gives
    ''' "0A-FF", and shortening the builder by one drops the trailing dash. An empty array makes
    ''' that shortening throw and a null array throws in the loop, so both return an empty string.
    ''' </summary>
    Private Shared Function ConvertMacAddress(ByVal byteArray() As Byte) As String
        Try
            Dim sb As New System.Text.StringBuilder()
            For Each b As Byte In byteArray
                sb.Append(b.ToString("X2")).Append("-"c)
            Next
            sb.Length -= 1
            Return sb.ToString()
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Sub LoadTableEntries()
        Try
            ' TopMost is cached before topMostConfig is cleared and applied, so the later pair of
            ' lines can put back the form's earlier state once the prompt closes.
            Dim topmostcache As Boolean = TopMost
            topMostConfig = False
            AccessTopMost()
            Dim keepUnresolved As Boolean = False
            ' Answering Yes sets keepUnresolved to False, and False means rows whose name is
            ' still the bare IP are dropped.
            If MsgBox("Skip entries that do not resolve names?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                keepUnresolved = False
            Else
                keepUnresolved = True
            End If
            topMostConfig = topmostcache
            AccessTopMost()

            ' Nine slots, indexes 0 to 8, and the integer zeros become the string "0" on
            ' conversion.
            StrThread = New String() {0, 0, "", 0, 0, 0, 0, 0, 0}
            ' Leaves before any row or AccessDoneAddingItems call when no network connection is
            ' available.
            If My.Computer.Network.IsAvailable = False Then Exit Sub
            Dim ColgetPrimaryNic As Collection
            Dim subnetmaskPnic As String
            Try
                ColgetPrimaryNic = GetPrimaryNic()
                subnetmaskPnic = ColgetPrimaryNic(8).ToString
                If subnetmaskPnic.Contains("Gateway:") = True Or subnetmaskPnic = "0.0.0.0" Or subnetmaskPnic.Contains("DNS entry:") = True Then
                    subnetmaskPnic = "255.255.255.0"
                End If

            Catch ex As Exception
                subnetmaskPnic = "255.255.255.0"
            End Try
            skipWrite = True

            Dim pdwSize As Integer = 0

            ' Passing no buffer makes pdwSize receive the byte count the table needs, and any
            ' result other than 122 ends the load here.
            Dim ret As Integer = GetIpNetTable(IntPtr.Zero, pdwSize, False)
            If ret <> 122 Then
                ' Insufficient buffer error is expected
                AccessDoneAddingItems()
                Return
            End If

            ' Get the table
            Dim buffer As IntPtr = IntPtr.Zero
            Try
                ' The buffer is released in the outer Finally on every exit from this block,
                ' including the early Return below and a row loop that throws.
                buffer = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(pdwSize)
                ret = GetIpNetTable(buffer, pdwSize, False)
                If ret <> 0 Then
                    AccessDoneAddingItems()
                    Return
                End If

                ' Get the number of entries
                Dim dwNumEntries As Integer = System.Runtime.InteropServices.Marshal.ReadInt32(buffer)

                ' Pointer to the current row data in unmanaged memory
                Dim rowPtr As New IntPtr(buffer.ToInt64() + System.Runtime.InteropServices.Marshal.SizeOf(GetType(Int32)))

                ' Define a managed array of structures
                Dim table(dwNumEntries) As MIB_IPNETROW

                ' Loop over each entry and convert from pointer to structure
                Dim seenMacs As List(Of String) = New List(Of String)
                ' The table starts with a 4-byte count, so rowPtr begins just past it and moves by
                ' one MIB_IPNETROW size per entry.
                For nIndex As Integer = 0 To dwNumEntries - 1

                    Try
                        table(nIndex) = CType(System.Runtime.InteropServices.Marshal.PtrToStructure(rowPtr, GetType(MIB_IPNETROW)), MIB_IPNETROW)

                        Dim macAddr As String = ConvertMacAddress(table(nIndex).dwPhysAddr)

                        ' Broadcast (all FF) and all-zero hardware addresses are skipped.
                        If macAddr = "FF-FF-FF-FF-FF-FF" Or macAddr = "00-00-00-00-00-00" Then
                            Continue For
                        End If

                        ' Process reserved entries
                        Dim ipText As String = ""
                        Dim ipName As String = ""
                        Try
                            ' BitConverter.GetBytes gives the integer's bytes in memory order, and
                            ' the table keeps the address in network byte order, so the bytes
                            ' already read as the dotted address.
                            Dim ipAddr As New System.Net.IPAddress(BitConverter.GetBytes(table(nIndex).dwAddr))
                            ipText = ipAddr.ToString()

                            If Int32.Parse(ipText.Split(".")(0)) >= 224 And Int32.Parse(ipText.Split(".")(0)) <= 239 Then
                                Continue For
                            End If

                            If ipText = "0.0.0.0" Then Continue For

                            Try
                                ' Reverse DNS comes first. When it fails or gives nothing, the
                                ' Finally tries the nbtstat name, and for hosts that do not answer
                                ' a ping that lookup throws and is ignored, because GetMacAddress
                                ' returns Nothing.
                                Dim ipHostEntry As IPHostEntry = Dns.GetHostEntry(ipAddr.ToString())
                                ipName = ipHostEntry.HostName
                            Catch ex As Exception

                            Finally

                                If ipName = "" Then
                                    Try
                                        ipName = GetMacAddress(ipText)(0)

                                    Catch ex As Exception

                                    End Try
                                End If

                            End Try
                            ' This is the last fallback. With keepUnresolved False, a name equal
                            ' to the IP makes the row be skipped further down.
                            If ipName = "" Then ipName = ipText

                            Try
                                Try
                                    ' A MAC seen on an earlier row triggers a new lookup. The
                                    ' second check tests the result of the first, so GetMAC
                                    ' runs only when the GetMacAddress value is also a duplicate
                                    ' or the call threw.
                                    If seenMacs.Contains(macAddr) Then
                                        macAddr = GetMacAddress(ipText)(1)
                                    End If
                                Catch ex As Exception

                                End Try
                                Try
                                    If seenMacs.Contains(macAddr) Then
                                        macAddr = GetMAC(ipText)
                                    End If
                                Catch ex As Exception

                                End Try

                            Catch ex As Exception

                            End Try
                            ' Every kept MAC is recorded, even one still duplicated, so later rows
                            ' compare against it.
                            seenMacs.Add(macAddr)
                        Catch ex As Exception
                            ' Any failure while resolving this entry drops it, and the row pointer
                            ' still advances in the Finally below.
                            Continue For
                        End Try

                        If keepUnresolved = False Then
                            If ipText = ipName Then Continue For
                        End If
                        Dim shortName As String = Split(Replace(ipName, "www.", ""), ".")(0)
                        StrThread(0) = ""
                        ' The row number is one past the ListView's current item count.
                        StrThread(1) = (ListView1.Items.Count + 1).ToString
                        If keepUnresolved = False Then
                            StrThread(2) = shortName
                        Else
                            If Long.TryParse(shortName, 0) = True Then
                                StrThread(2) = ipName
                            Else
                                StrThread(2) = shortName
                            End If
                        End If

                        StrThread(3) = ipText

                        StrThread(4) = subnetmaskPnic

                        ' Turns the dash form from ConvertMacAddress into the colon form that the
                        ' other lookups return.
                        StrThread(5) = macAddr.Replace("-", ":")

                        ' Slots 6 to 8 get the same fixed values for every row from either scan.
                        StrThread(6) = "3389"
                        StrThread(7) = ""
                        StrThread(8) = "9"
                        AccessControl()

                    Catch
                    Finally
                        ' Continue For inside the Try still runs this Finally, so skipped and
                        ' failed rows advance the pointer too; without it the next pass would
                        ' reread the same row.
                        rowPtr = New IntPtr(rowPtr.ToInt64() + System.Runtime.InteropServices.Marshal.SizeOf(GetType(MIB_IPNETROW)))

                    End Try

                Next
            Catch
            Finally
                System.Runtime.InteropServices.Marshal.FreeCoTaskMem(buffer)
                AccessDoneAddingItems()
            End Try

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Lists the entries of class Domain under the WinNT provider, then every Computer entry in
    ''' each, resolving each name to addresses. It emits a row for each IPv4 address that yields a
    ''' non-empty, non-zero MAC. Unlike LoadTableEntries it has no prompt and falls back to the mask
    ''' 255.255.255.255.
    ''' </summary>
    Private Sub GetNetworkComputers()
        Try
            ' Slot 3 starts as "bad IP" and is overwritten before every AccessControl call below.
            StrThread = New String() {0, 0, 0, "bad IP", 0, 0, 0, 0, 0}
            skipWrite = True

            Dim computerNames As New System.Collections.ArrayList()

            ' Create a DirectoryEntry for the WinNT network namespace.
            Dim root As New DirectoryServices.DirectoryEntry()
            root.Path = "WinNT:"

            ' Find Namespaces within the WinNT Namespace.
            For Each entry As DirectoryServices.DirectoryEntry In root.Children

                ' If the entry is a Domain, remember its name.
                If entry.SchemaClassName = "Domain" Then
                    ' Add the Domain names to an ArrayList. 
                    computerNames.Add(entry.Name)
                End If
                ' Each child is disposed once read, and only its name is kept.
                entry.Dispose()
            Next
            Dim ColgetPrimaryNic As Collection
            Dim subnetmaskPnic As String
            ' This call is outside any inner Try, so an empty collection throws at item 8 and the
            ' outer Catch ends the scan with no rows.
            ColgetPrimaryNic = GetPrimaryNic()

            subnetmaskPnic = ColgetPrimaryNic(8).ToString
            If subnetmaskPnic.Contains("Gateway:") = True Or subnetmaskPnic = "0.0.0.0" Or subnetmaskPnic.Contains("DNS entry:") = True Then
                subnetmaskPnic = "255.255.255.255"
            End If
            Dim macAddress As String = ""
            For Each pcName As String In computerNames

                root.Path = "WinNT://" + pcName

                For Each netComputer As DirectoryServices.DirectoryEntry In root.Children

                    Try
                        If netComputer.SchemaClassName = "Computer" Then
                            Dim hostInfo As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(netComputer.Name)
                            Dim addresslist() As IPAddress = hostInfo.AddressList
                            Dim ipText As String = ""
                            For i As Integer = 0 To addresslist.Length - 1
                                StrThread(0) = ""
                                StrThread(1) = (ListView1.Items.Count + 1).ToString
                                StrThread(2) = netComputer.Name

                                If Long.TryParse(addresslist(i).ToString.Replace(".", ""), 0) = True Then
                                    ipText = addresslist(i).ToString
                                    macAddress = ""

                                    Try

                                        Try
                                            ' The nbtstat MAC is tried first. If it is empty or
                                            ' all zero, including when the ping fails and indexing
                                            ' Nothing throws, the SendARP result replaces it.
                                            macAddress = GetMacAddress(ipText)(1)
                                        Catch ex As Exception

                                        Finally
                                            Try

                                                If macAddress = "00:00:00:00:00:00" Or macAddress = "" Then macAddress = GetMAC(ipText)
                                            Catch ex As Exception

                                            End Try

                                        End Try

                                    Catch

                                    End Try
                                    ' Hosts with no usable MAC get no row, and slots 0 to 2,
                                    ' already set for this address, are simply overwritten for the
                                    ' next one.
                                    If macAddress <> "00:00:00:00:00:00" And macAddress <> "" Then
                                        StrThread(3) = ipText
                                        StrThread(4) = subnetmaskPnic

                                        StrThread(5) = (macAddress)

                                        StrThread(6) = "3389"
                                        StrThread(7) = ""
                                        StrThread(8) = "9"
                                        AccessControl()
                                    End If
                                End If

                            Next i

                        End If

                    Catch ex As Exception

                    End Try
                    netComputer.Dispose()
                Next netComputer

            Next pcName

            AccessDoneAddingItems()

        Catch ex As Exception

            AccessDoneAddingItems()
        End Try
    End Sub

    ''' <summary>
    ''' Sends one ICMP echo with a 2000 ms timeout, and any exception, such as an unresolvable name,
    ''' counts as unreachable.
    ''' </summary>
    Friend Shared Function IsHostAccessible(ByVal hostNameOrAddress As String) As Boolean
        Try
            Using Pinger As New Net.NetworkInformation.Ping()
                Dim myPingReply As Net.NetworkInformation.PingReply = Pinger.Send(hostNameOrAddress, 2000)
                If myPingReply.Status = Net.NetworkInformation.IPStatus.Success Then
                    Return True
                Else
                    Return False
                End If
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs nbtstat -a against the address and parses its text output: element 0 is the first
    ''' NetBIOS name after the dashed separator and element 1 is the MAC with colons. It returns
    ''' Nothing when the host does not answer a ping. If output ends before a marker, ReadLine gives
    ''' Nothing, the next string call throws, and the array comes back with whatever was parsed.
    ''' </summary>
    Public Function GetMacAddress(ByVal ipAddress As String) As String()

        Dim macArray As String() = New String() {"", ""}

        If IsHostAccessible(ipAddress) = False Then Return Nothing

        Try
            Dim nbtstatStartInfo As New ProcessStartInfo()
            Dim nbtstatProcess As Process

            nbtstatStartInfo.FileName = "nbtstat"
            nbtstatStartInfo.RedirectStandardInput = False
            nbtstatStartInfo.RedirectStandardOutput = True
            nbtstatStartInfo.CreateNoWindow = True
            nbtstatStartInfo.Arguments = "-a " + ipAddress
            nbtstatStartInfo.UseShellExecute = False

            nbtstatProcess = Process.Start(nbtstatStartInfo)

            Dim nbtstatOutputLine As Integer = -1
            Do While nbtstatOutputLine <= -1

                ' The empty starting value never matches, so the first line is read before any
                ' test.
                nbtstatOutputLine = macArray(0).ToLower.IndexOf("---------------------------------------------")
                If nbtstatOutputLine > -1 Then Exit Do

                macArray(0) = nbtstatProcess.StandardOutput.ReadLine

            Loop

            macArray(0) = nbtstatProcess.StandardOutput.ReadLine
            ' A line marked GROUP is passed over once, so the name comes from the line after it.
            If macArray(0).Contains("GROUP") Then macArray(0) = nbtstatProcess.StandardOutput.ReadLine
            ' Keeps the text before the suffix marker, so "   PC1           <00>  UNIQUE" gives
            ' "PC1" after Trim.
            macArray(0) = macArray(0).Split("<")(0)
            macArray(0) = macArray(0).Trim()

            nbtstatOutputLine = -1
            While nbtstatOutputLine <= -1

                nbtstatOutputLine = macArray(1).Trim.ToLower.IndexOf("mac address", 0)
                If nbtstatOutputLine > -1 Then Exit While

                macArray(1) = nbtstatProcess.StandardOutput.ReadLine

            End While

            ' The reads above stop at the MAC line, so the wait comes only after the needed lines
            ' are taken.
            nbtstatProcess.WaitForExit()

            macArray(1) = macArray(1).Trim()

            ' For example "MAC Address = 00-1A-2B-3C-4D-5E" becomes "00:1A:2B:3C:4D:5E" after the
            ' next replace.
            macArray(1) = macArray(1).Replace("MAC Address = ", "")

            macArray(1) = macArray(1).Replace("-", ":")

        Catch ex As Exception

        End Try

        Return macArray

    End Function

    ''' <summary>
    ''' The hardware address of ip through SendARP, as six hex pairs joined by colons;
    ''' "00:00:00:00:00:00" when none comes back.
    ''' </summary>
    Public Function GetMAC(ByVal ip As String) As String
        Dim macBytes(MAXLEN_PHYSADDR - 1) As Byte
        Dim macLength As Integer = macBytes.Length
        ' Packs the IPv4 bytes into an Int32 in network order for SendARP. Its return code is not
        ' checked, and text that is not an IP address makes IPAddress.Parse throw to the caller.
        SendARP(BitConverter.ToInt32(IPAddress.Parse(ip).GetAddressBytes(), 0), 0, macBytes, macLength)
        Return BitConverter.ToString(macBytes).Replace("-", ":")
    End Function

    Public Function GetPrimaryNic() As Collection
        Dim nicInfo As New Collection()
        For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            For Each gateway As GatewayIPAddressInformation In nic.GetIPProperties().GatewayAddresses
                If gateway.Address.ToString() <> "0.0.0.0" And nic.OperationalStatus.ToString() = "Up" Then
                    nicInfo.Add("Interface GUID: " + nic.Id)
                    nicInfo.Add("Name:".PadRight(15) + nic.Name)
                    nicInfo.Add("Description:".PadRight(15) + nic.Description)
                    nicInfo.Add("Status:".PadRight(15) + nic.OperationalStatus.ToString())
                    ' Speed comes in bits per second: 100000000 gives "100 Mbps", 1000000000 gives
                    ' "1,000 Mbps", and 10000000 gives "010 Mbps" because of the three-digit
                    ' format.
                    nicInfo.Add("Status:".PadRight(15) + (nic.Speed / 1000000).ToString("#,000") + " Mbps")
                    nicInfo.Add("MAC Address:".PadRight(15) + nic.GetPhysicalAddress().ToString())
                    For Each unicast As UnicastIPAddressInformation In nic.GetIPProperties().UnicastAddresses
                        If unicast.IPv4Mask.ToString() <> "0.0.0.0" Then
                            nicInfo.Add("IP Address:".PadRight(15) + unicast.Address.ToString())
                            nicInfo.Add(unicast.IPv4Mask.ToString())
                        End If
                    Next
                    nicInfo.Add("Gateway:".PadRight(15) + gateway.Address.ToString())
                    For Each dnsAddress As IPAddress In nic.GetIPProperties().DnsAddresses
                        nicInfo.Add("DNS entry:".PadRight(15) + dnsAddress.ToString())
                    Next
                    Dim ipProps As IPInterfaceProperties = nic.GetIPProperties()
                    If ipProps IsNot Nothing Then
                        nicInfo.Add("DNS Enabled:".PadRight(15) + ipProps.IsDnsEnabled.ToString())
                        nicInfo.Add("Dynamic DNS:".PadRight(15) + ipProps.IsDynamicDnsEnabled.ToString())
                    End If
                    Dim ipv4Props As IPv4InterfaceProperties = nic.GetIPProperties().GetIPv4Properties()
                    If ipv4Props IsNot Nothing Then
                        nicInfo.Add("DHCP Enabled:".PadRight(15) + ipv4Props.IsDhcpEnabled.ToString())
                        nicInfo.Add("MTU Setting:".PadRight(15) + ipv4Props.Mtu.ToString())
                        nicInfo.Add("Uses WINS:".PadRight(15) + ipv4Props.UsesWins.ToString())
                    End If
                End If
            Next
        Next
        Return nicInfo
    End Function

End Class
