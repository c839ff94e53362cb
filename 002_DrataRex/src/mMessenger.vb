Imports MimeKit

''' <summary>
''' Mail, cloud and audio settings, and sending mail over SMTP. The settings files are the ones
''' DravoTec's CfgMailing, CfgCloud and CfgAudio read: sys\cfg\_cfgmailing, _cfgcloud, _cfgaudio,
''' each the DB_Crypto of its fields joined by "|", in the order the C# readers take them.
''' </summary>
Module mMessenger

    ''' <summary>
    ''' Sent as a2 of the cloud registration of this PC.
    ''' </summary>
    Public Const cManufactorCode As String = cCPY_AX

    Public myCfgMailing As tCfgMailing
    Public myCfgCloud As tCfgCloud
    Public myCfgAudio As tCfgAudio

    Public Structure tCfgMailing
        Dim sender_txt As String
        Dim sender_email As String
        Dim smtp_server As String
        Dim smtp_tcp As Integer
        Dim smtp_auth As Integer
        Dim smtp_UID As String
        Dim smtp_PWD As String
        Dim smtp_SSL As Integer
        Dim cust_enabled As Integer
        Dim oper_enabled As Integer
    End Structure

    ''' <summary>
    ''' The first six fields are stored; the service URLs follow AC_Domain (Get_CfgCloudNames).
    ''' </summary>
    Public Structure tCfgCloud
        Dim usr As String
        Dim pwd As String
        Dim name As String
        Dim devicemac As String
        Dim oper_enabled As Integer
        Dim AC_Domain As String
        Dim RegisterServiceURL As String
        Dim AcademyTokenServiceURL As String
        Dim AcademyServiceURL As String
    End Structure

    ''' <summary>
    ''' alarm and alarm2 are sound file names in the cfg folder.
    ''' </summary>
    Public Structure tCfgAudio
        Dim active As Integer
        Dim alarm As String
        Dim active2 As Integer
        Dim alarm2 As String
    End Structure

    ''' <summary>
    ''' Returns the decrypted fields of cfg\sName, or Nothing when the file is missing.
    ''' </summary>
    Private Function ReadCfgKeys(ByVal sSysDir As String, ByVal sName As String) As String()
        Dim sFile As String
        Dim StReader As System.IO.StreamReader
        Dim sKeys As String() = Nothing

        If Not System.IO.Directory.Exists(sSysDir) Then Return Nothing

        'check cfg dir
        sFile = System.IO.Path.Combine(sSysDir, "cfg")
        If Not System.IO.Directory.Exists(sFile) Then
            System.IO.Directory.CreateDirectory(sFile)
        End If
        sFile = System.IO.Path.Combine(sFile, sName)

        If Not System.IO.File.Exists(sFile) Then Return Nothing

        StReader = New System.IO.StreamReader(sFile)
        sFile = StReader.ReadToEnd()
        StReader.Close()
        StReader.Dispose()

        sFile = DB_Decrypto(sFile)
        Call GetKeyWords(sFile, sKeys, "")
        Return sKeys
    End Function

    Private Sub WriteCfg(ByVal sSysDir As String, ByVal sName As String, ByVal sData As String)
        Dim sFile As String
        Dim StWriter As System.IO.StreamWriter

        If Not System.IO.Directory.Exists(sSysDir) Then
            Exit Sub
        End If

        'check cfg dir
        sFile = System.IO.Path.Combine(sSysDir, "cfg")
        If Not System.IO.Directory.Exists(sFile) Then
            System.IO.Directory.CreateDirectory(sFile)
        End If
        sFile = System.IO.Path.Combine(sFile, sName)

        If System.IO.File.Exists(sFile) Then
            System.IO.File.Delete(sFile)
        End If

        StWriter = New System.IO.StreamWriter(sFile, True)
        ' Enclosed in "|": the readers (GetKeyWords, here and in DravoTec) drop one leading and one
        ' trailing "|", so an empty first or last field keeps its place.
        StWriter.Write(DB_Crypto("|" & sData & "|"))
        StWriter.Close()
        StWriter.Dispose()
    End Sub

    Sub Get_CfgMailing(ByVal sSysDir As String, ByRef cfgmailing As tCfgMailing)
        cfgmailing.sender_txt = ""
        cfgmailing.sender_email = ""
        cfgmailing.smtp_server = ""
        cfgmailing.smtp_tcp = 25
        cfgmailing.smtp_auth = 0
        cfgmailing.smtp_UID = ""
        cfgmailing.smtp_PWD = ""
        cfgmailing.smtp_SSL = 0
        cfgmailing.cust_enabled = 0
        cfgmailing.oper_enabled = 0

        Dim sKeys As String() = ReadCfgKeys(sSysDir, "_cfgmailing")
        If sKeys Is Nothing Then Exit Sub

        ' A short file keeps the defaults of the fields it lacks.
        Try
            cfgmailing.sender_txt = sKeys(0)
            cfgmailing.sender_email = sKeys(1)
            cfgmailing.smtp_server = sKeys(2)
            cfgmailing.smtp_tcp = CInt(Val(sKeys(3)))
            cfgmailing.smtp_auth = CInt(Val(sKeys(4)))
            cfgmailing.smtp_UID = sKeys(5)
            cfgmailing.smtp_PWD = sKeys(6)
            cfgmailing.smtp_SSL = CInt(Val(sKeys(7)))
            cfgmailing.cust_enabled = CInt(Val(sKeys(8)))
            cfgmailing.oper_enabled = CInt(Val(sKeys(9)))
        Catch ex As Exception

        End Try
    End Sub

    Sub Set_CfgMailing(ByVal sSysDir As String, ByVal cfgmailing As tCfgMailing)
        WriteCfg(sSysDir, "_cfgmailing", cfgmailing.sender_txt & "|" & cfgmailing.sender_email & "|" & cfgmailing.smtp_server _
            & "|" & cfgmailing.smtp_tcp.ToString & "|" & cfgmailing.smtp_auth.ToString & "|" & cfgmailing.smtp_UID _
            & "|" & cfgmailing.smtp_PWD & "|" & cfgmailing.smtp_SSL.ToString _
            & "|" & cfgmailing.cust_enabled.ToString & "|" & cfgmailing.oper_enabled.ToString)
    End Sub

    ''' <summary>
    ''' Field order usr|pwd|name|devicemac|oper_enabled|AC_Domain, as CfgCloud reads it by index.
    ''' </summary>
    Sub Get_CfgCloud(ByVal sSysDir As String, ByRef cfgcloud As tCfgCloud)
        cfgcloud.usr = ""
        cfgcloud.pwd = ""
        cfgcloud.name = "Taltavio Cloud Messenger"
        cfgcloud.devicemac = ""
        cfgcloud.oper_enabled = 0
        cfgcloud.AC_Domain = "taltavio-cloud.example"

        Dim sKeys As String() = ReadCfgKeys(sSysDir, "_cfgcloud")
        If sKeys IsNot Nothing Then
            Try
                cfgcloud.usr = sKeys(0)
                cfgcloud.pwd = sKeys(1)
                cfgcloud.name = sKeys(2)
                cfgcloud.devicemac = sKeys(3)
                cfgcloud.oper_enabled = CInt(Val(sKeys(4)))
                cfgcloud.AC_Domain = sKeys(5)
            Catch ex As Exception

            End Try
        End If

        Get_CfgCloudNames(cfgcloud)
    End Sub

    Sub Set_CfgCloud(ByVal sSysDir As String, ByVal cfgcloud As tCfgCloud)
        WriteCfg(sSysDir, "_cfgcloud", cfgcloud.usr & "|" & cfgcloud.pwd & "|" & cfgcloud.name & "|" & cfgcloud.devicemac _
            & "|" & cfgcloud.oper_enabled.ToString & "|" & cfgcloud.AC_Domain)
    End Sub

    ''' <summary>
    ''' Sets the service URLs on the cloud domain: "taltavio-cloud.example" gives
    ''' "https://taltavio-cloud.example/api/aca". A domain written with http:// or https:// keeps
    ''' that scheme (and any port).
    ''' </summary>
    Sub Get_CfgCloudNames(ByRef cfgcloud As tCfgCloud)
        Dim sBase As String = cfgcloud.AC_Domain.Trim.TrimEnd("/"c)
        If Not (sBase.ToLower.StartsWith("http://") Or sBase.ToLower.StartsWith("https://")) Then sBase = "https://" & sBase

        cfgcloud.RegisterServiceURL = sBase & "/taltavio/01/register"
        cfgcloud.AcademyTokenServiceURL = sBase & "/academy/service/v1/oauth/token"
        cfgcloud.AcademyServiceURL = sBase & "/api/aca"
    End Sub

    Sub Get_CfgAudio(ByVal sSysDir As String, ByRef cfgaudio As tCfgAudio)
        cfgaudio.active = 0
        cfgaudio.alarm = ""
        cfgaudio.active2 = 0
        cfgaudio.alarm2 = ""

        Dim sKeys As String() = ReadCfgKeys(sSysDir, "_cfgaudio")
        If sKeys Is Nothing Then Exit Sub

        Try
            cfgaudio.active = CInt(Val(sKeys(0)))
            cfgaudio.alarm = sKeys(1)
            cfgaudio.active2 = CInt(Val(sKeys(2)))
            cfgaudio.alarm2 = sKeys(3)
        Catch ex As Exception

        End Try
    End Sub

    Sub Set_CfgAudio(ByVal sSysDir As String, ByVal cfgaudio As tCfgAudio)
        WriteCfg(sSysDir, "_cfgaudio", cfgaudio.active.ToString & "|" & cfgaudio.alarm & "|" & cfgaudio.active2.ToString & "|" & cfgaudio.alarm2)
    End Sub

    ''' <summary>
    ''' Sends one text mail through the SMTP server of cfg, logging in when smtp_auth is set. Returns
    ''' id 1 when the server took the mail; otherwise id -1 and the error text.
    ''' </summary>
    Public Function SendEmail(cfg As tCfgMailing, lTO As List(Of String), lCC As List(Of String), sSubject As String, sBody As String, lAttach As List(Of String)) As tRes
        Dim r As New tRes
        r.id = -1
        r.txt = ""

        Try
            Dim msg As New MimeMessage
            msg.From.Add(New MailboxAddress(cfg.sender_txt, cfg.sender_email))
            If lTO IsNot Nothing Then
                For Each s As String In lTO
                    If s.Trim.Length > 0 Then msg.To.Add(MailboxAddress.Parse(s.Trim))
                Next
            End If
            If lCC IsNot Nothing Then
                For Each s As String In lCC
                    If s.Trim.Length > 0 Then msg.Cc.Add(MailboxAddress.Parse(s.Trim))
                Next
            End If
            msg.Subject = sSubject

            Dim bb As New BodyBuilder
            bb.TextBody = sBody
            If lAttach IsNot Nothing Then
                For Each s As String In lAttach
                    bb.Attachments.Add(s)
                Next
            End If
            msg.Body = bb.ToMessageBody()

            Using smtp As New MailKit.Net.Smtp.SmtpClient
                smtp.Connect(cfg.smtp_server, cfg.smtp_tcp, cfg.smtp_SSL <> 0)
                If cfg.smtp_auth <> 0 Then smtp.Authenticate(cfg.smtp_UID, cfg.smtp_PWD)
                smtp.Send(msg)
                smtp.Disconnect(True)
            End Using

            r.id = 1
        Catch ex As Exception
            r.txt = ex.Message
        End Try

        Return r
    End Function

End Module
