' Keeps an ordered web menu stored in the OLE DB table struct and shows it three ways. Root rows
' (idp=0) become tree nodes, the children of a row become list items, and the same children are
' rendered as HTML inside the web browser control. Structure rows are read and written through
' myCN, while style icons, command captions and text resources come from mEnvironment.cnMain. The
' reorder helpers rewrite the ord column so that database order matches tree order. n1, the
' selected tree node, is shared state: TRW_Down and WB_RefreshPage exit early when it is Nothing.
' WB_ResetPage and WB_DocumentCompleted also read n1.
Partial Public Class fMyWeb
    Inherits Form

#Region "DECLARATIONS"
#End Region

#Region "DB"
    ''' <summary>
    ''' Swaps the ord values of two rows, so 3 and 5 become 5 and 3. Both values are read before
    ''' either update; reading after the first update would return the value just written. snn holds
    ''' the "field=value" assignments that DB_Update applies, and it is cleared between calls so the
    ''' second row does not also get the first assignment.
    ''' </summary>
    Private Sub DB_SwitchOrd(ByVal id1 As Long, ByVal id2 As Long, ByVal cn As OleDb.OleDbConnection)
        Dim ord1 As Integer = mEnvironment.GetFieldValue("SELECT ord FROM struct WHERE id=" & id1.ToString, "ord", cn)
        Dim ord2 As Integer = mEnvironment.GetFieldValue("SELECT ord FROM struct WHERE id=" & id2.ToString, "ord", cn)

        Dim snn As New ArrayList

        snn.Add("ord=" & ord2.ToString)
        Me.DB_Update(id1, snn, cn)
        snn.Clear()
        snn.Add("ord=" & ord1.ToString)
        Me.DB_Update(id2, snn, cn)

    End Sub
    ''' <summary>
    ''' Moves row id to the front among the children of idp. Every sibling with a smaller ord moves
    ''' up by one, then the row gets ord 0. For example, ords 1,2,3 with id at 3 become 2,3 for the
    ''' siblings and 0 for id. The shift must run before the row is set to 0, or the row would be
    ''' shifted too. The values are not renumbered from 1 here; TRW_LoadAll does that for root rows.
    ''' </summary>
    Private Sub DB_SetAsFirst(ByVal id As Long, ByVal idp As Long, ByVal cn As OleDb.OleDbConnection)
        Dim ord_ As Integer = mEnvironment.GetFieldValue("SELECT ord FROM struct WHERE id=" & id.ToString, "ord", cn)

        'CALCOLO NUOVO ORDINE
        Dim cmd As New OleDb.OleDbCommand("UPDATE struct SET ord=ord+1 WHERE idp=" & idp.ToString & " AND ord<" & ord_.ToString, cn)
        cmd.ExecuteNonQuery()
        cmd.CommandText = "UPDATE struct SET ord=0 WHERE id=" & id.ToString
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Moves row id to the end of its siblings. Siblings with a greater ord move down by one to
    ''' close the gap, then the row takes the value from mOledb.GetNextField. That call's arguments
    ''' name only the column and the table, not idp, so the value is not limited to the row's
    ''' siblings.
    ''' </summary>
    Private Sub DB_SetAsLast(ByVal id As Long, ByVal idp As Long, ByVal cn As OleDb.OleDbConnection)
        Dim ord_ As Integer = mEnvironment.GetFieldValue("SELECT ord FROM struct WHERE id=" & id.ToString, "ord", cn)

        'CALCOLO NUOVO ORDINE
        Dim cmd As New OleDb.OleDbCommand("UPDATE struct SET ord=ord-1 WHERE idp=" & idp.ToString & " AND ord>" & ord_.ToString, cn)
        cmd.ExecuteNonQuery()
        Dim Ord As Integer = mOledb.GetNextField("ord", "struct", cn)
        cmd.CommandText = "UPDATE struct SET ord=" & Ord.ToString & " WHERE id=" & id.ToString
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

#End Region

