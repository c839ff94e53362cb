' Reports and checks the machine's network configuration, and downloads a single file over TFTP.
' The diagnostic routines walk NetworkInterface.GetAllNetworkInterfaces or the DNS host entry and
' write labelled lines to the console; GetMacAddress hands each adapter's IP properties to
' ShowIPAddresses. The TFTP part builds raw packets as byte arrays, and TFTP_ReceiveFile sends a
' read request, then loops, collecting data blocks and acknowledging each full one. The file is
' written only after a short block arrives and the target path passes TFTP_IsInsideFolder. Results
' go back in mEnvironment.tRes, where id 0 means success and a negative id carries a message in
' txt.
Imports System.IO
Imports System.Net.Sockets
Imports System.Net

Imports System.Net.NetworkInformation



Module mNetWorking




    ''' <summary>
    ''' True when IPAddress.TryParse accepts the text, which includes IPv6 and shortened numeric
    ''' forms, so a True result does not mean the text was a dotted-quad IPv4 address.
    ''' </summary>
    Public Function CheckIP(s As String) As Boolean
        Dim a As Net.IPAddress
        Return Net.IPAddress.TryParse(s, a)
    End Function

    Public Function GetIPAddress(s As String) As System.Net.IPAddress
        Dim a As System.Net.IPAddress
        Try
            ' The Boolean result of TryParse is ignored, so text that does not parse comes back as
            ' Nothing through the out variable, not through the Catch branch.
            Net.IPAddress.TryParse(s, a)
            Return a
        Catch ex As Exception
            Return Nothing
        End Try


    End Function
    Public Sub ShowIPAddresses(ByVal adapterProperties As IPInterfaceProperties)
        Dim gateways As GatewayIPAddressInformationCollection = adapterProperties.GatewayAddresses
        ' Each collection is checked for Nothing before it is enumerated, so an adapter without
        ' one of these collections prints nothing for that section instead of throwing.
        If (Not gateways Is Nothing) Then
            For Each gateway As GatewayIPAddressInformation In gateways
                Console.WriteLine("  Gateway.................................. : {0}", gateway.Address.ToString())
            Next
        End If

        Dim dnsServers As IPAddressCollection = adapterProperties.DnsAddresses
        If (Not dnsServers Is Nothing) Then
            For Each dns As IPAddress In dnsServers
                Console.WriteLine("  DNS Servers.............................. : {0}", dns.ToString())
            Next
        End If

        Dim uniCast As UnicastIPAddressInformationCollection = adapterProperties.UnicastAddresses
        If (Not uniCast Is Nothing) Then
            For Each uni As UnicastIPAddressInformation In uniCast
                Console.WriteLine("  Unicast Address ......................... : {0}", uni.Address)

                ' IPv4Mask is printed for every unicast entry, including IPv6 ones.
                Console.WriteLine("    Unicast IPv4Mask ...................... : {0}", uni.IPv4Mask)
            Next
        End If


    End Sub


    Public Sub GetMacAddress()
        Dim computerProperties As IPGlobalProperties = IPGlobalProperties.GetIPGlobalProperties()
        Dim nics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        ' Prints a header with host and domain, then a block per adapter, including adapters that
        ' are down, followed by that adapter's gateways, DNS servers and unicast addresses from
        ' ShowIPAddresses.
        Console.WriteLine("Interface information for {0}.{1}     ", computerProperties.HostName, computerProperties.DomainName)

        For Each adapter As NetworkInterface In nics
            Console.WriteLine(adapter.Description)
            ' An underline of '=' exactly as long as the description, so the title and its rule
            ' line up whatever the adapter is called.
            Console.WriteLine(String.Empty.PadLeft(adapter.Description.Length, "="c))
            Console.WriteLine("  Operational status....................... : {0}", adapter.OperationalStatus.ToString())
            Console.WriteLine("  Interface name .......................... : {0}", (adapter.Name & " " & adapter.Id.ToString))
            Console.WriteLine("  Interface type .......................... : {0}", adapter.NetworkInterfaceType)

            ' The physical address prints as bare hexadecimal digits without separators, the same
            ' form GetFirstMacAddress returns.
            Console.WriteLine("  Physical Address ........................ : {0}", adapter.GetPhysicalAddress().ToString())
            Console.WriteLine("  Is receive only.......................... : {0}", adapter.IsReceiveOnly)
            Console.WriteLine("  Multicast................................ : {0}", adapter.SupportsMulticast)

            Dim properties As IPInterfaceProperties = adapter.GetIPProperties()

            ShowIPAddresses(properties)



        Next
    End Sub

    Public Function GetIPAddressAsString() As String
        Dim sRes As String = String.Empty

        ' Exceptions from the DNS lookups are not caught here and reach the caller.
        Dim strHostName As String = System.Net.Dns.GetHostName()
        Console.WriteLine("HOST NAME " & strHostName)
        Dim ipEntry As IPHostEntry = Dns.GetHostEntry(strHostName)
        Console.WriteLine("HOST NAME 2" & ipEntry.HostName)


        For Each ipAddress As IPAddress In ipEntry.AddressList
            If ipAddress.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                sRes = ipAddress.ToString()
                Console.WriteLine("IP ADDRESS " & sRes)

            End If

        Next
        Return sRes
    End Function

    Public Sub GetIpAddressList()
        Try

            Dim ipHostEntry As IPHostEntry
            Dim i As Integer
            Dim hostname As String
            hostname = Dns.GetHostName()
            Console.WriteLine("HOST NAME:   " & hostname)

            ipHostEntry = Dns.GetHostEntry(hostname)

            Console.WriteLine("HOST ENTRY:   " & ipHostEntry.HostName)
            Console.WriteLine("IP address List:   ")

            ' Prints every address of the host entry with its index and family, so IPv6 entries
            ' appear here although GetIPAddressAsString skips them.
            For i = 0 To ipHostEntry.AddressList.Length - 1
                Console.WriteLine(CStr(i) & ". " & ipHostEntry.AddressList(i).ToString & " - " & ipHostEntry.AddressList(i).AddressFamily.ToString)
            Next
        Catch se As SocketException
            Console.WriteLine("SocketException caught!!!")
            Console.WriteLine("Source : " + se.Source)
            Console.WriteLine("Message : " + se.Message)
        Catch ane As ArgumentNullException
            Console.WriteLine("ArgumentNullException caught!!!")
            Console.WriteLine("Source : " + ane.Source)
            Console.WriteLine("Message : " + ane.Message)
        Catch e As Exception
            Console.WriteLine("Exception caught!!!")
            Console.WriteLine("Source : " + e.Source)
            Console.WriteLine("Message : " + e.Message)
        End Try
    End Sub


    Public Sub DisplayDhcpServerAddresses()


        Console.WriteLine("DHCP Servers")
        Dim nics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        For Each adapter As NetworkInterface In nics
            Dim adapterProperties As IPInterfaceProperties = adapter.GetIPProperties()
            Dim dhcpAddresses As IPAddressCollection = adapterProperties.DhcpServerAddresses
            ' Adapters without any DHCP server are left out completely, their description
            ' included, so only DHCP-configured interfaces appear under the heading.
            If dhcpAddresses.Count > 0 Then
                Console.WriteLine(adapter.Description)


                For Each address As IPAddress In dhcpAddresses
                    Console.WriteLine("  Dhcp Address ............................ : {0}", address.ToString())

                Next
            End If
        Next
    End Sub


    Public Sub DisplayGatewayAddresses()
        Console.WriteLine("Gateways")
        Dim nics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        For Each adapter As NetworkInterface In nics
            Dim adapterProperties As IPInterfaceProperties = adapter.GetIPProperties()
            Dim addresses As GatewayIPAddressInformationCollection = adapterProperties.GatewayAddresses
            ' As with the DHCP listing, an adapter is shown only when it has at least one gateway.
            If addresses.Count > 0 Then
                Console.WriteLine(adapter.Description)

                For Each address As GatewayIPAddressInformation In addresses
                    Console.WriteLine("  Gateway Address ......................... : {0}", address.Address.ToString())

                Next
            End If
        Next

    End Sub

    Public Sub DisplayDnsConfiguration()

        Dim nics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()

        For Each adapter As NetworkInterface In nics
            Dim adapterProperties As IPInterfaceProperties = adapter.GetIPProperties()
            Console.WriteLine(adapter.Description)

            Console.WriteLine("  Interface name .......................... : {0}", adapter.Name)
            Console.WriteLine("  Interface type .......................... : {0}", adapter.NetworkInterfaceType)

            Console.WriteLine("  Physical Address ........................ : {0}", adapter.GetPhysicalAddress().ToString())
            Console.WriteLine("  Is receive only.......................... : {0}", adapter.IsReceiveOnly)
            Console.WriteLine("  Multicast................................ : {0}", adapter.SupportsMulticast)
            ' Prints the DNS settings of each adapter alongside its identity fields, for all
            ' adapters regardless of their operational status.
            Console.WriteLine("  DNS suffix................................. :{0}", adapterProperties.DnsSuffix)
            Console.WriteLine("  DNS enabled ............................. : {0}", adapterProperties.IsDnsEnabled)
            Console.WriteLine("  Dynamically configured DNS .............. : {0}", adapterProperties.IsDynamicDnsEnabled)

        Next


    End Sub

    ''' <summary>
    ''' Returns a MAC address as a hex string, preferring the first Ethernet adapter and otherwise
    ''' taking the first adapter of any other type.
    ''' </summary>
    Function GetFirstMacAddress() As String

        Dim sRes As String = "" ' restituisco una stringa vuota in errore

        Dim nics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        For i = 0 To nics.Count - 1


            ' Only the first Ethernet adapter is looked at, because the loop exits after it even
            ' if its address string turns out empty.
            If (nics(i).NetworkInterfaceType = NetworkInterfaceType.Ethernet) Then

                sRes = nics(i).GetPhysicalAddress().ToString()

                Exit For
            End If

        Next

        ' An empty result from the first pass, meaning no Ethernet adapter or one whose address
        ' string is empty, triggers the second pass over non-Ethernet adapters. If that also finds
        ' nothing, the empty string is returned.
        If (sRes.Length > 0) Then
            Return sRes
        Else
            For i = 0 To nics.Count - 1


                If (nics(i).NetworkInterfaceType <> NetworkInterfaceType.Ethernet) Then

                    sRes = nics(i).GetPhysicalAddress().ToString()

                    Exit For
                End If

            Next

            Return sRes
        End If



    End Function


    Public Function CheckInternetNetworkInterface() As mEnvironment.tRes
        ' Starts from failure, id -2 with an Italian message, and only an adapter that is Up and
        ' has at least one gateway switches the result to id 0 with empty text.
        Dim a = New mEnvironment.tRes()
        a.id = -2
        a.txt = "Nessuna intefaccia di rete attiva per Internet"
        Dim nics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        For Each adapter As NetworkInterface In nics
            If adapter.OperationalStatus = OperationalStatus.Up Then

                Dim adapterProperties As IPInterfaceProperties = adapter.GetIPProperties()
                ' Check for existing gateways
                Dim gateways As GatewayIPAddressInformationCollection = adapterProperties.GatewayAddresses
                ' A gateway is the test for an outward route. An adapter that is up but has no
                ' gateway, such as a purely local link, does not count.
                If Not IsNothing(gateways) Then
                    If gateways.Count > 0 Then
                        a.id = 0
                        a.txt = ""
                        Exit For
                    End If
                End If

            End If
        Next

        Return a
    End Function

