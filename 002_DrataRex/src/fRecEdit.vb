' Edits one receiver record in a dialog. The constructor loads the record by id or starts a new
' one. Load lays out the form and shows either the chooser panel (new record) or the detail panel
' (existing record). FillFields and FillRec copy values between the shared rec field and the
' controls, guided by rec.Type. For XREC the IP and port boxes map to Ip2/Port2 plus code and
' password; for other types they map to Ip/Port with AES settings and a protocol chosen by combo
' index. Save copies the fields back, stores the record through the main tables and closes the
' form.
Imports System.Net
Imports System.Net.Sockets
Imports DravoTec.DataModels

Public Class fRecEdit
    Private rec As Receiver
    Public Sub New(ByVal id As Integer, ByVal tables As Tables)


        InitializeComponent()

        ' rec starts as an empty Receiver, so a negative id, or a lookup that returns Nothing,
        ' still leaves a usable record instead of Nothing.
        rec = New Receiver
        If id < 0 Then Exit Sub
        rec = mMain._tables.GetReceiver(id)
        If IsNothing(rec) Then rec = New Receiver
    End Sub


    Private Sub FillFields()

        txtName.Text = rec.Name
        chkAuto.Checked = rec.Autostart

        ' XREC receivers reuse the same IP and port boxes but keep their values in Ip2/Port2,
        ' separate from Ip/Port.
        If rec.Type = ConnectorType.XREC Then
            txtIp.Text = rec.Ip2
            txtPort.Text = rec.Port2
            txtCode.Text = rec.Code
            txtPwd.Text = rec.Pwd
        Else
            txtIp.Text = rec.Ip
            txtPort.Text = rec.Port
            chkAES.Checked = rec.AeSEnabled
            txtAesKey.Text = rec.AeSKey
            ' Combo order is TALTAVIO 0, ContactIdOverTcp 1, ContactIdOverUdp 2, and it must match
            ' FillRec and cmbProt_SelectedIndexChanged. Setting SelectedIndex here raises that
            ' event, which writes the same type back to rec.
            Select Case rec.Type
                Case ConnectorType.TALTAVIO
                    cmbProt.SelectedIndex = 0
                Case ConnectorType.ContactIdOverTcp
                    cmbProt.SelectedIndex = 1
                Case ConnectorType.ContactIdOverUdp, ConnectorType.ContactIdOverUdp
                    cmbProt.SelectedIndex = 2
            End Select
        End If

        gXREC.Visible = rec.Type = ConnectorType.XREC
        gProt.Visible = rec.Type <> ConnectorType.XREC
        llIP.Visible = rec.Type <> ConnectorType.XREC
        llXREC.Visible = rec.Type = ConnectorType.XREC
    End Sub
    Private Sub FillRec()
        rec.Name = txtName.Text
        rec.Autostart = chkAuto.Checked
        ' FillRec depends on rec.Type already being set, either by the loaded record or by
        ' ViewRecPanel for a new one. For non-XREC types the type is derived again from the combo
        ' index, and an index of -1 leaves it unchanged.
        If rec.Type = ConnectorType.XREC Then
            rec.Ip2 = txtIp.Text
            rec.Port2 = txtPort.Text
            rec.Code = txtCode.Text
            rec.Pwd = txtPwd.Text
        Else
            rec.Ip = txtIp.Text
            rec.Port = txtPort.Text
            rec.AeSEnabled = chkAES.Checked
            rec.AeSKey = txtAesKey.Text
            Select Case cmbProt.SelectedIndex
                Case 0
                    rec.Type = ConnectorType.TALTAVIO
                Case 1
                    rec.Type = ConnectorType.ContactIdOverTcp
                Case 2
                    rec.Type = ConnectorType.ContactIdOverUdp
            End Select
        End If
    End Sub

    Private Sub fRecEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'translate
        mOledb.GetAllTXT(Me, Nothing, cnMain)
        mOledb.GetAllTXT(Me, TT, cnMain)

        ' The original captions are kept in Tag, and the button texts are cleared so only images
        ' show. The hover handlers then display the Tag text in lblTitle.
        Me.Tag = Me.Text
        btn1.Tag = btn1.Text
        btn2.Tag = btn2.Text
        btn1.Text = ""
        btn2.Text = ""
        lblTitle.Text = Me.Text
        llIP.Text = llIP.Text.ToUpper

        ' The form is centred on the screen. For example, a 1920x1080 screen gives location (706,
        ' 354) from (1920-508)\2 and (1080-372)\2.
        Me.Size = New Size(508, 372)
        Dim p As New Point((My.Computer.Screen.Bounds.Size.Width - Me.Width) \ 2, (My.Computer.Screen.Bounds.Height - Me.Height) \ 2)
        Me.Location = p

        mCfg.SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 0)

        ' p1 is laid exactly over pMain, so which panel the user sees depends only on their
        ' Visible flags.
        p1.Location = pMain.Location
        p1.Size = pMain.Size

        gXREC.Location = gProt.Location

        btn1.Image = My.Resources.ax_xrec_bw
        btn2.Image = My.Resources.ax_net3_bw
        btnIMG.Image = My.Resources.ax_xrec

        ' An Id of zero or below counts as a new record, which shows the type chooser and back
        ' button. An existing record goes straight to the detail panel.
        pMain.Visible = rec.Id <= 0
        btnBack.Visible = rec.Id <= 0

        p1.Visible = rec.Id > 0

        FillFields()

    End Sub
    Private Sub ViewRecPanel(sender As Object, e As EventArgs) Handles btn1.Click, btn2.Click

        ' sender is late-bound, so Tag and image are read from whichever button was clicked. Tag
        ' holds the caption stored in Load.
        Me.Text = sender.Tag
        pMain.Visible = 0
        btnIMG.Image = sender.image

        gXREC.Visible = sender Is btn1
        llXREC.Visible = sender Is btn1
        llIP.Visible = sender Is btn2
        gProt.Visible = sender Is btn2

        ' Setting index 0 raises cmbProt_SelectedIndexChanged, which sets rec.Type to TALTAVIO.
        ' The XREC assignment must come after it, or the event would overwrite it.
        cmbProt.SelectedIndex = 0
        If sender Is btn1 Then rec.Type = ConnectorType.XREC

        p1.Visible = 1
    End Sub
    Private Sub ViewMain(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        Me.Text = Me.Tag
        lblTitle.Text = Me.Tag
        pMain.Visible = 1
        p1.Visible = 0
    End Sub
    Private Sub CallStart(sender As Object, e As EventArgs) Handles btnSave.Click
        ' The controls are copied into rec before saving, and the form closes right after the save
        ' call.
        FillRec()
        Dim n = mMain._tables.SaveReceiver(rec)
        Me.Close()
    End Sub

    Private Sub txtIp_TextChanged(sender As Object, e As EventArgs) Handles txtIp.TextChanged
        ' This check applies only to non-XREC receivers. The box turns red whenever its text
        ' differs from the local IP address.
        If gXREC.Visible Then Exit Sub
        If txtIp.Text <> mEnvironment.GetLocalIPAddress() Then
            txtIp.BackColor = Color.Red
            txtIp.ForeColor = Color.White
        Else
            txtIp.BackColor = Color.White
            txtIp.ForeColor = Color.Black
        End If
    End Sub

    Private Sub ButtonMouseEnter(sender As Object, e As EventArgs) Handles btn1.MouseEnter, btn2.MouseEnter
        sender.BackColor = Color.White
        sender.ForeColor = Color.Black

        If sender Is btn1 Then
            sender.Image = My.Resources.ax_xrec
        ElseIf sender Is btn2 Then
            sender.Image = My.Resources.ax_net3
        Else
            sender.Image = My.Resources.ax_net3
        End If


        ' On hover, the title shows the button's stored caption in the button's colours.
        ' MouseLeave puts back the form text.
        lblTitle.Text = sender.Tag
        lblTitle.BackColor = sender.BackColor
        lblTitle.ForeColor = sender.ForeColor
        lblTitle.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub ButtonMouseLeave(sender As Object, e As EventArgs) Handles btn1.MouseLeave, btn2.MouseLeave
        sender.BackColor = Color.FromKnownColor(Drawing.KnownColor.Control)
        sender.ForeColor = Color.FromKnownColor(Drawing.KnownColor.ControlDarkDark)

        If sender Is btn1 Then
            sender.Image = My.Resources.ax_xrec_bw
        ElseIf sender Is btn2 Then
            sender.Image = My.Resources.ax_net3_bw
        Else
            sender.Image = My.Resources.ax_net3_bw
        End If


        lblTitle.Text = Me.Text
        lblTitle.BackColor = sender.BackColor
        lblTitle.ForeColor = sender.ForeColor
        lblTitle.BorderStyle = BorderStyle.None
    End Sub
    Private Sub llXrec_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llXREC.LinkClicked
        Dim f As New fWhoIsOnNet
        ' The lookup dialog gets this form as fcaller and runs modally.
        f.fcaller = Me
        f.ShowDialog()

    End Sub
    Private Sub llIP_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llIP.LinkClicked
        txtIp.Text = GetLocalIPAddress()
    End Sub

    Private Sub llPing_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llPing.LinkClicked
        ' ping runs only when ping.exe exists in the system directory and the text parses as an IP
        ' address. The started process is not waited on.
        Dim fnc = System.IO.Path.Combine(System.Environment.SystemDirectory, "ping.exe")
        If Not IO.File.Exists(fnc) Then Exit Sub
        Dim ipa As System.Net.IPAddress
        If IPAddress.TryParse(txtIp.Text, ipa) Then
            Dim f = System.Diagnostics.Process.Start(fnc, txtIp.Text)
        Else
            MsgBox("ADDRESS NOT VALID", MsgBoxStyle.Information, myCfg.SoftwareName)
        End If
    End Sub
    Private Sub CallOpenNET(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim filename = System.IO.Path.Combine(System.Environment.SystemDirectory, "rundll32.exe")
        System.Diagnostics.Process.Start(filename, "shell32.dll,Control_RunDLL ncpa.cpl")
    End Sub
    Private Sub CallOpenHW(sender As Object, e As EventArgs)
        Dim filename = System.IO.Path.Combine(System.Environment.SystemDirectory, "devmgmt.msc")
        If IO.File.Exists(filename) Then System.Diagnostics.Process.Start(filename)
    End Sub

    ''' <summary>
    ''' AES controls are disabled only for index 0 (TALTAVIO). Indices 1 and 2 enable them, and each
    ''' index also sets rec.Type immediately.
    ''' </summary>
    Private Sub cmbProt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProt.SelectedIndexChanged
        chkAES.Enabled = cmbProt.SelectedIndex <> 0
        txtAesKey.Enabled = cmbProt.SelectedIndex <> 0
        Select Case cmbProt.SelectedIndex
            Case 0
                rec.Type = ConnectorType.TALTAVIO
            Case 1
                rec.Type = ConnectorType.ContactIdOverTcp
            Case 2
                rec.Type = ConnectorType.ContactIdOverUdp
        End Select
    End Sub
End Class
