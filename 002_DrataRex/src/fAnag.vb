' Lists and maintains the records of one kind of table, chosen by myType, read through the OleDb
' connection myCn with the query mySql. The caller fills these fields before showing the form. On
' Load the form sets up the menus, builds the grid columns for that kind, loads and sorts the
' data. The menu and toolbar actions (new, copy, edit, delete, trash, find, filter, export) read
' the ids of the selected rows from grid column 0 and then reload through GRD_RefreshData, which
' keeps the current cell and the sort. When txtCaller is set the form works as a picker: a double
' click or the link entry writes the chosen ids or codes, joined by "|", into that text box and
' closes the form.
Imports System.IO
Imports PdfSharp.Pdf
Imports PdfSharp

Public Class fAnag

    ''' <summary>
    ''' Shared by every query and command in the form; ExecuteReader and ExecuteNonQuery need it
    ''' already open.
    ''' </summary>
    Public myCn As OleDb.OleDbConnection
    ''' <summary>
    ''' Reused at every reload; since GRD_Format turns AutoGenerateColumns off, only result columns
    ''' whose names match a DataPropertyName set there appear in the grid.
    ''' </summary>
    Public mySql As String
    ''' <summary>
    ''' Compared with eTable members and with the raw values 2 to 9; it picks caption, columns,
    ''' menus and the insert, copy and delete rules. A negative value also puts an extra text in
    ''' front of the caption.
    ''' </summary>
    Public myType As Int32

    ''' <summary>
    ''' Set only in picker mode; tmr_Tick writes the picked values here and Set_Menu_Link shows the
    ''' link entry only when it is set.
    ''' </summary>
    Public txtCaller As TextBox

    ''' <summary>
    ''' Kept between searches so that GRD_FindNext can repeat the last search without asking again.
    ''' </summary>
    Private TextToFind As String = ""
    ''' <summary>
    ''' Saved by grd_ColumnHeaderMouseClick and applied again after each reload; Load starts it at
    ''' 1.
    ''' </summary>
    Private SortColumnIndex As Integer
    ''' <summary>
    ''' Passed to grd.Sort as a ListSortDirection value: 0 is ascending and 1 is descending.
    ''' </summary>
    Private SortDirection As Integer

#Region "SETUP Form's Caption"
    ''' <summary>
    ''' Builds the caption from myType, either a text fetched through GetTXT with cn or a fixed
    ''' text. A non-empty s is appended after a space. For example tblCust with s = "X" gives
    ''' GetTXT(58) followed by " X". Kinds not listed get a fixed fallback caption rather than an
    ''' empty title.
    ''' </summary>
    Public Sub SetText(ByVal cn As OleDb.OleDbConnection, Optional ByVal s As String = "")
        Dim txt As String

        Select Case myType

            Case eTable.tblOper : txt = GetTXT(57, cn)
            Case eTable.tblPanel : txt = GetTXT(1331, cn)
            Case eTable.tblCust : txt = GetTXT(58, cn)
            Case eTable.tblUser : txt = GetTXT(1125, cn)
            Case eTable.tblAtt : txt = GetTXT(1178, cn)
            Case eTable.tblCam : txt = GetTXT(1177, cn)
            Case eTable.tblMdm : txt = GetTXT(1849, cn)
            Case eTable.tblEvent : txt = GetTXT(1029, cn)
            Case eTable.tblGrpUsr : txt = GetTXT(639, cn)
            Case eTable.tblButton : txt = GetTXT(524, cn)
            Case eTable.tblGrpPnl : txt = GetTXT(526, cn)
            Case eTable.tblMACRO : txt = GetTXT(332, cn)

            Case eTable.tblTwh : txt = GetTXT(528, cn)
            Case eTable.tblMap : txt = GetTXT(195, cn)


            Case eTable.tblSRV : txt = GetTXT(1182, cn)


            ' The three sensor kinds share one base text and differ only by their suffix.
            Case eTable.tblNRSensorTaltavioCyble : txt = GetTXT(639, cn) + " - CONTACT-ID"
            Case eTable.tblNRSensorTaltavioSIA : txt = GetTXT(639, cn) + " - SIA"
            Case eTable.tblNRSensorTaltavioTcpIP : txt = GetTXT(639, cn) + " - TCP-IP"

                '----------------------------------------------
            Case eTable.tblTgs : txt = "Elenco componenti"
            Case eTable.tblMap_mdm : txt = "Elenco mapp stati"
            Case eTable.tblMapItm : txt = "Elenco stati"
            Case eTable.tblcmd : txt = "Elenco comandi"
            Case eTable.tblCentrale : txt = "Centrali Taltavio"

            Case eTable.tblAxCompo : txt = "Componenti centrale"
            Case eTable.tblAxT : txt = "Tabelle di supporto"
            Case eTable.tblAxC : txt = "Tabelle di calcolo"

            Case eTable.tblMAPStile : txt = "Stili MyWeb"
            Case Else : txt = "Anagrafica non nota"
        End Select

        ' The suffix goes on before the next line. For a negative myType it is therefore
        ' lowercased along with the rest of the caption, behind the prefix text.
        If s <> "" Then txt = txt + " " + s
        If myType < 0 Then txt = GetTXT(1844, mEnvironment.cnMain) + " " + txt.ToLower
        Me.Text = txt
    End Sub

#End Region

#Region "Set Menu"
    ''' <summary>
    ''' For operators, customers and panels the trash setting decides which pair of entries shows:
    ''' moving to trash when it is non-zero, or outright delete when it is zero. Exactly one pair
    ''' shows. Every other kind always offers delete and never trash.
    ''' </summary>
    Public Sub Set_Trash()

        Select Case myType
            Case eTable.tblOper, eTable.tblCust, eTable.tblPanel
                cmnuTrash.Visible = (myCfgGeneral.trash <> 0)
                btnTrash.Visible = (myCfgGeneral.trash <> 0)

                cmnuDel.Visible = (myCfgGeneral.trash = 0)
                btnDel.Visible = (myCfgGeneral.trash = 0)

            Case Else
                cmnuTrash.Visible = False
                btnTrash.Visible = False

                cmnuDel.Visible = True
                btnDel.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Kinds 2 to 9 and the three sensor kinds are read-only here: new, edit, copy, trash and
    ''' delete are all disabled. Every other kind gets them all enabled.
    ''' </summary>
    Public Sub Set_Menu()

        Dim b As Boolean

        b = False
        Select Case myType
            Case 2, 3, 4, 5, 6, 7, 8, 9
            Case eTable.tblNRSensorTaltavioCyble, eTable.tblNRSensorTaltavioSIA, eTable.tblNRSensorTaltavioTcpIP
            Case Else : b = True
        End Select

        cmnuEdit.Enabled = b
        cmnuCopy.Enabled = b
        cmnuNew.Enabled = b

        cmnuTrash.Enabled = b
        cmnuDel.Enabled = b


        ' Export to the sync folder is offered only for panels; import stays hidden whatever the
        ' kind.
        cmnuExportSep.Visible = (myType = eTable.tblPanel)
        cmnuExport.Visible = (myType = eTable.tblPanel)
        cmnuImport.Visible = False

        ' The toolbar buttons copy the Enabled state of the menu entries, so the entries must be
        ' set first.
        btnNew.Enabled = cmnuNew.Enabled
        btnEdit.Enabled = cmnuEdit.Enabled
        btnCopy.Enabled = cmnuCopy.Enabled

        btnDel.Enabled = cmnuDel.Enabled
        btnTrash.Enabled = cmnuTrash.Enabled

    End Sub

    ''' <summary>
    ''' The link entry picks the selected rows for the calling text box, so it only shows when
    ''' txtCaller is set.
    ''' </summary>
    Public Sub Set_Menu_Link()
        cmnuLink.Visible = (txtCaller IsNot Nothing)
        cmnuLinkSep.Visible = (txtCaller IsNot Nothing)


        cmnuLink.Enabled = True
    End Sub

#End Region

