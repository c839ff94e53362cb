' Loads a program image file into a byte list, fits its length to the panel size stored in the
' main database, and opens a per-panel database whose struct table is turned recursively into the
' trw1 tree. Each tree node's Tag carries "id:" (struct row) and "ix:" (instance index)
' parameters, which LoadNodes writes and RefreshNode2 reads back to relabel and recolor a node
' from the current bytes. On load, the four object panels are restored from the impianti p1..p4
' columns. On closing, the form stops communication, waits for the background worker and can save
' both the bytes and those panel selections.
Imports System.Net.Sockets
Imports System.IO
Imports System.Threading
Imports System.Data.OleDb
Imports DrataRex.ObXLIB
Imports DrataRex.DRATAREX.Parameters
Imports System.Windows.Forms.ListView
Imports System.Diagnostics.Process
Imports System.Net.Mail
Imports System.Net.NetworkInformation
Imports System.Net.Mime
Imports DrataRex.DRATAREX.Radio
Imports System.Math
Imports Parallel = System.Threading.Tasks.Parallel
Imports System.ServiceProcess

Partial Public Class fPrg
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Re-reads the struct row named by the node's "id:" tag, rebuilds its label for the "ix:"
    ''' index from the bytes in buf, and recolors it. It then copies the node's color to its direct
    ''' children only, not to deeper levels.
    ''' </summary>
    Private Sub RefreshNode2(ByRef n As TreeNode, cn As OleDbConnection, buf As List(Of Byte))
        Dim sPar As String

        Dim idNode As Long
        Dim idxNode As Long

        sPar = GetParameter(n.Tag, "id:")
        ' Val gives 0 when the parameter is missing or not numeric, so the query then looks for
        ' the row with id 0.
        idNode = Val(sPar)

        sPar = GetParameter(n.Tag, "ix:")
        idxNode = Val(sPar)

        Dim sSql As String
        sSql = "SELECT * FROM struct WHERE id=" & idNode.ToString
        Dim cmd As New OleDbCommand(sSql, cn)
        Dim r As OleDbDataReader
        r = cmd.ExecuteReader
        ' With no matching row, text and color stay as they were, but the children loop below
        ' still runs.
        If r.HasRows Then
            r.Read()

            n.Text = GetItemLabel(idxNode, r, buf)

            If IsDBNull(r("tblcalc2")) = False Then
                ' Only tblcalc2 values above 1 consult CheckCalcValue; 0, 1 or NULL leave the
                ' current color untouched.
                If r("tblcalc2") > 1 Then
                    If CheckCalcValue(idxNode, r("tblcalc2"), cn, buf) Then
                        n.ForeColor = SystemColors.GrayText
                    Else
                        n.ForeColor = SystemColors.ControlText
                    End If
                End If
            End If

            If IsNothing(n.Parent) = False Then
                n.ForeColor = n.ForeColor
            End If


            ' Applied last, so an adv row shows AdvColor whatever the calculated gray or normal
            ' color was.
            If r("adv") > 0 Then
                n.ForeColor = AdvColor
            End If

        End If

        ' The reader is closed before the children loop, which touches only the controls and runs
        ' no query.
        r.Close()
        cmd.Dispose()

        ' Children already in AdvColor keep it, so advanced items stay marked after the parent is
        ' refreshed.
        For i As Integer = 0 To n.Nodes.Count - 1
            If n.Nodes(i).ForeColor <> AdvColor Then n.Nodes(i).ForeColor = n.ForeColor
        Next

    End Sub

    ''' <summary>
    ''' Builds one tree level from struct rows whose idp equals the parent's id, or 0 for the root.
    ''' The rows are filtered by deletion flag, by the configured adv level and by the view2 value
    ''' for this tree. Each row becomes either one node or maxi indexed nodes. Recursion into the
    ''' new nodes happens only after the reader is closed, so one reader at a time is open on cn.
    ''' </summary>
    Private Sub LoadNodes(nP As TreeNode, ByRef trw As TreeView, cn As OleDbConnection, buf As List(Of Byte))
        Dim nodesTmp As New List(Of TreeNode)
        Dim N As TreeNode

        Dim sLabel As String = ""
        Dim idPadre As Long = 0
        ' A Nothing parent gives idPadre 0 and idxPadre 0, selecting the top-level rows.
        If nP IsNot Nothing Then idPadre = Val(GetParameter(nP.Tag, "id:"))
        Dim idxPadre As Long = 0
        If nP IsNot Nothing Then idxPadre = Val(GetParameter(nP.Tag, "ix:"))
        Dim sSql As String
        sSql = "SELECT * FROM struct WHERE del=0 And idp=" & idPadre.ToString

        '** ADV
        sSql &= " And adv<=" & myCfgPrg.prg_adv.ToString

        ' trw1 shows rows with view2=0; any other tree name shows rows with view2=1.
        If trw.Name.ToLower = "trw1" Then
            sSql &= " And view2=" & (0).ToString & " ORDER BY ord"
        Else
            sSql &= " And view2=" & (1).ToString & " ORDER BY ord"
        End If

        Dim cmd As New OleDbCommand(sSql, cn)
        ' On an empty tree the nodes are added at top level, even when a parent was passed;
        ' idPadre has already been taken from it.
        If trw.Nodes.Count = 0 Then nP = Nothing
        Dim r As OleDbDataReader
        r = cmd.ExecuteReader
        While r.Read
            ' A row gets a single node when maxi is 0, or when maxi is positive and the parent
            ' already has an index, so the node inherits that index. Otherwise the row expands
            ' into maxi numbered nodes. A negative maxi falls into the Else branch, whose loop
            ' then adds nothing.
            If r("maxi") = 0 Or (r("maxi") > 0 And idxPadre > 0) Then
                sLabel = GetItemLabel(0, r, buf)

                If nP Is Nothing Then
                    ' The node key is the struct id, so FindByKey-style lookups use the row id
                    ' directly.
                    N = trw.Nodes.Add(r("id").ToString, sLabel)
                Else
                    N = nP.Nodes.Add(r("id").ToString, sLabel)
                End If
                sLabel = ""
                ' The Tag is rebuilt from an empty string and stores the parent's index, so this
                ' node and its children are evaluated against the same instance.
                SetParameter(sLabel, "id:", r("id").ToString)
                SetParameter(sLabel, "ix:", idxPadre.ToString)
                N.Tag = sLabel

                If IsDBNull(r("img")) = False Then
                    If r("img") <> "" Then
                        ' The icon is loaded into iml16 under its file name, which is then used as
                        ' the image key.
                        LoadIcoFileName(r("img"), myCfg.DirImgSmall, iml16, 0)
                        N.ImageKey = r("img")
                        N.SelectedImageKey = N.ImageKey
                    End If
                End If

                If IsDBNull(r("tblcalc2")) = False Then
                    If r("tblcalc2") > 1 Then
                        If CheckCalcValue(idxPadre, r("tblcalc2"), cn, buf) Then N.ForeColor = SystemColors.GrayText
                    End If
                End If

                ' With a parent present, its color replaces whatever was set just above, so the
                ' CheckCalcValue gray stays only on top-level nodes.
                If IsNothing(nP) = False Then
                    N.ForeColor = nP.ForeColor
                    ' Image index 1 is passed down from a parent, so every descendant of an adv
                    ' node shows the same image.
                    If nP.ImageIndex = 1 Then
                        N.ImageIndex = nP.ImageIndex
                        N.SelectedImageIndex = nP.SelectedImageIndex
                    End If
                End If

                '** ADV
                If r("adv") > 0 Then
                    N.ForeColor = AdvColor
                    N.ImageIndex = 1
                    N.SelectedImageIndex = 1
                End If

                nodesTmp.Add(N)
            Else
                ' Each pass uses i as the label index, the key offset, the "ix:" value and the
                ' CheckCalcValue index. For example, id 200 with maxi 3 gives keys "201", "202"
                ' and "203", each tagged id:200 with ix 1, 2 and 3.
                For i As Object = 1 To r("maxi")
                    sLabel = GetItemLabel(i, r, buf)

                    If nP Is Nothing Then
                        N = trw.Nodes.Add((r("id") + i).ToString, sLabel)
                    Else
                        N = nP.Nodes.Add((r("id") + i).ToString, sLabel)
                    End If
                    sLabel = ""
                    SetParameter(sLabel, "id:", r("id").ToString)
                    SetParameter(sLabel, "ix:", i.ToString)
                    ' Only indexed nodes copy an idh value beginning with "<xml" (any case) into
                    ' an "xml:" tag parameter.
                    If IsDBNull(r("idh")) = False Then
                        If r("idh").ToString.ToLower.StartsWith("<xml") = True Then
                            SetParameter(sLabel, "xml:", CStr(r("idh")))
                        End If
                    End If
                    N.Tag = sLabel

                    If IsDBNull(r("img")) = False Then
                        If r("img") <> "" Then
                            LoadIcoFileName(r("img"), myCfg.DirImgSmall, iml16, 0)
                            N.ImageKey = r("img")
                            N.SelectedImageKey = N.ImageKey
                        End If
                    End If

                    If IsDBNull(r("tblcalc2")) = False Then
                        If r("tblcalc2") > 1 Then
                            If CheckCalcValue(i, r("tblcalc2"), cn, buf) Then N.ForeColor = SystemColors.GrayText
                        End If
                    End If

                    If IsNothing(nP) = False Then
                        ' Unlike the single-node branch, indexed nodes take the parent's color but
                        ' not its image index.
                        N.ForeColor = nP.ForeColor
                    End If

                    '** ADV
                    If r("adv") > 0 Then N.ForeColor = AdvColor

                    nodesTmp.Add(N)
                Next
            End If
        End While

        r.Close()
        cmd.Dispose()

        ' Depth-first recursion: each new node's whole subtree is loaded before its next sibling's
        ' subtree.
        For i As Integer = 0 To nodesTmp.Count - 1
            LoadNodes(nodesTmp(i), trw, cn, buf)
        Next

        nodesTmp.Clear()
        nodesTmp = Nothing
    End Sub

    ''' <summary>
    ''' A running communication first needs confirmation, unless Tag is "FORCECLOSING". It is then
    ''' stopped, and closing waits until BGW finishes. Unsaved changes are offered for saving next;
    ''' a forced close gets only Yes/No, so it cannot be cancelled there. Both connections are
    ''' released on every close that is not cancelled.
    ''' </summary>
    Private Sub fPrg_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim bIsRunning As Boolean

        bIsRunning = myComm.IsRunning

        If bIsRunning = True Then
            If Me.Tag <> "FORCECLOSING" Then
                ' Cancel keeps the form open with communication still running.
                If MsgBox(GetTXT(718, cnMain), vbInformation + vbOKCancel, myCfg.SoftwareName) = vbCancel Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            If myComm.IsRunning Then myComm.StopComm(0, "", "")
            Cursor = Cursors.WaitCursor
            ' DoEvents keeps pumping messages, so the worker's completion and progress events can
            ' run on the UI thread while the form waits.
            While BGW.IsBusy
                Application.DoEvents()
            End While
            Cursor = Cursors.Default
        End If

        If SomethingToSave = True Then
            Dim iCh As Integer

            If Me.Tag = "FORCECLOSING" Then
                iCh = MsgBox(GetTXT(723, cnMain), vbQuestion + vbYesNo, myCfg.SoftwareName)
            Else
                iCh = MsgBox(GetTXT(723, cnMain), vbQuestion + vbYesNoCancel + vbDefaultButton3, myCfg.SoftwareName)
            End If

            ' No falls through without writing anything, and the connections are still released.
            Select Case iCh
                Case vbCancel
                    e.Cancel = True
                    Exit Sub

                Case vbYes
                    ' The whole in-memory byte image replaces the program file.
                    File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)

                    SaveCdirPanels()

            End Select
        End If
        EraseConnection(cnMenu, False)
        EraseConnection(myCN, False)

    End Sub

    ''' <summary>
    ''' The order matters. Configuration and menus come first. Then the communication object and the
    ''' program bytes are set up, and the byte length is fitted to the panel. Only then is the
    ''' device database opened and the tree built. myComm.Prg must be filled before LoadNodes, and
    ''' myComm.ID must be set before LoadCdirPanels reads impianti.
    ''' </summary>
    Private Sub fPrg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim sDevice As String

        Get_CfgPrg(myCfg.DirSys, myCfgPrg, myCpy)

        mnuAdvOpen.Checked = (myCfgPrg.prg_adv = 1)
        mnuAdvPlus.Visible = (myCfgPrg.prg_adv = 0)
        mnuAdvMinus.Visible = (myCfgPrg.prg_adv = 1)

        ' The advanced toolbar buttons and their separator are hidden when myCpy equals one
        ' specific company code.
        btnAdvPlus.Visible = (myCfgPrg.prg_adv = 0) And (myCpy <> "OBRINIX")
        btnAdvMinus.Visible = (myCfgPrg.prg_adv = 1) And (myCpy <> "OBRINIX")
        sepAdv.Visible = (myCpy <> "OBRINIX")

        ' Turns off the WinForms cross-thread check, so controls can be updated from the
        ' background worker's thread without an exception.
        Control.CheckForIllegalCrossThreadCalls = False
        Set_Toolbar_Size(tlb, myCfgGeneral.icon_size)
        Set_Toolbar_MDI(tlb, myCfgGeneral.mdi)
        Set_Menu_MDI(mnu, myCfgGeneral.mdi)

        GetAllTXT(Me, Nothing, cnMain)
        GetAllTXT(cmnuGRD, Nothing, cnMain)
        GetAllTXT(cmnuTRW2, Nothing, cnMain)
        GetAllTXT(cmnuTRW1, Nothing, cnMain)

        ' lbl.Tag keeps the original label text so it can be restored later.
        lbl.Tag = lbl.Text
        sNotConnected = GetTXT(1271, cnMain)

        ' The numeric prefixes match the " 1".." 4" suffixes given to the view menu items below.
        btnObj1.Text = "1. " & btnObj1.Text
        btnObj2.Text = "2. " & btnObj2.Text
        btnObj3.Text = "3. " & btnObj3.Text
        btnObj4.Text = "4. " & btnObj4.Text

        mnuViewCdir1.Text &= " 1"
        mnuViewCdir2.Text &= " 2"
        mnuViewCdir3.Text &= " 3"
        mnuViewCdir4.Text &= " 4"

        mnuViewCdir1.Checked = (myCfgPrg.cdir_p1 <> 0)
        mnuViewCdir2.Checked = (myCfgPrg.cdir_p2 <> 0)
        mnuViewCdir3.Checked = (myCfgPrg.cdir_p3 <> 0)
        mnuViewCdir4.Checked = (myCfgPrg.cdir_p4 <> 0)
        mnuViewFD.Checked = (myCfgPrg.cdir_fd <> 0)

        ' The outer splitter hides its left side only when both panels 1 and 2 are switched off.
        spCDIR.Panel1Collapsed = (myCfgPrg.cdir_p1 = 0) And (myCfgPrg.cdir_p2 = 0)
        spcLeft.Panel1Collapsed = (myCfgPrg.cdir_p1 = 0)

        spcLeft.Panel1Collapsed = (myCfgPrg.cdir_p2 = 0)

        spCDIR.Panel2Collapsed = (myCfgPrg.cdir_p3 = 0) And (myCfgPrg.cdir_p4 = 0)
        spcRight.Panel1Collapsed = (myCfgPrg.cdir_p3 = 0)
        spcRight.Panel1Collapsed = (myCfgPrg.cdir_p4 = 0)

        mnuViewOnlyProgrammedItems.Checked = (myCfgPrg.cdir_all = 0)

        CreateObjects()

        SetFormLayout(Me, fMain, myCfgDrawing, 2)

        pGrd.BackColor = Color.White
        pGrd.BackgroundImage = My.Resources.ax_ob400
        pGrd.BackgroundImageLayout = ImageLayout.Center

        grd.ColumnHeadersDefaultCellStyle.BackColor = SystemColors.ControlLight
        grd.ColumnHeadersDefaultCellStyle.ForeColor = SystemColors.ControlText

        flp.Font = myCfgDrawing.Font

        spRadio.Panel2.BackColor = Color.White

        lsw.Dock = DockStyle.Fill

        pRTB.Dock = DockStyle.Fill
        RTB.Dock = DockStyle.Fill

        LoadColorsControls()

        '***************************************************************************************************

        myEvents = New cEvents(cnMain.ConnectionString)
        myLogs = New cLogs(cnMain.ConnectionString)

        myComm = New cComm2(cnMain.ConnectionString)

        myComm.Events = myEvents
        myComm.Logs = myLogs

        ' The installation id is the name of the folder holding the program file; for example
        ' ...\15\file.prg gives 15, and a non-numeric folder name gives 0.
        myComm.ID = Val(Directory.GetParent(myPrgFile).Name)

        myComm.Prg = New List(Of Byte)
        Dim buf() As Byte

        buf = File.ReadAllBytes(myPrgFile)
        myComm.Prg.AddRange(buf)

        myComm.HalfDuplex = True
        myComm.TestMode = myCfg.TestMode

        ' The Tag holds the count of two object types on this panel. The first program byte is the
        ' panel id used in every pnl lookup. The menu and the radio side panel appear only when
        ' the count is above 0.
        mnuViewFD.Tag = GetFieldValue("SELECT count(id) as tot FROM pnl_obj WHERE ((obj='" & GetObj(6501) & "') OR (obj='" & GetObj(6601) & "')) AND (pnl=" & myComm.Prg(0).ToString & ")", "tot", cnMain)
        mnuViewFD.Visible = (Val(mnuViewFD.Tag) > 0)
        spRadio.Panel2Collapsed = (myCfgPrg.cdir_fd = 0) Or (Val(mnuViewFD.Tag) = 0)

        '***************************************************************************************************

        Dim sSize As String
        ' sz is the declared image length for this panel; the file is trimmed or padded to match
        ' it and then rewritten.
        sSize = GetFieldValue("SELECT sz FROM pnl WHERE id=" & myComm.Prg(0).ToString, "sz", cnMain)
        Dim prgSize As Long = Val(sSize)
        Dim fSize As Long = myComm.Prg.Count

        ' For these two panel ids, padding adds zero bytes and then copies 256 bytes from offset
        ' 6051 to the address stored in the sb_2 field of one object.
        If myComm.Prg(0) = 34 Or myComm.Prg(0) = 52 Then
            If fSize <> prgSize Then
                If fSize > prgSize Then
                    myComm.Prg.RemoveRange(prgSize, myComm.Prg.Count - prgSize)
                Else
                    ' New Byte(n - 1) {} holds n zero bytes. For example, sz 10000 and a file of
                    ' 8000 bytes appends 2000 zeros.
                    myComm.Prg.AddRange(New Byte(CInt(prgSize - fSize) - 1) {})
                End If
                If fSize < prgSize Then
                    Dim src_addr As Integer = 6051
                    Dim dest_addr As Long = Val(GetFieldValue("SELECT sb_2 FROM pnl_obj WHERE pnl=" & myComm.Prg(0).ToString & " AND obj='" & GetObj(8) & "'", "sb_2", cnMain))
                    For i As Integer = 0 To 255
                        myComm.Prg(dest_addr + i) = myComm.Prg(src_addr + i)
                    Next
                End If
                File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)
            End If
        Else
            ' For other panels, padding is filled from the template file <panel id>.prg in DirSys.
            ' Bytes are copied from the old length up to the end, so the template must be at least
            ' sz bytes long.
            If fSize <> prgSize Then
                If fSize > prgSize Then
                    myComm.Prg.RemoveRange(prgSize, myComm.Prg.Count - prgSize)
                Else
                    myComm.Prg.AddRange(New Byte(CInt(prgSize - fSize) - 1) {})
                End If
                If fSize < prgSize Then
                    Dim sFilePrg As String

                    sFilePrg = Path.Combine(myCfg.DirSys, myComm.Prg(0).ToString & ".prg")

                    buf = File.ReadAllBytes(sFilePrg)
                    For i As Long = fSize To myComm.Prg.Count - 1
                        myComm.Prg(i) = buf(i)
                    Next
                End If

                ' Rewriting the fitted image means the next load finds matching lengths and skips
                ' this step.
                File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)
            End If
        End If

        '** DB
        Dim sPx As String

        ' The px column names the device database. An empty value or "--" falls back to the panel
        ' id, so panel 12 with px "--" opens "12.mdb".
        sPx = GetFieldValue("SELECT px FROM pnl WHERE id=" & myComm.Prg(0).ToString, "px", cnMain)

        If sPx = "--" Then sPx = ""

        If sPx.Length = 0 Then sPx = myComm.Prg(0).ToString

        sDevice = Path.Combine(myCfg.DirSys, sPx & ".mdb")

        ' Without the device database the tree stays empty. Selecting Nodes(0).FirstNode needs at
        ' least one top-level node that has a child.
        If File.Exists(sDevice) Then
            OpenConnection(sDevice, myCN)

            trw1.Nodes.Clear()

            LoadNodes(Nothing, trw1, myCN, myComm.Prg)

            trw1.SelectedNode = trw1.Nodes(0).FirstNode
        End If

        '***************************************************************************************************

        sDevice = GetFieldValue("SELECT name FROM impianti WHERE id=" & myComm.ID.ToString, "name", cnMain)

        If sDevice <> "" Then
            ' The installation name is put in front of the designer caption.
            Text = Trim(sDevice & " - " & Text)
        End If

        ' For one company code, the title shows the language-specific part of txt_large; otherwise
        ' it shows the panel txt and the program file name.
        If myCpy = "WELVANOR" Then
            sDevice = GetFieldValue("SELECT txt_large FROM pnl WHERE id=" & myComm.Prg(0), "txt_large", cnMain) & ")"
            sDevice = ExtractTxtByLang(sDevice, myCfg.SoftwareLanguage)
            Text &= " (" & sDevice & ")"
        Else
            Text &= " (" & GetFieldValue("SELECT txt FROM pnl WHERE id=" & myComm.Prg(0), "txt", cnMain) & ", " & Path.GetFileName(myPrgFile) & ")"
        End If

        '***************************************************************************************************

        LoadCdirPanels()

        '***************************************************************************************************

        ShowRadioDevices()

        ' The count of firmware commands for this panel is stored as text in the Tag before
        ' CmdMenuHandler runs.
        mnuUpdateFW.Tag = Val(GetFieldValue("SELECT count(id) AS tot FROM pnl_cmdfw WHERE pnl=" & myComm.Prg(0).ToString, "tot", cnMain)).ToString

        CmdMenuHandler()

        '***************************************************************************************************

        Dim iMW As Integer

        iMW = Val(GetFieldValue("SELECT mw FROM pnl WHERE id=" & myComm.Prg(0).ToString, "mw", cnMain))

        ' Only odd mw values show the web and cloud items; for example, 3 shows them and 2 hides
        ' them.
        mnuMyWeb.Visible = ((iMW Mod 2) <> 0)

        mnuSepMyWeb.Visible = ((iMW Mod 2) <> 0)

        mnuCloudReg.Visible = ((iMW Mod 2) <> 0)

        ToolStripSeparator1.Visible = (myCpy = "WELVANOR")

    End Sub

    ''' <summary>
    ''' For each of the four panels, this clears the list, the drop-down and the context menu. It
    ''' removes toolbar items not tagged "DONOTDELETE", reloads the object families, and then
    ''' re-checks the saved ones. Each match raises aMNUClick, which applies it. Saved entries come
    ''' from impianti p1..p4; an empty value gives a default set for panels 1 and 2 only.
    ''' </summary>
    Private Sub LoadCdirPanels()
        Dim sTmp As String = ""
        Dim x As String()

        For i As Integer = 1 To 4
            Dim btn As ToolStripDropDownButton
            Dim lsw As ListView
            Dim tlb As ToolStrip
            Dim cmnu As ContextMenuStrip
            Select Case i
                Case 1
                    btn = btnObj1
                    lsw = lsw1
                    tlb = tlb1
                    cmnu = cmnuLsw1
                Case 2
                    btn = btnObj2
                    lsw = lsw2
                    tlb = tlb2
                    cmnu = cmnuLsw2
                Case 3
                    btn = btnObj3
                    lsw = lsw3
                    tlb = tlb3
                    cmnu = cmnuLsw3
                Case 4
                    btn = btnObj4
                    lsw = lsw4
                    tlb = tlb4
                    cmnu = cmnuLsw4
            End Select

            lsw.Items.Clear()
            btn.DropDownItems.Clear()
            cmnu.Items.Clear()

            For iy As Integer = tlb.Items.Count - 1 To 0 Step -1
                If tlb.Items(iy).Tag <> "DONOTDELETE" Then
                    tlb.Items.RemoveAt(iy)
                End If
            Next

            LoadObjectFamily(btn, lsw)

            For iy As Integer = 0 To btn.DropDownItems.Count - 1
                With DirectCast(btn.DropDownItems(0), ToolStripMenuItem)
                    .Checked = False
                End With
            Next

            ' The column name is built from the loop index, so panel 3 reads p3.
            sTmp = GetFieldValue("SELECT p" & i.ToString & " FROM impianti WHERE id=" & myComm.ID.ToString, "p" & i.ToString, cnMain)

            x = Nothing

            If sTmp.Length > 0 Then
                GetKeyWords(sTmp, x, "")
            Else
                ' Panels 3 and 4 have no defaults, so x stays Nothing and nothing is checked.
                Select Case i
                    Case 1
                        ReDim x(2)
                        x(0) = GetObj(16)
                        x(1) = GetObj(1)
                        x(2) = GetObj(2)
                    Case 2
                        ReDim x(1)
                        x(0) = GetObj(15)
                        x(1) = GetObj(3)
                End Select
            End If

            If (btn.DropDownItems.Count > 0) And (IsNothing(x) = False) Then
                For ix As Integer = 0 To x.Count - 1
                    ' Drop-down items are named "<button name>|<object>", and Find searches nested
                    ' items too.
                    If btn.DropDownItems.Find(btn.Name & "|" & x(ix), True).Count > 0 Then
                        Dim mnuItem As ToolStripMenuItem = DirectCast(btn.DropDownItems.Find(btn.Name & "|" & x(ix), True)(0), ToolStripMenuItem)
                        mnuItem.Checked = True
                        aMNUClick(mnuItem)
                    End If
                Next
            End If

            x = Nothing

        Next

    End Sub

    ''' <summary>
    ''' Stores each panel's checked drop-down items in impianti p1..p4, the columns LoadCdirPanels
    ''' reads. Each checked item adds the part of its name after the button name, for example "|A"
    ''' and "|B" give "|A|B", which is saved as "A|B". One command object is reused for all four
    ''' updates.
    ''' </summary>
    Private Sub SaveCdirPanels()
        Dim sTmp As String = ""
        Dim btn As ToolStripDropDownButton

        With New OleDbCommand("", cnMain)
            For i As Integer = 1 To 4
                sTmp = ""
                Select Case i
                    Case 1
                        btn = btnObj1
                    Case 2
                        btn = btnObj2
                    Case 3
                        btn = btnObj3
                    Case 4
                        btn = btnObj4
                End Select

                For ix As Integer = 0 To btn.DropDownItems.Count - 1
                    Dim tsi As Object = btn.DropDownItems(ix)
                    Try
                        ' Late binding reads Checked and Name. Items without them throw, and the
                        ' empty Catch skips them.
                        If tsi.checked Then sTmp &= Mid(tsi.name, btn.Name.Length + 1)
                    Catch ex As Exception

                    End Try
                Next

                If sTmp.StartsWith("|") Then sTmp = Mid(sTmp, 2)

                ' OleDb binds "?" placeholders by position, so the single added parameter fills
                ' the value.
                .CommandText = "UPDATE impianti SET p" & i.ToString & "=? WHERE id=" & myComm.ID.ToString
                .Parameters.Clear()
                .Parameters.AddWithValue("@p", sTmp)
                .ExecuteNonQuery()
            Next

            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Copies the parent's check state to every descendant. Setting Checked raises AfterCheck for
    ''' each child, which calls this method again for that child.
    ''' </summary>
    Private Sub CheckNodeChildren(nP As TreeNode)
        For Each N As Object In nP.Nodes
            N.checked = nP.Checked
            CheckNodeChildren(N)
        Next
    End Sub

    Private Sub trw1_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles trw1.AfterCheck
        CheckNodeChildren(e.Node)
    End Sub

    ''' <summary>
    ''' Puts the previously highlighted node n1 back to the tree's background color before the
    ''' selection moves.
    ''' </summary>
    Private Sub trw1_BeforeSelect(sender As Object, e As TreeViewCancelEventArgs) Handles trw1.BeforeSelect
        If IsNothing(n1) = False Then
            n1.BackColor = trw1.BackColor
        End If
    End Sub

End Class
