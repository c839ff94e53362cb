' Stores a licence record as JSON passed through DB_Crypto, and checks a record read back.
' WriteLicFile stamps the current time and returns that stamp. ReadLicFile reverses the steps, or
' returns empty fields when the file is absent. CheckDataLicence then checks the fields, the
' device MAC and the age.
Imports Newtonsoft.Json
Imports System.IO

Module mLic2

    Public Const cOk As Integer = 0
    Public Const cError As Integer = -1
    Public Const cNetworkError As Integer = -2

    Public Structure tLic
        Dim dt As String
        Dim devicemac As String
        Dim licdata As String
    End Structure

    Public Function WriteLicFile(devicemac As String, sLicData As String, sPathFile As String) As String
        Dim lic As tLic
        Dim sData As String

        lic.dt = GetDate(Now)
        lic.devicemac = devicemac
        lic.licdata = sLicData

        sData = JsonConvert.SerializeObject(lic)
        sData = DB_Crypto(sData)

        ' ASCII must match the encoding ReadLicFile uses.
        File.WriteAllText(sPathFile, sData, System.Text.Encoding.ASCII)
        WriteLicFile = lic.dt
    End Function

    Public Function ReadLicFile(sPathFile As String) As tLic
        Dim lic As tLic
        Dim sData As String

        ' Empty defaults let CheckDataLicence's length test reject a missing file instead of
        ' failing on Nothing.
        lic.dt = ""
        lic.devicemac = ""
        lic.licdata = ""

        If File.Exists(sPathFile) Then
            sData = File.ReadAllText(sPathFile, System.Text.Encoding.ASCII)
            sData = DB_Decrypto(sData)
            lic = JsonConvert.DeserializeObject(Of tLic)(sData)
        End If

        Return lic
    End Function

    Public Function CheckDataLicence(lic As tLic) As tRes
        Dim r As New tRes

        r.id = -1
        r.txt = ""

        ' The " (2)" suffix separates empty fields from a MAC mismatch, which also returns id -1.
        If lic.dt.Length = 0 Or lic.devicemac.Length = 0 Or lic.licdata.Length = 0 Then
            r.txt = GetTXT(2952, cnMain) & " (2)"
            Return r
        End If

        If Not CheckMacAddress(lic.devicemac) Then
            r.txt = GetTXT(2952, cnMain)
            Return r
        End If

        r.id = 0
        ' CDate must parse the text GetDate produced. A stamp of 10:00 checked at 10:11 is older
        ' than ten minutes, so message 2953 replaces the date, but id stays 0.
        If CDate(lic.dt) < Now().AddMinutes(-10) Then
            r.txt = GetTXT(2953, cnMain)
        Else
            r.txt = lic.dt
        End If

        Return r
    End Function

End Module
