' Partial form logic for a program editor: it drives the status panels in flp, turns queued analog
' readings into values, sends the firmware-version request, patches the program byte buffer with
' masked blocks, saves myComm.Memory to a file and reloads the grid when the trees or the link
' change. Grid edits go through txtAUX and tmrSaveData. A text change starts the 15 ms timer, and
' the tick writes the value into the grid cell, its tag and myComm.Prg, then applies the structR
' rules and refreshes dependent cells. EditCellRow and EditCellColumn tell the tick which cell to
' save. Methods that may run off the UI thread re-invoke themselves through Invoke before touching
' controls.
Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

#Region "Procedure"

    ''' <summary>
    ''' The panel name must end in "|" followed by an integer, or CInt throws. For "X|4", IndexOf
    ''' gives 1, Remove(0, 2) leaves "4", and BytesCnt is 4. The label and toolstrip children are
    ''' found by the names "lbl_" and "tlb_" followed by the panel name, so both must exist.
    ''' </summary>
    Private Sub ResetStatoRadioBox(ByVal p As Panel)

        Dim start_index As Integer
        Dim BytesCnt As Integer

        start_index = p.Name.IndexOf("|")
        BytesCnt = CInt(p.Name.Remove(0, start_index + "|".Length))

        'label
        With CType(p.Controls("lbl_" & p.Name), Label)
            .BackColor = Color.White
            .ForeColor = Color.Black
            .Tag = ""
        End With
        'tlb
        Dim sp As Integer = 50
        ' The panel is resized to 50 plus the width of each toolstrip item. Three items 30 wide
        ' give a width of 140.
        With CType(p.Controls("tlb_" & p.Name), ToolStrip)
            For i = 0 To .Items.Count - 1
                .Items(i).Enabled = False
                .Items(i).Text = ""
                .Items(i).ToolTipText = ""
                sp += .Items(i).Width
            Next
        End With
        p.Width = sp

    End Sub

    Private Sub ResetStatoRadio()

        ' Every child of flp is cast to Panel, so flp must hold only panels, each named the way
        ' ResetStatoRadioBox expects.
        For Each itm In flp.Controls
            ResetStatoRadioBox(CType(itm, Panel))
        Next

    End Sub
    ''' <summary>
    ''' mOledb.RefreshRadioBoxItem updates each toolstrip item from myComm.Stato and Prg(0), and its
    ''' Tag is then summed up in the label's Tag. Any item tagged 1 wins, and 2 counts only while no
    ''' 1 has been seen. Items tagged 2, 1, 2 end with "1", so the label turns red.
    ''' </summary>
    Private Sub RefreshStatoRadioBox(ByVal p As Panel)

        Dim start_index As Integer
        Dim BytesCnt As Integer

        start_index = p.Name.IndexOf("|")
        BytesCnt = CInt(p.Name.Remove(0, start_index + "|".Length))

        'tlb
        Dim t As ToolStrip
        Dim l As Label
        l = CType(p.Controls("lbl_" & p.Name), Label)
        ' The label Tag is cleared before the loop so the result reflects only this refresh.
        l.Tag = ""
        Dim sp As Integer = 50
        t = CType(p.Controls("tlb_" & p.Name), ToolStrip)
        For i = 0 To t.Items.Count - 1
            mOledb.RefreshRadioBoxItem(t.Items(i), t.ImageList, myComm.Stato, myComm.Prg(0), cnMain)
            sp += t.Items(i).Width
            Select Case Val(t.Items(i).Tag)
                Case 1 : l.Tag = "1"
                Case 2 : If Val(l.Tag) <> 1 Then l.Tag = "2"
            End Select
        Next
        p.Width = sp

        'set colori della lampada (p)
        Select Case Val(l.Tag)
            Case 1
                l.BackColor = Color.Red
                l.ForeColor = Color.White
            Case 2
                l.BackColor = Color.Yellow
                l.ForeColor = Color.DarkBlue
            Case Else
                l.BackColor = Color.White
                l.ForeColor = Color.Black
        End Select

    End Sub

    Private Sub RefreshStatoRadio()

        For Each itm In flp.Controls
            RefreshStatoRadioBox(CType(itm, Panel))
        Next

    End Sub
    ''' <summary>
    ''' Only the count read at loop start is dequeued, so readings queued during the loop wait for
    ''' the next call. Bytes 1 and 2 form a big-endian raw value: 1 and 44 give 300. Byte 3 is
    ''' scaled by a factor chosen by Prg(0) and rounded to two decimals. With Prg(0) at 24 or more,
    ''' 200 gives 2.59.
    ''' </summary>
    Private Sub RefreshAnalogicValue()

        Dim value As Single = 0
        Dim Prec As Integer = 0
        Dim RawValue As Integer

        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf RefreshAnalogicValue))
            Exit Sub
        End If

        For i = 0 To myComm.AnalogicValues.Count - 1
            Dim buf_al As List(Of Byte)
            myComm.AnalogicValues.TryDequeue(buf_al)
            RawValue = CInt(buf_al(1) * 256 + buf_al(2))
            If myComm.Prg(0) >= 24 Then
                value = CSng(Math.Round(0.012941176470588235 * CInt(buf_al(3)), 2))
            Else
                value = CSng(Math.Round(0.019411764705882354 * CInt(buf_al(3)), 2))
            End If
            ' OpenPrgValAna is called for each reading, and the object it returns receives both
            ' the scaled and the raw value.
            Dim f = OpenPrgValAna(myPrgFile, myComm)
            f.SetValue(value, RawValue)

        Next

    End Sub

    'Richiede la stringa relativa alla versione firmware della scheda.
    Private Sub AskForFwVersion()

        ' When Prg(0) is below 11 no request is queued.
        If myComm.Prg(0) < 11 Then Exit Sub

        Dim al As New List(Of Byte)
        al.Add(CByte(1))
        al.Add(0)
        al.Add(1)
        al.Add(255)
        al.Add(0)
        al.Add(0)
        al.Add(1)
        al.Add(1)
        ' The eight bytes go out with code 43, the same code the receive menu items pass, and a
        ' text taken from GetTXT(652, cnMain).
        myComm.SetCommand(43, al, GetTXT(652, cnMain))

    End Sub

    ''' <summary>
    ''' Header bytes: al(0) is the byte count, al(1..2) the big-endian start offset, al(3) the bit
    ''' mask, al(4) the stride and al(5) the repeat count; data starts at al(6). Each target byte
    ''' keeps its bits outside the mask and takes the masked bits from the data. With buf 0xF0, mask
    ''' 0x0F and data 0x05, the result is 0xF5. The guard checks only the six header bytes.
    ''' </summary>
    Private Sub WriteBlockPrg(al As List(Of Byte), ByVal buf() As Byte)

        If al.Count < 6 Then Exit Sub
        Dim by_count As Integer = al(0)
        Dim start_location As Long = CInt(al(1) * 256 + al(2))
        Dim bit_mask As Integer = al(3)
        Dim byte_step As Integer = al(4)
        Dim step_count As Integer = al(5)

        If step_count = 0 Then

            For i = 0 To by_count - 1
                ' In VB, Not binds tighter than And, and And tighter than Or, so this reads (old
                ' And Not mask) Or (data And mask).
                buf(CInt(start_location + i)) = CByte(buf(CInt(start_location + i)) And Not bit_mask Or al(6 + i) And bit_mask)
            Next

        Else

            ' Each pass writes at start + i + s * stride and reads data at 6 + i + s. With a start
            ' of 10, a count of 2, a stride of 3 and 2 passes, buf(10) and buf(11) take al(6) and
            ' al(7), then buf(13) and buf(14) take al(7) and al(8).
            For s = 0 To step_count - 1
                For i = 0 To by_count - 1
                    buf(CInt(start_location + i + (s * byte_step))) = CByte(buf(CInt(start_location + i + (s * byte_step))) And Not bit_mask Or al(6 + i + s) And bit_mask)
                Next
            Next

        End If

    End Sub

    ''' <summary>
    ''' Writes myComm.Memory to a file beside myPrgFile, then opens it through OpenFile. Any
    ''' exception from naming, writing or opening is caught, and the method ends with no message.
    ''' </summary>
    Private Sub OpenMemory()

        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf OpenMemory))
            Exit Sub
        End If

        Try
            ' The time uses hyphens because colons are not allowed in Windows file names.
            Dim sf As String = "MEM   " & Now.ToString("ddd d MMM yyyy   HH-mm-ss") & ".mem"
            ' GetFirstFileName gets the program file's folder and the timestamped name, and its
            ' result is the path that is written.
            sf = GetFirstFileName(IO.Path.GetDirectoryName(myPrgFile), sf)
            IO.File.WriteAllBytes(sf, myComm.Memory.ToArray())
            OpenFile(myCpy, sf, fMain, Text, myPrgFile)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Procedure"

    ''' <summary>
    ''' The current cell is remembered first so it can be restored once the grid is rebuilt. With no
    ''' trw2 nodes, the grid is reloaded from trw1's selected node with index 0; otherwise it comes
    ''' from trw2.
    ''' </summary>
    Private Sub RefreshNode()

        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf RefreshNode))
            Exit Sub
        End If
        ' What came back from the panel may rename the entries of trw2 too.
        If trw2.Tag = "" Then
            For i As Integer = 0 To trw2.Nodes.Count - 1
                RefreshNode2(trw2.Nodes(i), myCN, myComm.Prg)
            Next
        End If
        If IsNothing(grd.CurrentCell) Then Exit Sub
        Dim row As Integer = grd.CurrentCell.RowIndex
        Dim column As Integer = grd.CurrentCell.ColumnIndex

        If trw2.Nodes.Count = 0 Then

            sp1.Panel2Collapsed = True
            sp2.Panel2Collapsed = True
            ' Needs trw1 to have a selected node, because its Tag supplies the "id:" to load.
            Dim Id As String = GetParameter(trw1.SelectedNode.Tag, "id:")
            LoadData(CLng(Id), 0, myCN, grd, myComm.Prg)

        Else

            sp2.Panel2Collapsed = True
            Dim sId As String
            Dim sIx As String
            ' A non-empty trw2.Tag holds the id, and the index is the selected node's Name.
            ' Indices below 5 empty the grid and return early, so the current cell is not
            ' restored.
            If Not trw2.Tag = "" Then
                sId = CStr(trw2.Tag)
                sIx = trw2.SelectedNode.Name
                If Val(sIx) < 5 Then
                    grd.Rows.Clear()
                    grd.Columns.Clear()
                    Cursor = Cursors.Default
                    Exit Sub
                End If
            Else
                ' With an empty trw2.Tag, both id and index come from the selected node's own tag.
                sId = GetParameter(trw2.SelectedNode.Tag, "id:")
                sIx = GetParameter(trw2.SelectedNode.Tag, "ix:")
            End If
            LoadData(CLng(Val(sId)), CInt(Val(sIx)), myCN, grd, myComm.Prg)
            TRW2_SetMenu1()

        End If
        ' The rebuilt grid may be shorter (another node, or none with data): the link monitor calls
        ' this and must not end on it.
        If row < grd.Rows.Count AndAlso column < grd.Columns.Count Then grd.CurrentCell = grd.Rows(row).Cells(column)

    End Sub


#Region "RTB"

    ''' <summary>
    ''' A CRLF goes in front only when the box already has lines, and a trailing space follows the
    ''' text. The selection then covers just sLog: on an empty box, "OK" becomes "OK ", the start is
    ''' 3 - 2 - 1 = 0 and the length is 2.
    ''' </summary>
    Private Sub RTB_WriteLog(ByVal sLog As String, Optional bc As Color = Nothing, Optional fc As Color = Nothing)

        Dim s = sLog & " "
        If RTB.Lines.Count > 0 Then s = vbCrLf & s
        RTB.SuspendLayout()
        RTB.SelectionStart = RTB.TextLength
        RTB.AppendText(s)
        If Not (IsNothing(bc) Or IsNothing(fc)) Then
            RTB.SelectionStart = RTB.TextLength - sLog.Length - 1
            RTB.SelectionLength = sLog.Length
            RTB.SelectionBackColor = bc
            RTB.SelectionColor = fc
        End If
        RTB.ResumeLayout()

    End Sub

    Private Sub RTB_TextChanged(sender As Object, e As EventArgs) Handles RTB.TextChanged

        ' Scrolls to the caret on each text change, which keeps appended log lines in view.
        RTB.ScrollToCaret()

    End Sub

