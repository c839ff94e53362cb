' Builds and drives a panel of radio devices, creates the program's grid and two tree views,
' prints the checked program to a PDF, sets edit-menu items from the current selection, and turns
' a host string into an address with a port. ShowRadioDevices reads one structure row per family
' (66 and 65) and calls AddRadioBox for each object it shows. AddRadioBox fills a toolbar through
' AddRadioTlbButton, whose dropdown items store "device|index|command" in their Name, and
' RadioCommandClick parses that Name to send a command through myComm. CreateObjects makes the
' grd, trw1 and trw2 controls that the PDF printer and the menu routines later use. TRW2_SetMenu1
' and TRW2_SetMenu2 share sNodeTagToCopy, which decides whether Paste is enabled.
Imports System.Data.OleDb
Imports PdfSharp.Pdf

Partial Public Class fPrg
    Inherits System.Windows.Forms.Form


#Region "Radio Panel"
    ''' <summary>
    ''' Click handler for the dropdown items built by AddRadioTlbButton: it decodes the item Name,
    ''' builds a bit mask with only this object's bit set, and passes the command code, the mask and
    ''' the item text to myComm.SetCommand.
    ''' </summary>
    Private Sub RadioCommandClick(sender As Object, e As EventArgs)
        'da usare per i frontali radio
        'recupero i parametri dal name e valorizzo il comando
        'il name  contình devCode|ixObj|ixComm
        Dim sName As String = CStr(sender.name)
        ' The Name has the form key|ix|cmd, for example "K|5|143": this first split gives sDev "K"
        ' and leaves "5|143". The device key must not contain "|", because the first bar ends it.
        Dim nPos As Integer = sName.IndexOf("|")
        Dim sDev As String = sName.Remove(nPos)
        sName = sName.Remove(0, nPos + 1)
        nPos = sName.IndexOf("|")
        ' Val returns 0 for non-numeric text, but ixObj must be at least 1, or the byte index on
        ' the mask line becomes negative.
        Dim ixObj As Integer = CInt(Val(sName.Remove(nPos)))
        Dim ixComm As Integer = CInt(sName.Remove(0, nPos + 1))
        Dim ObjStat As New List(Of Byte)
        'inizializzo il vettore dei valori
        Dim nBytes As Integer = GetFieldValue("SELECT maxi FROM pnl_obj WHERE obj='" & sDev & "' AND pnl=" & myComm.Prg(0).ToString, "maxi", cnMain)
        ' Bytes are rounded up. For 10 objects this loop adds 10\8 = 1 byte and the Mod test adds
        ' a second one, giving 2. For 16 objects it gives exactly 2. For 0 objects the list stays
        ' empty.
        For i = 0 To nBytes \ 8 - 1
            ObjStat.Add(0)
        Next
        If (nBytes Mod 8 <> 0) Then ObjStat.Add(0)
        'valorizzo il bit corrispondente alla posizione dell'oggetto nel pannello
        ObjStat((ixObj - 1) \ 8) = ObjStat((ixObj - 1) \ 8) Or (2 ^ ((ixObj - 1) Mod 8))
        myComm.SetCommand(ixComm, ObjStat, sender.text)
    End Sub
    ''' <summary>
    ''' Adds one item to a radio toolbar. "sep" gives a separator, and three particular keys give
    ''' dropdown buttons with two or three command items. Any other key gives a label. Every button
    ''' and label starts disabled.
    ''' </summary>
    Private Sub AddRadioTlbButton(ByVal ix As Integer, ByVal key As String, ByVal img As String, ByVal tlb As ToolStrip)
        'aggiunge un bottone standard a un pannello
        'img: filename della img da aggiungere
        'il param name lo uso per memorizzare le informazioni che mi servilÓno quando
        'faccio click sul bottone. x ora memorizzo la key del bottone. es. com:39
        'inoltre aggiungo l'ix di riga
        'e nel caso di menu il codice del comando
        Dim Txt As String = ""
        Dim sep As ToolStripSeparator
        Dim lbl As ToolStripLabel
        Dim btn As ToolStripDropDownButton
        Dim Padd As Padding
        Dim pd As New Padding(2, 1, 1, 1)
        Dim idObj As Integer = GetObjID(key)
        ' The Case values are GetObj calls, evaluated in order, and the first match wins. A key
        ' that matches none of them falls to the label branch.
        Select Case key
            Case "sep"
                sep = New ToolStripSeparator
                ' Appending ix keeps item names distinct between rows built from the same keys.
                sep.Name = key & ix.ToString
                tlb.Items.Add(sep)
            Case GetObj(6607)
                btn = New ToolStripDropDownButton
                btn.Name = key & ix.ToString
                If img <> "" Then
                    ' The image is loaded into the toolbar's ImageList and then read back from
                    ' that list under the same name img.
                    LoadIcoFileName(img, myCfg.DirImgSmall, tlb.ImageList, 0)
                    btn.Image = tlb.ImageList.Images(img)
                End If
                btn.ImageScaling = ToolStripItemImageScaling.None
                btn.ImageAlign = ContentAlignment.TopCenter
                btn.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                btn.TextImageRelation = TextImageRelation.ImageAboveText
                btn.Text = ""
                btn.TextAlign = ContentAlignment.MiddleCenter
                btn.DropDownItems.Add(GetTXT(536, cnMain))
                btn.DropDownItems(0).Font = tlb.Parent.Font
                ' Each dropdown item carries the device key, the row index and the command code
                ' (here 143) in its Name, in the exact layout RadioCommandClick expects.
                btn.DropDownItems(0).Name = key & "|" & ix.ToString & "|143"
                AddHandler btn.DropDownItems(0).Click, AddressOf RadioCommandClick
                btn.DropDownItems.Add(GetTXT(537, cnMain))
                btn.DropDownItems(1).Font = tlb.Parent.Font
                btn.DropDownItems(1).Name = key & "|" & ix.ToString & "|144"
                AddHandler btn.DropDownItems(1).Click, AddressOf RadioCommandClick
                Padd = New Padding(2)
                btn.Margin = Padd
                btn.Padding = pd
                btn.Enabled = False
                tlb.Items.Add(btn)
            ' Same layout as the previous branch, with three commands (145, 146, 147), and the
            ' button is aligned to the right end of the toolbar.
            Case GetObj(6606)
                'ev man/auto-test
                btn = New ToolStripDropDownButton
                btn.Name = key & ix.ToString
                If img <> "" Then
                    LoadIcoFileName(img, myCfg.DirImgSmall, tlb.ImageList, 0)
                    btn.Image = tlb.ImageList.Images(img)
                End If
                btn.ImageScaling = ToolStripItemImageScaling.None
                btn.ImageAlign = ContentAlignment.TopCenter
                btn.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                btn.TextImageRelation = TextImageRelation.ImageAboveText
                btn.Text = ""
                btn.TextAlign = ContentAlignment.MiddleCenter
                btn.DropDownItems.Add(GetTXT(2485, cnMain))
                btn.DropDownItems(0).Font = tlb.Parent.Font
                btn.DropDownItems(0).Name = key & "|" & ix.ToString & "|145"
                AddHandler btn.DropDownItems(0).Click, AddressOf RadioCommandClick
                btn.DropDownItems.Add(GetTXT(2484, cnMain))
                btn.DropDownItems(1).Font = tlb.Parent.Font
                btn.DropDownItems(1).Name = key & "|" & ix.ToString & "|146"
                AddHandler btn.DropDownItems(1).Click, AddressOf RadioCommandClick
                btn.DropDownItems.Add(GetTXT(5, cnMain))
                btn.DropDownItems(2).Font = tlb.Parent.Font
                btn.DropDownItems(2).Name = key & "|" & ix.ToString & "|147"
                AddHandler btn.DropDownItems(2).Click, AddressOf RadioCommandClick
                Padd = New Padding(2)
                btn.Margin = Padd
                btn.Padding = pd
                btn.Alignment = ToolStripItemAlignment.Right
                btn.Enabled = False
                tlb.Items.Add(btn)
            ' Same three-item layout as the branch above, but with commands 141, 140 and 142, in
            ' that order.
            Case GetObj(6506)
                'ev man/auto
                btn = New ToolStripDropDownButton
                btn.Name = key & ix.ToString
                If img <> "" Then
                    LoadIcoFileName(img, myCfg.DirImgSmall, tlb.ImageList, 0)
                    btn.Image = tlb.ImageList.Images(img)
                End If
                btn.ImageScaling = ToolStripItemImageScaling.None
                btn.ImageAlign = ContentAlignment.TopCenter
                btn.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                btn.TextImageRelation = TextImageRelation.ImageAboveText
                btn.Text = ""
                btn.TextAlign = ContentAlignment.MiddleCenter
                btn.DropDownItems.Add(GetTXT(2485, cnMain))
                btn.DropDownItems(0).Font = tlb.Parent.Font
                btn.DropDownItems(0).Name = key & "|" & ix.ToString & "|141"
                AddHandler btn.DropDownItems(0).Click, AddressOf RadioCommandClick
                btn.DropDownItems.Add(GetTXT(2484, cnMain))
                btn.DropDownItems(1).Font = tlb.Parent.Font
                btn.DropDownItems(1).Name = key & "|" & ix.ToString & "|140"
                AddHandler btn.DropDownItems(1).Click, AddressOf RadioCommandClick
                btn.DropDownItems.Add(GetTXT(5, cnMain))
                btn.DropDownItems(2).Font = tlb.Parent.Font
                btn.DropDownItems(2).Name = key & "|" & ix.ToString & "|142"
                AddHandler btn.DropDownItems(2).Click, AddressOf RadioCommandClick
                Padd = New Padding(2)
                btn.Margin = Padd
                btn.Padding = pd
                btn.Alignment = ToolStripItemAlignment.Right
                btn.Enabled = False
                tlb.Items.Add(btn)
            ' Every other key becomes a non-clickable label that shows only its image.
            Case Else
                lbl = New ToolStripLabel
                lbl.Name = key & ix.ToString
                If img <> "" Then
                    LoadIcoFileName(img, myCfg.DirImgSmall, tlb.ImageList, 0)
                    lbl.Image = tlb.ImageList.Images(img)
                End If
                lbl.ImageScaling = ToolStripItemImageScaling.None
                lbl.ImageAlign = ContentAlignment.TopCenter
                lbl.TextImageRelation = TextImageRelation.ImageAboveText
                lbl.Text = ""
                lbl.TextAlign = ContentAlignment.MiddleCenter
                lbl.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                lbl.TextImageRelation = TextImageRelation.ImageAboveText
                ' The error keys of both families are created hidden.
                If key = GetObj(6503) Or key = GetObj(6603) Then lbl.Visible = False
                ' Labels get a top margin of 4, against 2 for the dropdown buttons.
                Padd = New Padding(2, 4, 2, 2)
                lbl.Margin = Padd
                lbl.Padding = pd
                lbl.Enabled = False
                tlb.Items.Add(lbl)
        End Select
    End Sub
    ''' <summary>
    ''' Builds one bordered panel for object ix of a family, holding a toolbar of state items plus a
    ''' caption label, and appends it to flp. The panel Name is GetObj(family)|ix, and the toolbar
    ''' and label names derive from it.
    ''' </summary>
    Private Sub AddRadioBox(ByVal ix As Integer, ByVal family As Integer, ByVal txt As String)
        'aggiunge un object radio al flp
        Dim pnl As New Panel
        pnl.Name = GetObj(family) & "|" & ix.ToString
        pnl.BorderStyle = BorderStyle.FixedSingle
        pnl.Size = New Size(flp.Width, pnl.Height)
        pnl.Font = myCfgDrawing.Font
        pnl.Visible = True
        '
        Dim tlb As New ToolStrip
        pnl.Controls.Add(tlb)
        tlb.Name = "tlb_" & pnl.Name
        ' All toolbars share the form-level iml, so images loaded by AddRadioTlbButton build up in
        ' that single list.
        tlb.ImageScalingSize = iml.ImageSize
        tlb.ImageList = iml
        tlb.GripStyle = ToolStripGripStyle.Hidden
        tlb.RenderMode = ToolStripRenderMode.System
        tlb.Font = New System.Drawing.Font("AxFt01", 8, FontStyle.Regular)
        tlb.CanOverflow = False
        tlb.Visible = True
        tlb.BackColor = Color.White
        tlb.Dock = DockStyle.Top
        Dim objKey, objImg As String
        objKey = "" : objImg = ""
        'init obj
        If family = 66 Then
            objKey = GetObj(6601)
        Else
            objKey = GetObj(6501)
        End If
        'recupera l'immagine associata al comando
        objImg = GetFieldValue("SELECT img FROM (img INNER JOIN obj ON img.id=obj.img1) WHERE obj='" & objKey & "'", "img", cnMain)
        'aggiunge un comando
        AddRadioTlbButton(ix, objKey, objImg, tlb)
        'auto
        If family = 66 Then
            objKey = GetObj(6604)
        Else
            objKey = GetObj(6504)
        End If
        'recupera l'immagine associata al comando
        objImg = GetFieldValue("SELECT img FROM (img INNER JOIN obj ON img.id=obj.img1) WHERE obj='" & objKey & "'", "img", cnMain)
        'aggiunge un comando
        AddRadioTlbButton(ix, objKey, objImg, tlb)
        'man
        If family = 66 Then
            objKey = GetObj(6605)
        Else
            objKey = GetObj(6505)
        End If
        'recupera l'immagine associata al comando
        objImg = GetFieldValue("SELECT img FROM (img INNER JOIN obj ON img.id=obj.img1) WHERE obj='" & objKey & "'", "img", cnMain)
        'aggiunge un comando
        AddRadioTlbButton(ix, objKey, objImg, tlb)
        'error
        If family = 66 Then
            objKey = GetObj(6603)
        Else
            objKey = GetObj(6503)
        End If
        'recupera l'immagine associata al comando
        objImg = GetFieldValue("SELECT img FROM (img INNER JOIN obj ON img.id=obj.img1) WHERE obj='" & objKey & "'", "img", cnMain)
        'aggiunge un comando
        AddRadioTlbButton(ix, objKey, objImg, tlb)
        'Ev Man/Auto
        If family = 66 Then
            'evento Uffa
            objKey = GetObj(6607)
            objImg = GetFieldValue("SELECT img FROM (img INNER JOIN obj ON img.id=obj.img1) WHERE obj='" & objKey & "'", "img", cnMain)
            'aggiunge un comando
            AddRadioTlbButton(ix, objKey, objImg, tlb)
        End If
        'ev man/auto
        If family = 66 Then
            objKey = GetObj(6606)
        Else
            objKey = GetObj(6506)
        End If
        objImg = GetFieldValue("SELECT img FROM (img INNER JOIN obj ON img.id=obj.img1) WHERE obj='" & objKey & "'", "img", cnMain)
        AddRadioTlbButton(ix, objKey, objImg, tlb)

        'aggiungo la label
        Dim lbl As New Label
        pnl.Controls.Add(lbl)
        lbl.Name = "lbl_" & pnl.Name
        lbl.Text = txt
        lbl.Padding = New Padding(0, 0, 0, 2)
        lbl.AutoSize = True
        lbl.Visible = True
        lbl.Dock = DockStyle.Top
        pnl.Controls.Add(lbl)
        '
        pnl.Size = New System.Drawing.Size(205, 53)
        lbl.AutoSize = False
        flp.Controls.Add(pnl)
    End Sub
    ''' <summary>
    ''' Rebuilds flp from scratch, first family 66 and then family 65. The panel stays hidden while
    ''' boxes are added and is shown once at the end.
    ''' </summary>
    Private Sub ShowRadioDevices()
        'mostra i frontali radio
        flp.Visible = False
        flp.Controls.Clear()
        Dim bObjAcess As Boolean = False
        Dim bHideCalcFalse As Boolean
        ' When cdir_all is 0, objects are filtered only if the structure row has tblcalc2 > 0. The
        ' flag is reused for the second family, so once the first row turns it off, family 65 is
        ' not filtered either.
        bHideCalcFalse = myCfgPrg.cdir_all = 0 '0: mostra solo quelli veri 1: mostra tutto
        ' The same command serves both families; only the @idH value changes between the two
        ' queries.
        Dim cmd As New OleDbCommand("SELECT * FROM struct WHERE idH=?", myCN)
        cmd.Parameters.AddWithValue("@idH", "[cdir " & GetObj(66) & " txt]")
        Dim dRead As OleDbDataReader
        dRead = cmd.ExecuteReader
        Dim nRow As Integer
        If dRead.HasRows Then
            ' Only the first matching structure row is used.
            dRead.Read()
            If bHideCalcFalse Then
                bHideCalcFalse = False
                If Not IsDBNull(dRead("tblcalc2")) Then
                    bHideCalcFalse = dRead("tblcalc2") > 0
                End If
            End If
            'vado a recuperare l'oggetto
            Dim sObj, sObjTxt As String
            sObj = "" : sObjTxt = ""
            ' Objects are numbered 1 to maxi. Each one that passes the filter gets its own box,
            ' numbered with i.
            For i = 1 To dRead("maxi")
                bObjAcess = True
                ' An object is skipped when CheckCalcValue returns True for it.
                If bHideCalcFalse Then bObjAcess = Not CheckCalcValue(i, dRead("tblcalc2"), myCN, myComm.Prg)
                If bObjAcess Then
                    ' Two-digit prefix: i=7 gives "007", whose right two characters are "07".
                    ' i=123 would give "23".
                    sObj = Strings.Right("00" & i.ToString, 2)
                    sObjTxt = Prg_GetObjTxt(i, dRead("tbl"), dRead("nb"), dRead("sb"), dRead("offset"), myComm.Prg)
                    sObj = sObj & " - " & sObjTxt
                    nRow = i
                    AddRadioBox(nRow, 66, sObj)
                End If
            Next
        End If
        ' The reader must be closed before the command is executed again on the same connection.
        dRead.Close()
        cmd.Parameters("@idH").Value = "[cdir " & GetObj(65) & " txt]"
        dRead = cmd.ExecuteReader
        If dRead.HasRows Then
            dRead.Read()
            If bHideCalcFalse Then
                bHideCalcFalse = False
                If Not IsDBNull(dRead("tblcalc2")) Then
                    bHideCalcFalse = dRead("tblcalc2") > 0
                End If
            End If
            'vado a recuperare l'oggetto
            Dim sObj, sObjTxt As String
            sObj = "" : sObjTxt = ""
            For i = 1 To dRead("maxi")
                bObjAcess = True
                If bHideCalcFalse Then bObjAcess = Not CheckCalcValue(i, dRead("tblcalc2"), myCN, myComm.Prg)
                If bObjAcess Then
                    sObj = Strings.Right("00" & i.ToString, 2)
                    sObjTxt = Prg_GetObjTxt(i, dRead("tbl"), dRead("nb"), dRead("sb"), dRead("offset"), myComm.Prg)
                    sObj = sObj & " - " & sObjTxt
                    nRow = i
                    AddRadioBox(nRow, 65, sObj)
                End If
            Next
        End If
        dRead.Close()
        cmd.Dispose()
        flp.AutoSize = True
        flp.BackColor = SystemColors.Window
        flp.Visible = True
        ' When communication is already running, the new boxes are refreshed so they show the
        ' current state.
        If myComm.IsRunning Then RefreshStatoRadio()
    End Sub
    Private Sub mnuMyWeb_Click(sender As Object, e As EventArgs) Handles mnuMyWeb.Click
        Dim FileMW As String
        'recupera il myWeb
        FileMW = NewMW(myPrgFile, myCN, myCfg.DirSys, cnMain)
        ' NewMW returns a file path. If no file exists there, nothing is opened.
        If Not System.IO.File.Exists(FileMW) Then Exit Sub
        'apre il my web
        OpenMW(FileMW, myPrgFile, My.Forms.fMain)
    End Sub
#End Region
#Region "program"
    ''' <summary>
    ''' Creates the grid and the two tree views at runtime. Each fills its host panel, so the
    ''' Location and Size values are replaced by Dock.Fill.
    ''' </summary>
    Private Sub CreateObjects()
        'GRD
        grd = New mClasses.cGRD
        grd.AllowUserToAddRows = False
        grd.AllowUserToDeleteRows = False
        grd.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        grd.BorderStyle = BorderStyle.None
        grd.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        grd.ColumnHeadersHeight = 32
        ' The grid is read-only and enters edit mode only from code.
        grd.EditMode = DataGridViewEditMode.EditProgrammatically
        grd.EnableHeadersVisualStyles = False
        grd.GridColor = SystemColors.ControlLight
        grd.Location = New System.Drawing.Point(34, 32)
        grd.Name = "grd"
        grd.ReadOnly = True
        grd.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        grd.RowHeadersVisible = False
        grd.RowHeadersWidth = 32
        grd.Size = New System.Drawing.Size(319, 204)
        grd.TabIndex = 0
        grd.ShowCellToolTips = False
        grd.ContextMenuStrip = cmnuGRD
        pGrd.Controls.Add(grd)
        grd.Dock = DockStyle.Fill
        grd.Show()
        'trw1
        trw1 = New mClasses.cTRW
        sp1.Panel1.Controls.Add(trw1)
        ' Checkboxes on trw1 are what GetPrgPreview reads to choose which program parts to print.
        trw1.CheckBoxes = True
        trw1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        trw1.FullRowSelect = True
        trw1.HideSelection = True
        trw1.ShowLines = False
        trw1.TabIndex = 1
        trw1.Location = New System.Drawing.Point(19, 32)
        trw1.Size = New System.Drawing.Size(132, 179)
        trw1.Name = "trw1"
        trw1.ContextMenuStrip = cmnuTRW1
        trw1.Dock = DockStyle.Fill
        trw1.ImageList = iml16
        ' Node paths are joined with " » " between levels.
        trw1.PathSeparator = " " & Chr(187) & " "
        trw1.Show()
        'trw2
        trw2 = New mClasses.cTRW
        sp1.Panel2.Controls.Add(trw2)
        trw2.ContextMenuStrip = cmnuTRW2
        trw2.Font = New Font("Verdana", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        trw2.FullRowSelect = True
        trw2.HideSelection = True
        trw2.Name = "trw2"
        trw2.ShowLines = False
        trw2.Location = New System.Drawing.Point(28, 32)
        trw2.Size = New System.Drawing.Size(124, 179)
        trw2.TabIndex = 2
        trw2.Dock = DockStyle.Fill
        trw2.ImageList = iml16
        trw2.PathSeparator = " " & Chr(187) & " "
        trw2.Show()
    End Sub
    ''' <summary>
    ''' Prints the checked trw1 nodes into a PDF that has a title, an operator/software line and a
    ''' plant-name header. It saves the file next to the program file with the same base name, so
    ''' D:\data\p1.prg becomes D:\data\p1.pdf, and then opens it.
    ''' </summary>
    Private Sub GetPrgPreview(sender As Object, e As EventArgs) Handles mnuPrint.Click, btnPrint.Click
        'stampa del programma corrente
        Dim MyPrgList As New ArrayList
        MyPrgList = GetCheckedNodeList(trw1)
        ' With nothing checked, the user is told and no document is created.
        If MyPrgList.Count = 0 Then
            MessageBox.Show(GetTXT(1968, cnMain), myCfg.SoftwareName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' The layout is set before the document is created.
        PDF_SetLayout(myCfglayout, myCfg.DirImg)
        Dim TitlePage As String
        Dim AnagPage As String
        Dim CorePage As String
        TitlePage = GetTXT(1738, cnMain) & " " & GetFieldValue("SELECT txt FROM pnl WHERE id=" & myComm.Prg(0).ToString, "txt", cnMain)
        AnagPage = GetTXT(11, cnMain) & " " & myOper.UID & " - Software " & myCfg.SoftwareName & " " & myCfg.SoftwareVersionName & " - Taltavio Srl"
        CorePage = GetTXT(34, cnMain) & " " & GetFieldValue("SELECT name FROM impianti WHERE id=" & myComm.ID.ToString, "name", cnMain)
        Dim Doc As PdfDocument
        Doc = PDF_NewDocument(TitlePage, AnagPage, CorePage)
        Dim MainPath As String = ""
        PDF_PrintPrg(Doc, trw1, trw2, lblPath, grd, Text, myPrgFile, myCfglayout, myCfg.DirImg)
        Dim sPdfOutFile As String
        sPdfOutFile = System.IO.Path.GetFileNameWithoutExtension(myPrgFile) & ".pdf"
        MainPath = System.IO.Path.GetDirectoryName(myPrgFile)
        sPdfOutFile = System.IO.Path.Combine(MainPath, sPdfOutFile)
        Try
            ' Any existing PDF is deleted before saving. If it is locked, the exception is shown
            ' with its stack trace and nothing is opened.
            If System.IO.File.Exists(sPdfOutFile) Then System.IO.File.Delete(sPdfOutFile)
            Doc.Save(sPdfOutFile)
            Doc.Close()
            ShellOpen(sPdfOutFile)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, myCfg.SoftwareName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Dispose runs outside the Try, so it happens whether or not the save succeeded.
        Doc.Dispose()
    End Sub

    ''' <summary>
    ''' Sets the trw2 context menu, which also serves as the Edit menu, for the selected node. A
    ''' non-empty trw2.Tag shows New/Delete and allows Copy only below the root. Otherwise Copy,
    ''' Send and Receive depend on structd rows for the node's id.
    ''' </summary>
    Private Sub TRW2_SetMenu1()
        'menu con le info per il nodo attivo (diverso dal root)
        If IsNothing(trw2.SelectedNode) Then Exit Sub
        mnuEdit.DropDown = cmnuTRW2
        'visualizzo le voci aggiungi se la prog structure lo prevede
        'se aggiungo un item e non il root è abilitato il taglia e copia
        If trw2.Tag <> "" Then
            cmnuTrw2New.Visible = True
            cmnuTrw2Del.Visible = True
            cmnuNewSep.Visible = True
            cmnuTrw2Copy.Enabled = Not IsNothing(trw2.SelectedNode.Parent)
            cmnuTrw2Send.Enabled = False
            cmnuTrw2Rec.Enabled = False
            cmnuTrw2Reset.Enabled = False
        Else
            cmnuTrw2New.Visible = False
            cmnuTrw2Del.Visible = False
            cmnuNewSep.Visible = False
            cmnuTrw2Copy.Enabled = False
            cmnuTrw2Send.Enabled = False
            cmnuTrw2Rec.Enabled = False
            'recupero l'id prg
            Try
                Dim idp As String
                ' The id is read from the node Tag after "id:". A missing or non-numeric id gives
                ' 0.
                idp = Val(GetParameter(trw2.SelectedNode.Tag, "id:")).ToString
                '
                Dim cmd As New OleDbCommand("SELECT * from structd WHERE copia<>0 AND idp=" & idp, myCN)
                Dim dr As OleDbDataReader
                dr = cmd.ExecuteReader
                cmnuTrw2Copy.Enabled = dr.HasRows
                dr.Close()
                cmd.Dispose()
                '
                cmd = New OleDbCommand("SELECT * from structd WHERE rip<>0 AND idp=" & idp, myCN)
                dr = cmd.ExecuteReader
                cmnuTrw2Send.Enabled = (dr.HasRows And myComm.IsRunning)
                cmnuTrw2Rec.Enabled = (dr.HasRows And myComm.IsRunning)
                dr.Close()
                cmd.Dispose()
            Catch ex As Exception
            End Try
            cmnuTrw2Reset.Enabled = True
        End If
        ' Paste needs Copy enabled and a tag already stored in sNodeTagToCopy.
        cmnuTrw2Paste.Enabled = cmnuTrw2Copy.Enabled And sNodeTagToCopy <> ""
    End Sub
    ''' <summary>
    ''' Hides the add items, disables Copy, Paste and Reset, and clears sNodeTagToCopy, so any
    ''' pending copy is dropped.
    ''' </summary>
    Private Sub TRW2_SetMenu2()
        'abilita il copia incolla se e solo se ci sono op

        cmnuTrw2New.Visible = False
        cmnuTrw2Del.Visible = False
        cmnuNewSep.Visible = False
        'selezionando grd rimangono abilitati taglia copia e pasta. questa proc li disabilita
        cmnuTrw2Copy.Enabled = False
        cmnuTrw2Paste.Enabled = False
        cmnuTrw2Reset.Enabled = False
        sNodeTagToCopy = ""
    End Sub
    ''' <summary>
    ''' Runs whenever the grid gains focus, switching the Edit menu to the grid menu and resetting
    ''' the tree menu.
    ''' </summary>
    Private Sub GRD_SetMenu(sender As Object, e As EventArgs) Handles grd.GotFocus
        'setto i context menu delle varie grid
        mnuEdit.DropDown = cmnuGRD
        grd.ContextMenuStrip = cmnuGRD
        TRW2_SetMenu2()
    End Sub
#End Region
#Region "ip"
    ''' <summary>
    ''' Takes "host[:port]" and returns "address:port", using port 80 when none is given or the
    ''' given one is out of range. It returns an empty string after showing a message when the host
    ''' cannot be resolved.
    ''' </summary>
    Private Function ResolveIP(sIP As String) As String
        'risolve un indirizzo name server in adress ip
        Dim sFoto As String
        Dim nPort As Integer = 80
        'gestione della porta (o in input o di default la 80)
        'cerco la porta a partire da destra
        For i As Integer = sIP.Length - 1 To 2 Step -1
            If Mid(sIP, i, 1) = ":" Then
                'ho trovato il :porta?
                nPort = Val(Mid(sIP, i + 1))
                'resetto sIP senza porta
                sIP = Strings.Left(sIP, i - 1)
                Exit For
            End If
        Next
        If nPort < 0 Or nPort > 65327 Then
            'porta custom non valida (lascio quella standard)
            nPort = 80
        End If
        'controllo kste ip address e se non è valido cerco l'indirizzo ip
        Dim m_addressCheck As System.Net.IPAddress = Nothing
        ' Text that already parses as an address is kept as it is.
        If System.Net.IPAddress.TryParse(sIP, m_addressCheck) Then
            'è un'address
            sFoto = sIP & ":" & nPort.ToString
        Else
            'è un name server
            Try
                ' The first address returned by DNS is used, whatever its family.
                sIP = System.Net.Dns.GetHostEntry(sIP).AddressList(0).ToString()
                sFoto = sIP & ":" & nPort.ToString
            Catch ex As Exception
                ' Callers must handle the empty result.
                sFoto = ""
                MsgBox(ex.Message, MsgBoxStyle.Information, myCfg.SoftwareName)
            End Try
        End If
        Return sFoto
    End Function
#End Region
End Class