#Region "TRW"
    ''' <summary>
    ''' Makes n the home page. Any top-level node with image key "home" is first set back to the
    ''' plain "pg" icon with an empty Tag, then n is marked. Only tw.Nodes is scanned, so child
    ''' nodes are never cleared. Because the reset runs first, a node that was already home still
    ''' ends up as home. Tag "1" matches icon code 1 in TRW_LoadNode.
    ''' </summary>
    Private Sub SetAsNodeHome(ByVal n As TreeNode, ByVal tw As TreeView)
        If IsNothing(n) Then Exit Sub

        'DISABILITA ALTRO HOME
        For Each n2 As TreeNode In tw.Nodes
            If n2.ImageKey = "home" Then
                n2.ImageKey = "pg"
                n2.SelectedImageKey = "pg"
                n2.Tag = ""
            End If
        Next

        'ATTIVA HOME
        n.ImageKey = "home"
        n.SelectedImageKey = "home"
        n.Tag = "1"
    End Sub
    ''' <summary>
    ''' Does the same as SetAsNodeHome for the single "info" page, marking it with Tag "2" (icon
    ''' code 2).
    ''' </summary>
    Private Sub SetAsNodeInfo(ByVal n As TreeNode, ByVal tw As TreeView)
        If IsNothing(n) Then Exit Sub

        'DISABILITA ALTRO INFO
        For Each n2 As TreeNode In tw.Nodes
            If n2.ImageKey = "info" Then
                n2.ImageKey = "pg"
                n2.SelectedImageKey = "pg"
                n2.Tag = ""
            End If
        Next

        'ATTIVA INFO
        n.ImageKey = "info"
        n.SelectedImageKey = "info"
        n.Tag = "2"
    End Sub
    ''' <summary>
    ''' Adds a top-level node keyed by the row id, so that Nodes.Item(key) and node.Name later lead
    ''' back to the struct row. Code 1 makes the node home, code 2 makes it info, and any other
    ''' value gives the plain page icon. If several rows share code 1 or 2, only the last one loaded
    ''' keeps the mark.
    ''' </summary>
    Private Function TRW_LoadNode(ByVal id As Long, ByVal txt As String, ByVal ico As Integer, ByVal tw As TreeView) As TreeNode
        Dim n As TreeNode = tw.Nodes.Add(id.ToString, txt)

        ' The Tag is cleared first so that plain pages carry an empty Tag, which is the same state
        ' the SetAsNode methods give a page they reset.
        n.Tag = ""
        Select Case ico
            Case 1
                SetAsNodeHome(n, tw)
            Case 2
                SetAsNodeInfo(n, tw)
            Case Else
                n.ImageKey = "pg"
                n.SelectedImageKey = "pg"
        End Select

        Return n
    End Function
    ''' <summary>
    ''' Rebuilds the tree from root rows in ord order, then writes ord 1..n back in tree order. This
    ''' closes gaps and duplicates, so 0,2,3 left by DB_SetAsFirst become 1,2,3.
    ''' </summary>
    Private Sub TRW_LoadAll(ByVal tw As TreeView, ByVal cn As OleDb.OleDbConnection)
        tw.Nodes.Clear()
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM struct WHERE idp=0 ORDER BY ord", cn)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader
        Dim sTxt As String
        Dim sHo As String
        If dr.HasRows Then
            sTxt = ""
            sHo = ""
            While dr.Read
                sTxt = ""
                ' Null txt and ho columns become empty strings before the node is built.
                If IsDBNull(dr("txt")) = False Then sTxt = dr("txt")
                sHo = ""
                If IsDBNull(dr("ho")) = False Then sHo = dr("ho")
                ' The ho column is passed as the icon code that chooses home, info or a plain
                ' page.
                TRW_LoadNode(dr("id"), sTxt, sHo, tw)
            End While
        End If
        dr.Close()
        cmd.Dispose()

        'AGGIORNA ORD
        cmd = New OleDb.OleDbCommand
        cmd.Connection = cn
        For i = 0 To tw.Nodes.Count - 1
            ' Each node's Name is the row id given in TRW_LoadNode, so position i in the tree
            ' becomes ord i+1 for that row.
            cmd.CommandText = "UPDATE struct SET ord = " & (i + 1).ToString & " WHERE id=" & tw.Nodes.Item(i).Name.ToString
            cmd.ExecuteNonQuery()
        Next
        cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Moves the selected node n1 down in both the database and the tree, then selects the moved
    ''' node.
    ''' </summary>
    Private Sub TRW_Down(ByVal tw As TreeView, Optional ByVal last As Boolean = False)
        If IsNothing(n1) Then Exit Sub
        '-----------------------------
        Dim NN As TreeNode
        Dim cmd As OleDb.OleDbCommand
        '-----------------------------
        Dim Ord As Integer = mEnvironment.GetFieldValue("Select ord FROM struct WHERE id=" & n1.Name.ToString, "ord", myCN)
        If last Then
            'SPOSTA IN FONDO
            NN = n1.LastNode
            If NN Is Nothing Then Exit Sub
            Dim OrdN As Integer = mEnvironment.GetFieldValue("Select ord FROM struct idP=0 And WHERE id=" & NN.Name.ToString, "ord", myCN)

            'AGGIORNA ORD
            cmd = New OleDb.OleDbCommand("UPDATE struct Set ord=ord-1 WHERE ord>=" & Ord, myCN)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE struct Set ord=" & OrdN.ToString & " WHERE id=" & n1.Name.ToString
            cmd.Dispose()

        Else
            'SCAMBIA NODO SELEZIONATO CON SUCCESSIVO
            NN = n1.NextNode
            If NN Is Nothing Then Exit Sub

            'AGGIORNA ORD
            cmd = New OleDb.OleDbCommand("UPDATE struct Set ord=ord+1 WHERE id=" & n1.Name.ToString, myCN)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE struct Set ord=ord-1 WHERE id=" & NN.Name.ToString
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End If

        '---------------------------
        'CAMBIO NODO IN TREEVIEW
        Dim sKY As String = n1.Name.ToString
        Dim sTxt As String = n1.Text
        Dim sIm As String = n1.ImageKey
        tw.Nodes.Item(n1.Name).Remove()

        ' NN.Index is read after n1 was removed. Since n1 sat above NN, NN's index has dropped by
        ' one, so Index+1 puts the copy right after NN. For example, n1 at 2 and NN at 3: after
        ' removal NN is at 2, and the copy goes to 3.
        tw.Nodes.Insert(NN.Index + 1, sKY, sTxt)
        tw.Nodes.Item(sKY).ImageKey = sIm
        tw.Nodes.Item(sKY).SelectedImageKey = tw.Nodes.Item(sKY).ImageKey

        tw.SelectedNode = tw.Nodes.Item(sKY)
        ' n1 must point to the new node, because the old one is no longer in the tree.
        n1 = tw.SelectedNode
    End Sub
#End Region

#Region "LSW"
    ''' <summary>
    ''' Re-reads one row and hands the reader to LSW_LoadItem. That method updates the existing item
    ''' with the same key in place, or adds it if it is missing. Returns Nothing when the row no
    ''' longer exists.
    ''' </summary>
    Private Function LSW_RefreshItem(ByVal id As Long, ByVal lw As ListView) As ListViewItem
        Dim li As ListViewItem = Nothing
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM struct WHERE id=" & id.ToString, myCN)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            li = LSW_LoadItem(myPnlModel, dr, lw)
        End If
        dr.Close()
        cmd.Dispose()

        Return li
    End Function
    ''' <summary>
    ''' Builds or updates a list item from the current reader row. On first load the item is keyed
    ''' by id and gets two placeholder subitems: index 1 for the object caption and index 2 for the
    ''' command text. It also gets one empty subitem per remaining column, named after the column,
    ''' so later code can address values by column name. Values are then copied on every call,
    ''' whether the item is new or existing.
    ''' </summary>
    Private Function LSW_LoadItem(ByVal pnl As Integer, ByVal dr As OleDb.OleDbDataReader, ByVal lw As ListView) As ListViewItem
        ' Item lookup by key returns Nothing when no item has this id, which selects the insert
        ' branch.
        Dim li As ListViewItem = lw.Items.Item(dr("id").ToString)
        If IsNothing(li) Then
            'INSERIMENTO NUOVO ITEM
            li = lw.Items.Add(dr("id").ToString, dr("txt"), 0)
            li.Tag = dr("idp")

            Dim si As ListViewItem.ListViewSubItem
            si = li.SubItems.Add("---")
            si = li.SubItems.Add("---")

            Dim j As Integer

            For j = 0 To dr.FieldCount - 1
                Dim sFld = dr.GetName(j)
                Select Case sFld
                    Case "id", "idp", "txt"
                        'NON PREVISTI
                    Case Else
                        si = li.SubItems.Add("")
                        si.Name = sFld
                End Select
            Next
        End If

        ' A null column leaves the subitem's previous text in place instead of clearing it.
        For j = 0 To dr.FieldCount - 1
            Dim sFld = dr.GetName(j)
            Select Case sFld
                Case "id"
                Case "idp"
                    li.Tag = dr(sFld)
                Case "txt"
                    li.Text = dr(sFld)
                Case Else
                    If IsDBNull(dr(sFld)) = False Then li.SubItems.Item(sFld).Text = dr(sFld)
            End Select
        Next

        'LA IMMAGINE CORRESPONDE AL NOME DELLO STILE
        Dim np As String
        ' The row must provide the sty, obj, objix, cmd, cmdix and url columns, because they are
        ' read below as named subitems.
        Dim sty As String = li.SubItems("sty").Text
        ' The style's image file name, taken from the large image directory into iml40, is also
        ' used as the item's image key.
        np = GetStyleImg(sty)
        LoadIcoFileName(np, myCfg.DirImgLarge, iml40, 0)

        'ATTRIBUISCE ICONA
        li.ImageKey = np

        'CARICA NOMI
        Dim OBJIX As Integer = Val(li.SubItems("objix").Text)
        ' Single quotes in obj are doubled so the SQL literal stays intact. Val turns non-numeric
        ' objix text into 0.
        li.SubItems(1).Text = mEnvironment.GetFieldValue("SELECT txt FROM base WHERE obj='" & li.SubItems("obj").Text.Replace("'", "''") & "' AND objix=" & OBJIX.ToString, "txt", myCN)

        'CARICA CMD
        Dim sCmd As String = ""
        Dim CMD As Long = Val(li.SubItems("cmd").Text)
        OBJIX = Val(li.SubItems("cmdix").Text)
        ' Command text by code. -4 gives text resource 927. 0 gives nothing. -1 and -3 give a
        ' prefix plus the text of the tree node keyed by cmdix, or "???" when that node is not in
        ' the tree, and nothing when cmdix is 0 or less. -2 gives prefix 1 plus the url. Any other
        ' code gives a command name looked up for this panel.
        Select Case CMD
            Case -4
                'SCARICO FILE DAL SERVER => EFFETTUO UNO SCRIPT
                sCmd = mEnvironment.GetTXT(927, mEnvironment.cnMain)
            Case 0
                'COMANDO == ""
            Case -1
                'PUNTA AD UN PANNELLO-OGGETTO, NE PRENDO IL PREFISSO
                If OBJIX > 0 Then
                    'PANNELLO CORRETTAMENTE COMPILATO CON OGGETTO-PREFISSO ASSOCIATO
                    If IsNothing(trw1.Nodes.Item(OBJIX.ToString)) Then
                        'NON HO TROVATO IL PNL DA CUI RICAVO IL PREFISSO
                        sCmd = mDefine.mwCmdPfx1 & "???"
                    Else
                        'PREFISSO DA TRW
                        sCmd = mDefine.mwCmdPfx1 & trw1.Nodes.Item(OBJIX.ToString).Text
                    End If
                End If
            Case -3
                'PUNTA AD UN PANNELLO-OGGETTO, NE PRENDO IL PREFISSO
                If OBJIX > 0 Then
                    'PANNELLO CORRETTAMENTE COMPILATO CON OGGETTO-PREFISSO ASSOCIATO
                    If IsNothing(trw1.Nodes.Item(OBJIX.ToString)) Then
                        'NON HO TROVATO IL PNL DA CUI RICAVO IL PREFISSO
                        sCmd = mDefine.mwCmdPfx2 & "???"
                    Else
                        'PREFISSO DA TRW
                        sCmd = mDefine.mwCmdPfx2 & trw1.Nodes.Item(OBJIX.ToString).Text
                    End If
                End If
            Case -2
                'LINK
                If li.SubItems("url").Text.Length > 0 Then
                    sCmd = mDefine.mwCmdPfx1 & li.SubItems("url").Text
                End If
            Case Else
                'COMANDO NON GESTITO O PUNTA A PANNELLO GENERICO (MEMORIZZO IL NOME)
                sCmd = "???"

                ' The command is looked up in obj_cmd joined to pnl_obj for panel pnl. If no row
                ' matches, sCmd stays "???".
                Dim cmd1 As New OleDb.OleDbCommand("SELECT obj_cmd.txt , pnl_obj.obj FROM (obj_cmd INNER JOIN pnl_obj ON obj_cmd.obj=pnl_obj.obj) WHERE obj_cmd.id=" & CMD.ToString & " AND pnl_obj.pnl=" & pnl.ToString, mEnvironment.cnMain)
                Dim dr1 As OleDb.OleDbDataReader = cmd1.ExecuteReader()
                If dr1.HasRows Then
                    'UNA SOLA ISTRUZIONE, PRENDO PURE LA PRIMA
                    dr1.Read()
                    If IsDBNull(dr1("txt")) = False Then
                        'estraggo il nome del comando
                        sCmd = dr1("txt").ToString.ToUpper
                    End If
                    If IsDBNull(dr1("obj")) = False Then
                        ' Unless the command's object equals GetObj(16), the target index is
                        ' appended. For example, command txt "open" with cmdix 12 gives "OPEN 12".
                        If dr1("obj") <> GetObj(16) Then
                            'COMANDO AD UN NODO => salvo suo IDX
                            sCmd &= " " & OBJIX.ToString
                        End If
                    End If
                End If
                dr1.Close()
                cmd1.Dispose()
        End Select
        ' Index 2 is the second "---" placeholder created on insert.
        li.SubItems.Item(2).Text = sCmd

        '-------------------------------------------
        'RESTITUISCE IL NODO
        Return li
    End Function
    ''' <summary>
    ''' Loads the children of idP into the list in ord order. The row count is read first to size
    ''' the PB2 progress bar.
    ''' </summary>
    Private Sub LSW_LoadAll(ByVal idP As Long, ByVal lw As ListView)
        lw.SuspendLayout()

        'AGGIORNA BARRA PROGRESSO
        PB2.Minimum = 0
        PB2.Maximum = 0
        PB2.Value = 0
        Dim cmd As New OleDb.OleDbCommand("SELECT Count(id) FROM struct WHERE idp=" & idP.ToString, myCN)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            PB2.Maximum = dr(0)
        End If
        dr.Close()
        ' A Maximum of 0 (no children) hides the bar, and the same test below skips the Value
        ' increment.
        PB2.Visible = (PB2.Maximum > 0)
        '------------------------

        lw.SuspendLayout()
        lw.Items.Clear()

        cmd.CommandText = "SELECT * FROM struct WHERE idp=" & idP.ToString & " ORDER BY ord"
        dr = cmd.ExecuteReader
        While dr.Read
            LSW_LoadItem(myPnlModel, dr, lw)
            If PB2.Maximum > 0 Then PB2.Value += 1
        End While
        dr.Close()

        cmd.Dispose()
        lw.ResumeLayout()

        ' The first item is selected so that the list has a current item after reload.
        If lw.Items.Count > 0 Then lw.Items.Item(0).Selected = True

        PB2.Visible = False
        lw.ResumeLayout()
    End Sub
#End Region

#Region "GRAFICA WEB"
    ''' <summary>
    ''' Returns the image file name of style sty through the join from obj_sty to img. Returns ""
    ''' when the style has no matching row or the image is null. sty is concatenated without quotes,
    ''' so it has to be numeric text.
    ''' </summary>
    Private Function GetStyleImg(ByVal sty As String) As String
        Dim ss As String = ""
        Dim cmd As New OleDb.OleDbCommand("SELECT obj_sty.*, img.img AS ICONA FROM (obj_sty INNER JOIN img ON obj_sty.img=img.id) WHERE obj_sty.id=" & sty, mEnvironment.cnMain)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            If IsDBNull(dr("ICONA")) = False Then
                ss = dr("ICONA")
            End If
        End If
        dr.Close()
        cmd.Dispose()
        Return ss
    End Function

    ''' <summary>
    ''' Writes the page of n1 from the template &lt;DirSys&gt;\mw\dratarex_index.htm, its path_txt and
    ''' content elements filled, beside the template as &lt;project name&gt;.htm (so that its images\
    ''' paths find sys\mw\images), and shows it in wb. Without a selected page nothing is written.
    ''' </summary>
    Private Sub WB_RefreshPage() Handles btnRefresh.Click
        ' Without a selected page there is nothing to write.
        If IsNothing(n1) Then Exit Sub
        Dim p1 As String = IO.Path.Combine(mEnvironment.myCfg.DirSys, "mw")
        Dim s As String = IO.File.ReadAllText(IO.Path.Combine(p1, "dratarex_index.htm"))
        ' Replace inserts text right after the exact opening tags in the template. If the template
        ' spells a tag differently, that part stays empty.
        s = s.Replace("<span id=path_txt>", "<span id=path_txt>" & n1.Text)
        ' Nothing is passed as the browser, so the call only builds and returns the HTML string.
        s = s.Replace("<div id=content>", "<div id=content>" & WB_RefreshContentElement(n1.Name, n1.Text, Nothing))
        p1 = IO.Path.Combine(p1, IO.Path.GetFileNameWithoutExtension(myMWFile) & ".htm")
        IO.File.WriteAllText(p1, s)
        wb.Navigate(p1)
    End Sub
    ''' <summary>
    ''' Clears the current page. If nothing has been loaded yet, it navigates to the bare template
    ''' instead. Otherwise it sets the path to n1's text, or empty when no page is selected, and
    ''' empties the content element.
    ''' </summary>
    Private Sub WB_ResetPage()
        'CANCELLA PATH E CONTENT DELLA PAGINA CORRENTE
        wb.SuspendLayout()
        If IsNothing(wb.Url) Then
            Dim p1 As String
            p1 = IO.Path.Combine(mEnvironment.myCfg.DirSys, "mw")
            p1 = IO.Path.Combine(p1, "dratarex_index.htm")
            wb.Navigate(p1)
        Else
            Dim d As HtmlDocument = wb.Document
            If IsNothing(d) Then
                Exit Sub
            End If

            'ELEMENT HISTORY-PATH
            Dim hth As HtmlElement = d.GetElementById("path_txt")
            If IsNothing(hth) = False Then
                hth.InnerHtml = ""
                If Not (n1 Is Nothing) Then
                    hth.InnerHtml = n1.Text
                End If
            End If

            'ELEMENT CONTENT
            Dim hhc As HtmlElement = d.GetElementById("content")
            If IsNothing(hhc) Then
                Exit Sub
            End If
            hhc.InnerHtml = ""
        End If

        wb.ResumeLayout()
    End Sub
    ''' <summary>
    ''' The whole list is built into s1 and returned; with a document in wb it is also assigned to
    ''' its element "content" (and sPath to "path_txt") at once.
    ''' </summary>
    Private Function WB_RefreshContentElement(ByVal idP As Long, ByVal sPath As String, ByVal wb As WebBrowser) As String
        ' When no browser or document is given, the elements stay Nothing and only the string is
        ' built.
        Dim d As HtmlDocument = If(IsNothing(wb), Nothing, wb.Document)
        Dim hth As HtmlElement = Nothing
        Dim hhc As HtmlElement = Nothing
        If Not IsNothing(d) Then
            hth = d.GetElementById("path_txt")
            hhc = d.GetElementById("content")
        End If

        'ELEMENT HISTORY-PATH
        If IsNothing(hth) = False Then
            hth.InnerHtml = sPath
        End If

        '----------------------------------------------
        Dim s1 As String
        Dim s2 As String
        Dim sIco As String

        'AGGIORNA BARRA PROGRESSO
        PB3.Minimum = 0
        ' The bar is sized from lsw2's item count, not from the query's row count.
        PB3.Maximum = lsw2.Items.Count
        PB3.Value = 0
        PB3.Visible = True

        'AGGIUNGE UN DIV PER ITEM
        '______________________________________
        s1 = ""
        s2 = ""
        sIco = ""
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM struct WHERE idp=" & idP.ToString & " ORDER BY ord", myCN)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader

        Dim cmd1, cmd2 As OleDb.OleDbCommand
        Dim dr1, dr2 As OleDb.OleDbDataReader

        Dim isClickAttivo As Boolean = False
        While dr.Read()
            ' Setting Value above Maximum throws, and the empty Catch absorbs it, so a count
            ' mismatch does not stop the rendering.
            Try
                If PB3.Maximum > 0 Then
                    PB3.Value += 1
                End If
            Catch ex As Exception

            End Try

            ' DoEvents lets the form repaint the progress bar while the loop runs.
            Application.DoEvents()

            'DIV ELEMENTO PRINCIPALE
            s1 = s1 & "<div id=" & dr("id").ToString & " class='it ok'"

            isClickAttivo = False
            ' For code -4, a click opens a popup and the children go into hidden blocks. For -2,
            ' the item is wrapped in a link to url. For -1, or any other nonzero command with a
            ' nonzero cmdix, a click calls hide_wz().
            Select Case dr("cmd")
                Case -4
                    'SCARICO FILE DAL SERVER E LO ESEGUE
                    isClickAttivo = True
                    s1 = s1 & " onclick=show_popup(" & dr("id").ToString & ")"
                Case -2
                    'LINK
                    s1 = "<a target=_blank href=" & dr("url") & ">" & s1
                Case -1
                    s1 = s1 & " onclick=hide_wz()"
                Case Else
                    'COMANDO NON GESTITO O PUNTA A PANNELLO GENERICO
                    If dr("cmd") <> 0 And dr("cmdix") <> 0 Then
                        s1 = s1 & " onclick=hide_wz()"
                    End If
            End Select
            s1 = s1 & ">"

            'IMMAGINE
            cmd1 = New OleDb.OleDbCommand("SELECT obj_sty.*, img.img AS ICONA FROM (obj_sty INNER JOIN img ON obj_sty.img=img.id) WHERE obj_sty.id=" & dr("sty").ToString, mEnvironment.cnMain)
            dr1 = cmd1.ExecuteReader
            If dr1.HasRows = False Then
                'nessuna icona associata => se si vuole una riga o colonna vuota bisogna associarla ad un icona vuota
                'se  non associata ad una icona non la tratta: non attribuisce la visibilita alla riga/colonna
                s1 = s1 & "<div id=img" & dr("id").ToString & " class=it_img ></div>"

                'TXT -> CONTENITORE PER 2 IMMAGINI E 3 TESTI (SUBITEM) => INNERHTML=IMG+TXT+widthSTYLE=NOME ELEMENTO+float LEFT o RIGHT
                s1 = s1 & "<div id=txt" & dr("id").ToString & " class=it_txt >"
                s2 = ""
                If IsDBNull(dr("txt")) = False Then s2 = dr("txt")
                s1 = s1 & "<p id=txt" & dr("id").ToString & " class=txt>" & s2 & "</p>"
                s1 = s1 & "<p id=txt2" & dr("id").ToString & " class=txt_s></p>"
            Else
                dr1.Read()
                sIco = ""
                If IsDBNull(dr1("ICONA")) = False Then
                    sIco = "<img class=img src=images\" & dr1("ICONA") & ">" 'CONTIENE L'IMMAGINE
                End If
                s1 = s1 & "<div id=img" & dr("id").ToString & " class=it_img>" & sIco & "</div>"

                'txt -> CONTENITORE PER 2 IMMAGINI E 3 TESTI (SUBITEM) => INNERHTML=IMG+TXT+widthSTYLE=NOME ELEMENTO+float LEFT o RIGHT
                s1 = s1 & "<div id=txt" & dr("id").ToString & " class=it_txt>"
                s2 = ""
                If IsDBNull(dr("txt")) = False Then s2 = dr("txt")
                s1 = s1 & "<p id=txt" & dr("id").ToString & " class=txt >" & s2 & "</p>"
                s2 = "---"
                s1 = s1 & "<p id=txt2" & dr("id").ToString & " class=txt_s >" & s2 & "</p>"
            End If
            'CHIUDE DIV TXT
            s1 = s1 & "</div>"
            '-------------------

            'CHIUDE DIV ELEMENTO PRINCIPALE
            s1 = s1 & "</div>"

            ' Closes the anchor opened for a link row after the item's div.
            If dr("cmd") = -2 Then
                'CHUIDE A (HTML)
                s1 = s1 & "</a>"
            End If

            'OGGETTI DISCESI => LI METTE UGUALI A QUELLI DELLA LISTA PER SUBITEMS
            'CREA CMD
            s2 = ""
            ' Each child row becomes a span with id cmd followed by the child id. It gets class
            ' hdn2 under a popup parent and cmd_txt otherwise. Its content is a link for -2, plain
            ' text for -1, and otherwise an optional small style icon followed by the text.
            cmd2 = New OleDb.OleDbCommand("SELECT * FROM struct WHERE idp=" & dr("id").ToString & " ORDER BY ord", myCN)
            dr2 = cmd2.ExecuteReader
            If dr2.HasRows Then
                While dr2.Read()
                    'DIV COMANDO OGGETTO-FIGLIO
                    If isClickAttivo Then
                        s2 = s2 & "<span id=cmd" & dr2("id").ToString & " class=hdn2 onclick=hide_wz() >"
                    Else
                        s2 = s2 & "<span id=cmd" & dr2("id").ToString & " class=cmd_txt onclick=hide_wz() >"
                    End If

                    'CONTENUTO DIV
                    Select Case dr2("cmd")
                        Case -2 'LINK:
                            s2 = s2 & "<a target=_blank href=" & dr2("url") & ">"
                            s2 = s2 & dr2("txt")
                            s2 = s2 & "</a>"
                        Case -1 'SOLO TXT
                            s2 = s2 & dr2("txt")
                        Case Else
                            'IMG ASSOCIATA...
                            sIco = ""
                            If IsDBNull(dr2("sty")) = False Then
                                ' A sty of 0 or null means no icon, so no lookup is made.
                                If dr2("sty") <> 0 Then
                                    sIco = mEnvironment.GetFieldValue("SELECT obj_sty.*, img.img AS ICONA FROM (obj_sty INNER JOIN img ON obj_sty.img=img.id) WHERE obj_sty.id=" & dr2("sty").ToString, "ICONA", mEnvironment.cnMain)
                                End If
                            End If
                            If sIco.Length > 0 Then
                                s2 = s2 & "<img class=img_s src=images\" & sIco & ">"
                            End If
                            s2 = s2 & dr2("txt")
                    End Select

                    '-----------------------------------------
                    s2 = s2 & "</span>"
                End While
            End If
            dr2.Close()
            cmd2.Dispose()

            If s1.Length > 0 Then
                'CONSIDERA I COMANDI OGGETTI-FIGLI DELL'ELEMENTO APPENA TRATTATO
                If isClickAttivo Then
                    ' Children of a popup item go into one hidden div. Other items get a visible
                    ' block with separate image and text parts.
                    s1 = s1 & "<div id=cmds" & dr("id").ToString & " class=hdn >" & s2 & "</div>"
                Else
                    s1 = s1 & "<div id=cmds" & dr("id").ToString & " class='cmds ok'>"
                    '----------------------------------------------------
                    s1 = s1 & "<div id=cmds_img" & dr("id").ToString & " class=cmds_img ></div>"
                    s1 = s1 & "<div id=cmds_txt" & dr("id").ToString & " class=cmds_txt >" & s2 & "</div>"
                    s1 = s1 & "</div>"
                End If
            End If

            ' dr1 stays open through the whole iteration and is closed only here, after the child
            ' rows are done.
            dr1.Close()
            cmd1.Dispose()
        End While

        dr.Close()
        cmd.Dispose()

        'AGGIORNA ELEMENT INNER HTML
        If Not IsNothing(hhc) Then hhc.InnerHtml = s1

        PB3.Visible = False '----------------
        Return s1
    End Function
    ''' <summary>
    ''' Updates one rendered element in place without rebuilding the page. The id is sName plus the
    ''' row id, for example "txt" and 15 give "txt15", matching the ids WB_RefreshContentElement
    ''' writes. For "cmd", an optional small icon goes before the value. For "img", an empty value
    ''' clears the element, subitem 0 sets the main image, and other subitems leave it unchanged.
    ''' </summary>
    Private Sub WB_RefreshElement(ByVal sName As String, ByVal id As Long, ByVal sValue As String, ByVal sImg As String, ByVal wb As WebBrowser, Optional ByVal subitem As Integer = 0)
        Dim d As HtmlDocument = wb.Document
        If IsNothing(d) Then
            Exit Sub
        End If

        'ELEMENT CONTENT
        Dim hh As HtmlElement = d.GetElementById(sName & id.ToString)
        If IsNothing(hh) Then
            Exit Sub
        End If

        Select Case sName
            Case "txt", "txt2" 'DEVO CAMBIARE SOLO IL TESTO
                hh.InnerHtml = sValue
            Case "cmd"
                If sImg = "" Then
                    hh.InnerHtml = sValue
                Else
                    hh.InnerHtml = "<img Class=img_s src=images\" & sImg & ">" & sValue
                End If
            Case "img"
                If sValue = "" Then
                    'LO SVUOTO
                    hh.InnerHtml = ""
                Else
                    If subitem = 0 Then
                        'IMMAGINE PRINCIPALE (LIST VIEW)
                        hh.InnerHtml = "<img class=img src=images\" & sValue & ">"
                    Else
                        'IMMAGINE DI UN SUBITEM
                    End If
                End If
        End Select
    End Sub

#End Region

#Region "EVENTI"
    Private Sub WB_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        ' Once a document has loaded, the path and content of n1 are filled straight into it from
        ' the database. This needs n1 to be set.
        WB_RefreshContentElement(n1.Name, n1.Text, sender)
    End Sub

    Private Sub fMyWeb_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The Loaded flag makes only the first Shown start the timer.
        If Loaded = False Then
            tmr.Start()
        End If
    End Sub
    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        ' The timer is stopped first so that this setup runs once, after the form is already
        ' visible.
        tmr.Stop()
        Loaded = True
        sp1.Visible = True
        ' Selecting the first root node, when there is one, gives the form a current page on open.
        If trw1.Nodes.Count > 0 Then trw1.SelectedNode = trw1.Nodes(0)
        trw1.Focus()

        mnuEdit.DropDown = cmnu
    End Sub
    Private Sub fMyWeb2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Releases the form's own connection myCN when the form closes.
        mEnvironment.EraseConnection(myCN, False)
    End Sub
#End Region

End Class
