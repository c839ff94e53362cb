Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Partial Module mNetWorking

    ''' <summary>
    ''' Uploads one file by TFTP write request (pwd + sRemoteName, as TFTP_ReceiveFile names what
    ''' it asks for) and 512-byte data blocks, each sent again up to 3 times while its ACK is
    ''' missing. Returns id 0 with the remote name in txt, or id -1 with an error text.
    ''' </summary>
    Public Function TFTP_SendFile(sFile As String, sRemoteName As String, sIP As String, pwd As String) As mEnvironment.tRes
        Dim port As Integer = 69 ' default TFTP port!
        Dim a As New mEnvironment.tRes
        a.id = -1
        a.txt = ""

        ' An optional ":port" suffix on sIP overrides port 69.
        Dim portP As Integer = sIP.IndexOf(":")
        If portP > 0 Then
            port = CInt(Math.Abs(Val(sIP.Remove(0, portP + 1))))
            sIP = sIP.Remove(portP)
        End If
        If port = 0 Or port > 65535 Then port = 69

        Dim remoteIP As IPAddress = Nothing
        If Not IPAddress.TryParse(mCloud.ResolveIP(sIP), remoteIP) Then
            a.txt = "Error: invalid address " & sIP
            Return a
        End If

        Dim b() As Byte
        Try
            b = File.ReadAllBytes(sFile)
        Catch ex As Exception
            a.txt = ex.Message
            Return a
        End Try

        Dim remoteEndPoint As New IPEndPoint(remoteIP, port)
        Dim sock = New Socket(remoteIP.AddressFamily, SocketType.Dgram, ProtocolType.Udp)
        sock.ReceiveTimeout = 5000
        sock.SendTimeout = 5000

        ' Block 0 is the write request; the server acknowledges it with ACK 0 from the port it
        ' keeps for the transfer, where the data blocks then go. The last block is shorter than
        ' 512 bytes (empty when the length is a multiple of 512).
        Dim nBlocks As Integer = b.Length \ 512 + 1
        Dim rBuf(515) As Byte
        Dim pck() As Byte
        Dim dataEndPoint As EndPoint = remoteEndPoint
        Try
            For idPck As Integer = 0 To nBlocks
                If idPck = 0 Then pck = TFTP_GetWritePacket(pwd + sRemoteName) Else pck = TFTP_GetDataPacket(idPck, b)
                Dim acked As Boolean = False
                For tries As Integer = 1 To 3
                    If idPck = 0 Then
                        sock.SendTo(pck, pck.Length, SocketFlags.None, remoteEndPoint)
                    Else
                        sock.SendTo(pck, pck.Length, SocketFlags.None, dataEndPoint)
                    End If
                    Dim senderEndPoint As EndPoint = New IPEndPoint(remoteIP, 0)
                    Dim siz As Integer
                    Try
                        siz = sock.ReceiveFrom(rBuf, senderEndPoint)
                    Catch ex As SocketException
                        Continue For
                    End Try
                    If siz >= 4 AndAlso rBuf(0) = 0 AndAlso rBuf(1) = 4 AndAlso rBuf(2) * 256 + rBuf(3) = (idPck Mod 65536) Then
                        If idPck = 0 Then dataEndPoint = senderEndPoint
                        acked = True
                        Exit For
                    ElseIf siz >= 4 AndAlso rBuf(0) = 0 AndAlso rBuf(1) = 5 Then
                        ' Error packet: code, then a zero-terminated message.
                        a.txt = "Error: " & (rBuf(2) * 256 + rBuf(3)).ToString & " " & Text.Encoding.ASCII.GetString(rBuf, 4, Math.Max(0, siz - 5))
                        Exit Try
                    End If
                Next
                If Not acked Then
                    a.txt = "Error: no ACK for block " & idPck.ToString
                    Exit Try
                End If
            Next
            a.id = 0
            a.txt = sRemoteName
        Catch ex As Exception
            a.id = -1
            a.txt = ex.Message
        End Try
        sock.Close()
        sock.Dispose()
        Return a
    End Function

End Module
