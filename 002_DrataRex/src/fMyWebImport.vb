''' <summary>
''' A form that fills a working table "base" on myCN from the bytes of a program file, shows it one
''' object at a time in a grid, and writes the rows the user ticks into the "struct" table. On load
''' it reads myPrgFile into myBuf and fills the tree with the objects of panel myBuf(0). Selecting a
''' node calls GRD_LoadData, which creates that object's base rows on first use and then binds them
''' to the grid. Edits set SomethingToSave, which trw_BeforeSelect checks before the selection
''' changes. btnOK saves the grid back to base, then inserts one obj row per ticked line and one cmd
''' row per ticked command under myIDP. Button1 rewrites the base texts from a second file only when
''' that file's first byte equals myBuf(0).
''' </summary>
Public Class fMyWebImport
    Private WithEvents grd As cGRD
    ''' <summary>
    ''' Set to True only by GRD_Edit, cleared by GRD_SaveData or by answering No in
    ''' trw_BeforeSelect; it is read only there, so btnOK saves whether it is set or not.
    ''' </summary>
    Private SomethingToSave As Boolean = False
    '
    Public myCN As OleDb.OleDbConnection '<< va settata dall'esterno
    ''' <summary>
    ''' Parent id given to Item_AddOBJ for every object row that btnOK inserts into struct.
    ''' </summary>
    Public myIDP As Long
    ''' <summary>
    ''' Read whole into myBuf in the Load handler, so it must name a readable, non-empty file before
    ''' the form is shown.
    ''' </summary>
    Public myPrgFile As String
    '
    Private myBuf As List(Of Byte)
    ''' <summary>
    ''' Count of base columns whose names start with "cmd"; GRD_FormatStyle builds this many
    ''' hdnN/cmdN column pairs.
    ''' </summary>
    Private NumCmdColumns As Integer
    '
    Private Function GetNumCmdColumns() As Integer
        Dim ris As Integer = 0
        '
        Dim SQL As String = "SELECT * FROM base WHERE obj=''"
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(SQL, myCN)
        Dim rd As OleDb.OleDbDataReader = cmd.ExecuteReader()
        For x As Integer = 0 To rd.FieldCount - 1
            If Strings.Left(rd.GetName(x), 3).ToLower = "cmd" Then ris += 1
        Next x
        rd.Close()
        cmd = Nothing
        '
        Return ris
    End Function
    ''' <summary>
    ''' Collects the distinct row indexes of the selected cells into a and sorts them ascending.
    ''' Cells selected in rows 4, 2 and 4 give a = {2, 4}. If no cell is selected, a stays as passed
    ''' in, which is Nothing from the only caller.
    ''' </summary>
    Private Sub GetSelectedROWS(ByRef a() As Integer)
        Dim ixR As Integer = -1
        '
        For x As Integer = 0 To grd.SelectedCells.Count - 1
            Dim posx As Integer = grd.SelectedCells(x).RowIndex
            ' The first index is stored without a duplicate test, because a is still Nothing here
            ' and Array.Exists throws on a null array.
            If ixR < 0 Then
                ixR += 1
                ReDim Preserve a(ixR)
                a(ixR) = posx
            Else
                If Not Array.Exists(a, Function(ix As Integer) ix = posx) Then
                    ixR += 1
                    ReDim Preserve a(ixR)
                    a(ixR) = posx
                End If
            End If
        Next x
        '
        If IsNothing(a) Then Exit Sub
        ' An array with a single element needs no sorting.
        If UBound(a) > 0 Then Array.Sort(a)
    End Sub
    ''' <summary>
    ''' Inserts one object row into struct under idP and returns its new id, so btnOK can attach
    ''' command rows to it. The id comes from GetFreeID, ord from GetNextField over the rows with
    ''' the same idp, and sty from the default obj_sty entry for obj. Val turns an empty lookup into
    ''' 0. objix is placed into the SQL text unquoted, so it must be numeric text.
    ''' </summary>
    Private Function Item_AddOBJ(ByVal idP As Long,
                                 ByVal s As String,
                                 ByVal obj As String,
                                 ByVal objix As String) As Long
        Dim id As Long = GetFreeID(1, "struct", myCN)
        Dim Ord As Long = GetNextField("ord", "struct WHERE idp=" & idP.ToString, myCN)
        Dim sty As Long = Val(GetFieldValue("SELECT id FROM obj_sty WHERE obj='" & obj & "' AND def=1", "id", cnMain))
        Dim sSQL As String = "INSERT INTO struct (id, idP, ord, txt, obj, objix, sty)" _
            & " VALUES (" & id.ToString _
            & ", " & idP.ToString _
            & ", " & Ord.ToString _
            & ", ?, ?, " & objix.ToString _
            & ", " & sty.ToString _
            & ")"
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(sSQL, myCN)
        ' OleDb binds "?" placeholders by position, not by name, so these two parameters must stay
        ' in the order txt, obj. If(...) stores Nothing as an empty string.
        cmd.Parameters.AddWithValue("@txt", If(s, ""))
        cmd.Parameters.AddWithValue("@obj", If(obj, ""))
        '
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        '
        Return id
    End Function
    ''' <summary>
    ''' Inserts one command row under the object row idP and returns its id. cmd is the obj_cmd id
    ''' whose obj and obj_ord match. btnOK passes cmdord as the grid column number minus one,
    ''' because the grid's cmdN columns start at 1 while obj_ord starts at 0.
    ''' </summary>
    Private Function Item_AddCMD(ByVal idP As Long,
                                 ByVal s As String,
                                 ByVal cmdobj As String,
                                 ByVal cmdord As Integer,
                                 ByVal cmdix As String) As Long
        Dim id As Long = GetFreeID(1, "struct", myCN)
        Dim Ord As Long = GetNextField("ord", "struct WHERE idp=" & idP.ToString, myCN)
        Dim cmd As Long = GetFieldValue("SELECT id FROM obj_cmd WHERE obj='" & cmdobj & "' AND obj_ord=" & cmdord.ToString, "id", cnMain)
        Dim sSQL As String = "INSERT INTO struct (id, idP, ord, txt, cmd, cmdix)" _
            & " VALUES (" & id.ToString _
            & ", " & idP.ToString _
            & ", " & Ord.ToString _
            & ", ?, " & cmd.ToString _
            & ", " & cmdix.ToString _
            & ")"
        Dim cm As OleDb.OleDbCommand = New OleDb.OleDbCommand(sSQL, myCN)
        cm.Parameters.AddWithValue("@txt", If(s, ""))
        '
        cm.ExecuteNonQuery()
        cm.Dispose()
        '
        Return id
    End Function
#Region "grd"
    ''' <summary>
    ''' Builds the grid in code and docks it into sp.Panel2, so Dock Fill overrides the Location and
    ''' Size set above. It must run before GRD_FormatStyle and before any tree selection loads data.
    ''' ReadOnly is True, so cell values change only through GRD_Edit. AutoGenerateColumns is False,
    ''' so binding shows only the columns defined in GRD_FormatStyle.
    ''' </summary>
    Private Sub CreateGRD()
        grd = New cGRD
        grd.AllowUserToAddRows = False
        grd.AllowUserToDeleteRows = False
        grd.BackgroundColor = SystemColors.ControlLightLight
        grd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        grd.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        grd.ColumnHeadersHeight = 32
        grd.AllowUserToResizeColumns = True
        grd.EditMode = DataGridViewEditMode.EditOnEnter
        grd.EnableHeadersVisualStyles = False
        grd.GridColor = SystemColors.ControlLight
        grd.Location = New Point(34, 32)
        grd.Name = "grd"
        grd.ReadOnly = True
        grd.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        grd.RowHeadersVisible = False
        grd.RowHeadersWidth = 32
        grd.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.ColumnHeaderSelect
        grd.Size = New System.Drawing.Size(319, 204)
        grd.TabIndex = 0
        grd.AutoGenerateColumns = False
        grd.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        '
        sp.Panel2.Controls.Add(grd)
        '
        grd.Dock = DockStyle.Fill
        grd.Show()
    End Sub
#Region "style"
    ''' <summary>
    ''' Defines the bound columns in a fixed order: 0 objix and 1 obj (both hidden), 2 txtprg, 3
    ''' hdn, 4 txt, then an hdnN check column and a cmdN text column for each N. GRD_Edit and
    ''' GRD_SaveData rely on this order when they skip the first three columns. Tag holds a
    ''' DataGridViewAutoSizeColumnMode value as text (6 is AllCells, 1 is None), which
    ''' GRD_SetColummAutoSizeMode applies.
    ''' </summary>
    Private Sub GRD_FormatStyle()
        Dim Column0 As New DataGridViewTextBoxColumn()
        Dim Column1 As New DataGridViewTextBoxColumn()
        Dim Column2 As New DataGridViewTextBoxColumn()
        Dim Column3 As New DataGridViewCheckBoxColumn()
        Dim Column4 As New DataGridViewTextBoxColumn()
        '
        '
        grd.Columns.Clear()
        '
        '
        Column0.DataPropertyName = "objix"
        Column0.Name = Column0.DataPropertyName
        Column0.Visible = False
        Column0.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        Column1.DataPropertyName = "obj"
        Column1.Name = Column1.DataPropertyName
        Column1.Visible = False
        Column1.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        Column2.DataPropertyName = "txtprg"
        Column2.HeaderText = "1921"
        Column2.Name = Column2.DataPropertyName
        Column2.Tag = CStr(6)
        Column2.SortMode = DataGridViewColumnSortMode.NotSortable
        Column2.SortMode = DataGridViewColumnSortMode.NotSortable
        Column2.Width = 200
        '
        Column3.DataPropertyName = "hdn"
        Column3.HeaderText = ""
        Column3.Name = Column3.DataPropertyName
        Column3.Width = 50
        Column3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
        Column3.Tag = CStr(1)
        Column3.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        Column4.DataPropertyName = "txt"
        Column4.HeaderText = "0063 Nome"
        Column4.Name = Column4.DataPropertyName
        Column4.Tag = CStr(6)
        Column4.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        grd.Columns.AddRange(New DataGridViewColumn() {Column0, Column1, Column2, Column3, Column4})
        '
        '
        For x As Integer = 1 To NumCmdColumns
            Dim Colh As New DataGridViewCheckBoxColumn()
            '
            Colh.DataPropertyName = "hdn" & x.ToString
            Colh.HeaderText = ""
            Colh.Name = Colh.DataPropertyName
            Colh.Width = 50
            Colh.DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
            Colh.Tag = CStr(1)
            Colh.SortMode = DataGridViewColumnSortMode.NotSortable
            '
            Dim Colcmd As New DataGridViewTextBoxColumn()
            Colcmd.DataPropertyName = "cmd" & x.ToString
            Colcmd.HeaderText = ""
            Colcmd.Name = Colcmd.DataPropertyName
            Colcmd.Tag = CStr(6)
            Colcmd.SortMode = DataGridViewColumnSortMode.NotSortable
            '
            grd.Columns.AddRange(New DataGridViewColumn() {Colh, Colcmd})
            '
        Next x
    End Sub
