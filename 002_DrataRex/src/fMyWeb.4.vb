' Manages a database of pages shown at three levels: top-level nodes in trw1, items under the
' chosen node in lsw2, and items under the chosen lsw2 item in lsw3. Load sets up the layout and
' texts, opens myCN on myMWFile and fills trw1. Import, upload and download pass the connection,
' file or folder to dialog forms. The Database region handlers choose their level from the clicked
' button or from the name stored in cmnu.Tag. They change rows through the DB_* routines, rebuild
' the affected tree node or list, and reselect the item by its id key. n1 is shared state: the
' list handlers read it as the parent of lsw2, and the tree handlers reassign it after moving a
' node.
Imports System.Data.OleDb
Imports System.IO

Partial Public Class fMyWeb
  Inherits System.Windows.Forms.Form

  '******************************************************************************************
  '*** Load
  '******************************************************************************************
  Private Sub fMyWeb2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    SB1.Visible = False

    '*** setup web browser
    wb.Dock = DockStyle.Fill
    ' The control's built-in right-click menu is switched off here.
    wb.IsWebBrowserContextMenuEnabled = False
    ' Controls.Add moves a control that already has a parent, so after the next two lines tlb4
    ' ends up inside pWB, not sp2.Panel2.
    sp2.Panel2.Controls.Add(tlb4)
    pWB.Controls.Add(wb)
    pWB.Controls.Add(tlb4)

    ' Toolbar icon size and the MDI options for the toolbar and menu come from the general
    ' configuration.
    mMain.Set_Toolbar_Size(tlb, mCfg.myCfgGeneral.icon_size)
    mMain.Set_Toolbar_MDI(tlb, mCfg.myCfgGeneral.mdi)
    mMain.Set_Menu_MDI(mnu, mCfg.myCfgGeneral.mdi)

    '*** ripristina layout
    mCfg.SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 2)

    '*** merge
    trw1.Dock = DockStyle.Fill
    ' Needs the image list so that the "home" and "info" ImageKey values checked in mUPLOAD
    ' resolve on the root nodes.
    trw1.ImageList = iml
    lsw2.Dock = DockStyle.Fill
    lsw3.Dock = DockStyle.Fill
    trw2.Dock = DockStyle.Fill
    lsw4.Dock = DockStyle.Fill
    tbs.Dock = DockStyle.Fill

    ' The two context menus get their own calls after the form.
    Call mOledb.GetAllTXT(Me, Nothing, cnMain)
    Call mOledb.GetAllTXT(cmnu, Nothing, cnMain)
    Call mOledb.GetAllTXT(cmnuS, Nothing, cnMain)

    '*** set layout properties
    lbl2.Tag = lbl2.Text
    ' The captions loaded above are kept in Tag, so they remain available after Text is
    ' overwritten.
    lbl3.Tag = lbl3.Text
    lbl4.Tag = lbl4.Text
    lbl5.Tag = lbl5.Text
    lbl6.Tag = lbl6.Text

    '*** open connection   
    Call OpenConnection(myMWFile, myCN)

    '*** carica opzione estensione file per pnl
    myPnlModel = Val(GetFieldValue("SELECT pnl FROM options", "pnl", myCN))
    ' Styles go into trw2 before trw1 is filled with every top-level node.
    Call TRW_LoadStyles(trw2)
    '*** carica tutti i progetti
    Call TRW_LoadAll(trw1, myCN)

    '*** title
    Me.Text &= " - " & myMWFile

  End Sub

  ''' <summary>
  ''' Needs a top-level node in n1 whose Name holds a numeric id; CLng sends that id to the import
  ''' dialog as the parent.
  ''' </summary>
  Private Sub mIMPORT(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuImport.Click, btnImport.Click
    If trw1.Nodes.Count = 0 Then Exit Sub
    If IsNothing(n1) Then Exit Sub
    ' define data to insert in the database
    Dim myFrm As New fMyWebImport
    myFrm.myCN = myCN
    myFrm.myPrgFile = myPrgFile
    myFrm.myIDP = CLng(n1.Name)
    myFrm.Text = Me.Text
    myFrm.ShowDialog()
    ' refresh data
    lsw2.Items.Clear()
    ' Both lists are emptied after the modal dialog closes, then only lsw2 is rebuilt for n1.
    lsw3.Items.Clear()
    '*** mostra wait cursor
    Me.Cursor = Cursors.WaitCursor
    ' DoEvents lets the wait cursor and the cleared lists paint before the reload starts.
    Call WB_ResetPage()
    '*** aspetta
    Application.DoEvents()
    '*** ricarica lista
    Call LSW_LoadAll(CLng(n1.Name), lsw2)
    '*** refresh pagina
    Call WB_RefreshPage()
    '*** mostra normal cursor
    Me.Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' Prepares a folder next to myMWFile and hands it to the transfer dialog; nothing happens if the
  ''' file is missing.
  ''' </summary>
  Private Sub mUPLOAD(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpload.Click, mnuUpload.Click
    Dim myBack As Boolean = False
    Dim myInfo As Boolean = False
    Dim mySrcDir As String
    Dim myFiles As String()
    Dim myFile As String

    If Not File.Exists(myMWFile) Then Exit Sub

    '*** verifica esistenza file home e info 
    For i As Integer = 0 To trw1.Nodes.Count - 1
      ' Upload needs one root node with the "home" image and one with "info"; if either is
      ' missing, a message is shown and the upload stops.
      If trw1.Nodes(i).ImageKey = "home" Then myBack = True
      If trw1.Nodes(i).ImageKey = "info" Then myInfo = True
    Next

    '*** informa lacuna
    If Not (myBack And myInfo) Then
      MsgBox(GetTXT(1926, cnMain), MsgBoxStyle.Information, GetSoftwareName(myCpy))
      Exit Sub
    End If

    '*** define source directory
    mySrcDir = Path.GetDirectoryName(myMWFile)
    Dim myName As String = Path.GetFileNameWithoutExtension(myMWFile)

    ' The folder is named after the file without its extension, beside it: for a file
    ' "D:\web\site1.ext" it is "D:\web\site1".
    mySrcDir = Path.Combine(mySrcDir, myName)
    If Not Directory.Exists(mySrcDir) Then Directory.CreateDirectory(mySrcDir)

    '*** cancella vecchi files
    myFiles = Directory.GetFiles(mySrcDir)
    ' Only files are deleted; subfolders in the folder stay.
    For Each myFile In myFiles
      File.Delete(myFile)
    Next

    '*** define destination
    Dim m As New fMyWebTFTP
    ' The dialog gets this form as its caller and the folder as its working directory.
    m.fCaller = Me
    m.myDir = mySrcDir
    m.ShowDialog()
  End Sub

  ''' <summary>
  ''' After the transfer dialog closes, trw2 styles and the trw1 tree are reloaded, unless the
  ''' dialog left its Tag unset.
  ''' </summary>
  Private Sub mDOWNLOAD(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click, mnuDownload.Click
    ' connette a repository
    Dim myFrm As New fMyWebTFTP2
    myFrm.fCaller = Me
    myFrm.ShowDialog()
    '*** esce se sconnesso
    If myFrm.Tag = "" Then Exit Sub

    ' refresh data
    Call TRW_LoadStyles(trw2)
    Call TRW_LoadAll(trw1, myCN)
    '*** seleziona primo nodo
    If trw1.Nodes.Count = 0 Then Exit Sub
    ' Selects the first root node of the reloaded tree when there is one.
    trw1.SelectedNode = trw1.Nodes(0)
  End Sub

  Private Sub mnuView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView1.Click, mnuView2.Click
    ' The menu choice picks a tab and the matching context menu for mnuEdit: cmnu for the first
    ' tab, cmnuS for the second.
    If sender Is mnuView1 Then
      tbs.SelectedTab = tbs.TabPages(0)
      mnuEdit.DropDown = cmnu
    ElseIf sender Is mnuView2 Then
      tbs.SelectedTab = tbs.TabPages(1)
      mnuEdit.DropDown = cmnuS
    End If
    ' Both check marks are derived from the tab actually selected, so exactly one is checked.
    mnuView1.Checked = (tbs.SelectedTab Is tbs.TabPages(0))
    mnuView2.Checked = Not mnuView1.Checked
  End Sub

  ''' <summary>
  ''' Runs when the tab changes, whether from the tab strip or from mnuView_Click, keeping the check
  ''' marks and the mnuEdit menu in step.
  ''' </summary>
  Private Sub tbs_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tbs.Selected
    '*** imposta caselle mnuView
    mnuView1.Checked = (tbs.SelectedTab Is tbs.TabPages(0))
    mnuView2.Checked = Not mnuView1.Checked
    '*** edit
    If mnuView1.Checked Then mnuEdit.DropDown = cmnu Else mnuEdit.DropDown = cmnuS
  End Sub

#Region "Database"
  Private Sub mNEW(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuNew.Click, btnNew1.Click, btnNew2.Click, btnNew3.Click
    ' Each handler here picks its level the same way: the numbered button, or the context-menu
    ' item when cmnu.Tag holds that control's Name.
    If sender Is btnNew1 Or (sender Is cmnuNew And cmnu.Tag = trw1.Name) Then
      ' define data to insert in the database
      Dim myTxt As String = "New page"
      ' insert node in the database
      Dim myid As Long = DB_New(0, myCN, myTxt)
      Dim n As TreeNode = TRW_LoadNode(myid, myTxt, 0, trw1)
      trw1.SelectedNode = n
      n.BeginEdit()
    Else
      Dim myIDP As Long
      Dim a As New ArrayList
      ' mWEB 10.7
      Dim myLsw As ListView
      ' For lsw2 the parent is n1; for lsw3 it is the first selected lsw2 item.
      If sender Is btnNew2 Or (sender Is cmnuNew And cmnu.Tag = lsw2.Name) Then
        If IsNothing(n1) Then Exit Sub
        myLsw = lsw2
        myIDP = Val(n1.Name)
      ElseIf sender Is btnNew3 Or (sender Is cmnuNew And cmnu.Tag = lsw3.Name) Then
        If lsw2.SelectedItems.Count = 0 Then Exit Sub
        myLsw = lsw3
        myIDP = Val(lsw2.SelectedItems(0).Name)
      End If
      ' insert node in the database 
      Dim myid As Long = DB_New(myIDP, myCN, "")
      ' The new row is read back by id and added with LSW_LoadItem instead of reloading the whole
      ' list.
      Dim myCmd As New OleDbCommand("SELECT * FROM struct WHERE id=" & myid.ToString, myCN)
      Dim myRd As OleDb.OleDbDataReader = myCmd.ExecuteReader
      If myRd.HasRows Then
        myRd.Read()
        ' refresh data
        Call LSW_LoadItem(myPnlModel, myRd, myLsw)
      End If
      myRd.Close()
      myCmd.Dispose()
      ' select just new page
      myLsw.MultiSelect = False
      ' The item is found by the key myid.ToString, so LSW_LoadItem must key items by their id.
      myLsw.Items(myid.ToString).Selected = True
      myLsw.MultiSelect = True
      ' visualize window
      Call WB_RefreshPage()
    End If
  End Sub

  Private Sub mCOPY(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuCopy.Click, btnCopy1.Click, btnCopy2.Click, btnCopy3.Click
    ' A top-level copy gets parent 0 and the selected node's text, then is opened for renaming.
    If sender Is btnCopy1 Or (sender Is cmnuCopy And cmnu.Tag = trw1.Name) Then
      If trw1.Nodes.Count = 0 Then Exit Sub
      If IsNothing(trw1.SelectedNode) Then Exit Sub
      ' copy node in the database
      Dim myid As Long = DB_Copy(Val(trw1.SelectedNode.Name), 0, myCN)
      Dim n As TreeNode = TRW_LoadNode(myid, trw1.SelectedNode.Text, 0, trw1)
      trw1.SelectedNode = n
      n.BeginEdit()
    Else
      Dim myIDP As Long
      Dim a As New ArrayList
      ' mWEB 10.7a
      Dim myLsw As ListView
      ' The parent is chosen as in mNEW.
      If sender Is btnCopy2 Or (sender Is cmnuCopy And cmnu.Tag = lsw2.Name) Then
        If IsNothing(n1) Then Exit Sub
        myLsw = lsw2
        myIDP = Val(n1.Name)
      ElseIf sender Is btnCopy3 Or (sender Is cmnuCopy And cmnu.Tag = lsw3.Name) Then
        If lsw2.SelectedItems.Count = 0 Then Exit Sub
        myLsw = lsw3
        myIDP = Val(lsw2.SelectedItems(0).Name)
      End If
      For i As Integer = 0 To myLsw.SelectedItems.Count - 1
        '  insert node in the database
        a.Add(DB_Copy(Val(myLsw.SelectedItems(i).Name), Val(myLsw.SelectedItems(i).Tag), myCN))
      Next
      '  refresh data
      Call LSW_LoadAll(myIDP, myLsw)
      ' mWEB 10.6.5
      If myLsw.Items.Count > 0 Then myLsw.Items(0).Selected = False
      For i As Integer = 0 To a.Count - 1
        myLsw.Items(a(i).ToString).Selected = True
      Next
      ' refresh data
      Call WB_RefreshPage()
    End If
  End Sub

  Private Sub mDEL(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuDel.Click, btnDel1.Click, btnDel2.Click, btnDel3.Click
    If sender Is btnDel1 Or (sender Is cmnuDel And cmnu.Tag = trw1.Name) Then
      If trw1.Nodes.Count = 0 Then Exit Sub
      If IsNothing(trw1.SelectedNode) Then Exit Sub
      ' delete from database
      DB_Del(Val(trw1.SelectedNode.Name), myCN)
      ' When the last root node goes, n1 and both lists are cleared, so the other handlers' n1
      ' checks stop them.
      trw1.Nodes.Remove(trw1.SelectedNode)
      If trw1.Nodes.Count = 0 Then
        n1 = Nothing
        lsw2.Items.Clear()
        lsw3.Items.Clear()
        WB_ResetPage()
      End If
    Else
      Dim myLsw As ListView
      If sender Is btnDel2 Or (sender Is cmnuDel And cmnu.Tag = lsw2.Name) Then
        myLsw = lsw2
        ' lsw3 holds children of the lsw2 selection, so it is emptied before lsw2 items are
        ' deleted.
        lsw3.Items.Clear() ' mWEB 10.4
      ElseIf sender Is btnDel3 Or (sender Is cmnuDel And cmnu.Tag = lsw3.Name) Then
        myLsw = lsw3
      End If
      ' The loop runs backwards because each removal shrinks SelectedItems; counting down keeps
      ' the remaining indexes valid.
      For i As Integer = myLsw.SelectedItems.Count - 1 To 0 Step -1
        ' delete from database
        DB_Del(myLsw.SelectedItems(i).Name, myCN)
        ' refresh list view
        myLsw.Items.RemoveByKey(myLsw.SelectedItems(i).Name)
      Next
      ' With lsw2 empty the page is reset; otherwise it is refreshed.
      If lsw2.Items.Count = 0 Then WB_ResetPage() Else WB_RefreshPage()
    End If

  End Sub

  ''' <summary>
  ''' Moves the chosen row to the first position in the database, then rebuilds the view so the row
  ''' appears first.
  ''' </summary>
  Private Sub mFIRST(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuFirst.Click, btnFirst1.Click, btnFirst2.Click, btnFirst3.Click
    Dim myID, myIDP As Long
    If sender Is btnFirst1 Or (sender Is cmnuFirst And cmnu.Tag = trw1.Name) Then
      If IsNothing(n1) Then Exit Sub
      ' A node with no previous node is already first.
      If IsNothing(n1.PrevNode) Then Exit Sub
      ' define id
      myID = Val(n1.Name)
      myIDP = 0
      ' save text and image
      Dim myText As String = n1.Text
      Dim myImage As String = n1.ImageKey
      ' load new order
      Call DB_SetAsFirst(myID, myIDP, myCN)
      ' refresh treeview
      trw1.Nodes(myID.ToString).Remove()
      ' The node is recreated at index 0 with the same key, text and image. n1 is reassigned
      ' because the old node object was removed.
      trw1.Nodes.Insert(0, myID.ToString, myText)
      trw1.Nodes(myID.ToString).ImageKey = myImage
      trw1.Nodes(myID.ToString).SelectedImageKey = myImage
      trw1.SelectedNode = trw1.Nodes(myID.ToString)
      n1 = trw1.SelectedNode
    ElseIf sender Is btnFirst2 Or (sender Is cmnuFirst And cmnu.Tag = lsw2.Name) Then
      If lsw2.Items.Count = 0 Then Exit Sub
      If lsw2.SelectedItems(0).Index = 0 Then Exit Sub
      ' define id
      myID = Val(lsw2.SelectedItems(0).Name)
      ' The parent id comes from the item's Tag, and the list is reloaded for that parent.
      myIDP = Val(lsw2.SelectedItems(0).Tag)
      ' load new order
      Call DB_SetAsFirst(myID, myIDP, myCN)
      ' refresh list view
      Call LSW_LoadAll(myIDP, lsw2)
      ' mWEB 10.5.4
      lsw3.MultiSelect = False
      lsw2.Items(myID.ToString).Selected = True
      lsw3.MultiSelect = True
    ElseIf sender Is btnFirst3 Or (sender Is cmnuFirst And cmnu.Tag = lsw3.Name) Then
      If lsw3.Items.Count = 0 Then Exit Sub
      If lsw3.SelectedItems(0).Index = 0 Then Exit Sub
      ' define id
      myID = Val(lsw3.SelectedItems(0).Name)
      myIDP = Val(lsw3.SelectedItems(0).Tag)
      ' load new order
      Call DB_SetAsFirst(myID, myIDP, myCN)
      ' refresh list view
      Call LSW_LoadAll(myIDP, lsw3)
      ' mWEB 10.5.4
      lsw3.MultiSelect = False
      lsw3.Items(myID.ToString).Selected = True
      lsw3.MultiSelect = True
    End If
  End Sub

  ''' <summary>
  ''' Moves the chosen row one place up by swapping its order with the row above it.
  ''' </summary>
  Private Sub mUP(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuUP.Click, btnUp1.Click, btnUp2.Click, btnUp3.Click
    Dim myID, myIDP, myIDX As Long
    Dim myIX As Integer
    If sender Is btnUp1 Or (sender Is cmnuUP And cmnu.Tag = trw1.Name) Then
      If IsNothing(n1) Then Exit Sub
      If IsNothing(n1.PrevNode) Then Exit Sub
      ' define id
      myID = Val(n1.Name)
      ' Example: root ids 7, 4, 9 and n1 is 9 at index 2: myIDP is 4 and myIX is 1; 9 is removed
      ' and reinserted at 1, giving 7, 9, 4.
      myIDP = Val(n1.PrevNode.Name)
      myIX = CInt(n1.PrevNode.Index)
      ' save text and image
      Dim myText As String = n1.Text
      Dim myImage As String = n1.ImageKey
      ' load new order
      Call DB_SwitchOrd(myID, myIDP, myCN)
      ' refresh treeview
      trw1.Nodes(myID.ToString).Remove()
      trw1.Nodes.Insert(myIX, myID.ToString, myText)
      trw1.Nodes(myID.ToString).ImageKey = myImage
      trw1.Nodes(myID.ToString).SelectedImageKey = myImage
      trw1.SelectedNode = trw1.Nodes(myID.ToString)
      n1 = trw1.SelectedNode
    ElseIf sender Is btnUp2 Or (sender Is cmnuUP And cmnu.Tag = lsw2.Name) Then
      If lsw2.Items.Count = 0 Then Exit Sub
      If lsw2.SelectedItems(0).Index = 0 Then Exit Sub
      ' define id
      myID = Val(lsw2.SelectedItems(0).Name)
      ' define index and IDX
      myIX = CInt(lsw2.Items(myID.ToString).Index)
      ' myIDX is the id of the item just above the selection.
      myIDX = Val(lsw2.Items(CInt(myIX - 1)).Name)
      ' load new order
      Call DB_SwitchOrd(myID, myIDX, myCN)
      ' refresh list view
      Call LSW_LoadAll(Val(lsw2.Items(myID.ToString).Tag), lsw2)
      ' mWEB 10.5.4
      lsw2.MultiSelect = False
      lsw2.Items(myID.ToString).Selected = True
      lsw2.MultiSelect = True
    ElseIf sender Is btnUp3 Or (sender Is cmnuUP And cmnu.Tag = lsw3.Name) Then
      If lsw3.Items.Count = 0 Then Exit Sub
      If lsw3.SelectedItems(0).Index = 0 Then Exit Sub
      ' define id
      myID = Val(lsw3.SelectedItems(0).Name)
      ' define index and IDX
      myIX = CInt(lsw3.Items(myID.ToString).Index)
      myIDX = Val(lsw3.Items(CInt(myIX - 1)).Name)
      ' load new order
      Call DB_SwitchOrd(myID, myIDX, myCN)
      ' refresh list view
      Call LSW_LoadAll(Val(lsw3.Items(myID.ToString).Tag), lsw3)
      ' mWEB 10.5.4
      lsw3.MultiSelect = False
      lsw3.Items(myID.ToString).Selected = True
      lsw3.MultiSelect = True
    End If
  End Sub

  ''' <summary>
  ''' Moves the chosen row one place down by swapping its order with the row below it.
  ''' </summary>
  Private Sub mDOWN(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuDOWN.Click, btnDown1.Click, btnDown2.Click, btnDown3.Click
    Dim myIDX, myID As Long
    Dim myIX, myIXX As Integer
    If sender Is btnDown1 Or (sender Is cmnuDOWN And cmnu.Tag = trw1.Name) Then
      If IsNothing(n1) Then Exit Sub
      If IsNothing(n1.NextNode) Then Exit Sub
      ' define id
      myIDX = Val(n1.NextNode.Name)
      myID = Val(n1.Name)
      myIX = n1.Index
      ' save text and image
      Dim myText As String = n1.NextNode.Text
      Dim myImage As String = n1.NextNode.ImageKey
      ' load new order
      Call DB_SwitchOrd(myIDX, myID, myCN)
      ' refresh treeview
      trw1.Nodes(myIDX.ToString).Remove()
      trw1.Nodes.Insert(myIX, myIDX.ToString, myText)
      trw1.Nodes(myIDX.ToString).ImageKey = myImage
      trw1.Nodes(myIDX.ToString).SelectedImageKey = myImage
      ' Selection and n1 end on the node that moved up, not on the one first chosen.
      trw1.SelectedNode = trw1.Nodes(myIDX.ToString)
      n1 = trw1.SelectedNode
    ElseIf sender Is btnDown2 Or (sender Is cmnuDOWN And cmnu.Tag = lsw2.Name) Then
      If lsw2.Items.Count = 0 Then Exit Sub
      If lsw2.SelectedItems(0).Index = lsw2.Items.Count - 1 Then Exit Sub
      ' define id
      myID = Val(lsw2.SelectedItems(0).Name)
      ' define index and IDX
      myIX = CInt(lsw2.Items(myID.ToString).Index)
      myIXX = CInt(myIX + 1)
      ' myIDX is the id of the item just below the selection; the reload then reselects the
      ' original item.
      myIDX = Val(lsw2.Items(myIXX).Name)
      ' load new order
      Call DB_SwitchOrd(myIDX, myID, myCN)
      ' refresh list view   mWEB 10.4a
      Call LSW_LoadAll(Val(lsw2.Items(myID.ToString).Tag), lsw2)
      ' mWEB 10.5.4
      lsw2.MultiSelect = False
      lsw2.Items(myID.ToString).Selected = True
      lsw2.MultiSelect = True
    ElseIf sender Is btnDown3 Or (sender Is cmnuDOWN And cmnu.Tag = lsw3.Name) Then
      If lsw3.Items.Count = 0 Then Exit Sub
      If lsw3.SelectedItems(0).Index = lsw3.Items.Count - 1 Then Exit Sub
      ' define id
      myID = Val(lsw3.SelectedItems(0).Name)
      ' define index and IDX
      myIX = lsw3.Items(myID.ToString).Index
      myIXX = CInt(myIX + 1)
      myIDX = Val(lsw3.Items(myIXX).Name)
      ' load new order
      Call DB_SwitchOrd(myIDX, myID, myCN)
      ' refresh list view   mWEB 10.4a
      Call LSW_LoadAll(Val(lsw3.Items(myID.ToString).Tag), lsw3)
      ' mWEB 10.5.4
      lsw3.MultiSelect = False
      lsw3.Items(myID.ToString).Selected = True
      lsw3.MultiSelect = True
    End If
  End Sub

  ''' <summary>
  ''' Moves the chosen row to the last position in the database, then rebuilds the view so the row
  ''' appears last.
  ''' </summary>
  Private Sub mLAST(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuLast.Click, btnLast1.Click, btnLast2.Click, btnLast3.Click
    Dim myID, myIDP As Long

    If sender Is btnLast1 Or (sender Is cmnuLast And cmnu.Tag = trw1.Name) Then
      If IsNothing(n1) Then Exit Sub
      ' A node with no next node is already last.
      If IsNothing(n1.NextNode) Then Exit Sub
      ' define id
      myID = Val(n1.Name)
      myIDP = 0
      ' save text and image
      Dim myText As String = n1.Text
      Dim myImage As String = n1.ImageKey
      ' load new order
      Call DB_SetAsLast(myID, myIDP, myCN)
      ' refresh treeview
      trw1.Nodes(myID.ToString).Remove()
      ' Nodes.Add appends, so the node ends up last, keeping its key, text and image.
      trw1.Nodes.Add(myID.ToString, myText)
      trw1.Nodes(myID.ToString).ImageKey = myImage
      trw1.Nodes(myID.ToString).SelectedImageKey = myImage
      trw1.SelectedNode = trw1.Nodes(myID.ToString)
      n1 = trw1.SelectedNode

    ElseIf sender Is btnLast2 Or (sender Is cmnuLast And cmnu.Tag = lsw2.Name) Then
      If lsw2.Items.Count = 0 Then Exit Sub
      If lsw2.SelectedItems(0).Index = lsw2.Items.Count - 1 Then Exit Sub
      ' define id
      myID = Val(lsw2.SelectedItems(0).Name)
      myIDP = Val(lsw2.SelectedItems(0).Tag)
      ' load new order
      Call DB_SetAsLast(myID, myIDP, myCN)
      ' refresh list view
      Call LSW_LoadAll(myIDP, lsw2)
      ' mWEB 10.5.4
      lsw2.MultiSelect = False
      lsw2.Items(myID.ToString).Selected = True
      lsw2.MultiSelect = True

    ElseIf sender Is btnLast3 Or (sender Is cmnuLast And cmnu.Tag = lsw3.Name) Then
      If lsw3.Items.Count = 0 Then Exit Sub
      If lsw3.SelectedItems(0).Index = lsw3.Items.Count - 1 Then Exit Sub
      ' define id
      myID = Val(lsw3.SelectedItems(0).Name)
      myIDP = Val(lsw3.SelectedItems(0).Tag)
      ' load new order
      Call DB_SetAsLast(myID, myIDP, myCN)
      ' refresh list view
      Call LSW_LoadAll(myIDP, lsw3)
      ' mWEB 10.5.4
      lsw3.MultiSelect = False
      lsw3.Items(myID.ToString).Selected = True
      lsw3.MultiSelect = True
    End If
  End Sub

#End Region

End Class
