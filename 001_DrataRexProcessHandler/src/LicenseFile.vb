' Stores a license as JSON (date under the key "dt", device MAC, license data), scrambled with
' DB_Crypto and written as ASCII text; reading reverses those steps, and CheckDataLicence
' validates the fields and reports expiry.
Imports System.IO
Imports Newtonsoft

Module LicenseFile
    Public Const cOk = 0
    Public Const cError = -1
    Public Const cNetworkError = -2

    Public Structure License
        <Newtonsoft.Json.JsonProperty("dt")>
        Public [Date] As String
        Public devicemac As String
        Public licdata As String
    End Structure

    Public Function WriteLicFile(devicemac As String, sLicData As String, sPathFile As String) As String
        Dim lic As License
        lic.[Date] = GetDate(Now())
        lic.devicemac = devicemac
        lic.licdata = sLicData

        Dim sJson As String = Json.JsonConvert.SerializeObject(lic)
        sJson = DB_Crypto(sJson)
        IO.File.WriteAllText(sPathFile, sJson, System.Text.Encoding.ASCII)

        Return lic.[Date]
    End Function
    ''' <summary>
    ''' A missing file gives a License with all three fields empty, which CheckDataLicence then
    ''' rejects.
    ''' </summary>
    Public Function ReadLicFile(sPathFile As String) As License
        ReadLicFile.[Date] = ""
        ReadLicFile.devicemac = ""
        ReadLicFile.licdata = ""
        If File.Exists(sPathFile) Then
            Dim sJson As String = IO.File.ReadAllText(sPathFile, System.Text.Encoding.ASCII)
            sJson = DB_Decrypto(sJson)
            ReadLicFile = Newtonsoft.Json.JsonConvert.DeserializeObject(Of License)(sJson)
        End If
    End Function
    Public Function CheckDataLicence(lic As License) As tRes
        'solo verifica la bontà interna dei dati in licence
        CheckDataLicence.id = cError
        CheckDataLicence.txt = ""

        ' All three fields must be non-empty and the MAC must pass CheckMacAddress, otherwise id
        ' stays cError.
        If lic.[Date].Length = 0 Or lic.devicemac.Length = 0 Or lic.licdata.Length = 0 Then
            CheckDataLicence.txt = GetTXT(2952, cnMain) & " (2)"     'licence non valida
            Exit Function
        End If

        If Not CheckMacAddress(lic.devicemac) Then
            CheckDataLicence.txt = GetTXT(2952, cnMain)      'licence non valida
            Exit Function
        End If

        ' From here id is cOk even when expired, so callers tell expiry apart only by txt: a date
        ' 15 minutes old gives the expiry text, while one 5 minutes old returns the date itself.
        CheckDataLicence.id = cOk
        If CDate(lic.[Date]) < Now.AddMinutes(-10) Then
            CheckDataLicence.txt = GetTXT(2953, cnMain)      'licence expired
        Else
            CheckDataLicence.txt = lic.[Date]
        End If
    End Function
End Module
