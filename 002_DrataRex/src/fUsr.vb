' Edits one row of the rubrica table, picked by myID, and manages a folder of documents kept for
' that row. On load the form chooses its panels from myType, creates the folder under
' myCfg.DirDataUser named after the ID, clears and fills the text boxes, lists the files and only
' then clears myLoading. Text boxes are bound to columns through their Tag: most values pass
' through DB_Decrypto when read and DB_Crypto when written, while to0, to1 and to2 are stored as
' plain numbers. Change handlers raise mySomethingToSave only after loading has finished, and
' closing the form asks whether to save while that flag is set. The documents tab imports, copies,
' renames, deletes, opens or mails files, or moves them to a shared recycled folder.
Imports MailKit.Net.Smtp
Imports MailKit.Search
Imports MimeKit
Imports System.Data.OleDb
Imports System.IO
Imports System.Linq
Imports System.Net.Mail
Imports System.Runtime.Serialization.Formatters
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.VisualStyles
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Cryptography
Imports System.Text

Public Class fUsr
    ''' <summary>
    ''' Key of the rubrica row and also the name of the document folder; when it is 0 the load skips
    ''' FillFields and the fields stay empty.
    ''' </summary>
    Public myID As Long
    ''' <summary>
    ''' Compared with AnagType.obUsr_ENV in fUsr_Load to decide whether the operator and cloud
    ''' panels are shown.
    ''' </summary>
    Public myType As Integer
    ''' <summary>
    ''' Set in fUsr_Load before the first listing; every file operation joins it with a list item's
    ''' Name, which holds the bare file name.
    ''' </summary>
    Dim myDir As String
    ''' <summary>
    ''' Stays True while fUsr_Load fills the controls, so the TextChanged handlers do not mark those
    ''' loaded values as unsaved edits.
    ''' </summary>
    Dim myLoading As Boolean = True
    Dim mySomethingToSave As Boolean = False

    ''' <summary>
    ''' Shows either the move-to-bin commands or the permanent-delete commands, never both,
    ''' following myCfgGeneral.trash.
    ''' </summary>
    Sub Set_Trash()
        cmnuTrash.Visible = myCfgGeneral.trash
        btnTrash.Visible = myCfgGeneral.trash
        cmnuDel.Visible = myCfgGeneral.trash = False
        btnDel.Visible = myCfgGeneral.trash = False
    End Sub

    ''' <summary>
    ''' Disables every toolbar item, then enables them again only on the documents tab; the data tab
    ''' and any other tab keep the Edit menu off.
    ''' </summary>
    Private Sub MenuHandler()
        Dim tsb As ToolStrip
        Dim oTsi As ToolStripItem
        '
        ' ENABLE/DISABLE MENU ACCORDING TO SelectedTab
        '
        mnuEdit.Enabled = False
        mnuView1.Checked = False
        mnuView2.Checked = False
        ' Under MDI the buttons live on the main window's toolbar, so that toolbar is the one
        ' switched on and off.
        If myCfgGeneral.mdi = MDI.NoMDI Then tsb = tlb Else tsb = fMain.tlb
        '
        ' DISABLE TUTTO IL TOOLBAR MENO IL MENU' CONTEXTUAL
        '
        For iCount As Integer = 0 To tsb.Items.Count - 1
            ' The Save button is skipped in both loops, so it stays usable on every tab.
            If tsb.Items(iCount).Name <> btnSave.Name Then tsb.Items(iCount).Enabled = False
        Next
        '
        ' ATTIVO IL TOOLBAR PER LA TAB ATTIVA
        '
        If tbs.SelectedTab Is tbs.TabPages("tabdata") Then
            mnuEdit.DropDown = New ToolStripDropDownMenu() ' no drop-down: Mono throws on Nothing
            mnuView1.Checked = True
        ElseIf tbs.SelectedTab Is tbs.TabPages("tabdoc") Then
            mnuEdit.Enabled = True
            mnuEdit.DropDown = cmnuDoc
            mnuView2.Checked = True
            For iCount As Integer = 0 To tsb.Items.Count - 1
                If tsb.Items(iCount).Name <> btnSave.Name Then tsb.Items(iCount).Enabled = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds full paths from the Names of the selected items and passes them as attachments to a
    ''' new mail window docked in fMain.
    ''' </summary>
    Private Sub OpenQuickMail()
        Dim f() As String
        Dim Frm As fQuickMail
        '
        ' OPEN MAIL WITH ATTACHMENT
        '
        If lsw.SelectedItems.Count > 0 Then
            ReDim f(0 To lsw.SelectedItems.Count - 1)
            For ii As Integer = 0 To lsw.SelectedItems.Count - 1
                f(ii) = Path.Combine(myDir, lsw.SelectedItems(ii).Name)
            Next ii
        End If
        Frm = New fQuickMail
        Frm.MdiParent = fMain
        Frm.LoadAttachments(f)
        Frm.Show()
    End Sub

    ''' <summary>
    ''' Copies each selected file that still exists to the path returned by GetFirstFileName, lists
    ''' the copy and moves the selection from the original to the copy; missing files are skipped
    ''' without a message.
    ''' </summary>
    Private Sub LSW_CreateCopy()
        '
        ' CREATE A COPY
        '
        Dim sFilePath, sFileDst As String
        Dim ff As ListViewItem

        For Each it In lsw.SelectedItems
            sFilePath = Path.Combine(myDir, it.name)
            If File.Exists(sFilePath) Then
                sFileDst = GetFirstFileName(myDir, it.name)
                File.Copy(sFilePath, sFileDst)
                ff = LSW_LoadFile(sFileDst, "", lsw)
                ff.Selected = True
                it.selected = False
            End If
        Next it
    End Sub

    Private Sub LSW_MoveToTrash()
        Dim a As Integer
        Dim sFilePath As String = ""
        '
        If lsw.SelectedItems.Count = 0 Then Exit Sub
        ' DefaultButton2 makes Cancel the default, so pressing Enter does not move anything.
        a = MsgBox(GetTXT(1848, cnMain), MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)
        If a = vbCancel Then Exit Sub

        Dim myDirTrash As String
        Dim sFileId As String
        Dim sNewPath As String
        '
        ' MOVE LSW.SELECTEDITEMS TO TRASH
        '
        myDirTrash = Path.Combine(myCfg.DirDataUser, "recycled")
        If Directory.Exists(myDirTrash) = False Then Directory.CreateDirectory(myDirTrash)
        For Each it In lsw.SelectedItems
            sFilePath = Path.Combine(myDir, it.name)
            ' A file already gone from disk only loses its list item.
            If File.Exists(sFilePath) = False Then
                it.remove()
            Else
                Try
                    ' For example, ID 42 and report.pdf give "[42]report.pdf", which is then
                    ' handed to GetFirstFileName as the name to use inside the recycled folder.
                    sFileId = "[" & myID.ToString & "]" & Path.GetFileName(sFilePath)
                    sNewPath = GetFirstFileName(myDirTrash, sFileId)
                    File.Move(sFilePath, sNewPath)
                    it.remove()
                Catch ex As Exception
                End Try
            End If
        Next
        '
        ' FORZA REFRESH FORMS
        '
        For Each F In Application.OpenForms
            Select Case LCase(F.name)
                Case "ftrash" : F.LoadTblItems(AnagType.obFile) : Exit Sub
            End Select
        Next F
    End Sub

    ''' <summary>
    ''' Edits only the first selected item, which is made the sole selection; LabelEdit is switched
    ''' on just for this edit, and lsw_AfterLabelEdit switches it off again.
    ''' </summary>
    Private Sub LSW_RenameFile()
        Dim it As ListViewItem
        '
        If lsw.SelectedItems.Count = 0 Then Exit Sub
        it = lsw.SelectedItems(0)
        LSW_SelectOneItem(it)
        lsw.LabelEdit = True
        it.BeginEdit()
    End Sub

    Private Sub LSW_SelectOneItem(ByVal it As ListViewItem)
        Dim se As ListView.SelectedListViewItemCollection

        '
        ' REFRESH SELECTION
        '
        se = lsw.SelectedItems
        se.Clear()
        it.Selected = True
        lsw.Refresh()
    End Sub

    ''' <summary>
    ''' Accepts only .prg files and adds each file name to the combo box once.
    ''' </summary>
    Private Sub CMB_LoadFile(ByVal sFilePath As String, ByRef cmb As ComboBox)
        Dim s As String

        If Path.GetExtension(sFilePath) <> ".prg" Then Exit Sub
        s = Path.GetFileName(sFilePath)
        If cmb.Items.Contains(s) = False Then cmb.Items.Add(s)
    End Sub

    ''' <summary>
    ''' Items are keyed by file name, so an item that is already listed is reused rather than added
    ''' a second time. The result is Nothing for .ldb files, so they never appear in the list.
    ''' </summary>
    Private Function LSW_LoadFile(ByVal sFilePath As String, ByVal sFavName As String,
                                 ByRef lsw As ListView) As ListViewItem
        Dim sName As String
        Dim it As ListViewItem

        If Path.GetExtension(sFilePath) = ".ldb" Then Exit Function
        '
        ' LOAD FILE AS ITEM AND RETURN
        '
        sName = Path.GetFileName(sFilePath)
        If lsw.Items.ContainsKey(sName) Then
            it = lsw.Items(sName)
        Else
            it = lsw.Items.Add(sName, sName, 0)
        End If
        ' Only the displayed text is lowercased; Name keeps the real case, and the file operations
        ' use Name.
        it.Text = LCase(it.Text)
        Select Case Path.GetExtension(sFilePath)
            Case ".ldb"
            Case ".prg"
                '
                ' PRG GROUP
                '
                If LCase(sName) = LCase(sFavName) Then
                    it.Group = lsw.Groups("gfav")
                    it.ImageKey = "fav"
                Else
                    it.Group = lsw.Groups("gprg")
                    it.ImageKey = "prg"
                End If
                sName = GetPnlNameAndPnlCodeFromPrg(sFilePath, cnMain)
                it.SubItems.Add(sName)
            Case ".mem"
                '
                ' MEM GROUP
                '
                it.Group = lsw.Groups("gmem")
                it.ImageKey = "mem"
                it.SubItems.Add(GetPnlNameFromPrg(sFilePath, cnMain))
            Case ".mw"
                '
                ' MW GROUP
                '
                it.Group = lsw.Groups("gmw")
                it.ImageKey = "mw"
                it.SubItems.Add(GetPnlNameFromPrg(sFilePath, cnMain))
            ' Any other extension is loaded into the small image list, so the extension itself can
            ' serve as the item's ImageKey.
            Case Else
                '
                ' DOC GROUP
                '
                LoadFileIco(sFilePath, lsw.SmallImageList)
                it.ImageKey = Path.GetExtension(sFilePath)
                it.Group = lsw.Groups("gdoc")
                ' The blank column keeps the date and size columns at the same positions for
                ' documents as for the other groups.
                it.SubItems.Add("")
        End Select
        '
        ' SUBITEMS(1), SUBITEMS(2)
        '
        it.SubItems.Add(My.Computer.FileSystem.GetFileInfo(sFilePath).LastWriteTime)
        it.SubItems.Add(GetFileSize(sFilePath))

        Return it
    End Function

    ''' <summary>
    ''' Adds or updates an item for each file in myDir; items whose files have disappeared are not
    ''' removed here.
    ''' </summary>
    Public Sub LSW_LoadFiles()
        Dim ix As Integer
        Dim s As String
        Dim ff As ListViewItem

        For ix = 0 To Directory.GetFiles(myDir).Count - 1
            s = Directory.GetFiles(myDir)(ix)
            ff = LSW_LoadFile(s, "", lsw)
        Next
    End Sub

    ''' <summary>
    ''' Clears the text boxes that sit directly on tabData, then clears by name the boxes that sit
    ''' in nested panels.
    ''' </summary>
    Private Sub ClearFields()
        For Each oText In tabData.Controls
            If oText.GetType().Name.ToLower = "textbox" Then oText.text = ""
        Next
        txtUid.Text = ""
        txtPwd.Text = ""
        txtLvl.Text = ""
        txtCloudUsr.Text = ""
        txtCloudPwd.Text = ""
    End Sub

    ''' <summary>
    ''' Reads the row for myID and copies each column named by a text box Tag into that box; a box
    ''' with an empty Tag is skipped, and DBNull leaves the box as cleared. If no row is found,
    ''' every field stays empty.
    ''' </summary>
    Private Sub FillFields()
        Dim cm As OleDbCommand
        Dim rd As OleDbDataReader
        Dim v As Object

        cm = New OleDbCommand("SELECT * FROM rubrica WHERE id=" & myID, cnMain)
        rd = cm.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            '
            ' TAB DATA
            '
            For Each oText As Object In tabData.Controls
                If oText.GetType().Name.ToLower = "textbox" Then
                    If oText.tag IsNot Nothing Then
                        v = LCase(oText.tag)
                        Select Case v
                            Case ""
                            ' The to-fields hold numeric flags stored without encryption, so they
                            ' are copied as they are.
                            Case "to0", "to1", "to2"
                                If Not IsDBNull(rd.Item(oText.tag)) Then _
                                oText.text = rd.Item(oText.tag)
                            Case Else
                                If Not IsDBNull(rd.Item(oText.tag)) Then _
                                oText.text = DB_Decrypto(rd.Item(oText.tag))
                        End Select
                    End If
                End If
            Next
            '
            ' OPERATOR
            '
            For Each oText As Object In pnlOper.Controls
                If oText.GetType().Name.ToLower = "textbox" Then
                    If oText.tag IsNot Nothing Then
                        v = LCase(oText.tag)
                        Select Case v
                            Case ""
                            Case Else
                                If Not IsDBNull(rd.Item(oText.tag)) Then _
                                oText.text = DB_Decrypto(rd.Item(oText.tag))
                        End Select
                    End If
                End If
            Next
            '
            ' CLOUD
            '
            For Each oText As Object In pnlCloud.Controls
                If oText.GetType().Name.ToLower = "textbox" Then
                    If oText.tag IsNot Nothing Then
                        v = LCase(oText.tag)
                        Select Case v
                            Case ""
                            Case Else
                                If Not IsDBNull(rd.Item(oText.tag)) Then _
                                oText.text = DB_Decrypto(rd.Item(oText.tag))
                        End Select
                    End If
                End If
            Next
        End If

        rd.Close()
        cm.Dispose()
    End Sub

    ''' <summary>
    ''' Loads the row for myID into a DataTable, writes every tagged text box back into it, and
    ''' saves through a command builder that generates the UPDATE from the SELECT. Rows(0) requires
    ''' that the row already exists.
    ''' </summary>
    Private Sub SaveFields()
        Dim adp As OleDbDataAdapter
        Dim cmb As OleDbCommandBuilder
        Dim dt As DataTable
        Dim v As Object
        '
        ' UPDATE TABLE
        '
        adp = New OleDbDataAdapter("SELECT * FROM rubrica WHERE id=" & myID, cnMain)
        cmb = New OleDbCommandBuilder(adp)
        dt = New DataTable
        adp.Fill(dt)
        '
        ' TAB DATAPNL
        '
        For Each oText As Object In tabData.Controls
            If oText.GetType().Name.ToLower = "textbox" Then
                If oText.tag IsNot Nothing Then
                    v = LCase(oText.tag)
                    Select Case v
                        ' The id column is never written, so the key of the row cannot change.
                        Case "", "id"
                        Case "to0", "to1", "to2"
                            ' Val turns non-numeric text into its leading number or 0, for example
                            ' "5x" becomes 5 and "" becomes 0.
                            dt.Rows(0).Item(oText.tag) = Val(oText.text)
                        Case Else
                            dt.Rows(0).Item(oText.tag) = DB_Crypto(oText.text)
                    End Select
                End If
            End If
        Next
        '
        ' OPERATOR
        '
        For Each oText As Object In pnlOper.Controls
            If oText.GetType().Name.ToLower = "textbox" Then
                If oText.tag IsNot Nothing Then
                    v = LCase(oText.tag)
                    Select Case v
                        Case ""
                        Case Else
                            dt.Rows(0).Item(oText.tag) = DB_Crypto(oText.text)
                    End Select
                End If
            End If
        Next
        '
        '
        ' CLOUD
        '
        For Each oText As Object In pnlCloud.Controls
            If oText.GetType().Name.ToLower = "textbox" Then
                If oText.tag IsNot Nothing Then
                    v = LCase(oText.tag)
                    Select Case v
                        Case ""
                        Case Else
                            dt.Rows(0).Item(oText.tag) = DB_Crypto(oText.text)
                    End Select
                End If
            End If
        Next
        '
        ' SAVE UPDATED DATATABLE
        '
        adp.Update(dt)
        dt.Dispose()
        cmb.Dispose()
        adp.Dispose()
        '
        ' REFRESH PARENT'S FORM DATA
        '
        For Each myForm In Application.OpenForms
            Select Case myForm.name.ToString.ToLower
                Case "fanag"
                    If Val(myForm.mytype) = AnagType.obUsr_Op Or Val(myForm.mytype) = AnagType.obUsr_ENV Then
                        myForm.GRD_RefreshData()
                    End If
                Case "fpnl"
                    myForm.refreshcustname()
            End Select
        Next
        '
        ' RESET FLAG
        '
        mySomethingToSave = False
    End Sub

