' Event handlers for a form that edits one record of the impianti table (its id is myID) together
' with a list of files kept in the folder myDir, where a .prg file's first byte is the id of a row
' in the pnl table. Toolbar buttons and context menus act on the selected list items only while
' the documents tab is showing, and they pass the item names and the current .prg path to shared
' helpers. Check boxes and text boxes are kept in step in pairs, and the text boxes hold the
' values that get saved. Any field change made while myLoading is false sets mySomethingToSave,
' and closing the form checks that flag before it saves.
Option Explicit On

Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Drawing
Imports System.IO
Partial Public Class fPnl
    Inherits System.Windows.Forms.Form

    Private Sub mnuCustOpen(sender As Object, e As EventArgs) Handles mnuEditCust.Click
        ' Val returns 0 for empty or non-numeric text, so the customer opens only when txtIDR
        ' holds a nonzero number.
        If Val(txtIDR.Text) = 0 Then Exit Sub
        mMain.OpenUsr(CLng(txtIDR.Text), AnagWhat.Customers, fMain)
    End Sub

    Private Sub CustOpen(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llCust.LinkClicked
        If Val(txtIDR.Text) = 0 Then Exit Sub
        mMain.OpenUsr(CLng(txtIDR.Text), AnagWhat.Customers, fMain)
    End Sub

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        ' The button acts only while the documents tab is selected. On any other tab it does
        ' nothing.
        Select Case tbs.SelectedTab.Name
            Case tabdoc.Name : OpenQuickMail()
        End Select
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        Select Case tbs.SelectedTab.Name
            Case tabdoc.Name
                ' Each selected file is opened with its full path in myDir and with the path of
                ' the .prg named in txtPrg.
                For Each itm In lsw.SelectedItems
                    OpenFile(myCpy, Path.Combine(myDir, itm.name), fMain, Me.Text, Path.Combine(myDir, txtPrg.Text))
                Next
        End Select
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        Select Case tbs.SelectedTab.Name
            ' The new-item menu pops up at the current mouse position on screen.
            Case tabdoc.Name : cmnuNew.Show(MousePosition)
        End Select
    End Sub

    Private Sub cmnuNewPrg_Click(sender As Object, e As EventArgs) Handles cmnuNewPrg.Click
        txtAUX.Tag = ""
        OpenPnlList()
    End Sub

    Private Sub cmnuTrash_Click(sender As Object, e As EventArgs) Handles cmnuTrash.Click, btnTrash.Click
        Select Case tbs.SelectedTab.Name
            ' Moves the selected files to the trash only while the documents tab is selected,
            ' whichever of the two controls was clicked.
            Case tabdoc.Name : LSW_MoveToTrash()
        End Select
    End Sub

    Private Sub cmnuDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click, cmnuDel.Click
        LSW_Del()
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        ' The timer is used as a one-shot. It is disabled first and its Tag is cleared, so the
        ' chosen action runs once for each time it is armed.
        tmr.Enabled = False
        Select Case tmr.Tag
            Case "EDIT"
                tmr.Tag = ""
                For Each itm In lsw.SelectedItems
                    OpenFile(myCpy, Path.Combine(myDir, itm.name), fMain, Me.Text, Path.Combine(myDir, txtPrg.Text))
                Next
            Case "EDITATT"
                tmr.Tag = ""
                For Each itm In lswEOL.SelectedItems
                    ' In lswEOL each attachment item's Name carries a numeric id, which Val turns
                    ' into the value passed to OpenAtt.
                    OpenAtt(Val(itm.name), fMain)
                Next
        End Select
    End Sub

    Private Sub cmnuSend_Click(sender As Object, e As EventArgs) Handles cmnuSend.Click
        OpenQuickMail()
    End Sub

    Private Sub cmnuImport_Click(sender As Object, e As EventArgs) Handles cmnuImport.Click
        Dim fn As String

        OFD.FileName = ""
        ' Several files can be imported at once, and the dialog starts in the working folder.
        OFD.Multiselect = True
        OFD.InitialDirectory = myDir
        If OFD.ShowDialog <> DialogResult.OK Then Exit Sub
        For Each fx In OFD.FileNames
            ' A file picked from myDir itself is used where it is. A file from anywhere else is
            ' copied into myDir under the name that GetFirstFileName returns for that folder.
            If Path.GetDirectoryName(fx) = myDir Then
                fn = fx
            Else
                fn = Path.GetFileName(fx)
                fn = GetFirstFileName(myDir, fn)
                File.Copy(fx, fn)
            End If
            ' The file is added to the list only if it exists after the copy. When LSW_LoadFile
            ' returns an item, that item gets the focus.
            If File.Exists(fn) Then
                Dim lvi As ListViewItem = LSW_LoadFile(fx, txtPrg.Text, lsw)
                If Not IsNothing(lvi) Then lvi.Focused = True
            End If
        Next
    End Sub

    Private Sub cmnuCopy_Click(sender As Object, e As EventArgs) Handles cmnuCopy.Click
        LSW_CreateCopy()
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        Select Case tbs.SelectedTab.Name
            Case tabdoc.Name : LSW_CreateCopy()
        End Select
    End Sub

    Private Sub cmnuRen_Click(sender As Object, e As EventArgs) Handles cmnuRen.Click
        LSW_RenameFile()
    End Sub

    Private Sub GoNET(sender As Object, e As EventArgs) Handles mnuStartNET.Click, btnGoNET.Click
        ' The connection needs an address in txtIP. It is also refused when CheckDemoVersion
        ' reports true for the current configuration.
        If txtIP.Text.Length = 0 Then Exit Sub
        If CheckDemoVersion(myCfg) Then Exit Sub

        Dim fpr As New fPrg
        fpr = OpenPrg(Path.Combine(myDir, txtPrg.Text), fMain)
        fpr.StartComm(txtIP.Text)
    End Sub

    Private Sub cmnuNewMW_Click(sender As Object, e As EventArgs) Handles cmnuNewMW.Click

        ' The default is the .prg from the record. A focused list item with the .prg extension
        ' takes precedence over it.
        Dim fn As String = txtPrg.Text 'd'element preso dalla lista pnl
        Dim fPath As String
        Dim defPnlID As Integer
        Dim msgres As Integer
        Dim bPrg() As Byte

        If Not IsNothing(lsw.FocusedItem) Then
            If Path.GetExtension(lsw.FocusedItem.Name) = ".prg" Then
                fn = lsw.FocusedItem.Name
            End If
        End If
        fPath = Path.Combine(myDir, fn)

        If Not File.Exists(fPath) Then Exit Sub
        msgres = 0
        bPrg = File.ReadAllBytes(fPath)
        ' The first byte of the .prg is used as a pnl id to read its mw column. For example, a
        ' first byte of 12 gives "SELECT mw FROM pnl WHERE id=12", and a result of 0 or empty
        ' stops with a message.
        defPnlID = Val(GetFieldValue("SELECT mw FROM pnl WHERE id=" & bPrg(0).ToString, "mw", cnMain))
        If defPnlID = 0 Then
            MsgBox(GetTXT(792, cnMain), MsgBoxStyle.OkOnly, myCfg.SoftwareName)
            Exit Sub
        End If
        msgres = MsgBox(GetTXT(1906, cnMain) & " """ & fn & """", MsgBoxStyle.OkCancel, myCfg.SoftwareName)
        ' Only Cancel aborts. OK goes on to create the new file.
        If msgres = Microsoft.VisualBasic.MsgBoxResult.Cancel Then Exit Sub
        ' NewMW returns the path of the file it produced. If no file exists at that path, nothing
        ' is added to the list.
        fPath = NewMW(fPath, Nothing, myCfg.DirSys, cnMain)
        If Not File.Exists(fPath) Then Exit Sub

        Dim lvi = LSW_LoadFile(fPath, txtPrg.Text, lsw)
        LSW_SelectOneItem(lvi)
        ' The new file is opened together with the .prg it was made from.
        OpenMW(fPath, Path.Combine(myDir, fn), fMain)
    End Sub

    Private Sub txtEOL0_TextChanged(sender As Object, e As EventArgs) Handles txtEOL0.TextChanged
        ' A text of "1" checks the box and any other text clears it. The box writes "1" or "0"
        ' back, and the loop stops because setting an unchanged value raises no further event.
        chkEOL0.Checked = (txtEOL0.Text = "1")
        If Me.myLoading Then
        Else
            Me.mySomethingToSave = True
        End If
    End Sub

    Private Sub chkEOL1_CheckedChanged(sender As Object, e As EventArgs) Handles chkEOL1.CheckedChanged
        If chkEOL1.Checked Then
            txtEOL1.Text = "1"
        Else
            txtEOL1.Text = "0"
        End If
    End Sub

    Private Sub txtEOL1_TextChanged(sender As Object, e As EventArgs) Handles txtEOL1.TextChanged
        chkEOL1.Checked = (txtEOL1.Text = "1")
        If Me.myLoading Then
        Else
            Me.mySomethingToSave = True
        End If
    End Sub

    ''' <summary>
    ''' Paired with txtEOL0_TextChanged, so txtEOL0 ends up holding "1" or "0" whenever the box
    ''' changes.
    ''' </summary>
    Private Sub chkEOL0_CheckedChanged(sender As Object, e As EventArgs) Handles chkEOL0.CheckedChanged
        If chkEOL0.Checked Then
            txtEOL0.Text = "1"
        Else
            txtEOL0.Text = "0"
        End If
    End Sub

    Private Sub FSW_Changed(sender As Object, e As IO.FileSystemEventArgs) Handles FSW.Changed
        ' Every change the watcher reports reloads the whole file list.
        LSW_LoadFiles()
    End Sub

    ''' <summary>
    ''' Each box from chk0 to chk6 owns one bit of the number in txtFW0, and chk0 also disables
    ''' Panel1 while it is checked.
    ''' </summary>
    Private Sub CheckFW0(sender As Object, e As EventArgs) Handles chk0.CheckedChanged, chk1.CheckedChanged, chk2.CheckedChanged, chk3.CheckedChanged, chk4.CheckedChanged, chk5.CheckedChanged, chk6.CheckedChanged
        Dim fw As Long

        Select Case sender.name
            Case chk0.Name : fw = 1 : Panel1.Enabled = Not chk0.Checked
            Case chk1.Name : fw = 2
            Case chk2.Name : fw = 4
            Case chk3.Name : fw = 8
            Case chk4.Name : fw = 16
            Case chk5.Name : fw = 32
            Case chk6.Name : fw = 64
        End Select
        ' Checking ORs the bit in and unchecking clears it. For example, with txtFW0 = "5",
        ' checking chk1 gives 5 Or 2 = 7, and unchecking chk2 then gives 7 And Not 4 = 3.
        If sender.Checked Then
            txtFW0.Text = (Val(txtFW0.Text) Or fw).ToString
        Else
            txtFW0.Text = (Val(txtFW0.Text) And (Not fw)).ToString
        End If
    End Sub

    ''' <summary>
    ''' The same bit scheme as CheckFW0, applied to txtFW1 with chk7 as bit 1 and chk8 as bit 2.
    ''' </summary>
    Private Sub CheckFW1(sender As Object, e As EventArgs) Handles chk7.CheckedChanged, chk8.CheckedChanged
        Dim fw As Long

        Select Case sender.name
            Case chk7.Name : fw = 1
            Case chk8.Name : fw = 2
        End Select
        If sender.Checked Then
            txtFW1.Text = (Val(txtFW1.Text) Or fw).ToString
        Else
            txtFW1.Text = (Val(txtFW1.Text) And (Not fw)).ToString
        End If
    End Sub

    Private Sub txtFW0_TextChanged(sender As Object, e As EventArgs) Handles txtFW0.TextChanged
        ' Each box is set again from its bit of the number. Boxes whose state does not change
        ' raise no CheckedChanged event, so CheckFW0 and this handler do not loop.
        chk0.Checked = (Val(txtFW0.Text) And 1) <> 0
        chk1.Checked = (Val(txtFW0.Text) And 2) <> 0
        chk2.Checked = (Val(txtFW0.Text) And 4) <> 0
        chk3.Checked = (Val(txtFW0.Text) And 8) <> 0
        chk4.Checked = (Val(txtFW0.Text) And 16) <> 0
        chk5.Checked = (Val(txtFW0.Text) And 32) <> 0
        chk6.Checked = (Val(txtFW0.Text) And 64) <> 0
        If Me.myLoading Then
        Else
            Me.mySomethingToSave = True
        End If
    End Sub

    Private Sub txtFW1_TextChanged(sender As Object, e As EventArgs) Handles txtFW1.TextChanged
        chk7.Checked = (Val(txtFW1.Text) And 1) <> 0
        chk8.Checked = (Val(txtFW1.Text) And 2) <> 0
        If Me.myLoading Then
        Else
            Me.mySomethingToSave = True
        End If
    End Sub

    Private Sub ConvertPrg(sender As Object, e As EventArgs)
        Dim defPnlID As Integer
        Dim f As String
        Dim fb() As Byte

        ' The Tag holds the target pnl id that cmnuDoc_Opening stored on the menu item. A missing
        ' or zero id stops here.
        defPnlID = Val(sender.tag)
        If defPnlID = 0 Then Exit Sub
        ' The conversion works on a copy, so the original file is left as it is. Nothing happens
        ' if no copy file exists.
        f = LSW_CreateCopy()
        If Not File.Exists(f) Then Exit Sub
        fb = File.ReadAllBytes(f)
        ' Only the first byte, the pnl id, is replaced. Assigning an Integer to a Byte throws
        ' OverflowException for ids outside 0 to 255.
        fb(0) = defPnlID
        File.WriteAllBytes(f, fb)
        ' The item's second column is refreshed to show the panel of the converted copy.
        lsw.Items(Path.GetFileName(f)).SubItems(1).Text = GetPnlNameAndPnlCodeFromPrg(f, cnMain)
    End Sub

    Private Sub cmnuDoc_Opening(sender As Object, e As CancelEventArgs) Handles cmnuDoc.Opening
        Dim cmnuItm As ToolStripMenuItem
        Dim fn, sql As String
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim itm As ToolStripMenuItem
        Dim defPnlID As Integer
        Dim fb() As Byte

        ' The convert submenu is built only for a focused .prg item, based on the pnl id in the
        ' file's first byte.
        If IsNothing(lsw.FocusedItem) Then Exit Sub
        If Path.GetExtension(lsw.FocusedItem.Name) <> ".prg" Then Exit Sub
        fn = Path.Combine(myDir, lsw.FocusedItem.Name)
        fb = File.ReadAllBytes(fn)

        Select Case fb(0)
            Case 39 'h27 PNL-EOL - PNL-HV
                'rende visibile PNL-HV
                cmnuConvert.DropDownItems.Clear()
                cmnuItm = New ToolStripMenuItem
                cmnuItm.Tag = 47
                cmnuItm.Text = GetFieldValue("SELECT txt FROM pnl WHERE id=47", "txt", cnMain)
                AddHandler cmnuItm.Click, AddressOf ConvertPrg
                cmnuConvert.DropDownItems.Add(cmnuItm)
            Case 47 'h2F PNL-HV - PNL-EOL
                cmnuConvert.DropDownItems.Clear()
                cmnuItm = New ToolStripMenuItem
                cmnuItm.Tag = 39 ' PNL-EOL
                cmnuItm.Text = GetFieldValue("SELECT txt FROM pnl WHERE id=39", "txt", cnMain)
                AddHandler cmnuItm.Click, AddressOf ConvertPrg
                cmnuConvert.DropDownItems.Add(cmnuItm)
            Case Else
                ' For any other panel, the cvt value of its series defines a group of panels it
                ' can be converted to. A cvt of 0 hides the convert menu.
                defPnlID = Val(GetFieldValue("SELECT cvt FROM (pnl INNER JOIN pnl_serie ON pnl.serie = pnl_serie.id) WHERE pnl.id=" + fb(0).ToString, "cvt", cnMain))
                If defPnlID = 0 Then
                    cmnuConvert.Visible = False
                    Exit Sub
                End If
                ' The submenu lists every panel whose series shares that cvt value, in series
                ' order and then panel order. Ids 39, 47 and the file's own id are left out, and
                ' the standard module keeps only rows with modules=0.
                sql = "SELECT pnl.* FROM (pnl INNER JOIN pnl_serie ON pnl.serie = pnl_serie.id) WHERE cvt=" & defPnlID.ToString & " AND NOT pnl.id IN (39,47," & fb(0).ToString & ")"
                If myCfg.SoftwareModule = SoftwareModuleID.DratarexStandard Then
                    sql += " AND modules=0"
                End If
                sql += " ORDER BY pnl_serie.ord, pnl.ord"
                cmd = New OleDbCommand(sql, cnMain)
                rdr = cmd.ExecuteReader
                If rdr.HasRows = False Then
                    cmnuConvert.Visible = False
                Else
                    cmnuConvert.DropDownItems.Clear()
                    While rdr.Read
                        itm = New ToolStripMenuItem
                        ' The id is stored as text, and ConvertPrg reads it back with Val.
                        itm.Tag = rdr("id").ToString
                        itm.Text = rdr("txt")
                        AddHandler itm.Click, AddressOf ConvertPrg
                        cmnuConvert.DropDownItems.Add(itm)
                    End While
                End If
                rdr.Close()
                cmd.Dispose()
        End Select
    End Sub

    Private Sub btnEolAdd_Click(sender As Object, e As EventArgs) Handles btnEolAdd.Click
        Dim fx As fAnag

        ' The picker gets txtAuxAtt as its caller, and the attachment arrives when the picker
        ' writes into that box. The box is cleared first, and the empty text is ignored by
        ' txtAuxAtt_TextChanged.
        fx = OpenAnag(cnMain, GetSQL(AnagWhat.Impianti_EOL, 0), AnagWhat.Impianti_EOL, fMain)
        txtAuxAtt.Text = ""
        fx.txtCaller = txtAuxAtt
        fx.Set_Menu_Link()
    End Sub

    Private Sub txtAuxAtt_TextChanged(sender As Object, e As EventArgs) Handles txtAuxAtt.TextChanged
        If txtAuxAtt.Text.Length = 0 Then Exit Sub
        ' Pending UI events are processed before the attachment list is reloaded with the entry
        ' written into txtAuxAtt.
        Application.DoEvents()
        LSW_LoadATT(Me.myID, txtAuxAtt.Text, lswEOL)
        mySomethingToSave = True
    End Sub

    Private Sub btnEolDel_Click(sender As Object, e As EventArgs) Handles btnEolDel.Click
        LSW_DeleteATT(lswEOL)
        mySomethingToSave = True
    End Sub

    Private Sub DataChanged(sender As Object, e As EventArgs) Handles txtGSM.TextChanged, txtCode.TextChanged, txtIP.TextChanged, txtMW.TextChanged, txtPrg.TextChanged, txtTM1.TextChanged, txtTM0.TextChanged, txtKeyWords.TextChanged
        If Me.myLoading Then
        Else
            Me.mySomethingToSave = True
        End If
        If sender Is txtPrg Then
            ' The navigate, network and serial start commands are enabled only when the .prg named
            ' in txtPrg exists in myDir.
            If IsNothing(Me.myDir) Then
                btnNavigate.Enabled = False
            Else
                btnNavigate.Enabled = File.Exists(Path.Combine(Me.myDir, txtPrg.Text))
            End If
            btnGoNET.Enabled = btnNavigate.Enabled
            mnuStartCOM.Enabled = btnNavigate.Enabled
            mnuStartNET.Enabled = btnNavigate.Enabled
        End If
        If sender Is txtGSM Then
            If txtGSM.Text.Length = 0 Then
                txtGSM.BackColor = SystemColors.Window
            Else
                ' Counts other impianti rows, leaving out this record's own id, that have the same
                ' GSM value. Single quotes are doubled so the value stays one SQL literal, and any
                ' match turns the box red.
                If Val(GetFieldValue("SELECT count(id) as pippo FROM impianti WHERE id<>" + Me.myID.ToString + " AND gsm='" + txtGSM.Text.Replace("'", "''") + "'", "pippo", cnMain)) = 0 Then
                    txtGSM.BackColor = SystemColors.Window
                Else
                    txtGSM.BackColor = Color.Red
                End If
            End If
        End If
        If sender Is txtCode Then
            If txtCode.Text.Length = 0 Then
                txtCode.BackColor = SystemColors.Window
            Else
                ' The same duplicate check as for the GSM value, applied to the code column.
                If Val(GetFieldValue("SELECT count(id) as pippo FROM impianti WHERE id<>" + Me.myID.ToString + " AND code='" + txtCode.Text.Replace("'", "''") + "'", "pippo", cnMain)) = 0 Then
                    txtCode.BackColor = SystemColors.Window
                Else
                    txtCode.BackColor = Color.Red
                End If
            End If
        End If
    End Sub

    Private Sub fPnl_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim rv As Integer

        If Me.mySomethingToSave Then
            ' OkCancel (1) Or AbortRetryIgnore (2) gives style value 3, which shows Yes, No and
            ' Cancel with Cancel as the default. Yes saves the fields and attachments, No closes
            ' without saving, and Cancel keeps the form open.
            rv = MsgBox(GetTXT(723, cnMain), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.DefaultButton3, myCfg.SoftwareName)
            If rv = MsgBoxResult.Yes Then
                SaveFields()
                LSW_SaveATT(Me.myID, lswEOL)
            Else
                If rv = MsgBoxResult.Cancel Then e.Cancel = True
            End If
        End If
    End Sub

    Private Sub mnuUndo_Click(sender As Object, e As EventArgs) Handles btnUndo.Click, mnuUndo.Click
        ClearFields()
        ' A record with id 0 is only cleared. An existing record is filled again from its stored
        ' data.
        If Me.myID <> 0 Then FillFields()
        If myCfg.SoftwareVersionID = 103 Then LSW_LoadATT(Me.myID, "", lswEOL)
        ' The flag is cleared last, because the change handlers in this file set it whenever a
        ' field changes outside loading.
        Me.mySomethingToSave = False
    End Sub
    Private Sub cmnuExport_Click(sender As Object, e As EventArgs) Handles cmnuExport.Click
        LSW_Export()
    End Sub

    Private Sub btnNavigate_Click(sender As Object, e As EventArgs) Handles btnNavigate.Click
        If txtMW.Text.Length = 0 Then Exit Sub
        If txtMW.Text.StartsWith("http") = False Then
            txtMW.Text = "http://" & txtMW.Text
        End If
        Try
            ' Any exception from starting the address is caught and ignored.
            Process.Start(txtMW.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Dim CID As Integer
        If Me.myLoading Then
        Else
            Me.mySomethingToSave = True
        End If
        ' A value of 1 selects combo index 1, and any other value, including empty text, selects
        ' index 0.
        CID = Val(TextBox1.Text)
        If CID = 1 Then
            cmbCID.SelectedIndex = 1
        Else
            cmbCID.SelectedIndex = 0
        End If
    End Sub

    Private Sub cmbCID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCID.SelectedIndexChanged
        ' Outside loading, the combo writes its index back into TextBox1, so after a user choice
        ' the box holds only "0" or "1".
        If Me.myLoading Then Exit Sub
        TextBox1.Text = cmbCID.SelectedIndex.ToString
    End Sub

End Class
