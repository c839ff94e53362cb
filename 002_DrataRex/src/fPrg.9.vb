Imports System.Data.OleDb

Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The menu database of the menu-type tree shown in trw2 (mMenu.Menu_CreateDB), opened by
    ''' trw1_AfterSelect and closed in FormClosing.
    ''' </summary>
    Private cnMenu As OleDbConnection

    ''' <summary>
    ''' struct.idh of a trw1 row whose entries form a menu-type tree. Its first view2=1 child row
    ''' describes the entries: maxi slots; sbr/tblr/nbr/offsetr the entry text; sb/offset/nb/mb/type
    ''' the byte holding the parent entry (0 = top level, above maxi = free slot).
    ''' </summary>
    Private Const cMENU_IDH As String = "[menu]"
    ''' <summary>Entries below this index are the fixed top-level menus: no grid, no copy, no delete.</summary>
    Private Const cMENU_FIRST As Integer = 5
    Private Const cMENU_FREE As String = "255"

    ''' <summary>The list of values offered by EditData; the chosen item goes back through txtAUX.</summary>
    Private cmnuEditValue As New ContextMenuStrip

#Region "Grid"
    ''' <summary>
    ''' Fills g with the data rows (view2&gt;1) under struct row id for element ix of that row.
    ''' view2=3 (cViewLSW) gives a list: one row per parameter, or maxi rows for a repeated one,
    ''' labels in column 0 and values in column 1. view2=2 (cViewGRD) gives a table: one column per
    ''' parameter and one row per element 1..maxi. Each value cell's Tag holds id:, ix:, ixp:,
    ''' type:, tbl: and value: (the raw value of Prg_GetValue); a repeated parameter uses its own
    ''' index as ix and the node's index as ixp.
    ''' </summary>
    Private Sub LoadData(id As Long, ix As Integer, cn As OleDbConnection, g As mClasses.cGRD, buf As List(Of Byte))
        g.Enabled = False
        g.Rows.Clear()
        g.Columns.Clear()

        Dim nView As Integer = GetDataView(id, cn)
        g.Tag = nView.ToString
        ' Without data rows the grid is hidden and the panel's background shows.
        g.Visible = nView > cViewTRW2
        If Not g.Visible Then
            g.Enabled = True
            Exit Sub
        End If

        g.Columns.Add("c0", "")
        g.Columns(0).DefaultCellStyle.BackColor = g.ColumnHeadersDefaultCellStyle.BackColor
        If nView = cViewLSW Then g.Columns.Add("c1", "")
        g.ColumnHeadersVisible = nView <> cViewLSW

        Dim cmd As New OleDbCommand("SELECT * FROM struct WHERE idp=? AND view2>1 AND del=0 AND adv<=? ORDER BY ord", cn)
        cmd.Parameters.AddWithValue("@idp", id)
        cmd.Parameters.AddWithValue("@adv", myCfgPrg.prg_adv)
        Dim d As OleDbDataReader = cmd.ExecuteReader
        While d.Read
            Dim m As Integer = 0
            If Not IsDBNull(d("maxi")) Then m = d("maxi")
            If nView = cViewLSW Then
                If m = 0 Then
                    FillCell(g, g.Rows.Add(GetItemLabel(0, d, buf)), 1, d, ix, 0, cn, buf)
                Else
                    For i As Integer = 1 To m
                        FillCell(g, g.Rows.Add(GetItemLabel(i, d, buf)), 1, d, i, ix, cn, buf)
                    Next
                End If
            Else
                Dim c As Integer = g.Columns.Add("c" & d("id").ToString, GetItemLabel(0, d, buf))
                For i As Integer = 1 To Math.Max(m, 1)
                    If g.Rows.Count < i Then g.Rows.Add()
                    If m = 0 Then
                        FillCell(g, i - 1, c, d, ix, 0, cn, buf)
                    Else
                        FillCell(g, i - 1, c, d, i, ix, cn, buf)
                    End If
                Next
            End If
        End While
        d.Close()
        cmd.Dispose()

        If nView <> cViewLSW Then
            ' Row labels come from the node's own row (its text, or the element name at sbr). A row
            ' whose value cells are all gray is hidden in print (PDF_DrawGrd).
            cmd = New OleDbCommand("SELECT * FROM struct WHERE id=?", cn)
            cmd.Parameters.AddWithValue("@id", id)
            d = cmd.ExecuteReader
            Dim bRow As Boolean = d.Read
            For r As Integer = 0 To g.Rows.Count - 1
                If bRow Then g.Rows(r).Cells(0).Value = GetItemLabel(r + 1, d, buf)
                Dim bGray As Boolean = True
                For c As Integer = 1 To g.Columns.Count - 1
                    If g.Rows(r).Cells(c).Style.ForeColor <> SystemColors.GrayText Then bGray = False
                Next
                If bGray Then g.Rows(r).DefaultCellStyle.ForeColor = SystemColors.GrayText
            Next
            d.Close()
            cmd.Dispose()
        End If

        For Each col As DataGridViewColumn In g.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Next
        If nView = cViewLSW Then g.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        g.Enabled = True
        If g.Rows.Count > 0 And g.Columns.Count > 1 Then g.CurrentCell = g.Rows(0).Cells(1)
    End Sub

    ''' <summary>
    ''' Reads one value from buf for the struct row d and shows it in cell (r, c) with its Tag.
    ''' Type 5 is formatted with the Tag of the cell type2 (at least 1) rows up in a list, or
    ''' columns to the left in a table. A tblcalc2 rule that holds grays the cell.
    ''' </summary>
    Private Sub FillCell(g As DataGridView, r As Integer, c As Integer, d As OleDbDataReader, ix As Integer, ixp As Integer, cn As OleDbConnection, buf As List(Of Byte))
        Dim v As String
        ' Fields with no bytes of their own are computed from tblcalc, as tmrSaveData writes them.
        If (d("nb") = 0 Or d("mb") = 0) AndAlso Not IsDBNull(d("tblcalc")) AndAlso d("tblcalc") > 0 Then
            v = Prg_GetValueCalc(Math.Max(ix, 1), d("tblcalc"), cn, buf)
        Else
            v = Prg_GetValue(ix, ixp, d, cn, buf)
        End If

        Dim s As String = ""
        SetParameter(s, cID, d("id").ToString)
        SetParameter(s, cIX, ix.ToString)
        SetParameter(s, cIXP, ixp.ToString)
        SetParameter(s, cSTRUCT_TYPE, d("type").ToString)
        SetParameter(s, cSTRUCT_TBL, d("tbl").ToString)
        SetParameter(s, cVALUE, v)

        With g.Rows(r).Cells(c)
            .Tag = s
            .Value = Prg_GetFormattedValue(v, GetObjDataTag(g, r, c, d), buf, d, cn)
            .Style.ForeColor = Color.Empty
            If Not IsDBNull(d("tblcalc2")) AndAlso d("tblcalc2") > 1 Then
                If CheckCalcValue(Math.Max(ix, 1), d("tblcalc2"), cn, buf) Then .Style.ForeColor = SystemColors.GrayText
            End If
            If d("adv") > 0 Then .Style.ForeColor = AdvColor
        End With
    End Sub

    ''' <summary>The Tag of the cell a type-5 cell depends on, or "".</summary>
    Private Function GetObjDataTag(g As DataGridView, r As Integer, c As Integer, d As OleDbDataReader) As String
        If d("type") <> 5 Then Return ""
        Dim n As Integer = 1
        If Not IsDBNull(d("type2")) AndAlso d("type2") > 0 Then n = d("type2")
        If Val(g.Tag) = cViewLSW Then
            If r - n >= 0 Then Return CStr(g.Rows(r - n).Cells(1).Tag)
        ElseIf c - n >= 1 Then
            Return CStr(g.Rows(r).Cells(c - n).Tag)
        End If
        Return ""
    End Function

    ''' <summary>Reads cell (r, c) again from its struct row and the program.</summary>
    Private Sub RefreshCell(r As Integer, c As Integer, buf As List(Of Byte))
        Dim sTag As String = CStr(grd.Rows(r).Cells(c).Tag)
        If GetParameter(sTag, cID) = "" Then Exit Sub
        Dim cmd As New OleDbCommand("SELECT * FROM struct WHERE id=?", myCN)
        cmd.Parameters.AddWithValue("@id", Val(GetParameter(sTag, cID)))
        Dim d As OleDbDataReader = cmd.ExecuteReader
        If d.Read Then FillCell(grd, r, c, d, Val(GetParameter(sTag, cIX)), Val(GetParameter(sTag, cIXP)), myCN, buf)
        d.Close()
        cmd.Dispose()
    End Sub

    ''' <summary>Refreshes every value cell of grid row row (struct idh "refresh:grd").</summary>
    Private Sub RefreshRow(row As Integer, cn As OleDbConnection, buf As List(Of Byte))
        If row < 0 Or row >= grd.Rows.Count Then Exit Sub
        For c As Integer = 1 To grd.Columns.Count - 1
            RefreshCell(row, c, buf)
        Next
    End Sub

    ''' <summary>
    ''' After a type-4 cell (the object) changed in a list, re-formats the type-5 cells below it
    ''' whose type2 points back at it.
    ''' </summary>
    Private Sub RefreshObjData_AsList(row As Integer, col As Integer, buf As List(Of Byte))
        For r As Integer = row + 1 To grd.Rows.Count - 1
            If IsObjDataOf(CStr(grd.Rows(r).Cells(1).Tag), r - row) Then RefreshCell(r, 1, buf)
        Next
    End Sub

    ''' <summary>The same in a table: the type-5 cells to the right in the same row.</summary>
    Private Sub RefreshObjData_AsGrid(row As Integer, col As Integer, buf As List(Of Byte))
        For c As Integer = col + 1 To grd.Columns.Count - 1
            If IsObjDataOf(CStr(grd.Rows(row).Cells(c).Tag), c - col) Then RefreshCell(row, c, buf)
        Next
    End Sub

    ''' <summary>True when the cell tagged sTag is of type 5 and depends on the cell n steps back.</summary>
    Private Function IsObjDataOf(sTag As String, n As Integer) As Boolean
        If Val(GetParameter(sTag, cSTRUCT_TYPE)) <> 5 Then Return False
        Dim t2 As Long = Val(GetValueP("SELECT type2 FROM struct WHERE id=?", "type2", Val(GetParameter(sTag, cID))))
        Return Math.Max(t2, 1) = n
    End Function

    ''' <summary>GetFieldValue with the values of the ? marks given as parameters.</summary>
    Private Function GetValueP(sSQL As String, fld As String, ParamArray values() As Object) As String
        Dim sRes As String = ""
        Dim cmd As New OleDbCommand(sSQL, myCN)
        For Each v As Object In values
            cmd.Parameters.AddWithValue("?", v)
        Next
        Dim d As OleDbDataReader = cmd.ExecuteReader
        If d.Read Then
            If Not IsDBNull(d(fld)) Then sRes = CStr(d(fld))
        End If
        d.Close()
        cmd.Dispose()
        Return sRes
    End Function

    ''' <summary>
    ''' Edits cell (row, col) by its type: flags (2, 7) toggle; table values (3, 4) and indexes (5)
    ''' are picked from a menu at the cell; colours (type 1, tbl 14) from the colour dialog; the rest
    ''' is typed. The new value goes to txtAUX (Tag = value, Text = shown text), whose TextChanged
    ''' starts tmrSaveData, which writes it into the program.
    ''' </summary>
    Private Sub EditData(row As Integer, col As Integer)
        If Not grd.Enabled Or row < 0 Or col < 1 Then Exit Sub
        If row >= grd.Rows.Count Or col >= grd.Columns.Count Then Exit Sub
        Dim sTag As String = CStr(grd.Rows(row).Cells(col).Tag)
        If GetParameter(sTag, cID) = "" Then Exit Sub

        EditCellRow = row
        EditCellColumn = col
        Dim nType As Integer = Val(GetParameter(sTag, cSTRUCT_TYPE))
        Dim nTbl As Integer = Val(GetParameter(sTag, cSTRUCT_TBL))
        Dim sValue As String = GetParameter(sTag, cVALUE)

        Dim cmd As New OleDbCommand("SELECT * FROM struct WHERE id=?", myCN)
        cmd.Parameters.AddWithValue("@id", Val(GetParameter(sTag, cID)))
        Dim d As OleDbDataReader = cmd.ExecuteReader
        If Not d.Read Then
            d.Close()
            cmd.Dispose()
            Exit Sub
        End If

        Dim aValues As New List(Of Long)
        Dim sObjData As String = ""
        Select Case nType
            Case 2, 7
                ' Off and on as Prg_SetValue reads them, and as the grid shows them.
                Dim sOff As String = cUNCHK, sOn As String = Chr(cAsc_Chk)
                Dim sOffTxt As String = sOff, sOnTxt As String = sOn
                If nType = 2 Then
                    Select Case nTbl
                        Case 1 : sOff = "8" : sOn = "4"
                        Case 4 : sOff = cHIGH : sOn = cLOW
                        Case 5 : sOff = cOR : sOn = cAND
                        Case 6 : sOff = cMIN : sOn = cSEC
                        Case 8 : sOff = cNC : sOn = cNO
                        Case 9 : sOff = cTCP : sOn = cUDP
                        Case 7 : sOffTxt = "0" : sOnTxt = "1"
                        Case 3 : sOnTxt = "T"
                    End Select
                    If nTbl <> 7 And nTbl <> 3 Then sOffTxt = sOff : sOnTxt = sOn
                End If
                If sValue = sOnTxt Then
                    CommitEdit(sOff, sOffTxt)
                Else
                    CommitEdit(sOn, sOnTxt)
                End If

            Case 3, 4
                ' Every value of the table: single entries, computed ranges (type 8, maxi values)
                ' and containers (rip values), from map on.
                Dim cmdT As New OleDbCommand("SELECT * FROM tbl WHERE idp=? AND del=0 ORDER BY ord, map", myCN)
                cmdT.Parameters.AddWithValue("@idp", nTbl)
                Dim t As OleDbDataReader = cmdT.ExecuteReader
                While t.Read
                    Dim n As Integer = 1
                    If t("type") = 8 Then
                        n = t("maxi")
                    ElseIf t("rip") > 0 Then
                        n = t("rip")
                    End If
                    For k As Integer = 0 To n - 1
                        If Not aValues.Contains(t("map") + k) Then aValues.Add(t("map") + k)
                    Next
                End While
                t.Close()
                cmdT.Dispose()
                If aValues.Count = 0 Then EditDataText(row, col, sValue, nTbl, d)

            Case 5
                ' The indexes 1..maxi of the object chosen in the cell this one depends on.
                sObjData = GetObjDataTag(grd, row, col, d)
                Dim nMax As Integer = Val(GetValueP("SELECT maxi FROM tbl WHERE del=0 AND idp=? AND map=?", "maxi",
                                                    Val(GetParameter(sObjData, cSTRUCT_TBL)), Val(GetParameter(sObjData, cVALUE))))
                For k As Integer = 1 To nMax
                    aValues.Add(k)
                Next
                If aValues.Count = 0 Then EditDataText(row, col, sValue, nTbl, d)

            Case 1
                If nTbl = 14 Then
                    If sValue <> "" Then CD.Color = GetColor(sValue)
                    If CD.ShowDialog(Me) = DialogResult.OK Then CommitEdit(GetColorAsHex2(CD.Color), GetColorAsHex2(CD.Color))
                Else
                    EditDataText(row, col, sValue, nTbl, d)
                End If

            Case Else
                EditDataText(row, col, sValue, nTbl, d)
        End Select

        If aValues.Count > 0 Then
            cmnuEditValue.Items.Clear()
            cmnuEditValue.Font = grd.Font
            For Each v As Long In aValues
                Dim mi As New ToolStripMenuItem(Prg_GetFormattedValue(v.ToString, sObjData, myComm.Prg, d, myCN))
                mi.Tag = v.ToString
                mi.Checked = (v.ToString = sValue)
                AddHandler mi.Click, AddressOf cmnuEditValue_Click
                cmnuEditValue.Items.Add(mi)
            Next
            Dim rc As Rectangle = grd.GetCellDisplayRectangle(col, row, False)
            cmnuEditValue.Show(grd, rc.Left, rc.Bottom)
        End If

        d.Close()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Asks for a typed value. Numbers (tbl 2, 3, 8, 13) must fit the field's bytes, dotted values
    ''' (tbl 7, 12) are bytes, digits (tbl 4, 5, 6) are digits; text is cut to maxl or nb
    ''' characters. Hidden fields (tbl 1, 3, 5) start empty. An empty answer cancels.
    ''' </summary>
    Private Sub EditDataText(row As Integer, col As Integer, sValue As String, nTbl As Integer, d As OleDbDataReader)
        Dim sCaption As String = CStr(grd.Rows(row).Cells(0).Value)
        If Val(grd.Tag) <> cViewLSW Then sCaption = grd.Columns(col).HeaderText & " - " & sCaption
        Dim nb As Integer = d("nb")
        Dim bNum As Boolean = (d("type") <> 1) Or nTbl = 2 Or nTbl = 3 Or nTbl = 8 Or nTbl = 13
        ' Text fields are read padded with spaces to nb.
        Dim sDef As String = RTrim(sValue)
        If d("type") = 1 And (nTbl = 1 Or nTbl = 3 Or nTbl = 5) Then sDef = ""

        Dim s As String = Trim(InputBox(sCaption, myCfg.SoftwareName, sDef))
        If s = "" Or s = RTrim(sValue) Then Exit Sub

        Dim bOk As Boolean = True
        If bNum Then
            bOk = IsNumeric(s) AndAlso Val(s) >= 0 AndAlso Val(s) < 256 ^ Math.Max(Math.Min(nb, 4), 1) AndAlso Val(s) = Int(Val(s))
        ElseIf d("type") = 1 And (nTbl = 7 Or nTbl = 12) Then
            For Each p As String In s.Split("."c)
                If Not (IsNumeric(p) AndAlso Val(p) >= 0 AndAlso Val(p) <= 255) Then bOk = False
            Next
        ElseIf d("type") = 1 And (nTbl = 4 Or nTbl = 5 Or nTbl = 6) Then
            bOk = IsNumeric(s) AndAlso Not s.Contains(".") AndAlso Not s.Contains("-")
            If bOk And s.Length > nb * 2 Then s = Strings.Left(s, nb * 2)
        Else
            Dim nMax As Integer = nb
            If Not IsDBNull(d("maxl")) AndAlso d("maxl") > 0 Then nMax = Math.Min(nb, d("maxl"))
            If nMax > 0 And s.Length > nMax Then s = Strings.Left(s, nMax)
        End If
        If Not bOk Then
            Beep()
            Exit Sub
        End If
        If bNum Then s = CLng(Val(s)).ToString
        CommitEdit(s, s)
    End Sub

    Private Sub cmnuEditValue_Click(sender As Object, e As EventArgs)
        CommitEdit(CStr(sender.Tag), sender.Text)
    End Sub

    ''' <summary>Hands the new value to tmrSaveData through txtAUX: Tag first, then Text.</summary>
    Private Sub CommitEdit(sValue As String, sText As String)
        If EditCellRow < 0 Or EditCellColumn < 0 Then Exit Sub
        If sText = "" Then sText = cUNCHK
        txtAUX.Tag = sValue
        txtAUX.Text = sText
    End Sub