#Region "TFTP Client"


    ''' <summary>
    ''' Builds a TFTP read request: opcode 0,1, the file name as single bytes, a zero, the mode
    ''' "octet" and a final zero. For "a.bin" the array grows to 7, 8, 13 and then 14 bytes, which
    ''' is 2+5+1+5+1.
    ''' </summary>
    Private Function TFTP_GetReadPacket(fileName As String) As Byte()
        Dim sSize As Integer = 1
        Dim ibPos As Integer
        Dim bytecmd(sSize) As Byte
        Dim tmp() As Char

        bytecmd(0) = &H0S
        bytecmd(1) = &H1S ' Read request

        ibPos = 2

        ' Array bounds in ReDim are upper indices, not lengths, so Length + nameLength - 1 makes
        ' room for exactly the name's characters after the two opcode bytes.
        sSize = bytecmd.Length + fileName.Length - 1
        ReDim Preserve bytecmd(sSize)
        ReDim tmp(fileName.Length - 1)

        tmp = fileName.ToCharArray()

        For i = 0 To fileName.Length - 1
            ' Convert.ToByte on a Char throws OverflowException above code 255, so file names must
            ' use characters in that range.
            bytecmd(ibPos + i) = Convert.ToByte(tmp(i))
        Next

        sSize = bytecmd.Length
        ' Growing by one and writing at the old Length appends the zero terminator required after
        ' the file name and after the mode.
        ReDim Preserve bytecmd(sSize)
        bytecmd(sSize) = &H0S ' zero
        ibPos = bytecmd.Length

        Dim sMd As String = "octet"

        sSize = bytecmd.Length + sMd.Length - 1
        ReDim Preserve bytecmd(sSize)
        ReDim tmp(sMd.Length - 1)

        tmp = sMd.ToCharArray()
        For j = 0 To sMd.Length - 1
            bytecmd(ibPos + j) = Convert.ToByte(tmp(j))
        Next

        sSize = bytecmd.Length
        ReDim Preserve bytecmd(sSize)
        bytecmd(sSize) = &H0S ' zero

        Return bytecmd

    End Function


    ''' <summary>
    ''' Same layout as the read request, with opcode 0,2 for a write request.
    ''' </summary>
    Private Function TFTP_GetWritePacket(fileName As String) As Byte()
        Dim sSize As Integer = 1
        Dim ibPos As Integer
        Dim bytecmd(sSize) As Byte
        Dim tmp() As Char

        bytecmd(0) = &H0S
        bytecmd(1) = &H2S ' Write request

        ibPos = 2

        sSize = bytecmd.Length + fileName.Length - 1
        ReDim Preserve bytecmd(sSize)
        ReDim tmp(fileName.Length - 1)

        tmp = fileName.ToCharArray()

        For i = 0 To fileName.Length - 1
            bytecmd(ibPos + i) = Convert.ToByte(tmp(i))
        Next

        sSize = bytecmd.Length
        ReDim Preserve bytecmd(sSize)
        bytecmd(sSize) = &H0S ' zero
        ibPos = bytecmd.Length

        Dim sMd As String = "octet"

        sSize = bytecmd.Length + sMd.Length - 1
        ReDim Preserve bytecmd(sSize)
        ReDim tmp(sMd.Length - 1)

        tmp = sMd.ToCharArray()
        For j = 0 To sMd.Length - 1
            bytecmd(ibPos + j) = Convert.ToByte(tmp(j))
        Next

        sSize = bytecmd.Length
        ReDim Preserve bytecmd(sSize)
        bytecmd(sSize) = &H0S ' zero

        Return bytecmd

    End Function

    ''' <summary>
    ''' Builds DATA packet idPck, which is 1-based: a 4-byte header followed by the 512-byte slice
    ''' of b2 starting at (idPck-1)*512. With b2 of 1000 bytes, block 1 carries bytes 0-511 and
    ''' block 2 carries the remaining 488, giving a 492-byte packet.
    ''' </summary>
    Private Function TFTP_GetDataPacket(idPck As Integer, b2() As Byte) As Byte()
        Dim sSize As Integer = 3
        Dim ibPos As Integer
        Dim tmp As Long
        Dim bytecmd(sSize) As Byte


        bytecmd(0) = &H0S
        bytecmd(1) = &H3S 'Data
        ' The block number is split big-endian into two bytes. CByte throws for idPck of 65536 or
        ' more, so blocks must stay below that.
        bytecmd(2) = CByte(idPck \ 256) ' Hi block number
        bytecmd(3) = CByte(idPck Mod 256) ' Lo block number
        ibPos = 4
        tmp = (idPck - 1) * 512
        ' When the offset is past the end of b2, the packet is only the 4-byte header, an empty
        ' data block, as when b2's length is an exact multiple of 512.
        If tmp <= b2.Length - 1 Then
            If tmp + 512 <= b2.Length Then
                ReDim Preserve bytecmd(ibPos + 511)

                For i = 0 To 511
                    bytecmd(ibPos + i) = b2(tmp + i)
                Next

            Else
                ReDim Preserve bytecmd(ibPos + b2.Length - tmp - 1)

                For i = 0 To b2.Length - tmp - 1
                    bytecmd(ibPos + i) = b2(tmp + i)
                Next
            End If


        Else
            tmp = bytecmd.Length
        End If


        Return bytecmd

    End Function

    ''' <summary>
    ''' True when sTarget, after full resolution, lies under sBase. An empty or null base means the
    ''' current directory.
    ''' </summary>
    Private Function TFTP_IsInsideFolder(sBase As String, sTarget As String) As Boolean
        Dim sRoot As String = Path.GetFullPath(If(String.IsNullOrEmpty(sBase), ".", sBase))
        ' The trailing separator keeps a sibling such as C:\data2 from matching the root C:\data
        ' by plain prefix.
        If Not sRoot.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            sRoot &= Path.DirectorySeparatorChar.ToString()
        End If
        ' GetFullPath collapses ".." segments before the comparison, and OrdinalIgnoreCase treats
        ' paths that differ only by case as the same location.
        Return Path.GetFullPath(sTarget).StartsWith(sRoot, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' ACK packet for block idPck: opcode 0,4 and the block number as two big-endian bytes, under
    ''' the same below-65536 rule.
    ''' </summary>
    Private Function TFTP_GetAckPacket(idPck As Integer) As Byte()
        Dim bytecmd(3) As Byte

        bytecmd(0) = &H0S
        bytecmd(1) = &H4S 'Ack
        bytecmd(2) = CByte(idPck \ 256) ' Hi block number
        bytecmd(3) = CByte(idPck Mod 256) ' Lo block number

        Return bytecmd

    End Function


    ''' <summary>
    ''' Downloads pwd + sFile from the TFTP server in sIP into sDirDest. Returns id 0 with the
    ''' written path in txt, or id -1 with an error message.
    ''' </summary>
    Public Function TFTP_ReceiveFile(sFile As String, sIP As String, sDirDest As String, pwd As String) As mEnvironment.tRes

        Dim port As Integer = 69 ' default TFTP port!
        Dim portP As Integer

        ' An optional ":port" suffix overrides port 69. Val reads the leading number, Math.Abs
        ' drops a sign, and values above 65535 fall back to 69.
        portP = sIP.IndexOf(":")
        If portP > 0 Then
            port = Math.Abs(Val(sIP.Remove(0, portP + 1)))
        End If

        If port > 65535 Then
            port = 69
        End If

        ' The whole sIP string, port suffix included, is passed to mCloud.ResolveIP, and its
        ' result must be parseable by TryParse for the endpoint below.
        sIP = mCloud.ResolveIP(sIP)


        Dim remoteIP As IPAddress
        IPAddress.TryParse(sIP, remoteIP)

        Dim remoteEndPoint As IPEndPoint = New IPEndPoint(remoteIP, port)


        Dim sock = New Socket(remoteEndPoint.Address.AddressFamily,
                                   SocketType.Dgram, ProtocolType.Udp)
        ' With 5-second timeouts, a silent server makes ReceiveFrom throw, and the Catch branch
        ' turns that into id -1 with the exception message.
        sock.ReceiveTimeout = 5000
        sock.SendTimeout = 5000

        Dim exit1 As Boolean = False
        ' 516 bytes hold the 4-byte header plus the 512-byte maximum data payload of a block.
        Dim rBuf(515) As Byte
        Dim tBuf() As Byte
        Dim bbb() As Byte
        Dim i As Integer

        Dim siz As Integer
        Dim a = New mEnvironment.tRes
        Dim iLastPacket As Integer = 0
        Dim iPrec As Integer

        ' pwd is prefixed directly to the file name inside the read request, so the server
        ' receives the two as one name.
        bbb = TFTP_GetReadPacket(pwd + sFile)
        sock.SendTo(bbb, bbb.Length, SocketFlags.None, remoteEndPoint)

        Do
            'WAIT FOR RESPONSE
            Dim senderEndPoint As EndPoint = remoteEndPoint

            Try
                siz = sock.ReceiveFrom(rBuf, senderEndPoint) - 4
                If rBuf(0) = &H0S And rBuf(1) = &H3S Then 'Data Packet
                    iLastPacket = rBuf(2) * 256 + rBuf(3)

                    iPrec = 0

                    ' Block 1 starts a fresh buffer at offset 0. Each later block is appended
                    ' after the current end of tBuf, so blocks are assumed to arrive once and in
                    ' order.
                    If iLastPacket > 1 Then
                        iPrec = UBound(tBuf) + 1
                    End If
                    ReDim Preserve tBuf(iPrec + siz - 1)


                    For i = 0 To siz - 1
                        tBuf(iPrec + i) = rBuf(4 + i)
                    Next i
                    ' A payload shorter than 512 bytes is the last block, including a zero-length
                    ' one. Only then is the assembled buffer written to disk.
                    If siz < 512 Then

                        sFile = sFile.Replace("/", "\")
                        ' Backslashes are normalised first so that a leading "prj\" folder can be
                        ' stripped and the rest is placed directly under sDirDest.
                        If sFile.StartsWith("prj\") Then
                            sFile = sFile.Remove(0, "prj".ToString.Length + 1)
                        End If

                        sFile = Path.Combine(sDirDest, sFile)
                        ' The combined path must stay inside sDirDest. Otherwise nothing is
                        ' written and the loop still ends, with id -1.
                        If TFTP_IsInsideFolder(sDirDest, sFile) Then
                            File.WriteAllBytes(sFile, tBuf)
                            exit1 = True
                            a.id = 0
                            a.txt = sFile
                        Else
                            exit1 = True
                            a.id = -1
                            a.txt = "Error: invalid file name " & sFile
                        End If

                    Else
                        ' A full 512-byte block means more data follows, so it is acknowledged and
                        ' the loop waits for the next one.
                        exit1 = False

                        bbb = TFTP_GetAckPacket(iLastPacket)
                        sock.SendTo(bbb, bbb.Length, SocketFlags.None, senderEndPoint)
                    End If

                Else
                    ' Any packet that is not DATA, such as a server error packet, ends the
                    ' transfer, with its first two bytes reported in txt.
                    exit1 = True
                    a.id = -1
                    a.txt = "Error: br(0)=" & rBuf(0).ToString & ", br(1)=" & rBuf(1).ToString
                End If

            Catch ex As Exception
                exit1 = True
                a.id = -1
                a.txt = ex.Message
            End Try
        Loop Until exit1
        ' The socket is closed on every path, because every exit sets exit1 and leaves through the
        ' loop.
        sock.Close()
        sock.Dispose()
        Return a
    End Function

#End Region
End Module