#End Region
    ''' <summary>
    ''' When base has no rows for obj, it first creates them: one row per index 1..maxi, with the
    ''' cmd columns of obj_cmd entries that have mw&lt;&gt;0 prefilled with their uppercased txt. It
    ''' then hides every command pair and shows only those whose obj_cmd row has mw&lt;&gt;0.
    ''' Finally it binds the base rows ordered by objix, so grid row r holds objix r+1, which btnOK
    ''' relies on.
    ''' </summary>
    Private Sub GRD_LoadData(obj As String, pnl As Integer, ByVal buf As List(Of Byte))
        grd.Visible = False
        '
        Dim NumOBJ As Integer = 0
        Dim SQL As String = ""
        Dim cmdSQL As OleDb.OleDbCommand = New OleDb.OleDbCommand("", cnMain)
        '
        'verifica se OBJ è stato precaricato
        NumOBJ = Val(GetFieldValue("SELECT count(obj) as totale FROM base WHERE obj='" & obj & "'", "totale", myCN))
        Dim myC As OleDb.OleDbDataReader
        If NumOBJ = 0 Then
            'carica dati di base
            '   ottiene lista colonne cmd
            '
            Dim sCols As String = ""
            Dim sVals As String = ""
            cmdSQL.CommandText = "SELECT * FROM obj_cmd WHERE obj='" & obj & "' AND mw<>0 ORDER BY obj_ord"
            myC = cmdSQL.ExecuteReader
            '
            If myC.HasRows Then
                Dim ixC As Integer = 0
                Do While myC.Read
                    ixC += 1
                    ' obj_ord 0 maps to field cmd1. Entries with obj_ord 0 and 2 and txt "a" and
                    ' "b" give sCols ", cmd1, cmd3" and sVals ", 'A', 'B'", which are appended as
                    ' they are to every INSERT below.
                    sCols = sCols & ", cmd" & (myC("obj_ord") + 1).ToString
                    sVals = sVals & ", '" & myC("txt").ToString.ToUpper & "'"
                Loop
            End If
            myC.Close()
            '
            '   ottiene lista righe
            'se non caricato
            cmdSQL.CommandText = "SELECT * FROM (pnl_obj INNER JOIN obj ON pnl_obj.obj=obj.obj) WHERE pnl_obj.pnl=" & pnl.ToString & " AND obj.obj='" & obj & "' AND obj.mw<>0 ORDER BY obj.ord"
            myC = cmdSQL.ExecuteReader
            '
            If myC.HasRows Then
                Dim maxi As Integer
                Dim s As String
                Dim txt1 As String
                Dim cmd As OleDb.OleDbCommand
                '
                myC.Read()
                maxi = myC("maxi")
                s = ""
                txt1 = ""
                cmd = New OleDb.OleDbCommand("", myCN)
                '
                For NumOBJ = 1 To maxi
                    '
                    If myC("sb") = 0 Then
                        s = GetFieldValue("SELECT txt FROM obj WHERE obj='" & myC("obj.obj") & "'", "txt", cnMain)
                        If maxi > 1 Then s = s & " " & NumOBJ.ToString
                        txt1 = s
                    Else
                        '
                        s = Prg_GetObjTxt(NumOBJ, myC("tbl"), myC("nb"), myC("sb"), CInt(myC("offset")), buf)
                        txt1 = Strings.Right(StrDup(maxi.ToString.Length, "0") & NumOBJ.ToString, maxi.ToString.Length) & " - " & s
                    End If
                    cmd.CommandText = "INSERT INTO base (obj, objix, txtprg, txt " & sCols & ") VALUES ('" & myC("obj.obj") & "'," & NumOBJ & ",?,?" & sVals & ")"
                    ' The same command is reused for each row, so the old parameters are cleared
                    ' before the two positional ones are added again.
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@txtprg", If(txt1, ""))
                    cmd.Parameters.AddWithValue("@txt", If(s, ""))
                    cmd.ExecuteNonQuery()
                Next
                '
                cmd.Dispose()
            End If
            myC.Close()
        End If
        '
        'carica borders
        For codice As Integer = 1 To NumCmdColumns
            grd.Columns("cmd" & codice).Visible = False
            grd.Columns("hdn" & codice).Visible = False
        Next
        ' Indexed by column number 1..NumCmdColumns; element 0 is not used.
        Dim visible(NumCmdColumns) As Boolean
        '
        cmdSQL.CommandText = "SELECT * FROM obj_cmd WHERE obj='" & obj & "' ORDER BY obj_ord"
        myC = cmdSQL.ExecuteReader
        NumOBJ = 0
        Do While myC.Read
            NumOBJ = myC("obj_ord") + 1
            ' Ordinals beyond the grid's column pairs are skipped, so their settings are ignored.
            If NumOBJ <= NumCmdColumns Then
                grd.Columns("cmd" & NumOBJ.ToString).HeaderText = myC("txt")
                visible(NumOBJ) = (myC("mw") <> 0)
            End If
        Loop
        myC.Close()
        '
        cmdSQL.Dispose()
        '
        Cursor.Current = Cursors.WaitCursor
        '
        SQL = "SELECT * FROM base WHERE obj='" & obj & "' ORDER BY objix"
        Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(SQL, myCN)
        Dim dt As DataTable = New DataTable()
        dt.Locale = System.Globalization.CultureInfo.InvariantCulture
        '
        da.Fill(dt)
        grd.DataSource = dt
        dt.Dispose()
        da.Dispose()
        '
        For x As Integer = 1 To 9
            grd.Columns("cmd" & x.ToString).Visible = visible(x)
            grd.Columns("hdn" & x.ToString).Visible = visible(x)
        Next
        grd.Visible = True
        '
        Cursor.Current = Cursors.Default
    End Sub
    Private Sub GRD_SetColummAutoSizeMode()
        For x As Integer = 0 To grd.ColumnCount - 1
            grd.Columns(x).AutoSizeMode = Val(grd.Columns(x).Tag)
        Next x
    End Sub
    Private Sub GRD_CheckCmd(ByVal obj As String, b As List(Of Byte))
    End Sub
    ''' <summary>
    ''' Ignores header clicks and columns 0 to 2. In an hdn column, every selected row gets the
    ''' opposite of the lowest selected row's value: rows 2 and 5 holding 0 and 1 both become 1. In
    ''' a txt or cmd column, a dialog edits the current cell's text and the result is written into
    ''' column c of every selected row. Only SomethingToSave is set; nothing is saved here.
    ''' </summary>
    Private Sub GRD_Edit(r As Integer, c As Integer)
        If r < 0 Or c < 3 Then Exit Sub
        '
        Dim ListaRighe() As Integer = Nothing
        Call Me.GetSelectedROWS(ListaRighe)
        '
        If IsNothing(ListaRighe) Then Exit Sub
        '
        Dim s As String = grd.Columns(c).Name
        '
        If s.StartsWith("hdn") Then
            ' verifica valore celle selezionate
            ' se ci sono === non visti === li setta TUTTI su === visti ===
            Dim visto As Integer = 0
            'dalla prima alla selezionata
            If grd.Rows(ListaRighe(0)).Cells(c).Value = 0 Then visto = 1
            '
            For r = 0 To UBound(ListaRighe)
                grd.Rows(ListaRighe(r)).Cells(c).Value = visto
            Next
            SomethingToSave = True
        End If
        If s.StartsWith("txt") Or s.StartsWith("cmd") Then
            Dim myfrm As fMyWebEdit2 = New fMyWebEdit2
            myfrm.myEditType = 0 ' griglia
            myfrm.Text = myCfg.SoftwareName
            myfrm.lbl.Text = grd.Columns(c).HeaderText
            If IsDBNull(grd.CurrentCell.Value) Then myfrm.mytxt = "" Else myfrm.mytxt = Trim(grd.CurrentCell.Value)
            myfrm.ShowDialog()
            ' A non-empty Tag on the dialog is treated as a cancel: no cell changes and the flag
            ' is left as it was.
            If myfrm.Tag <> "" Then Exit Sub
            s = myfrm.mytxt
            For r = 0 To UBound(ListaRighe)
                grd.Rows(ListaRighe(r)).Cells(c).Value = s
            Next
            SomethingToSave = True
        End If
    End Sub
    ''' <summary>
    ''' Reads the selected node's base rows again in the same objix order as GRD_LoadData and copies
    ''' grid values from column 3 onward into them by position. Empty hdn cells become 0 and empty
    ''' text cells become "". The command builder derives the UPDATE from the SELECT, which needs a
    ''' key column in base. Called from trw_BeforeSelect, SelectedNode is still the node being left,
    ''' so the rows shown are the ones saved.
    ''' </summary>
    Private Sub GRD_SaveData()
        Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM base WHERE obj='" & trw.SelectedNode.Name & "' ORDER BY objix", myCN)
        Dim cmd As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(da)
        Dim dt As DataTable = New DataTable()
        da.Fill(dt)
        '
        For r As Integer = 0 To grd.Rows.Count - 1
            ' Starting at 3 skips objix, obj and txtprg, which the user cannot edit.
            For c As Integer = 3 To grd.Columns.Count - 1
                If grd.Columns(c).Name.StartsWith("hdn") Then
                    If IsDBNull(grd.Rows(r).Cells(c).Value) Then
                        dt.Rows(r).Item(grd.Columns(c).Name) = 0
                    Else
                        dt.Rows(r).Item(grd.Columns(c).Name) = Val(grd.Rows(r).Cells(c).Value)
                    End If
                Else
                    If IsDBNull(grd.Rows(r).Cells(c).Value) Then
                        dt.Rows(r).Item(grd.Columns(c).Name) = ""
                    Else
                        dt.Rows(r).Item(grd.Columns(c).Name) = grd.Rows(r).Cells(c).Value
                    End If
                End If
            Next c
        Next r
        da.Update(dt)
        dt.Dispose()
        cmd.Dispose()
        da.Dispose()
        SomethingToSave = False
    End Sub
    '
