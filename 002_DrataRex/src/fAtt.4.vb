' Edits one row of the att table, chosen by myid, through a form whose first tab page and panels
' map each TextBox or CheckBox to a column by its Tag. Load applies toolbar, menu and text
' settings, aligns pnlEOL2 with pnlEOL, hides the condition panels, fills the fields, rebuilds the
' lists from txtEol, txtEol2 and txtPnl, then clears myLoading. Edits set mySomethingToSave;
' SaveFields clears it after writing, and FormClosing checks it to offer a save. cmbCondizione's
' index decides which period, calendar and EOL2 controls show and is mirrored in txtCondition.
' Items picked in a fAnag child come back through txtAux, whose Tag records which button opened
' it.
Partial Public Class fAtt
    Inherits System.Windows.Forms.Form

        Private Sub SaveFields()

            ' SALVA I CAMPI NELLA TABELLA
            Dim cSQL As String = "SELECT * FROM att WHERE id=" & myid
            ' Every assignment below targets dt.Rows(0), so this relies on the query returning a
            ' row for myid.
            Dim da As New System.Data.OleDb.OleDbDataAdapter(cSQL, cnMain)
            ' The command builder is what lets da.Update produce an UPDATE from this SELECT text,
            ' so it must exist before Update is called.
            Dim cb As New System.Data.OleDb.OleDbCommandBuilder(da)
            Dim dt As New DataTable
            da.Fill(dt)
            ' Controls are matched by type name, so only plain TextBox controls count here, and
            ' only those placed directly on the first tab page.
            For Each c In Me.tbs.TabPages(0).Controls
                If c.GetType().Name.ToLower = "textbox" Then
                    If c.tag IsNot Nothing Then
                        Select Case LCase(c.tag)
                            ' These tags are skipped. condition and period go through Val, so "3x"
                            ' is stored as 3 and "" as 0. Every other tag is stored as text.
                            Case "", "id", LCase(btnEolAdd.Name), LCase(btnEol2Add.Name), LCase(btnPnlAdd.Name)
                            Case "condition", "period"
                                dt.Rows(0).Item(c.tag) = Val(c.text)
                            Case Else
                                dt.Rows(0).Item(c.tag) = c.text
                        End Select
                    End If
                End If
            Next
            ' The panels have no skip list: every TextBox with a non-empty Tag is written as text.
            For Each c In Me.pnlEOL.Controls
                If c.GetType().Name.ToLower = "textbox" Then
                    If c.tag IsNot Nothing Then
                        If c.tag.ToString.Length > 0 Then dt.Rows(0).Item(c.tag) = c.text
                    End If
                End If
            Next
            For Each c In Me.pnlEOL2.Controls
                If c.GetType().Name.ToLower = "textbox" Then
                    If c.tag IsNot Nothing Then
                        If c.tag.ToString.Length > 0 Then dt.Rows(0).Item(c.tag) = c.text
                    End If
                End If
            Next
            ' In the period and calendar panels a CheckBox is stored through Val of its Checked
            ' state, into the column named by its Tag.
            For Each c In Me.pnlPeriod.Controls
                If c.GetType().Name.ToLower = "textbox" Then
                    If c.tag IsNot Nothing Then
                        If c.tag.ToString.Length > 0 Then dt.Rows(0).Item(c.tag) = c.text
                    End If
                ElseIf c.GetType().Name.ToLower = "checkbox" Then
                    If c.tag IsNot Nothing Then
                        If c.tag.ToString.Length > 0 Then dt.Rows(0).Item(c.tag) = Val(c.checked)
                    End If
                End If
            Next
            For Each c In Me.pnlCalendar.Controls
                If c.GetType().Name.ToLower = "textbox" Then
                    If c.tag IsNot Nothing Then
                        If c.tag.ToString.Length > 0 Then dt.Rows(0).Item(c.tag) = c.text
                    End If
                ElseIf c.GetType().Name.ToLower = "checkbox" Then
                    If c.tag IsNot Nothing Then
                        If c.tag.ToString.Length > 0 Then dt.Rows(0).Item(c.tag) = Val(c.checked)
                    End If
                End If
            Next
            ' Only after every control is copied is the row written back in one Update.
            da.Update(dt)
            ' Pulizia finale
            dt.Dispose()
            cb.Dispose()
            da.Dispose()
            ' Forms are late-bound here. Any open fAnag whose mytype is 34 is told to reload its
            ' grid after the save.
            For Each frm In Application.OpenForms
                Select Case LCase(frm.name)
                    Case "fanag"
                        If Val(frm.mytype) = 34 Then frm.GRD_RefreshData()
                End Select
            Next

            ' This is reached only if Update did not throw, so a failed save leaves the form
            ' marked as changed.
            mySomethingToSave = False
        End Sub

        Private Sub fAtt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' Toolbars (ApplicationSetting!)
            ' And lingua (Chiamare la traduzione sempre come ultima istruzione)
            mMain.Set_Toolbar_Size(tlb, mCfg.myCfgGeneral.icon_size)
            mMain.Set_Toolbar_MDI(tlb, mCfg.myCfgGeneral.mdi)
            mMain.Set_Menu_MDI(mnu, mCfg.myCfgGeneral.mdi)
            mMain.Set_Trash()
            ' Traduzione del form
            mOledb.GetAllTXT(Me, Nothing, cnMain)
            mOledb.GetAllTXT(pnlEOL, Nothing, cnMain)
            mOledb.GetAllTXT(pnlEOL2, Nothing, cnMain)
            mOledb.GetAllTXT(pnlPeriod, TT, cnMain)
            mOledb.GetAllTXT(pnlCalendar, TT, cnMain)
            mOledb.GetAllTXT(cmnuPnl, TT, cnMain)
            tbs.TabPages.Item("tabpnl").Tag = tbs.TabPages.Item("tabpnl").Text
            ' Spostamento delle form-variabili
            SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 1)
            ' Spostamento della pnlEOL2
            pnlEOL2.Location = New Point(pnlEOL2.Left, pnlEOL.Top)
            ' pnlEOL2 and the second keyword label and box are moved to the same vertical position
            ' as their first counterparts.
            lblKeyWords2.Location = New Point(lblKeyWords2.Left, lblKeyWords.Top)
            txtKeyWords2.Location = New Point(txtKeyWords2.Left, txtKeyWords.Top)
            ' Special conditions
            pnlPeriod.Visible = False
            pnlCalendar.Visible = False
            pnlEOL2.Visible = False
            ' Index -1 means no condition. With it, the SelectedIndexChanged handler hides every
            ' condition-specific control and sizes the combo like txtTM1.
            cmbCondizione.SelectedIndex = -1
            ClearFields()
            ' A new record (myid 0) keeps the cleared fields.
            If myid <> 0 Then FillFields()
            ' The lists are rebuilt from the stored pipe strings. PnlChanged skips this while
            ' myLoading is set, so Load must do it.
            LoadEol(txtEol.Text, lswEOL)
            LoadEol(txtEol2.Text, lswEol2)
            LoadPnl(txtPnl.Text, lswPnl)
            tbs.SelectedTab = tbs.TabPages.Item("tabdata")
            MenuHandler()
            ' Cleared last, so the change handlers fired by ClearFields and FillFields do not mark
            ' the record as changed.
            myLoading = False
        End Sub

        ''' <summary>
        ''' Index map: 0 shows the period box and pnlPeriod; 1 shows pnlCalendar and chk1 to chk7; 2
        ''' shows the period box labelled "h", pnlEOL2 and the second keywords; 3 shows pnlCalendar
        ''' alone.
        ''' </summary>
        Private Sub cmbCondizione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCondizione.SelectedIndexChanged
            ' Outside loading, the index is copied to txtCondition, so -1 writes "-1".
            If myLoading = False Then txtCondition.Text = Val(cmbCondizione.SelectedIndex)
            txtPeriod.Visible = ((cmbCondizione.SelectedIndex = 0) Or (cmbCondizione.SelectedIndex = 2))
            lblPeriod.Visible = ((cmbCondizione.SelectedIndex = 0) Or (cmbCondizione.SelectedIndex = 2))
            pnlPeriod.Visible = (cmbCondizione.SelectedIndex = 0)
            pnlCalendar.Visible = ((cmbCondizione.SelectedIndex = 1) Or (cmbCondizione.SelectedIndex = 3))
            pnlEOL2.Visible = (cmbCondizione.SelectedIndex = 2)
            lblKeyWords2.Visible = (cmbCondizione.SelectedIndex = 2)
            txtKeyWords2.Visible = (cmbCondizione.SelectedIndex = 2)
            chk1.Visible = (cmbCondizione.SelectedIndex = 1)
            chk2.Visible = chk1.Visible
            chk3.Visible = chk1.Visible
            chk4.Visible = chk1.Visible
            chk5.Visible = chk1.Visible
            chk6.Visible = chk1.Visible
            chk7.Visible = chk1.Visible
            If (cmbCondizione.SelectedIndex = 0) Or (cmbCondizione.SelectedIndex = 2) Then
                ' With txtPeriod at X=300 and the combo at X=100, the combo becomes 195 wide,
                ' ending 5 pixels before the box.
                cmbCondizione.Size = New Size(txtPeriod.Location.X - cmbCondizione.Location.X - 5, cmbCondizione.Height)
                If cmbCondizione.SelectedIndex = 2 Then
                    lblPeriod.Text = "h"
                ElseIf mEnvironment.myCfg.SoftwareLanguage = 1 Then
                    lblPeriod.Text = "gg"
                Else
                    lblPeriod.Text = "dd"
                End If
            Else : cmbCondizione.Size = New Size(txtTM1.Size.Width, cmbCondizione.Height)
            End If
        End Sub

        ''' <summary>
        ''' Each field is checked in turn with the same format types myLostFocus uses. The first
        ''' failure stops the save with nothing written.
        ''' </summary>
        Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click, btnSave.Click
            Dim s As String = ""
            s = txtObj.Text : If CheckFormat(s, 0) = False Then Exit Sub
            s = txtObj2.Text : If CheckFormat(s, 0) = False Then Exit Sub
            s = txtTM0.Text : If CheckFormat(s, 1) = False Then Exit Sub
            s = txtTM1.Text : If CheckFormat(s, 1) = False Then Exit Sub
            s = txtTM2.Text : If CheckFormat(s, 1) = False Then Exit Sub
            s = txtTM3.Text : If CheckFormat(s, 1) = False Then Exit Sub
            s = txtTM4.Text : If CheckFormat(s, 1) = False Then Exit Sub
            s = txtTM5.Text : If CheckFormat(s, 1) = False Then Exit Sub
            s = txtTM6.Text : If CheckFormat(s, 1) = False Then Exit Sub
            s = txtTM7.Text : If CheckFormat(s, 1) = False Then Exit Sub
            SaveFields()
        End Sub

        ''' <summary>
        ''' This runs only while myLoading is True. An index the list does not have makes the
        ''' assignment throw, which falls back to condition 0.
        ''' </summary>
        Private Sub txtCondition_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCondition.TextChanged
            If myLoading = False Then Return
            Try
                cmbCondizione.SelectedIndex = Val(sender.text)
            Catch ex As Exception
                cmbCondizione.SelectedIndex = 0
            End Try
        End Sub

        ''' <summary>
        ''' Text that CDate cannot parse leaves the picker unchanged but still marks the record as
        ''' changed.
        ''' </summary>
        Private Sub txtDT0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDT0.TextChanged
            Try
                dt0.Value = CDate(txtDT0.Text)
            Catch ex As Exception
            End Try
            If Not myLoading Then mySomethingToSave = True
        End Sub
        ''' <summary>
        ''' Writing the text re-enters txtDT0_TextChanged. The loop ends there, because setting
        ''' Value to the date it already holds raises no ValueChanged.
        ''' </summary>
        Private Sub dt0_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dt0.ValueChanged
            txtDT0.Text = GetDbDate(dt0.Value)
        End Sub

        Private Sub txtAux_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAux.TextChanged
            ' EolAdd and PnlAdd empty txtAux before setting its Tag, and that empty change must
            ' not merge anything.
            If txtAux.Text = "" Then Exit Sub ' gestione chiamata in fase di form-load
            Dim x As TextBox = Nothing
            ' The Tag holds the name of the button or menu that opened the child, which picks the
            ' list text to extend.
            Select Case txtAux.Tag
                Case btnEolAdd.Name : x = txtEol
                Case btnEol2Add.Name : x = txtEol2
                Case cmnuAdd.Name, btnPnlAdd.Name : x = txtPnl
            End Select
            x.Text = MergeValues(x.Text, sender.text)
            ' The Tag is reset once the returned text has been merged.
            txtAux.Tag = ""
        End Sub

        Private Sub EolAdd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEolAdd.Click, btnEol2Add.Click
            ' txtAux is handed to the child as txtCaller; text arriving in it is handled by
            ' txtAux_TextChanged.
            Dim frmChild As fAnag = OpenAnag(cnMain, GetSQL(2, 0), 2, fMain)
            ' Text is cleared before the Tag is set, so the resulting TextChanged exits at the
            ' empty check.
            txtAux.Text = ""
            txtAux.Tag = sender.name
            frmChild.txtCaller = txtAux
            frmChild.Set_Menu_Link()
        End Sub

        ''' <summary>
        ''' Rebuilds the list text from the Names of unselected items. With A, B and C and B
        ''' selected: "A|C|", then "A|C", then "|A|C|". With all removed it gives "|".
        ''' </summary>
        Private Sub EolDel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEolDel.Click, btnEol2Del.Click
            Dim x As TextBox
            Dim y As ListView
            If sender Is btnEolDel Then
                x = txtEol : y = lswEOL
            Else
                x = txtEol2 : y = lswEol2
            End If
            Dim s As String = ""
            For i As Integer = 0 To y.Items.Count - 1
                If y.Items.Item(i).Selected = False Then s &= y.Items.Item(i).Name & "|"
            Next
            If s.Length > 0 Then s = Microsoft.VisualBasic.Left(s, s.Length - 1)
            If s.StartsWith("|") = False Then s = "|" & s
            If s.EndsWith("|") = False Then s &= "|"
            x.Text = s
        End Sub

        ''' <summary>
        ''' Either EOL text change rebuilds its own list and, outside loading, marks the record as
        ''' changed.
        ''' </summary>
        Private Sub EolChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEol.TextChanged, txtEol2.TextChanged
            If sender Is txtEol Then
                LoadEol(txtEol.Text, lswEOL)
            Else
                LoadEol(txtEol2.Text, lswEol2)
            End If
            If Not myLoading Then mySomethingToSave = True
        End Sub

        ''' <summary>
        ''' Same hand-off as EolAdd but with list type 33. It shows the child's cmnuLink instead of
        ''' calling Set_Menu_Link.
        ''' </summary>
        Private Sub PnlAdd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPnlAdd.Click, cmnuAdd.Click
            Dim frmChild As fAnag = OpenAnag(cnMain, GetSQL(33, 0), 33, fMain)
            txtAux.Text = ""
            txtAux.Tag = sender.name
            frmChild.txtCaller = txtAux
            frmChild.cmnuLink.Visible = True
        End Sub

        Private Sub PnlChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPnl.TextChanged
            ' Skipped during load; fAtt_Load calls LoadPnl itself after filling the fields.
            If myLoading = True Then Return
            LoadPnl(txtPnl.Text, lswPnl)
            If Not myLoading Then mySomethingToSave = True
        End Sub

        Private Sub PnlDel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPnlDel.Click, cmnuDel.Click
            Dim s As String = ""
            For i As Integer = 0 To lswPnl.Items.Count - 1
                If Not lswPnl.Items.Item(i).Selected Then s &= lswPnl.Items.Item(i).Name & "|"
            Next
            ' The panel list keeps its enclosing pipes, as MergeValues writes it and fPnl finds a site
            ' in it (LIKE '%|id|%'). With A, B and C and B selected, this gives "|A|C|". With all
            ' removed it gives "".
            If s.Length > 0 Then s = "|" & s
            txtPnl.Text = s
        End Sub

        ''' <summary>
        ''' Both view menu items share this handler, and the sender picks the tab before the menus
        ''' are refreshed.
        ''' </summary>
        Private Sub mnuView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView1.Click, mnuView2.Click
            If sender Is mnuView1 Then
                tbs.SelectedTab = tbs.TabPages.Item("tabdata")
            ElseIf sender Is mnuView2 Then
                tbs.SelectedTab = tbs.TabPages.Item("tabpnl")
            End If
            MenuHandler()
        End Sub
        Private Sub tbs_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tbs.Selected
            MenuHandler()
        End Sub

        ''' <summary>
        ''' Opens every selected panel item by its Name. A double click, the button and the context
        ''' menu all share this handler.
        ''' </summary>
        Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click, lswPnl.DoubleClick, cmnuOpen.Click
            For i As Integer = 0 To lswPnl.SelectedItems.Count - 1
                OpenPnl(lswPnl.SelectedItems(i).Name, fMain)
            Next
        End Sub

        Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged, txtPeriod.TextChanged, txtKeyWords.TextChanged, txtKeyWords2.TextChanged
            If Not myLoading Then mySomethingToSave = True
        End Sub
        Private Sub fAtt_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
            ' Yes saves before closing, Cancel keeps the form open, and No closes without saving.
            ' DefaultButton3 makes Cancel the default answer.
            If mySomethingToSave Then
                Dim ris As MsgBoxResult = MsgBox(GetTXT(723, cnMain), MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton3, myCfg.SoftwareName)
                If ris = MsgBoxResult.Yes Then SaveFields() Else If ris = MsgBoxResult.Cancel Then e.Cancel = True
            End If
        End Sub

        Private Sub chk1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk1.CheckedChanged, chk7.CheckedChanged, chk6.CheckedChanged, chk5.CheckedChanged, chk4.CheckedChanged, chk3.CheckedChanged, chk2.CheckedChanged
            If Not myLoading Then mySomethingToSave = True
        End Sub

        ''' <summary>
        ''' The dirty flag is reset last, because clearing and refilling the fields fire change
        ''' handlers that would set it again.
        ''' </summary>
        Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click, mnuUndo.Click
            ClearFields()
            If myid <> 0 Then FillFields()
            mySomethingToSave = False
        End Sub

        Private Sub myCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk1.CheckedChanged, chk7.CheckedChanged, chk6.CheckedChanged, chk5.CheckedChanged, _
                                                                                                  chk4.CheckedChanged, chk3.CheckedChanged, chk2.CheckedChanged, chk0.CheckedChanged
            If Not myLoading Then mySomethingToSave = True
        End Sub

        ''' <summary>
        ''' Each keystroke is revalidated by reusing the lost-focus check, so the colour follows the
        ''' text as it is typed.
        ''' </summary>
        Private Sub myTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTM0.TextChanged, txtTM1.TextChanged, txtTM2.TextChanged, txtTM3.TextChanged, txtTM4.TextChanged, _
                                                                                               txtTM5.TextChanged, txtTM6.TextChanged, txtTM7.TextChanged, txtObj.TextChanged, txtObj2.TextChanged
            If Not myLoading Then mySomethingToSave = True
            myLostFocus(sender, e)
        End Sub
        '
        ' checks values are correctly formatted
        '
        Private Sub myLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTM0.LostFocus, txtTM1.LostFocus, txtTM2.LostFocus, txtTM3.LostFocus, txtTM4.LostFocus, _
                                                                                             txtTM5.LostFocus, txtTM6.LostFocus, txtTM7.LostFocus, txtObj.LostFocus, txtObj2.LostFocus
            ' Boxes whose names start with txttm are checked as type 1 and the others as type 0. A
            ' yellow background marks a failing value and white a passing one.
            Dim mytype As Integer = 0 : If sender.name.ToString.ToLower.StartsWith("txttm") Then mytype = 1
            If CheckFormat(sender.text, mytype) Then sender.backcolor = Color.White Else sender.backcolor = Color.Yellow
        End Sub

End Class
