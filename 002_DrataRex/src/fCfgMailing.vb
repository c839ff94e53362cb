' Settings dialog that loads the SMTP mailing configuration from the system directory into its
' controls, writes the edited values back on save, and can send a test message using the unsaved
' values. Load fills the shared mMessenger.myCfgMailing record and Save overwrites that same
' record before persisting it. The test button builds a local copy, so the shared record changes
' only through Save.
Imports System.Windows.Forms

Public Class fCfgMailing

    Private Sub fCfgMailing_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mOledb.GetAllTXT(Me, Nothing, mEnvironment.cnMain)

        mCfg.SetFormLayout(Me, My.Forms.fMain, mCfg.myCfgDrawing, 0)

        ' The shared record must be read before the controls below are filled from it.
        mMessenger.Get_CfgMailing(mEnvironment.myCfg.DirSys, mMessenger.myCfgMailing)

        txtDesc.Text = mMessenger.myCfgMailing.sender_txt
        txtEmail.Text = mMessenger.myCfgMailing.sender_email
        txtSMTP.Text = mMessenger.myCfgMailing.smtp_server
        txtTCP.Text = mMessenger.myCfgMailing.smtp_tcp
        chkAuth.Checked = mMessenger.myCfgMailing.smtp_auth
        txtUID.Text = mMessenger.myCfgMailing.smtp_UID
        txtPWD.Text = mMessenger.myCfgMailing.smtp_PWD
        chkSSL.Checked = mMessenger.myCfgMailing.smtp_SSL
        chkCust.Checked = mMessenger.myCfgMailing.cust_enabled
        chkOper.Checked = mMessenger.myCfgMailing.oper_enabled

        ' The customer and operator options are shown only when the company code starts with "AX".
        ' Otherwise they are hidden and the form shrinks to 555 pixels high. The hidden checkboxes
        ' still keep their loaded values, so Save writes them back unchanged.
        If mEnvironment.myCpy.StartsWith("AX") = False Then
            Label9.Visible = False
            chkCust.Visible = False
            chkOper.Visible = False
            Me.Height = 555
        End If

        ' Stacking picEyeNo on picEye lets the show/hide toggle swap icons in the same spot.
        picEyeNo.Location = picEye.Location
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        mMessenger.myCfgMailing.sender_txt = txtDesc.Text
        mMessenger.myCfgMailing.sender_email = txtEmail.Text
        mMessenger.myCfgMailing.smtp_server = txtSMTP.Text
        ' Val reads leading digits and returns 0 for non-numeric text, so "25x" gives 25 and "abc"
        ' gives 0.
        mMessenger.myCfgMailing.smtp_tcp = Val(txtTCP.Text)
        ' A checked box converts to -1 and Abs turns it into 1, while unchecked stays 0.
        mMessenger.myCfgMailing.smtp_auth = Math.Abs(Val(chkAuth.Checked))
        mMessenger.myCfgMailing.smtp_UID = txtUID.Text
        mMessenger.myCfgMailing.smtp_PWD = txtPWD.Text
        mMessenger.myCfgMailing.smtp_SSL = Math.Abs(Val(chkSSL.Checked))
        mMessenger.myCfgMailing.cust_enabled = Math.Abs(Val(chkCust.Checked))
        mMessenger.myCfgMailing.oper_enabled = Math.Abs(Val(chkOper.Checked))

        mMessenger.Set_CfgMailing(mEnvironment.myCfg.DirSys, mMessenger.myCfgMailing)

        Me.Close()
    End Sub

    Private Sub chkAuth_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAuth.CheckedChanged
        ' The user ID is filled from the sender email only when it is blank, so an existing ID is
        ' never overwritten.
        If chkAuth.Checked = True And txtUID.Text = "" Then
            txtUID.Text = txtEmail.Text
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim myTCPint As Integer
        Dim sEmail As String
        Dim myCfgMailing As mMessenger.tCfgMailing
        Dim arrEmail As List(Of String)
        Dim myRes As mEnvironment.tRes

        ' Val itself does not fail on text, but a value too large for Integer, such as 3000000000,
        ' overflows here and sends focus back to the port box.
        Try
            myTCPint = Val(txtTCP.Text)
        Catch ex As Exception
            txtTCP.Focus()
            Exit Sub
        End Try

        sEmail = InputBox("Email", mEnvironment.myCfg.SoftwareName)

        ' Cancelling the input box also returns an empty string, so no message is sent.
        If sEmail.Length = 0 Then Exit Sub

        ' A local copy is used so that testing unsaved settings leaves the shared record
        ' untouched.
        myCfgMailing.sender_txt = txtDesc.Text
        myCfgMailing.sender_email = txtEmail.Text
        myCfgMailing.smtp_server = txtSMTP.Text
        myCfgMailing.smtp_tcp = Val(txtTCP.Text)
        myCfgMailing.smtp_auth = Math.Abs(Val(chkAuth.Checked))
        myCfgMailing.smtp_UID = txtUID.Text
        myCfgMailing.smtp_PWD = txtPWD.Text
        myCfgMailing.smtp_SSL = Math.Abs(Val(chkSSL.Checked))
        myCfgMailing.cust_enabled = Math.Abs(Val(chkCust.Checked))
        myCfgMailing.oper_enabled = Math.Abs(Val(chkOper.Checked))

        arrEmail = New List(Of String)
        arrEmail.Add(sEmail)
        myRes = mMessenger.SendEmail(myCfgMailing, arrEmail, Nothing, mEnvironment.GetTXT(2960L, mEnvironment.cnMain) & " " & txtDesc.Text, mEnvironment.GetSoftwareName(mEnvironment.myCpy) & " " & mEnvironment.GetSoftwareVersion(mEnvironment.myCfg.SoftwareVersionID) & " " & mEnvironment.GetSoftwareRelease(mEnvironment.myCpy, ""), Nothing)

        ' Result id 1 shows the success text, and any other id shows the message returned by
        ' SendEmail.
        If myRes.id = 1 Then
            MsgBox(mEnvironment.GetTXT(539L, mEnvironment.cnMain), MsgBoxStyle.Information, mEnvironment.GetSoftwareName(mEnvironment.myCpy))
        Else
            MsgBox(myRes.txt, MsgBoxStyle.Information, mEnvironment.GetSoftwareName(mEnvironment.myCpy))
        End If
    End Sub

    Private Sub picEye_Click(sender As Object, e As EventArgs) Handles picEye.Click
        picEye.Visible = False
        picEyeNo.Visible = True
        ' ChrW(0) turns masking off, so the password is shown in plain text.
        txtPWD.PasswordChar = ChrW(0)
    End Sub

    Private Sub picEyeNo_Click(sender As Object, e As EventArgs) Handles picEyeNo.Click
        picEye.Visible = True
        picEyeNo.Visible = False
        txtPWD.PasswordChar = "*"
    End Sub
End Class