#Region " Control Events "

    ''' <summary>
    ''' Keys are handled only on the documents tab: F5 lists the folder again and F2 starts a
    ''' rename.
    ''' </summary>
    Private Sub fUsr_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim TabName As String

        TabName = tbs.SelectedTab.Name
        If TabName = tabdoc.Name Then
            Select Case e.KeyCode
                Case Keys.F5 : LSW_LoadFiles()
                Case Keys.F2 : LSW_RenameFile()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The order of steps matters here: myDir must be set before LSW_LoadFiles, and FillFields must
    ''' run before myLoading is cleared so the loaded values are not counted as edits.
    ''' </summary>
    Private Sub fUsr_Load(sender As Object, e As EventArgs) Handles Me.Load
        If myType = AnagType.obUsr_ENV Then
            Text = "0011"
            lblTitle.Text = Text
            cmbLvl.Enabled = False
            pnlOper.Visible = True
            pnlCloud.Visible = True
        Else
            pnlOper.Visible = False
            pnlCloud.Visible = False
        End If
        '
        ' TOOLBAR SIZE
        '
        Set_Toolbar_Size(tlb, myCfgGeneral.icon_size)
        Set_Toolbar_MDI(tlb, myCfgGeneral.mdi)
        Set_Menu_MDI(mnu, myCfgGeneral.mdi)
        Set_Trash()
        '
        ' SET FORMLAYOUT
        '
        SetFormLayout(Me, fMain, myCfgDrawing, 1)
        GetAllTXT(Me, Nothing, cnMain)
        GetAllTXT(pnlOper, Nothing, cnMain)
        GetAllTXT(cmnuDoc, Nothing, cnMain)
        Label1.Text = Label1.Text & " " & GetSoftwareName(myCpy)
        lblUsrOB.Text = lblUsrOB.Text & " " & GetSoftwareName(myCpy)
        lblPwdOB.Text = lblPwdOB.Text & " " & GetSoftwareName(myCpy)
        chkT0.Enabled = myCfg.SoftwareVersionID = 103
        chkT2.Enabled = chkT0.Enabled
        txtEmail.Enabled = chkT0.Enabled
        txtCloudUsr.Enabled = chkT0.Enabled
        txtCloudPwd.Enabled = chkT0.Enabled
        '
        Me.Tag = Text
        MinimumSize = Me.Size
        ' A missing folder is created, so the file calls below can assume myDir exists.
        myDir = Path.Combine(myCfg.DirDataUser, myID)
        If Directory.Exists(myDir) = False Then Directory.CreateDirectory(myDir)
        ClearFields()
        If myID <> 0 Then FillFields()
        LSW_LoadFiles()
        '
        '
        '
        tbs.SelectedTab = tbs.TabPages("tabdata")
        MenuHandler()
        myLoading = False
        ' The eye-off pictures are placed over the eye pictures, so a click swaps one for the
        ' other in the same spot.
        picEyeNo.Location = picEye.Location
        picEyeNo2.Location = picEye2.Location
    End Sub

    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged
        ' For example, Tag "User", name "abc" and ID 7 give the caption "User abc [ID 7]".
        Text = Me.Tag + " " + sender.text + " [ID " + CStr(myID) + "]"
        If myLoading = False Then mySomethingToSave = True
    End Sub

    ''' <summary>
    ''' Switches to the data tab and saves whether or not anything was changed.
    ''' </summary>
    Private Sub Save(sender As Object, e As EventArgs) Handles mnuSave.Click, btnSave.Click
        '
        ' DO NOT ENABLE CHANGING BUT ALWAYS SAVE
        '
        tbs.SelectedTab = tbs.TabPages(tabData.Name)
        SaveFields()
    End Sub

    ''' <summary>
    ''' The edit is always cancelled so the ListView does not apply the new label itself; Name and
    ''' Text are updated only after a successful rename on disk. e.Label is Nothing when the user
    ''' ends the edit without changing it.
    ''' </summary>
    Private Sub lsw_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lsw.AfterLabelEdit
        Dim sFilePath As String
        Dim sFileDst As String
        Dim sExt As String

        lsw.LabelEdit = False
        e.CancelEdit = True
        If e.Label = Nothing Then Exit Sub
        sFilePath = Path.Combine(myDir, lsw.SelectedItems(0).Name)
        sExt = Path.GetExtension(sFilePath)
        '
        ' 100% SAME EXTENSION
        '
        If e.Label.EndsWith(sExt) Then
            If File.Exists(sFilePath) Then
                '
                ' RENAME FILE (FILENAME ISN'T YET CHANGED)
                '
                sFileDst = GetFirstFileName(myDir, e.Label)
                ' RenameFile expects a bare file name, not a path, so the folder part is stripped.
                sFileDst = Path.GetFileName(sFileDst)
                Try
                    My.Computer.FileSystem.RenameFile(sFilePath, sFileDst)
                    lsw.SelectedItems(0).Name = sFileDst
                    lsw.SelectedItems(0).Text = sFileDst
                Catch ex As Exception
                End Try
            Else
                ' If the file has vanished in the meantime, its item is simply dropped.
                lsw.SelectedItems(0).Remove()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opening is handed to the timer, so the files open on the next tick instead of inside the
    ''' mouse event.
    ''' </summary>
    Private Sub lsw_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lsw.MouseDoubleClick
        tmr.Tag = "EDIT"
        tmr.Enabled = True
    End Sub

    Private Sub mnuGroup_Click(sender As Object, e As EventArgs) Handles cmnuGroup.Click
        lsw.ShowGroups = cmnuGroup.Checked
    End Sub

    Private Sub mnuOpen_Click(sender As Object, e As EventArgs) Handles cmnuOpen.Click
        For Each it In lsw.SelectedItems
            OpenFile(myCpy, Path.Combine(myDir, it.name), fMain, Me.Text, "")
        Next
    End Sub

    Private Sub tbs_Selected(sender As Object, e As TabControlEventArgs) Handles tbs.Selected
        MenuHandler()
    End Sub

    Private Sub mnuDoc_Click(sender As Object, e As EventArgs) Handles mnuDoc.Click
        tbs.SelectedTab = tbs.TabPages("tabdoc")
    End Sub

    Private Sub mnuDoc_DropDownOpened(sender As Object, e As EventArgs) Handles mnuDoc.DropDownOpened
        tbs.SelectedTab = tbs.TabPages("tabdoc")
    End Sub

    Private Sub mnuForward_Click(sender As Object, e As EventArgs) Handles mnuForward.Click
        tbs.SelectedTab = tbs.TabPages("tabforward")
    End Sub

    Private Sub mnuForward_DropDownOpened(sender As Object, e As EventArgs) Handles mnuForward.DropDownOpened
        tbs.SelectedTab = tbs.TabPages("tabforward")
    End Sub

    Private Sub mnuAtt_Click(sender As Object, e As EventArgs) Handles mnuAtt.Click
        tbs.SelectedTab = tbs.TabPages("tabatt")
    End Sub

    Private Sub mnuAtt_DropDownOpened(sender As Object, e As EventArgs) Handles mnuAtt.DropDownOpened
        tbs.SelectedTab = tbs.TabPages("tabatt")
    End Sub

    Private Sub cmnuSetTile_Click(sender As Object, e As EventArgs) Handles cmnuSetTile.Click
        cmnuSetTile.Checked = True
        cmnuSetIco.Checked = False
        cmnuSetList.Checked = False
        cmnuSetDetail.Checked = False
        lsw.View = View.Tile
    End Sub

    Private Sub cmnuSetDetail_Click(sender As Object, e As EventArgs) Handles cmnuSetDetail.Click
        cmnuSetTile.Checked = False
        cmnuSetIco.Checked = False
        cmnuSetList.Checked = False
        cmnuSetDetail.Checked = True
        lsw.View = View.Details
    End Sub

    Private Sub cmnuSetList_Click(sender As Object, e As EventArgs) Handles cmnuSetList.Click
        cmnuSetTile.Checked = False
        cmnuSetIco.Checked = False
        cmnuSetList.Checked = True
        cmnuSetDetail.Checked = False
        lsw.View = View.List
    End Sub

    Private Sub cmnuSetIco_Click(sender As Object, e As EventArgs) Handles cmnuSetIco.Click
        cmnuSetTile.Checked = False
        cmnuSetIco.Checked = True
        cmnuSetList.Checked = False
        cmnuSetDetail.Checked = False
        lsw.View = View.LargeIcon
    End Sub

    Private Sub ViewTab(sender As Object, e As EventArgs) Handles mnuView1.Click, mnuView2.Click
        If sender Is mnuView1 Then
            tbs.SelectedTab = tbs.TabPages("tabdata")
        ElseIf sender Is mnuView2 Then
            tbs.SelectedTab = tbs.TabPages("tabdoc")
        End If
        MenuHandler()
    End Sub

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        Dim TabName As String

        TabName = tbs.SelectedTab.Name
        If TabName = tabdoc.Name Then OpenQuickMail()
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        Dim TabName As String

        TabName = tbs.SelectedTab.Name
        If TabName = tabdoc.Name Then
            For Each it In lsw.SelectedItems
                OpenFile(myCpy, Path.Combine(myDir, it.name), fMain, Me.Text, "")
            Next
        End If
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        Dim TabName As String

        TabName = tbs.SelectedTab.Name
        If TabName = tabdoc.Name Then
        End If
    End Sub

    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnTrash.Click
        Dim TabName As String

        TabName = tbs.SelectedTab.Name
        If TabName = tabdoc.Name Then LSW_MoveToTrash()
    End Sub

    Private Sub cmnuDel_Click(sender As Object, e As EventArgs) Handles cmnuTrash.Click
        LSW_MoveToTrash()
    End Sub

    ''' <summary>
    ''' btnDel and cmnuDel, shown when the bin is off (Set_Trash): deletes the selected documents
    ''' for good, after the confirmation 725.
    ''' </summary>
    Private Sub LSW_Del(sender As Object, e As EventArgs) Handles btnDel.Click, cmnuDel.Click
        ' Items are copied into an array first because removing them changes SelectedItems while
        ' the loop runs; a file that cannot be deleted keeps its item.
        If lsw.SelectedItems.Count = 0 Then Exit Sub
        If MsgBox(GetTXT(725, cnMain), MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = vbCancel Then Exit Sub
        For Each it As ListViewItem In lsw.SelectedItems.Cast(Of ListViewItem).ToArray()
            Try
                File.Delete(Path.Combine(myDir, it.Name))
                it.Remove()
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Works as a one-shot timer: it disables itself first and clears Tag, so a later tick does not
    ''' open the files again.
    ''' </summary>
    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        tmr.Enabled = False
        Select Case tmr.Tag
            Case "EDIT"
                tmr.Tag = ""
                For Each it In lsw.SelectedItems
                    OpenFile(myCpy, Path.Combine(myDir, it.name), fMain, Me.Text, "")
                Next
        End Select
    End Sub

    Private Sub cmnuSend_Click(sender As Object, e As EventArgs) Handles cmnuSend.Click
        OpenQuickMail()
    End Sub

    ''' <summary>
    ''' Files picked from inside myDir are only listed; files from anywhere else are first copied to
    ''' the path returned by GetFirstFileName for their name.
    ''' </summary>
    Private Sub cmnuImport_Click(sender As Object, e As EventArgs) Handles cmnuImport.Click
        Dim sFilePath As String
        '
        ' IMPORTA FILE IN myDirUsr+DIR
        '
        OFD.Multiselect = True
        OFD.InitialDirectory = myDir
        OFD.FileName = ""
        If OFD.ShowDialog = DialogResult.OK Then
            For Each s In OFD.FileNames
                If Path.GetDirectoryName(s) = myDir Then
                    sFilePath = s
                Else
                    sFilePath = Path.GetFileName(s)
                    sFilePath = GetFirstFileName(myDir, sFilePath)
                    File.Copy(s, sFilePath)
                End If
                If File.Exists(sFilePath) Then LSW_LoadFile(sFilePath, "", lsw)
            Next
        End If
    End Sub

    Private Sub cmnuCopy_Click(sender As Object, e As EventArgs) Handles cmnuCopy.Click
        LSW_CreateCopy()
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        Dim TabName As String

        TabName = tbs.SelectedTab.Name
        If TabName = tabdoc.Name Then LSW_CreateCopy()
    End Sub

    Private Sub cmnuRen_Click(sender As Object, e As EventArgs) Handles cmnuRen.Click
        LSW_RenameFile()
    End Sub

    '
    ' TAB DATA
    '
    Private Sub txtTo0_TextChanged(sender As Object, e As EventArgs) Handles txtTo0.TextChanged
        ' Bits of to0: 1 drives chkT0, 2 daily repeat, 4 monthly repeat; for example "5" checks
        ' chkT0 and monthly and clears daily.
        chkT0.Checked = Val(txtTo0.Text) And 1
        chkRptDay.Checked = Val(txtTo0.Text) And 2
        chkRptMonth.Checked = Val(txtTo0.Text) And 4
        If myLoading = False Then mySomethingToSave = True
    End Sub

    ''' <summary>
    ''' Sets or clears the bit for the box that changed. Writing txtTo0 fires txtTo0_TextChanged,
    ''' which sets the boxes to the values they already have, so the two handlers settle; for
    ''' example "7" with daily unchecked becomes 7 And Not 2 = 5.
    ''' </summary>
    Private Sub To0Changed(sender As Object, e As EventArgs) Handles chkT0.CheckedChanged, chkRptMonth.CheckedChanged, chkRptDay.CheckedChanged
        Dim n As Byte = 0

        Select Case sender.name
            Case chkT0.Name : n = 1
            Case chkRptDay.Name : n = 2
            Case chkRptMonth.Name : n = 4
        End Select
        If sender.Checked Then
            txtTo0.Text = (Val(txtTo0.Text) Or n).ToString
        Else
            txtTo0.Text = (Val(txtTo0.Text) And Not n).ToString
        End If
    End Sub


    Private Sub txtTo2_TextChanged(sender As Object, e As EventArgs) Handles txtTo2.TextChanged
        ' Only the exact text "1" checks the box; any other value leaves it unchecked.
        chkT2.Checked = txtTo2.Text = "1"
        If myLoading = False Then mySomethingToSave = True
    End Sub

    Private Sub chkT2_CheckedChanged(sender As Object, e As EventArgs) Handles chkT2.CheckedChanged
        If chkT2.Checked Then txtTo2.Text = "1" Else txtTo2.Text = "0"
    End Sub

    Private Sub txtLvl_TextChanged(sender As Object, e As EventArgs) Handles txtLvl.TextChanged
        ' The stored level starts at 1 and the combo index at 0, so "3" selects index 2, and empty
        ' text gives -1, which clears the selection.
        cmbLvl.SelectedIndex = Val(txtLvl.Text) - 1
        If myLoading = False Then mySomethingToSave = True
    End Sub

    Private Sub cmbLvl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLvl.SelectedIndexChanged
        txtLvl.Text = (cmbLvl.SelectedIndex + 1).ToString
    End Sub

#Region " Password Processing "

    ''' <summary>
    ''' Appends a fixed salt, hashes the UTF-8 bytes with MD5 and returns the 16 bytes as 32
    ''' uppercase hex digits.
    ''' </summary>
    Private Function GetHash(ByVal s As String) As String
        '
        ' salt
        '
        s = s & "<HASH_SALT>"
        '
        ' crypto
        '
        Dim md5pwd As MD5 = MD5.Create()
        Dim ms As Byte() = System.Text.Encoding.UTF8.GetBytes(s)

        ms = md5pwd.ComputeHash(ms)
        ' return hash
        Dim x As StringBuilder = New System.Text.StringBuilder()
        Dim i As Integer
        For i = 0 To ms.Length - 1
            x.Append(ms(i).ToString("X2"))
        Next i
        Return x.ToString()
    End Function

#End Region

    Private Sub HASH(sender As Object, e As EventArgs) Handles txtCloudPwd.TextChanged, txtCloudUsr.TextChanged
        ' Recomputed from user name followed by password whenever either one changes, so txtHASH
        ' always matches the current pair.
        txtHASH.Text = GetHash(txtCloudUsr.Text & txtCloudPwd.Text)
        If myLoading = False Then mySomethingToSave = True
    End Sub

    Private Sub txtUid_TextChanged(sender As Object, e As EventArgs) Handles txtEmail.TextChanged, txtUid.TextChanged, txtPwd.TextChanged
        If myLoading = False Then mySomethingToSave = True
    End Sub

    ''' <summary>
    ''' The prompt appears only when something has been edited since the last save; a Cancel answer
    ''' keeps the form open.
    ''' </summary>
    Private Sub fUsr_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim nResult As Integer

        If mySomethingToSave Then
            nResult = MsgBox(GetTXT(723, cnMain), MsgBoxStyle.DefaultButton3 + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, myCfg.SoftwareName)
            Select Case nResult
                Case MsgBoxResult.Yes : SaveFields()
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Shows the login password in clear and swaps in the eye-off picture; picEyeNo_Click masks the
    ''' password again.
    ''' </summary>
    Private Sub picEye_Click(sender As Object, e As EventArgs) Handles picEye.Click
        picEye.Visible = False
        picEyeNo.Visible = True
        txtPwd.PasswordChar = ""
    End Sub

    Private Sub picEyeNo_Click(sender As Object, e As EventArgs) Handles picEyeNo.Click
        picEye.Visible = True
        picEyeNo.Visible = False
        txtPwd.PasswordChar = "*"
    End Sub


    ''' <summary>
    ''' Same toggle for the cloud password, using the second pair of pictures.
    ''' </summary>
    Private Sub picEye2_Click(sender As Object, e As EventArgs) Handles picEye2.Click
        picEye2.Visible = False
        picEyeNo2.Visible = True
        txtCloudPwd.PasswordChar = ""
    End Sub

    Private Sub picEyeNo2_Click(sender As Object, e As EventArgs) Handles picEyeNo2.Click
        picEye2.Visible = True
        picEyeNo2.Visible = False
        txtCloudPwd.PasswordChar = "*"
    End Sub

End Class
