Imports System.Data.OleDb

Partial Public Class fMyWeb
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the MyWeb styles (obj_sty of the main database) into tw: one node per object that has
    ''' styles (Name = the object code, in obj.ord order), then the FREE node for the styles tied to
    ''' no object (obj=''), as fMyWebEdit lists them. Under each, one node per style in ord order:
    ''' Name = obj_sty.id, Tag = the object code. The states of a style (obj_sty_sts) belong to lsw4.
    ''' </summary>
    Private Sub TRW_LoadStyles(ByVal tw As TreeView)
        tw.BeginUpdate()
        tw.Nodes.Clear()

        Dim cmd As New OleDbCommand("SELECT DISTINCT obj_sty.obj, obj.txt, obj.ord FROM (obj_sty INNER JOIN obj ON obj_sty.obj=obj.obj) ORDER BY obj.ord", cnMain)
        Dim dr As OleDbDataReader = cmd.ExecuteReader
        While dr.Read
            tw.Nodes.Add(CStr(dr("obj")), CStr("" & dr("txt")))
        End While
        dr.Close()
        tw.Nodes.Add(cFREE, GetTXT(1895, cnMain))

        cmd.CommandText = "SELECT id, txt FROM obj_sty WHERE obj=? ORDER BY ord"
        For Each nG As TreeNode In tw.Nodes
            cmd.Parameters.Clear()
            If nG.Name = cFREE Then
                cmd.Parameters.AddWithValue("@obj", "")
            Else
                cmd.Parameters.AddWithValue("@obj", nG.Name)
            End If
            dr = cmd.ExecuteReader
            While dr.Read
                Dim n As TreeNode = nG.Nodes.Add(dr("id").ToString, CStr("" & dr("txt")))
                n.Tag = cmd.Parameters(0).Value
            End While
            dr.Close()
        Next
        cmd.Dispose()

        tw.ExpandAll()
        tw.EndUpdate()
    End Sub

    ''' <summary>
    ''' Lists in lsw4 the states (obj_sty_sts) of the style selected in trw2, none for an object or
    ''' FREE node: text, the object state it stands for, hidden, priority, and its image (img2).
    ''' </summary>
    Private Sub LSW_LoadStates()
        lsw4.Items.Clear()
        If IsNothing(n2) OrElse IsNothing(n2.Parent) Then Exit Sub
        Dim cmd As New OleDbCommand("SELECT obj_sty_sts.id, obj_sty_sts.txt AS sts, hdn, lvl, obj_sts_usr.txt AS stato, img.img AS ICONA" &
                                    " FROM ((obj_sty_sts LEFT JOIN obj_sts_usr ON obj_sty_sts.stsusr=obj_sts_usr.id) LEFT JOIN img ON obj_sty_sts.img2=img.id)" &
                                    " WHERE sty=" & Val(n2.Name).ToString & " ORDER BY obj_sty_sts.id", cnMain)
        Dim dr As OleDbDataReader = cmd.ExecuteReader
        While dr.Read
            LoadIcoFileName("" & dr("ICONA"), myCfg.DirImgLarge, iml40, 0)
            Dim li As ListViewItem = lsw4.Items.Add(dr("id").ToString, "" & dr("sts"), "" & dr("ICONA"))
            li.SubItems.Add("" & dr("stato"))
            li.SubItems.Add(If(Val("" & dr("hdn")) <> 0, Chr(164), ""))
            li.SubItems.Add(Choose(Val("" & dr("lvl")) + 1, btnPriority0S2.Text, btnPriority1S2.Text, btnPriority2S2.Text))
        End While
        dr.Close()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Sets one column of a state (sFld as "column=number"), then reloads lsw4 with it selected.
    ''' </summary>
    Private Sub DB_SetState(ByVal id As String, ByVal sFld As String)
        Dim cmd As New OleDbCommand("UPDATE obj_sty_sts SET " & sFld & " WHERE id=" & Val(id).ToString, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        LSW_LoadStates()
        If Not IsNothing(lsw4.Items(id)) Then lsw4.Items(id).Selected = True
    End Sub

    ''' <summary>
    ''' Stores a name edited in place: tbl is struct (cn = the project) or obj_sty / obj_sty_sts
    ''' (cnMain). A cancelled edit (Nothing) stores nothing.
    ''' </summary>
    Private Sub DB_SetTxt(ByVal tbl As String, ByVal id As String, ByVal txt As String, ByVal cn As OleDbConnection)
        If IsNothing(txt) Then Exit Sub
        Dim cmd As New OleDbCommand("UPDATE " & tbl & " SET txt=? WHERE id=" & Val(id).ToString, cn)
        cmd.Parameters.AddWithValue("@txt", txt)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

#Region "EVENTI"
    ''' <summary>
    ''' The tree or list that gets the focus or a mouse press names itself in the Tag of its context
    ''' menu (cmnu for pages, elements and commands, cmnuS for styles and states), which also becomes
    ''' the Edit menu; the right button shows that menu there, on the node under the mouse.
    ''' </summary>
    Private Sub CMNU_SetTarget(sender As Object, e As EventArgs) Handles trw1.GotFocus, lsw2.GotFocus, lsw3.GotFocus, trw2.GotFocus, lsw4.GotFocus,
                                                                          trw1.MouseDown, lsw2.MouseDown, lsw3.MouseDown, trw2.MouseDown, lsw4.MouseDown
        Dim m As ContextMenuStrip = If(sender Is trw2 Or sender Is lsw4, cmnuS, cmnu)
        m.Tag = sender.Name
        mnuEdit.DropDown = m
        Dim mea As MouseEventArgs = TryCast(e, MouseEventArgs)
        If IsNothing(mea) OrElse mea.Button <> MouseButtons.Right Then Exit Sub
        If TypeOf sender Is TreeView AndAlso Not IsNothing(sender.GetNodeAt(mea.Location)) Then sender.SelectedNode = sender.GetNodeAt(mea.Location)
        m.Show(sender, mea.Location)
    End Sub

    Private Sub trw_BeforeSelect(sender As Object, e As TreeViewCancelEventArgs) Handles trw1.BeforeSelect, trw2.BeforeSelect
        Dim n As TreeNode = If(sender Is trw1, n1, n2)
        If Not IsNothing(n) Then n.BackColor = sender.BackColor
    End Sub

    ''' <summary>
    ''' A page shows its elements in lsw2 (the first of them its commands in lsw3) and its preview;
    ''' a style shows its states in lsw4.
    ''' </summary>
    Private Sub trw_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trw1.AfterSelect, trw2.AfterSelect
        e.Node.BackColor = SystemColors.ControlLight
        If sender Is trw2 Then
            n2 = e.Node
            LSW_LoadStates()
        Else
            n1 = e.Node
            lsw3.Items.Clear()
            LSW_LoadAll(CLng(n1.Name), lsw2)
            WB_RefreshPage()
        End If
    End Sub

    Private Sub lsw2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsw2.SelectedIndexChanged
        If lsw2.SelectedItems.Count = 0 Then lsw3.Items.Clear() Else LSW_LoadAll(CLng(lsw2.SelectedItems(0).Name), lsw3)
    End Sub

    ''' <summary>
    ''' Saves a new name: of a page (trw1) into the project, then the preview once the node shows it;
    ''' of a style (trw2) into obj_sty, where an object or FREE node keeps its name.
    ''' </summary>
    Private Sub trw_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles trw1.AfterLabelEdit, trw2.AfterLabelEdit
        If sender Is trw1 Then
            DB_SetTxt("struct", e.Node.Name, e.Label, myCN)
            BeginInvoke(New MethodInvoker(AddressOf WB_RefreshPage))
        ElseIf IsNothing(e.Node.Parent) Then
            e.CancelEdit = True
        Else
            DB_SetTxt("obj_sty", e.Node.Name, e.Label, cnMain)
        End If
    End Sub

    Private Sub lsw_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lsw2.AfterLabelEdit, lsw3.AfterLabelEdit, lsw4.AfterLabelEdit
        If sender Is lsw4 Then
            DB_SetTxt("obj_sty_sts", lsw4.Items(e.Item).Name, e.Label, cnMain)
        Else
            DB_SetTxt("struct", sender.Items(e.Item).Name, e.Label, myCN)
            WB_RefreshPage()
        End If
    End Sub

    ''' <summary>
    ''' Starts the rename in place of the selected page (btnRen1), or of the node or first selected
    ''' item of the control named in cmnu.Tag (cmnuRen) or cmnu2.Tag (cmnu2Ren).
    ''' </summary>
    Private Sub mREN(sender As Object, e As EventArgs) Handles btnRen1.Click, cmnuRen.Click, cmnu2Ren.Click
        Dim sTag As String = If(sender Is btnRen1, trw1.Name, If(sender Is cmnu2Ren, cmnu2.Tag, cmnu.Tag))
        If sTag = trw1.Name Then
            If Not IsNothing(trw1.SelectedNode) Then trw1.SelectedNode.BeginEdit()
        Else
            Dim lw As ListView = If(sTag = lsw3.Name, lsw3, lsw2)
            If lw.SelectedItems.Count > 0 Then lw.SelectedItems(0).BeginEdit()
        End If
    End Sub

    ''' <summary>
    ''' Makes the selected page the Home (ho=1) or Info (ho=2) page; DB_Update takes the mark away
    ''' from the page that had it. From cmnu only when it was opened on the pages.
    ''' </summary>
    Private Sub mHOME(sender As Object, e As EventArgs) Handles btnHome.Click, cmnuHome.Click, btnInfo.Click, cmnuInfo.Click
        If IsNothing(n1) OrElse ((sender Is cmnuHome Or sender Is cmnuInfo) And cmnu.Tag <> trw1.Name) Then Exit Sub
        If sender Is btnHome Or sender Is cmnuHome Then
            SetAsNodeHome(n1, trw1)
            DB_Update(CLng(n1.Name), New ArrayList({"ho=1"}), myCN)
        Else
            SetAsNodeInfo(n1, trw1)
            DB_Update(CLng(n1.Name), New ArrayList({"ho=2"}), myCN)
        End If
    End Sub

    Private Sub btnEdit_DropDownOpening(sender As Object, e As EventArgs) Handles btnEdit2.DropDownOpening, btnEdit3.DropDownOpening
        Dim lw As ListView = If(sender Is btnEdit2, lsw2, lsw3)
        cmnu2.Tag = lw.Name
        For Each it As ToolStripItem In cmnu2.Items
            it.Enabled = lw.SelectedItems.Count > 0
        Next
    End Sub

    ''' <summary>
    ''' Gives the selected items of the list named in cmnu.Tag (cmnu's items) or cmnu2.Tag (cmnu2's)
    ''' a style, an object to follow or a click action chosen in fMyWebEdit (types 3, 1, 2), or
    ''' resets them; then the items and the preview are refreshed.
    ''' </summary>
    Private Sub mEDIT(sender As Object, e As EventArgs) Handles cmnuStyle.Click, cmnuStato.Click, cmnuClick.Click, cmnuReset.Click,
                                                                cmnu2Sty.Click, cmnu2Obj.Click, cmnu2Click.Click, cmnu2Reset.Click
        Dim sTag As String = If(CType(sender, ToolStripItem).Name.StartsWith("cmnu2"), cmnu2.Tag, cmnu.Tag)
        Dim lw As ListView = If(sTag = lsw3.Name, lsw3, lsw2)
        If (sTag <> lsw2.Name And sTag <> lsw3.Name) OrElse lw.SelectedItems.Count = 0 Then Exit Sub
        Dim a As New ArrayList({"obj=''", "objix=0", "sty=0", "cmd=0", "cmdix=0", "url=''"})
        If Not (sender Is cmnuReset Or sender Is cmnu2Reset) Then
            Dim f As New fMyWebEdit
            f.fCaller = Me
            f.myID = CLng(lw.SelectedItems(0).Name)
            f.myType = If(sender Is cmnuStyle Or sender Is cmnu2Sty, 3, If(sender Is cmnuStato Or sender Is cmnu2Obj, 1, 2))
            f.ShowDialog()
            a = f.aSQL
            If IsNothing(a) Then Exit Sub
        End If
        For Each it As ListViewItem In lw.SelectedItems
            DB_Update(CLng(it.Name), a, myCN)
            LSW_RefreshItem(CLng(it.Name), lw)
        Next
        WB_RefreshPage()
    End Sub

    Private Sub lsw_DoubleClick(sender As Object, e As EventArgs) Handles lsw2.DoubleClick, lsw3.DoubleClick
        cmnu2.Tag = sender.Name
        mEDIT(cmnu2Click, e)
    End Sub

    Private Sub btnImg_Click(sender As Object, e As EventArgs) Handles btnImg.Click
        OpenImgList(fMain, 1).txtCaller = Nothing
    End Sub

    ''' <summary>
    ''' New style (trw2: a user row, negative id, under the selected object or FREE) or new state of
    ''' the selected style (lsw4); its name is then edited in place.
    ''' </summary>
    Private Sub mNEWS(sender As Object, e As EventArgs) Handles btnNewS1.Click, btnNewS2.Click, cmnuNewS.Click
        If IsNothing(n2) Then Exit Sub
        Dim cmd As New OleDbCommand("", cnMain)
        If sender Is btnNewS1 Or (sender Is cmnuNewS And cmnuS.Tag = trw2.Name) Then
            Dim nG As TreeNode = If(IsNothing(n2.Parent), n2, n2.Parent)
            Dim id As Long = GetFreeID_Negativo(-1, "obj_sty", cnMain)
            cmd.CommandText = "INSERT INTO obj_sty (id, obj, txt, lng, img, def, ord, cpy) VALUES (" & id.ToString & ", ?, ?, 0, 0, 0, " & GetNextField("ord", "obj_sty", cnMain).ToString & ", ?)"
            cmd.Parameters.AddWithValue("@obj", If(nG.Name = cFREE, "", nG.Name))
            cmd.Parameters.AddWithValue("@txt", "New style")
            cmd.Parameters.AddWithValue("@cpy", myCpy.Replace("%", ""))
            cmd.ExecuteNonQuery()
            Dim n As TreeNode = nG.Nodes.Add(id.ToString, "New style")
            n.Tag = cmd.Parameters(0).Value
            trw2.SelectedNode = n
            n.BeginEdit()
        ElseIf Not IsNothing(n2.Parent) Then
            Dim id As String = GetNextField("id", "obj_sty_sts", cnMain).ToString
            cmd.CommandText = "INSERT INTO obj_sty_sts (id, sty, stsusr, txt, hdn, lvl, img2) VALUES (" & id & ", " & Val(n2.Name).ToString & ", 0, ?, 0, 0, 0)"
            cmd.Parameters.AddWithValue("@txt", "New state")
            cmd.ExecuteNonQuery()
            LSW_LoadStates()
            lsw4.Items(id).Selected = True
            lsw4.Items(id).BeginEdit()
        End If
        cmd.Dispose()
    End Sub

    Private Sub mRENS(sender As Object, e As EventArgs) Handles btnRenS1.Click, btnRenS2.Click, cmnuRenS.Click
        If sender Is btnRenS1 Or (sender Is cmnuRenS And cmnuS.Tag = trw2.Name) Then
            If Not IsNothing(n2) AndAlso Not IsNothing(n2.Parent) Then n2.BeginEdit()
        ElseIf lsw4.SelectedItems.Count > 0 Then
            lsw4.SelectedItems(0).BeginEdit()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected style with its states (trw2), or the selected state (lsw4).
    ''' </summary>
    Private Sub mDELS(sender As Object, e As EventArgs) Handles btnDelS1.Click, btnDelS2.Click, cmnuDelS.Click
        If sender Is btnDelS1 Or (sender Is cmnuDelS And cmnuS.Tag = trw2.Name) Then
            If IsNothing(n2) OrElse IsNothing(n2.Parent) Then Exit Sub
            DeleteSty(CLng(n2.Name))
            Dim n As TreeNode = n2
            n2 = Nothing
            n.Remove()
            LSW_LoadStates()
        ElseIf lsw4.SelectedItems.Count > 0 Then
            Dim cmd As New OleDbCommand("DELETE * FROM obj_sty_sts WHERE id=" & Val(lsw4.SelectedItems(0).Name).ToString, cnMain)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            lsw4.SelectedItems(0).Remove()
        End If
    End Sub

    ''' <summary>
    ''' Switches the hidden flag of the selected state; both menu items show it.
    ''' </summary>
    Private Sub mHDNS(sender As Object, e As EventArgs) Handles btnHdnS2.Click, cmnuHdnS.Click
        If lsw4.SelectedItems.Count = 0 Then Exit Sub
        Dim id As String = lsw4.SelectedItems(0).Name
        btnHdnS2.Checked = Val(GetFieldValue("SELECT hdn FROM obj_sty_sts WHERE id=" & Val(id).ToString, "hdn", cnMain)) = 0
        cmnuHdnS.Checked = btnHdnS2.Checked
        DB_SetState(id, "hdn=" & If(btnHdnS2.Checked, "1", "0"))
    End Sub

    ''' <summary>
    ''' Priority of the selected state: 0 Default, 1 Alarm, 2 Warning (fMyWebEdit2's order).
    ''' </summary>
    Private Sub mPRIORITYS(sender As Object, e As EventArgs) Handles btnPriority0S2.Click, btnPriority1S2.Click, btnPriority2S2.Click,
                                                                     cmnuPriority0S.Click, cmnuPriority1S.Click, cmnuPriority2S.Click
        If lsw4.SelectedItems.Count = 0 Then Exit Sub
        Dim lvl As Integer = If(sender Is btnPriority1S2 Or sender Is cmnuPriority1S, 1, If(sender Is btnPriority2S2 Or sender Is cmnuPriority2S, 2, 0))
        DB_SetState(lsw4.SelectedItems(0).Name, "lvl=" & lvl.ToString)
    End Sub

    ''' <summary>
    ''' Opens the MyWeb image library with txtIMG2 as its caller: the image double-clicked there comes
    ''' back through txtIMG2.TextChanged for the selected state.
    ''' </summary>
    Private Sub mIMGS(sender As Object, e As EventArgs) Handles btnImgS2.Click, cmnuImgS.Click, lsw4.DoubleClick
        If lsw4.SelectedItems.Count = 0 Then Exit Sub
        OpenImgList(fMain, 1).txtCaller = txtIMG2
    End Sub

    Private Sub txtIMG2_TextChanged(sender As Object, e As EventArgs) Handles txtIMG2.TextChanged
        If Not IsNumeric(txtIMG2.Text) OrElse lsw4.SelectedItems.Count = 0 Then Exit Sub
        DB_SetState(lsw4.SelectedItems(0).Name, txtIMG2.Tag & "=" & CLng(txtIMG2.Text).ToString)
        txtIMG2.Text = ""
    End Sub
#End Region

End Class
