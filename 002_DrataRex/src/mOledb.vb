' Keeps the application's .mdb databases and its WinForms captions in step with each other.
' Language texts flow from a numbered text file into the txt table, and from there into every
' table with lng-style id columns and into each existing per-panel <id>.mdb file. The caption
' routines save and restore Text through Tag, or replace four-digit ids with looked-up text across
' control trees. Further routines log an operator in, hand out new ids, clone records with their
' dependent rows, report where a record is still referenced before it is deleted, and delete it.
' The last groups turn a panel's status byte list into list-view and tool-strip displays, change
' lists, rule checks and byte blocks, using position and mask columns of pnl_map, tblcalc or a row
' the caller supplies; many routines share the cnMain connection while the others take a
' connection argument.
Imports System.Data.OleDb
Imports System.IO

Module mOledb


    ''' <summary>
    ''' Copies translated text into one table: each row whose sLng column holds a positive id gets
    ''' sTxt set from the txt row with that id. For sTbl obj, sTxt txt and sLng lng the statement is
    ''' UPDATE (obj LEFT JOIN txt ON obj.lng=txt.id) SET obj.txt=txt.txt WHERE obj.lng&gt;0. Because
    ''' of the LEFT JOIN, a positive id with no txt row writes Null, while rows with zero or
    ''' negative ids are left as they are. Table and column names go straight into the SQL text, so
    ''' they must be plain identifiers such as the schema scan in LanguageImport supplies.
    ''' </summary>
    Private Sub LanguageUpdateTable(sTxt As String, sLng As String, sTbl As String, cn As OleDbConnection)
        Dim sSQL As String
        sSQL = "UPDATE (" & sTbl & " LEFT JOIN txt ON " & sTbl & "." & sLng & "=txt.id) SET " & sTbl & "." & sTxt & "=txt.txt WHERE " & sTbl & "." & sLng & ">0"
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand(sSQL, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub


    ''' <summary>
    ''' Runs two independent stages chosen by the flags. The main stage reloads the txt table of cn
    ''' from the language file. The others stage copies txt values into every table of cn that has a
    ''' txt/lng or txt2/lng2 column pair, and into the struct and tbl tables of each panel's .mdb
    ''' file. Nothing happens at all when the language file is missing, even if only the others
    ''' stage was asked for.
    ''' </summary>
    Public Sub LanguageImport(cfg As mEnvironment.tCfg, cn As OleDbConnection, main As Boolean, others As Boolean)

        ' A language number of 0 is read as language 1.
        If cfg.SoftwareLanguage = 0 Then cfg.SoftwareLanguage = 1

        Dim sSQL As String
        ' The file name is the language number padded to two digits: 1 gives 01.txt, 12 gives
        ' 12.txt, and 123 keeps only its last two digits, giving 23.txt.
        Dim sPath As String = Path.Combine(cfg.DirCfg, Right("00" & cfg.SoftwareLanguage, 2) & ".txt")


        If IO.File.Exists(sPath) = False Then Exit Sub

        If main Then
            Dim rd As IO.TextReader
            ' The whole table is emptied first, so after this stage txt holds only the ids listed
            ' in the file.
            sSQL = "DELETE * FROM txt"
            Dim _cmd As New OleDbCommand(sSQL, cn)
            _cmd.ExecuteNonQuery()
            _cmd.Dispose()
            ' The file is read with the platform default encoding.
            rd = New StreamReader(sPath, Text.Encoding.Default)
            Do
                sSQL = rd.ReadLine
                ' A <br> in the file stands for a line break, and each single quote is doubled so
                ' the text can sit inside the quoted SQL literal built below.
                sSQL = Replace(sSQL, "<br>", vbCrLf)
                sSQL = Replace(sSQL, "'", "''")
                ' ReadLine gives Nothing at end of file, which ends the loop.
                If sSQL Is Nothing Then Exit Do
                ' Each line must start with a four-digit id, then one separator character, then
                ' the text: "0042 Open file" inserts id 42 with text "Open file". A line shorter
                ' than four characters or with a non-numeric prefix makes CLng throw, which stops
                ' the import after txt has already been emptied.
                sSQL = "INSERT INTO TXT (id, txt) VALUES (" & CStr(CLng(Left(sSQL, 4))) & ",'" & Mid(sSQL, 6) & "')"
                _cmd = New OleDbCommand(sSQL, cn)
                _cmd.ExecuteNonQuery()
                _cmd.Dispose()
            Loop
            rd.Close()
            rd.Dispose()
        End If

        If others = False Then Exit Sub

        Dim dtSch As DataTable
        ' Lists every table of the connection. In the OLE DB tables rowset, column 2 is the table
        ' name and column 3 the type, and keeping only type TABLE leaves out views and system
        ' tables.
        dtSch = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, Nothing})
        Dim server As New ArrayList

        For ix As Integer = 0 To dtSch.Rows.Count - 1
            If dtSch.Rows(ix).Item(3) = "TABLE" Then server.Add(dtSch.Rows(ix).Item(2))
        Next

        Dim server2 As ArrayList
        server2 = New ArrayList
        Dim curtbl As OleDbCommand
        Dim drTbl As OleDbDataReader
        Dim col As Object
        For ix As Integer = 0 To server.Count - 1
            curtbl = New OleDbCommand("SELECT * FROM " & server(ix).ToString, cn)
            ' The reader is opened only to get the column list through GetSchemaTable; its rows
            ' are never read.
            drTbl = curtbl.ExecuteReader(CommandBehavior.KeyInfo)
            dtSch = drTbl.GetSchemaTable()
            server2.Clear()
            For Each col In dtSch.Rows
                server2.Add(col!columnname.ToString)
            Next
            drTbl.Close()
            curtbl.Dispose()
            ' A table is updated only when it has both columns of a pair, so the txt table itself,
            ' which has no lng column, is skipped. IndexOf compares names case-sensitively, so a
            ' column spelled TXT would not match.
            If server2.IndexOf("txt") >= 0 And server2.IndexOf("lng") >= 0 Then
                LanguageUpdateTable("txt", "lng", server(ix), cn)
            End If
            If server2.IndexOf("txt2") >= 0 And server2.IndexOf("lng2") >= 0 Then
                LanguageUpdateTable("txt2", "lng2", server(ix), cn)
            End If

        Next
        server2.Clear()
        server.Clear()
        server = New ArrayList
        ' Every pnl row names a panel whose own database file may sit in the system folder.
        curtbl = New OleDbCommand("SELECT * FROM pnl", cn)
        drTbl = curtbl.ExecuteReader
        Do While drTbl.Read
            server.Add(drTbl!id)
        Loop
        drTbl.Close()
        curtbl.Dispose()
        For ix As Integer = 0 To server.Count - 1
            ' <appl-dir>\sys\%prg-name%.mdb
            sPath = Path.Combine(cfg.DirSys, server(ix).ToString & ".mdb")
            If IO.File.Exists(sPath) Then
                Dim _cn As New OleDbConnection
                OpenConnection(sPath, _cn)

                ' A temporary txt table is created in the panel file, filled from the main
                ' database through the bracketed external-path form, used for the three joins and
                ' then dropped. If a txt table already exists in the panel file, the CREATE TABLE
                ' fails. The source is the file named by cfg.PathDbMain, not cn, so the texts just
                ' loaded reach the panel files only when cn points at that same file.
                Dim _cmd As New OleDbCommand("CREATE TABLE txt (id INT, txt VARCHAR(255))", _cn)
                _cmd.ExecuteNonQuery()
                _cmd.CommandText = "INSERT INTO txt (id,txt) SELECT * FROM [" & cfg.PathDbMain & "].txt"
                _cmd.ExecuteNonQuery()

                ' Same join rule as LanguageUpdateTable: struct.txt and tbl.txt come from lng,
                ' tbl.grptxt comes from grp, and only positive ids are touched.
                _cmd.CommandText = "UPDATE (struct LEFT JOIN txt ON struct.lng=txt.id) SET struct.txt=txt.txt WHERE struct.lng>0"
                _cmd.ExecuteNonQuery()
                _cmd.CommandText = "UPDATE (tbl LEFT JOIN txt ON tbl.lng=txt.id) SET tbl.txt=txt.txt WHERE tbl.lng>0"
                _cmd.ExecuteNonQuery()
                _cmd.CommandText = "UPDATE (tbl LEFT JOIN txt ON tbl.grp=txt.id) SET tbl.grptxt=txt.txt WHERE tbl.grp>0"
                _cmd.ExecuteNonQuery()
                _cmd.CommandText = "DROP TABLE txt"
                _cmd.ExecuteNonQuery()

                _cmd.Dispose()
                EraseConnection(_cn, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Restores a menu item and, depth first, all its nested menu items from the Tag saved by
    ''' TXTonTAG_MenuItems. Drop-down entries of other types, such as separators, are skipped by the
    ''' exact type-name check.
    ''' </summary>
    Private Sub TAGonTXT_MenuItems(tsmi As Windows.Forms.ToolStripMenuItem)
        tsmi.Text = tsmi.Tag
        For Each mi As Object In tsmi.DropDownItems
            If mi.GetType().Name.ToLower = "toolstripmenuitem" Then
                mi.text = mi.Tag
                TAGonTXT_MenuItems(mi)
            End If
        Next
    End Sub



    ''' <summary>
    ''' Undoes TXTonTAG by writing each saved Tag back into Text on obj and on its direct child
    ''' controls of the listed types. Only one level of Controls is visited, so controls inside
    ''' panels, group boxes or tab pages keep their current text. Types are matched by their exact
    ''' class name in lower case, so a derived control class with another name is passed over, and
    ''' all access is late-bound through Object.
    ''' </summary>
    Public Sub TAGonTXT(obj As Object)
        Dim sTAG As String

        obj.Text = obj.tag

        For Each oCtrl As Object In obj.Controls
            sTAG = oCtrl.GetType().Name.ToLower
            Select Case sTAG
                Case "menustrip", "contextmenustrip"
                    For Each tsmi As Object In oCtrl.Items
                        TAGonTXT_MenuItems(tsmi)
                    Next
                Case "toolstrip", "statusstrip"
                    For Each tsi As Object In oCtrl.Items
                        ' Tool-strip and status-strip items also get their tooltip set from the
                        ' Tag, since TXTonTAG keeps only one string per item.
                        tsi.text = tsi.tag
                        tsi.tooltiptext = tsi.tag
                    Next
                Case "tabcontrol"
                    ' Only the tab captions are restored; controls on the pages are not visited.
                    For Each tp As Object In oCtrl.TabPages
                        tp.text = tp.tag
                    Next
                Case "label", "button", "checkbox", "radiobutton"
                    oCtrl.text = oCtrl.tag
                Case "listview"
                    For Each col As Object In oCtrl.columns
                        col.text = col.tag
                    Next
                Case "datagridview"
                    For Each col As Object In oCtrl.columns
                        col.text = col.tag
                    Next
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Saves the Text of a menu item and of all nested menu items into their Tag, recursing depth
    ''' first; non-menu entries in the drop-down are left alone.
    ''' </summary>
    Private Sub TXTonTAG_MenuItems(tsmi As Windows.Forms.ToolStripMenuItem)
        tsmi.Tag = tsmi.Text
        For Each mi As Object In tsmi.DropDownItems
            If mi.GetType().Name.ToLower = "toolstripmenuitem" Then
                mi.tag = mi.text
                TXTonTAG_MenuItems(mi)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Saves the current Text of obj and of its direct child controls of the listed types into
    ''' their Tag, so that TAGonTXT can put it back. It walks exactly the same controls as TAGonTXT,
    ''' one level deep.
    ''' </summary>
    Public Sub TXTonTAG(obj As Object)
        Dim sTAG As String

        obj.tag = obj.Text

        For Each oCtrl As Object In obj.Controls
            sTAG = oCtrl.GetType().Name.ToLower
            Select Case sTAG
                Case "menustrip", "contextmenustrip"
                    For Each tsmi As Object In oCtrl.Items
                        TXTonTAG_MenuItems(tsmi)
                    Next
                Case "toolstrip", "statusstrip"
                    For Each tsi As Object In oCtrl.Items
                        tsi.tag = tsi.text
                    Next
                Case "tabcontrol"
                    For Each tp As Object In oCtrl.TabPages
                        tp.tag = tp.text
                    Next
                Case "label", "button", "checkbox", "radiobutton"
                    oCtrl.tag = oCtrl.text
                Case "listview"
                    For Each col As Object In oCtrl.columns
                        col.tag = col.text
                    Next
                Case "datagridview"
                    For Each col As Object In oCtrl.columns
                        col.tag = col.text
                    Next
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Turns a caption into display text. When sId2 starts with four characters that IsNumeric
    ''' accepts, that number is looked up with GetTXT and a non-empty result wins. Otherwise the
    ''' same test runs on sId: a numeric prefix returns whatever GetTXT gives for it, while a
    ''' shorter or non-numeric sId comes back unchanged. So "0042 Open" is replaced by the text for
    ''' id 42, "OK" stays "OK", and an empty sId2 goes straight to sId.
    ''' </summary>
    Private Function GetSingleTxt(sId As String, cn As OleDb.OleDbConnection, Optional sId2 As String = "") As String
        Dim sRet As String = ""

        If Len(sId2) >= 4 Then
            sId2 = Left(sId2, 4)
            If IsNumeric(sId2) Then sRet = GetTXT(CLng(sId2), cn)
        End If
        If sRet.Length > 0 Then Return sRet

        sRet = sId
        If Len(sId) >= 4 Then
            sId = Left(sId, 4)
            If IsNumeric(sId) Then sRet = GetTXT(CLng(sId), cn)
        End If

        Return sRet
    End Function

    ''' <summary>
    ''' Translates a menu item with its Tag tried before its Text, so a numeric Tag decides the
    ''' caption whatever the Text holds now. It then recurses into nested menu items only.
    ''' </summary>
    Private Sub GetMenuItemsTxt(tsmi As ToolStripMenuItem, cn As OleDb.OleDbConnection)
        tsmi.Text = GetSingleTxt(tsmi.Text, cn, tsmi.Tag)
        For Each mi As Object In tsmi.DropDownItems
            If mi.GetType().Name.ToLower = "toolstripmenuitem" Then GetMenuItemsTxt(mi, cn)
        Next
    End Sub

    ''' <summary>
    ''' Translates obj and, depending on its type, its items, columns, group headers or child
    ''' controls, recursing through TabPages and Controls. On Error Resume Next makes any failing
    ''' late-bound access skip to the next statement, so an object lacking a property just keeps its
    ''' current text. A Tag of NOTXT keeps obj's own Text and ComboBox items as they are, but
    ''' children and tooltips are still translated.
    ''' </summary>
    Public Sub GetAllTXT(obj As Object, tt As ToolTip, cn As OleDbConnection)
        On Error Resume Next

        Dim sTAG As String = ""

        ' A Tag that cannot be read as a string leaves sTAG empty, and the error is cleared so it
        ' does not linger into later checks.
        sTAG = CStr(obj.tag)
        Err.Clear()


        If CStr(sTAG) <> "NOTXT" Then obj.text = GetSingleTxt(CStr(obj.text), cn)

        Dim tooltxt As String
        ' A tooltip is rewritten only when tt already holds one for obj.
        If Not IsNothing(tt) Then
            tooltxt = tt.GetToolTip(obj)
            If tooltxt <> "" Then
                tooltxt = GetSingleTxt(tooltxt, cn)
                tt.SetToolTip(obj, tooltxt)
            End If
        End If

        Err.Clear()
        Select Case obj.GetType().Name.ToLower
            ' Strip controls hold their entries in Items rather than Controls, so they are walked
            ' here and not by the Case Else recursion.
            Case "menustrip", "contextmenustrip"
                For Each tsmi As Object In obj.Items
                    GetMenuItemsTxt(tsmi, cn)
                Next
            Case "toolstrip"
                For Each tsi As Object In obj.Items
                    tsi.Text = GetSingleTxt(tsi.Text, cn)
                    tsi.tooltiptext = GetSingleTxt(tsi.tooltiptext, cn)
                    ' Entries of a drop-down button on a tool strip are menu items and go through
                    ' GetMenuItemsTxt, which also tries their Tag.
                    If tsi.GetType().Name.ToLower = "toolstripdropdownbutton" Then
                        For Each mi As Object In tsi.dropdownitems
                            GetMenuItemsTxt(mi, cn)
                        Next
                    End If
                Next
            ' Status-strip items have only their Text translated, not their tooltips.
            Case "statusstrip"
                For Each tsi As Object In obj.Items
                    tsi.Text = GetSingleTxt(tsi.Text, cn)
                Next
            Case "tabcontrol"
                ' Each tab page is itself passed through GetAllTXT, so its caption, tooltip and
                ' child controls are all covered.
                For Each tp As Object In obj.TabPages
                    GetAllTXT(tp, tt, cn)
                Next
            Case "listview"
                For Each col As Object In obj.columns
                    col.Text = GetSingleTxt(col.Text, cn)
                Next
                For Each gp As Object In obj.groups
                    gp.header = GetSingleTxt(gp.header, cn)
                Next
            Case "combobox"
                If sTAG <> "NOTXT" Then
                    ' Items are replaced in place by index, so each item must be usable as a
                    ' string.
                    For ix As Integer = 0 To obj.items.count - 1
                        obj.items(ix) = GetSingleTxt(obj.items(ix), cn)
                    Next
                End If
            ' A control whose type is named cgrd gets the same column-header treatment as a
            ' DataGridView.
            Case "datagridview", "cgrd"
                For Each col As Object In obj.columns
                    col.headerText = GetSingleTxt(col.headerText, cn)
                Next
            Case Else
                ' Every other type is treated as a container, and its child controls are processed
                ' in turn.
                For Each oCtrl As Object In obj.Controls
                    GetAllTXT(oCtrl, tt, cn)
                Next
        End Select

    End Sub


#Region "DATABASE CHECKS"
    ''' <summary>
    ''' Fills op.ID, op.LVL and op.IMG for the login in op.UID and op.PWD, with LVL -1 meaning the
    ''' login is refused. rubrica stores uid, pwd, lvl and img in the form produced by DB_Crypto, so
    ''' inputs are encoded before comparison and results are decoded after. The first query only
    ''' asks whether any row has level 2; while there is none, a fixed built-in UID/PWD pair is
    ''' accepted as level 2 with ID -1 and every other login is refused. A refused login leaves
    ''' op.ID and op.IMG as they were.
    ''' </summary>
    Public Sub CheckOper(ByRef op As mCfg.tOper, cn As OleDbConnection)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim sSQL As String

        sSQL = "SELECT * FROM rubrica WHERE lvl=?"
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@lvl", DB_Crypto(2))
        dr = cmd.ExecuteReader
        If dr.HasRows = False Then
            If op.UID = "123456" And op.PWD = "123456" Then
                op.ID = -1
                op.LVL = 2
                op.IMG = ""
            Else
                op.LVL = -1
            End If
        Else

            ' The first reader is closed before the same command gets new text and parameters.
            ' OleDb binds ? markers by position, so uid must be added before pwd; the @ names are
            ' only labels.
            dr.Close()
            sSQL = "SELECT * FROM rubrica WHERE del=0 AND uid=? AND pwd=?"
            cmd.CommandText = sSQL
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@uid", DB_Crypto(op.UID))
            cmd.Parameters.AddWithValue("@pwd", DB_Crypto(op.PWD))
            dr = cmd.ExecuteReader
            ' Rows with del other than 0 never match, so a flagged account cannot log in.
            If dr.HasRows = False Then
                op.LVL = -1
            Else
                dr.Read()
                op.ID = CLng(dr!id)
                op.LVL = -1
                ' A Null lvl keeps LVL at -1, so a matching row without a level still counts as
                ' refused.
                If IsDBNull(dr!lvl) = False Then op.LVL = CInt(DB_Decrypto(dr!lvl))
                op.IMG = ""
                If IsDBNull(dr!img) = False Then op.IMG = DB_Decrypto(dr!img)
            End If
        End If
        dr.Close()
        cmd.Dispose()
    End Sub

#End Region

#Region "CopyNewId"
    ''' <summary>
    ''' Returns one more than the largest fld value in tbl, or 1 when the table is empty, since MAX
    ''' then gives a single Null row. For ids 3, 7 and 9 it returns 10; gaps below the maximum are
    ''' never reused, unlike in GetFreeID.
    ''' </summary>
    Public Function GetNextField(fld As String, tbl As String, cn As OleDbConnection) As Long
        Dim sSQL As String
        sSQL = "SELECT Max(" & fld & ") FROM " & tbl
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand(sSQL, cn)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader
        GetNextField = 1
        If dr.HasRows Then
            dr.Read()
            If IsDBNull(dr.Item(0)) = False Then GetNextField = CLng(dr.Item(0) + 1)
        End If
        dr.Close()
        cmd.Dispose()
    End Function

    ''' <summary>
    ''' Returns the lowest id at or above iStart that tbl does not use, with iStart raised to 1 when
    ''' smaller. The ids are read in ascending order while ix counts up from iStart, and the first
    ''' id that differs from ix shows that ix is free. With iStart 1 and ids 1, 2, 4 it returns 3;
    ''' with ids 1, 2, 3 the loop runs out and ix, now 4, is returned.
    ''' </summary>
    Public Function GetFreeID(iStart As Int64, tbl As String, cn As OleDbConnection) As Int64
        Dim sSQL As String
        Dim ix As Integer

        If iStart < 1 Then iStart = 1

        sSQL = "SELECT id FROM " & tbl & " WHERE id>=" & iStart & " ORDER BY id"
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand(sSQL, cn)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader
        ' The result starts as Nothing, which for Int64 is 0. Every candidate is at least 1, so a
        ' 0 here means no gap was found, and ix, one past the last id, is used instead.
        GetFreeID = Nothing
        ix = iStart
        If dr.HasRows Then
            Do While dr.Read
                If ix <> dr.GetValue(0) Then
                    GetFreeID = ix
                    Exit Do
                End If
                ix = ix + 1
            Loop
        End If
        If GetFreeID = Nothing Then GetFreeID = ix
        dr.Close()
        cmd.Dispose()
    End Function

    ''' <summary>
    ''' Mirror of GetFreeID for negative ids: starting at iStart, lowered to -1 when higher, it
    ''' walks the ids downward and returns the first missing one. With ids -1, -2, -4 it returns -3;
    ''' with ids -1, -2 it also returns -3, after the loop ends.
    ''' </summary>
    Public Function GetFreeID_Negativo(iStart As Int64, tbl As String, cn As OleDbConnection) As Int64
        Dim sSQL As String
        Dim ix As Long


        If iStart > -1 Then iStart = -1

        sSQL = "SELECT id FROM " & tbl & " WHERE id<=" & iStart & " ORDER BY id desc"
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand(sSQL, cn)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader
        ' 0 serves as the not-found marker, which no result can equal because every candidate is
        ' at most -1.
        GetFreeID_Negativo = Nothing
        ix = iStart
        If dr.HasRows Then
            Do While dr.Read
                If ix <> dr.GetValue(0) Then
                    GetFreeID_Negativo = ix
                    Exit Do
                End If
                ix = ix - 1
            Loop
        End If
        If GetFreeID_Negativo = Nothing Then GetFreeID_Negativo = ix
        dr.Close()
        cmd.Dispose()
    End Function

    ''' <summary>
    ''' Clones txt row id under the lowest free id from 1 up and returns that new id. The column
    ''' list is read from the schema of SELECT *, and every column except id is copied, so added
    ''' columns are carried over without changes here. With a single txt column, and 5 free, the
    ''' statement becomes INSERT INTO txt (id,txt) SELECT 5,txt FROM txt WHERE id=12. If row id does
    ''' not exist, nothing is inserted, but the free id is still returned.
    ''' </summary>
    Public Function CopyTxt(id As Long) As Long
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM txt", cnMain)
        Dim dt As DataTable
        dt = cmd.ExecuteReader().GetSchemaTable
        Dim sFLD As String = ""
        For Each row As Object In dt.Rows
            If row!columnname.ToString.ToLower <> "id" Then
                sFLD = sFLD & "," & row!columnname.ToString
            End If
        Next
        cmd.Dispose()
        CopyTxt = GetFreeID(1, "txt", cnMain)
        cmd = New OleDbCommand("INSERT INTO txt (id" & sFLD & ") SELECT " & CopyTxt & sFLD & " FROM txt WHERE id=" & id, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Function

    ''' <summary>
    ''' Same cloning as CopyTxt, for the snd table.
    ''' </summary>
    Public Function CopyAudio(id As Long) As Long
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM snd", cnMain)
        Dim dt As DataTable
        dt = cmd.ExecuteReader().GetSchemaTable
        Dim sFLD As String = ""
        For Each row As Object In dt.Rows
            If row!columnname.ToString.ToLower <> "id" Then
                sFLD = sFLD & "," & row!columnname.ToString
            End If
        Next
        cmd.Dispose()
        CopyAudio = GetFreeID(1, "snd", cnMain)
        cmd = New OleDbCommand("INSERT INTO snd (id" & sFLD & ") SELECT " & CopyAudio & sFLD & " FROM snd WHERE id=" & id, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Function

    ''' <summary>
    ''' Same cloning as CopyTxt, for the img table.
    ''' </summary>
    Public Function CopyImg(id As Long) As Long
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM img", cnMain)
        Dim dt As DataTable
        dt = cmd.ExecuteReader().GetSchemaTable
        Dim sFLD As String = ""
        For Each row As Object In dt.Rows
            If row!columnname.ToString.ToLower <> "id" Then
                sFLD = sFLD & "," & row!columnname.ToString
            End If
        Next
        cmd.Dispose()
        CopyImg = GetFreeID(1, "img", cnMain)
        cmd = New OleDbCommand("INSERT INTO img (id" & sFLD & ") SELECT " & CopyImg & sFLD & " FROM img WHERE id=" & id, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Function

    ''' <summary>
    ''' Copies every row of sTbl that belongs to panel id, giving the copies pnl = idNew. The pnl
    ''' column is left out of the copied list because it is set explicitly, and id is left out so
    ''' the new rows get whatever id the table assigns rather than the source ids.
    ''' </summary>
    Private Sub CopyPnl_Table(sTbl As String, id As Long, idNew As Long)
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM " & sTbl, cnMain)
        Dim dt As DataTable
        dt = cmd.ExecuteReader().GetSchemaTable
        Dim sFLD As String = ""
        For Each row As Object In dt.Rows
            If row!columnname.ToString.ToLower <> "id" And row!columnname.ToString.ToLower <> "pnl" Then
                sFLD = sFLD & "," & row!columnname.ToString
            End If
        Next
        cmd.Dispose()
        sFLD = "INSERT INTO " & sTbl & " (pnl" & sFLD & ") SELECT " & idNew & sFLD & " FROM " & sTbl & " WHERE pnl=" & id
        cmd = New OleDbCommand(sFLD, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Duplicates panel id as idNew, or as MAX(id)+1 when idNew is 0 or less, and returns the id
    ''' used. The pnl row is copied first, then its rows in the four pnl_ child tables, then the
    ''' panel's .mdb and .prg files in the system folder.
    ''' </summary>
    Public Function CopyPnl(id As Long, idNew As Long, cfg As mEnvironment.tCfg) As Long
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM pnl", cnMain)
        Dim dt As DataTable
        dt = cmd.ExecuteReader().GetSchemaTable
        Dim sFLD As String = ""
        For Each row As Object In dt.Rows
            If row!columnname.ToString.ToLower <> "id" Then
                sFLD = sFLD & "," & row!columnname.ToString
            End If
        Next
        cmd.Dispose()
        If idNew <= 0 Then idNew = GetNextField("id", "pnl", cnMain)
        sFLD = "INSERT INTO pnl (id" & sFLD & ") SELECT " & idNew & sFLD & " FROM pnl WHERE id=" & id
        cmd = New OleDbCommand(sFLD, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        CopyPnl_Table("pnl_obj", id, idNew)
        CopyPnl_Table("pnl_map", id, idNew)
        CopyPnl_Table("pnl_sts", id, idNew)
        CopyPnl_Table("pnl_cmd", id, idNew)

        Dim sPath1 As String
        ' COPY DB FILE
        sPath1 = Path.Combine(cfg.DirSys, id & ".mdb")
        If IO.File.Exists(sPath1) Then
            Dim sPath2 As String
            sPath2 = Path.Combine(cfg.DirSys, idNew & ".mdb")
            ' An existing target .mdb is renamed aside, under a name built from the current time
            ' and idNew, rather than overwritten.
            If IO.File.Exists(sPath2) Then Rename(sPath2, DateTime.Now.ToString("yyyyMMdd HHmmss") & " " & idNew & ".mdb")
            IO.File.Copy(sPath1, sPath2)
        End If

        ' COPY prg FILE
        sPath1 = Path.Combine(cfg.DirSys, id & ".prg")
        If IO.File.Exists(sPath1) Then
            Dim sPath2 As String
            sPath2 = Path.Combine(cfg.DirSys, idNew & ".prg")
            ' An existing target .prg is simply deleted before the copy.
            If IO.File.Exists(sPath2) Then IO.File.Delete(sPath2)
            IO.File.Copy(sPath1, sPath2)

            Dim buf() As Byte
            buf = IO.File.ReadAllBytes(sPath2)
            ' The first byte of a .prg file carries its panel id, which GetPnlNameFromPrg and
            ' GetPnlNameAndPnlCodeFromPrg read back, so the copy is stamped with idNew. The
            ' Long-to-Byte conversion throws OverflowException when idNew is above 255.
            buf(0) = idNew
            IO.File.WriteAllBytes(sPath2, buf)
        End If
        Return idNew
    End Function


    ''' <summary>
    ''' Copies every row of sTbl whose obj text equals sObj, writing sObjNew into obj of the copies;
    ''' id and obj are left out of the copied columns. sObj is bound as a parameter, while sObjNew
    ''' is inlined as a quoted literal and so must contain no quote, which holds for the numeric
    ''' strings CopyObj passes.
    ''' </summary>
    Private Sub CopyObj_Table(sTbl As String, sObj As String, sObjNew As String)
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM " & sTbl, cnMain)
        Dim dt As DataTable
        dt = cmd.ExecuteReader().GetSchemaTable
        Dim sFLD As String = ""
        For Each row As Object In dt.Rows
            Select Case row!columnname.ToString.ToLower
                Case "id", "obj"
                    'non CONSIDERO
                Case Else
                    sFLD = sFLD & "," & row!columnname.ToString
            End Select
        Next
        cmd.Dispose()
        cmd = New OleDbCommand("INSERT INTO " & sTbl & " (obj" & sFLD & ") SELECT '" & sObjNew & "'" & sFLD & " FROM " & sTbl & " WHERE obj=?", cnMain)
        cmd.Parameters.AddWithValue("@obj", sObj)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Clones the obj row id together with its rows in obj_map, obj_sts, obj_sts_usr and obj_cmd,
    ''' and returns the new id, or 0 when no obj text is found for id. The new row's numeric id is
    ''' MAX(id)+1, and its obj text is that same number. Copying id 7 whose obj is "XY" while the
    ''' highest id is 40 gives id 41 with obj "41", and the child rows move from obj "XY" to obj
    ''' "41".
    ''' </summary>
    Public Function CopyObj(id As Long) As Long
        Dim sObj As String = GetFieldValue("SELECT obj FROM obj WHERE id=" & id, "obj", cnMain)
        If sObj = "" Then Return 0
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM obj", cnMain)
        Dim dt As DataTable
        Dim sFLD As String
        Dim sObjNew As String
        Dim sObjNewID As String

        dt = cmd.ExecuteReader().GetSchemaTable()
        sFLD = ""
        For Each row As Object In dt.Rows
            Select Case row!columnname.ToString.ToLower
                Case "id", "obj"
                    'non CONSIDERO
                Case Else
                    sFLD = sFLD & "," & row!columnname.ToString
            End Select
        Next
        cmd.Dispose()
        sObjNew = GetNextField("id", "obj", cnMain).ToString
        sObjNewID = sObjNew.ToString
        sFLD = "INSERT INTO obj (id, obj" & sFLD & ") SELECT " & sObjNewID & ",'" & sObjNewID & "'" & sFLD & " FROM obj WHERE id=" & id
        cmd = New OleDbCommand(sFLD, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        CopyObj_Table("obj_map", sObj, sObjNewID)
        CopyObj_Table("obj_sts", sObj, sObjNewID)
        CopyObj_Table("obj_sts_usr", sObj, sObjNewID)
        CopyObj_Table("obj_cmd", sObj, sObjNewID)
        Return CLng(sObjNew)
    End Function

    ''' <summary>
    ''' Copies every row of sTbl whose sty is id into rows with sty = idNew, leaving id and sty out
    ''' of the copied columns.
    ''' </summary>
    Private Sub CopySty_Table(sTbl As String, id As Long, idNew As Long)
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM " & sTbl, cnMain)
        Dim dt As DataTable
        dt = cmd.ExecuteReader().GetSchemaTable
        Dim sFLD As String = ""
        For Each row As Object In dt.Rows
            Select Case row!columnname.ToString.ToLower
                Case "id", "sty"
                    'non CONSIDERO
                Case Else
                    sFLD = sFLD & "," & row!columnname.ToString
            End Select
        Next
        cmd.Dispose()
        cmd = New OleDbCommand("INSERT INTO " & sTbl & " (sty" & sFLD & ") SELECT " & idNew.ToString & sFLD & " FROM " & sTbl & " WHERE sty=" & id.ToString, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Clones style id in obj_sty under MAX(id)+1, then copies its obj_sty_sts rows to the new
    ''' style, and returns the new id.
    ''' </summary>
    Public Function CopySty(id As Long) As Long
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM obj_sty", cnMain)
        Dim dt As DataTable
        dt = cmd.ExecuteReader().GetSchemaTable
        Dim sFLD As String = ""
        For Each row As Object In dt.Rows
            Select Case row!columnname.ToString.ToLower
                Case "id"
                    'non CONSIDERO
                Case Else
                    sFLD = sFLD & "," & row!columnname.ToString
            End Select
        Next
        cmd.Dispose()
        Dim idNew As String = GetNextField("id", "obj_sty", cnMain).ToString
        sFLD = "INSERT INTO obj_sty (id" & sFLD & ") SELECT " & idNew.ToString & sFLD & " FROM obj_sty WHERE id=" & id
        cmd = New OleDbCommand(sFLD, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        CopySty_Table("obj_sty_sts", id, CLng(idNew))
        Return CLng(idNew)
    End Function


    ''' <summary>
    ''' Copies a row of tbl and its direct children, those whose idp is id, and returns the new
    ''' parent id. The parent copy takes the lowest free id from 1 up and gets idp 0, so it becomes
    ''' a top-level row; each child copy takes MAX(id)+1 at the moment it is written and points to
    ''' the new parent. Copying id 5 with children 8 and 9, when 3 is free and 9 is the maximum,
    ''' gives parent 3 and children 10 and 11 with idp 3. Grandchildren are not copied.
    ''' </summary>
    Public Function CopyTbl(id As Long, cn As OleDbConnection) As Long
        Dim cmd As OleDbCommand, dr As OleDbDataReader
        Dim cmdIns As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM tbl", cn)
        Dim dt As DataTable
        dt = cmd.ExecuteReader.GetSchemaTable
        Dim sFLD As String = ""
        Dim newRecId As Long, newRecIdp As Long
        Dim sSQL As String

        For Each row As Object In dt.Rows
            Select Case row!columnname.ToString.ToLower
                Case "id", "idp"
                    'non CONSIDERO
                Case Else
                    sFLD = sFLD & "," & row!columnname.ToString
            End Select
        Next
        cmd.Dispose()

        newRecIdp = GetFreeID(0, "tbl", cn)
        sSQL = "INSERT INTO tbl (id, idp" & sFLD & ") SELECT " & newRecIdp.ToString & ",0" & sFLD & " FROM tbl WHERE id=" & id
        cmd = New OleDbCommand(sSQL, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        ' The child copies have idp equal to the new parent id, so they never match this idp
        ' filter, and the loop sees only the original children.
        cmd = New OleDbCommand("SELECT * FROM tbl WHERE idp=" & id.ToString, cn)
        dr = cmd.ExecuteReader
        Do While dr.Read
            newRecId = GetNextField("id", "tbl", cn)
            sSQL = "INSERT INTO tbl (id, idp" & sFLD & ") SELECT " & newRecId.ToString & "," & newRecIdp.ToString & sFLD & " FROM tbl WHERE id=" & dr!id.ToString
            cmdIns = New OleDbCommand(sSQL, cn)
            cmdIns.ExecuteNonQuery()
            cmdIns.Dispose()
        Loop
        dr.Close()
        cmd.Dispose()
        Return newRecIdp
    End Function
#End Region

#Region "CHECK IF DELETED"
    ''' <summary>
    ''' Returns True when sTbl in the main database has a row with this id whose del column is 1,
    ''' and False when the row is missing or has another del value.
    ''' </summary>
    Public Function CheckIfIsToDelete(id As Long, sTbl As String) As Boolean
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM " & sTbl & " WHERE del=1 AND id=" & id, cnMain)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader()
        CheckIfIsToDelete = dr.HasRows
        dr.Close()
        cmd.Dispose()
    End Function

#End Region

#Region "DELETE FROM EDIT"
    ''' <summary>
    ''' Returns obj when obj is still referenced for panel pnl, otherwise an empty string. The main
    ''' database's pnl_map, pnl_sts and pnl_cmd are checked first, then, when the panel's own .mdb
    ''' file exists, its struct and tbl tables. It returns after each check that finds a reference,
    ''' except that the two tbl checks both run. A hit in struct.objr returns the panel number
    ''' instead of obj, and a missing panel file ends the search with an empty string.
    ''' </summary>
    Public Function CheckIfPnlObjIsUsed(obj As String, pnl As Integer) As String
        CheckIfPnlObjIsUsed = ""

        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        cmd = New OleDbCommand("SELECT * FROM pnl_map WHERE obj=? AND pnl=" & pnl.ToString, cnMain)
        cmd.Parameters.AddWithValue("@obj", obj)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then CheckIfPnlObjIsUsed = obj
        dr.Close()
        cmd.Dispose()

        If CheckIfPnlObjIsUsed <> "" Then
            Return CheckIfPnlObjIsUsed
        End If


        cmd = New OleDbCommand("SELECT * FROM pnl_sts WHERE obj=? AND pnl=" & pnl.ToString, cnMain)
        cmd.Parameters.AddWithValue("@obj", obj)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then CheckIfPnlObjIsUsed = obj
        dr.Close()
        cmd.Dispose()

        If CheckIfPnlObjIsUsed <> "" Then
            Return CheckIfPnlObjIsUsed
        End If

        cmd = New OleDbCommand("SELECT * FROM pnl_cmd WHERE obj=? AND pnl=" & pnl.ToString, cnMain)
        cmd.Parameters.AddWithValue("@obj", obj)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then CheckIfPnlObjIsUsed = obj
        dr.Close()
        cmd.Dispose()


        If CheckIfPnlObjIsUsed <> "" Then
            Return CheckIfPnlObjIsUsed
        End If

        Dim sPath As String
        sPath = Path.Combine(mEnvironment.myCfg.DirSys, pnl.ToString & ".mdb")
        If IO.File.Exists(sPath) = False Then Return ""
        Dim cn As OleDbConnection
        OpenConnection(sPath, cn)
        cmd = New OleDbCommand("SELECT * FROM struct WHERE obj=?", cn)
        cmd.Parameters.AddWithValue("@obj", obj)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then CheckIfPnlObjIsUsed = obj
        dr.Close()
        cmd.Dispose()

        If CheckIfPnlObjIsUsed <> "" Then
            Return CheckIfPnlObjIsUsed
        End If

        cmd = New OleDbCommand("SELECT * FROM struct WHERE objr=?", cn)
        cmd.Parameters.AddWithValue("@obj", obj)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then CheckIfPnlObjIsUsed = pnl.ToString
        dr.Close()
        cmd.Dispose()

        If CheckIfPnlObjIsUsed <> "" Then
            Return CheckIfPnlObjIsUsed
        End If

        ' The objrip check and the del=0 check on tbl both run before the result is returned; rows
        ' of tbl with del other than 0 do not count in the second check.
        cmd = New OleDbCommand("SELECT * FROM tbl WHERE objrip=?", cn)
        cmd.Parameters.AddWithValue("@obj", obj)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then CheckIfPnlObjIsUsed = obj
        dr.Close()
        cmd.Dispose()

        cmd = New OleDbCommand("SELECT * FROM tbl WHERE del=0 AND obj=?", cn)
        cmd.Parameters.AddWithValue("@obj", obj)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then CheckIfPnlObjIsUsed = obj
        dr.Close()
        cmd.Dispose()


        EraseConnection(cn, False)
        Return CheckIfPnlObjIsUsed
    End Function

    ''' <summary>
    ''' Returns an empty string when obj is unused, otherwise a message fragment listing where it is
    ''' used, one name per line, each indented by three spaces. Styles in obj_sty come first; when
    ''' any exist, only they are reported, with the style prefix. Only when no style uses obj are
    ''' the names of panels listing it in pnl_obj collected, with the panel prefix. Two styles named
    ''' A and B give the style prefix, then CRLF, three spaces and A, then CRLF, three spaces and B.
    ''' </summary>
    Public Function CheckIfObjIsUsed(obj As String) As String
        CheckIfObjIsUsed = ""
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT txt FROM obj_sty WHERE obj=?", cnMain)
        cmd.Parameters.AddWithValue("@obj", obj)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            Do While dr.Read
                'NON DEVE ESSERE ELIMINATO se ci sono stili per l'utente
                CheckIfObjIsUsed = CheckIfObjIsUsed & vbCrLf & "   " & dr.Item("txt")
            Loop
        End If
        If CheckIfObjIsUsed <> "" Then CheckIfObjIsUsed = " dei seguenti stili per l'utente:" & CheckIfObjIsUsed
        dr.Close()
        cmd.Dispose()
        If CheckIfObjIsUsed <> "" Then
            Return CheckIfObjIsUsed
        End If
        cmd = New OleDbCommand("SELECT txt FROM (pnl_obj INNER JOIN pnl ON pnl_obj.pnl=pnl.id) WHERE obj=?", cnMain)
        cmd.Parameters.AddWithValue("@obj", obj)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            Do While dr.Read
                CheckIfObjIsUsed = CheckIfObjIsUsed & vbCrLf & "   " & dr.Item("txt")
            Loop
        End If
        dr.Close()
        cmd.Dispose()
        If CheckIfObjIsUsed <> "" Then CheckIfObjIsUsed = " delle seguenti centrali:" & CheckIfObjIsUsed
    End Function

    ''' <summary>
    ''' Lists the names of panels whose pnl_map rows use map id, one per line with three leading
    ''' spaces. An empty string means none, and no prefix is added.
    ''' </summary>
    Public Function CheckIfObjMapIsUsed(id As Long) As String
        CheckIfObjMapIsUsed = ""
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT txt FROM (pnl_map INNER JOIN pnl ON pnl_map.pnl=pnl.id) WHERE map=" & id.ToString, cnMain)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            Do While dr.Read
                CheckIfObjMapIsUsed = CheckIfObjMapIsUsed & vbCrLf & "   " & dr.Item("txt")
            Loop
        End If
        dr.Close()
        cmd.Dispose()
    End Function

    ''' <summary>
    ''' Checks state id against user states first: every obj_sts_usr row is scanned, and it matches
    ''' when its details text contains the id in square brackets. For id 12, details "[3][12]"
    ''' matches while "[123]" does not, since the brackets bound the number. Matches are listed as
    ''' "txt (obj)" with the user-state prefix and returned. Only if there are none are the panels
    ''' whose pnl_sts rows use the state listed, with the panel prefix.
    ''' </summary>
    Public Function CheckIfObjStsIsUsed(id As Long) As String
        CheckIfObjStsIsUsed = ""
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT txt, obj, details FROM obj_sts_usr", cnMain)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            Do While dr.Read
                If IsDBNull(dr!details) = False Then
                    If dr!details <> "" Then
                        If InStr(CStr(dr!details), "[" & id.ToString & "]", CompareMethod.Text) > 0 Then
                            CheckIfObjStsIsUsed = CheckIfObjStsIsUsed & vbCrLf & "   " & dr.Item("txt") & " (" & dr.Item("obj") & ")"
                        End If
                    End If
                End If
            Loop
        End If
        dr.Close()
        cmd.Dispose()
        If CheckIfObjStsIsUsed <> "" Then
            CheckIfObjStsIsUsed = " dei seguenti stati per l'utente:" & CheckIfObjStsIsUsed
            Return CheckIfObjStsIsUsed
        End If
        cmd = New OleDbCommand("SELECT txt FROM (pnl_sts INNER JOIN pnl ON pnl_sts.pnl=pnl.id) WHERE sts=" & id.ToString, cnMain)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            Do While dr.Read
                CheckIfObjStsIsUsed = CheckIfObjStsIsUsed & vbCrLf & "   " & dr.Item("txt")
            Loop
        End If
        dr.Close()
        cmd.Dispose()
        If CheckIfObjStsIsUsed <> "" Then CheckIfObjStsIsUsed = " delle seguenti centrali:" & CheckIfObjStsIsUsed
    End Function

    ''' <summary>
    ''' Lists the names of styles (obj_sty.txt, read through the alias stile) that have an
    ''' obj_sty_sts row with stsusr equal to id, one per line with three leading spaces. An empty
    ''' string means unused.
    ''' </summary>
    Public Function CheckIfObjStsUsrIsUsed(id As Long) As String
        CheckIfObjStsUsrIsUsed = ""
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT obj_sty_sts.txt, obj_sty.txt AS stile FROM (obj_sty_sts INNER JOIN obj_sty ON obj_sty_sts.sty=obj_sty.id) WHERE stsusr=" & id.ToString, cnMain)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            Do While dr.Read
                CheckIfObjStsUsrIsUsed = CheckIfObjStsUsrIsUsed & vbCrLf & "   " & dr.Item("stile")
            Loop
        End If
        dr.Close()
        cmd.Dispose()
    End Function

    ''' <summary>
    ''' Lists the names of panels whose pnl_cmd rows use command id, one per line with three leading
    ''' spaces. An empty string means unused.
    ''' </summary>
    Public Function CheckIfObjCmdIsUsed(id As Long) As String
        CheckIfObjCmdIsUsed = ""
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT txt FROM (pnl_cmd INNER JOIN pnl ON pnl_cmd.pnl=pnl.id) WHERE cmd=" & id.ToString, cnMain)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            Do While dr.Read
                CheckIfObjCmdIsUsed = CheckIfObjCmdIsUsed & vbCrLf & "   " & dr.Item("txt")
            Loop
        End If
        dr.Close()
        cmd.Dispose()
    End Function

    ''' <summary>
    ''' Builds a message saying where text id is used, or returns an empty string. The main database
    ''' is checked in eol, obj (lng or lng1), obj_cmd, obj_sts and obj_sty, and the table names
    ''' found form a comma list. Then the .mdb file of each panel, taken in ord order from the
    ''' folder holding the main database, is checked in struct and then tbl, and the panel's txt is
    ''' added when either uses the id. Found in obj, obj_sts and panel P1, the result names tables
    ''' [obj, obj_sts] and panels [P1] in one line ending in CRLF.
    ''' </summary>
    Public Function CheckIfTxtIsUsed(id As Long) As String
        CheckIfTxtIsUsed = ""
        Dim sTBL As String = ""
        Dim cmd As OleDbCommand
        Dim drMain As OleDbDataReader
        Dim sResMain As String = ""
        Dim sResExt As String = ""
        cmd = New OleDbCommand("SELECT lng FROM eol WHERE lng=" & id.ToString, cnMain)
        drMain = cmd.ExecuteReader()
        If drMain.HasRows Then sResMain = sResMain & "eol, "
        drMain.Close()
        cmd.Dispose()

        cmd = New OleDbCommand("SELECT lng, lng1 FROM obj WHERE lng=" & id.ToString & " OR lng1=" & id.ToString, cnMain)
        drMain = cmd.ExecuteReader()
        If drMain.HasRows Then sResMain = sResMain & "obj, "
        drMain.Close()
        cmd.Dispose()

        cmd = New OleDbCommand("SELECT lng FROM obj_cmd WHERE lng=" & id.ToString, cnMain)
        drMain = cmd.ExecuteReader()
        If drMain.HasRows Then sResMain = sResMain & "obj_cmd, "
        drMain.Close()
        cmd.Dispose()

        cmd = New OleDbCommand("SELECT lng FROM obj_sts WHERE lng=" & id.ToString, cnMain)
        drMain = cmd.ExecuteReader()
        If drMain.HasRows Then sResMain = sResMain & "obj_sts, "
        drMain.Close()
        cmd.Dispose()

        cmd = New OleDbCommand("SELECT lng FROM obj_sty WHERE lng=" & id.ToString, cnMain)
        drMain = cmd.ExecuteReader()
        If drMain.HasRows Then sResMain = sResMain & "obj_sty, "
        drMain.Close()
        cmd.Dispose()

        ' Drops the trailing ", " left by the last appended name.
        If sResMain <> "" Then sTBL = Left(sResMain, Len(sResMain) - 2)

        sResMain = ""


        cmd = New OleDbCommand("SELECT * FROM pnl order by ord", cnMain)
        drMain = cmd.ExecuteReader()
        If drMain.HasRows Then

            Dim sPath As String = ""
            Dim cnExt As OleDbConnection
            Dim cmdExt As OleDbCommand
            Dim drExt As OleDbDataReader

            Do While drMain.Read
                ' The folder comes from cnMain.DataSource, the main database file, not from the
                ' configured system folder used elsewhere.
                sPath = System.IO.Directory.GetParent(cnMain.DataSource).ToString
                sPath = Path.Combine(sPath, drMain!id.ToString & ".mdb")
                If File.Exists(sPath) Then
                    OpenConnection(sPath, cnExt)
                    cmdExt = New OleDbCommand("SELECT lng FROM struct WHERE lng=" & id.ToString, cnExt)
                    drExt = cmdExt.ExecuteReader()
                    ' struct is checked first, and tbl is queried only when struct has no match,
                    ' so each panel is listed at most once.
                    If drExt.HasRows Then
                        sResExt = sResExt & drMain!txt & ", "
                        drExt.Close()
                        cmdExt.Dispose()
                    Else
                        drExt.Close()
                        cmdExt.Dispose()
                        cmdExt = New OleDbCommand("SELECT lng FROM tbl WHERE lng=" & id.ToString, cnExt)
                        drExt = cmdExt.ExecuteReader()
                        If drExt.HasRows Then sResExt = sResExt & drMain!txt & ", "
                    End If
                    drExt.Close()
                    cmdExt.Dispose()
                    EraseConnection(cnExt, False)
                End If
            Loop
        End If
        drMain.Close()
        cmd.Dispose()

        ' The three message forms cover tables only, panels only, or both; the trailing ", " of
        ' the panel list is cut the same way as in the table list.
        If sResExt = "" And sTBL = "" Then
            Return sTBL
        End If
        If sResExt = "" Then
            sTBL = "l'elemento è utilizzato nelle tabelle [" & sTBL & "]" & vbCrLf
        ElseIf sTBL = "" Then
            sTBL = "l'elemento è utilizzato nelle centrali [" & Left(sResExt, Len(sResExt) - 2) & "]" & vbCrLf
        Else
            sTBL = "l'elemento è utilizzato nelle tabelle [" & sTBL & "] e nelle centrali [" & Left(sResExt, Len(sResExt) - 2) & "]" & vbCrLf
        End If
        Return sTBL
    End Function

    Public Function CheckIfImgIsUsed(id As Long) As String
        CheckIfImgIsUsed = ""
    End Function


    ''' <summary>
    ''' Removes panel id: its rows in pnl_obj, pnl_map, pnl_sts and pnl_cmd first, then the pnl row,
    ''' then &lt;id&gt;.mdb in sDir. Child rows go before the parent row, so a failure part way
    ''' leaves the pnl row in place rather than orphaned child rows. A &lt;id&gt;.prg file, which
    ''' CopyPnl also creates, is not touched here.
    ''' </summary>
    Public Sub DeletePnl(id As Long, sDir As String)
        Dim cmd As OleDbCommand
        Dim sSQL As String
        sSQL = "DELETE * FROM pnl_obj WHERE pnl=" & id
        cmd = New OleDbCommand(sSQL, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        sSQL = "DELETE * FROM pnl_map WHERE pnl=" & id
        cmd = New OleDbCommand(sSQL, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        sSQL = "DELETE * FROM pnl_sts WHERE pnl=" & id
        cmd = New OleDbCommand(sSQL, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        sSQL = "DELETE * FROM pnl_cmd WHERE pnl=" & id
        cmd = New OleDbCommand(sSQL, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        sSQL = "DELETE * FROM pnl WHERE id=" & id
        cmd = New OleDbCommand(sSQL, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Dim sPath As String
        sPath = Path.Combine(sDir, id & ".mdb")
        If IO.File.Exists(sPath) Then IO.File.Delete(sPath)
    End Sub


    ''' <summary>
    ''' Detaches object obj from panel id by deleting its rows in the four pnl_ link tables; the
    ''' panel's own .mdb file is left unchanged.
    ''' </summary>
    Public Sub DeletePnlObj(id As Long, obj As String)
        Dim cmd As OleDbCommand

        cmd = New OleDbCommand("DELETE * FROM pnl_obj WHERE pnl=" & id & " AND obj=?", cnMain)
        cmd.Parameters.AddWithValue("@obj", obj)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        cmd = New OleDbCommand("DELETE * FROM pnl_map WHERE pnl=" & id & " AND obj=?", cnMain)
        cmd.Parameters.AddWithValue("@obj", obj)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        cmd = New OleDbCommand("DELETE * FROM pnl_sts WHERE pnl=" & id & " AND obj=?", cnMain)
        cmd.Parameters.AddWithValue("@obj", obj)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        cmd = New OleDbCommand("DELETE * FROM pnl_cmd WHERE pnl=" & id & " AND obj=?", cnMain)
        cmd.Parameters.AddWithValue("@obj", obj)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Deletes the state rows of style id before the style row itself.
    ''' </summary>
    Public Sub DeleteSty(id As Long)
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("DELETE * FROM obj_sty_sts WHERE sty=" & id.ToString, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        cmd = New OleDbCommand("DELETE * FROM obj_sty WHERE id=" & id.ToString, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Deletes object id together with everything keyed by its obj text: rows in obj_map, obj_sts,
    ''' obj_sts_usr and obj_cmd, every style of that object through DeleteSty, and finally the obj
    ''' row. When no obj text is found for id, nothing is deleted.
    ''' </summary>
    Public Sub DeleteObj(id As Long)
        Dim sObj As String
        sObj = GetFieldValue("SELECT obj FROM obj WHERE id=" & id.ToString, "obj", cnMain)
        If sObj = "" Then Exit Sub

        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("DELETE * FROM obj_map WHERE obj=?", cnMain)
        cmd.Parameters.AddWithValue("@obj", sObj)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        cmd = New OleDbCommand("DELETE * FROM obj_sts WHERE obj=?", cnMain)
        cmd.Parameters.AddWithValue("@obj", sObj)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        cmd = New OleDbCommand("DELETE * FROM obj_sts_usr WHERE obj=?", cnMain)
        cmd.Parameters.AddWithValue("@obj", sObj)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        cmd = New OleDbCommand("DELETE * FROM obj_cmd WHERE obj=?", cnMain)
        cmd.Parameters.AddWithValue("@obj", sObj)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        cmd = New OleDbCommand("SELECT id FROM obj_sty WHERE obj=?", cnMain)
        cmd.Parameters.AddWithValue("@obj", sObj)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader()
        Do While dr.Read
            DeleteSty(CLng(dr!id))
        Loop
        dr.Close()
        cmd.Dispose()


        cmd = New OleDbCommand("DELETE * FROM obj WHERE id=" & id, cnMain)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    Public Sub DeleteRecord(id As Long, sTBL As String, cn As OleDbConnection)
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("DELETE * FROM " & sTBL & " WHERE id=" & id, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Deletes the rows whose idp is idP. An idP of 0 is refused, because top-level rows, such as
    ''' the copies CopyTbl makes, carry idp 0 and would all be deleted.
    ''' </summary>
    Public Sub DeleteChildrenRecord(idP As Long, sTBL As String, cn As OleDbConnection)
        If idP = 0 Then Exit Sub
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("DELETE * FROM " & sTBL & " WHERE idp=" & idP, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub


#End Region

#Region "RETRIEVE NAMES"
    ''' <summary>
    ''' Returns the first byte of the file, the same byte that GetPnlNameFromPrg uses as a pnl id
    ''' and that CopyPnl overwrites. A missing file gives 0.
    ''' </summary>
    Public Function GetPnlModelFromPrg(sPath As String) As Integer
        Dim model As Integer = 0
        If File.Exists(sPath) Then model = File.ReadAllBytes(sPath)(0)
        Return model
    End Function

    ''' <summary>
    ''' Reads the whole .prg file and uses its first byte as a pnl id to return that panel's txt. It
    ''' returns an empty string when the file or the row is missing.
    ''' </summary>
    Public Function GetPnlNameFromPrg(sPath As String, cn As OleDbConnection) As String
        Dim txt As String = ""
        If File.Exists(sPath) = False Then Return txt

        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim buf() As Byte
        Try
            buf = File.ReadAllBytes(sPath)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd = New OleDbCommand("SELECT txt FROM pnl WHERE id=" & buf(0), cn)
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            txt = dr!txt
            dr.Close()
        End If
        cmd.Dispose()
        Return txt
    End Function

    ''' <summary>
    ''' Returns the panel's txt followed by a code in square brackets, both found through the first
    ''' byte of the file as pnl id. The pnl column sb_03 gives the offset of three bytes in the
    ''' file, and each byte contributes its low nibble, then its high nibble, as decimal numbers.
    ''' Bytes 52, 07, 39 in hex give "257093", and a nibble above 9 adds two digits, so 0A gives
    ''' "100". A missing file or row gives an empty string.
    ''' </summary>
    Public Function GetPnlNameAndPnlCodeFromPrg(sPath As String, cn As OleDbConnection) As String
        If File.Exists(sPath) = False Then Return ""

        Dim buf() As Byte
        buf = File.ReadAllBytes(sPath)
        Dim txt As String = ""
        Try
            Dim cmd As OleDbCommand
            Dim dr As OleDbDataReader
            Dim pos As Int64
            cmd = New OleDbCommand("SELECT txt, sb_03 FROM pnl WHERE id=" & CStr(buf(0)), cn)
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                pos = CLng(dr!sb_03)
                ' UBound is the last valid index, so the bytes pos, pos+1 and pos+2 fit only when
                ' UBound is at least pos+2. A 100-byte file fails with pos 98 and passes with pos
                ' 97.
                If UBound(buf) < pos + 2 Then
                    txt = "Corrupt file!"
                Else
                    Dim ix As Integer
                    Dim code As String
                    code = ""
                    For ix = 0 To 2
                        code = code & CStr(buf(pos + ix) And 15)
                        code = code & CStr((buf(pos + ix) And 240) \ 16)
                    Next
                    txt = dr!txt & " [" & code & "]"
                End If
                dr.Close()
            End If
            cmd.Dispose()
        Catch ex As Exception
            ' Errors are shown in a message box, and the function returns whatever txt held when
            ' they occurred.
            MsgBox(Err.Description)
        End Try
        Return txt
    End Function
#End Region

#Region "REFRESH DATA FROM STATUS CHANGES"


    ''' <summary>
    ''' Compares oldSTS with newSTS byte by byte and returns the items affected by the changed
    ''' bytes, each as an object prefix followed by a 1-based item number. For each changed index,
    ''' the governing pnl_map start is found, all map rows at that start are examined, and oldSTS is
    ''' brought up to date for that byte, so a later call reports only newer changes. newSTS must be
    ''' at least as long as oldSTS, and for objects 24, 9 and 54 the byte after ix must exist too.
    ''' </summary>
    Public Function GetStatusItems(ByRef oldSTS As List(Of Byte), newSTS As List(Of Byte), pID As Integer, cn As OleDbConnection) As List(Of String)
        Dim cmd As OleDbCommand, dr As OleDbDataReader
        Dim stsPos As Integer = 0
        Dim mb As Integer = 0
        Dim sSQL As String = ""
        Dim nb As Integer
        Dim oldIx As Integer = -1
        Dim curVal As Integer = 0
        Dim Item As String
        Dim itemList As New List(Of String)

        cmd = New OleDbCommand
        cmd.Connection = cn
        For ix As Integer = 0 To oldSTS.Count - 1
            If oldSTS(ix) <> newSTS(ix) Then
                stsPos = -1
                ' Picks the nearest start at or below ix that governs this byte. A row with offset
                ' 0 always qualifies; one with a positive offset qualifies only when ix lies a
                ' whole number of offsets past its sb. With rows sb 10 offset 4 and sb 2 offset 0,
                ' ix 14 gives 10, while ix 13 falls through to 2.
                cmd.CommandText = "SELECT sb, offset FROM pnl_map WHERE pnl=" & pID.ToString & " AND sb<=" & ix.ToString & " ORDER BY sb DESC"
                dr = cmd.ExecuteReader
                Do While dr.Read
                    If dr!offset = 0 Then
                        stsPos = dr!sb
                    Else
                        If (ix - dr!sb) Mod dr!offset = 0 Then stsPos = dr!sb
                    End If
                    If stsPos >= 0 Then Exit Do
                Loop

                dr.Close()

                ' A changed byte without a governing row is skipped before oldSTS is updated, so
                ' it is compared again on the next call.
                If stsPos = -1 Then Continue For

                cmd.CommandText = "SELECT * FROM pnl_map WHERE pnl=" & pID.ToString & " AND sb=" & stsPos.ToString
                dr = cmd.ExecuteReader()
                Do While dr.Read()
                    ' Item numbers are 1-based.
                    oldIx = 1

                    Item = ""

                    mb = dr!mb
                    ' sSQL here holds the object text from the map row, which becomes the prefix
                    ' of each item.
                    sSQL = dr!obj
                    nb = mEnvironment.GetObjID(sSQL)

                    Select Case nb
                        Case 24
                            ' For objects 24, 9 and 54, bit 7 of the next byte decides whether the
                            ' prefix is that of object 9 or object 24; object 56 is reported under
                            ' object 55.
                            If (newSTS(ix + 1) And 128) = 0 Then sSQL = GetObj(9)
                            If (ix - stsPos) Mod dr!offset <> 0 Then
                                stsPos = stsPos - 1
                            End If
                        Case 9
                            If (newSTS(ix + 1) And 128) <> 0 Then sSQL = GetObj(24)
                            If (ix - stsPos) Mod dr!offset <> 0 Then
                                stsPos = stsPos - 1
                            End If
                        Case 54
                            If (newSTS(ix + 1) And 128) = 0 Then
                                sSQL = GetObj(9)
                            Else
                                sSQL = GetObj(24)
                            End If
                        Case 56
                            sSQL = GetObj(55)
                    End Select


                    If dr!nb > 0 And mb <> 0 Then
                        ' Converts the byte distance from the start into an item number, mirroring
                        ' the position arithmetic of RefreshItem. That is one item per offset
                        ' bytes, one per byte for offset2 2, eight per byte for offset2 1, and two
                        ' per byte for offset2 3. With stsPos 10, offset 4 and ix 18, the item
                        ' number is 1 + 8\4 = 3.
                        If dr!offset > 0 Then oldIx = ((ix - stsPos) \ dr!offset) + oldIx
                        Select Case dr!offset2
                            Case 2
                                oldIx = ix - stsPos + oldIx
                            Case 1
                                oldIx = ((ix - stsPos) * 8) + oldIx
                            Case 3
                                oldIx = ((ix - stsPos) * 2) + oldIx
                        End Select

                        Select Case dr!mb
                            Case -1
                                ' With mask -1 each bit is its own item: a change in bits 0 and 3
                                ' with item number 9 reports prefix9 and prefix12.
                                For bt As Integer = 0 To 7
                                    If (oldSTS(ix) And 2 ^ bt) <> (newSTS(ix) And 2 ^ bt) Then
                                        Item = sSQL & oldIx + bt
                                        If itemList.Count = 0 Then
                                            itemList.Add(Item)
                                        ElseIf IsNothing(itemList.Find(Function(x) x.StartsWith(Item))) Then
                                            itemList.Add(Item)
                                        End If
                                    End If
                                Next
                            ' Mask -2 reports nothing.
                            Case -2
                            Case Else
                                If (oldSTS(ix) And mb) <> (newSTS(ix) And mb) Then
                                    Select Case nb
                                        ' Objects 16, 19, 20, 55 and 56 always report item 1.
                                        Case 16, 19, 20, 55, 56
                                            Item = sSQL & "1"
                                        Case Else
                                            Item = sSQL & oldIx.ToString
                                    End Select
                                    If itemList.Count = 0 Then
                                        itemList.Add(Item)
                                    ElseIf IsNothing(itemList.Find(Function(x) x.StartsWith(Item))) Then
                                        itemList.Add(Item)
                                    End If
                                End If
                                ' With offset2 3, one byte holds two items: the mask is moved to
                                ' the high nibble, so 0F becomes F0, and the next item number is
                                ' checked as well.
                                If dr!offset2 = 3 And mb <> 0 Then
                                    mb = mb * 16
                                    oldIx = oldIx + 1
                                    If (oldSTS(ix) And mb) <> (newSTS(ix) And mb) Then
                                        Select Case nb
                                            Case 16, 19, 20, 55, 56
                                                Item = sSQL & "1"
                                            Case Else
                                                Item = sSQL & oldIx.ToString
                                        End Select
                                        If itemList.Count = 0 Then
                                            itemList.Add(Item)
                                        ElseIf IsNothing(itemList.Find(Function(x) x.StartsWith(Item))) Then
                                            itemList.Add(Item)
                                        End If
                                    End If
                                End If
                        End Select
                    End If
                Loop
                dr.Close()
                oldSTS(ix) = newSTS(ix)
            End If
        Next
        cmd.Dispose()
        Return itemList
    End Function

    ''' <summary>
    ''' Shows the current status of one list-view item. Its Name is a two-character object code
    ''' followed by a 1-based count, so "XY3" gives code XY and count index 2. The map rows of that
    ''' object are read in obj_ord order, and the bits each row selects from sts are packed into a
    ''' state number. That number is looked up in pnl_sts to set the sub-item text, tooltip, icon
    ''' and colors, and some objects then get extra text built directly from the status bytes.
    ''' </summary>
    Public Sub RefreshItem(ByRef it As System.Windows.Forms.ListViewItem, ByRef iml As System.Windows.Forms.ImageList, sts As List(Of Byte), pID As Integer, cn As OleDbConnection)
        If IsNothing(it) Then Exit Sub

        Dim sID As String
        Dim nb As Integer
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim stsPos As Integer = 0
        Dim mb As Byte
        Dim ix As Integer = -1
        Dim ixB As Integer = 0
        Dim oldIx As Integer = -1
        Dim nbIx As Integer
        Dim myColor As String = ""
        Dim cnt As Integer
        Dim sSQL As String = ""

        sID = Left(it.Name, 2)
        nb = GetObjID(sID)
        cnt = Val(Mid(it.Name, 3))
        cnt = cnt - 1

        sSQL = ""
        sSQL = "SELECT pnl_map.* FROM (pnl_map INNER JOIN obj_map ON pnl_map.map=obj_map.id) WHERE pnl=" & pID.ToString & " AND pnl_map.obj=? ORDER BY obj_ord"

        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@obj", sID)

        dr = cmd.ExecuteReader()
        If dr.HasRows Then

            oldIx = 0

            Do While dr.Read()
                ' The byte for this item lies cnt offsets past sb and is moved further by offset2:
                ' cnt\8 bytes for offset2 1, cnt Mod 8 for 2, and cnt\2 for 3.
                stsPos = dr!sb + cnt * dr!offset

                Select Case dr!offset2
                    Case 1
                        stsPos = stsPos + cnt \ 8
                    Case 2
                        stsPos = stsPos + cnt Mod 8
                    Case 3
                        stsPos = stsPos + cnt \ 2
                End Select
                ' A position past the end of sts ends the scan with -1, and the item is then left
                ' unchanged.
                If stsPos >= sts.Count Then
                    oldIx = -1
                    Exit Do
                End If
                ' Mask -1 picks a single bit, cnt Mod 8. A mask of 1 to 255 is used as given,
                ' moved to the high nibble for odd counts when two items share a byte. Any other
                ' value skips the row.
                Select Case dr!mb
                    Case -1
                        mb = 2 ^ (cnt Mod 8)
                    Case 1 To 255
                        mb = dr!mb
                        If dr!offset2 = 3 And cnt Mod 2 <> 0 Then
                            mb = mb * 16
                        End If
                    Case Else
                        Continue Do
                End Select


                nbIx = 0
                ' Each selected bit goes to the next free bit of the state number, and ix is never
                ' reset between rows, so later rows fill the higher bits. A first row with mask 03
                ' over a byte with only bit 1 set gives 2, a second row with mask 10 over a byte
                ' with bit 4 set gives 4, and the state is 6.
                For bt As Integer = 0 To 7
                    If (mb And (2 ^ bt)) <> 0 Then
                        ix = ix + 1
                        If (sts(stsPos) And (2 ^ bt)) = 0 Then
                            nbIx = nbIx And (Not (2 ^ ix))
                        Else
                            nbIx = nbIx Or (2 ^ ix)
                        End If
                    End If
                Next
                oldIx = oldIx Or nbIx
            Loop
        End If
        dr.Close()
        cmd.Dispose()

        If oldIx >= 0 Then
            sSQL = "obj_sts INNER JOIN img ON obj_sts.img=img.id"
            sSQL = "SELECT obj_sts.txt, lvl, img.img AS ICONA FROM (pnl_sts INNER JOIN (" & sSQL & ") ON pnl_sts.sts=obj_sts.id) "
            ' pnl_sts.map holds state numbers in parentheses, so the LIKE pattern for 6 matches
            ' "(6)" but not "(16)". The first matching row is used.
            sSQL = sSQL & "WHERE pnl=" & pID.ToString & " AND pnl_sts.obj=? AND (pnl_sts.map LIKE '%(" & oldIx.ToString & ")%')"
            cmd = New OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@obj", sID)
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                it.SubItems(1).Text = dr!txt
                it.ToolTipText = dr!txt
                If IsDBNull(dr!ICONA) = False Then
                    If dr!ICONA <> "" Then
                        LoadIcoFileName(dr!ICONA, myCfg.DirImgSmall, iml, 0)
                        it.ImageKey = dr!ICONA
                    End If
                End If
                ' Level 1 shows red, level 2 yellow, levels 3 to 6 gray, and any other level the
                ' default white and black.
                Select Case dr!lvl
                    Case 1
                        it.BackColor = Color.Red
                        it.ForeColor = Color.White
                    Case 2
                        it.BackColor = Color.Yellow
                        it.ForeColor = Color.DarkBlue
                    Case 3, 4, 5, 6
                        it.BackColor = Color.Gray
                        it.ForeColor = Color.White
                    Case Else
                        it.BackColor = Color.White
                        it.ForeColor = Color.Black
                End Select
            Else


                ' Without a matching state, objects 55 and 64 show an empty text with a fixed
                ' icon, and any other object shows UNKNOWN with its state number.
                If nb = 55 Then
                    it.SubItems(1).Text = ""
                    it.ToolTipText = ""
                    LoadIcoFileName("ax16_clock.png", myCfg.DirImgSmall, iml, 0)
                    it.ImageKey = "ax16_clock.png"
                ElseIf nb = 64 Then
                    it.SubItems(1).Text = ""
                    it.ToolTipText = ""
                    LoadIcoFileName("ax16_euro.png", myCfg.DirImgSmall, iml, 0)
                    it.ImageKey = "ax16_euro.png"
                Else
                    it.SubItems(1).Text = "UNKNOWN (" & oldIx.ToString & ")"
                    it.ToolTipText = "UNKNOWN (" & oldIx.ToString & ")"
                    LoadIcoFileName("ax16_infoerr.png", myCfg.DirImgSmall, iml, 0)
                    it.ImageKey = "ax16_infoerr.png"
                End If
            End If
            dr.Close()
            cmd.Dispose()

            Select Case nb
                Case 35
                    cmd = New OleDbCommand("SELECT * FROM pnl_map WHERE pnl=" & pID.ToString & " AND obj='" & GetObj(35) & "'", cn)
                    dr = cmd.ExecuteReader()
                    If dr.HasRows Then
                        myColor = ""
                        Do While dr.Read()
                            stsPos = dr!sb + cnt * dr!offset
                            ' Three bytes form the value low byte first, so 10, 20, 30 in hex give
                            ' 302010 in hex, which GetColorAsHex turns into the text and the icon
                            ' key. With several map rows, the last one wins.
                            oldIx = sts(stsPos) + sts(stsPos + 1) * 256 + sts(stsPos + 2) * 65536
                            myColor = mProcedure.GetColorAsHex(oldIx)
                        Loop
                        it.SubItems(1).Text = myColor
                        it.ToolTipText = ""
                        LoadIcoFromColor(myColor, iml, 0)
                        it.ImageKey = myColor
                    End If
                    dr.Close()
                    cmd.Dispose()
                Case 64
                    cmd = New OleDbCommand("SELECT * FROM pnl_map WHERE pnl=" & pID.ToString & " AND obj='" & GetObj(64) & "'", cn)
                    dr = cmd.ExecuteReader()
                    If dr.HasRows Then
                        myColor = ""
                        Do While dr.Read()
                            stsPos = dr!sb
                            ' Two bytes of 255 show "---"; otherwise both are printed with two
                            ' digits, so 3 and 50 give "Euro 03,50".
                            If sts(stsPos) = 255 And sts(stsPos + 1) = 255 Then
                                myColor = "---"
                            Else
                                myColor = "Euro " & Format(sts(stsPos), "00") & "," & Format(sts(stsPos + 1), "00")
                            End If
                        Loop
                        it.SubItems(1).Text = myColor
                        it.ToolTipText = myColor
                    End If
                    dr.Close()
                    cmd.Dispose()

                Case 16, 55
                    Dim sm As String
                    cmd = New OleDbCommand("SELECT * FROM pnl_map WHERE pnl=" & pID.ToString & " AND (obj='" & GetObj(55) & "' or obj='" & GetObj(56) & "') ORDER BY obj", cn)
                    dr = cmd.ExecuteReader()
                    If dr.HasRows Then
                        myColor = ""
                        Do While dr.Read()
                            stsPos = dr!sb
                            ' Rows of object 55 print two or three two-digit fields joined by
                            ' slashes. With nb other than 3 and a pID of 24 or more, the third
                            ' field is bytes 2 and 3 read high byte first. Rows of object 56 print
                            ' two fields joined by a colon, and each part is followed by a space.
                            If dr!obj = GetObj(55) Then
                                Select Case dr!nb
                                    Case 3
                                        sm = Format(sts(stsPos), "00") & "/" & Format(sts(stsPos + 1), "00")
                                        sm = sm & "/" & Format(sts(stsPos + 2), "00")
                                    Case Else
                                        sm = Format(sts(stsPos), "00") & "/" & Format(sts(stsPos + 1), "00")
                                        If pID >= 24 Then sm = sm & "/" & Format(sts(stsPos + 2) * 256 + sts(stsPos + 3), "00")
                                End Select

                            Else
                                sm = Format(sts(stsPos), "00") & ":" & Format(sts(stsPos + 1), "00")
                            End If
                            myColor = myColor & sm & " "
                        Loop
                        it.SubItems(1).Text = myColor
                        it.ToolTipText = myColor
                    End If
                    dr.Close()
                    cmd.Dispose()
                Case 9, 24
                    cmd = New OleDbCommand("SELECT * FROM pnl_map WHERE pnl=" & pID.ToString & " AND obj='" & GetObj(54) & "'", cn)
                    dr = cmd.ExecuteReader()
                    If dr.HasRows Then
                        Dim myTemp As String
                        dr.Read()
                        stsPos = dr!sb + cnt * dr!offset
                        myTemp = ""
                        ' Bit 7 is the sign and the low seven bits count halves, so 85 in hex
                        ' gives "-2,5 °C", and a value of 0 loses its sign.
                        If (sts(stsPos) And 128) <> 0 Then
                            myTemp = "-"
                        Else
                            myTemp = "+"
                        End If
                        oldIx = sts(stsPos) And 127
                        myTemp &= (oldIx \ 2).ToString
                        If (oldIx Mod 2) <> 0 Then myTemp &= ",5"
                        If myTemp = "+0" Or myTemp = "-0" Then myTemp = "0"
                        myTemp &= " °C"
                        ' The first call keeps the plain item text in Tag, so later calls rebuild
                        ' the text from it instead of appending again.
                        If it.Tag = "" Then it.Tag = it.Text
                        it.Text = it.Tag & " " & myTemp
                    End If
                    dr.Close()
                    cmd.Dispose()
                Case 65, 66
                    cmd = New OleDbCommand("SELECT * FROM pnl_map WHERE pnl=" & pID.ToString & " AND obj='" & GetObj(65) & "'", cn)
                    dr = cmd.ExecuteReader()
                    If dr.HasRows Then
                        dr.Read()
                        ' The byte just before the item's computed position is shown as a negative
                        ' dB value ahead of the status text, so 12 gives "-12 dB, " before it.
                        stsPos = dr!sb + cnt * dr!offset - 1
                        sSQL = "-" & sts(stsPos).ToString & " dB,"
                        it.SubItems(1).Text = sSQL & " " & it.SubItems(1).Text
                    End If
                    dr.Close()
                    cmd.Dispose()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Shows the status of one tool-strip item with the same position, mask and state-number steps
    ''' as RefreshItem. Its Name is a four-character object code and a 1-based count, and names
    ''' starting with sep are ignored. A mask outside -1 and 1 to 255 is not skipped here; it keeps
    ''' the previous row's mask, or 0 on the first row. The state text goes to Text for objects 6606
    ''' and 6506, and to the tooltip otherwise.
    ''' </summary>
    Public Sub RefreshRadioBoxItem(ByRef tsi As System.Windows.Forms.ToolStripItem, ByRef iml As System.Windows.Forms.ImageList, sts As List(Of Byte), pID As Integer, cn As OleDbConnection)
        Dim sID As String
        Dim nb As Integer
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim stsPos As Integer = 0
        Dim mb As Byte
        Dim ix As Integer = -1
        Dim ixB As Integer = 0
        Dim oldIx As Integer = -1
        Dim nbIx As Integer
        Dim cnt As Integer
        Dim sSQL As String = ""

        sID = Left(tsi.Name, 4)
        If sID.StartsWith("sep") Then Exit Sub
        nb = GetObjID(sID)
        cnt = Mid(tsi.Name, 5)
        cnt = cnt - 1

        sSQL = ""
        sSQL = "SELECT pnl_map.* FROM (pnl_map INNER JOIN obj_map ON pnl_map.map=obj_map.id) WHERE pnl=" & pID.ToString & " AND pnl_map.obj=? ORDER BY obj_ord"

        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@obj", sID)

        dr = cmd.ExecuteReader()
        If dr.HasRows Then

            oldIx = 0

            Do While dr.Read()
                stsPos = dr!sb + cnt * dr!offset

                Select Case dr!offset2
                    Case 1
                        stsPos = stsPos + cnt \ 8
                    Case 2
                        stsPos = stsPos + cnt Mod 8
                    Case 3
                        stsPos = stsPos + cnt \ 2
                End Select
                If stsPos >= sts.Count Then
                    oldIx = -1
                    Exit Do
                End If
                Select Case dr!mb
                    Case -1
                        mb = 2 ^ (cnt Mod 8)
                    Case 1 To 255
                        mb = dr!mb
                        If dr!offset2 = 3 And cnt Mod 2 <> 0 Then
                            mb = mb * 16
                        End If
                End Select

                nbIx = 0
                For bt As Integer = 0 To 7
                    If (mb And (2 ^ bt)) <> 0 Then
                        ix = ix + 1
                        If (sts(stsPos) And (2 ^ bt)) = 0 Then
                            nbIx = nbIx And (Not (2 ^ ix))
                        Else
                            nbIx = nbIx Or (2 ^ ix)
                        End If
                    End If
                Next
                oldIx = oldIx Or nbIx
            Loop
        End If
        dr.Close()
        cmd.Dispose()

        If oldIx >= 0 Then
            sSQL = "obj_sts INNER JOIN img ON obj_sts.img=img.id"
            sSQL = "SELECT obj_sts.txt, lvl, img.img AS ICONA FROM (pnl_sts INNER JOIN (" & sSQL & ") ON pnl_sts.sts=obj_sts.id) "
            sSQL = sSQL & "WHERE pnl=" & pID.ToString & " AND pnl_sts.obj=? AND (pnl_sts.map LIKE '%(" & oldIx.ToString & ")%')"
            cmd = New OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@obj", sID)
            dr = cmd.ExecuteReader
            If dr.HasRows Then

                dr.Read()

                If nb = 6606 Or nb = 6506 Then
                    tsi.Text = dr!txt
                Else
                    tsi.ToolTipText = dr!txt
                End If
                If IsDBNull(dr!ICONA) = False Then
                    If dr!ICONA <> "" Then
                        LoadIcoFileName(dr!ICONA, myCfg.DirImgSmall, iml, 0)
                        tsi.ImageKey = dr!ICONA
                    End If
                End If
                ' Tag holds the level only for levels 1 and 2 and is empty otherwise; objects 6503
                ' and 6603 use it below to decide visibility.
                tsi.Tag = ""
                tsi.Enabled = True
                Select Case dr!lvl
                    Case 1
                        tsi.Tag = dr!lvl
                    Case 2
                        tsi.Tag = dr!lvl
                    Case 3, 4, 5, 6
                End Select

            Else
                tsi.ToolTipText = "UNKNOWN (" & oldIx.ToString & ")"
                ' The unknown-state icon is loaded from DirImg, not from DirImgSmall as above.
                LoadIcoFileName("ax16_infoerr.png", myCfg.DirImg, iml, 0)
                tsi.ImageKey = "ax16_infoerr.png"
            End If
            dr.Close()
            cmd.Dispose()

            Select Case nb
                Case 6501, 6601
                    cmd = New OleDbCommand("SELECT * FROM pnl_map WHERE pnl=" & pID.ToString & " AND obj=?", cn)
                    cmd.Parameters.AddWithValue("@obj", sID)
                    dr = cmd.ExecuteReader()
                    If dr.HasRows Then

                        dr.Read()
                        ' As in RefreshItem, the byte before the computed position is shown as a
                        ' negative dB value, here as the item text and ahead of the tooltip.
                        stsPos = dr!sb + cnt * dr!offset - 1
                        sSQL = "-" & sts(stsPos).ToString & " dB"
                        tsi.ToolTipText = sSQL & ", " & tsi.ToolTipText
                        tsi.Text = sSQL
                    End If
                    dr.Close()
                    cmd.Dispose()
                Case 6503, 6603
                    ' The item is visible only when Tag is non-empty, that is, when the state just
                    ' found has level 1 or 2; without a found state, Tag keeps its earlier value.
                    tsi.Visible = False

                    If IsNothing(tsi.Tag) = False Then tsi.Visible = tsi.Tag.ToString.Length > 0
            End Select
        End If
    End Sub

#End Region

#Region "RETRIVE DATA FROM TABLES"
    ''' <summary>
    ''' Evaluates a rule for item ix (1-based). The child rows of idp in tblcalc, taken in ord
    ''' order, select bits of buf at item ix, and the sum is compared by the rule stored in the
    ''' tblcalc row whose id is idp. Returns False when that row is missing, or its rule is Null or
    ''' not 0 to 3; with no child rows, the sum stays -1.
    ''' </summary>
    Public Function CheckCalcValue(ix As Integer, idp As Integer, cn As OleDbConnection, buf As List(Of Byte)) As Boolean
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim stsPos As Integer = 0
        Dim mb As Byte
        Dim curbt As Integer = -1
        Dim curVal As Single = 0
        Dim totVal As Single = -1
        Dim ixB As Integer
        Dim chkVal As Boolean = False
        Dim rip As Integer = 0
        Dim offRip As Integer = 0
        Dim nb As Integer = 0

        ix = ix - 1

        cmd = New OleDbCommand("SELECT * FROM tblcalc WHERE idp=" & idp.ToString & " ORDER BY ord", cn)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            totVal = 0
            Do While dr.Read()
                ' OBTAIN SOME loop and offset FOR SEARCHING
                nb = dr!nb

                ' The start byte and mask follow the same rules as in RefreshItem.
                stsPos = dr!sb + ix * dr!offset
                Select Case dr!offset2
                    Case 1
                        stsPos = stsPos + ix \ 8
                    Case 2
                        stsPos = stsPos + ix Mod 8
                    Case 3
                        stsPos = stsPos + ix \ 2
                End Select

                Select Case dr!mb
                    Case -1
                        mb = 2 ^ (ix Mod 8)
                    Case 1 To 255
                        mb = dr!mb
                        If dr!offset2 = 3 And ix Mod 2 <> 0 Then
                            mb = mb * 16
                        End If
                End Select

                ' A row is read nrip times when nrip is positive, and each repetition after the
                ' first starts offsetrip bytes past the end of the previous one. With sb 10, nb 2,
                ' nrip 2 and offsetrip 3, the bytes read are 10, 11, 15 and 16.
                rip = 1
                offRip = 0
                If IsDBNull(dr!nrip) = False Then
                    If dr!nrip > 0 Then
                        rip = dr!nrip
                        If IsDBNull(dr!offsetrip) = False Then offRip = dr!offsetrip
                    End If
                End If

                For irp As Integer = 0 To rip - 1
                    If irp > 0 Then stsPos = stsPos + offRip

                    For nnb As Integer = 0 To nb - 1

                        curVal = 0
                        ' curbt keeps counting across bytes, repetitions and rows, so each byte's
                        ' bits carry the next higher weights and the sum reads the bytes low byte
                        ' first. With mask FF, bytes 34 and 12 in hex add up to 1234 in hex, which
                        ' is 4660.
                        For bt As Integer = 0 To 7
                            If (mb And (2 ^ bt)) <> 0 Then
                                curbt = curbt + 1
                                If (buf(stsPos) And (2 ^ bt)) = 0 Then
                                Else
                                    curVal = curVal + 2 ^ curbt
                                End If
                            End If
                        Next

                        totVal += curVal

                        stsPos += 1

                    Next
                Next

            Loop
        End If
        dr.Close()
        cmd.Dispose()

        cmd = New OleDbCommand("SELECT * FROM tblcalc WHERE id=" & idp.ToString, cn)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()

            If IsDBNull(dr!rule) = False Then
                ' Rule 0 means equal to v1, rule 1 not equal to v1, rule 2 from v1 to v2
                ' inclusive, and rule 3 strictly below v1 and above v2.
                Select Case dr!rule
                    Case 0
                        chkVal = totVal = dr!v1
                    Case 1
                        chkVal = totVal <> dr!v1
                    Case 2
                        chkVal = totVal >= dr!v1 And totVal <= dr!v2
                    Case 3
                        chkVal = totVal < dr!v1 And totVal > dr!v2
                End Select
            End If
        End If
        dr.Close()
        cmd.Dispose()

        Return chkVal
    End Function

    ''' <summary>
    ''' Builds a byte block for item ix (1-based, 0 treated like 1) from the map row dr is on. The
    ''' block is nb, the start position in two bytes high first, the mask, offsetrip and nrip, then
    ''' for cmd 42 the masked bytes of buf, and finally n and t. Returns Nothing when nb, sb or mb
    ''' is zero or Null. For nb 2, sb 300, mask FF, no repetitions, cmd 42, buf bytes 5 and 6 at
    ''' 300, n 1 and t 2, the block is 2, 1, 44, 255, 0, 0, 5, 6, 1, 2; each value must fit in a
    ''' byte or CByte throws.
    ''' </summary>
    Public Function GetBlock(cmd As Int32, ix As Int32, t As Int32, n As Int32, dr As OleDbDataReader, buf As List(Of Byte)) As List(Of Byte)
        Dim nb As Int32 = 0
        Dim sb As Int64 = 0
        Dim mb As Int32 = 0
        Dim ofs As Int32 = 0
        Dim nrip As Int32 = 0
        Dim offrip As Int32 = 0

        If IsDBNull(dr!nb) = False Then nb = dr!nb
        If IsDBNull(dr!sb) = False Then sb = dr!sb
        If IsDBNull(dr!mb) = False Then mb = dr!mb
        If IsDBNull(dr!offset) = False Then ofs = dr!offset
        If IsDBNull(dr!nrip) = False Then nrip = dr!nrip
        If IsDBNull(dr!offsetrip) = False Then offrip = dr!offsetrip

        If nb * sb * mb = 0 Then Return Nothing

        If ix > 0 Then ix = ix - 1

        sb = sb + ix * ofs

        Select Case dr!mb
            Case -1
                mb = 2 ^ (ix Mod 8)
            Case Else
                mb = dr!mb
        End Select

        ' offset2 3 and 4 put two items in one byte and move the mask to the high nibble for odd
        ' or even items respectively. offset2 4 also starts half a byte later, so ix 0 reads the
        ' high nibble at sb and ix 1 the low nibble at sb + 1.
        Select Case dr!offset2
            Case 1
                sb = sb + ix \ 8
            Case 2
                sb = sb + ix Mod 8
            Case 3
                sb = sb + ix \ 2
                If ix Mod 2 <> 0 And mb < 16 Then mb = mb * 16
            Case 4
                sb = sb + (ix + 1) \ 2
                If ix Mod 2 = 0 And mb < 16 Then mb = mb * 16
        End Select


        Dim blk As List(Of Byte)
        blk = New List(Of Byte)
        blk.Add(CByte(nb))
        blk.Add(CByte(sb \ 256))
        blk.Add(CByte(sb Mod 256))
        blk.Add(CByte(mb))
        blk.Add(CByte(offrip))
        blk.Add(CByte(nrip))

        If cmd = 42 Then
            If nrip = 0 Then
                For i As Integer = 0 To nb - 1
                    blk.Add(CByte(buf(sb + i) And mb))
                Next
            Else
                ' Repetition r reads from sb + r*offrip, so here offrip is the distance between
                ' repetition starts, unlike the gap after each repetition in CheckCalcValue.
                For r As Integer = 0 To nrip - 1
                    For i As Integer = 0 To nb - 1
                        blk.Add(CByte(buf(sb + i + r * offrip) And mb))
                    Next
                Next
            End If
        End If

        blk.Add(CByte(n))
        blk.Add(CByte(t))
        Return blk
    End Function

    ''' <summary>
    ''' Like GetBlock, but for one parameter ixp inside item ix: the start moves by ix through
    ''' offset and offset2, then by ixp through offsetP and offsetP2, with the same nibble rules.
    ''' Mask -2 picks bit ixp Mod 8. The repetition bytes are always 0, nb data bytes follow for cmd
    ''' 42, and the trailer is always 1, 1. For sb 100, offset 10, offsetP 4, ix 1, ixp 3 and both
    ''' offset2 values 0, the start is 100 + 0 + 2*4 = 108.
    ''' </summary>
    Public Function GetBlockSingleParameter(cmd As Int32, ix As Int32, ixp As Integer, dr As OleDbDataReader, buf As List(Of Byte)) As List(Of Byte)
        Dim nb As Int32 = 0
        Dim sb As Int64 = 0
        Dim mb As Int32 = 0
        Dim ofs As Int32 = 0

        If IsDBNull(dr!nb) = False Then nb = dr!nb
        If IsDBNull(dr!sb) = False Then sb = dr!sb
        If IsDBNull(dr!mb) = False Then mb = dr!mb
        If IsDBNull(dr!offset) = False Then ofs = dr!offset

        If nb * sb * mb = 0 Then Return Nothing

        If ix > 0 Then ix = ix - 1
        If ixp > 0 Then ixp = ixp - 1

        sb = sb + ix * ofs

        Select Case dr!mb
            Case -1
                mb = 2 ^ (ix Mod 8)
            Case -2
                mb = 2 ^ (ixp Mod 8)
            Case Else
                mb = dr!mb
        End Select

        Select Case dr!offset2
            Case 1
                sb = sb + ix \ 8
            Case 2
                sb = sb + ix Mod 8
            Case 3
                sb = sb + ix \ 2
                If ix Mod 2 <> 0 And mb < 16 Then mb = mb * 16
            Case 4
                sb = sb + (ix + 1) \ 2
                If ix Mod 2 = 0 And mb < 16 Then mb = mb * 16
        End Select

        sb = sb + (ixp * dr!offsetP)

        Select Case dr!offsetP2
            Case 1
                sb = sb + ixp \ 8
            Case 2
                sb = sb + ixp Mod 8
            Case 3
                sb = sb + ixp \ 2
                ' The mask < 16 test keeps a mask already moved to the high nibble by the item
                ' step from being moved twice.
                If ixp Mod 2 <> 0 And mb < 16 Then mb = mb * 16
            Case 4
                sb = sb + (ixp + 1) \ 2
                If ixp Mod 2 = 0 And mb < 16 Then mb = mb * 16
        End Select


        Dim blk As List(Of Byte)
        blk = New List(Of Byte)
        blk.Add(CByte(nb))
        blk.Add(CByte(sb \ 256))
        blk.Add(CByte(sb Mod 256))
        blk.Add(CByte(mb))
        blk.Add(CByte(0))
        blk.Add(CByte(0))

        If cmd = 42 Then
            For i As Integer = 0 To nb - 1
                blk.Add(CByte(buf(sb + i) And mb))
            Next
        End If

        blk.Add(CByte(1))
        blk.Add(CByte(1))
        Return blk
    End Function
#End Region

End Module
