' A picker dialog for one row of the caller's struct table, identified by myID, where myType
' chooses the mode: 1 picks an object, 2 a command and 3 a style. Load fills the tree through
' LoadTrw, then selects the node that matches the row's stored value. Selecting a node fires
' AfterSelect, which fills the list through LoadObj, LoadPages or LoadStyles and highlights the
' stored index. OK turns the choice into "column=value" fragments in aSQL and closes the form,
' while Cancel closes without assigning aSQL. The fields n1 and it1 remember the highlighted node
' and item so that their back colour can be restored.
Option Explicit On
Imports System.Data.OleDb

Public Class fMyWebEdit

    ''' <summary>
    ''' Only 1 (object), 2 (command) and 3 (style) have branches in the Select Case blocks.
    ''' </summary>
    Public myType As Integer 'E'qualcosa che l'utente deve scegliere (immagine, pagina, comando, etc.)
    ''' <summary>
    ''' Id of the struct row whose obj, objix, cmd, cmdix, url and sty values decide the first
    ''' selections.
    ''' </summary>
    Public myID As Long
    'Contengono le stringhe SQL per le azioni in campo
    Public aSQL As ArrayList

    ''' <summary>
    ''' Must be set before the form loads, because Load and the list loaders read its myCN
    ''' connection and its myPrgFile path.
    ''' </summary>
    Public fCaller As fMyWeb

    ''' <summary>
    ''' Filled in Load from the caller's file, only when that file exists.
    ''' </summary>
    Private myBuf() As Byte 'Byte Array to set/get a Blob

    ''' <summary>
    ''' Key of the style tree node for styles with an empty obj. LoadStyles maps it to "", and OK
    ''' clears obj and objix for it.
    ''' </summary>
    Private Const cFREE As String = "FREE"
    ''' <summary>
    ''' Key of the command root node, and also the prefix of each per-object group under it, so obj
    ''' "A" gets the group key "CMDA".
    ''' </summary>
    Private Const cCmd As String = "CMD"

    Private n1 As TreeNode 'sel node
    Private it1 As ListViewItem 'sel it

    ''' <summary>
    ''' Items.Find matches item keys, which the loaders set to an id or objix string, so id 5 looks
    ''' for key "5". Exactly one match is highlighted and stored in it1; no match leaves the list
    ''' unselected.
    ''' </summary>
    Private Sub SelectListViewItem(ByVal id As Integer)
        Dim l() As ListViewItem = lsw.Items.Find(id.ToString, False) '0-based
        If IsNothing(l) Then Exit Sub
        If l.Count = 1 Then
            it1 = l(0)
            it1.Focused = True
            it1.Selected = True
            it1.BackColor = SystemColors.ControlLight
        End If
    End Sub

    Private Sub LoadStyles()
        Dim exe As OleDbCommand
        Dim oleRd As OleDbDataReader
        Dim it As ListViewItem
        Dim img As String

        ' Uses the shared cnMain connection rather than the caller's connection. The selected
        ' node's key is the obj value to filter on.
        lsw.Items.Clear()
        lsw.Visible = True

        ''''
        Dim mObj As String = trw.SelectedNode.Name
        If mObj = cFREE Then mObj = ""

        exe = New OleDbCommand("SELECT obj_sty.*, img.img AS ICONA FROM (obj_sty LEFT JOIN img ON obj_sty.img=img.id)" & _
                               " WHERE obj=? ORDER BY ord", cnMain)
        exe.Parameters.AddWithValue("@obj", mObj)
        oleRd = exe.ExecuteReader
        Do While oleRd.Read
            img = ""
            ' A style with no joined image gets the empty string as its icon file name.
            If Not IsDBNull(oleRd("ICONA")) Then img = oleRd("ICONA")

            ' Loads the icon file from the large image folder into iml40, and the item then refers
            ' to it by file name through ImageKey.
            LoadIcoFileName(img, myCfg.DirImgLarge, iml40, 0)
            it = lsw.Items.Add(oleRd("id").ToString, oleRd("txt"), 0)
            it.ImageKey = img
        Loop
        ''''

        oleRd.Close()
        exe.Dispose()
    End Sub

    Private Sub LoadPages()
        Dim myObj As String
        Dim it As ListViewItem
        Dim exe As OleDbCommand
        Dim oleRd As OleDbDataReader

        myObj = ""
        lsw.Items.Clear()
        lsw.Visible = True


        ' Only top-level pages, the rows with idp=0. Each item's key and Tag are the page id.
        exe = New OleDbCommand("SELECT * FROM struct WHERE idp=0 ORDER BY ord", fCaller.myCN)
        oleRd = exe.ExecuteReader
        Do While oleRd.Read
            it = lsw.Items.Add(oleRd("id").ToString, oleRd("txt"), 0)
            it.Tag = oleRd("id")
        Loop
        oleRd.Close()
        exe.Dispose()
    End Sub

    Private Sub LoadObj()
        Dim exe As OleDbCommand
        Dim oleRd As OleDbDataReader
        Dim it As ListViewItem
        Dim myTxt As String

        myTxt = ""
        lsw.Items.Clear()
        lsw.Visible = True

        exe = New OleDbCommand("SELECT * FROM base WHERE obj=?", fCaller.myCN)
        ' Concatenating with "" turns a Nothing Tag into an empty string before it is bound as the
        ' parameter.
        exe.Parameters.AddWithValue("@obj", CStr("" & trw.SelectedNode.Tag))
        oleRd = exe.ExecuteReader
        ' With no base rows the list still gets a single item with key "1", so a selection remains
        ' possible.
        If Not oleRd.HasRows Then
            myTxt = GetTXT(70, cnMain)
            it = lsw.Items.Add("1", myTxt, 0)
            it.Tag = "1"
        Else
            Do While oleRd.Read
                myTxt = ""
                If Not IsDBNull(oleRd("txt")) Then myTxt = oleRd("txt")
                it = lsw.Items.Add(oleRd("objix").ToString, myTxt, 0)
                it.Tag = oleRd("objix").ToString
            Loop
        End If
        oleRd.Close()
        exe.Dispose()
    End Sub

    Private Sub LoadTrw()
        Dim nodX As TreeNode
        Dim exe As OleDbCommand
        Dim oleRd As OleDbDataReader

        Select Case myType
            Case 1 'Object
                ' Key "0" is the "no object" choice, and OK writes obj='' for it.
                nodX = trw.Nodes.Add(0.ToString, GetTXT(398, cnMain))
                'Objects
                exe = New OleDbCommand("SELECT * FROM (obj INNER JOIN img ON obj.img2=img.id) WHERE obj.mw<>0 ORDER BY ord", cnMain)
                oleRd = exe.ExecuteReader
                Do While oleRd.Read
                    ' Each node is keyed and tagged by its obj code, which LoadObj then uses as
                    ' its filter.
                    nodX = trw.Nodes.Add(oleRd("obj"), oleRd("obj.txt"))
                    nodX.Tag = oleRd("obj")
                    nodX.ImageKey = "fld"
                    nodX.SelectedImageKey = nodX.ImageKey
                Loop
                oleRd.Close()
                exe.Dispose()

            Case 2 'Command
                ' The fixed keys "0", "-4", "-1", "-3" and "-2" are the values that OK writes to
                ' cmd, and AfterSelect branches on them.
                nodX = trw.Nodes.Add(0.ToString, GetTXT(398, cnMain)) : nodX.ImageKey = "np" : nodX.SelectedImageKey = nodX.ImageKey
                nodX = trw.Nodes.Add((-4).ToString, GetTXT(927, cnMain)) : nodX.ImageKey = "np" : nodX.SelectedImageKey = nodX.ImageKey
                nodX = trw.Nodes.Add((-1).ToString, GetTXT(1893, cnMain)) : nodX.ImageKey = "fld" : nodX.SelectedImageKey = nodX.ImageKey
                nodX = trw.Nodes.Add((-3).ToString, GetTXT(1897, cnMain)) : nodX.ImageKey = "fld" : nodX.SelectedImageKey = nodX.ImageKey
                nodX = trw.Nodes.Add((-2).ToString, GetTXT(688, cnMain)) : nodX.ImageKey = "lk" : nodX.SelectedImageKey = nodX.ImageKey
                nodX = trw.Nodes.Add(cCmd, GetTXT(665, cnMain)) : nodX.ImageKey = "fld" : nodX.SelectedImageKey = nodX.ImageKey

                exe = New OleDbCommand("SELECT obj_cmd.*, obj.txt FROM (obj_cmd INNER JOIN obj ON obj_cmd.obj=obj.obj) WHERE (obj_cmd.mw<>0) ORDER BY obj.ord, obj_cmd.obj_ord", cnMain)
                oleRd = exe.ExecuteReader
                Dim nodB As TreeNode
                Do While oleRd.Read
                    'Controllo prima se esiste il sub nodo
                    Try
                        ' Indexing Nodes by a missing key returns Nothing, so the chained .Nodes
                        ' throws. The Catch block creates the "CMD"+obj group and adds the command
                        ' again. Rows are ordered by obj.ord, so each group is created on its
                        ' first command.
                        nodB = trw.Nodes(cCmd).Nodes(cCmd + oleRd("obj")).Nodes.Add(oleRd("id"), oleRd("obj_cmd.txt"))
                    Catch ex As Exception
                        nodX = trw.Nodes(cCmd).Nodes.Add(cCmd + oleRd("obj"), oleRd("obj.txt"))
                        nodB = trw.Nodes(cCmd).Nodes(cCmd + oleRd("obj")).Nodes.Add(oleRd("id"), oleRd("obj_cmd.txt"))
                    End Try

                    ' The Tag carries the owning obj so that LoadObj can list that object's
                    ' entries when the command is selected.
                    nodB.Tag = oleRd("obj")
                Loop
                oleRd.Close()
                exe.Dispose()

            Case 3 'Style
                exe = New OleDbCommand("SELECT DISTINCT obj_sty.obj, obj.txt, obj.ord" & _
                               " FROM (obj_sty INNER JOIN obj ON obj_sty.obj=obj.obj) ORDER BY obj.ord", cnMain)
                oleRd = exe.ExecuteReader
                Do While oleRd.Read
                    nodX = trw.Nodes.Add(oleRd("obj"), oleRd("txt"), 0)
                Loop
                oleRd.Close()

                ' Added after the object nodes so the free-style entry comes last.
                nodX = trw.Nodes.Add(cFREE, GetTXT(1895, cnMain), 0)

        End Select

    End Sub

    Private Sub fMyWebEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim h As Integer

        '
        trw.Font = myCfgDrawing.Font
        lsw.SmallImageList = iml
        lsw.Dock = DockStyle.Fill
        lsw.BorderStyle = BorderStyle.None
        lsw.Font = myCfgDrawing.Font
        lblURL.Font = myCfgDrawing.Font
        txtURL.Font = myCfgDrawing.Font

        Select Case myType
            Case 1
                lblHDR.Text = "0087"
                lsw.SmallImageList = iml

            Case 2
                lblHDR.Text = "0670"
                lsw.SmallImageList = iml

            Case 3
                lblHDR.Text = "1015"
                lsw.SmallImageList = iml40
        End Select

        'FILL LIST TXT
        GetAllTXT(Me, Nothing, cnMain)
        Text = myCfg.SoftwareName

        ' Layout is applied before the tree is filled.
        SetFormLayout(Me, fMain, myCfgDrawing, 1)

        If IO.File.Exists(fCaller.myPrgFile) Then
            myBuf = IO.File.ReadAllBytes(fCaller.myPrgFile)
        End If

        'Load trw
        LoadTrw()

        '
        If Not trw.Nodes.Count > 0 Then Exit Sub
        '
        Select Case myType
            Case 2
                ' Setting SelectedNode below fires AfterSelect, which fills the list and
                ' highlights the stored index.
                Dim strSelCMD As String = GetFieldValue("SELECT cmd FROM struct WHERE id=" & myID.ToString, "cmd", fCaller.myCN)
                trw.Nodes(cCmd).Expand()

                Dim nCmd As Double = Val(strSelCMD)
                ' Val("") is 0, so an empty cmd also selects the "0" node. The other matched
                ' values are fixed top-level keys; any other value is looked up among the children
                ' of the CMD node.
                If nCmd = 0 OrElse nCmd = -1 OrElse nCmd = -2 OrElse nCmd = -4 Then
                    trw.SelectedNode = trw.Nodes(strSelCMD) 'Carica lsw con le pagine
                    txtURL.Text = GetFieldValue("SELECT url FROM struct WHERE id=" & myID.ToString, "url", fCaller.myCN)
                Else
                    trw.SelectedNode = trw.Nodes(cCmd).Nodes(strSelCMD)
                End If

            Case 1 'Ricarico l'oggetto, non carico lsw inizialmente
                Dim strObj As String = GetFieldValue("SELECT obj FROM struct WHERE id=" & myID.ToString, "obj", fCaller.myCN)
                If strObj.Length > 0 Then
                    trw.SelectedNode = trw.Nodes(strObj)
                Else
                    ' Nodes(0) is the "no object" root node that LoadTrw adds first.
                    trw.SelectedNode = trw.Nodes(0)
                End If

            Case Else 'Carico la parte superiore fino a che arriva al progetto'

                Dim xObj As String = GetFieldValue("SELECT obj FROM struct WHERE id=" & myID.ToString, "obj", fCaller.myCN)
                If xObj.Length > 0 Then
                    ' Walks backwards so RemoveAt does not shift the nodes still to be checked.
                    ' Only the node for the row's obj survives, and the collapsed panel then hides
                    ' the tree.
                    For h = trw.Nodes.Count - 1 To 0 Step -1
                        If trw.Nodes(h).Name <> xObj Then
                            trw.Nodes.RemoveAt(h)
                        End If
                    Next
                    sp.Panel1Collapsed = True

                End If
                ' With an empty obj nothing is removed and the first style object is selected.
                If trw.Nodes.Count > 0 Then trw.SelectedNode = trw.Nodes(0)

        End Select
    End Sub

    Private Sub trw_BeforeSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trw.BeforeSelect
        ' Restores the old node's colour before the new node is highlighted in AfterSelect.
        If Not IsNothing(n1) Then n1.BackColor = trw.BackColor
    End Sub

    Private Sub trw_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trw.AfterSelect

        lblURL.Visible = False
        txtURL.Visible = False

        ' The list stays hidden unless one of the loaders runs and makes it visible again.
        lsw.Visible = False

        e.Node.BackColor = SystemColors.ControlLight
        n1 = e.Node

        lsw.Items.Clear()
        Dim nIX As Integer = 0

        Select Case myType
            Case 1 'Object
                ' The "no object" node has no list, so OK needs no item for it.
                If trw.SelectedNode.Name = 0.ToString Then Exit Sub
                LoadObj()
                ' GetFieldValue's result is implicitly converted to Integer here.
                nIX = GetFieldValue("SELECT objix FROM struct WHERE id=" & myID.ToString, "objix", fCaller.myCN)
                SelectListViewItem(nIX)


            Case 2 'Command
                Select Case trw.SelectedNode.Name
                    ' These nodes and the CMD root have no list, and the URL box stays hidden for
                    ' them.
                    Case CStr(0), cCmd, CStr(-4)
                    Case CStr(-1), CStr(-3)
                        LoadPages()
                        nIX = GetFieldValue("SELECT cmdix FROM struct WHERE id=" & myID.ToString, "cmdix", fCaller.myCN)
                        SelectListViewItem(nIX)

                    Case CStr(-2)
                        lblURL.Visible = True
                        txtURL.Visible = True

                    Case Else
                        ' A "CMD"+obj group node has nothing to list. Only its child command nodes
                        ' load the object entries.
                        If trw.SelectedNode.Name.StartsWith(cCmd) Then Exit Sub
                        LoadObj()
                        nIX = GetFieldValue("SELECT cmdix FROM struct WHERE id=" & myID.ToString, "cmdix", fCaller.myCN)
                        SelectListViewItem(nIX)

                End Select

            Case 3 'Style

                LoadStyles()
                nIX = GetFieldValue("SELECT sty FROM struct WHERE id=" & myID.ToString, "sty", fCaller.myCN)
                SelectListViewItem(nIX)

        End Select
    End Sub

    ''' <summary>
    ''' Also handles double-click on the list, so double-clicking an item confirms it.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, lsw.MouseDoubleClick

        Select Case myType
            Case 1
                If trw.Nodes.Count = 0 Then Exit Sub
                ' Except for the "no object" node, a list selection is required; otherwise the
                ' form stays open.
                If trw.SelectedNode.Name <> 0.ToString Then
                    'Check lsw
                    If lsw.Items.Count = 0 Or lsw.SelectedItems.Count = 0 Then Exit Sub
                End If
            Case 2
                Select Case trw.SelectedNode.Name
                    ' These nodes need no list item. For -1, -3 and command nodes, a selection is
                    ' required.
                    Case 0.ToString, (-2).ToString, (-4).ToString
                    Case Else
                        If lsw.Items.Count = 0 Or lsw.SelectedItems.Count = 0 Then Exit Sub
                End Select
            Case 3
                If trw.Nodes.Count = 0 Or lsw.Items.Count = 0 Or lsw.SelectedItems.Count = 0 Then Exit Sub

        End Select

        aSQL = New ArrayList
        Select Case myType
            Case 1 'Object
                Dim nTmp As Long = 0
                If trw.SelectedNode.Name = 0.ToString Then
                    aSQL.Add("obj=''")
                    aSQL.Add("objix=0")
                Else
                    aSQL.Add("obj='" & trw.SelectedNode.Name.Replace("'", "''") & "'")
                    aSQL.Add("objix=" & lsw.SelectedItems(0).Name)
                    ' Picks the first style of the chosen object by ord. Val turns an empty or
                    ' non-numeric result into 0.
                    nTmp = CLng(Val(GetFieldValue("SELECT id FROM obj_sty WHERE obj='" & trw.SelectedNode.Name.Replace("'", "''") & "' ORDER BY ord", "id", cnMain)))

                End If
                aSQL.Add("sty=" & nTmp.ToString)

            Case 2
                ' The node key itself is stored as cmd, so selecting -2 with a URL of x gives
                ' cmd='-2', cmdix=0 and url='x'.
                aSQL.Add("cmd='" & trw.SelectedNode.Name.Replace("'", "''") & "'")
                Select Case trw.SelectedNode.Name
                    Case CStr(0), CStr(-4)
                        aSQL.Add("cmdix=0")
                        aSQL.Add("url=''")
                    Case CStr(-2)
                        aSQL.Add("cmdix=0")
                        aSQL.Add("url='" & txtURL.Text.Replace("'", "''") & "'")
                    Case Else
                        ' The selected item's key is the page id or the objix, depending on which
                        ' loader filled the list.
                        aSQL.Add("cmdix=" & lsw.SelectedItems(0).Name)
                        aSQL.Add("url=''")
                End Select

            Case 3 'Style
                ' Choosing FREE also clears obj and objix, so the style is no longer tied to an
                ' object.
                If trw.SelectedNode.Name = cFREE Then
                    aSQL.Add("obj=''")
                    aSQL.Add("objix=0")
                Else
                    aSQL.Add("obj='" & trw.SelectedNode.Name.Replace("'", "''") & "'")
                End If
                aSQL.Add("sty=" & lsw.SelectedItems(0).Name)
        End Select

        Me.Close()
    End Sub

    Private Sub lsw_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsw.SelectedIndexChanged
        Dim myBack As Color = lsw.BackColor
        ' Resets the previously highlighted item, which SelectListViewItem may have set, before
        ' the new selection is coloured.
        If Not IsNothing(it1) Then it1.BackColor = myBack
        If lsw.SelectedItems.Count = 0 Then Exit Sub
        lsw.SelectedItems(0).BackColor = SystemColors.ControlLight
        it1 = lsw.SelectedItems(0)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without assigning aSQL, which is how a cancel differs from a confirmed choice.
        Me.Close()
    End Sub
End Class
