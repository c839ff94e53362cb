' Shows the login window and then hands control to fMain. On load it calls Main(), loads captions
' through GetAllTXT and GetTXT on cnMain, sizes the form to its picture panel and centres it on
' screen. If the rubrica table is empty, it fills in both credential boxes. Pressing Enter moves
' focus from the user box to the password box and then to the OK button. btnOK accepts either the
' configured CD and activation codes or the level that CheckOper writes into the shared myOper.
' The two text boxes share focus highlighting, and each box's Tag records focus so that
' mouse-leave does not clear the highlight.
Imports System.Data.OleDb
Public Class fLogin

    Private Sub fLogin_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' End terminates the whole application, not only this form.
        If e.KeyCode = Keys.Escape Then End
    End Sub

    Private Sub fLogin_Load(sender As Object, e As EventArgs) Handles Me.Load
        Main()
        ' Unless myCpy starts with "AX", the rest of the setup is skipped, including captions,
        ' sizing and the credential prefill.
        If Not myCpy.StartsWith("AX") Then Exit Sub
        GetAllTXT(Me, Nothing, cnMain)
        Text = myCfg.SoftwareName & " - Login"
        Dim myImage As Image = pnlPIC.BackgroundImage
        Size = pnlPIC.Size
        ' Centres the form on the primary screen; for example, a 1920-pixel-wide screen and a
        ' 600-pixel-wide form give X = 660.
        Me.SetDesktopLocation(CInt((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2), CInt((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2))
        lblV.Text = GetTXT(3025, cnMain) & " " & GetSoftwareRelease(myCpy, "") & " " & GetSoftwareVersion(myCfg.SoftwareVersionID)
        ' A negative version ID highlights the version label; otherwise, module 1 appends a BANK
        ' suffix.
        If myCfg.SoftwareVersionID < 0 Then
            lblV.BackColor = FocusColor
        Else
            If myCfg.SoftwareModule = 1 Then
                lblV.Text += " - BANK"
            End If
        End If
        lblTaltavio.Text = My.Resources.TALTAVIO_ADDRESS
        BackColor = Color.SteelBlue
        pnlPIC.BackColor = FocusColor
        ' The panel is as tall as its image plus the link label's height, so the label fits
        ' beneath the picture.
        pnlPIC.SetBounds(0, 0, myImage.Width, myImage.Height + lblTaltavio.Height)
        Opacity = 1.0
        ' The table is read only to test whether it has rows; if rubrica is empty, both boxes are
        ' filled with 123456.
        Dim myCMD As New OleDbCommand("SELECT * FROM rubrica", cnMain)
        Dim rsT As OleDbDataReader = myCMD.ExecuteReader
        If Not rsT.HasRows Then
            txtUID.Text = "123456"
            txtPWD.Text = "123456"
        End If
        rsT.Close()
        myCMD.Dispose()
        ' Both eye pictures sit at the same position, so toggling swaps them in place.
        picEyeNo.Location = picEye.Location
    End Sub

    Private Sub txtUID_GotFocus(sender As Object, e As EventArgs) Handles txtUID.GotFocus
        ' sender is late-bound here, so these members are resolved at run time.
        sender.SelectionStart = 0
        sender.SelectionLength = Len(sender.Text)
    End Sub

    Private Sub txtUID_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtUID.KeyPress
        If e.KeyChar = Chr(13) Then txtPWD.Focus()
    End Sub

    Private Sub txtPWD_GotFocus(sender As Object, e As EventArgs) Handles txtPWD.GotFocus
        sender.SelectionStart = 0
        sender.SelectionLength = Len(sender.Text)
    End Sub

    Private Sub txtPWD_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPWD.KeyPress
        If e.KeyChar = Chr(13) Then btnOK.Focus()
    End Sub

    Private Sub lblTaltavio_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblTaltavio.LinkClicked
        Process.Start(My.Resources.TALTAVIO_WEBSITE)
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Opacity += 0.05
        ' The timer keeps running until Opacity equals 1, so a fade-in from a lower value rises in
        ' steps of 0.05.
        Timer1.Enabled = (Opacity <> 1)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        myOper.UID = txtUID.Text
        myOper.PWD = txtPWD.Text
        ' And, unlike AndAlso, evaluates all four conditions; a match skips CheckOper and signs in
        ' with ID -1 and level 2.
        If myOper.UID.Length > 0 And myOper.PWD.Length > 0 _
        And myOper.UID = myCfg.SoftwareCDCode And myOper.PWD = myCfg.SoftwareActivationCode Then
            myOper.ID = -1
            myOper.LVL = 2
            myOper.IMG = ""
            fMain.Show()
            Me.Close()
            Exit Sub
        End If
        ' CheckOper sets myOper.LVL from cnMain; a level of 0 or -1 shows message 726 and keeps
        ' this form open.
        CheckOper(myOper, cnMain)
        If myOper.LVL = 0 Or myOper.LVL = -1 Then
            MsgBox(GetTXT(726, cnMain), MsgBoxStyle.Information, myCfg.SoftwareName)
            txtUID.Focus()
            Exit Sub
        Else
            fMain.Show()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Hover, focus and mouse-up show the highlighted arrow; the paired handler below restores the
    ''' plain one.
    ''' </summary>
    Private Sub btnOK_MouseEnter(sender As Object, e As EventArgs) Handles btnOK.MouseEnter, btnOK.GotFocus, btnOK.MouseUp
        btnOK.Image = My.Resources.ax48_navright2
    End Sub

    Private Sub btnOK_MouseLeave(sender As Object, e As EventArgs) Handles btnOK.MouseLeave, btnOK.LostFocus, btnOK.MouseDown
        btnOK.Image = My.Resources.ax48_navright
    End Sub

    Private Sub SetFocus(sender As Object, e As EventArgs) Handles txtUID.GotFocus, txtPWD.GotFocus
        ' Tag "FOCUSED" marks the box so that txtMouseLeave keeps the highlight while the box has
        ' focus.
        sender.backcolor = FocusColor
        sender.tag = "FOCUSED"
    End Sub

    Private Sub ResetFocus(sender As Object, e As EventArgs) Handles txtUID.LostFocus, txtPWD.LostFocus
        sender.backcolor = Color.White
        sender.tag = ""
    End Sub

    Private Sub txtMouseEnter(sender As Object, e As EventArgs) Handles txtUID.MouseEnter, txtPWD.MouseEnter
        sender.backcolor = FocusColor
    End Sub

    Private Sub txtMouseLeave(sender As Object, e As EventArgs) Handles txtUID.MouseLeave, txtPWD.MouseLeave
        ' A non-empty Tag means the box has focus, so the highlight stays.
        If sender.tag <> "" Then Exit Sub
        sender.backcolor = Color.White
    End Sub

    Private Sub picEye_Click(sender As Object, e As EventArgs) Handles picEye.Click
        picEye.Visible = False
        picEyeNo.Visible = True
        ' Chr(0) shows the password characters; picEyeNo_Click restores the asterisk mask.
        txtPWD.PasswordChar = Chr(0)
    End Sub

    Private Sub picEyeNo_Click(sender As Object, e As EventArgs) Handles picEyeNo.Click
        picEye.Visible = True
        picEyeNo.Visible = False
        txtPWD.PasswordChar = "*"
    End Sub

    Private Sub fLogin_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The link label becomes visible only once the form has been shown.
        lblTaltavio.Visible = True
    End Sub

    Private Sub txtPWD_TextChanged(sender As Object, e As EventArgs) Handles txtPWD.TextChanged

    End Sub

End Class