#Region "DataGridView1"

    ''' <summary>
    ''' Fills id with the distinct values of column 0 of every row that holds a selected cell, in
    ''' SelectedCells order. ReDim seeds the array with one zero. Because i starts at -1, the first
    ''' id found overwrites that slot and later ids grow the array. For example, cells selected in
    ''' rows with ids 7, 7 and 9 give {7, 9}. A row whose id is 0 counts as already present and is
    ''' skipped. With nothing selected the result is {0}, so callers first check
    ''' SelectedCells.Count.
    ''' </summary>
    Private Sub GetSelectedID(ByRef id() As Int64)

        Dim i, n As Integer
        n = grd.SelectedCells.Count - 1
        i = -1

        ReDim id(0)
        For k As Integer = 0 To n

            Dim r As Integer = grd.SelectedCells(k).RowIndex
            If Not Array.Exists(id, Function(id_) id_ = grd.Rows(r).Cells(0).Value) Then
                i = i + 1
                ReDim Preserve id(i)
                id(i) = grd.Rows(r).Cells(0).Value
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns auto-sizing off on every column while the filter hides rows, so the widths are not
    ''' recomputed once per row change.
    ''' </summary>
    Private Sub GRD_ResetColumnAutoSizeMode()
        Dim i As Integer

        For i = 0 To grd.ColumnCount - 1
            grd.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        Next
    End Sub
    ''' <summary>
    ''' Restores the mode stored as text in each column's Tag, read as a
    ''' DataGridViewAutoSizeColumnMode value: 1 is None, 6 is AllCells and 16 is Fill. A column
    ''' without a Tag gets 0, which is NotSet.
    ''' </summary>
    Private Sub GRD_SetColummAutoSizeMode()
        Dim i As Integer

        For i = 0 To grd.ColumnCount - 1
            grd.Columns(i).AutoSizeMode = Val(grd.Columns(i).Tag)
        Next

    End Sub
    ''' <summary>
    ''' Builds the columns for the style list. They are added in the order col0, col3, col1, col4,
    ''' col5, col2, so the hidden id sits at index 0, where GetSelectedID and GRD_MoveTo read it.
    ''' The unbound column "img_" shows an image in grd_CellFormatting. That image is built from the
    ''' hidden "img" column, whose name is "img_" without its last character.
    ''' </summary>
    Private Sub GRD_FormatStyle()

        Dim col1 As New DataGridViewTextBoxColumn
        Dim col2 As New DataGridViewTextBoxColumn
        Dim col3 As New DataGridViewImageColumn
        Dim col4 As New DataGridViewTextBoxColumn

        Dim col0 As New DataGridViewTextBoxColumn
        Dim col5 As New DataGridViewCheckBoxColumn

        grd.AutoGenerateColumns = False
        grd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize

        grd.Columns.AddRange(New DataGridViewColumn() {col0, col3, col1, col4, col5, col2})

        col0.DataPropertyName = "id"
        col0.Name = col0.DataPropertyName
        col0.Visible = False

        col1.DataPropertyName = "txt"
        col1.HeaderText = "0063 Nome"
        col1.Name = col1.DataPropertyName
        col1.Tag = CStr(6)


        col3.HeaderText = "0950 Image"
        col3.Name = "img_"
        col3.Width = 80


        col4.DataPropertyName = "obj"
        col4.HeaderText = "1198 Associato a"
        col4.Name = col4.DataPropertyName
        col4.Tag = CStr(6)


        col5.DataPropertyName = "def"
        col5.HeaderText = "1853"
        col5.Name = col5.DataPropertyName
        col5.Tag = CStr(6)

        col2.DataPropertyName = "img"
        col2.Name = col2.DataPropertyName
        col2.Visible = False

    End Sub
    ''' <summary>
    ''' The hidden id stays at index 0 for the shared row lookups. The mdm column takes the
    ''' remaining width through its Fill tag.
    ''' </summary>
    Private Sub GRD_FormatMdm()


        Dim c0 As New DataGridViewTextBoxColumn
        Dim col1 As New DataGridViewTextBoxColumn
        Dim col2 As New DataGridViewTextBoxColumn

        grd.AutoGenerateColumns = False
        grd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize

        grd.Columns.AddRange(New DataGridViewColumn() {c0, col1, col2})

        c0.DataPropertyName = "id"
        c0.HeaderText = "ID"
        c0.Name = c0.DataPropertyName
        c0.Tag = CStr(6)
        c0.Visible = False

        col1.DataPropertyName = "txt"
        col1.HeaderText = "0063" 'Nome
        col1.Name = col1.DataPropertyName
        col1.Tag = CStr(6)


        col2.DataPropertyName = "mdm"
        col2.HeaderText = "0106 'stringa per inizializzazione"
        col2.Name = col2.DataPropertyName
        col2.Tag = CStr(16)


    End Sub
    ''' <summary>
    ''' The "address" column has no bound field, so it shows nothing unless a value is written into
    ''' it. The tipo, com, ip and autostart fields stay hidden and are still readable through the
    ''' row cells.
    ''' </summary>
    Private Sub GRD_FormatRec()

        Dim col0 As New DataGridViewTextBoxColumn

        Dim col1 As New DataGridViewTextBoxColumn
        Dim col2 As New DataGridViewTextBoxColumn
        Dim col4 As New DataGridViewTextBoxColumn
        Dim col5 As New DataGridViewTextBoxColumn
        Dim col6 As New DataGridViewTextBoxColumn

        Dim col7 As New DataGridViewTextBoxColumn
        Dim col8 As New DataGridViewTextBoxColumn

        grd.AutoGenerateColumns = False
        grd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize

        grd.Columns.AddRange(New DataGridViewColumn() {col0, col1, col4, col5, col6, col7, col8, col2})

        col0.DataPropertyName = "id"
        col0.HeaderText = "ID"
        col0.Name = col0.DataPropertyName
        col0.Tag = CStr(6)
        col0.Visible = False

        col1.DataPropertyName = "txt"
        col1.HeaderText = "0063" 'Nome
        col1.Name = col1.DataPropertyName
        col1.Tag = CStr(6)


        col4.DataPropertyName = ""
        col4.Name = "address"
        col4.Tag = CStr(6)


        col5.DataPropertyName = "mdm"
        col5.HeaderText = "0106 'stringa per inizializzazione"
        col5.Name = col5.DataPropertyName
        col5.Tag = CStr(16)


        col6.DataPropertyName = "tipo"
        col6.Name = col6.DataPropertyName
        col6.Tag = CStr(1)
        col6.Visible = False

        col7.DataPropertyName = "com"
        col7.Name = col7.DataPropertyName
        col7.Tag = CStr(1)
        col7.Visible = False

        col8.DataPropertyName = "ip"
        col8.Name = col8.DataPropertyName
        col8.Tag = CStr(1)
        col8.Visible = False

        col2.DataPropertyName = "autostart"
        col2.Name = col2.DataPropertyName
        col2.Visible = False

    End Sub
    ''' <summary>
    ''' Builds the columns for att records. The "condition" value is turned into text in
    ''' grd_CellFormatting, and the hidden "pnl" field holds the list of panels. The unbound "cpnl"
    ''' column shows how many panels that list contains. pnl is added before cpnl, so it sits at
    ''' index 3 and cpnl at index 4.
    ''' </summary>
    Private Sub GRD_FormatAtt()


        Dim col0 As New DataGridViewTextBoxColumn
        Dim col1 As New DataGridViewTextBoxColumn
        Dim col2 As New DataGridViewTextBoxColumn

        Dim col4 As New DataGridViewTextBoxColumn
        Dim col5 As New DataGridViewTextBoxColumn

        grd.AutoGenerateColumns = False
        grd.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
        grd.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        grd.Columns.AddRange(New DataGridViewColumn() {col0, col1, col2, col5, col4})

        col0.DataPropertyName = "id"
        col0.HeaderText = "ID"
        col0.Name = col0.DataPropertyName
        col0.Tag = CStr(6)
        col0.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
        col0.Visible = True

        col1.DataPropertyName = "txt"
        col1.HeaderText = "0063" 'Nome
        col1.Name = col1.DataPropertyName
        col1.Width = 300


        col2.DataPropertyName = "condition"
        col2.HeaderText = "0039"
        col2.Name = col2.DataPropertyName
        col2.Width = 220


        col5.DataPropertyName = "pnl"
        col5.Name = col5.DataPropertyName
        col5.Visible = False

        col4.DataPropertyName = ""
        col4.HeaderText = "0019"
        col4.Name = "cpnl"
        col4.Tag = CStr(6)
        col4.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    End Sub
    ''' <summary>
    ''' Builds the columns for panels. The "code" column always exists but is shown only when myCpy
    ''' starts with "AX"; tmr_Tick reads it by name even while it is hidden. The ip column is placed
    ''' before the hidden tel column.
    ''' </summary>
    Private Sub GRD_FormatPnl()

        Dim col0 As New DataGridViewTextBoxColumn
        Dim col1 As New DataGridViewTextBoxColumn
        Dim col2 As New DataGridViewTextBoxColumn
        Dim col3 As New DataGridViewTextBoxColumn
        Dim col4 As New DataGridViewTextBoxColumn
        Dim col5 As New DataGridViewTextBoxColumn
        Dim col6 As New DataGridViewTextBoxColumn

        grd.AutoGenerateColumns = False
        grd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize

        grd.Columns.AddRange(New DataGridViewColumn() {col0, col1, col2, col3, col4, col6, col5})

        col0.DataPropertyName = "id"
        col0.HeaderText = "ID"
        col0.Name = col0.DataPropertyName
        col0.Tag = CStr(6)
        col0.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        col0.Visible = True

        col1.DataPropertyName = "name"
        col1.HeaderText = "0034" 'Nome
        col1.Name = col1.DataPropertyName
        col1.Width = 230


        col2.DataPropertyName = "prg"
        col2.HeaderText = "File"
        col2.Name = col2.DataPropertyName
        col2.Width = 210
        col2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        col3.DataPropertyName = "code"
        col3.HeaderText = "0002"
        col3.Name = col3.DataPropertyName
        col3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        col3.Tag = CStr(6)
        If Not myCpy.StartsWith("AX") Then col3.Visible = False

        col6.DataPropertyName = "ip"
        col6.HeaderText = "1296"
        col6.Name = col6.DataPropertyName
        col6.Width = 230
        col6.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft


        col4.DataPropertyName = "gsm"
        col4.HeaderText = "GSM"
        col4.Name = col4.DataPropertyName
        col4.Width = 120
        col4.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft


        col5.DataPropertyName = "tel"
        col5.HeaderText = "0123"
        col5.Name = col5.DataPropertyName
        col5.Width = 120
        col5.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        col5.Visible = False

    End Sub
    ''' <summary>
    ''' to2 and to0 are narrow, unlabelled columns. grd_CellFormatting draws a marker in them for
    ''' non-zero values and decrypts the other text columns.
    ''' </summary>
    Private Sub GRD_FormatOper()

        Dim col0 As New DataGridViewTextBoxColumn
        Dim col1 As New DataGridViewTextBoxColumn
        Dim col2 As New DataGridViewTextBoxColumn

        Dim col4 As New DataGridViewTextBoxColumn
        Dim col5 As New DataGridViewTextBoxColumn
        Dim col6 As New DataGridViewTextBoxColumn

        grd.AutoGenerateColumns = False
        grd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize

        grd.Columns.AddRange(New DataGridViewColumn() {col0, col1, col4, col2, col6, col5})

        col0.DataPropertyName = "id"
        col0.HeaderText = "ID"
        col0.Name = col0.DataPropertyName
        col0.Tag = CStr(6)
        col0.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        col0.Visible = True

        col1.DataPropertyName = "name"
        col1.HeaderText = "0063" 'Nome
        col1.Name = col1.DataPropertyName
        col1.Width = 300


        col4.DataPropertyName = "to2"
        col4.HeaderText = ""
        col4.Name = col4.DataPropertyName
        col4.Width = 30
        col4.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


        col2.DataPropertyName = "cloudusr"
        col2.HeaderText = "Cloud"
        col2.Name = col2.DataPropertyName
        col2.Tag = CStr(6)
        col2.Width = 150
        col2.Visible = True

        col6.DataPropertyName = "to0"
        col6.HeaderText = ""
        col6.Name = col6.DataPropertyName
        col6.Width = 30
        col6.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        col5.DataPropertyName = "email"
        col5.HeaderText = "0412"
        col5.Name = col5.DataPropertyName
        col5.Width = 300

    End Sub

    ''' <summary>
    ''' Same layout as the operator list, without the cloud column and with only the to0 flag
    ''' column.
    ''' </summary>
    Private Sub GRD_FormatCust()


        Dim col0 As New DataGridViewTextBoxColumn
        Dim col1 As New DataGridViewTextBoxColumn
        Dim col2_ As New DataGridViewTextBoxColumn
        Dim col4 As New DataGridViewTextBoxColumn

        grd.AutoGenerateColumns = False
        grd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize

        grd.Columns.AddRange(New DataGridViewColumn() {col0, col1, col2_, col4})

        col0.DataPropertyName = "id"
        col0.HeaderText = "ID"
        col0.Name = col0.DataPropertyName
        col0.Tag = CStr(6)
        col0.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        col0.Visible = True

        col1.DataPropertyName = "name"
        col1.HeaderText = "0063" 'Nome
        col1.Name = col1.DataPropertyName
        col1.Width = 300


        col2_.DataPropertyName = "to0"
        col2_.HeaderText = ""
        col2_.Name = col2_.DataPropertyName
        col2_.Width = 30
        col2_.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        col4.DataPropertyName = "email"
        col4.HeaderText = "0412"
        col4.Name = col4.DataPropertyName
        col4.Width = 300

    End Sub
    ''' <summary>
    ''' Used for kinds 2 to 9 and for the three sensor kinds. The unbound, 5-pixel "color" column
    ''' gets its back colour from the hidden "backcolor" field while the txt cell of the same row is
    ''' formatted.
    ''' </summary>
    Private Sub GRD_FormatEol()

        Dim col0 As New DataGridViewTextBoxColumn
        Dim col1 As New DataGridViewTextBoxColumn
        Dim col2 As New DataGridViewTextBoxColumn
        Dim col3 As New DataGridViewTextBoxColumn
        Dim col4 As New DataGridViewTextBoxColumn
        Dim col5 As New DataGridViewTextBoxColumn
        Dim col6 As New DataGridViewTextBoxColumn
        Dim col_backcolor As New DataGridViewTextBoxColumn
        Dim col_color As New DataGridViewTextBoxColumn

        grd.AutoGenerateColumns = False
        grd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize

        grd.Columns.AddRange(New DataGridViewColumn() {col0, col2, col1, col5, col6, col3, col_color, col4, col_backcolor})

        col0.DataPropertyName = "id"
        col0.HeaderText = "ID"
        col0.Name = col1.DataPropertyName
        col0.Tag = CStr(6)
        col0.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        col0.Visible = False

        col2.DataPropertyName = "protocollo"
        col2.HeaderText = "0318" ' protocollo
        col2.Name = col2.DataPropertyName
        col2.Visible = True
        col2.Tag = CStr(6)


        col1.DataPropertyName = "code"
        col1.HeaderText = "0002"
        col1.Name = col1.DataPropertyName
        col1.Tag = CStr(6)
        col1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        col5.DataPropertyName = "txt"
        col5.HeaderText = "0302"
        col5.Name = col5.DataPropertyName
        col5.Tag = CStr(6)

        col6.DataPropertyName = "code_att"
        col6.HeaderText = "0383"
        col6.Name = col6.DataPropertyName
        col6.Tag = CStr(6)

        col3.DataPropertyName = "link"
        col3.HeaderText = "1690"
        col3.Name = col3.DataPropertyName
        col3.Tag = CStr(6)

        col_color.DataPropertyName = ""
        col_color.HeaderText = ""
        col_color.Name = "color"
        col_color.Width = 5

        col4.DataPropertyName = "categoria"
        col4.HeaderText = "0039"
        col4.Name = col4.DataPropertyName
        col4.Tag = CStr(6)

        col_backcolor.DataPropertyName = "backcolor"
        col_backcolor.Name = col_backcolor.DataPropertyName
        col_backcolor.Visible = False

    End Sub


    ''' <summary>
    ''' Clears the rows and columns, then builds the column set for the current kind. Kinds without
    ''' a case here get no columns from this method.
    ''' </summary>
    Private Sub GRD_Format()

        grd.Rows.Clear()
        grd.Columns.Clear()
        Select Case myType
            Case eTable.tblPanel
                GRD_FormatPnl()
            Case eTable.tblCust

                GRD_FormatCust()


            Case eTable.tblOper
                GRD_FormatOper()

            Case 2, 3, 4, 5, 6, 7, 8, 9, eTable.tblNRSensorTaltavioCyble, eTable.tblNRSensorTaltavioSIA, eTable.tblNRSensorTaltavioTcpIP

                GRD_FormatEol()

            Case eTable.tblMdm
                GRD_FormatMdm()

            Case eTable.tblAtt


                GRD_FormatAtt()


            Case eTable.tblMAPStile

                GRD_FormatStyle()

        End Select
    End Sub
    ''' <summary>
    ''' Loads mySql into a new table with the invariant locale and binds it to the grid, showing the
    ''' wait cursor meanwhile. The status line shows the caption followed by the grid's row count,
    ''' so the caption must be set before this runs.
    ''' </summary>
    Private Sub GRD_LoadData()

        Dim dataadapter As System.Data.OleDb.OleDbDataAdapter
        Dim datatable As New DataTable


        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        dataadapter = New System.Data.OleDb.OleDbDataAdapter(mySql, myCn)
        datatable.Locale = System.Globalization.CultureInfo.InvariantCulture
        dataadapter.Fill(datatable)
        grd.DataSource = datatable

        datatable.Dispose()
        dataadapter.Dispose()

        sbCount.Text = Text & ": " & grd.Rows.Count
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Starts from row 0, column 1. If there is no current cell, the exception is caught and these
    ''' defaults stay.
    ''' </summary>
    Public Sub GRD_RefreshData()
        Dim irow As Int32 = 0
        Dim icol As Int32 = 1

        Try
            icol = grd.CurrentCell.ColumnIndex
            irow = grd.CurrentCell.RowIndex
        Catch ex As Exception
        End Try


        ' Reloads the data, then puts back the saved current cell. If that cell no longer exists,
        ' the move falls back to row 0, column 1 when any row is left. For example, with row 5
        ' current and only three rows left after a delete, the first row is selected. The saved
        ' sort is then applied again.
        GRD_LoadData()
        Try
            grd.CurrentCell = grd.Rows(irow).Cells(icol)
        Catch ex As Exception
            If (grd.Rows.Count > 0) Then grd.CurrentCell = grd.Rows(0).Cells(1)

        End Try
        grd.Sort(grd.Columns(SortColumnIndex), SortDirection)
    End Sub
    ''' <summary>
    ''' Moves the current cell to column 1 of the row whose column 0 equals id, searching row by
    ''' row. Column 1 is used because column 0 is hidden for some kinds. An id of 0 means "no
    ''' target" and returns at once; an id that is not found leaves the current cell where it was.
    ''' </summary>
    Private Sub GRD_MoveTo(Optional ByVal id As Int64 = 0)
        Dim i As Integer

        If id = 0 Then Exit Sub
        For i = 0 To grd.Rows.Count - 1
            If grd.Rows(i).Cells(0).Value = id Then
                grd.CurrentCell = grd.Rows(i).Cells(1)
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' GetTbl gives the table name and GetFreeID the new id; an empty table name ends the action.
    ''' </summary>
    Private Sub GRD_AddNew(sender As Object, e As EventArgs) Handles cmnuNew.Click, btnNew.Click

        Dim id As Int64
        Dim sCmd As String = ""
        Dim txt_ As String
        Dim tbl As String


        tbl = GetTbl(myType)
        If tbl = "" Then Exit Sub

        id = GetFreeID(1, tbl, myCn)

        ' The default name is the header text of grid column 1, a space and the id. For operators
        ' the encrypted name also fills uid and pwd, with the level NOTVALID. Customers get an
        ' empty password and the level INSTALLER. For panels and att the text is stored plain,
        ' with single quotes doubled for SQL. tblUser and tblCam leave the command empty, so
        ' nothing is inserted.
        Select Case myType
            Case eTable.tblOper
                txt_ = DB_Crypto(grd.Columns(1).HeaderText & " " & id)
                sCmd = "INSERT INTO " & tbl & " (id, name, uid, pwd, lvl) VALUES (" & id & ",'" & txt_ & "','" & txt_ & "','" & txt_ & "','" & DB_Crypto(eUserLavel.NOTVALID) & "')"

            Case eTable.tblCust
                txt_ = DB_Crypto(grd.Columns(1).HeaderText & " " & id)
                sCmd = "INSERT INTO " & tbl & " (id, name, pwd, lvl) VALUES (" & id & ",'" & txt_ & "','','" & DB_Crypto(eUserLavel.INSTALLER) & "')"
            Case eTable.tblPanel
                sCmd = "INSERT INTO " & tbl & " (id, name) VALUES (" & id & ",'" & Replace(grd.Columns(1).HeaderText, "'", "''") & " " & id & "')"

            Case eTable.tblAtt
                sCmd = "INSERT INTO " & tbl & " (id, txt) VALUES (" & id & ",'" & Replace(grd.Columns(1).HeaderText, "'", "''") & " " & id & "')"

            Case eTable.tblUser
            Case eTable.tblCam

            ' mdm rows take negative ids from GetFreeID_Negativo, and the default name shows -id,
            ' a positive number: id -3 gives the header text followed by " 3".
            Case eTable.tblMdm
                id = GetFreeID_Negativo(-1, "mdm", myCn)
                sCmd = "INSERT INTO " & tbl & " (id, txt) VALUES (" & id & ",'" & Replace(grd.Columns(1).HeaderText, "'", "''") & " " & -id & "')"

            Case Else : Exit Sub
        End Select

        ' A zero id or an empty command ends the action here, before anything is written.
        If id = 0 Or sCmd = "" Then Exit Sub
        Dim mycmd As New OleDb.OleDbCommand(sCmd, myCn)
        mycmd.ExecuteNonQuery()
        mycmd.Dispose()

        ' The new row must be current before GRD_Edit runs, because the editor opens for the
        ' selected rows.
        GRD_RefreshData()
        GRD_MoveTo(id)

        GRD_Edit(sender, e)

    End Sub
    ''' <summary>
    ''' Copies each selected record: it reads the whole row, gives it a new id and writes it back
    ''' with an INSERT built from the column names and the values.
    ''' </summary>
    Private Sub GRD_Copy(sender As Object, e As EventArgs) Handles cmnuCopy.Click, btnCopy.Click
        Dim id() As Long
        Dim i, r As Integer
        Dim sDest As String
        Dim cmd As OleDb.OleDbCommand
        Dim dt As DataTable
        Dim sCol, sval As String

        If grd.SelectedCells.Count = 0 Then Exit Sub
        GetSelectedID(id)

        '----------------------------------------------------------------
        Dim newID(UBound(id)) As Long

        Dim cmdString As String = ""
        Dim tbl As String




        tbl = GetTbl(myType)
        If tbl = "" Then Exit Sub
        For i = 0 To UBound(id)

            cmdString = "SELECT * FROM " + tbl & " WHERE id=" & id(i).ToString

            cmd = New OleDb.OleDbCommand(cmdString, myCn)
            dt = New DataTable
            dt.Load(cmd.ExecuteReader)
            r = dt.Rows.Count
            If r > 0 Then
                ' mdm copies take a free negative id, like new mdm rows; the other tables take the
                ' next id value from GetNextField.
                If tbl <> "mdm" Then
                    newID(i) = GetNextField("id", tbl, myCn)
                Else
                    newID(i) = GetFreeID_Negativo(-1, tbl, myCn)
                End If

                sCol = ""
                sval = ""
                For c As Integer = 0 To dt.Columns.Count - 1
                    Select Case dt.Columns(c).ColumnName
                        ' The "note" column name is put in square brackets.
                        Case "note"
                            sCol = sCol & ", [" & dt.Columns(c).ColumnName & "]"
                        Case Else
                            sCol = sCol & ", " & dt.Columns(c).ColumnName
                    End Select


                    ' Text values are quoted, with inner quotes doubled, and a null text becomes
                    ' ''. Dates go between # signs as Jet date literals, and a null date becomes
                    ' Null. Every other value goes through Val.
                    Select Case dt.Columns(c).DataType
                        Case Type.GetType("System.String")
                            If IsDBNull(dt.Rows(0)(c)) Then
                                sval = sval & ", ''"
                            Else
                                sval = sval & ", '" & Replace(dt.Rows(0)(c), "'", "''") & "'"
                            End If
                        Case Type.GetType("System.DateTime")
                            If IsDBNull(dt.Rows(0)(c)) Then
                                sval = sval & ", Null"
                            Else
                                sval = sval + ", #" + dt.Rows(0)(c) + "#"
                            End If
                        Case Else

                            Select Case dt.Columns(c).ColumnName.ToLower

                                ' The id column takes the new id. For mdm, id2 is reset to 0. A
                                ' del value of -1 becomes 0, and any other del value is copied as
                                ' it is.
                                Case "id" : sval = sval & ", " & newID(i).ToString
                                Case "id2" : If myType = eTable.tblMdm Then sval = sval & ", 0"
                                Case "del"
                                    If Val(dt.Rows(0)(c).ToString) = -1 Then
                                        sval = sval & ", 0"
                                    Else
                                        sval = sval & ", " & Val(dt.Rows(0)(c).ToString).ToString
                                    End If
                                Case Else
                                    sval = sval & ", " & Val(dt.Rows(0)(c).ToString).ToString
                            End Select
                    End Select
                Next
                ' Mid drops the leading comma and Trim the space after it, so ", id, txt" becomes
                ' "(id, txt)".
                sCol = "(" & Trim(Mid(sCol, 2)) & ")"
                sval = "(" & Trim(Mid(sval, 2)) & ")"
            End If
            dt.Dispose()
            cmd.Dispose()

            If r > 0 Then

                cmdString = "INSERT INTO " & tbl & " " & sCol & " VALUES " & sval
                cmd = New OleDb.OleDbCommand(cmdString, myCn)
                Console.WriteLine(cmdString)
                cmd.ExecuteNonQuery()
                cmd.Dispose()

                ' A copied panel also gets a copy of its data folder, named after the new id. A
                ' failed copy is ignored and the record copy stays.
                Select Case myType
                    Case eTable.tblPanel
                        cmdString = Path.Combine(myCfg.DirDataPanel, id(i))

                        If Directory.Exists(cmdString) Then
                            sDest = Path.Combine(myCfg.DirDataPanel, newID(i))
                            If Not Directory.Exists(cmdString) Then Directory.CreateDirectory(sDest)
                            Try
                                My.Computer.FileSystem.CopyDirectory(cmdString, sDest)
                            Catch ex As Exception
                            End Try
                        End If
                End Select

            End If


        Next

        ' After the reload the grid moves to the first copy. If the first id had no row, newID(0)
        ' is still 0 and the current cell does not move.
        GRD_RefreshData()
        GRD_MoveTo(newID(0))




        Return
    End Sub

    ''' <summary>
    ''' Opens one editor for each selected id, with fMain as the owner. Operators and customers use
    ''' OpenUsr with the kind, panels OpenPnl, att OpenAtt and mdm OpenMdm. Kinds 2 to 9, users,
    ''' cameras and styles open nothing.
    ''' </summary>
    Private Sub GRD_Edit(sender As Object, e As EventArgs) Handles cmnuEdit.Click, btnEdit.Click


        Dim id() As Long
        Dim i As Integer

        If grd.SelectedCells.Count = 0 Then Exit Sub
        GetSelectedID(id)

        Select Case myType
            Case eTable.tblOper, eTable.tblCust
                For i = 0 To UBound(id)
                    OpenUsr(id(i), myType, fMain)
                Next


            Case eTable.tblPanel
                For i = 0 To UBound(id)
                    OpenPnl(id(i), fMain)
                Next


            Case 2, 3, 4, 5, 6, 7, 8, 9


            Case eTable.tblAtt
                For i = 0 To UBound(id)
                    OpenAtt(id(i), fMain)
                Next

            Case eTable.tblUser

            Case eTable.tblCam

            Case eTable.tblMdm
                For i = 0 To UBound(id)
                    OpenMdm(id(i), fMain)
                Next

            Case eTable.tblMAPStile

                For i = 0 To UBound(id)
                Next

            Case Else : Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Removes one panel from the panel lists of att records. Each list holds ids between pipes,
    ''' such as "|3|7|". The records found by LIKE '%|id|%' are first collected with their new list,
    ''' and the reader is closed before the updates run on the same connection. Replacing "|id|"
    ''' with "|" keeps the delimiters right: "|3|7|" without panel 3 becomes "|7|". A list that held
    ''' only that panel becomes an empty string.
    ''' </summary>
    Private Sub EliminaEventiAttesi(pnlID As Long)
        Dim AttIDs As New ArrayList
        Dim AttREC As New ArrayList
        Dim key As String = ""

        '-----------------------------------------------------------------------
        'Loop for all ATT records in DB
        Dim sCmd As String = "|" + pnlID.ToString + "|"
        Dim str_ As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT id, pnl FROM att WHERE pnl LIKE '%" + sCmd + "%'", myCn)
        str_.CommandText = "SELECT id, pnl FROM att WHERE pnl LIKE '%" + sCmd + "%'"
        Dim rst As OleDb.OleDbDataReader = str_.ExecuteReader()
        If rst.HasRows Then
            Do While rst.Read
                AttIDs.Add(rst("id"))
                key = ""
                If rst("pnl") <> sCmd Then key = rst("pnl").Replace(sCmd, "|")

                AttREC.Add(key)


            Loop
        End If
        rst.Close()
        str_.Dispose()
        str_ = New OleDb.OleDbCommand
        str_.Connection = myCn

        For i As Integer = 0 To AttIDs.Count - 1
            str_.CommandText = "UPDATE att SET pnl='" + AttREC(i) + "' WHERE id=" + AttIDs.Item(i).ToString
            str_.ExecuteNonQuery()
        Next
        str_.Dispose()

    End Sub
    ''' <summary>
    ''' Asks for confirmation, with Cancel as the default button, then deletes by kind. For panels,
    ''' customers and operators the data folder goes to the recycle bin first, and the row is
    ''' deleted only when that folder exists and del is not -1. An error on one id is swallowed, so
    ''' the loop goes on to the next id.
    ''' </summary>
    Private Sub GRD_Del(sender As Object, e As EventArgs) Handles cmnuDel.Click, btnDel.Click


        Dim id() As Long
        Dim i As Integer
        Dim _fn As String
        Dim cmd As OleDb.OleDbCommand
        Dim tbl As String

        If grd.SelectedCells.Count = 0 Then Exit Sub
        GetSelectedID(id)

        i = MsgBox(GetTXT(725, mEnvironment.cnMain), vbOKCancel + vbQuestion + vbDefaultButton2)
        If i = vbCancel Then Exit Sub


        tbl = GetTbl(myType)
        If tbl = "" Then Exit Sub
        cmd = New OleDb.OleDbCommand
        cmd.Connection = myCn

        Select Case myType
            Case eTable.tblPanel
                For i = 0 To UBound(id)
                    Try
                        _fn = Path.Combine(myCfg.DirDataPanel, id(i))
                        If Directory.Exists(_fn) Then
                            My.Computer.FileSystem.DeleteDirectory(_fn, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                            cmd.CommandText = "DELETE * FROM " + tbl + " WHERE del<>-1 AND id=" & id(i)
                            cmd.ExecuteNonQuery()
                            ' A deleted panel is also removed from every att panel list.
                            EliminaEventiAttesi(id(i))
                        End If
                    Catch ex As Exception

                    End Try
                Next

            Case eTable.tblCust
                For i = 0 To UBound(id)
                    Try
                        _fn = Path.Combine(myCfg.DirDataUser, id(i))
                        If Directory.Exists(_fn) Then
                            My.Computer.FileSystem.DeleteDirectory(_fn, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                            cmd.CommandText = "DELETE * FROM " + tbl + " WHERE del<>-1 AND id=" & id(i)
                            cmd.ExecuteNonQuery()

                            ' Customers deleted here are unlinked from every impianti row that
                            ' pointed to them through idr.
                            cmd.CommandText = "UPDATE impianti SET idr=0 WHERE idr=" & id(i)
                            cmd.ExecuteNonQuery()

                        End If
                    Catch ex As Exception

                    End Try
                Next

            Case eTable.tblOper
                For i = 0 To UBound(id)
                    Try
                        _fn = Path.Combine(myCfg.DirDataUser, id(i))
                        If Directory.Exists(_fn) Then
                            My.Computer.FileSystem.DeleteDirectory(_fn, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                            cmd.CommandText = "DELETE * FROM " + tbl + " WHERE del<>-1 AND id=" & id(i)
                            cmd.ExecuteNonQuery()
                        End If
                    Catch ex As Exception

                    End Try
                Next

            Case eTable.tblAtt
                For i = 0 To UBound(id)
                    cmd.CommandText = "DELETE * FROM " + tbl + " WHERE id=" & id(i)
                    cmd.ExecuteNonQuery()
                Next

            ' For mdm and kinds 2 to 9 only rows with negative ids are deleted; rows with positive
            ' ids stay.
            Case eTable.tblMdm, 2, 3, 4, 5, 6, 7, 8, 9
                For i = 0 To UBound(id)
                    If id(i) < 0 Then
                        cmd.CommandText = "DELETE * FROM " + tbl + " WHERE id=" & id(i)
                        cmd.ExecuteNonQuery()
                    End If
                Next
        End Select

        cmd.Dispose()
        GRD_RefreshData()

    End Sub
    ''' <summary>
    ''' Soft delete: after confirmation each selected row gets del=1 instead of being removed.
    ''' </summary>
    Private Sub GRD_MoveToTrash(sender As Object, e As EventArgs) Handles cmnuTrash.Click, btnTrash.Click
        Dim id() As Long
        Dim i As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim sCmd As String
        Dim tbl As String

        If grd.SelectedCells.Count = 0 Then Exit Sub
        GetSelectedID(id)

        i = MsgBox(GetTXT(1848, mEnvironment.cnMain), vbOKCancel + vbQuestion + vbDefaultButton2)
        If i = vbCancel Then Exit Sub


        tbl = GetTbl(myType)
        If tbl = "" Then Exit Sub


        For i = 0 To UBound(id)
            sCmd = "UPDATE " + tbl + " SET del=1 WHERE id=" & id(i)
            cmd = New OleDb.OleDbCommand(sCmd, myCn)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Next



        ' The links are cleared as they are for a real delete: customers lose their impianti links
        ' and panels are removed from the att lists.
        Select Case myType
            Case eTable.tblCust
                For i = 0 To UBound(id)

                    sCmd = "UPDATE impianti SET idr=0 WHERE idr=" & id(i)
                    cmd = New OleDb.OleDbCommand(sCmd, myCn)
                    cmd.ExecuteNonQuery()
                    cmd.Dispose()

                Next

            Case eTable.tblPanel
                For i = 0 To UBound(id)
                    EliminaEventiAttesi(id(i))
                Next

        End Select

        GRD_RefreshData()

        ' If a form named "ftrash" is open, a late-bound call asks it to reload its items of this
        ' kind, so the trashed rows appear there.
        For Each frm As Object In Application.OpenForms
            If LCase(frm.name) = "ftrash" Then
                frm.LoadTblItems(myType)
                Exit For
            End If
        Next


    End Sub

    ''' <summary>
    ''' Asks for the text with InputBox, showing the last one as the default. When called as find
    ''' next with a stored text it skips the prompt. An empty answer ends the search and keeps the
    ''' stored text.
    ''' </summary>
    Private Sub GRD_Find(sender As Object, e As EventArgs, Optional ByVal findnext As Boolean = False) Handles cmnuFind.Click, btnFind.Click
        Dim RowIndex As Integer
        Dim ColIndex As Integer
        Dim toFind As String
        Dim Trovato As Boolean

        Trovato = False
        toFind = ""
        If TextToFind = "" Then
            toFind = InputBox(cmnuFind.Text, myCfg.SoftwareName)

        Else
            toFind = TextToFind

            If Not findnext Then toFind = InputBox(cmnuFind.Text, myCfg.SoftwareName, toFind)
        End If

        If toFind = "" Then Exit Sub

        TextToFind = toFind
        ' The search starts at the cell after the current one. From the last column it moves to
        ' column 0 of the next row; otherwise it first checks the rest of the current row. The
        ' match is a case-insensitive substring test through InStr with CompareMethod.Text.
        If grd.CurrentCell.ColumnIndex = grd.ColumnCount - 1 Then
            RowIndex = grd.CurrentCell.RowIndex + 1
            ColIndex = 0
        Else
            RowIndex = grd.CurrentCell.RowIndex
            ColIndex = grd.CurrentCell.ColumnIndex + 1

            For i As Integer = ColIndex To grd.Columns.Count - 1

                If Not IsNothing(grd.Rows(RowIndex).Cells(i).Value) Then
                    If grd.Rows(RowIndex).Cells(i).Value.ToString.Length > 0 Then
                        If InStr(grd.Rows(RowIndex).Cells(i).Value.ToString, TextToFind, CompareMethod.Text) > 0 Then
                            grd.CurrentCell = grd.Rows(RowIndex).Cells(i)
                            Trovato = True
                            Exit For
                        End If
                    End If
                End If
            Next
        End If

        If Trovato Then Exit Sub

        ' If the search position is on the last row, the not-found message is shown and nothing
        ' wraps around.
        If RowIndex = grd.RowCount - 1 Then
            MsgBox(GetTXT(730, mEnvironment.cnMain), vbInformation, myCfg.SoftwareName)
            Exit Sub
        Else
            ' It next scans every row after the current one from column 0, then wraps and scans
            ' from row 0 up to the row after the current one. Only if both scans fail does the
            ' not-found message appear.
            RowIndex = grd.CurrentCell.RowIndex + 1
            ColIndex = 0
            For i As Integer = RowIndex To grd.Rows.Count - 1

                For k As Integer = 0 To grd.Columns.Count - 1
                    If Not IsNothing(grd.Rows(RowIndex).Cells(k).Value) Then
                        If grd.Rows(i).Cells(k).Value.ToString.Length > 0 Then
                            If InStr(grd.Rows(i).Cells(k).Value.ToString, TextToFind, CompareMethod.Text) > 0 Then
                                grd.CurrentCell = grd.Rows(i).Cells(k)
                                Trovato = True
                                Exit For
                            End If
                        End If
                    End If

                Next
                If Trovato Then Exit For
            Next
            If Trovato Then Exit Sub

            For i As Integer = 0 To RowIndex
                For k As Integer = 0 To grd.Columns.Count - 1

                    If Not IsNothing(grd.Rows(RowIndex).Cells(k).Value) Then
                        If Len(grd.Rows(i).Cells(k).Value.ToString) > 0 Then
                            If InStr(grd.Rows(i).Cells(k).Value.ToString, TextToFind, CompareMethod.Text) > 0 Then
                                grd.CurrentCell = grd.Rows(i).Cells(k)
                                Trovato = True
                                Exit For
                            End If
                        End If
                    End If
                Next
                If Trovato Then Exit For
            Next
            If Trovato Then Exit Sub

            MsgBox(GetTXT(730, mEnvironment.cnMain), vbInformation, myCfg.SoftwareName)

        End If

    End Sub
    ''' <summary>
    ''' Repeats the search with the stored text without asking; with no stored text it prompts as
    ''' usual.
    ''' </summary>
    Private Sub GRD_FindNext(sender As Object, e As EventArgs) Handles cmnuFindNext.Click


        GRD_Find(Nothing, Nothing, True)
    End Sub

    ''' <summary>
    ''' Hides every row where no cell contains the text of txtF1, case-insensitively. The current
    ''' cell is cleared first, because the grid cannot hide the row that holds it.
    ''' </summary>
    Private Sub GRD_Filter(sender As Object, e As EventArgs) Handles cmnuFilter.Click

        Dim b As Boolean
        Dim r, c As Integer
        Dim n As Integer
        Dim s As String

        grd.CurrentCell = Nothing
        GRD_ResetColumnAutoSizeMode()


        ' n starts at the row count, drops by one for each row and goes back up for each match, so
        ' it ends as the number of matches. With 10 rows and 4 matches, 10 - 10 + 4 = 4. An empty
        ' filter text matches every row with a non-empty cell, because InStr finds an empty string
        ' at position 1.
        n = grd.Rows.Count
        Dim cm As CurrencyManager = BindingContext(grd.DataSource), v As Integer = -1
        For r = 0 To grd.Rows.Count - 1
            b = False
            n = n - 1
            For c = 0 To grd.Columns.Count - 1
                If Not IsNothing(grd.Rows(r).Cells(c).Value) Then
                    s = grd.Rows(r).Cells(c).Value.ToString

                    If Len(s) > 0 Then

                        If InStr(s, txtF1.Text, CompareMethod.Text) > 0 Then
                            b = True
                            n = n + 1
                            Exit For
                        End If
                    End If
                End If
            Next
            ' Mono hides no row at the grid's currency position: the position moves to a row that
            ' stays, the next one or the last one kept (with no match at all, one row stays shown).
            If Not b AndAlso cm.Position = r Then cm.Position = If(r + 1 < cm.Count, r + 1, Math.Max(v, 0))
            ' v keeps the index of the last matching row. For example, with three rows, none
            ' matching and the position at row 2, row 2 + 1 is past the end, so the position goes
            ' to Math.Max(-1, 0) = 0.
            If b Then v = r
            If b OrElse cm.Position <> r Then grd.Rows(r).Visible = b
        Next

        GRD_SetColummAutoSizeMode()
        grd.Focus()

        sbCount.Text = Text & ": " & n
    End Sub

    ''' <summary>
    ''' Copies the template exp.xls into the chosen folder under the caption and a timestamp, and
    ''' opens the copy through Jet as an Excel 8.0 workbook with HDR=Yes. The sheet Foglio1
    ''' therefore needs header cells COL_0, COL_1 and so on in its first row. Each grid row becomes
    ''' one INSERT of the formatted values of every column, hidden ones included, and the finished
    ''' file is opened with its default program.
    ''' </summary>
    Private Sub GRD_ExportToXLS(sender As Object, e As EventArgs)
        Dim sTempl, sFields, s As String
        Dim cn As OleDb.OleDbConnection
        Dim cmd As OleDb.OleDbCommand
        Dim i, c As Integer

        '--------------------------------------------------------------------------
        sTempl = Path.Combine(myCfg.DirSys, "exp.xls")
        If Not File.Exists(sTempl) Then Exit Sub

        FBD.Description = GetTXT(1262, mEnvironment.cnMain)
        FBD.RootFolder = Environment.SpecialFolder.Desktop
        FBD.ShowDialog()

        s = FBD.SelectedPath
        If s = "" Then Exit Sub

        s = Path.Combine(s, Me.Text & " " & DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss") & ".xls")
        If File.Exists(s) Then File.Delete(s)
        File.Copy(sTempl, s)


        cn = New OleDb.OleDbConnection
        cn.ConnectionString = "Provider=Microsoft.Jet.OleDB.4.0; Data Source=" & s & "; Extended Properties=""Excel 8.0; HDR=Yes; IMEX=0"";"
        cn.Open()

        cmd = New OleDb.OleDbCommand
        cmd.Connection = cn

        sFields = ""
        For i = 0 To grd.ColumnCount - 1
            sFields = sFields & "COL_" & i.ToString & ","
        Next
        ' Strings.Left drops the trailing comma: three columns give "(COL_0,COL_1,COL_2)".
        sFields = "(" & Strings.Left(sFields, Len(sFields) - 1) & ")"


        For c = 0 To grd.RowCount - 1

            sTempl = ""
            For i = 0 To grd.ColumnCount - 1
                sTempl = sTempl & "'" & Replace(grd.Rows(c).Cells(i).FormattedValue.ToString, "'", "''") & "',"
            Next
            sTempl = "INSERT INTO [Foglio1$] " & sFields & " VALUES (" & Strings.Left(sTempl, Len(sTempl) - 1) & ")"

            cmd.CommandText = sTempl
            cmd.ExecuteNonQuery()
        Next
        cmd.Dispose()


        cn.Close()
        cn.Dispose()
        Process.Start(s)
    End Sub
    ''' <summary>
    ''' Builds the PDF first and asks for the folder afterwards; cancelling the dialog discards the
    ''' document. The caption is used as the title and as the file name, and an existing file with
    ''' that name is replaced.
    ''' </summary>
    Private Sub GRD_ExportToPDF(sender As Object, e As EventArgs)
        Dim pdfDoc As New PdfDocument
        Dim fn As String

        PDF_SetLayout(myCfglayout, myCfg.DirImg)

        pdfDoc.Info.Title = Me.Text
        pdfDoc.Info.Author = GetTXT(11, mEnvironment.cnMain) & " " & myOper.UID & " - Software " & myCfg.SoftwareName & " " & myCfg.SoftwareVersionName & " - Taltavio Srl"
        pdfDoc.Info.Subject = ""


        ' The Tag is set to "2" just before the grid is passed to PDF_PringAnag, as Load also
        ' does.
        grd.Tag = CStr(2)

        PDF_PringAnag(pdfDoc, Me.Text & vbNewLine, grd, myCfglayout, myCfg)

        FBD.RootFolder = Environment.SpecialFolder.Desktop
        FBD.Description = GetTXT(1262, mEnvironment.cnMain)
        If FBD.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        fn = System.IO.Path.Combine(FBD.SelectedPath, Me.Text & ".pdf")

        Try
            If File.Exists(fn) Then File.Delete(fn)
            pdfDoc.Save(fn)
            pdfDoc.Close()
            Process.Start(fn)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace,
                            myCfg.SoftwareName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        pdfDoc.Dispose()
        Return
    End Sub

#End Region

#Region "Main Form"
    ''' <summary>
    ''' The order of steps matters. The menus are set up before the grid exists, the columns are
    ''' built before the data is loaded, and SetText runs before GRD_LoadData because the status
    ''' line starts with the caption. Layout is suspended while the grid loads, then the list is
    ''' sorted by column 1 in ascending order.
    ''' </summary>
    Private Sub fAnag_Load(sender As Object, e As EventArgs) Handles Me.Load
        Set_Toolbar_Size(tlb, myCfgGeneral.icon_size)
        Set_Toolbar_MDI(tlb, myCfgGeneral.mdi)
        Set_Menu_MDI(mnu, myCfgGeneral.mdi)

        Set_Trash()
        Set_Menu()
        Set_Menu_Link()

        GRD_Format()
        GetAllTXT(Me, Nothing, mEnvironment.cnMain)
        GetAllTXT(cmnu, Nothing, mEnvironment.cnMain)


        SetText(mEnvironment.cnMain)

        SetFormLayout(Me, fMain, myCfgDrawing, 1)

        grd.SuspendLayout()

        GRD_LoadData()

        GRD_SetColummAutoSizeMode()
        grd.Tag = CStr(2)
        SortColumnIndex = 1

        SortDirection = 0

        grd.Sort(grd.Columns(SortColumnIndex), SortDirection)
        grd.ResumeLayout()

    End Sub


    ''' <summary>
    ''' Changes only what is shown, never the stored data, based on the kind and the column name.
    ''' </summary>
    Private Sub grd_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles grd.CellFormatting
        Dim _c As String

        Select Case myType
            Case eTable.tblOper, eTable.tblCust
                Select Case grd.Columns(e.ColumnIndex).Name.ToLower

                    Case "id"

                    ' Flag columns show a blank for 0 and the character with code 164 for any
                    ' other value. Every other non-null column except id is stored encrypted and
                    ' is shown decrypted.
                    Case "to0", "to1", "to2"
                        If Not IsDBNull(e.Value) Then
                            If e.Value = 0 Then
                                e.Value = ""
                            Else
                                e.Value = Chr(164)
                            End If
                        End If

                    Case Else
                        If Not IsDBNull(e.Value) Then
                            _c = e.Value
                            e.Value = DB_Decrypto(_c)
                        End If

                End Select



            Case eTable.tblAtt
                Select Case grd.Columns(e.ColumnIndex).Name

                    ' condition is stored as an index into the items of cmbCondizione and shown as
                    ' that item. A value that is not a valid index keeps its raw display.
                    Case "condition"
                        Try
                            e.Value = cmbCondizione.Items(e.Value)
                        Catch ex As Exception
                        End Try


                    ' cpnl shows how many entries GetKeyWords splits out of the row's pnl list:
                    ' UBound + 1. A null or empty list leaves the cell blank.
                    Case "cpnl"
                        If IsDBNull(grd.Rows(e.RowIndex).Cells("pnl").Value) Or IsNothing(grd.Rows(e.RowIndex).Cells("pnl").Value) Then
                        Else
                            _c = grd.Rows(e.RowIndex).Cells("pnl").Value

                            If _c.Length > 0 Then
                                Dim ss() As String
                                GetKeyWords(_c, ss, "")
                                e.Value = (UBound(ss) + 1).ToString
                            End If


                        End If


                End Select


            Case eTable.tblMAPStile
                Select Case grd.Columns(e.ColumnIndex).Name
                    ' The source column name is the image column name without its last character,
                    ' so "img_" reads "img". Header cells, whose row index is negative, are
                    ' skipped. The cell first gets a blank bitmap, which is replaced by the
                    ' resized image from DirImg when the named file exists.
                    Case "img_", "img1_", "img2_", "img3_", "img4_", "img5_", "img6_", "img7_", "img8"
                        Dim _f As String
                        Dim icn As String
                        _f = Strings.Left(grd.Columns(e.ColumnIndex).Name, grd.Columns(e.ColumnIndex).Name.Length - 1)

                        If e.RowIndex < 0 Then Exit Sub
                        Dim s As Size = New Size(grd.Rows(e.RowIndex).Height, grd.Columns(e.ColumnIndex).Width)

                        e.Value = New Bitmap(s.Width, s.Height)

                        If IsDBNull(grd.Rows(e.RowIndex).Cells(_f).Value) Then
                        Else
                            icn = grd.Rows(e.RowIndex).Cells(_f).Value
                            _f = Path.Combine(myCfg.DirImg, icn)
                            If File.Exists(_f) Then
                                Dim img As Bitmap = New Bitmap(_f)


                                e.Value = ResizeImage(img, s, True)
                            End If
                        End If

                    ' The obj code is looked up through the join of obj and txt, with quotes
                    ' doubled for SQL. An empty result keeps the code as it is.
                    Case "obj"
                        _c = GetFieldValue("SELECT txt.txt FROM (obj INNER JOIN txt ON obj.lng1=txt.id) WHERE obj ='" & Convert.ToString(e.Value).Replace("'", "''") & "'", "txt", mEnvironment.cnMain)
                        If _c <> "" Then e.Value = _c
                End Select

            ' While a row's txt cell is formatted, the unbound color cell of that row gets its
            ' back colour from the HTML colour text in backcolor. Null or empty values leave the
            ' colour unchanged.
            Case eTable.tblGrpUsr, eTable.tblNRSensorTaltavioCyble, eTable.tblNRSensorTaltavioSIA, eTable.tblNRSensorTaltavioTcpIP
                Select Case grd.Columns(e.ColumnIndex).Name
                    Case "txt"
                        If Not IsDBNull(grd.Rows(e.RowIndex).Cells("backcolor").Value) Then
                            If grd.Rows(e.RowIndex).Cells("backcolor").Value <> "" Then
                                grd.Rows(e.RowIndex).Cells("color").Style.BackColor = ColorTranslator.FromHtml(grd.Rows(e.RowIndex).Cells("backcolor").Value)
                            End If
                        End If

                End Select

        End Select

    End Sub
    ''' <summary>
    ''' A double click only starts the timer; the edit or pick runs later in tmr_Tick, after the
    ''' grid's mouse event has finished.
    ''' </summary>
    Private Sub grd_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grd.CellMouseDoubleClick
        tmr.Tag = "EDIT"
        tmr.Enabled = True
    End Sub
    Private Sub cmnuLink_Click(sender As Object, e As EventArgs) Handles cmnuLink.Click
        tmr.Tag = "EDIT"
        tmr.Enabled = True
    End Sub

    ''' <summary>
    ''' Enter, character 13, runs the filter with the text typed so far.
    ''' </summary>
    Private Sub txtF1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtF1.KeyPress
        If (e.KeyChar = Chr(13)) Then
            GRD_Filter(cmnuFilter, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' The timer fires once and turns itself off, then acts on its Tag. Without a caller it opens
    ''' the editors. In picker mode it joins values from SelectedRows with "|", so only fully
    ''' selected rows count. Panels give the column 0 id when code is not empty, user groups give
    ''' their code, att gives column 0, and customers give only the first selected row. For example,
    ''' ids 4 and 9 give "4|9" once the trailing pipe is cut. The result, possibly empty, goes into
    ''' txtCaller and the form closes.
    ''' </summary>
    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        tmr.Enabled = False
        Select Case tmr.Tag
            Case "EDIT"
                tmr.Tag = ""
                If (txtCaller Is Nothing) Then
                    GRD_Edit(Nothing, Nothing)
                Else

                    Dim st As String = ""
                    Select Case myType
                        Case eTable.tblPanel
                            For i As Integer = 0 To grd.SelectedRows.Count - 1

                                If grd.SelectedRows(i).Cells("code").Value <> "" Then
                                    st = st & grd.SelectedRows(i).Cells(0).Value.ToString & "|"
                                End If
                            Next

                        Case eTable.tblGrpUsr
                            For i As Integer = 0 To grd.SelectedRows.Count - 1
                                st = st & grd.SelectedRows(i).Cells("code").Value.ToString & "|"
                            Next

                        Case eTable.tblAtt
                            For i As Integer = 0 To grd.SelectedRows.Count - 1
                                st = st & grd.SelectedRows(i).Cells(0).Value.ToString & "|"
                            Next


                        Case eTable.tblCust
                            If grd.SelectedRows.Count > 0 Then
                                st = grd.SelectedRows(0).Cells(0).Value.ToString & "|"
                            End If
                    End Select

                    If st.Length > 0 Then st = Strings.Left(st, st.Length - 1)

                    txtCaller.Text = st
                    Me.Close()

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Works like GRD_ExportToXLS with two differences. Only visible columns and rows are exported,
    ''' numbered COL_0, COL_1 in order of visibility. The first inserted row holds the column header
    ''' texts. For example, with visible id and name columns the fields are "(COL_0,COL_1)".
    ''' </summary>
    Private Sub mnuXLS_Click(sender As Object, e As EventArgs) Handles mnuXLS.Click
        Dim sTempl, sValues, sFields, sRecFields, s, _t As String
        Dim cn As OleDb.OleDbConnection
        Dim cmd As OleDb.OleDbCommand
        Dim i, c, n As Integer

        '--------------------------------------------------------------------------
        sTempl = Path.Combine(myCfg.DirSys, "exp.xls")
        sFields = ""
        sValues = ""
        sRecFields = ""

        If Not File.Exists(sTempl) Then Exit Sub

        FBD.RootFolder = Environment.SpecialFolder.Desktop
        FBD.ShowDialog()

        s = FBD.SelectedPath
        If s = "" Then Exit Sub

        s = Path.Combine(s, Me.Text & " " & DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss") & ".xls")
        If File.Exists(s) Then File.Delete(s)
        File.Copy(sTempl, s)

        cn = New OleDb.OleDbConnection
        cn.ConnectionString = "Provider=Microsoft.Jet.OleDB.4.0; Data Source=" & s & "; Extended Properties=""Excel 8.0; HDR=Yes; IMEX=0"";"
        cn.Open()

        cmd = New OleDb.OleDbCommand
        cmd.Connection = cn

        n = -1
        For i = 0 To grd.ColumnCount - 1
            If grd.Columns(i).Visible Then
                n = n + 1
                sFields = sFields & "COL_" & n.ToString & ","
                _t = Replace(grd.Columns(i).HeaderText, "'", "''")
                sValues = sValues & "'" & _t & "',"

            End If

        Next
        sFields = "(" & Strings.Left(sFields, Len(sFields) - 1) & ")"
        sValues = Strings.Left(sValues, Len(sValues) - 1)

        sTempl = "INSERT INTO [Foglio1$] " & sFields & " VALUES (" & sValues & ")"
        cmd.CommandText = sTempl
        cmd.ExecuteNonQuery()

        For c = 0 To grd.RowCount - 1
            If grd.Rows(c).Visible Then
                sTempl = ""
                For i = 0 To grd.ColumnCount - 1
                    If grd.Columns(i).Visible Then
                        ' A column named ccolor exports the formatted text of the cCatTxt cell in
                        ' its place.
                        If grd.Columns(i).Name.ToLower = "ccolor" Then
                            sTempl = sTempl & "'" & Replace(grd.Rows(c).Cells("cCatTxt").FormattedValue.ToString, "'", "''") & "',"
                        Else
                            sTempl = sTempl & "'" & Replace(grd.Rows(c).Cells(i).FormattedValue.ToString, "'", "''") & "',"
                        End If
                    End If
                Next
                sTempl = "INSERT INTO [Foglio1$] " & sFields & " VALUES (" & Strings.Left(sTempl, Len(sTempl) - 1) & ")"
                cmd.CommandText = sTempl
                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Dispose()

        cn.Close()
        cn.Dispose()
        Process.Start(s)

    End Sub
    ''' <summary>
    ''' The folder is chosen first, and Cancel ends the action before any PDF is built. The file
    ''' name is the caption passed through GetFileNameWithoutExtension, so any text after the
    ''' caption's last dot is dropped: "List v1.2" becomes "List v1.pdf". An existing file is
    ''' replaced, and errors are shown with their stack trace.
    ''' </summary>
    Private Sub mnuPDF_Click(sender As Object, e As EventArgs) Handles mnuPDF.Click
        Dim t, a, s As String
        Dim f As PdfDocument

        If FBD.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        PDF_SetLayout(myCfglayout, myCfg.DirImg)


        t = Me.Text
        a = GetTXT(11, mEnvironment.cnMain) & " " & myOper.UID & " - Software " & myCfg.SoftwareName & " " & myCfg.SoftwareVersionName & " - Taltavio Srl"
        s = ""

        f = PDF_NewDocument(t, a, s)

        PDF_PringAnag(f, t, grd, myCfglayout, myCfg)

        s = Path.GetFileNameWithoutExtension(Me.Text) & ".pdf"
        s = Path.Combine(FBD.SelectedPath, s)

        Try
            If File.Exists(s) Then File.Delete(s)
            f.Save(s)
            f.Close()
            ShellOpen(s)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace,
                            myCfg.SoftwareName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        f.Dispose()
    End Sub

    ''' <summary>
    ''' The main menu entry reuses the context menu as its drop-down, so both show the same items
    ''' with the same enabled states.
    ''' </summary>
    Private Sub ModificaToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles ModificaToolStripMenuItem.DropDownOpening
        ModificaToolStripMenuItem.DropDown = cmnu
    End Sub


    ''' <summary>
    ''' Stores the clicked column and the grid's current order. GRD_RefreshData applies them again
    ''' after each reload; Descending is stored as 1 and any other order as 0.
    ''' </summary>
    Private Sub grd_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grd.ColumnHeaderMouseClick
        SortColumnIndex = e.ColumnIndex
        If grd.SortOrder = System.Windows.Forms.SortOrder.Descending Then
            SortDirection = 1
        Else
            SortDirection = 0
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Collects the distinct row indexes of the selected cells. The folder dialog opens at the
    ''' saved sync folder, and the chosen path is stored back in the backup settings; only an empty
    ''' path stops the export.
    ''' </summary>
    Private Sub cmnuExport_Click(sender As Object, e As EventArgs) Handles cmnuExport.Click
        Dim n As Integer
        Dim sel As New List(Of Int64)
        Dim src, dest, s, d As String
        Dim frm As fBck2

        If grd.SelectedCells.Count = 0 Then Exit Sub

        '-----------------------------------------------------------
        For n = 0 To grd.SelectedCells.Count - 1
            If sel.Contains(grd.SelectedCells(n).RowIndex) Then Continue For
            sel.Add(grd.SelectedCells(n).RowIndex)
        Next
        If sel.Count = 0 Then Exit Sub

        Get_CfgBCK(myCfg.DirSys, myCfgBCK)
        FBD.Description = GetTXT(1262, mEnvironment.cnMain)
        FBD.SelectedPath = myCfgBCK.SincroFolder
        FBD.ShowDialog()
        If FBD.SelectedPath.Length = 0 Then Exit Sub

        myCfgBCK.SincroFolder = FBD.SelectedPath
        Set_CfgBCK(myCfg.DirSys, myCfgBCK)



        ' Copies the files of each panel's data folder, named by the id in column 0, into a folder
        ' named by the column 1 value under the sync folder, skipping .ldb files. GetFirstFileName
        ' picks each destination name. A row is deselected once its copy succeeds, and a failure
        ' skips that panel. DoEvents lets the window repaint between panels.
        For n = 0 To sel.Count - 1
            src = Path.Combine(myCfg.DirDataPanel, grd.Rows(sel(n)).Cells(0).Value.ToString)
            dest = Path.Combine(myCfgBCK.SincroFolder, grd.Rows(sel(n)).Cells(1).Value)
            Try
                If Not Directory.Exists(dest) Then Directory.CreateDirectory(dest)
                For Each _fn As String In Directory.GetFiles(src)
                    s = _fn
                    If Path.GetExtension(s) <> ".ldb" Then
                        d = GetFirstFileName(dest, Path.GetFileName(s))
                        File.Copy(s, d)
                    End If
                Next
                grd.Rows(sel(n)).Selected = False


            Catch ex As Exception

            End Try
            Application.DoEvents()
        Next

        ' Once every panel has been copied, fBck2 opens on the same connection.
        frm = New fBck2
        frm.myCn = myCn
        frm.Show()

    End Sub
    ''' <summary>
    ''' Opens fBck2 on the same connection; Set_Menu keeps this entry hidden.
    ''' </summary>
    Private Sub cmnuImport_Click(sender As Object, e As EventArgs) Handles cmnuImport.Click
        Dim frm As fBck2
        frm = New fBck2
        frm.myCn = myCn
        frm.Show()
    End Sub

    Private Sub grd_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grd.CellContentClick

    End Sub


End Class
