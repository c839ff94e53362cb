Imports Newtonsoft.Json

''' <summary>
''' The Academy licence service (OAuth token, licence request and its periodic renewal) at the
''' URLs of myCfgCloud, and host name resolution. Results use the mLic2 codes: cOk, cError (the
''' service refused or answered nothing usable), cNetworkError (the service was not reached).
''' </summary>
Module mCloud

    Private Structure tOAuthRequest
        Dim client_id As Integer
        Dim client_secret As String
        Dim scope As String
        Dim username As String
        Dim password As String
        Dim grant_type As String
    End Structure

    Private Structure tOAuthResponse
        Dim token_type As String
        Dim expires_in As Long
        Dim access_token As String
        Dim refresh_token As String
    End Structure

    Private Structure tLicenceRequest
        Dim r01 As String
        Dim r02 As String
        Dim r03 As String
        Dim r04 As String
        Dim r05 As String
        Dim r06 As String
        Dim r07 As String
    End Structure

    ''' <summary>
    ''' POSTs sJson (ASCII, application/json) and returns the reply body, read as UTF-8, in sBody.
    ''' A status other than 2xx gives cError, no reply at all cNetworkError.
    ''' </summary>
    Private Function SendPost(sURL As String, sJson As String, ByRef sBody As String) As tRes
        Dim r As New tRes
        r.id = cOk
        r.txt = ""
        sBody = ""
        Try
            Using hc As New System.Net.Http.HttpClient
                hc.Timeout = TimeSpan.FromSeconds(30)
                Dim content As New System.Net.Http.StringContent(sJson, System.Text.Encoding.ASCII, "application/json")
                ' Run on the pool, so that waiting here cannot lock the UI thread's context.
                Dim resp As System.Net.Http.HttpResponseMessage = Task.Run(Function() hc.PostAsync(sURL, content)).Result
                sBody = System.Text.Encoding.UTF8.GetString(Task.Run(Function() resp.Content.ReadAsByteArrayAsync()).Result)
                If Not resp.IsSuccessStatusCode Then
                    r.id = cError
                    r.txt = GetServiceMessage(sBody, CInt(resp.StatusCode).ToString & " " & resp.ReasonPhrase)
                End If
            End Using
        Catch ex As Exception
            r.id = cNetworkError
            r.txt = ex.GetBaseException.Message
        End Try
        Return r
    End Function

    ''' <summary>
    ''' The message of an error reply: "message", "error_description" or "error" of a JSON body,
    ''' the text after the code of a "code,message" body, else the body or sDefault when empty.
    ''' </summary>
    Private Function GetServiceMessage(sBody As String, sDefault As String) As String
        Dim s As String = sBody.Trim
        If s.StartsWith("{") Then
            Try
                Dim jo As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(s)
                For Each k As String In {"message", "error_description", "error"}
                    If jo(k) IsNot Nothing AndAlso jo(k).ToString.Length > 0 Then Return jo(k).ToString
                Next
            Catch ex As Exception
            End Try
            Return sDefault
        End If
        Dim x As Integer = s.IndexOf(",")
        If x > 0 AndAlso IsNumeric(s.Remove(x)) Then s = s.Remove(0, x + 1)
        If s.Length = 0 Then s = sDefault
        Return s
    End Function

    ''' <summary>
    ''' Asks the OAuth service at sURL for a token with the Academy account. Returns cOk with the
    ''' access token in txt, or the error code with the service's message.
    ''' </summary>
    Public Function GetOAuthToken(sUser As String, sPwd As String, sURL As String) As tRes
        Dim req As tOAuthRequest
        req.client_id = 2
        req.client_secret = "<CLIENT_SECRET>"
        req.scope = "*"
        req.username = sUser
        req.password = sPwd
        req.grant_type = "password"

        Dim sBody As String = ""
        Dim r As tRes = SendPost(sURL, JsonConvert.SerializeObject(req), sBody)
        If r.id <> cOk Then Return r

        Dim res As tOAuthResponse
        Try
            res = JsonConvert.DeserializeObject(Of tOAuthResponse)(sBody)
        Catch ex As Exception
            res.access_token = ""
        End Try
        If String.IsNullOrEmpty(res.access_token) Then
            r.id = cError
            r.txt = GetServiceMessage(sBody, "OAuth: no token")
            Return r
        End If

        r.txt = res.access_token
        Return r
    End Function

    ''' <summary>
    ''' Asks the licence service at sURL for the licence of CD code sSwCode on this device. Returns
    ''' cOk with the reply body in txt (a JSON licence, or "code,message" when refused), or the
    ''' error code with its message. The request carries no password (r03 empty), as DravoTec's.
    ''' </summary>
    Public Function GetLicence(sToken As String, sUser As String, sPwd As String, sSwCode As String, sMac As String, sDealer As String, sInfo As String, sURL As String) As tRes
        Dim req As tLicenceRequest
        req.r01 = sToken
        req.r02 = sUser
        req.r03 = ""
        req.r04 = sSwCode
        req.r05 = sMac
        req.r06 = sDealer
        req.r07 = sInfo

        Dim sBody As String = ""
        Dim r As tRes = SendPost(sURL, JsonConvert.SerializeObject(req), sBody)
        If r.id = cOk Then r.txt = sBody.Trim
        Return r
    End Function

    ''' <summary>
    ''' Checks the Academy licence in sLicFile (_lic2). Its MAC must be one of this PC's. When it
    ''' was confirmed by the service less than 10 minutes ago it stands; otherwise the service is
    ''' asked again with the account and product it holds, and a granted licence is written back
    ''' with a new stamp. Only then is the version set from the licence's CD code. Returns cOk,
    ''' cNetworkError when the service cannot be reached, or cError with the reason.
    ''' </summary>
    Public Function CheckAcademyExistingLicence(myCpy As String, sLicFile As String, ByRef cfg As tCfg) As tRes
        Dim r As New tRes
        r.id = cError
        r.txt = ""
        Try
            Dim lic As mLic2.tLic = mLic2.ReadLicFile(sLicFile)
            r = mLic2.CheckDataLicence(lic)
            If r.id <> cOk Then Return r

            Dim lr As tLicenceResponse = JsonConvert.DeserializeObject(Of tLicenceResponse)(lic.licdata)

            If r.txt <> lic.dt Then
                ' The stamp is older than 10 minutes: the service must confirm the licence again.
                r = CheckInternetNetworkInterface()
                If r.id <> 0 Then Return r

                r = GetOAuthToken(lr.user.email, lr.user.pwd, myCfgCloud.AcademyTokenServiceURL)
                If r.id <> cOk Then Return r

                Dim sInfo As String = GetSoftwareName(myCpy)
                If cfg.SoftwareVersionID <> 0 Then sInfo = sInfo & " " & GetSoftwareVersion(cfg.SoftwareVersionID)
                sInfo = sInfo & " " & GetSoftwareRelease(myCpy, "")
                sInfo = sInfo & ", " & System.Environment.MachineName & ", " & System.Environment.OSVersion.VersionString & " (" & System.Environment.OSVersion.Platform.ToString & ")"

                r = GetLicence(r.txt, lr.user.email, lr.user.pwd, lr.product.serial, lic.devicemac, lr.product.dealer, sInfo, myCfgCloud.AcademyServiceURL)
                If r.id <> cOk Then Return r
                If Not (r.txt.StartsWith("{") And r.txt.EndsWith("}")) Then
                    r.id = cError
                    r.txt = GetServiceMessage(r.txt, GetTXT(2952, cnMain))
                    Return r
                End If

                lr = JsonConvert.DeserializeObject(Of tLicenceResponse)(r.txt)
                WriteLicFile(lic.devicemac, r.txt, sLicFile)
            End If

            ' The CD code is read into a copy, so that a code it cannot read leaves cfg as it was.
            Dim c As tCfg = cfg
            r.id = cError
            r.txt = GetTXT(2952, cnMain)
            If String.IsNullOrEmpty(lr.product.serial) Then Return r
            If GetSoftwareData(lr.product.serial, c, myCpy) = "" Then Return r

            cfg = c
            r.id = cOk
            r.txt = ""
        Catch ex As Exception
            r.id = cError
            r.txt = ex.Message
        End Try
        Return r
    End Function

    ''' <summary>
    ''' At start, for a development (negative) version: an Academy licence in cfg\_lic2 that
    ''' passes CheckAcademyExistingLicence sets the version from its CD code. Otherwise the version
    ''' stays as it is.
    ''' </summary>
    Public Sub CheckAcademyLicenceOnStart(myCpy As String, ByRef cfg As tCfg)
        Dim sFile As String = System.IO.Path.Combine(System.IO.Path.Combine(cfg.DirSys, "cfg"), "_lic2")
        If Not System.IO.File.Exists(sFile) Then Exit Sub
        CheckAcademyExistingLicence(myCpy, sFile, cfg)
    End Sub

    ''' <summary>
    ''' The address of sIP without its ":port": a literal address as it is, a host name through
    ''' DNS (IPv4 first). "" when the name cannot be resolved.
    ''' </summary>
    Public Function ResolveIP(sIP As String) As String
        Dim n As Integer = sIP.LastIndexOf(":")
        ' One colon only is a port; IPv6 literals have several.
        If n > 0 And sIP.IndexOf(":") = n Then sIP = sIP.Remove(n)
        sIP = sIP.Trim

        Dim addr As System.Net.IPAddress = Nothing
        If System.Net.IPAddress.TryParse(sIP, addr) Then Return sIP

        Try
            Dim addrs() As System.Net.IPAddress = System.Net.Dns.GetHostAddresses(sIP)
            For Each addr In addrs
                If addr.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then Return addr.ToString
            Next
            If addrs.Length > 0 Then Return addrs(0).ToString
        Catch ex As Exception
        End Try
        Return ""
    End Function

End Module
