' Fills the form's four object list views, toolbars and context menus from panel tables in cnMain
' and structure data in myCN, and fills a separate check list for the selected grid cell.
' LoadObjectFamily adds one group and one checkable menu item per panel object to a drop-down
' button. Each item's click goes through aMNU_Click to aMNUClick, which loads or removes the
' group's rows through LoadObjects or DeleteObjects, builds a pinned command button and matching
' context-menu entries from obj_cmd, and then saves the panel choice. The form-level arrays aMNU,
' aBTN, aCMD and aCMNU grow by ReDim Preserve, and the "button|object" name keys tie buttons,
' commands and separators together so they can be found again for removal.
Imports System.Data.OleDb

Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The code takes Items(0) as the target list name, whose last character picks the list set,
    ''' and Items(1) as the object code. For example, "btnObj3|X" selects lsw3, btnObj3, tlb3 and
    ''' cmnuLsw3.
    ''' </summary>
    Private Sub aMNUClick(sender As Object)
        Dim nFound As Integer
        Dim Items() As String = Nothing
        GetKeyWords(sender.name, Items, "")

        Dim myLSW As ListView
        Dim myBTN As ToolStripDropDownButton
        Dim myTLB As ToolStrip
        Dim myCMNU As ContextMenuStrip

        ' Any last character other than 2, 3 or 4, including a non-digit (Val gives 0), falls back
        ' to list set 1.
        Select Case Val(Strings.Right(Items(0), 1))
            Case 2
                myLSW = lsw2
                myBTN = btnObj2
                myTLB = tlb2
                myCMNU = cmnuLsw2
            Case 3
                myLSW = lsw3
                myBTN = btnObj3
                myTLB = tlb3
                myCMNU = cmnuLsw3
            Case 4
                myLSW = lsw4
                myBTN = btnObj4
                myTLB = tlb4
                myCMNU = cmnuLsw4
            Case Else
                myLSW = lsw1
                myBTN = btnObj1
                myTLB = tlb1
                myCMNU = cmnuLsw1
        End Select

        ' The menu items use CheckOnClick, so Checked already holds the new state when Click runs:
        ' true means load, false means remove.
        If sender.checked Then
            nFound = LoadObjects(Items(1), myLSW)
            ' If nothing was loaded, the item is unchecked again so the menu matches the empty
            ' group.
            If nFound = 0 Then
                sender.checked = False
            Else
                ' Picks the next free slot: when aBTN is Nothing the index is -1+1=0, and with 3
                ' buttons it is 3.
                nFound = -1
                If Not IsNothing(aBTN) Then nFound = aBTN.Length
                nFound += 1
                ReDim Preserve aBTN(nFound)
                aBTN(nFound) = New ToolStripDropDownButton
                ' This "button|object" key is what the removal branch looks up in the toolbar and
                ' compares with context-menu tags.
                aBTN(nFound).Name = myBTN.Name & "|" & Items(1)
                aBTN(nFound).Text = sender.text
                aBTN(nFound).ToolTipText = ""
                aBTN(nFound).AutoToolTip = False
                aBTN(nFound).Image = My.Resources.ax16_pin
                aBTN(nFound).DisplayStyle = ToolStripItemDisplayStyle.ImageAndText

                ' Reads the commands linked to this panel and object, in obj_ord order; obj_ord
                ' also numbers the PN labels further down.
                Dim myCmd As New OleDbCommand("SELECT obj_cmd.txt, obj_cmd.cmd, obj_cmd.obj_ord " &
                                      "FROM (pnl_cmd INNER JOIN obj_cmd ON pnl_cmd.cmd=obj_cmd.id) " &
                                      "WHERE pnl_cmd.pnl=? AND pnl_cmd.obj=? and ob=1 " &
                                      "ORDER BY obj_cmd.obj_ord", cnMain)
                myCmd.Parameters.AddWithValue("@pnl", myComm.Prg(0))
                myCmd.Parameters.AddWithValue("@obj", Items(1))
                Dim myRd As OleDbDataReader = myCmd.ExecuteReader
                Dim nCMD As Integer
                ' The button goes on the toolbar only when at least one command exists.
                If myRd.HasRows Then
                    myTLB.Items.Add(aBTN(nFound))
                    nCMD = -1
                    If Not IsNothing(aCMD) Then nCMD = aCMD.Length
                    ' A separator is added only when the menu already has entries. It carries the
                    ' same tag, so it is removed together with this object's items.
                    If myCMNU.Items.Count > 0 Then
                        Dim mySep As New ToolStripSeparator
                        mySep.Tag = myBTN.Name & "|" & Items(1)
                        myCMNU.Items.Add(mySep)
                    End If
                    Do While myRd.Read
                        nCMD += 1
                        ' aCMD and aCMNU share the index nCMD, so each toolbar command and its
                        ' context-menu twin sit at the same position.
                        ReDim Preserve aCMD(nCMD)
                        aCMD(nCMD) = New ToolStripMenuItem
                        aCMD(nCMD).Name = aBTN(nFound).Name & "|" & myRd("cmd").ToString
                        aCMD(nCMD).Text = myRd("txt")
                        AddHandler aCMD(nCMD).Click, AddressOf aCMD_Click
                        aBTN(nFound).DropDownItems.Add(aCMD(nCMD))
                        ' Commands can be used only while myComm is running.
                        aCMD(nCMD).Enabled = myComm.IsRunning

                        ReDim Preserve aCMNU(nCMD)
                        aCMNU(nCMD) = New ToolStripMenuItem
                        aCMNU(nCMD).Name = "cmnu" & aBTN(nFound).Name & "|" & myRd("cmd").ToString
                        aCMNU(nCMD).Text = myRd("txt")
                        ' For the PN object, the context-menu text is replaced by the panel
                        ' object's text at position obj_ord+1.
                        If Items(1) = GetObj(ClsObj.PN) Then
                            aCMNU(nCMD).Text = Prg_GetObjTxt2(GetObj(ClsObj.Panel), myRd("obj_ord") + 1, myComm.Prg, "obj")
                        End If
                        aCMNU(nCMD).Tag = myBTN.Name & "|" & Items(1)
                        AddHandler aCMNU(nCMD).Click, AddressOf aCMD_Click
                        myCMNU.Items.Add(aCMNU(nCMD))
                    Loop
                    ReDim Preserve aCMNU(nCMD)
                End If
                myRd.Close()
                myCmd.Dispose()
                ' While running, every row in the list gets its current state from the connection,
                ' not only the rows just added.
                If myComm.IsRunning Then
                    For Each it As ListViewItem In myLSW.Items
                        RefreshItem(it, myLSW.SmallImageList, myComm.Stato, myComm.Prg(0), cnMain)
                    Next
                End If
            End If
        Else
            ' Unchecked: this object's rows, its pinned button and every context entry tagged with
            ' its key are dropped.
            DeleteObjects(Items(1), myLSW)
            Try
                myTLB.Items(myBTN.Name & "|" & Items(1)).Dispose()
                ' The loop runs backwards because Dispose removes the entry from the collection
                ' and shifts the later indices.
                For i As Integer = myCMNU.Items.Count - 1 To 0 Step -1
                    If myCMNU.Items(i).Tag = myBTN.Name & "|" & Items(1) Then myCMNU.Items(i).Dispose()
                Next
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Saves the panel selection after each check change.
    ''' </summary>
    Private Sub aMNU_Click(sender As Object, e As EventArgs)
        aMNUClick(sender)
        SaveCdirPanels()
    End Sub
    ''' <summary>
    ''' Rebuilds btn's group list for lsw: it clears the list and adds a group and menu item for
    ''' each panel object with ob=1. New items go after the nMNU entries aMNU already holds, so
    ''' several buttons can share the array. Example: with 5 existing entries and 2 accepted rows,
    ''' indices 5 and 6 are created and only those are added to btn.
    ''' </summary>
    Private Sub LoadObjectFamily(ByRef btn As ToolStripDropDownButton, ByRef lsw As ListView)
        Dim nMNU As Integer = 0
        If Not IsNothing(aMNU) Then nMNU = aMNU.Length
        Dim j As Integer = -1
        Dim myKey As String = ""
        lsw.Groups.Clear()
        lsw.Items.Clear()

        Dim hgrp As ListViewGroup
        Dim mySQL As String = "SELECT pnl_obj.*, obj.txt, txt.txt AS singolare FROM (pnl_obj INNER JOIN (obj INNER JOIN txt ON obj.lng1=txt.id) ON pnl_obj.obj=obj.obj) "
        mySQL &= "WHERE pnl=? AND ob=1 ORDER BY obj.ord"
        Dim myCmd As New OleDbCommand(mySQL, cnMain)
        myCmd.Parameters.AddWithValue("@pnl", myComm.Prg(0))
        Dim myRd As OleDbDataReader = myCmd.ExecuteReader
        If myRd.HasRows Then
            Do While myRd.Read
                ' Objects other than PN are skipped unless myCN holds a struct row whose txt is
                ' "[cdir <obj> txt]".
                If myRd("obj") <> "PN" Then
                    myKey = GetFieldValue("SELECT txt FROM struct WHERE txt = '[cdir " & myRd("obj") & " txt]'", "txt", myCN)
                    If myKey.Length = 0 Then Continue Do
                End If
                ' The group key is the object code; LoadObjects and DeleteObjects find the group
                ' by this key.
                hgrp = lsw.Groups.Add(myRd("obj"), myRd("txt"))
                ' The tag "maxi|singolare" is read back by LoadObjects for numbering width and
                ' item labels.
                hgrp.Tag = myRd("maxi").ToString & "|" & myRd("singolare")

                j += 1
                ReDim Preserve aMNU(nMNU + j)
                aMNU(nMNU + j) = New ToolStripMenuItem
                aMNU(nMNU + j).Name = btn.Name & "|" & hgrp.Name
                aMNU(nMNU + j).Text = hgrp.Header
                aMNU(nMNU + j).CheckOnClick = True
                AddHandler aMNU(nMNU + j).Click, AddressOf aMNU_Click

            Loop
        End If
        myRd.Close()
        myCmd.Dispose()

        ' aMNU is still Nothing only when it was empty before and no row was accepted.
        If IsNothing(aMNU) Then Exit Sub
        For j = nMNU To aMNU.Length - 1
            btn.DropDownItems.Add(aMNU(j))
        Next
    End Sub
    ''' <summary>
    ''' Adds the rows for one object code to lsw under the group keyed by that code and returns how
    ''' many items were newly added. When this returns 0, aMNUClick unchecks the menu item.
    ''' </summary>
    Private Function LoadObjects(obj As String, lsw As ListView) As Integer
        Dim myObj As Integer = GetObjID(obj)
        Dim n As Integer = 0
        Dim Items() As String = Nothing
        Dim mIt As ListViewItem
        Dim hgrp As ListViewGroup

        Dim myKey As String = ""
        Dim myCmd, myCmd2 As OleDbCommand
        Dim myRd, myRd2 As OleDbDataReader
        Dim bisOK As Boolean = False
        ' bMostraTutti starts true only when cdir_all is 0; after that, the struct field tblcalc2
        ' being greater than zero decides whether rows are filtered through CheckCalcValue.
        Dim bMostraTutti As Boolean = myCfgPrg.cdir_all = 0
        Dim i As Object

        ' For object id 16, all panel objects with ob<0 and maxi>=0 are gathered into a single
        ' group.
        If myObj = 16 Then
            myKey = "SELECT pnl_obj.*, obj.txt FROM (pnl_obj INNER JOIN obj ON pnl_obj.obj=obj.obj) "
            myKey &= "WHERE pnl=? AND ob<0 AND maxi>=0 ORDER BY obj.ord"
            myCmd = New OleDbCommand(myKey, cnMain)
            myCmd.Parameters.AddWithValue("@pnl", myComm.Prg(0))
            myRd = myCmd.ExecuteReader
            If myRd.HasRows Then
                hgrp = lsw.Groups.Item(obj)
                If hgrp Is Nothing Then hgrp = lsw.Groups.Add(obj, GetTXT(ClsTXT.Allarmi, cnMain))
                Do While myRd.Read
                    bisOK = True
                    ' The struct lookup runs again for each row as long as the previous row's
                    ' tblcalc2 was positive. The first row without a positive value turns it off
                    ' for the rest of the loop.
                    If bMostraTutti Then
                        bMostraTutti = False
                        myCmd2 = New OleDbCommand("SELECT * FROM struct WHERE idH=?", myCN)
                        myCmd2.Parameters.AddWithValue("@idH", "[cdir " & myRd("obj") & " txt]")
                        myRd2 = myCmd2.ExecuteReader
                        If myRd2.HasRows Then
                            myRd2.Read()
                            If Not IsDBNull(myRd2("tblcalc2")) Then bMostraTutti = (myRd2("tblcalc2") > 0)
                        End If
                        If bMostraTutti Then
                            bisOK = Not CheckCalcValue(1, myRd2("tblcalc2"), myCN, myComm.Prg)
                        End If
                        myRd2.Close()
                        myCmd2.Dispose()
                    End If
                    If bisOK Then
                        ' maxi 0 gives one item keyed obj&"1"; otherwise maxi items are numbered,
                        ' e.g. maxi 3 gives keys obj1 to obj3 and texts "<txt> 1" to "<txt> 3".
                        If myRd("maxi") = 0 Then
                            mIt = lsw.Items.Add(myRd("obj") & "1", myRd("txt"), 0)
                            n += 1
                            mIt.ImageIndex = 0
                            If Not hgrp Is Nothing Then mIt.Group = hgrp
                            mIt.SubItems.Add(sNotConnected)
                        Else
                            For i = 1 To myRd("maxi")
                                mIt = lsw.Items.Add(myRd("obj") & i.ToString, myRd("txt") & " " & i.ToString, 0)
                                n += 1
                                mIt.ImageIndex = 0
                                If Not hgrp Is Nothing Then mIt.Group = hgrp
                                mIt.SubItems.Add(sNotConnected)
                            Next
                        End If
                    End If
                Loop
            End If
        Else
            myKey = "SELECT pnl_obj.*, obj.txt, txt.txt AS singolare FROM (pnl_obj INNER JOIN (obj INNER JOIN txt ON obj.lng1=txt.id) ON pnl_obj.obj=obj.obj) "
            myKey &= "WHERE pnl=? AND obj.obj=?"
            myCmd = New OleDbCommand(myKey, cnMain)
            myCmd.Parameters.AddWithValue("@pnl", myComm.Prg(0))
            myCmd.Parameters.AddWithValue("@obj", obj)
            myRd = myCmd.ExecuteReader
            If myRd.HasRows Then
                myRd.Read()
                hgrp = lsw.Groups.Item(obj)
                If hgrp Is Nothing Then
                    hgrp = lsw.Groups.Add(obj, myRd("txt"))
                    hgrp.Tag = myRd("maxi") + "|" + myRd("singolare")
                End If
                ' From here on the code uses Items(0) as the maxi text and Items(1) as the
                ' singular name.
                GetKeyWords(hgrp.Tag, Items, "")
            End If
            myRd.Close()
            myCmd.Dispose()

            myCmd = New OleDbCommand("SELECT * FROM struct WHERE idH=?", myCN)
            myCmd.Parameters.AddWithValue("@idH", "[cdir " & obj & " txt]")
            myRd = myCmd.ExecuteReader
            If myRd.HasRows Then
                myRd.Read()
                If bMostraTutti Then
                    bMostraTutti = False
                    If Not IsDBNull(myRd("tblcalc2")) Then bMostraTutti = (myRd("tblcalc2") > 0)
                End If
                Dim txt As String = ""
                For i = 1 To myRd("maxi")
                    bisOK = True
                    ' A single-instance object (maxi 1) other than id 11 uses the group header as
                    ' its label, and myKey stays as it was.
                    If Val(Items(0)) = 1 And myObj <> 11 Then
                        txt = hgrp.Header
                    Else
                        ' The padding width comes from the number of digits in maxi: maxi "12"
                        ' gives width 2, so i=3 becomes "03".
                        Dim Zero As String = StrDup(Items(0).Length, "0")
                        myKey = Strings.Right(Zero & i.ToString, Zero.Length)
                        txt = Prg_GetObjTxt(i, myRd("tbl"), myRd("nb"), myRd("sb"), myRd("offset"), myComm.Prg)
                        ' When no text is configured the label becomes "<singular> 03"; otherwise
                        ' it becomes "03 - <text>".
                        If txt = "" Then
                            txt = Items(1) & " " & myKey
                        Else
                            txt = myKey & " - " & txt
                        End If
                        ' Ids 9 and 24 are always filtered, and other objects only when
                        ' bMostraTutti is set. An instance is left out when CheckCalcValue returns
                        ' true.
                        If bMostraTutti Or myObj = 9 Or myObj = 24 Then
                            bisOK = Not CheckCalcValue(i, myRd("tblcalc2"), myCN, myComm.Prg)
                        End If
                    End If
                    If bisOK Then
                        If lsw.Items.ContainsKey(myKey) Then
                            lsw.Items(obj & i.ToString).Text = txt
                        Else
                            mIt = lsw.Items.Add(obj & i.ToString, txt, 0)
                            n += 1
                            mIt.ImageIndex = 0
                            If Not hgrp Is Nothing Then mIt.Group = hgrp
                            mIt.SubItems.Add(sNotConnected)
                        End If
                    End If
                Next
            End If
        End If
        ' Closes whichever reader and command the chosen branch opened last.
        myRd.Close()
        myCmd.Dispose()
        Return n
    End Function
    ''' <summary>
    ''' Drops the rows whose group is the one keyed by obj; the group itself stays in lsw.
    ''' </summary>
    Private Sub DeleteObjects(obj As String, lsw As ListView)
        For Each it In lsw.Items
            If it.group Is lsw.Groups.Item(obj) Then it.remove()
        Next
    End Sub
    ''' <summary>
    ''' Returns view2 of the first non-deleted struct row under idP with view2 above 1, lowest ord
    ''' first, or -1 when there is none.
    ''' </summary>
    Private Function GetDataView(idP As Long, cn As OleDbConnection) As Integer
        Dim n As Integer = -1
        Dim SQLString As String = "SELECT * FROM struct WHERE idp=? AND view2>" & 1 & " AND del=0 ORDER BY ord"
        Dim cmd As OleDbCommand = New OleDbCommand(SQLString, cn)
        cmd.Parameters.AddWithValue("@idp", idP)
        Dim rd As OleDbDataReader = cmd.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            n = rd("view2")
        End If
        rd.Close()
        cmd.Dispose()
        Return n
    End Function
    Private Sub LoadData_Lsw()
        ' Runs only when the current grid cell's tag has type List2.
        If CInt(Val(GetParameter(grd.Rows(grd.CurrentCell.RowIndex).Cells(grd.CurrentCell.ColumnIndex).Tag, "type:"))) <> ClsView.List2 Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Dim ix As Integer = 0
        If trw2.Nodes.Count > 0 Then
            ' The ix index comes from the selected tree node when the tree has nodes; otherwise it
            ' comes from the cell tag.
            ix = Val(GetParameter(trw2.SelectedNode.Tag, "ix:"))
        Else
            ix = Val(GetParameter(grd.Rows(grd.CurrentCell.RowIndex).Cells(grd.CurrentCell.ColumnIndex).Tag, "ix:"))
        End If
        lbl.Text = lbl.Tag & ": " & grd.Rows(grd.CurrentCell.RowIndex).Cells(grd.CurrentCell.ColumnIndex).Value

        lsw.Items.Clear()
        sp2.Panel2Collapsed = True
        Dim mItem As ListViewItem, j As Object
        Dim s As String = GetParameter(grd.Rows(grd.CurrentCell.RowIndex).Cells(grd.CurrentCell.ColumnIndex).Tag, "tbl:")
        Dim sMap As String = GetParameter(grd.Rows(grd.CurrentCell.RowIndex).Cells(grd.CurrentCell.ColumnIndex).Tag, "value:")
        Dim myCmd As New OleDbCommand("SELECT * FROM tbl WHERE idP=? AND map=?", myCN)
        myCmd.Parameters.AddWithValue("@idP", Val(s))
        myCmd.Parameters.AddWithValue("@map", Val(sMap))
        Dim myRd As OleDbDataReader = myCmd.ExecuteReader
        If myRd.HasRows Then
            myRd.Read()
            ' All four reference columns must be non-null, and only Multiplo or SP tables are
            ' listed; lsw.Tag records "MORE" or "ONE" for them.
            If Not (IsDBNull(myRd("maxi")) Or IsDBNull(myRd("nbr")) Or IsDBNull(myRd("sbr")) Or IsDBNull(myRd("offsetr"))) Then
                If myRd("type") = ClsTBL.Multiplo Or myRd("type") = ClsTBL.SP Then
                    If myRd("type") = ClsTBL.Multiplo Then lsw.Tag = "MORE" Else lsw.Tag = "ONE"
                    ' LoadingData stays true while items are checked from code, and is reset once
                    ' the loop ends.
                    LoadingData = True
                    For j = 1 To myRd("maxi")
                        ' The width equals the digit count of j itself, so no zeros are added: j=7
                        ' gives "7".
                        s = Strings.Right(StrDup(Len(j.ToString), "0") & j.ToString, Len(j.ToString))
                        s &= " - " & Prg_GetObjTxt(j, myRd("tblr"), myRd("nbr"), myRd("sbr"), myRd("offsetr"), myComm.Prg)
                        mItem = lsw.Items.Add(s)
                        ' An item is checked, and shown bold, when the stored value is Chr(164).
                        mItem.Checked = (Prg_GetValue(j, ix, myRd, myCN, myComm.Prg) = Chr(164))
                        If mItem.Checked Then mItem.Font = myCfgDrawing.FontBold
                    Next
                    LoadingData = False
                End If
            End If
            ' The second panel opens only when at least one row was listed.
            If lsw.Items.Count > 0 Then sp2.Panel2Collapsed = False
        End If
        myRd.Close()
        myCmd.Dispose()
        Me.Cursor = Cursors.Default
    End Sub
End Class
