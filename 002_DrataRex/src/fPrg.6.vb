' Event handlers of the main program form that tie two tree views, a data grid, view menus and
' list panels to a shared program byte buffer (myComm.Prg) and its database connection myCN.
' Selecting a node in trw1 rebuilds trw2, and selecting in trw2 loads grd through LoadData.
' trw2.Tag picks the mode for every trw2 handler: non-empty means a menu tree backed by cnMenu,
' empty means plain nodes whose Tag strings carry "id:" and "ix:" values. n2 remembers the last
' trw2 node for highlighting and paste refresh, and sNodeTagToCopy carries the copy source from
' Copy to Paste.
Imports System.IO
Imports System.Data.OleDb

Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds trw2 for the chosen trw1 node. If trw2 ends up with nodes, the grid is filled
    ''' through trw2's own selection. Otherwise the second tree panel is hidden and the grid loads
    ''' directly from this node's id with index 0.
    ''' </summary>
    Private Sub trw1_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) _
        Handles trw1.AfterSelect

        Cursor = Cursors.WaitCursor

        ' Both trees stay suspended for the whole rebuild and are resumed at the end in reverse
        ' order.
        trw1.SuspendLayout()
        trw2.SuspendLayout()

        If Not e.Node.IsExpanded And e.Node.Nodes.Count > 0 Then _
            e.Node.Expand()

        ' Show the node path.
        lblPath.Text = e.Node.FullPath

        ' Show nodes in light gray.
        e.Node.BackColor = SystemColors.ControlLight

        n1 = e.Node

        ' Processes pending messages so the path label and gray highlight repaint before the slow
        ' load begins.
        Application.DoEvents()

        trw2.Nodes.Clear()
        ' IsMenuTree's string is kept in trw2.Tag; later handlers compare it with "" to choose
        ' menu mode or plain-node mode.
        trw2.Tag = IsMenuTree(e.Node, myCN)
        If trw2.Tag <> "" Then
            '// CREATE MENU DB
            Dim myCnMenuString As String = mMenu.Menu_CreateDB(myComm.ID, myCfg)
            ' The order matters: the menu database is created and opened, then filled from the
            ' program bytes, and only then read back into trw2.
            OpenConnection(myCnMenuString, cnMenu)

            '// LOAD MENU FROM PRG 
            DB_LoadAllMenu(myComm.Prg, myCN, cnMenu)

            '// LOAD MENU FROM DB
            TRW_LoadAll(trw2, cnMenu)
        Else
            LoadNodes(e.Node, trw2, myCN, myComm.Prg)
        End If

        If trw2.Nodes.Count > 0 Then
            ' Integer division puts the splitter at a third of the form width, for example 900
            ' becomes 300.
            spPRG.SplitterDistance = Me.Width \ 3
            sp1.Panel2Collapsed = False
            ' The new first node differs from the cleared selection, so setting it raises
            ' trw2_AfterSelect, and that handler loads the grid.
            trw2.SelectedNode = trw2.Nodes.Item(0)
        Else
            sp1.Panel2Collapsed = True
            sp2.Panel2Collapsed = True
            Dim sID As String = GetParameter(e.Node.Tag, "id:")
            LoadData(CLng(sID), 0, myCN, grd, myComm.Prg)
        End If

        TRW2_SetMenu1()

        trw2.ResumeLayout()
        trw1.ResumeLayout()

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Resets the previous trw2 node to the tree's background before the new one is grayed, so only
    ''' one trw2 node stays highlighted.
    ''' </summary>
    Private Sub trw2_BeforeSelect(sender As Object, e As System.Windows.Forms.TreeViewCancelEventArgs) _
        Handles trw2.BeforeSelect

        If Not IsNothing(n2) Then n2.BackColor = trw2.BackColor

    End Sub

    ''' <summary>
    ''' Loads the grid for a trw2 node, taking the id and index from the menu tag and node name in
    ''' menu mode, or from the node's Tag otherwise.
    ''' </summary>
    Private Sub trw2_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) _
        Handles trw2.AfterSelect

        Cursor = Cursors.WaitCursor

        trw2.SuspendLayout()

        If e.Node.Nodes.Count > 0 Then e.Node.Expand()

        ' Show the node path.
        lblPath.Text = trw1.SelectedNode.FullPath & trw1.PathSeparator & e.Node.FullPath

        ' Show nodes in light gray.
        e.Node.BackColor = SystemColors.ControlLight

        n2 = e.Node

        Application.DoEvents()

        sp2.Panel2Collapsed = True

        Dim sID As String
        Dim sIX As String

        If trw2.Tag <> "" Then
            sID = trw2.Tag
            sIX = e.Node.Name
            ' Val gives 0 for non-numeric names, so names like "3" or "abc" clear the grid and
            ' return, while "12" loads index 12.
            If Val(sIX) < 5 Then
                grd.Rows.Clear()
                grd.Columns.Clear()
                Cursor = Cursors.Default
                Return
            End If
        Else
            ' In plain mode both values come from key-value pairs in the node Tag, for example
            ' "id:" and "ix:".
            sID = GetParameter(e.Node.Tag, "id:")
            sIX = GetParameter(e.Node.Tag, "ix:")
        End If

        LoadData(Val(sID), Val(sIX), myCN, grd, myComm.Prg)

        TRW2_SetMenu1()

        trw2.ResumeLayout()

        Cursor = Cursors.Default

    End Sub

    Private Sub trw2_GotFocus(sender As Object, e As System.EventArgs) Handles trw2.GotFocus

        TRW2_SetMenu1()

    End Sub

    ''' <summary>
    ''' Column 0 is skipped, so only data columns refresh the list view through LoadData_Lsw.
    ''' </summary>
    Private Sub grd_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) _
        Handles grd.CellEnter
        ' Visualizza lo ctrl LSW per il campo MEMOindirizzo o TABellaID
        If grd.Enabled = False Then Exit Sub
        If e.ColumnIndex = 0 Then Exit Sub

        LoadData_Lsw()

    End Sub

    ''' <summary>
    ''' Custom painting for cells whose Tag holds type 1 and tbl 14 with a non-empty value. It draws
    ''' the background, the border, a colored 16-pixel swatch and the text. Setting e.Handled stops
    ''' the default painting.
    ''' </summary>
    Private Sub grd_CellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) _
        Handles grd.CellPainting
        If grd.Enabled = False Then Exit Sub
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        Dim sType As String = GetParameter(grd.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, "type:")
        If Val(sType) <> 1 Then Exit Sub
        sType = GetParameter(grd.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, "tbl:")
        If Val(sType) <> 14 Then Exit Sub
        Dim sValue As String = GetParameter(grd.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, "value:")
        If sValue = "" Then Exit Sub
        Dim c As Color = GetColor(sValue)
        ' The rectangle is moved one pixel up and left so the fill and outline cover the cell's
        ' grid line.
        Dim r As Rectangle = New Rectangle(e.CellBounds.X - 1, e.CellBounds.Y - 1, e.CellBounds.Width, e.CellBounds.Height)
        Dim b As SolidBrush = New SolidBrush(e.CellStyle.BackColor)
        ' The current cell is filled with the system highlight color instead of its style's back
        ' color.
        If grd.CurrentCell.RowIndex = e.RowIndex And grd.CurrentCell.ColumnIndex = e.ColumnIndex Then b = New SolidBrush(SystemColors.Highlight)
        e.Graphics.FillRectangle(b, r)
        b.Dispose()
        Dim p As Pen = New Pen(grd.GridColor)
        e.Graphics.DrawRectangle(p, r)
        p.Dispose()
        ' The swatch sits 18 pixels in from the right edge, 16 wide and inset top and bottom; a
        ' cell at X=100 with width 80 gets a swatch from 162 to 178.
        r = New Rectangle(e.CellBounds.X + e.CellBounds.Width - 18, e.CellBounds.Y + 1, 16, e.CellBounds.Height - 3)
        b = New SolidBrush(c)
        e.Graphics.FillRectangle(b, r)
        b.Dispose()
        b = New SolidBrush(e.CellStyle.ForeColor)
        Dim s As SizeF = e.Graphics.MeasureString(sValue, e.CellStyle.Font, e.CellBounds.Width)
        ' The text is centered vertically: a 22-pixel cell with 14-pixel text gets an offset of
        ' (22-14)\2 = 4.
        e.Graphics.DrawString(sValue, e.CellStyle.Font, b, e.CellBounds.X + 1, e.CellBounds.Y + CLng(e.CellBounds.Height - s.Height) \ 2, StringFormat.GenericDefault)
        b.Dispose()
        e.Handled = True
    End Sub

    Private Sub grd_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) _
        Handles grd.KeyDown

        If e.KeyCode <> Keys.F2 Then Exit Sub

        EditData(grd.CurrentCell.RowIndex, grd.CurrentCell.ColumnIndex)

    End Sub

    ''' <summary>
    ''' Column 0 cells and cells styled like column headers behave as labels, so they are removed
    ''' from any selection. Errors are ignored by On Error Resume Next.
    ''' </summary>
    Private Sub grd_SelectionChanged(sender As Object, e As System.EventArgs) _
        Handles grd.SelectionChanged

        On Error Resume Next

        If grd.Enabled = False Then
            Exit Sub
        ElseIf grd.SelectedCells.Count = 0 Then
            Exit Sub
        Else
            For i = 0 To grd.SelectedCells.Count - 1
                If grd.SelectedCells(i).ColumnIndex = 0 _
                    Or grd.SelectedCells(i).Style Is grd.ColumnHeadersDefaultCellStyle Then
                    grd.SelectedCells(i).Selected = False
                End If
            Next
        End If
        Err.Clear()

    End Sub

    ''' <summary>
    ''' The same rule is applied to the current cell, which may be Nothing while the grid is
    ''' rebuilt.
    ''' </summary>
    Private Sub grd_CurrentCellChanged(sender As Object, e As System.EventArgs) Handles grd.CurrentCellChanged
        If grd.CurrentCell Is Nothing Then Exit Sub

        If grd.CurrentCell.ColumnIndex = 0 Then grd.CurrentCell.Selected = False
        If grd.CurrentCell.Style Is grd.ColumnHeadersDefaultCellStyle Then grd.CurrentCell.Selected = False
    End Sub

    Private Sub grd_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) _
        Handles grd.CellDoubleClick

        '// GRID EDIT
        EditData(e.RowIndex, e.ColumnIndex)

    End Sub

    Private Sub grd_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles grd.KeyPress
        If Asc(e.KeyChar) <> 13 Then Exit Sub
        EditData(grd.CurrentCell.RowIndex, grd.CurrentCell.ColumnIndex)
    End Sub

    Private Sub mnuViewPrg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuViewPrg.Click

        ' Changing the tab raises tbsMain_Selected, which also calls CmdMenuHandler.
        tbsMain.SelectedTab = tabPRG

        CmdMenuHandler()

    End Sub

    Private Sub mnuViewCdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuViewCdir.Click

        tbsMain.SelectedTab = tabCDIR

        CmdMenuHandler()

    End Sub

    Private Sub tbsMain_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) _
        Handles tbsMain.Selected

        ' The two view items are kept mutually exclusive, following whichever tab is active.
        mnuViewPrg.Checked = tbsMain.SelectedTab Is tabPRG
        mnuViewCdir.Checked = Not mnuViewPrg.Checked

        CmdMenuHandler()

    End Sub


    ''' <summary>
    ''' Four CDIR panels sit in two nested splits: 1 and 2 in spcLeft, 3 and 4 in spcRight, both
    ''' inside spCDIR. Menu items toggle them and close buttons uncheck them. The resulting flags
    ''' are then saved to the configuration.
    ''' </summary>
    Private Sub ViewPanel(sender As Object, e As EventArgs) _
        Handles mnuViewCdir1.Click, mnuViewCdir2.Click, mnuViewCdir3.Click, mnuViewCdir4.Click, btnClose4.Click, _
        btnClose3.Click, btnClose2.Click, btnClose1.Click

        '// Close Panel
        If sender Is btnClose1 Then
            mnuViewCdir1.Checked = False
            ' If the right half is already collapsed, closing panel 1 re-checks panel 2 so the
            ' CDIR view is not left empty; the other close buttons apply the same rule to their
            ' sibling.
            If spCDIR.Panel2Collapsed And Not mnuViewCdir2.Checked Then mnuViewCdir2.Checked = True

        End If
        If sender Is btnClose2 Then
            mnuViewCdir2.Checked = False
            If spCDIR.Panel2Collapsed And Not mnuViewCdir1.Checked Then mnuViewCdir1.Checked = True
            myCfgPrg.cdir_p2 = 0
        End If
        If sender Is btnClose3 Then
            mnuViewCdir3.Checked = False
            If spCDIR.Panel1Collapsed And Not mnuViewCdir4.Checked Then mnuViewCdir4.Checked = True

        End If
        If sender Is btnClose4 Then
            mnuViewCdir4.Checked = False
            If spCDIR.Panel1Collapsed And Not mnuViewCdir3.Checked Then mnuViewCdir3.Checked = True
        End If

        ' First Panel 
        spCDIR.Panel1Collapsed = Not (mnuViewCdir1.Checked Or mnuViewCdir2.Checked)
        ' The inner panels are set only when their half of spCDIR is visible.
        If Not spCDIR.Panel1Collapsed Then
            spcLeft.Panel1Collapsed = Not mnuViewCdir1.Checked
            spcLeft.Panel2Collapsed = Not mnuViewCdir2.Checked
        End If
        '// Second Panel
        spCDIR.Panel2Collapsed = Not (mnuViewCdir3.Checked Or mnuViewCdir4.Checked)
        If Not spCDIR.Panel2Collapsed Then
            spcRight.Panel1Collapsed = Not mnuViewCdir3.Checked
            spcRight.Panel2Collapsed = Not mnuViewCdir4.Checked
        End If

        mnuEdit.Enabled = False
        tbsMain.SelectedTab = tabCDIR

        ' Math.Abs makes each flag non-negative, so a checked item is stored as 1 and an unchecked
        ' one as 0.
        myCfgPrg.cdir_p1 = Math.Abs(Val(mnuViewCdir1.Checked))
        myCfgPrg.cdir_p2 = Math.Abs(Val(mnuViewCdir2.Checked))
        myCfgPrg.cdir_p3 = Math.Abs(Val(mnuViewCdir3.Checked))
        myCfgPrg.cdir_p4 = Math.Abs(Val(mnuViewCdir4.Checked))
        ' The panel layout is written to disk with each change, under myCfg.DirSys.
        mCfg.Set_CfgPrg(myCfg.DirSys, myCfgPrg)

    End Sub

    ''' <summary>
    ''' Toggles the radio device panel, refreshes the device list when it opens, and saves the
    ''' choice as cdir_fd.
    ''' </summary>
    Private Sub ViewPanelFD(sender As Object, e As EventArgs) _
        Handles mnuViewFD.Click, btnCloseFD.Click

        If sender Is btnCloseFD Then mnuViewFD.Checked = False
        spRadio.Panel2Collapsed = Not mnuViewFD.Checked
        If mnuViewFD.Checked Then ShowRadioDevices()


        mnuEdit.Enabled = False
        tbsMain.SelectedTab = tabCDIR

        myCfgPrg.cdir_fd = Math.Abs(Val(mnuViewFD.Checked))
        Set_CfgPrg(myCfg.DirSys, myCfgPrg)

    End Sub

    ''' <summary>
    ''' Switches a list between Tile and Details, and the button image changes to show the view the
    ''' next click will give.
    ''' </summary>
    Private Sub ViewList(sender As Object, e As EventArgs) _
        Handles btnView1.Click, btnView2.Click, btnView3.Click, btnView4.Click
        Dim l As ListView = Nothing
        If sender Is btnView1 Then l = lsw1
        If sender Is btnView2 Then l = lsw2
        If sender Is btnView3 Then l = lsw3
        If sender Is btnView4 Then l = lsw4
        If l.View = View.Tile Then
            l.View = View.Details
            sender.image = My.Resources.ax16_viewicons
        Else
            l.View = View.Tile
            sender.image = My.Resources.ax16_viewdetails
        End If
    End Sub

    Private Sub ListKeyDown(sender As Object, e As KeyEventArgs) _
        Handles lsw1.KeyDown, lsw2.KeyDown, lsw3.KeyDown, lsw4.KeyDown
    End Sub

    ''' <summary>
    ''' For two-column lists, the first column takes half the width and the second the rest less 22
    ''' pixels; width 300 gives 150 and 128. Sizing errors are ignored.
    ''' </summary>
    Private Sub ListSizeChanged(sender As Object, e As EventArgs) _
        Handles lsw1.SizeChanged, lsw2.SizeChanged, lsw3.SizeChanged, lsw4.SizeChanged
        Dim l As ListView = Nothing
        If sender Is lsw1 Then l = lsw1
        If sender Is lsw2 Then l = lsw2
        If sender Is lsw3 Then l = lsw3
        If sender Is lsw4 Then l = lsw4
        If IsNothing(l) Then Exit Sub
        Try
            If l.Columns.Count = 2 Then
                l.Columns(0).Width = l.Width / 2
                l.Columns(1).Width = l.Width - l.Columns(0).Width - 22
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Empties the chosen list and its context menu, unchecks the menu items in the matching
    ''' drop-down button, and removes toolbar items not tagged "DONOTDELETE".
    ''' </summary>
    Private Sub DeleteAllObj(sender As Object, e As EventArgs) Handles btnObj2_Uncheck.Click, btnObj1_Uncheck.Click, _
        btnObj4_Uncheck.Click, btnObj3_Uncheck.Click
        Dim w As ToolStrip
        Dim b As ToolStripDropDownButton
        If sender Is btnObj1_Uncheck Then
            lsw1.Items.Clear()
            cmnuLsw1.Items.Clear()
            w = tlb1
            b = btnObj1
        ElseIf sender Is btnObj2_Uncheck Then
            lsw2.Items.Clear()
            cmnuLsw2.Items.Clear()
            w = tlb2
            b = btnObj2
        ElseIf sender Is btnObj3_Uncheck Then
            lsw3.Items.Clear()
            cmnuLsw3.Items.Clear()
            w = tlb3
            b = btnObj3
        ElseIf sender Is btnObj4_Uncheck Then
            lsw4.Items.Clear()
            cmnuLsw4.Items.Clear()
            w = tlb4
            b = btnObj4
        Else
            Exit Sub
        End If
        For Each o As Object In b.DropDownItems
            ' The type name check skips separators and other drop-down entries that have no
            ' Checked state.
            If o.GetType.Name.ToLower = "toolstripmenuitem" Then
                o.checked = False
            End If
        Next
        ' The loop runs backwards because disposing a ToolStrip item removes it from Items and
        ' shifts the later indices.
        For i = w.Items.Count - 1 To 0 Step -1
            If w.Items(i).Tag <> "DONOTDELETE" Then w.Items(i).Dispose()
        Next
    End Sub

    Private Sub mnuLog_CheckedChanged(sender As Object, e As EventArgs) Handles mnuLog.CheckedChanged
        spLog.Panel2Collapsed = Not mnuLog.Checked
    End Sub

    ''' <summary>
    ''' Writes the whole program buffer to myPrgFile and clears the pending-changes flag.
    ''' </summary>
    Private Sub SavePrg(sender As Object, e As EventArgs) Handles mnuSave.Click, btnSave.Click
        File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)
        SomethingToSave = False
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles btnMonitorClear.Click
        RTB.Text = ""
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles btnMonitorClose.Click
        mnuLog.Checked = False
        spLog.Panel2Collapsed = True
    End Sub

    ''' <summary>
    ''' Menu mode stores the node Name; plain mode stores the whole Tag string, which Paste parses
    ''' for "id:" and "ix:".
    ''' </summary>
    Private Sub cmnuCopy_Click(sender As Object, e As EventArgs) Handles cmnuTrw2Copy.Click
        If IsNothing(trw2.SelectedNode) Then Exit Sub
        If trw2.Tag <> "" Then
            sNodeTagToCopy = trw2.SelectedNode.Name
        Else
            sNodeTagToCopy = CType(trw2.SelectedNode.Tag, String)
        End If
        cmnuTrw2Paste.Enabled = True
    End Sub

    ''' <summary>
    ''' Pastes the copied node's values onto the selected node. Menu mode hands the work to
    ''' TRW_CopyNode. Plain mode copies byte ranges inside myComm.Prg, as described by structd rows
    ''' whose copia is set, from the source index to the target index.
    ''' </summary>
    Private Sub cmnuPaste_Click(sender As Object, e As EventArgs) Handles cmnuTrw2Paste.Click
        Dim nIdx As Integer
        Dim nIdx_p As Integer
        Dim sID_Copy As String
        If IsNothing(trw2.SelectedNode) Then Exit Sub
        If sNodeTagToCopy = trw2.SelectedNode.Tag Then Exit Sub
        If trw2.Tag <> "" Then
            TRW_CopyNode(sNodeTagToCopy, trw2.SelectedNode, myComm.Prg, myCN, cnMenu)
        Else
            ' Tag indexes are 1-based, so they are turned into 0-based offsets here.
            nIdx = GetParameter(sNodeTagToCopy, "ix:") - 1
            nIdx_p = GetParameter(trw2.SelectedNode.Tag, "ix:") - 1

            sID_Copy = GetParameter(sNodeTagToCopy, "id:")
            Dim cmm As New OleDbCommand("SELECT * from structd WHERE copia<>0 And idp=?", myCN)
            cmm.Parameters.AddWithValue("@idp", Val(sID_Copy))
            Dim rd As OleDbDataReader = cmm.ExecuteReader
            If rd.HasRows Then
                Dim s_p As Long
                Dim s As Long
                While rd.Read
                    If rd("nrip") = 0 Then
                        ' The address is the base sb plus the index times the per-index stride;
                        ' with sb=100, offset=4, source index 2 and target index 4, s_p=108 and
                        ' s=116.
                        s_p = rd("sb") + nIdx * rd("offset")
                        s = rd("sb") + nIdx_p * rd("offset")

                        ' offset2 mode 1 adds the byte holding a packed bit (index 10 adds 1);
                        ' mode 2 adds the index modulo 8.
                        Select Case rd("offset2")
                            Case 1
                                s_p += nIdx \ 8
                                s += nIdx_p \ 8
                            Case 2
                                s_p += nIdx Mod 8
                                s += nIdx_p Mod 8
                        End Select

                        For n As Object = 1 To rd("nb")
                            ' An mb of -1 means one bit per index: with a source index of 2 and a
                            ' target index of 4, bit value 4 is read from the source byte and
                            ' written to bit value 16 of the target byte.
                            If rd("mb") = -1 Then
                                Dim nb As Integer = 0
                                If myComm.Prg(s_p + n - 1) And 2 ^ (nIdx Mod 8) Then nb = 1
                                myComm.Prg(s + n - 1) = (myComm.Prg(s + n - 1) And Not (2 ^ (nIdx_p Mod 8))) Or (nb * 2 ^ (nIdx_p Mod 8))
                            Else
                                ' Only the bits set in mb are copied: with mb=&H0F, target &HA5
                                ' and source &H3C the result is &HA0 Or &H0C = &HAC.
                                myComm.Prg(s + n - 1) = (myComm.Prg(s + n - 1) And Not rd("mb")) Or (myComm.Prg(s_p + n - 1) And rd("mb"))
                            End If
                        Next
                    Else
                        ' When nrip is above zero the block repeats nrip times, and both addresses
                        ' move on by n times offsetrip for each repeat.
                        For n As Object = 0 To rd("nrip") - 1
                            s_p = rd("sb") + nIdx * rd("offset") + n * rd("offsetrip")
                            s = rd("sb") + nIdx_p * rd("offset") + n * rd("offsetrip")
                            Select Case rd("offset2")
                                Case 1
                                    s_p += nIdx \ 8
                                    s += nIdx_p \ 8
                                Case 2
                                    s_p += nIdx Mod 8
                                    s += nIdx_p Mod 8
                            End Select
                            For m As Object = 1 To rd("nb")
                                If rd("mb") = -1 Then
                                    Dim nb As Integer = 0
                                    If myComm.Prg(s_p + m - 1) And 2 ^ (nIdx Mod 8) Then nb = 1
                                    myComm.Prg(s + m - 1) = (myComm.Prg(s + m - 1) And Not (2 ^ (nIdx_p Mod 8))) Or (nb * 2 ^ (nIdx_p Mod 8))
                                Else
                                    myComm.Prg(s + m - 1) = (myComm.Prg(s + m - 1) And Not rd("mb")) _
                                        Or (myComm.Prg(s_p + m - 1) And rd("mb"))
                                End If
                            Next

                        Next

                    End If
                End While
            End If
            rd.Close()
            cmm.Dispose()

            ' After the copy, the grid and node n2 are reloaded from n2's Tag so they show the new
            ' bytes.
            Dim sID As String = GetParameter(n2.Tag, "id:")
            Dim sIX As Integer = GetParameter(n2.Tag, "ix:")
            LoadData(Val(sID), sIX, myCN, grd, myComm.Prg)
            RefreshNode2(n2, myCN, myComm.Prg)

        End If

    End Sub

    ''' <summary>
    ''' Adds a child under the selected node, then selects it, which raises trw2_AfterSelect for the
    ''' new node.
    ''' </summary>
    Private Sub cmnuNew_Click(sender As Object, e As EventArgs) Handles cmnuTrw2New.Click
        If IsNothing(trw2.SelectedNode) Then Exit Sub
        Dim nd As TreeNode = TRW_AddNode(trw2.SelectedNode, myComm.Prg, myCN, cnMenu)
        trw2.SelectedNode.Expand()
        trw2.SelectedNode = nd
    End Sub

    Private Sub cmnuDel_Click(sender As Object, e As EventArgs) Handles cmnuTrw2Del.Click
        If IsNothing(trw2.SelectedNode) Then Exit Sub
        ' Deletion works on the menu database cnMenu and an array of the program bytes.
        TRW_DelNode(trw2.SelectedNode, myComm.Prg.ToArray, cnMenu)
    End Sub

End Class
