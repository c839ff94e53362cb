''' <summary>
''' Fills an about window with the software name, version, release and licence holder details. On
''' load it checks the config directory for a JSON licence file "_lic2" or an older line-based
''' "_lic" file, then sets a matching picture box and link colour. The "_lic2" path fills the user
''' labels through LoadDataLic and asks mLic2 to check the licence. The result text goes to the
''' licence link, which shows only when that text differs from the licence's dt, or always in demo
''' mode. Each label keeps its designer text as a caption and gets ": value" appended. The window
''' closes itself whenever it loses focus.
''' </summary>
Public Class fAbout

#Region "Region_Licence"


    Private Sub LoadDataLic(lic As mLic2.tLic)
        Try
            ' Any failure while parsing or reading the user record is swallowed, so labels filled
            ' before the failure keep their values and the rest keep their bare captions.
            Dim tr As mEnvironment.tLicenceResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of mEnvironment.tLicenceResponse)(lic.licdata)
            lbl4.Text = lbl4.Text & ": " & tr.user.name & " " & tr.user.surname
            lbl5.Text = lbl5.Text & ": " & tr.user.email
            lbl6.Text = lbl6.Text & ": " & tr.user.businessname
            lbl7.Text = lbl7.Text & ": " & tr.user.city & " " & tr.user.vat & " " & tr.user.province
            lbl8.Text = lbl8.Text & ": " & tr.user.phone
        Catch ex As Exception

        End Try
        ' The JSON record has nothing for lbl9, so it is hidden on this path whether parsing
        ' succeeded or not.
        lbl9.Visible = False
    End Sub
    Private Sub ReadLic()
        Dim fLic As String = IO.Path.Combine(mEnvironment.myCfg.DirCfg, "_lic")
        If Not IO.File.Exists(fLic) Then Return

        Dim fl As New IO.StreamReader(fLic)
        ' The first three lines are skipped, and the next six feed labels 4 to 9 in order. A short
        ' file yields Nothing, which leaves just ": " after the caption.
        fl.ReadLine()
        fl.ReadLine()
        fl.ReadLine()


        lbl4.Text = lbl4.Text & ": " & fl.ReadLine()
        lbl5.Text = lbl5.Text & ": " & fl.ReadLine()
        lbl6.Text = lbl6.Text & ": " & fl.ReadLine()
        lbl7.Text = lbl7.Text & ": " & fl.ReadLine()
        lbl8.Text = lbl8.Text & ": " & fl.ReadLine()
        lbl9.Text = lbl9.Text & ": " & fl.ReadLine()


        fl.Close()
        fl.Dispose()
    End Sub


#End Region
    Private Sub fAbout_Load(sender As Object, e As EventArgs) Handles Me.Load
        mOledb.GetAllTXT(Me, Nothing, mEnvironment.cnMain)
        lblDemo.Font = New Font(mCfg.myCfgDrawing.Font.FontFamily, 11, FontStyle.Regular)
        ' Centres the form on the primary screen, for example (1920 - 400) / 2 = 760 for x.
        Me.SetDesktopLocation(CInt((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2), CInt((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2))
        PictureBox1.Visible = False
        PictureBox2.Visible = False
        Me.BackColor = Color.White
        lblTaltavio.Text = My.Resources.TALTAVIO_ADDRESS
        lblTaltavio.BackColor = mMain.FocusColor

        lbl1.Text = mEnvironment.myCfg.SoftwareCDCode
        lblName.Text = mEnvironment.GetSoftwareName(mEnvironment.myCpy) & " " & mEnvironment.GetSoftwareVersion(mEnvironment.myCfg.SoftwareVersionID)
        lblVersion.Text = lblVersion.Text & " " & mEnvironment.GetSoftwareRelease(mEnvironment.myCpy, "")
        If mEnvironment.myCfg.SoftwareVersionID > 0 And mEnvironment.myCfg.SoftwareModule = 1 Then
            lblVersion.Text &= " - BANK"
        End If
        Dim doLic As Boolean = False
        Dim fLic As String = IO.Path.Combine(mEnvironment.myCfg.DirCfg, "_lic2")
        If IO.File.Exists(fLic) Then
            PictureBox2.Visible = True
            lblTaltavio.BackColor = Color.Firebrick
            Dim t As mLic2.tLic = mLic2.ReadLicFile(fLic)
            LoadDataLic(t)
            Dim sRes As mEnvironment.tRes = mLic2.CheckDataLicence(t)
            lnkLic.Text = sRes.txt
            ' The link is offered only when the check returns something other than the stored dt.
            doLic = sRes.txt <> t.dt
            lbl9.Visible = False
        Else
            PictureBox1.Visible = True
            lblTaltavio.BackColor = Color.SandyBrown
            ReadLic()
            lbl9.Visible = True
            doLic = False
        End If
        ' A negative version ID means demo mode, in which the panel is hidden and halved in height
        ' and the link always shows text 139.
        If mEnvironment.myCfg.SoftwareVersionID < 0 Then
            Panel1.Visible = False
            Panel1.Size = New Size(Panel1.Width, CInt(Panel1.Height / 2))
            lblDemo.Visible = True
            lnkLic.Text = mEnvironment.GetTXT(139, mEnvironment.cnMain)
            lnkLic.Font = lblDemo.Font

            lnkLic.Visible = True
        Else
            lnkLic.Visible = doLic
        End If
        ' This runs after the branch, so the demo label and link follow the halved panel size in
        ' demo mode.
        lblDemo.Location = Panel1.Location
        lblDemo.Size = Panel1.Size
        lnkLic.Location = New Point(Panel1.Left, Panel1.Top + Panel1.Height)
    End Sub

    Private Sub fAbout_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Me.Close()
    End Sub

    Private Sub lblTaltavio_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblTaltavio.LinkClicked
        ShellOpen(My.Resources.TALTAVIO_WEBSITE)
    End Sub

    Private Sub lnkLic_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkLic.LinkClicked
        ' Opens the licence form modelessly through its default instance.
        fLic2.Show()
    End Sub
End Class
