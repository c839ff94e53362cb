' Holds a form for editing the cloud account settings and registering the device with the cloud
' service. On load it reads the saved cloud settings and may replace the device MAC with the one
' from a licence file. The register button builds a query URL and sends it to the embedded
' browser. WB_DocumentCompleted then drives a small state machine kept in WB.Tag: step "1" fills
' in and submits the form, step "2" judges the reply, and "" means finished. OK writes the fields
' back and saves them.
Imports System.IO
Public Class fCfgCloud
    Dim cntr As Integer = 0
    ''' <summary>
    ''' Runs on every page load. result starts as UNKNOWN ERROR, so a page whose title matches no
    ''' expected step reports that message and re-enables the button.
    ''' </summary>
    Private Sub WB_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WB.DocumentCompleted
        Dim result = "UNKNOWN ERROR"

        Select Case WB.Tag
            Case "1"
                If WB.DocumentTitle.ToLower = "taltavio cloud register" Then
                    WB.Document.GetElementById("email").SetAttribute("value", txtUSR.Text)
                    WB.Document.GetElementById("password").SetAttribute("value", txtPWD.Text)
                    WB.Document.GetElementById("desc_label").SetAttribute("value", txtName.Text)
                    Dim formList As HtmlElementCollection = WB.Document.GetElementsByTagName("form")
                    ' Tag moves to "2" only if a form exists. Otherwise result is still cleared,
                    ' so nothing is shown and the next load is judged as step 1 again.
                    If formList.Count > 0 Then
                        formList(0).InvokeMember("submit")
                        WB.Tag = "2"
                    End If
                    result = ""
                End If
            Case "2"
                ' A login page after the submit means the server accepted the registration. The
                ' credentials are saved and Tag is cleared, which the check at the end reads as
                ' success.
                If WB.DocumentTitle.ToLower = "taltavio cloud login" Then
                    'Riscrivo dati di login
                    myCfgCloud.usr = txtUSR.Text
                    myCfgCloud.pwd = txtPWD.Text
                    myCfgCloud.name = txtName.Text
                    Set_CfgCloud(myCfg.DirSys, myCfgCloud)
                    result = "" ' Operazione effettuata con successo
                    WB.Tag = ""
                ElseIf WB.DocumentTitle.ToLower = "taltavio cloud register" Then  ' Check Error message
                    Dim bodyList As HtmlElementCollection = WB.Document.GetElementsByTagName("body")
                    If Not IsNothing(bodyList) Then
                        Dim pagestr As String = bodyList(0).InnerHtml
                        ' Seek errore
                        Dim ndx As Integer = InStr(pagestr, "alert alert-danger", CompareMethod.Text)
                        If ndx > 0 Then
                            pagestr = Mid(pagestr, ndx)
                            ndx = InStr(pagestr, ">", CompareMethod.Text)
                            If ndx > 0 Then
                                pagestr = Mid(pagestr, ndx + 1)
                                ndx = InStr(pagestr, "</div>", CompareMethod.Text)
                                If ndx > 0 Then
                                    result = Microsoft.VisualBasic.Left(pagestr, ndx - 1)
                                    result = Replace(result, "<strong>", "")
                                    result = Replace(result, "</strong>", "")
                                    result = Replace(result, "<ul>", "")
                                    result = Replace(result, "</ul>", "")
                                    result = Replace(result, "<li>", "")
                                    result = Replace(result, "</li>", "")
                                    result = Replace(result, "<br>", "")
                                    ' Each pass deletes pairs of spaces, so a run of 5 spaces
                                    ' leaves 1. The loop stops once no double space is left.
                                    ndx = InStr(result, "  ", CompareMethod.Text)
                                    Do While ndx > 0
                                        result = Replace(result, "  ", "")
                                        ndx = InStr(result, "  ", CompareMethod.Text)
                                    Loop
                                End If
                            End If
                        End If
                    End If
                End If
        End Select
        ' There are three outcomes: an empty result with an empty Tag means success, a non-empty
        ' result shows that text, and an empty result with Tag still set shows nothing and keeps
        ' the button disabled while the next page is awaited.
        If result.Length = 0 And WB.Tag.ToString.Length = 0 Then
            MsgBox("Registrazione avvenuta con successo", MsgBoxStyle.Information, mEnvironment.myCfg.SoftwareName)
            btnReg.Enabled = True
        Else
            If result.Length > 0 Then
                MsgBox(result, MsgBoxStyle.Information, mEnvironment.myCfg.SoftwareName)
                btnReg.Enabled = True
            End If ' Else non fare nulla
        End If
    End Sub

    Private Sub btnReg_Click(sender As Object, e As EventArgs) Handles btnReg.Click
        ' Each character's Asc value becomes one byte, and the bytes are Base64-encoded for the a5
        ' parameter.
        Dim cfgs As String = "0.0.0.0:0,0"
        Dim bytesToEncode As Byte() = New Byte(cfgs.Length() - 1) {}
        For i As Integer = 0 To cfgs.Length() - 1
            bytesToEncode(i) = CType(Asc(Mid(cfgs, i + 1, 1)), Byte)
        Next
        cfgs = Convert.ToBase64String(bytesToEncode)

        ' Disabled so a second click cannot restart the sequence before the handler or
        ' RegisterWithoutBrowser enables it again.
        btnReg.Enabled = False
        ' Set before navigating so the first DocumentCompleted is treated as the register form.
        WB.Tag = "1"
        Dim URL As String = String.Concat(myCfgCloud.RegisterServiceURL, "?a1=" & myCfgCloud.devicemac, "&a2=" & mMessenger.cManufactorCode, "&a3=0", "&a4=0", "&a5=" + cfgs)
        ' Only Win32NT uses the embedded browser. Other platforms take the direct request path.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            WB.Navigate(URL)
        Else
            RegisterWithoutBrowser(URL)
        End If

    End Sub

    ''' <summary>
    ''' Mono's WebBrowser has no engine here and loads no page. The registration page is then asked
    ''' for directly and judged by its title as WB_DocumentCompleted judges it: the registration
    ''' form, which only a browser fills in, opens in the desktop's browser; any other answer, or
    ''' none, gives UNKNOWN ERROR.
    ''' </summary>
    Private Sub RegisterWithoutBrowser(URL As String)
        Dim page As String = ""
        ' A failed download is swallowed and page stays empty, which ends in UNKNOWN ERROR.
        Try
            Using wc As New System.Net.WebClient
                page = wc.DownloadString(URL)
            End Using
        Catch ex As Exception
        End Try
        ' State is reset here because no DocumentCompleted sequence follows this path.
        WB.Tag = ""
        btnReg.Enabled = True
        If System.Text.RegularExpressions.Regex.IsMatch(page, "<title>\s*taltavio cloud register\s*</title>", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            ShellOpen(URL)
        Else
            MsgBox("UNKNOWN ERROR", MsgBoxStyle.Information, mEnvironment.myCfg.SoftwareName)
        End If
    End Sub

    Private Sub fCfgCloud_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)
        SetFormLayout(Me, fMain, myCfgDrawing, 0)
        ' The settings are read before the licence checks so that a licence MAC can overwrite
        ' devicemac.
        Get_CfgCloud(myCfg.DirSys, myCfgCloud)
        Dim FnDest = Path.Combine(myCfg.DirCfg, "_lic2")
        ' _lic2 takes precedence over _lic. A MAC that differs from the licence is replaced, and
        ' the field is highlighted yellow.
        If (System.IO.File.Exists(FnDest)) Then
            Dim myLIC2 As mLic2.tLic = mLic2.ReadLicFile(FnDest)
            If myCfgCloud.devicemac <> myLIC2.devicemac Then
                txtMac.BackColor = Color.Yellow
                myCfgCloud.devicemac = myLIC2.devicemac
            End If
        ElseIf File.Exists(Path.Combine(myCfg.DirCfg, "_lic")) Then
            ' Il mac registrato non può essere cambiato
            FnDest = Path.Combine(myCfg.DirCfg, "_lic")
            ' The first line of _lic is passed to GetSoftwareData, and the MAC is derived from the
            ' second line, the user code.
            Dim f As New StreamReader(FnDest)
            Dim cmdLine As String = f.ReadLine
            Dim userCode As String = f.ReadLine()
            f.Close()
            GetSoftwareData(cmdLine, myCfg, "AX")
            myCfgCloud.devicemac = GetMacAddressFromUserCode(userCode)
        End If
        ' The fields are filled only after any MAC correction, so txtMac shows the licence value.
        txtDomain.Text = myCfgCloud.AC_Domain
        txtMac.Text = myCfgCloud.devicemac
        txtUSR.Text = myCfgCloud.usr
        txtPWD.Text = myCfgCloud.pwd
        txtName.Text = myCfgCloud.name
        chkOper.Checked = myCfgCloud.oper_enabled
        ' picEyeNo sits exactly over picEye, so toggling their visibility swaps the icon in place.
        picEyeNo.Location = picEye.Location
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If txtDomain.Text.ToLower <> "taltavio-cloud.example" And txtDomain.Text.ToLower <> "dev.taltavio-cloud.example" Then
        End If
        ' txtMac is not copied back, so devicemac keeps the value set at load.
        myCfgCloud.AC_Domain = txtDomain.Text
        myCfgCloud.usr = txtUSR.Text
        myCfgCloud.pwd = txtPWD.Text
        myCfgCloud.name = txtName.Text
        myCfgCloud.oper_enabled = Math.Abs(Val(chkOper.Checked))
        Set_CfgCloud(myCfg.DirSys, myCfgCloud)
        Get_CfgCloudNames(myCfgCloud)
        Me.Close()
    End Sub

    Private Sub picEye_Click(sender As Object, e As EventArgs) Handles picEye.Click
        picEye.Visible = False
        picEyeNo.Visible = True
        ' An empty PasswordChar shows the password in clear text. picEyeNo_Click restores the "*"
        ' masking.
        txtPWD.PasswordChar = ""
    End Sub

    Private Sub picEyeNo_Click(sender As Object, e As EventArgs) Handles picEyeNo.Click
        picEye.Visible = True
        picEyeNo.Visible = False
        txtPWD.PasswordChar = "*"
    End Sub
End Class
