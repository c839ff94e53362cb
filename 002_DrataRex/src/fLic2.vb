' Activates a licence through an online form. On load it prefills the email, serial and dealer
' from the saved "_lic2" licence file when its data parses as JSON. On OK it checks network
' access, gets an OAuth token with the entered credentials, then asks the licence service for a
' licence tied to the first MAC address and a software-and-machine description. A JSON-shaped
' reply is written back to "_lic2", software data is reloaded from the serial, and the main form's
' licence menu is hidden. Focus and hover handlers tint the four input boxes, using Tag to
' remember which box has focus.
Imports Newtonsoft.Json

Public Class fLic2
    Private Sub fAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        GetAllTXT(Me, Nothing, cnMain)

        ' The divisions give Doubles, which are implicitly converted to Integer when the form is
        ' centred on the primary screen.
        Me.SetDesktopLocation((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2, (Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2)

        Me.BackColor = Color.White

        txtUID.Text = ""
        txtPWD.Text = ""
        txtSwCode.Text = ""

        Dim lic2 As mLic2.tLic = mLic2.ReadLicFile(System.IO.Path.Combine(myCfg.DirCfg, "_lic2"))
        ' A licence with no user or product throws here, so the remaining fields keep the blanks
        ' set above.
        Try

            Dim myLic As tLicenceResponse = JsonConvert.DeserializeObject(Of tLicenceResponse)(lic2.licdata)

            txtUID.Text = myLic.user.email

            txtSwCode.Text = myLic.product.serial
            txtDealer.Text = myLic.product.dealer

        Catch ex As Exception

        End Try

        lblTaltavio.Text = My.Resources.TALTAVIO_ADDRESS

        lblTaltavio.BackColor = ColorTranslator.FromHtml("#cc4b31")
        lnkLic.LinkColor = lblTaltavio.BackColor

        ' Stacking picEyeNo on picEye makes the two icons swap in place when clicked.
        picEyeNo.Location = picEye.Location

        lnkLic.Visible = False

    End Sub
    Private Sub lblTaltavio_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblTaltavio.LinkClicked
        ShellOpen(My.Resources.TALTAVIO_WEBSITE)
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' Fields are checked in order, so only the first empty one gets focus, and nothing is sent
        ' until all four are filled.
        If txtUID.Text.Length = 0 Then
            txtUID.Focus()
            Exit Sub
        End If

        If txtPWD.Text.Length = 0 Then
            txtPWD.Focus()
            Exit Sub
        End If

        If txtSwCode.Text.Length = 0 Then
            txtSwCode.Focus()
            Exit Sub
        End If

        If txtDealer.Text.Length = 0 Then
            txtDealer.Focus()
            Exit Sub
        End If

        ' Every exit path below restores the button and cursor, so none can leave the form locked.
        Cursor = Cursors.WaitCursor
        btnOK.Enabled = False

        Dim ret As tRes = CheckInternetNetworkInterface()
        If ret.id <> 0 Then
            MsgBox(GetTXT(2958, cnMain), MsgBoxStyle.Information, myCfg.SoftwareName)
            btnOK.Enabled = True
            Cursor = Cursors.Default
            Exit Sub
        End If


        Dim URL As String = myCfgCloud.AcademyTokenServiceURL
        ' On success ret.txt holds the token, which is passed as the first argument to GetLicence.
        ret = GetOAuthToken(txtUID.Text, txtPWD.Text, URL)
        If ret.id <> 0 Then
            If ret.id = -1 Then
                MsgBox(ret.txt, MsgBoxStyle.Information, myCfg.SoftwareName)
            Else
                MsgBox(ret.txt, MsgBoxStyle.Information, myCfg.SoftwareName)
            End If
            btnOK.Enabled = True
            Cursor = Cursors.Default
            Exit Sub
        End If

        URL = myCfgCloud.AcademyServiceURL

        Dim mac As String = GetFirstMacAddress()

        ' Despite its name, macAddress carries the software name, an optional version, the
        ' release, the machine name, the OS version string and the platform in parentheses.
        Dim macAddress As String = GetSoftwareName(myCpy)

        If myCfg.SoftwareVersionID <> 0 Then macAddress = macAddress & " " & GetSoftwareVersion(myCfg.SoftwareVersionID)

        macAddress = macAddress & " " & GetSoftwareRelease(myCpy, "")

        macAddress = macAddress & ", " & System.Environment.MachineName & ", " & System.Environment.OSVersion.VersionString & " (" & System.Environment.OSVersion.Platform.ToString & ")"

        ret = GetLicence(ret.txt, txtUID.Text, txtPWD.Text, txtSwCode.Text, mac, txtDealer.Text, macAddress, URL)

        If ret.id = 0 Then
            ' Only a reply that starts with "{" and ends with "}" is stored as a licence.
            If ret.txt.StartsWith("{") And ret.txt.EndsWith("}") Then

                Dim lic2 As String = System.IO.Path.Combine(myCfg.DirCfg, "_lic2")
                WriteLicFile(mac, ret.txt, lic2)

                GetSoftwareData(txtSwCode.Text, myCfg, "AX")

                fMain.mnuLic.Visible = False

                MsgBox(GetTXT(2954, cnMain), MsgBoxStyle.Information, myCfg.SoftwareName)

                Close()

            Else
                ' Other replies show the text after the first comma, so "12,Serial not valid"
                ' displays "Serial not valid". A reply with no comma, or with a leading comma,
                ' shows nothing.
                Dim x As Integer = ret.txt.IndexOf(",")
                If x > 0 Then
                    ret.txt = ret.txt.Remove(0, x + 1)
                    MsgBox(ret.txt, MsgBoxStyle.Information, myCfg.SoftwareName)
                End If
            End If
        Else
            MsgBox(ret.txt, MsgBoxStyle.Information, myCfg.SoftwareName)
        End If

        btnOK.Enabled = True
        Cursor = Cursors.Default

    End Sub
    Private Sub picEye_Click(sender As Object, e As EventArgs) Handles picEye.Click
        picEye.Visible = False
        picEyeNo.Visible = True
        ' NullChar disables masking, so the password shows in plain text.
        txtPWD.PasswordChar = ControlChars.NullChar
    End Sub
    Private Sub picEyeNo_Click(sender As Object, e As EventArgs) Handles picEyeNo.Click
        picEye.Visible = True
        picEyeNo.Visible = False
        txtPWD.PasswordChar = "*"c
    End Sub
    Private Sub lnkLic_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkLic.LinkClicked
        ' Opens fLic without waiting and closes this form.
        fLic.Show()
        Close()
    End Sub

    Private Sub SetFocus(sender As Object, e As EventArgs) Handles txtUID.GotFocus, txtPWD.GotFocus, txtSwCode.GotFocus, txtDealer.GotFocus
        sender.backcolor = FocusColor
        ' The "FOCUSED" tag stops txtMouseLeave from clearing the focus colour on the box being
        ' edited.
        sender.tag = "FOCUSED"
    End Sub
    Private Sub ResetFocus(sender As Object, e As EventArgs) Handles txtUID.LostFocus, txtPWD.LostFocus, txtSwCode.LostFocus, txtDealer.LostFocus
        sender.backcolor = Color.White
        sender.tag = ""
    End Sub
    Private Sub txtMouseEnter(sender As Object, e As EventArgs) Handles txtUID.MouseEnter, txtPWD.MouseEnter, txtSwCode.MouseEnter, txtDealer.MouseEnter
        sender.backcolor = FocusColor
    End Sub
    Private Sub txtMouseLeave(sender As Object, e As EventArgs) Handles txtUID.MouseLeave, txtPWD.MouseLeave, txtSwCode.MouseLeave, txtDealer.MouseLeave
        ' sender is Object, so tag and backcolor are resolved late-bound at run time.
        If sender.tag <> "" Then
            Exit Sub
        End If
        sender.backcolor = Color.White
    End Sub

    Private Sub fLic2_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        ' Ctrl+F1 with no other modifier hides this form, opens fLic modally, and closes this form
        ' once fLic returns.
        If e.KeyCode = Keys.F1 And e.Modifiers = Keys.Control Then
            Me.Visible = False
            fLic.ShowDialog()
            Close()
        End If

    End Sub
End Class