#End Region

    ''' <summary>
    ''' Context menu items map to the send helpers: the Rec items pass code 43 and the Send items
    ''' pass 42, along with the clicked item's text. The trw1 and trw2 items work on a tree; the
    ''' grid items go through the single-parameter helper.
    ''' </summary>
    Private Sub cmnuTrw1Rec_Click(sender As Object, e As EventArgs) Handles cmnuTrw1Rec.Click

        SendCommandBlockParameter(43, trw1, sender.text)

    End Sub

    Private Sub cmnuTrw1Send_Click(sender As Object, e As EventArgs) Handles cmnuTrw1Send.Click

        SendCommandBlockParameter(42, trw1, sender.text)

    End Sub

    Private Sub cmnuTrw2Rec_Click(sender As Object, e As EventArgs) Handles cmnuTrw2Rec.Click

        SendCommandBlockParameter(43, trw2, sender.text)

    End Sub

    Private Sub cmnuTrw2Send_Click(sender As Object, e As EventArgs) Handles cmnuTrw2Send.Click

        SendCommandBlockParameter(42, trw2, sender.text)

    End Sub
    Private Sub cmnuGrdRec_Click(sender As Object, e As EventArgs) Handles cmnuGrdRec.Click

        SendCommandSingleParameter(43, sender.text)

    End Sub

    Private Sub cmnuGrdSend_Click(sender As Object, e As EventArgs) Handles cmnuGrdSend.Click

        SendCommandSingleParameter(42, sender.text)

    End Sub

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click, mnuTest.Click

        ' Each click opens a new modeless fPrgCmd bound to myComm.
        Dim f As New fPrgCmd
        f.myCaller = myComm
        f.Show()

    End Sub

    Private Sub mnuTxtExport_Click(sender As Object, e As EventArgs) Handles mnuTxtExport.Click

        ' fPrgTxt is used through its default instance and is told what to do by Operation: 0 for
        ' these export items, 1 for the import items. It also gets the program file's folder and
        ' myComm.Prg.
        fPrgTxt.Operation = 0
        fPrgTxt.myDir = IO.Directory.GetParent(myPrgFile).FullName
        fPrgTxt.myBuf = myComm.Prg
        fPrgTxt.ShowDialog()

    End Sub

    Private Sub mnuTxtImport_Click(sender As Object, e As EventArgs) Handles mnuTxtImport.Click

        fPrgTxt.Operation = 1
        fPrgTxt.myDir = IO.Directory.GetParent(myPrgFile).FullName
        fPrgTxt.myBuf = myComm.Prg
        fPrgTxt.ShowDialog()

    End Sub
#End Region

#Region "Modifica dati prg."

    Private Sub cmnuGrdEdit_Click(sender As Object, e As EventArgs) Handles cmnuGrdEdit.Click

        ' Returns early with no current cell or with a header index below zero, so EditData gets
        ' only real cell coordinates.
        If IsNothing(grd.CurrentCell) Then Exit Sub
        If grd.CurrentCell.RowIndex < 0 Then Exit Sub
        If grd.CurrentCell.ColumnIndex < 0 Then Exit Sub

        EditData(grd.CurrentCell.RowIndex, grd.CurrentCell.ColumnIndex)

    End Sub


    ''' <summary>
    ''' The timer is stopped first, so each burst of typing saves once. The target cell is the one
    ''' recorded in EditCellRow and EditCellColumn. If the new text equals the shown value, only
    ''' txtAUX is cleared. txtAUX.Text is what is shown, while txtAUX.Tag is the value stored in the
    ''' cell tag and in myComm.Prg.
    ''' </summary>
    Private Sub tmrSaveData_Tick(sender As Object, e As EventArgs) Handles tmrSaveData.Tick

        Dim ret As Integer
        Dim _idh As String = ""
        Dim rowIndex As Integer
        Dim columnIndex As Integer

        tmrSaveData.Stop()

        If txtAUX.Text = "" Then Exit Sub
        rowIndex = EditCellRow
        columnIndex = EditCellColumn

        If grd.Rows(rowIndex).Cells(columnIndex).Value = txtAUX.Text Then
            txtAUX.Text = ""
            Exit Sub
        End If

        SomethingToSave = True

        Dim buf As String = GetParameter(grd.Rows(rowIndex).Cells(columnIndex).Tag, "type:")
        ' For type 1 cells with tbl 1, 3 or 5, the grid shows asterisks of the same length: "abcd"
        ' shows as "****".
        If Val(buf) = 1 Then
            buf = GetParameter(grd.Rows(rowIndex).Cells(columnIndex).Tag, "tbl:")
            Select Case Val(buf)
                Case 3 : grd.Rows(rowIndex).Cells(columnIndex).Value = StrDup(txtAUX.Text.Length, "*")
                Case 5 : grd.Rows(rowIndex).Cells(columnIndex).Value = StrDup(txtAUX.Text.Length, "*")
                Case 1 : grd.Rows(rowIndex).Cells(columnIndex).Value = StrDup(txtAUX.Text.Length, "*")
                Case Else : grd.Rows(rowIndex).Cells(columnIndex).Value = txtAUX.Text
            End Select
        Else
            grd.Rows(rowIndex).Cells(columnIndex).Value = txtAUX.Text
        End If
        SetParameter(grd.Rows(rowIndex).Cells(columnIndex).Tag, _
                     "value:", _
                     txtAUX.Tag)
        Dim _id As Long = CLng(GetParameter(grd.Rows(rowIndex).Cells(columnIndex).Tag, "id:"))
        Dim _ix As Integer = CInt(CLng(GetParameter(grd.Rows(rowIndex).Cells(columnIndex).Tag, "ix:")))
        Dim _ixp As Integer = CInt(CLng(GetParameter(grd.Rows(rowIndex).Cells(columnIndex).Tag, "ixp:")))

        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM STRUCT WHERE id=" & _id.ToString, myCN)
        Dim dv As OleDb.OleDbDataReader = cmd.ExecuteReader()
        If dv.HasRows Then
            dv.Read()
            If Not IsDBNull(dv("idh")) Then _idh = CStr(dv("idh"))
            ' A STRUCT row with nb or mb of zero is written through Prg_SetValueCalc with its
            ' tblcalc table, and only when tblcalc is not null. Other rows go through Prg_SetValue
            ' at the cell's ix and ixp. The row's idh is kept for the refresh step further down.
            If dv("nb") = 0 Or dv("mb") = 0 Then
                If Not IsDBNull(dv("tblcalc")) Then Prg_SetValueCalc(CInt(Val(txtAUX.Tag)), _ix, CLng(dv("tblcalc")), myCN, myComm.Prg)
            Else
                Prg_SetValue(CStr(txtAUX.Tag), _ix, _ixp, dv, myCN, myComm.Prg)
            End If
        End If
        dv.Close()
        cmd.Dispose()

        Dim t As String = GetParameter(grd.Rows(rowIndex).Cells(columnIndex).Tag, "type:")
        ' Type 4 cells also refresh object data, through the list form when grd.Tag is 3 and the
        ' grid form otherwise.
        If Val(t) = 4 Then
            If Val(grd.Tag) = 3 Then
                RefreshObjData_AsList(rowIndex, columnIndex, myComm.Prg)
            Else
                RefreshObjData_AsGrid(rowIndex, columnIndex, myComm.Prg)
            End If
        End If

        ' Each structR row linked to this id is a rule on another STRUCT row, ripid. Rule 1 fires
        ' when ruleval1 differs from the new value, and every other rule fires when they are
        ' equal. A firing rule writes ripvalue into myComm.Prg at the same ix and ixp.
        Dim cmdR As New OleDb.OleDbCommand("SELECT * FROM structR WHERE idp=" & _id.ToString, myCN)
        Dim dvR As OleDb.OleDbDataReader = cmdR.ExecuteReader()
        If dvR.HasRows Then
            While dvR.Read()
                cmd = New OleDb.OleDbCommand("SELECT * FROM STRUCT WHERE id=" & dvR("ripid").ToString, myCN)
                dv = cmd.ExecuteReader()
                If dv.HasRows Then
                    dv.Read()
                    'verifica regola
                    Dim bb As Boolean = False
                    Select Case dvR("rule")
                        Case 1
                            bb = CBool(dvR("ruleval1") <> txtAUX.Tag)
                        Case Else
                            bb = CBool(dvR("ruleval1") = txtAUX.Tag)
                    End Select
                    If bb Then
                        Prg_SetValue(CStr(dvR("ripvalue")), _ix, _ixp, dv, myCN, myComm.Prg)
                        Dim bFound As Boolean = False
                        ' Only the first cell whose tag matches ripid and the edited ix is
                        ' updated: Exit For leaves the column loop, and bFound then leaves the row
                        ' loop.
                        For r = 0 To grd.RowCount - 1
                            For c = 0 To grd.ColumnCount - 1
                                If Not IsNothing(grd.Rows(r).Cells(c).Tag) Then
                                    If (Val(GetParameter(grd.Rows(r).Cells(c).Tag, "id:")) = dvR("ripid")) And _
                                     Val(GetParameter(grd.Rows(r).Cells(c).Tag, "ix:")) = _ix Then
                                        SetParameter(grd.Rows(r).Cells(c).Tag, _
                                                     "value:", _
                                                     CStr(dvR("ripvalue")))
                                        ' For tbl 0 rows, the tag value is replaced by "-" when
                                        ' ripvalue is 0 and by Chr(164) otherwise.
                                        If dv("tbl") = 0 Then
                                            If dvR("ripvalue") = 0 Then
                                                SetParameter(grd.Rows(r).Cells(c).Tag, _
                                                             "value:", _
                                                             "-")
                                            Else
                                                SetParameter(grd.Rows(r).Cells(c).Tag, _
                                                             "value:", _
                                                             Chr(164))
                                            End If
                                        End If
                                        Dim sPar As String = ""

                                        ' Type 5 rows format against another cell's tag, found
                                        ' type2 rows above in list mode or type2 columns to the
                                        ' left in grid mode. A type2 of 0 counts as 1.
                                        If dv("type") = 5 Then
                                            Dim ncol As Integer = dv("type2")
                                            If ncol = 0 Then ncol = 1
                                            If Val(grd.Tag) = 3 Then
                                                sPar = CStr(grd.Rows(r - ncol).Cells(1).Tag)
                                            Else
                                                sPar = CStr(grd.Rows(r).Cells(c - ncol).Tag)
                                            End If
                                        End If

                                        Dim sVal As String = GetParameter(grd.Rows(r).Cells(c).Tag, "value:")
                                        grd.Rows(r).Cells(c).Value = Prg_GetFormattedValue(sVal, sPar, myComm.Prg, dv, cmd.Connection)
                                        bFound = True

                                        Exit For
                                    End If
                                End If
                            Next
                            If bFound Then Exit For
                        Next

                    End If


                End If
                dv.Close()
                cmd.Dispose()

            End While
        End If

        dvR.Close()
        cmdR.Dispose()


        ' idh may hold "refresh:" followed by a three-letter key. For "a;refresh:grd", InStr finds
        ' the key and Mid returns "grd". Without the marker, the whole idh is matched. Any unknown
        ' key empties _idh, which also skips the grid reload further down.
        If _idh.Length > 0 Then
            Dim iEntr As Integer = InStr(_idh, "refresh:", CompareMethod.Text)
            If iEntr > 0 Then _idh = Mid(_idh, iEntr + "refresh:".Length, 3)
            Select Case _idh

                Case "grd"
                    RefreshRow(rowIndex, myCN, myComm.Prg)

                Case "tw2"
                    ' When trw2.Tag is set, n2's text is rebuilt and the grid is reloaded with
                    ' n2's Name as the index; otherwise n2 is redrawn by RefreshNode2.
                    If Not trw2.Tag = "" Then
                        n2.Text = TRW_GetNodeText(CInt(Val(n2.Name)), myComm.Prg, myCN, 0, 0)
                        _ix = CInt(Val(GetParameter(CStr(n2.Tag), "ix:")))
                        LoadData(CLng(Val(trw2.Tag)), CInt(n2.Name), myCN, grd, myComm.Prg)

                    Else
                        RefreshNode2(n2, myCN, myComm.Prg)
                    End If
                Case Else
                    _idh = ""

            End Select
        End If


        'copia il valore in caso siano state selezionate più celle nella griglia
        ret = vbCancel
        ' Asks only when more than one cell is selected; otherwise ret stays vbCancel and nothing
        ' is copied.
        If grd.SelectedCells.Count > 1 Then ret = MsgBox(GetTXT(728, cnMain), MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, myCfg.SoftwareName)
        If ret = vbOK Then
            Dim sVal As String = ""
            For i = 0 To grd.SelectedCells.Count - 1
                If (grd.SelectedCells(i).RowIndex <> rowIndex) Or (grd.SelectedCells(i).ColumnIndex <> columnIndex) Then
                    ' Only cells of the same type as the edited one receive the value. They get
                    ' the plain text, the tag value and a Prg_SetValue write. The calc path and
                    ' the structR rules are not applied to them.
                    If t = GetParameter(grd.SelectedCells(i).Tag, "type:") Then
                        sVal = CStr(txtAUX.Tag)
                        grd.SelectedCells(i).Value = txtAUX.Text
                        SetParameter(grd.SelectedCells(i).Tag, "value:", sVal)
                        _id = CLng(GetParameter(grd.SelectedCells(i).Tag, "id:"))
                        _ix = CInt(CLng(GetParameter(grd.SelectedCells(i).Tag, "ix:")))
                        _ixp = CInt(CLng(GetParameter(grd.SelectedCells(i).Tag, "ixp:")))
                        cmd = New OleDb.OleDbCommand("SELECT * FROM STRUCT WHERE id=" & _id.ToString, myCN)
                        dv = cmd.ExecuteReader()
                        If dv.HasRows Then
                            dv.Read()
                            Prg_SetValue(sVal, _ix, _ixp, dv, myCN, myComm.Prg)
                        End If
                        dv.Close()
                        cmd.Dispose()
                        If Val(t) = 4 Then
                            If Val(grd.Tag) = 3 Then
                                RefreshObjData_AsList(grd.SelectedCells(i).RowIndex, grd.SelectedCells(i).ColumnIndex, myComm.Prg)
                            Else
                                RefreshObjData_AsGrid(grd.SelectedCells(i).RowIndex, grd.SelectedCells(i).ColumnIndex, myComm.Prg)
                            End If
                        End If
                    End If
                End If

            Next
        End If


        If _idh.Length <> 0 Then
            Dim sId As String = ""
            Dim sIx As String = ""
            ' Reloads the grid from n1 with index 0 when sp1's second panel is collapsed, or from
            ' n2's id and ix when trw2.Tag is empty. Nothing is reloaded when trw2.Tag is set. The
            ' edited cell must still exist in the reloaded grid, because it becomes the current
            ' cell.
            If sp1.Panel2Collapsed Then
                sId = GetParameter(CStr(n1.Tag), "id:")
                sIx = CStr(0)
                LoadData(CLng(Val(sId)), CInt(Val(sIx)), myCN, grd, myComm.Prg)
            Else
                If Not trw2.Tag = "" Then
                Else
                    sId = GetParameter(CStr(n2.Tag), "id:")
                    sIx = GetParameter(CStr(n2.Tag), "ix:")
                    LoadData(CLng(Val(sId)), CInt(Val(sIx)), myCN, grd, myComm.Prg)
                End If
            End If
            grd.CurrentCell = grd.Rows(rowIndex).Cells(columnIndex)

        End If


        ' Clearing txtAUX raises TextChanged, which returns on empty text, so the timer is not
        ' restarted. The edit coordinates go back to -1.
        txtAUX.Text = ""
        EditCellRow = -1
        EditCellColumn = -1

        LoadData_Lsw()

    End Sub
    Private Sub txtAUX_TextChanged(sender As Object, e As EventArgs) Handles txtAUX.TextChanged

        If txtAUX.Text = "" Then Exit Sub
        ' The save runs from the timer tick shortly after the change rather than inside this
        ' event. Empty text never starts the timer.
        tmrSaveData.Interval = 15
        tmrSaveData.Start()

    End Sub

#End Region


End Class
