Imports System.Net.Sockets

Public Class WOLClass

    Private ipAddress As String
    Private strMacAddress As String
    Private strLanSubnet As String
    Private intPort As Integer

    'Class constructor
    Public Sub New(ByVal ip As String, ByVal mac As String, ByVal subnet As String, ByVal port As Integer)

        ipAddress = ip
        strMacAddress = mac
        strLanSubnet = subnet
        intPort = port

    End Sub

    'Sends a WOL Magic Packet and wakes a networked device that has the Magic Packet technology.
    Public Sub SendMagicPacket()

        ' Every failure is swallowed, so the caller gets no sign that nothing was sent.
        Try
            Dim intHex As Integer
            Dim strTarget As String
            Dim strHWAddress As String = String.Empty
            Dim strIP As String = String.Empty
            Dim strSubnetMask As String = String.Empty
            Dim strBroadcast As String = String.Empty
            ' Without EnableBroadcast, sending to a broadcast address raises a SocketException.
            Dim UDPClient As New UdpClient
            UDPClient.EnableBroadcast = True

            'We build the Magic Packet which consists of 6 0xFF bytes followed by 16 repetitions of the target computer's 48-bit MAC address.
            'See here: http://en.wikipedia.org/wiki/Wake-on-LAN#Magic_Packet
            Dim strMagicPacket(101) As Char
            ' 102 chars default to Chr(0), so GetBytes yields 102 zero bytes: 6 sync bytes plus 16
            ' copies of the 6-byte MAC.
            Dim byteToSend() As Byte = System.Text.Encoding.ASCII.GetBytes(strMagicPacket)

            strHWAddress = strMacAddress
            strIP = ipAddress
            strSubnetMask = strLanSubnet

            'Resolve hostname to an IP, if necessary, since IP addresses are used to send the WOL Magic Packet
            Try
                Dim ipEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(strIP)
                Dim addr() As System.Net.IPAddress = ipEntry.AddressList

                ' Takes the first address whose text, dots removed, parses as a Long, so a dotted
                ' IPv4 is picked and IPv6 text with colons is skipped. If the lookup throws, strIP
                ' keeps the caller's value.
                For i As Integer = 0 To addr.Length - 1
                    Dim strTemp As String = addr(i).ToString.Replace(".", "")
                    Dim intValue As Long = 0
                    If Long.TryParse(strTemp, intValue) Then
                        strIP = addr(i).ToString
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try

            'Put the first 6 bytes in the magic packet (the "FFFFFFFFFFFF" section) 
            'This is a string of 6 ff characters.
            For intHex = 0 To 5
                byteToSend(intHex) = &HFF
            Next

            'Get ready to loop for the second half of the MAC address stuff (ie. the f0123456 789a) 
            'part of the magic packet.  This should be repeated 16 times.
            strHWAddress = strHWAddress.Replace("-", "").Replace(":", "")

            'Needs to be 12 characters, if not, return...
            If strHWAddress.Length <> 12 Then
                ' Only a 12-character address with its separators removed is accepted; anything
                ' else returns silently without sending.
                Exit Sub
            End If
            Dim intPacketPos As Integer = 6
            For intHex = 1 To 16
                ' Each two-digit pair becomes one byte: the string "&H.." converts implicitly, as VB
                ' numeric conversion accepts the &H prefix. A non-hex pair throws, the outer Catch
                ' swallows it, and nothing is sent.
                byteToSend(intPacketPos) = "&H" & strHWAddress.Substring(0, 2)
                byteToSend(intPacketPos + 1) = "&H" & strHWAddress.Substring(2, 2)
                byteToSend(intPacketPos + 2) = "&H" & strHWAddress.Substring(4, 2)
                byteToSend(intPacketPos + 3) = "&H" & strHWAddress.Substring(6, 2)
                byteToSend(intPacketPos + 4) = "&H" & strHWAddress.Substring(8, 2)
                byteToSend(intPacketPos + 5) = "&H" & strHWAddress.Substring(10, 2)
                intPacketPos = intPacketPos + 6
            Next

            'Make sure IP is OK: 
            Try
                ' A host name that could not be resolved fails here and ends the send.
                strTarget = Net.IPAddress.Parse(strIP).ToString
            Catch ex As Exception
                Exit Sub
            End Try
            If strTarget = String.Empty Then Exit Sub

            'Calculate broadcast address based on subnet mask and IP address.
            Try
                strBroadcast = CalculateBroadCastAddress(strIP, strLanSubnet)
            Catch ex As Exception
                ' If the resolved IP cannot be used, fall back to the address as the caller gave
                ' it.
                strBroadcast = CalculateBroadCastAddress(ipAddress, strLanSubnet)
            End Try

            Try
                'Send magic packet to the broadcast address first and then
                'directly to the device.
                UDPClient.Send(byteToSend, byteToSend.Length, strBroadcast, intPort)
                ' The packet goes three times: to the broadcast address, to the host as given, and
                ' to the resolved IP.
                UDPClient.Send(byteToSend, byteToSend.Length, ipAddress, intPort)
                UDPClient.Send(byteToSend, byteToSend.Length, strIP, intPort)

                UDPClient.Close()
                UDPClient = Nothing
            Catch ex As Exception
                UDPClient.Close()
                UDPClient = Nothing
            End Try

        Catch ex As Exception
        End Try

    End Sub

    Public Function CalculateBroadCastAddress(ByVal currentIP As String, ByVal ipNetMask As String) As String

        'Broadcast address starts with the ip address of the local machine/network.
        'So we need to set the starting broadcast address to this initially and 
        'then figure out what the actual broadcast address should be based on this IP Address.
        ' The IP and the mask must both have four octets, or the loop below throws.
        Dim octets As String() = currentIP.Split(".")
        Dim subnetMaskOctets As String() = ipNetMask.Split(".")
        Dim ipOctetNumber As Integer
        Dim CalculatedAddressParts As New ArrayList
        Dim NetMask As String() = {255, 255, 255, 255}
        For ipOctetNumber = 0 To 3
            NetMask(ipOctetNumber) = CStr(CDbl(NetMask(ipOctetNumber)) - CDbl(subnetMaskOctets(ipOctetNumber)))
            If CDbl(NetMask(ipOctetNumber)) = 0 And CDbl(NetMask(ipOctetNumber)) <> 255 Then
                'When the subnet mask octet is 255, the octet belongs to the network part and is kept as it is.
                CalculatedAddressParts.Add(octets(ipOctetNumber))
            ElseIf CDbl(NetMask(ipOctetNumber)) = 255 Then
                'When the subnet mask octet is 0, the whole octet belongs to the host part and becomes 255.
                CalculatedAddressParts.Add(255)
            ElseIf CDbl(NetMask(ipOctetNumber)) <> 0 And CDbl(NetMask(ipOctetNumber)) <> 255 Then
                'When the subnet mask octet is not 255 and not 0 then required to work out subnet mask blocks here by dividing.
                CalculatedAddressParts.Add((CLng(octets(ipOctetNumber)) \ (CDbl(NetMask(ipOctetNumber)) + 1)) * (CDbl(NetMask(ipOctetNumber)) + 1) + (CDbl(NetMask(ipOctetNumber))))
            End If
        Next

        CalculateBroadCastAddress = CalculatedAddressParts(0) & "." & CalculatedAddressParts(1) & "." & CalculatedAddressParts(2) & "." & CalculatedAddressParts(3)

    End Function

    'Gets the size of the subnet using the mask of it.
    Public Function BorrowedBits(ByVal iNum As Integer) As Integer
        ' Returns the count of set bits in a mask octet; any other value returns 0.
        Select Case iNum
            Case Is = 255
                Return 8
            Case 254
                Return 7
            Case 252
                Return 6
            Case 248
                Return 5
            Case 240
                Return 4
            Case 224
                Return 3
            Case 192
                Return 2
            Case 128
                Return 1
            Case 0
                Return 0
        End Select
    End Function


End Class
