''' <summary>
''' Composes and sends a quick email with file attachments held in a list view, where each item's
''' Tag carries a file path. Attachments arrive through the file dialog or from a caller via
''' LoadAttachments. On load, the form applies toolbar, layout and localized texts and reads the
''' shared mailing settings into myCfgMailing. SendQuickMail checks those settings, opening the
''' configuration dialog instead of sending when they are incomplete. Otherwise it passes the
''' recipients, subject, body and attachment paths to mMessenger.SendEmail.
''' </summary>
Public Class fQuickMail
    Private myInitialDir As String

    Private Sub OpenCfgForm()
        Dim frmC As New fCfgMailing
        frmC.ShowDialog()
    End Sub

    Private Sub OpenAtt()
        OFD.InitialDirectory = myInitialDir
        OFD.Multiselect = True
        If OFD.ShowDialog() <> DialogResult.OK Then Exit Sub
        mProcedure.LoadFiles(OFD.FileNames, lsw)
    End Sub

    Public Sub LoadAttachments(s() As String)
        If s Is Nothing Then Exit Sub
        ' The first path's folder becomes the starting folder for later file dialogs, so
        ' attachments added afterwards open beside the loaded ones.
        myInitialDir = System.IO.Path.GetDirectoryName(s(0))
        lsw.SmallImageList = iml
        mProcedure.LoadFiles(s, lsw)
    End Sub

    Private Sub SendQuickMail()
        If mEnvironment.CheckDemoVersion(myCfg) Then Exit Sub

        Dim mRes As tRes, mytxt As String = ""
        Dim lTO As List(Of String), lCC As List(Of String)

        ' Sender address, sender text, server and a nonzero port must all be set. Otherwise the
        ' configuration dialog opens and this send is abandoned, so the user has to press Send
        ' again.
        Dim okCfg As Boolean = myCfgMailing.sender_email <> "" And
                            myCfgMailing.sender_txt <> "" And
                            myCfgMailing.smtp_server <> "" And
                            myCfgMailing.smtp_tcp <> 0

        If Not okCfg Then
            OpenCfgForm()
            Exit Sub
        End If

        ' A second gate requires smtp_auth to be nonzero along with a filled user ID and password,
        ' or the send stops the same way.
        okCfg = (myCfgMailing.smtp_auth <> 0 And
                myCfgMailing.smtp_UID <> "" And
                myCfgMailing.smtp_PWD <> "")

        If Not okCfg Then
            OpenCfgForm()
            Exit Sub
        End If

        ' Attachment paths come from each list item's Tag, not its displayed text.
        Dim l As New List(Of String)
        For Each i In lsw.Items
            l.Add(i.tag)
        Next

        Dim words As String()

        mytxt = txtTO.Text
        If mytxt.Length > 0 Then
            ' The semicolon-separated field is split into words, for example "a@x;b@y" gives two
            ' recipients.
            mEnvironment.GetKeyWords(mytxt, words, ";")
            lTO = New List(Of String)
            lTO.AddRange(words)
        End If

        mytxt = txtCC.Text
        If mytxt.Length > 0 Then
            mEnvironment.GetKeyWords(mytxt, words, ";")
            lCC = New List(Of String)
            lCC.AddRange(words)
        End If

        mRes = mMessenger.SendEmail(myCfgMailing, lTO, lCC, txtSbj.Text, txtMessage.Text, l)
        ' A result id of 1 shows a localized confirmation, and any other id shows the text
        ' returned by SendEmail.
        If mRes.id = 1 Then
            MsgBox(GetTXT(539, cnMain), MsgBoxStyle.Information, mEnvironment.GetSoftwareName(myCpy))
        Else
            MsgBox(mRes.txt, MsgBoxStyle.Information, mEnvironment.GetSoftwareName(myCpy))
        End If

    End Sub

    Private Sub fQuickMail_Load(sender As Object, e As EventArgs) Handles Me.Load

        Set_Toolbar_Size(tlb, myCfgGeneral.icon_size)
        Set_Toolbar_MDI(tlb, myCfgGeneral.mdi)
        Set_Menu_MDI(mnu, myCfgGeneral.mdi)
        Set_Trash()

        SetFormLayout(Me, fMain, myCfgDrawing, 1)

        GetAllTXT(Me, Nothing, cnMain)

        ' Colons are appended only after GetAllTXT has loaded the localized captions.
        lblTO.Text = lblTO.Text + ":"
        lblCC.Text = "CC:"
        lblSBJ.Text = lblSBJ.Text + ":"
        lblATT.Text = lblATT.Text + ":"

        Get_CfgMailing(myCfg.DirSys, myCfgMailing)

    End Sub

    Private Sub btnCfg_Click(sender As Object, e As EventArgs) Handles btnCfg.Click, mnuCfg.Click
        OpenCfgForm()
    End Sub

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click, mnuSend.Click
        SendQuickMail()
    End Sub

    Private Sub btnAtt_Click(sender As Object, e As EventArgs) Handles btnAttach.Click, mnuAttach.Click
        OpenAtt()
    End Sub

    Private Sub lsw_KeyDown(sender As Object, e As KeyEventArgs) Handles lsw.KeyDown
        If lsw.SelectedItems.Count = 0 Then Exit Sub
        ' Key 46 is Delete. Removing items shrinks SelectedItems, so the loop walks backwards to
        ' keep the remaining indexes valid.
        If e.KeyValue = 46 Then
            For n = lsw.SelectedItems.Count - 1 To 0 Step -1
                lsw.SelectedItems(n).Remove()
            Next
        ElseIf e.KeyValue = 13 Then
            For n = 0 To lsw.SelectedItems.Count - 1
                OpenFile(myCpy, lsw.SelectedItems(n).Tag, fMain, Me.Text, "")
            Next
        End If
    End Sub

    Private Sub lsw_DoubleClick(sender As Object, e As EventArgs) Handles lsw.DoubleClick
        For n = 0 To lsw.SelectedItems.Count - 1
            OpenFile(myCpy, lsw.SelectedItems(n).Tag, fMain, Me.Text, "")
        Next
    End Sub

End Class
