' Edits one row of the impianti table, chosen by myID, together with a per-row document folder
' whose files are listed in lsw and cmb. fPnl_Load fills the form and the file lists, and only
' clears myLoading at the end so that change handlers do not mark the form dirty during loading.
' SaveFields writes each tagged textbox back into the row and clears mySomethingToSave.
' MenuHandler re-adapts the toolbar and menus whenever the active tab changes. txtAUX and txtIDR
' act as drop boxes that dialogs fill in, and their TextChanged handlers react to what is written
' there.
Imports System.Data.OleDb
Imports System.IO

Partial Public Class fPnl
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Works only if a row with id=myID exists, since dt.Rows(0) is read without a check. Each
  ''' textbox whose Tag names a column is copied into that row, and da.Update writes the row back.
  ''' </summary>
  Private Sub SaveFields()
    Dim i As String = ""
    Dim dt As DataTable
    Dim da As OleDbDataAdapter
    Dim cb As OleDbCommandBuilder

    If txtGSM.Text.Length > 0 Then
      ' Counts other rows with the same GSM, with quotes doubled for the SQL literal. For example,
      ' if id 7 already has this GSM while id 5 is being edited, the count is 1 and the field is
      ' blanked, so the duplicate is saved empty.
      i = mEnvironment.GetFieldValue("SELECT count(id) as pippo FROM impianti WHERE id<>" & myID.ToString & " AND gsm='" & txtGSM.Text.Replace("'", "''") & "'", "pippo", cnMain)
      If Val(i) <> 0 Then txtGSM.Text = ""
    End If
    If txtCode.Text.Length > 0 Then
      i = mEnvironment.GetFieldValue("SELECT count(id) as pippo FROM impianti WHERE id<>" & myID.ToString & " AND code='" & txtCode.Text.Replace("'", "''") & "'", "pippo", cnMain)
      If Val(i) <> 0 Then txtCode.Text = ""
    End If


    da = New OleDbDataAdapter("SELECT * FROM impianti WHERE id=" & myID, cnMain)
    ' The command builder derives the UPDATE command from the SELECT *, and da.Update needs that
    ' command.
    cb = New OleDbCommandBuilder(da)
    dt = New DataTable
    da.Fill(dt)

    ' Only direct children of the tab page are visited.
    For Each c In tabdata.Controls
      If c.GetType.Name.ToLower = "textbox" Then
        If c.tag IsNot Nothing Then
          Select Case LCase(c.tag)
            Case "", "id", "fav" ' do not save these fields
            ' These columns take Val of the text, so "12abc" is stored as 12 and an empty box as
            ' 0.
            Case "idr", "eol0", "eol1", "tm0", "tm1", "fw0", "fw1", "cid"
              dt.Rows(0).Item(c.tag) = Val(c.text)
            Case Else
              dt.Rows(0).Item(c.tag) = c.text
          End Select
        End If
      End If
    Next

    For Each c In tabatt.Controls
      If c.GetType.Name.ToLower = "textbox" Then
        If c.tag IsNot Nothing Then
          Select Case LCase(c.tag)
            Case "", "id", "fav" ' do not save these fields
            Case "idr", "eol0", "eol1", "tm0", "tm1", "fw0", "fw1"
              dt.Rows(0).Item(c.tag) = Val(c.text)
            Case Else
              dt.Rows(0).Item(c.tag) = c.text
          End Select
        End If
      End If
    Next

    ' The keywords box is written explicitly, whatever container holds it.
    dt.Rows(0).Item(txtKeyWords.Tag) = txtKeyWords.Text

    da.Update(dt)

    dt.Dispose()
    cb.Dispose()
    da.Dispose()

    ' Refreshes the grid of any open fAnag whose mytype is 33, so that it shows the saved values.
    For Each m As Object In Application.OpenForms
      Select Case LCase(m.name)
        Case "fanag"
          If Val(m.mytype) = 33 Then m.GRD_RefreshData()
      End Select
    Next
    mySomethingToSave = False
  End Sub
  Private Sub OpenPnlList()
    Dim frm As New fPnlList
    ' The dialog reports its choice by writing into txtAUX. Clearing it first makes even a
    ' repeated choice raise TextChanged.
    txtAUX.Text = ""
    frm.txtCaller = txtAUX
    frm.ShowDialog()
  End Sub

  ''' <summary>
  ''' First disables every toolbar item except Save and Undo, then enables items according to the
  ''' selected tab.
  ''' </summary>
  Private Sub MenuHandler()
    Dim ts As ToolStrip
    Dim i As Integer

    mnuNewFav.Visible = False
    mnuNewDoc.Visible = False
    mnuView1.Checked = False
    mnuView2.Checked = False
    mnuView3.Checked = False

    ' The toolbar is the form's own one or the main window's, depending on the mdi setting.
    If mCfg.myCfgGeneral.mdi = 0 Then
      ts = tlb
    Else
      ts = fMain.tlb
    End If

    For i = 0 To ts.Items.Count - 1
      If ts.Items(i).Name <> btnSave.Name And ts.Items(i).Name <> btnUndo.Name Then
        ts.Items(i).Enabled = False
      End If
    Next

    If tbs.SelectedTab Is tbs.TabPages("tabdata") Then
      mnuNewFav.Visible = True
      mnuEdit.DropDown = cmnuData
      mnuView1.Checked = True
    ElseIf tbs.SelectedTab Is tbs.TabPages("tabdoc") Then
      mnuNewDoc.Visible = True
      mnuEdit.DropDown = cmnuDoc
      mnuView2.Checked = True
      ' The documents tab re-enables every item except Save.
      For i = 0 To ts.Items.Count - 1
        If ts.Items(i).Name <> btnSave.Name Then
          ts.Items(i).Enabled = True
        End If
      Next
    ElseIf tbs.SelectedTab Is tbs.TabPages("tabatt") Then
      mnuEdit.DropDown = New ToolStripDropDownMenu() ' no drop-down: Mono throws on Nothing
      mnuView3.Checked = True
    End If
  End Sub

  Private Sub fPnl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    ' F5 (reload) and F2 (rename) act only while the documents tab is active.
    Select Case tbs.SelectedTab.Name
      Case tabdoc.Name
        Select Case e.KeyCode
          Case Keys.F5
            LSW_LoadFiles()
          Case Keys.F2
            LSW_RenameFile()
        End Select
    End Select
  End Sub

  Private Sub fPnl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    GetAllTXT(Me, TT, cnMain)
    GetAllTXT(cmnuData, Nothing, cnMain)
    GetAllTXT(cmnuDoc, Nothing, cnMain)
    GetAllTXT(cmnuNew, Nothing, cnMain)

    Set_Toolbar_Size(tlb, mCfg.myCfgGeneral.icon_size)
    Set_Toolbar_MDI(tlb, mCfg.myCfgGeneral.mdi)
    Set_Menu_MDI(mnu, mCfg.myCfgGeneral.mdi)

    Set_Trash()

    SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 1)

    ' Keeps the base caption, which txtName_TextChanged combines with the name and the ID.
    Tag = Text

    ' Each record has a folder named after its id, so a new record with myID 0 uses the folder
    ' "0".
    myDir = Path.Combine(myCfg.DirDataPanel, myID)
    If Not Directory.Exists(myDir) Then Directory.CreateDirectory(myDir)
    TT.SetToolTip(lblFLD, lblFLD.Text & " (" & myDir & ")")
    ClearFields()
    If myID <> 0 Then FillFields()
    LSW_LoadFiles()


    lblCMB.Text = ""
    ' The label shows the second column of the list item whose text equals the favourite program.
    Dim i As ListViewItem = lsw.FindItemWithText(txtPrg.Text)
    If Not IsNothing(i) Then lblCMB.Text = Space(3) & i.SubItems(1).Text
    If cmb.Items.Count > 0 Then
      Dim temp As Integer = cmb.FindStringExact(txtPrg.Text)
      If Not temp < 0 Then cmb.SelectedIndex = temp
    End If

    ' The attributes tab is loaded only when SoftwareVersionID is 103; otherwise it is disabled.
    ' Save uses the same test.
    If myCfg.SoftwareVersionID = 103 Then
      LSW_LoadATT(myID, "", lswEOL)
    Else
      tbs.TabPages("tabatt").Enabled = False
    End If
    tbs.SelectedTab = tbs.TabPages("tabdata")
    MenuHandler()

    ' The watcher starts only after the folder is known to exist.
    FSW.Path = myDir
    FSW.EnableRaisingEvents = True

    myLoading = False
  End Sub

  Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
    Text = sender.text + " - " + Tag + " [ID " + myID.ToString + "]"
    If Not myLoading Then mySomethingToSave = True
  End Sub

  Private Sub Save(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click, mnuSave.Click
    If tbs.SelectedTab Is tbs.TabPages(tabdoc.Name) Then tbs.SelectedTab = tbs.TabPages(tabdata.Name) 'doc tab is always saved
    SaveFields()
    If myCfg.SoftwareVersionID = 103 Then
      LSW_SaveATT(myID, lswEOL)
    End If
  End Sub

  Private Sub lsw_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lsw.ItemSelectionChanged
    If lsw.SelectedItems.Count <> 1 Then
      cmnuFav.Enabled = False
    Else
      ' Favourite can be set only when exactly one item from the "gprg" group is selected.
      cmnuFav.Enabled = lsw.SelectedItems(0).Group.Name = "gprg"
    End If
  End Sub
  Private Sub lsw_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lsw.AfterLabelEdit
    Dim f, nf, ext As String
    lsw.LabelEdit = False
    ' The list view's own edit is always cancelled. The item text changes only through code, after
    ' the rename on disk succeeds. A Nothing label means the edit was abandoned.
    e.CancelEdit = True
    If e.Label = Nothing Then Exit Sub

    f = Path.Combine(myDir, lsw.SelectedItems(0).Name)
    ext = Path.GetExtension(f)
    ' A new name that changes the extension is ignored.
    If e.Label.EndsWith(ext) Then
      If File.Exists(f) Then
        Dim temp As Integer
        nf = GetFirstFileName(myDir, e.Label)
        nf = Path.GetFileName(nf)
        Try
          My.Computer.FileSystem.RenameFile(f, nf)
          lsw.SelectedItems(0).Name = nf
          lsw.SelectedItems(0).Text = nf
          temp = cmb.FindStringExact(Path.GetFileName(f))
          If Not temp < 0 Then cmb.Items.RemoveAt(temp)
          CMB_LoadFile(nf, cmb)
          If lsw.SelectedItems(0).Group Is lsw.Groups("gfav") Then
            txtPrg.Text = nf
            temp = cmb.FindStringExact(Path.GetFileName(nf))
            If Not temp < 0 Then cmb.SelectedIndex = temp
          End If

          ' A companion folder follows the file's name with the dot replaced by an underscore.
          ' Renaming "a.prg" to "b.prg" also renames folder "a_prg" to "b_prg" if it exists.
          ext = Replace(Path.GetExtension(f), ".", "_")
          f = Path.GetFileNameWithoutExtension(f) & ext
          f = Path.Combine(myDir, f)
          If Directory.Exists(f) Then
            nf = Path.GetFileNameWithoutExtension(nf) & ext
            My.Computer.FileSystem.RenameDirectory(f, nf)
          End If

        Catch ex As Exception
          MsgBox(ex.Message)
        End Try
      Else
        ' The file no longer exists on disk, so its item is dropped. If it was the favourite, the
        ' favourite is cleared and saved at once.
        If lsw.SelectedItems(0).Group Is lsw.Groups("gfav") Then
          txtPrg.Text = ""
          cmb.Items.RemoveAt(cmb.SelectedIndex)
          cmb.SelectedIndex = -1
          SaveFields()
        End If
        lsw.SelectedItems(0).Remove()
      End If
    End If
  End Sub
  Private Sub lsw_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lsw.MouseDoubleClick
    ' The action is not run here. It is handed to tmr, whose Tag names what to do.
    tmr.Tag = "EDIT"
    tmr.Enabled = True
  End Sub
  Private Sub lswEOL_MouseDoubleClick(sender As Object, e As EventArgs) Handles lswEOL.MouseDoubleClick
    tmr.Tag = "EDITATT"
    tmr.Enabled = True
  End Sub

  Private Sub mnuGroup_Click(sender As Object, e As EventArgs) Handles cmnuGroup.Click
    lsw.ShowGroups = cmnuGroup.Checked
  End Sub

  Private Sub mnuFav_Click(sender As Object, e As EventArgs) Handles cmnuFav.Click
    Dim f, ext As String
    If lsw.SelectedItems.Count = 0 Then Exit Sub
    f = Path.Combine(myDir, lsw.SelectedItems(0).Name)
    ' Only an existing .prg file can become the favourite.
    If Not File.Exists(f) Then Exit Sub
    ext = Path.GetExtension(f)
    If Not ext = ".prg" Then Exit Sub
    txtPrg.Text = lsw.SelectedItems(0).Name
    SetAsFavourite(txtPrg.Text)
  End Sub

  Private Sub mnuOpen_Click(sender As Object, e As EventArgs) Handles cmnuOpen.Click
    For Each i In lsw.SelectedItems
      ' Each selected file is opened, with the favourite program's path passed as the last
      ' argument.
      OpenFile(myCpy, Path.Combine(myDir, i.name), fMain, Text, Path.Combine(myDir, txtPrg.Text))
    Next
  End Sub

  Private Sub tbs_Selected(sender As Object, e As TabControlEventArgs) Handles tbs.Selected
    MenuHandler()
  End Sub
  Private Sub mnuOpenFav_Click(sender As Object, e As EventArgs) Handles mnuOpenFav.Click
    tbs.SelectedTab = tbs.TabPages("tabdoc")
    OpenFile(myCpy, Path.Combine(myDir, txtPrg.Text), fMain, Text, Path.Combine(myDir, txtPrg.Text))
  End Sub

  Private Sub ViewTab(sender As Object, e As EventArgs) Handles mnuView1.Click, mnuView2.Click, mnuView3.Click
    If sender Is mnuView1 Then
      tbs.SelectedTab = tbs.TabPages("tabdata")
    ElseIf sender Is mnuView2 Then
      tbs.SelectedTab = tbs.TabPages("tabdoc")
    ElseIf sender Is mnuView3 Then
      tbs.SelectedTab = tbs.TabPages("tabatt")
    End If
    MenuHandler()
  End Sub

  Private Sub mnuForward_Click(sender As Object, e As EventArgs) Handles mnuForward2.Click
    tbs.SelectedTab = tbs.TabPages("tabforward")
  End Sub

  ''' <summary>
  ''' Opening the drop-down also switches to the matching tab.
  ''' </summary>
  Private Sub mnuForward_DropDownOpened(sender As Object, e As EventArgs) Handles mnuForward2.DropDownOpened
    tbs.SelectedTab = tbs.TabPages("tabforward")
  End Sub

  Private Sub mnuAtt_Click(sender As Object, e As EventArgs) Handles mnuAtt.Click
    tbs.SelectedTab = tbs.TabPages("tabatt")
  End Sub

  Private Sub mnuAtt_DropDownOpened(sender As Object, e As EventArgs) Handles mnuAtt.DropDownOpened
    tbs.SelectedTab = tbs.TabPages("tabatt")
  End Sub

  ''' <summary>
  ''' The four view items behave as a radio group: exactly one is checked, and it matches lsw.View.
  ''' </summary>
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

  Private Sub PrgFavOpen(sender As Object, e As EventArgs) Handles btnEditFav.Click, mnuEditFav.Click
    tbs.SelectedTab = tbs.TabPages(tabdata.Name)
    OpenFile(myCpy, Path.Combine(myDir, txtPrg.Text), fMain, Text, Path.Combine(myDir, txtPrg.Text))
  End Sub

  Private Sub PrgFavDir(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblFLD.LinkClicked
    Process.Start(myDir)
  End Sub

  Private Sub PrgFavNew(sender As Object, e As EventArgs) Handles btnNewFav.Click, mnuNewFav.Click
    OpenPnlList()
  End Sub

  Private Sub PrgFavChange(sender As Object, e As EventArgs) Handles cmb.SelectedIndexChanged
    ' Skipped during loading, because fPnl_Load sets SelectedIndex itself.
    If myLoading Then Exit Sub
    txtPrg.Text = cmb.Text
    SetAsFavourite(txtPrg.Text)
  End Sub

  ''' <summary>
  ''' Fed by fPnlList through txtAUX. The text must yield exactly three keywords: [0] becomes the
  ''' first byte of the new file, [1] names the template in DirSys, and [2] prefixes the new file
  ''' name.
  ''' </summary>
  Private Sub txtAUX_TextChanged(sender As Object, e As EventArgs) Handles txtAUX.TextChanged
    If txtAUX.Text = "" Then Exit Sub

    Dim KeyWords() As String
    GetKeyWords(txtAUX.Text, KeyWords, "")
    If KeyWords.Count <> 3 Then Exit Sub

    Dim s As String = "it"
    ' The language suffix is "it" when SoftwareLanguage is 1 and "en" otherwise. For example, with
    ' keywords "5","abc","X" the code looks for abcit.prg, falls back to abc.prg, and copies it to
    ' "X Default it.prg" in myDir, using the name that GetFirstFileName returns.
    If myCfg.SoftwareLanguage <> 1 Then s = "en"

    Dim f As String = Path.Combine(myCfg.DirSys, KeyWords(1) & s & ".prg")
    If Not File.Exists(f) Then
      f = Path.Combine(myCfg.DirSys, KeyWords(1) & ".prg")
      If Not File.Exists(f) Then Exit Sub
    End If

    Dim j As String = Path.Combine(myDir, KeyWords(2) & " Default " & s & ".prg")
    j = GetFirstFileName(myDir, j)
    File.Copy(f, j)
    If Not File.Exists(j) Then Exit Sub

    Dim b() As Byte
    b = File.ReadAllBytes(j)
    ' CByte throws if the first keyword is not a number from 0 to 255.
    b(0) = CByte(KeyWords(0))
    File.WriteAllBytes(j, b)

    Dim i As ListViewItem
    i = LSW_LoadFile(j, txtPrg.Text, lsw)
    LSW_SelectOneItem(i)
    CMB_LoadFile(j, cmb)

    ' A "FAV" tag makes the new file the favourite and saves the record immediately.
    If txtAUX.Tag = "FAV" Then
      txtPrg.Text = Path.GetFileName(j)
      SetAsFavourite(txtPrg.Text)
      SaveFields()
    End If

    ' Setting the text to "" re-enters this handler, which returns at the empty check.
    txtAUX.Text = ""
    txtAUX.Tag = ""
  End Sub

  Private Sub txtIDR_TextChanged(sender As Object, e As EventArgs) Handles txtIDR.TextChanged
    RefreshCustName()
    If Not myLoading Then mySomethingToSave = True
  End Sub

  Private Sub CustFind(sender As Object, e As EventArgs) Handles btnFindCust.Click, cmnuCustFind.Click
    ' Opens the type 32 list with txtIDR as the target that receives the chosen id. Clearing
    ' txtIDR first makes any choice raise TextChanged.
    Dim frm As fAnag = OpenAnag(cnMain, GetSQL(32, 0), 32, fMain)
    txtIDR.Text = ""
    frm.txtCaller = txtIDR
    frm.cmnuLink.Visible = True
    frm.cmnuLinkSep.Visible = True
  End Sub

  Private Sub CustDel(sender As Object, e As EventArgs) Handles btnDelCust.Click, cmnuCustDel.Click
    ' Clearing raises txtIDR_TextChanged, which refreshes the name and marks the form dirty.
    txtIDR.Text = ""
  End Sub
End Class
