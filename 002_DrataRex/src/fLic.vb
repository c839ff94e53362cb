' Runs a licence activation dialog: the user enters a CD code, a user code derived from the
' machine's first MAC address and an activation code, and each TextChanged handler validates its
' field, flags it through its pic Tag and then calls ButtonHandler to choose the visible action.
' With all three codes valid, btnOK stores them in myCfg and the "_lic" file; with only the first
' two, the contact fields can be sent by mail or written to a text file. FillFields restores the
' "_lic" file on load, and SaveFields writes it back in the same nine-line order.
Imports DrataRex.mMessenger

Public Class fLic
    ''' <summary>
    ''' Filled by the txt3 check from the CD code so that its SoftwareID can be used to compute the
    ''' expected activation code.
    ''' </summary>
    Dim tmp As mEnvironment.tCfg

    Private Sub OpenCfgForm()
        Dim f As New fCfgMailing
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Reads the MAC as one hexadecimal number and returns it in decimal. After reversing,
    ''' character i has weight 16^i; for example "00:00:00:00:01:0A" becomes "A01000000000", giving
    ''' 10*1 + 1*256 = 266. Only 0-9 and A-F add to the total, so lowercase or other characters
    ''' count as zero.
    ''' </summary>
    Function GetUserCodeFromMacAddress(mac As String) As String
        mac = Replace(mac, ":", "")
        mac = StrReverse(mac)
        Dim c() As Char = mac.ToCharArray
        Dim i As Integer
        Dim b As Byte = 0
        Dim r As Long = 0
        For i = 0 To c.Count - 1
            b = CByte(Asc(c(i)))
            Select Case b
                Case 48 To 57   '0-9
                    r += (b - 48) * (16 ^ i)
                Case 65 To 70   'A-F
                    r += (b - 65 + 10) * (16 ^ i)
            End Select
        Next i
        Return r.ToString.ToUpper
    End Function

    Private Sub SendQuickMail(msg As String)

        ' Sending goes ahead only when both checks pass: sender, server and nonzero port are set,
        ' and authentication is on with a user and password. Otherwise the mailing settings dialog
        ' opens and nothing is sent.
        Get_CfgMailing(myCfg.DirSys, myCfgMailing)
        Dim sCC As String = ""
        Dim b As Boolean = (myCfgMailing.sender_email <> "" And myCfgMailing.sender_txt <> "" And
                      myCfgMailing.smtp_server <> "" And myCfgMailing.smtp_tcp <> 0)
        If Not b Then
            OpenCfgForm()
        Else
            b = (myCfgMailing.smtp_auth <> 0 And myCfgMailing.smtp_UID <> "" And myCfgMailing.smtp_PWD <> "")
            If Not b Then
                OpenCfgForm()
            Else

                Me.Cursor = Cursors.WaitCursor

                Dim myAttachs As New List(Of String)

                Dim sE() As String
                sCC = "ordini@vendor.example"
                Dim DestTO As List(Of String)
                If sCC.Length > 0 Then
                    ' Splits the recipient string on ";", so several addresses can be given.
                    GetKeyWords(sCC, sE, ";")
                    DestTO = New List(Of String)
                    DestTO.AddRange(sE)
                End If

                Dim DestFR As List(Of String)
                sCC = myCfgMailing.sender_email
                If sCC.Length > 0 Then
                    GetKeyWords(sCC, sE, ";")
                    DestFR = New List(Of String)
                    DestFR.AddRange(sE)
                End If

                Dim ris As tRes = SendEmail(myCfgMailing, DestTO, DestFR, "RICHIESTA ATTIVAZIONE OBERONX", msg, myAttachs)

                ' An id of 1 counts as success and shows localized text 539; any other result
                ' shows the text returned by SendEmail.
                If ris.id = 1 Then
                    MsgBox(GetTXT(539, cnMain), MsgBoxStyle.Information, GetSoftwareName(myCpy))
                Else
                    MsgBox(ris.txt, MsgBoxStyle.Information, GetSoftwareName(myCpy))
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' A Tag of "" means the field passed its check or is empty, and "ERROR" means it failed. btnOK
    ''' needs all three codes filled and valid, while btnSend needs txt3 empty, so the two never
    ''' show together, which lets them share one location.
    ''' </summary>
    Private Sub ButtonHandler()
        Dim b As Boolean = (pic1.Tag.ToString.Length + pic2.Tag.ToString.Length + pic3.Tag.ToString.Length) = 0
        b = b And txt1.Text.Length > 0 And txt2.Text.Length > 0 And txt3.Text.Length > 0
        btnOK.Visible = b

        b = (pic1.Tag.ToString.Length + pic2.Tag.ToString.Length + pic3.Tag.ToString.Length) = 0
        b = b And txt1.Text.Length > 0 And txt2.Text.Length > 0 And txt3.Text.Length = 0
        btnSend.Visible = b
        picM.Visible = b
        picT.Visible = b
    End Sub

    Private Sub RefreshMac()
        ' The user code depends on the machine, so any old activation code is cleared and has to
        ' be entered again.
        txt2.Text = GetUserCodeFromMacAddress(GetFirstMacAddress())
        txt3.Text = ""
        ButtonHandler()
    End Sub

    Private Sub SaveFields()
        ' Overwrites the file with nine lines, in the order FillFields reads them back; the three
        ' codes are stored in uppercase.
        Dim path As String = IO.Path.Combine(myCfg.DirCfg, "_lic")
        Dim sw As New IO.StreamWriter(path, False)
        sw.WriteLine(txt1.Text.ToUpper)
        sw.WriteLine(txt2.Text.ToUpper)
        sw.WriteLine(txt3.Text.ToUpper)
        sw.WriteLine(txtF1.Text)
        sw.WriteLine(txtF2.Text)
        sw.WriteLine(txtF3.Text)
        sw.WriteLine(txtF4.Text)
        sw.WriteLine(txtF5.Text)
        sw.WriteLine(txtF6.Text)
        sw.Close()
        sw.Dispose()
    End Sub

    ''' <summary>
    ''' Tags are reset before the fields are refilled; each assignment to txt1 to txt3 fires its
    ''' TextChanged handler, which sets the Tag again.
    ''' </summary>
    Private Sub FillFields()
        pic1.Tag = ""
        pic2.Tag = ""
        pic3.Tag = ""

        txt1.Text = ""
        txt2.Text = ""
        txt3.Text = ""

        Dim path As String = IO.Path.Combine(myCfg.DirCfg, "_lic")
        ' The file is read expecting the nine lines written by SaveFields. When it is missing, the
        ' user code is worked out from this machine instead.
        If IO.File.Exists(path) Then
            Dim sr As New IO.StreamReader(path)
            txt1.Text = sr.ReadLine.ToUpper
            txt2.Text = sr.ReadLine.ToUpper
            txt3.Text = sr.ReadLine.ToUpper
            txtF1.Text = sr.ReadLine
            txtF2.Text = sr.ReadLine
            txtF3.Text = sr.ReadLine
            txtF4.Text = sr.ReadLine
            txtF5.Text = sr.ReadLine
            txtF6.Text = sr.ReadLine
            sr.Close()
            sr.Dispose()
        Else
            RefreshMac()
        End If
    End Sub


    Private Sub fLic_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        GetAllTXT(Me, TT, cnMain)

        ' Centres the form on the primary screen.
        Me.SetDesktopLocation((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2, (Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2)


        Me.BackColor = Color.White
        ' btnSend is placed over btnOK; ButtonHandler makes sure only one of them is visible.
        btnSend.Location = btnOK.Location
        btnSend.Size = btnOK.Size
        lblTaltavio.Text = My.Resources.TALTAVIO_ADDRESS
        lblTaltavio.ForeColor = FocusColor
        ' The activation values held in myCfg are cleared, so only btnOK can set them again.
        myCfg.SoftwareCDCode = ""
        myCfg.SoftwareUserCode = ""
        myCfg.SoftwareActivationCode = ""
        FillFields()
    End Sub

    Private Sub txt1_TextChanged(sender As Object, e As EventArgs) Handles txt1.TextChanged
        Dim cdData As mEnvironment.tCfg = Nothing

        If txt1.Text.Length = 0 Then
            pic1.Tag = ""
            pic1.Visible = False
        Else
            ' The field is marked as failed first; only a successful check clears the Tag.
            pic1.Tag = "ERROR"
            pic1.Visible = True

            ' Requires at least 21 characters with dashes at positions 6, 12 and 18 (counting from
            ' 1), as in "XXXXX-XXXXX-XXXXX-XXX", before the code is decoded.
            If txt1.Text.Length < 21 Or Mid(txt1.Text, 6, 1) <> "-" Or Mid(txt1.Text, 12, 1) <> "-" Or Mid(txt1.Text, 18, 1) <> "-" Then
                pic1.Image = My.Resources.ax16_delete
            Else
                GetSoftwareData(txt1.Text, cdData, "AX")
                ' The decoded code is accepted only for SoftwareVersionID 102 or 103.
                If cdData.SoftwareVersionID <> 102 And cdData.SoftwareVersionID <> 103 Then
                    pic1.Image = My.Resources.ax16_delete
                Else
                    pic1.Image = My.Resources.ax16_ok
                    pic1.Tag = ""
                End If
            End If
        End If
        ButtonHandler()
    End Sub

    Private Sub txt2_TextChanged(sender As Object, e As EventArgs) Handles txt2.TextChanged
        If txt2.Text.Length = 0 Then
            pic2.Tag = ""
            pic2.Visible = False
        Else
            pic2.Tag = "ERROR"
            pic2.Visible = True

            ' The decimal user code is turned back into a MAC address; if it fails the check, picR
            ' is shown so the user can regenerate the code from this machine.
            Dim mac As String = GetMacAddressFromUserCode(txt2.Text)
            If Not CheckMacAddress(mac) Then
                pic2.Image = My.Resources.ax16_delete
                picR.Visible = True
            Else
                pic2.Image = My.Resources.ax16_ok
                pic2.Tag = ""
                picR.Visible = False
            End If
        End If
        ButtonHandler()
    End Sub

    Private Sub txt3_TextChanged(sender As Object, e As EventArgs) Handles txt3.TextChanged

        If txt3.Text.Length = 0 Then
            pic3.Tag = ""
            pic3.Visible = False
        Else
            pic3.Tag = "ERROR"
            pic3.Visible = True

            ' The return value is replaced at once; the call is made to fill tmp from the CD code.
            Dim str As String = GetSoftwareData(txt1.Text, tmp, "AX")
            str = GetActivationCode(tmp.SoftwareID, txt2.Text)

            ' The activation code expected for this SoftwareID and user code is compared with the
            ' entry, ignoring case.
            If txt3.Text.ToUpper <> str.ToUpper Then
                pic3.Image = My.Resources.ax16_delete
            Else
                pic3.Image = My.Resources.ax16_ok
                pic3.Tag = ""
            End If
        End If
        ButtonHandler()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        SaveFields()
        myCfg.SoftwareCDCode = txt1.Text
        myCfg.SoftwareUserCode = txt2.Text
        myCfg.SoftwareActivationCode = txt3.Text
        ' Fills the remaining software fields of myCfg by decoding the CD code.
        GetSoftwareData(txt1.Text, myCfg, "AX")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Also handles picT. Both need the six contact fields and the first two codes, but not the
    ''' activation code.
    ''' </summary>
    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click, picT.Click

        Dim err As Boolean = False
        If Trim(txtF1.Text).Length = 0 Then err = True
        If Trim(txtF2.Text).Length = 0 Then err = True
        If Trim(txtF3.Text).Length = 0 Then err = True
        If Trim(txtF4.Text).Length = 0 Then err = True
        If Trim(txtF5.Text).Length = 0 Then err = True
        If Trim(txtF6.Text).Length = 0 Then err = True
        If Trim(txt1.Text).Length = 0 Then err = True
        If Trim(txt2.Text).Length = 0 Then err = True
        If err Then
            MsgBox(GetTXT(3006, cnMain), MsgBoxStyle.Information, myCfg.SoftwareName)
            Exit Sub
        End If

        SaveFields()

        Me.Cursor = Cursors.WaitCursor

        Dim msg As String = ""
        ' Each line of the message is "LABEL: value" followed by a blank line.
        msg = lblF1.Text.ToUpper & ": " & txtF1.Text & vbCrLf & vbCrLf
        msg = msg & lblF2.Text.ToUpper & ": " & txtF2.Text & vbCrLf & vbCrLf
        msg = msg & lblF3.Text.ToUpper & ": " & txtF3.Text & vbCrLf & vbCrLf
        msg = msg & lblF4.Text.ToUpper & ": " & txtF4.Text & vbCrLf & vbCrLf
        msg = msg & lblF5.Text.ToUpper & ": " & txtF5.Text & vbCrLf & vbCrLf
        msg = msg & lblF6.Text.ToUpper & ": " & txtF6.Text & vbCrLf & vbCrLf
        msg = msg & lbl1.Text.ToUpper & ": " & txt1.Text & vbCrLf & vbCrLf
        msg = msg & lbl2.Text.ToUpper & ": " & txt2.Text & vbCrLf & vbCrLf
        msg = msg & lbl3.Text.ToUpper & ": " & txt3.Text & vbCrLf & vbCrLf

        ' The sender decides the output: btnSend mails the text, and picT writes it to
        ' "_lic_mail.txt" and opens that file.
        If sender.name.ToString Is btnSend.Name.ToString Then
            SendQuickMail(msg)
        Else
            Try
                Dim path As String = IO.Path.Combine(myCfg.DirCfg, "_lic_mail.txt")
                ' The old file is deleted first, so the append-mode writer leaves only this
                ' message in it.
                If IO.File.Exists(path) Then IO.File.Delete(path)
                Dim sw As New IO.StreamWriter(path, True, System.Text.Encoding.Default)
                sw.Write(msg)
                sw.Close()
                ShellOpen(path)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, myCfg.SoftwareName)
            End Try
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub picR_Click(sender As Object, e As EventArgs) Handles picR.Click
        RefreshMac()
    End Sub

    Private Sub lblTaltavio_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblTaltavio.LinkClicked
        ShellOpen(My.Resources.TALTAVIO_WEBSITE)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles picM.Click
        OpenCfgForm()
    End Sub

    ''' <summary>
    ''' Only digits get through, matching the decimal user code made by GetUserCodeFromMacAddress;
    ''' other keys are replaced with Chr(0).
    ''' </summary>
    Private Sub txt2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt2.KeyPress
        Select Case e.KeyChar
            Case "0"c To "9"c
            Case Else
                e.KeyChar = Chr(0)
        End Select
    End Sub
End Class