#End Region
    ''' <summary>
    ''' Adds one root node per object of panel myBuf(0) with mw&lt;&gt;0, in obj.ord order. The node
    ''' Name is the obj code that every later query filters on. Selecting the first node raises
    ''' AfterSelect, which loads the grid, so the grid must already exist.
    ''' </summary>
    Private Sub LoadTRW()
        trw.Nodes.Clear()
        trw.ImageList = iml
        '
        Dim chid As TreeNode
        Dim sSQL As String = "SELECT * FROM (pnl_obj INNER JOIN obj ON pnl_obj.obj=obj.obj) WHERE pnl=" & myBuf(0) & " AND (obj.mw<>0) ORDER BY obj.ord"
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(sSQL, cnMain)
        Dim rd As OleDb.OleDbDataReader = cmd.ExecuteReader()
        If rd.HasRows Then
            Do While rd.Read
                chid = trw.Nodes.Add(rd("pnl_obj.obj"), rd("txt"))
            Loop
        End If
        rd.Close()
        cmd.Dispose()
        '
        If trw.Nodes.Count > 0 Then trw.SelectedNode = trw.Nodes(0)
    End Sub
#Region "form calls"
    ''' <summary>
    ''' The order matters: the column count is needed by GRD_FormatStyle, the grid must exist before
    ''' it is styled, and myBuf must be read before LoadTRW, because both the tree query and
    ''' AfterSelect use myBuf(0).
    ''' </summary>
    Private Sub fMyWebImport_Load(sender As Object, e As EventArgs) Handles Me.Load
        NumCmdColumns = GetNumCmdColumns()
        '
        trw.Font = mCfg.myCfgDrawing.Font
        CreateGRD()
        '
        grd.Font = mCfg.myCfgDrawing.Font
        GRD_FormatStyle()
        '
        Call GetAllTXT(Me, Nothing, cnMain)
        Call GetAllTXT(sp.Panel2, Nothing, cnMain)
        '
        grd.RowHeadersDefaultCellStyle.BackColor = Color.FromKnownColor(KnownColor.ControlLight)
        grd.Columns("txtprg").DefaultCellStyle.BackColor = Color.FromKnownColor(KnownColor.ControlLight)
        ' Frozen and read-only, so the text read from the file stays in view while the command
        ' columns scroll.
        grd.Columns("txtprg").Frozen = True
        grd.Columns("txtprg").ReadOnly = True
        '
        myBuf = System.IO.File.ReadAllBytes(myPrgFile).ToList()
        '
        LoadTRW()
        ' Switches to the node keyed "GR", which raises the select events again when it differs
        ' from the first node.
        If trw.Nodes.Count > 0 Then trw.SelectedNode = trw.Nodes("GR")
        SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 3)
    End Sub
    ''' <summary>
    ''' Saves grid edits to base, then walks the rows of the object shown. For each row whose hdn
    ''' value is non-zero it adds an object row with objix r+1. For each visible cmdN whose hdnN
    ''' value is non-zero it adds a command row. The command text is the cell text if it is
    ''' non-empty, otherwise the column header. Example: row 0 with hdn2 = 1, an empty cmd2 and
    ''' header "OPEN" gives objix 1 and a command row "OPEN" with cmdord 1.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim s As String = ""
        '
        Cursor = Cursors.WaitCursor
        '
        'metto al giusto away tutte le modifiche fatte sulle hdn e cmd??????
        GRD_SaveData()
        '
        Dim NewIDObj As Long
        For r As Integer = 0 To grd.Rows.Count - 1
            If grd.Rows(r).Cells("hdn").Value <> 0 Then
                '
                NewIDObj = Item_AddOBJ(myIDP, grd.Rows(r).Cells("txt").Value, trw.SelectedNode.Name, r + 1)
                '
                For cmd As Integer = 1 To 9
                    ' And, not AndAlso, so both conditions are evaluated for each of the nine
                    ' command numbers.
                    If grd.Columns("cmd" & cmd).Visible And grd.Rows(r).Cells("hdn" & cmd).Value <> 0 Then
                        s = grd.Columns("cmd" & cmd).HeaderText
                        If Not IsDBNull(grd.Rows(r).Cells("cmd" & cmd).Value) Then
                            If grd.Rows(r).Cells("cmd" & cmd).Value <> "" Then s = grd.Rows(r).Cells("cmd" & cmd).Value
                        End If
                        Item_AddCMD(NewIDObj, s, trw.SelectedNode.Name, cmd - 1, (r + 1).ToString)
                    End If
                Next
            End If
        Next
        '
        Cursor = Cursors.Default
        Me.Close()
    End Sub
    ''' <summary>
    ''' Closes without saving, so unsaved grid edits are lost and struct is not changed.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#Region "grd"
    ''' <summary>
    ''' Double-click, F2 and Enter all send the current cell to GRD_Edit.
    ''' </summary>
    Private Sub grd_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grd.CellMouseDoubleClick
        GRD_Edit(e.RowIndex, e.ColumnIndex)
    End Sub
    Private Sub grd_KeyDown(sender As Object, e As KeyEventArgs) Handles grd.KeyDown
        If e.KeyCode = Keys.F2 Then
            GRD_Edit(grd.CurrentCell.RowIndex, grd.CurrentCell.ColumnIndex)
        End If
    End Sub
    Private Sub grd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles grd.KeyPress
        If Asc(e.KeyChar) = 13 Then
            GRD_Edit(grd.CurrentCell.RowIndex, grd.CurrentCell.ColumnIndex)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Loads the newly selected object's rows for panel myBuf(0), then puts the current cell on the
    ''' txt column of row 0. The Try swallows the error raised when the object has no rows.
    ''' </summary>
    Private Sub trw_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trw.AfterSelect
        ' carica borders
        grd.Visible = False
        Call GRD_LoadData(e.Node.Name, myBuf(0), myBuf)
        grd.Visible = True
        Try
            grd.CurrentCell = grd.Rows(0).Cells(4)
        Catch ex As Exception
            '
        End Try
    End Sub
    ''' <summary>
    ''' Runs before the selection changes. Yes saves the rows of the object being left, No drops the
    ''' pending edits because AfterSelect reloads from base, and Cancel keeps the current node.
    ''' </summary>
    Private Sub trw_BeforeSelect(sender As Object, e As TreeViewCancelEventArgs) Handles trw.BeforeSelect
        If SomethingToSave Then
            Select Case MsgBox(GetTXT(723, cnMain), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Information)
                Case MsgBoxResult.Yes
                    GRD_SaveData()
                Case MsgBoxResult.No
                    SomethingToSave = False
                Case Else
                    e.Cancel = True
            End Select
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Lets the user choose another .prg file, starting in the database's folder. A file whose
    ''' first byte differs from myBuf(0) is rejected with a message. Otherwise, for every object
    ''' present in base, it rewrites txtprg and txt of indexes 1..maxi from the new file's bytes,
    ''' then reloads the grid. The txt values the user edited in base are therefore replaced.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim newBuf As List(Of Byte) = New List(Of Byte)
        Dim newPrgFIle As String = ""
        OFD.InitialDirectory = IO.Path.GetDirectoryName(myCN.DataSource)
        OFD.FileName = IO.Path.GetFileName(newPrgFIle)
        OFD.CheckFileExists = True
        OFD.CheckPathExists = True
        OFD.Filter = "prg files (*.prg)|*.prg"
        If OFD.ShowDialog = DialogResult.OK Then
            newPrgFIle = OFD.FileName
            newBuf.AddRange(System.IO.File.ReadAllBytes(newPrgFIle))
            '
            If newBuf(0) <> myBuf(0) Then
                MsgBox(GetTXT(2045, cnMain), MsgBoxStyle.Information, myCfg.SoftwareName)
            Else
                'obj distinct da base
                Dim xCount As Integer = -1
                Dim SQL As String = "SELECT DISTINCT obj FROM base"
                Dim myOBJ() As String = Nothing
                Dim myTXT As String = ""
                Dim cm As OleDb.OleDbCommand = New OleDb.OleDbCommand(SQL, myCN)
                Dim rd As OleDb.OleDbDataReader = cm.ExecuteReader
                If rd.HasRows Then
                    Do While rd.Read
                        xCount = xCount + 1
                        ReDim Preserve myOBJ(xCount)
                        myOBJ(xCount) = rd("obj")
                    Loop
                End If
                rd.Close()
                cm.Dispose()
                '
                'di ogni oggetto base, cerco pos delle righe
                For y As Integer = 0 To UBound(myOBJ)
                    SQL = "SELECT * FROM pnl_obj WHERE pnl=" & newBuf(0).ToString & " AND obj='" & myOBJ(y) & "'"
                    cm = New OleDb.OleDbCommand(SQL, cnMain)
                    rd = cm.ExecuteReader
                    '
                    If rd.HasRows Then
                        rd.Read()
                        '
                        Dim x As Object
                        For x = 1 To rd("maxi")
                            SQL = Prg_GetObjTxt(x, rd("tbl"), rd("nb"), rd("sb"), CInt(rd("offset")), newBuf)
                            ' Same zero padding as GRD_LoadData, so the rewritten txtprg has the
                            ' same form as when the row was first created.
                            myTXT = Strings.Right(StrDup(rd("maxi").ToString.Length, "0") & x.ToString, rd("maxi").ToString.Length) & " - " & SQL
                            ' Rows are matched by obj and objix, so only indexes that already
                            ' exist in base are updated; extra indexes in the new file add no
                            ' rows.
                            Dim cmUpdate As OleDb.OleDbCommand = New OleDb.OleDbCommand("UPDATE base SET txtprg=?, txt=? WHERE obj='" & myOBJ(y) & "' AND objix=" & x.ToString, myCN)
                            cmUpdate.Parameters.AddWithValue("@txtprg", myTXT)
                            cmUpdate.Parameters.AddWithValue("@txt", If(SQL, ""))
                            '
                            cmUpdate.ExecuteNonQuery()
                            cmUpdate.Dispose()
                            '
                        Next x
                    End If
                    rd.Close()
                    cm.Dispose()
                Next y
                '
                'refresh
                grd.Visible = False
                Call GRD_LoadData(trw.SelectedNode.Name, myBuf(0), myBuf)
                grd.Columns(1).DefaultCellStyle = grd.RowHeadersDefaultCellStyle
                Call GRD_CheckCmd(trw.SelectedNode.Name, newBuf)
                grd.Visible = True
            End If
            '

        End If
    End Sub
End Class