#End Region

#Region "Menu tree"
    ''' <summary>
    ''' For a trw1 node whose struct row has idh "[menu]", returns the id of its first view2=1 child
    ''' row, which describes the menu entries; "" for any other node (structure mode).
    ''' </summary>
    Private Function IsMenuTree(nd As TreeNode, cn As OleDbConnection) As String
        Dim id As Long = Val(GetParameter(CStr(nd.Tag), cID))
        Dim sRes As String = ""
        Dim cmd As New OleDbCommand("SELECT idh FROM struct WHERE id=?", cn)
        cmd.Parameters.AddWithValue("@id", id)
        Dim d As OleDbDataReader = cmd.ExecuteReader
        Dim bMenu As Boolean = False
        If d.Read Then
            If Not IsDBNull(d("idh")) Then bMenu = (LCase(Trim(d("idh"))) = cMENU_IDH)
        End If
        d.Close()
        If bMenu Then
            cmd = New OleDbCommand("SELECT id FROM struct WHERE idp=? AND view2=1 AND del=0 ORDER BY ord", cn)
            cmd.Parameters.AddWithValue("@idp", id)
            d = cmd.ExecuteReader
            If d.Read Then sRes = d("id").ToString
            d.Close()
        End If
        cmd.Dispose()
        Return sRes
    End Function

    ''' <summary>Opens the struct row describing the menu idMenu (0: the one shown in trw2).</summary>
    Private Function MenuRow(idMenu As Long, cn As OleDbConnection, ByRef cmd As OleDbCommand) As OleDbDataReader
        If idMenu = 0 Then idMenu = Val(CStr(trw2.Tag))
        cmd = New OleDbCommand("SELECT * FROM struct WHERE id=?", cn)
        cmd.Parameters.AddWithValue("@id", idMenu)
        Dim d As OleDbDataReader = cmd.ExecuteReader
        If d.Read Then Return d
        d.Close()
        cmd.Dispose()
        Return Nothing
    End Function

    ''' <summary>
    ''' The parent entry of entry ix (0 = top level), or -1 for a free slot. The fixed entries
    ''' below cMENU_FIRST are always top level.
    ''' </summary>
    Private Function MenuParent(ix As Integer, d As OleDbDataReader, cn As OleDbConnection, buf As List(Of Byte)) As Integer
        If ix < cMENU_FIRST Then Return 0
        Dim p As Integer = Val(Prg_GetValue(ix, 0, d, cn, buf))
        If p > d("maxi") Or p = ix Then Return -1
        Return p
    End Function

    Private Function MenuNodeTag(ix As Integer) As String
        Dim s As String = ""
        SetParameter(s, cID, CStr(trw2.Tag))
        SetParameter(s, cIX, ix.ToString)
        Return s
    End Function

    ''' <summary>Rebuilds the menu table of cnM from the entries of the menu in trw2.Tag.</summary>
    Private Sub DB_LoadAllMenu(buf As List(Of Byte), cn As OleDbConnection, cnM As OleDbConnection)
        If cnM Is Nothing Then Exit Sub
        Dim cmdM As New OleDbCommand("DELETE FROM menu", cnM)
        cmdM.ExecuteNonQuery()
        Dim cmd As OleDbCommand = Nothing
        Dim d As OleDbDataReader = MenuRow(0, cn, cmd)
        If d Is Nothing Then Exit Sub
        cmdM.CommandText = "INSERT INTO menu (id, idp, txt) VALUES (?, ?, ?)"
        For ix As Integer = 1 To d("maxi")
            Dim p As Integer = MenuParent(ix, d, cn, buf)
            If p < 0 Then Continue For
            cmdM.Parameters.Clear()
            cmdM.Parameters.AddWithValue("@id", ix)
            cmdM.Parameters.AddWithValue("@idp", p)
            cmdM.Parameters.AddWithValue("@txt", TRW_GetNodeText(ix, buf, cn, 0, 0))
            cmdM.ExecuteNonQuery()
        Next
        cmdM.Dispose()
        d.Close()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Builds trw from the menu table: node Name = entry index, Tag = id: (the menu row) and ix:
    ''' (the entry). Entries not reachable from the top level are left out.
    ''' </summary>
    Private Sub TRW_LoadAll(trw As TreeView, cnM As OleDbConnection)
        trw.Nodes.Clear()
        If cnM Is Nothing Then Exit Sub
        Dim dt As New DataTable
        Dim cmd As New OleDbCommand("SELECT id, idp, txt FROM menu ORDER BY id", cnM)
        dt.Load(cmd.ExecuteReader)
        cmd.Dispose()
        TRW_AddChildren(trw.Nodes, 0, dt)
    End Sub

    Private Sub TRW_AddChildren(nodes As TreeNodeCollection, idp As Integer, dt As DataTable)
        For Each r As DataRow In dt.Select("idp=" & idp.ToString, "id")
            Dim n As TreeNode = nodes.Add(r("id").ToString, CStr(r("txt")))
            n.Tag = MenuNodeTag(r("id"))
            TRW_AddChildren(n.Nodes, r("id"), dt)
        Next
    End Sub

    ''' <summary>
    ''' Label of menu entry ix: its index and text (GetItemLabel on the menu row idMenu, 0 = the one
    ''' in trw2), cut to maxLen characters when maxLen &gt; 0.
    ''' </summary>
    Private Function TRW_GetNodeText(ix As Integer, buf As List(Of Byte), cn As OleDbConnection, idMenu As Long, maxLen As Integer) As String
        Dim cmd As OleDbCommand = Nothing
        Dim d As OleDbDataReader = MenuRow(idMenu, cn, cmd)
        If d Is Nothing Then Return ix.ToString
        Dim s As String = GetItemLabel(ix, d, buf)
        d.Close()
        cmd.Dispose()
        If maxLen > 0 And s.Length > maxLen Then s = Strings.Left(s, maxLen)
        Return s
    End Function

    ''' <summary>
    ''' Takes the first free entry slot, makes it a child of nd in the program (parent byte and a
    ''' default text) and in cnM, adds its node and returns it; Nothing when no slot is free.
    ''' </summary>
    Private Function TRW_AddNode(nd As TreeNode, buf As List(Of Byte), cn As OleDbConnection, cnM As OleDbConnection) As TreeNode
        If cnM Is Nothing Then Return Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim d As OleDbDataReader = MenuRow(0, cn, cmd)
        If d Is Nothing Then Return Nothing
        Dim ix As Integer = 0
        For i As Integer = cMENU_FIRST To d("maxi")
            If MenuParent(i, d, cn, buf) < 0 Then
                ix = i
                Exit For
            End If
        Next
        If ix > 0 Then
            Prg_SetValue(Val(nd.Name).ToString, ix, 0, d, cn, buf)
            If Not IsDBNull(d("sbr")) AndAlso d("sbr") > 0 Then
                Prg_SetObjTxt(CStr(d("txt")) & " " & ix.ToString, ix, d("tblr"), d("nbr"), d("sbr"), d("offsetr"), buf)
            End If
        End If
        d.Close()
        cmd.Dispose()
        If ix = 0 Then
            Beep()
            Return Nothing
        End If

        Dim n As TreeNode = nd.Nodes.Add(ix.ToString, TRW_GetNodeText(ix, buf, cn, 0, 0))
        n.Tag = MenuNodeTag(ix)
        Dim cmdM As New OleDbCommand("INSERT INTO menu (id, idp, txt) VALUES (?, ?, ?)", cnM)
        cmdM.Parameters.AddWithValue("@id", ix)
        cmdM.Parameters.AddWithValue("@idp", Val(nd.Name))
        cmdM.Parameters.AddWithValue("@txt", n.Text)
        cmdM.ExecuteNonQuery()
        cmdM.Dispose()
        SomethingToSave = True
        Return n
    End Function

    ''' <summary>
    ''' Deletes entry nd and its sub-entries: their slots are freed in the program this window edits
    ''' (myComm.Prg; buf is the caller's copy of it), their rows leave cnM and the node leaves the
    ''' tree. The fixed top-level entries stay.
    ''' </summary>
    Private Sub TRW_DelNode(nd As TreeNode, buf() As Byte, cnM As OleDbConnection)
        If cnM Is Nothing Or Val(nd.Name) < cMENU_FIRST Then Exit Sub
        Dim lst As New List(Of TreeNode)
        TRW_CollectNodes(nd, lst)
        Dim cmd As OleDbCommand = Nothing
        Dim d As OleDbDataReader = MenuRow(0, myCN, cmd)
        If d Is Nothing Then Exit Sub
        Dim cmdM As New OleDbCommand("DELETE FROM menu WHERE id=?", cnM)
        For Each n As TreeNode In lst
            Prg_SetValue(cMENU_FREE, Val(n.Name), 0, d, myCN, myComm.Prg)
            cmdM.Parameters.Clear()
            cmdM.Parameters.AddWithValue("@id", Val(n.Name))
            cmdM.ExecuteNonQuery()
        Next
        cmdM.Dispose()
        d.Close()
        cmd.Dispose()
        nd.Remove()
        SomethingToSave = True
    End Sub

    Private Sub TRW_CollectNodes(nd As TreeNode, lst As List(Of TreeNode))
        lst.Add(nd)
        For Each n As TreeNode In nd.Nodes
            TRW_CollectNodes(n, lst)
        Next
    End Sub

    ''' <summary>
    ''' Pastes entry sName onto entry nd: the structd fields with copia&lt;&gt;0 of the menu are
    ''' copied from one slot to the other (not the parent byte), then the node, its menu row and
    ''' the grid are refreshed.
    ''' </summary>
    Private Sub TRW_CopyNode(sName As String, nd As TreeNode, buf As List(Of Byte), cn As OleDbConnection, cnM As OleDbConnection)
        Dim ixFrom As Integer = Val(sName)
        Dim ixTo As Integer = Val(nd.Name)
        If ixFrom < cMENU_FIRST Or ixTo < cMENU_FIRST Or ixFrom = ixTo Then Exit Sub
        CopySlot(Val(CStr(trw2.Tag)), ixFrom - 1, ixTo - 1, buf, cn)
        nd.Text = TRW_GetNodeText(ixTo, buf, cn, 0, 0)
        If Not cnM Is Nothing Then
            Dim cmdM As New OleDbCommand("UPDATE menu SET txt=? WHERE id=?", cnM)
            cmdM.Parameters.AddWithValue("@txt", nd.Text)
            cmdM.Parameters.AddWithValue("@id", ixTo)
            cmdM.ExecuteNonQuery()
            cmdM.Dispose()
        End If
        If nd Is trw2.SelectedNode Then LoadData(Val(CStr(trw2.Tag)), ixTo, cn, grd, buf)
        SomethingToSave = True
    End Sub

    ''' <summary>
    ''' Copies the structd fields (copia&lt;&gt;0) of idp from 0-based slot a to slot b, with the
    ''' slot arithmetic of cmnuPaste_Click.
    ''' </summary>
    Private Sub CopySlot(idp As Long, a As Integer, b As Integer, buf As List(Of Byte), cn As OleDbConnection, Optional src As List(Of Byte) = Nothing)
        If src Is Nothing Then src = buf
        Dim cmd As New OleDbCommand("SELECT * FROM structd WHERE copia<>0 AND idp=?", cn)
        cmd.Parameters.AddWithValue("@idp", idp)
        Dim rd As OleDbDataReader = cmd.ExecuteReader
        While rd.Read
            Dim nRep As Integer = Math.Max(CInt(rd("nrip")), 1)
            For k As Integer = 0 To nRep - 1
                Dim sA As Long = rd("sb") + a * rd("offset") + k * rd("offsetrip")
                Dim sB As Long = rd("sb") + b * rd("offset") + k * rd("offsetrip")
                Select Case rd("offset2")
                    Case 1
                        sA += a \ 8
                        sB += b \ 8
                    Case 2
                        sA += a Mod 8
                        sB += b Mod 8
                End Select
                For n As Integer = 0 To rd("nb") - 1
                    If rd("mb") = -1 Then
                        Dim bit As Integer = 0
                        If src(sA + n) And 2 ^ (a Mod 8) Then bit = 1
                        buf(sB + n) = (buf(sB + n) And Not (2 ^ (b Mod 8))) Or (bit * 2 ^ (b Mod 8))
                    Else
                        buf(sB + n) = (buf(sB + n) And Not rd("mb")) Or (src(sA + n) And rd("mb"))
                    End If
                Next
            Next
        End While
        rd.Close()
        cmd.Dispose()
    End Sub
#End Region

#Region "Link"
    ''' <summary>
    ''' Sends (42) or asks for (43) the blocks of the node selected in trw: one block per structd
    ''' row with rip&lt;&gt;0 of the node's struct id, each built by GetBlock for the node's index and
    ''' numbered n of t.
    ''' </summary>
    Private Sub SendCommandBlockParameter(nCmd As Integer, trw As mClasses.cTRW, sText As String)
        If Not myComm.IsRunning Then Exit Sub
        If trw.SelectedNode Is Nothing Then Exit Sub
        Dim id As Long = Val(GetParameter(CStr(trw.SelectedNode.Tag), cID))
        Dim ix As Integer = Val(GetParameter(CStr(trw.SelectedNode.Tag), cIX))

        Dim cmd As New OleDbCommand("SELECT count(*) AS tot FROM structd WHERE rip<>0 AND idp=?", myCN)
        cmd.Parameters.AddWithValue("@idp", id)
        Dim t As Integer = CInt(cmd.ExecuteScalar())
        cmd.CommandText = "SELECT * FROM structd WHERE rip<>0 AND idp=?"
        Dim rd As OleDbDataReader = cmd.ExecuteReader
        Dim n As Integer = 0
        While rd.Read
            n += 1
            Dim blk As List(Of Byte) = GetBlock(nCmd, ix, t, n, rd, myComm.Prg)
            If Not blk Is Nothing Then myComm.SetCommand(nCmd, blk, sText)
        End While
        rd.Close()
        cmd.Dispose()
    End Sub

    ''' <summary>Sends (42) or asks for (43) the one parameter of the current grid cell.</summary>
    Private Sub SendCommandSingleParameter(nCmd As Integer, sText As String)
        If Not myComm.IsRunning Then Exit Sub
        If grd.CurrentCell Is Nothing Then Exit Sub
        Dim sTag As String = CStr(grd.CurrentCell.Tag)
        If GetParameter(sTag, cID) = "" Then Exit Sub
        Dim cmd As New OleDbCommand("SELECT * FROM struct WHERE id=?", myCN)
        cmd.Parameters.AddWithValue("@id", Val(GetParameter(sTag, cID)))
        Dim d As OleDbDataReader = cmd.ExecuteReader
        If d.Read Then
            Dim blk As List(Of Byte) = GetBlockSingleParameter(nCmd, Val(GetParameter(sTag, cIX)), Val(GetParameter(sTag, cIXP)), d, myComm.Prg)
            If Not blk Is Nothing Then myComm.SetCommand(nCmd, blk, sText)
        End If
        d.Close()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Starts the link with the panel. sAddress is "host[:port]" (fPnl's GoNET passes impianti.ip);
    ''' empty means the panel's own address in the program, or the serial port of _cfgcomm when one
    ''' is set. The connection is made by BGWConnect so the window stays responsive.
    ''' </summary>
    Public Sub StartComm(sAddress As String)
        If myComm.IsRunning Or BGWConnect.IsBusy Then Exit Sub
        StartConnectionAddress = Trim(sAddress)
        btnStart.Enabled = False
        mnuStart.Enabled = False
        BGWConnect.RunWorkerAsync()
    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click, mnuStart.Click
        StartComm(StartConnectionAddress)
    End Sub

    Private Sub BGWConnect_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWConnect.DoWork
        If StartConnectionAddress.Length > 0 Then
            Dim sIP As String = ResolveIP(StartConnectionAddress)
            If sIP.Length = 0 Then Exit Sub
            Dim p As Integer = sIP.LastIndexOf(":")
            Dim nPort As Integer = 0
            ' Without a port in the address, NetConnect takes the program's own (Prg_Tcp).
            If StartConnectionAddress.Contains(":") Then nPort = Val(sIP.Substring(p + 1))
            myComm.NetConnect(sIP.Remove(p), nPort, False, myComm.Prg(0), "")
        Else
            Dim c As New mCfg.tCfgComm
            Get_CfgComm(myCfg.DirSys, c)
            If c.COM > 0 Then
                myComm.COMConnect(c.COM, myComm.Prg(0), "")
            Else
                myComm.NetConnect("", 0, False, myComm.Prg(0), "")
            End If
        End If
    End Sub

    Private Sub BGWConnect_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWConnect.RunWorkerCompleted
        ' BGW follows the link while it runs (FormClosing waits for it); a failed connection still
        ' gets its log lines written.
        If Not BGW.IsBusy Then BGW.RunWorkerAsync()
        CmdMenuHandler()
    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click, mnuStop.Click
        ' BGW sees the link end, writes its last lines and resets the status and the menus.
        If myComm.IsRunning Then myComm.StopComm()
    End Sub

    ''' <summary>
    ''' The link monitor: writes what cComm2 queues (log lines, and events in their category's
    ''' colours) to the log pane and hands each log id to the part of the window it concerns, until
    ''' the link ends or the worker is cancelled.
    ''' </summary>
    Private Sub BGW_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGW.DoWork
        Dim bRunning As Boolean
        Dim bBusy As Boolean = myComm.ExecutingCommand
        Do
            ' Read before the queues, so what the link queued as it ended is still written.
            bRunning = myComm.IsRunning
            Threading.Thread.Sleep(100)
            ' The tool items follow the end of a command too, when no line comes with it.
            If bBusy <> myComm.ExecutingCommand Then
                bBusy = Not bBusy
                Invoke(New MethodInvoker(AddressOf CmdMenuHandler))
            End If
            Dim l As cLogs.tLog3
            While myLogs.Items.TryDequeue(l)
                Dim s As String = l.DateTime.ToString("HH:mm:ss") & " " & l.Text & " " & l.Note
                Invoke(New MethodInvoker(Sub() RTB_WriteLog(s.Trim)))
                Select Case l.ID
                    Case 47, 48, 49, 50 : RefreshStato()
                    Case 53 : RefreshAnalogicValue()
                    Case 54, 56
                        SomethingToSave = True
                        RefreshNode()
                    Case 55 : OpenMemory()
                    Case 45 : AskForFwVersion()
                End Select
                ' The tool items follow the link's state after every line.
                Invoke(New MethodInvoker(AddressOf CmdMenuHandler))
            End While
            Dim ev As cEvents.tEvent
            While myEvents.Items.TryDequeue(ev)
                Dim c As tColor = aColors(0)
                If ev.DataDB.Cat > 0 And ev.DataDB.Cat < aColors.Count Then c = aColors(ev.DataDB.Cat)
                Dim s As String = ev.SenderDate & " " & ev.SenderTime & " " & ev.Text & " " & ev.Info
                Invoke(New MethodInvoker(Sub() RTB_WriteLog(s.Trim, c.backcolor, c.forecolor)))
            End While
        Loop While bRunning And Not BGW.CancellationPending
        Invoke(New MethodInvoker(Sub()
                                     ResetStato()
                                     CmdMenuHandler()
                                 End Sub))
    End Sub
#End Region

#Region "View and entries"
    ''' <summary>
    ''' Resets the selected trw2 entry to its factory default: its copia fields come from the same
    ''' slot of DirSys\<model>.prg, the file fPrg_Load pads a short program from.
    ''' </summary>
    Private Sub cmnuTrw2Reset_Click(sender As Object, e As EventArgs) Handles cmnuTrw2Reset.Click
        If IsNothing(trw2.SelectedNode) Then Exit Sub
        Dim sFilePrg As String = IO.Path.Combine(myCfg.DirSys, myComm.Prg(0).ToString & ".prg")
        If Not IO.File.Exists(sFilePrg) Then Exit Sub
        Dim n2 As TreeNode = trw2.SelectedNode
        Dim ix As Integer = Val(GetParameter(n2.Tag, "ix:")) - 1
        CopySlot(Val(GetParameter(n2.Tag, "id:")), ix, ix, myComm.Prg, myCN, New List(Of Byte)(IO.File.ReadAllBytes(sFilePrg)))
        SomethingToSave = True
        LoadData(Val(GetParameter(n2.Tag, "id:")), ix + 1, myCN, grd, myComm.Prg)
        RefreshNode2(n2, myCN, myComm.Prg)
    End Sub

    ''' <summary>Shows (1) or hides (0) the advanced parameters: trw1 is built again with the new level.</summary>
    Private Sub AdvView(sender As Object, e As EventArgs) Handles btnAdvPlus.Click, btnAdvMinus.Click, mnuAdvPlus.Click, mnuAdvMinus.Click
        myCfgPrg.prg_adv = If(sender Is btnAdvPlus Or sender Is mnuAdvPlus, 1, 0)
        mnuAdvPlus.Visible = (myCfgPrg.prg_adv = 0)
        mnuAdvMinus.Visible = (myCfgPrg.prg_adv = 1)
        btnAdvPlus.Visible = (myCfgPrg.prg_adv = 0) And (myCpy <> "OBRINIX")
        btnAdvMinus.Visible = (myCfgPrg.prg_adv = 1) And (myCpy <> "OBRINIX")
        trw1.Nodes.Clear()
        LoadNodes(Nothing, trw1, myCN, myComm.Prg)
        trw1.SelectedNode = trw1.Nodes(0).FirstNode
    End Sub

    ''' <summary>The setting read at the next opening (_cfgprg.prg_adv).</summary>
    Private Sub mnuAdvOpen_Click(sender As Object, e As EventArgs) Handles mnuAdvOpen.Click
        Dim c As New tCfgPrg
        Get_CfgPrg(myCfg.DirSys, c, myCpy)
        c.prg_adv = Math.Abs(Val(mnuAdvOpen.Checked))
        Set_CfgPrg(myCfg.DirSys, c)
    End Sub

    ''' <summary>Only the programmed items (cdir_all 0) or all of them (1) in the object lists and the field-devices pane.</summary>
    Private Sub mnuViewOnlyProgrammedItems_Click(sender As Object, e As EventArgs) Handles mnuViewOnlyProgrammedItems.Click
        myCfgPrg.cdir_all = If(mnuViewOnlyProgrammedItems.Checked, 0, 1)
        Set_CfgPrg(myCfg.DirSys, myCfgPrg)
        LoadCdirPanels()
        ShowRadioDevices()
        RefreshStato()
    End Sub

    Private Sub chk_Click(sender As Object, e As EventArgs) Handles chk.Click, unchk.Click
        For Each it As ListViewItem In lsw.Items
            it.Checked = sender Is chk
        Next
    End Sub

    Private Sub mnuUpdateFW_Click(sender As Object, e As EventArgs) Handles mnuUpdateFW.Click
        Dim f As New fFW2
        f.myCaller = myComm
        f.ShowDialog()
        CmdMenuHandler()
    End Sub

    ''' <summary>
    ''' Registers this panel with the cloud service: the request fCfgCloud makes for the PC, with the
    ''' panel's address (Prg_Ip:Prg_Tcp,Prg_Tcp2) in a5 where the PC sends 0.0.0.0:0,0. The answer,
    ''' or the error, is shown.
    ''' </summary>
    Private Sub mnuCloudReg_Click(sender As Object, e As EventArgs) Handles mnuCloudReg.Click
        Get_CfgCloud(myCfg.DirSys, myCfgCloud)
        Dim cfgs As String = myComm.Prg_Ip & ":" & myComm.Prg_Tcp.ToString & "," & myComm.Prg_Tcp2.ToString
        cfgs = Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(cfgs))
        Dim URL As String = String.Concat(myCfgCloud.RegisterServiceURL, "?a1=" & myCfgCloud.devicemac, "&a2=" & mMessenger.cManufactorCode, "&a3=0", "&a4=0", "&a5=" + cfgs)
        Try
            Using wc As New System.Net.WebClient
                MsgBox(wc.DownloadString(URL), MsgBoxStyle.Information, myCfg.SoftwareName)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, myCfg.SoftwareName)
        End Try
    End Sub
#End Region

End Class
