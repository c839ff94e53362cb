Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO

Module mMain
    ''' <summary>
    ''' Shared table access object, created in Main from myCfg.PathDbMain and _logQueue before
    ''' cnMain is opened.
    ''' </summary>
    Public _tables As DravoTec.DataModels.Tables
    ''' <summary>
    ''' Created in Main with a Nothing argument and passed straight to Tables.GetInstance, so it
    ''' must exist before _tables.
    ''' </summary>
    Public _logQueue As DravoTec.LogQueue
    Public FocusColor As Color = ColorTranslator.FromHtml("#e9b665")

    ''' <summary>
    ''' File name of the system database, always combined with the configured system folder; it is
    ''' the source of the reference tables and holds the opt.upg flag that AllineaDati reads and
    ''' sets.
    ''' </summary>
    Public Const cDB_Sys As String = "obsys.mdb"
    ''' <summary>
    ''' Returns the language segment that follows the marker "|l&lt;lng&gt;:" and runs up to the
    ''' next "|", or to the end of the text; without a marker it returns the input unchanged. For
    ''' "|l1:Ciao|l2:Hello" with lng 2 the marker "|l2:" is found at position 9, Mid from 13 gives
    ''' "Hello", and no further "|" remains; with lng 1 Mid from 5 gives "Ciao|l2:Hello", which is
    ''' cut before the "|" at 5 to leave "Ciao".
    ''' </summary>
    Public Function ExtractTxtByLang(txt As String, lng As Integer) As String
        Dim newtxt As String = ""
        Dim lngstring As String = "|l" & lng.ToString & ":"
        ' InStr is 1-based and returns 0 when the marker is missing; CompareMethod.Text makes the
        ' search case-insensitive, so "|L2:" matches as well.
        Dim k As Integer = InStr(txt, lngstring, CompareMethod.Text)
        If k > 0 Then
            txt = Mid(txt, k + lngstring.Length)
            k = InStr(txt, "|", CompareMethod.Text)
            If k > 0 Then
                newtxt = Mid(txt, 1, k - 1)
            Else
                newtxt = txt
            End If
        Else
            newtxt = txt
        End If
        Return newtxt
    End Function
    ''' <summary>
    ''' One-time alignment of the main database cn with the system database. It runs only while
    ''' opt.upg in the system database is 0 and sets it to 1 at the end, so later starts return
    ''' early. In order it imports languages, adds missing columns, drops or refills reference
    ''' tables from the system copy, creates tables that exist only in the system database,
    ''' refreshes the texts of every per-panel database and imports languages again. cpy selects the
    ''' company-specific handling of images and styles.
    ''' </summary>
    Public Sub AllineaDati(cpy As String, cfg As mEnvironment.tCfg, ByRef cn As OleDbConnection)
        'Richiama il programma di setup per gestire gli aggiornamenti
        Dim cnSys As New OleDbConnection
        ' The system connection stays open through the table loops and the pnl id read, is closed
        ' before the per-panel files are opened, and is opened again at the end only to write the
        ' upg flag.
        mEnvironment.OpenConnection(IO.Path.Combine(cfg.DirSys, mMain.cDB_Sys), cnSys)

        'Richiama libreria traduzioni se non fatto prima
        Dim cmd As New OleDbCommand("SELECT upg FROM opt", cnSys)
        Dim rec As OleDbDataReader = cmd.ExecuteReader
        ' Only the first opt row counts: a nonzero upg means the work is already done. An empty
        ' opt table lets the alignment run.
        If rec.HasRows Then
            rec.Read()
            If rec.Item(0) <> 0 Then
                Exit Sub
            End If
        End If
        rec.Close()
        cmd.Dispose()
        ' The language is chosen in a modal dialog and read back through myCfg before the first
        ' translation import on cn.
        fCfgLng.ShowDialog()
        cfg.SoftwareLanguage = myCfg.SoftwareLanguage
        ' Translations are imported twice, with the flags (True, False) here and (False, True)
        ' after all table work; the order of the two calls is kept.
        mOledb.LanguageImport(cfg, cn, True, False)
        ' The progress form is shown without blocking, and DoEvents lets it paint because all the
        ' work below runs on the UI thread.
        fPB.Show()
        Application.DoEvents()
        'Verifica tutte le tabelle e aggiungi gli eventuali campi mancanti
        Dim SysTbl As DataTable = cnSys.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, Nothing})
        ' Names of the system database's user tables. The TABLE_TYPE filter leaves out system
        ' tables and views, so only real tables are compared.
        Dim SysLst = New ArrayList
        For I = 0 To SysTbl.Rows.Count - 1
            If SysTbl.Rows(I).Item(3) = "TABLE" Then
                'l'indice 0 fo4 è relativo al campo TableCatalog,
                'l'indice 1 fo4 è relativo al campo TableSchema
                'l'indice 2 fa riferimento al campo contenente il nome effettivo della tabella
                '(esempio Prodotti).
                'L'indice 3 infatti fa riferimento col campo "TABLE_TYPE" che deve poi essere
                'verificato per essere uguale a "TABLE".
                SysLst.Add(SysTbl.Rows(I).Item(2))
            End If
        Next

        'ESEGUI IMPORT TABELLE IN CASO IL DB DEL SYSTEM SIA AGGIORNATO O NO
        Dim fldTbl As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, Nothing})
        ' The same list for the main database; it fixes which tables the loop below visits, so
        ' tables created later in this sub are not visited.
        Dim fldLst = New ArrayList
        For I = 0 To fldTbl.Rows.Count - 1
            If fldTbl.Rows(I).Item(3) = "TABLE" Then
                fldLst.Add(fldTbl.Rows(I).Item(2))
            End If
        Next
        ' Tables present in the system database but absent from the main one, except opt, which is
        ' never copied. ArrayList.Contains compares strings by exact case, so a name that differs
        ' only in case counts as absent.
        Dim ImpTbl = New ArrayList
        For I = 0 To SysLst.Count - 1
            If Not SysLst(I).ToString.ToLower = "opt" Then
                If Not fldLst.Contains(SysLst(I)) Then
                    ImpTbl.Add(SysLst(I))
                End If
            End If
        Next

        ' Each main-database table gets one treatment chosen by its lower-cased name: columns
        ' added, the table dropped, its rows replaced from the system copy, or no action at all.
        For I = 0 To fldLst.Count - 1
            ' The label shows its Tag text followed by the table being processed.
            fPB.Label2.Text = fPB.Label2.Tag + " " + fldLst(I)
            Application.DoEvents()
            Select Case fldLst(I).ToString.ToLower
                Case "att"
                    ' The third restriction narrows the column schema to this one table.
                    Dim fldTbl2 As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, fldLst(I), Nothing})
                    Dim exist As Boolean = False
                    For J = 0 To fldTbl2.Rows.Count - 1
                        ' The presence of p0 stands for the whole set p0 to p7. The name
                        ' comparison is exact, so a column named "P0" would not count.
                        If fldTbl2.Rows(J).Item("COLUMN_NAME").ToString = "p0" Then
                            exist = True
                        End If
                    Next
                    If Not exist Then
                        Dim cmd2 = New OleDbCommand("", cn)
                        ' Each new column is set to 0 right after it is added, so existing rows
                        ' hold 0 rather than Null.
                        For K = 0 To 7
                            cmd2.CommandText = "ALTER TABLE " & fldLst(I) & " ADD COLUMN p" & K.ToString & " SMALLINT UNSIGNED"
                            cmd2.ExecuteNonQuery()
                            cmd2.CommandText = "UPDATE " & fldLst(I) & " SET p" & K.ToString & "=0"
                            cmd2.ExecuteNonQuery()
                        Next
                        cmd2.Dispose()
                    End If

                    ' The dt0 type change on att runs on every alignment, whether or not the p
                    ' columns were just added.
                    Dim cmd1 = New OleDbCommand("", cn)
                    cmd1.CommandText = "ALTER TABLE att ALTER COLUMN dt0 VARCHAR(255)"
                    cmd1.ExecuteNonQuery()

                ' Four optional rec columns are checked case-insensitively and each missing one is
                ' added; only status is set to 0 on existing rows.
                Case "rec"
                    Dim existx(3) As Boolean
                    Dim fldTblx As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, fldLst(I), Nothing})
                    For J = 0 To fldTblx.Rows.Count - 1
                        Select Case fldTblx.Rows(J).Item("COLUMN_NAME").ToString.ToLower
                            Case "status" : existx(0) = True
                            Case "aesenabled" : existx(1) = True
                            Case "aeskey" : existx(2) = True
                            Case "updated_at" : existx(3) = True
                        End Select
                    Next
                    Dim cmdx = New OleDbCommand("", cn)
                    If Not existx(0) Then
                        cmdx.CommandText = "ALTER TABLE rec ADD COLUMN status SMALLINT UNSIGNED"
                        cmdx.ExecuteNonQuery()
                        cmdx.CommandText = "UPDATE rec SET status=0"
                        cmdx.ExecuteNonQuery()
                    End If
                    If Not existx(1) Then
                        cmdx.CommandText = "ALTER TABLE rec ADD COLUMN aesenabled SMALLINT UNSIGNED"
                        cmdx.ExecuteNonQuery()
                    End If
                    If Not existx(2) Then
                        cmdx.CommandText = "ALTER TABLE rec ADD COLUMN aeskey VARCHAR(255)"
                        cmdx.ExecuteNonQuery()
                    End If
                    If Not existx(3) Then
                        cmdx.CommandText = "ALTER TABLE rec ADD COLUMN updated_at VARCHAR(255)"
                        cmdx.ExecuteNonQuery()
                    End If


                    ' This alters att, not rec, so the att.dt0 change also runs here whenever a
                    ' rec table exists.
                    Dim cmd1 = New OleDbCommand("", cn)
                    cmd1.CommandText = "ALTER TABLE att ALTER COLUMN dt0 VARCHAR(255)"
                    cmd1.ExecuteNonQuery()

                Case "impianti"
                    ' impianti gets a cid column, set to 0 on existing rows, if the exact name
                    ' "cid" is not found.
                    Dim fldTbl2 As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, fldLst(I), Nothing})
                    Dim exist As Boolean = False
                    For J = 0 To fldTbl2.Rows.Count - 1
                        If fldTbl2.Rows(J).Item("COLUMN_NAME").ToString = "cid" Then
                            exist = True
                        End If
                    Next
                    If Not exist Then
                        Dim cmd2 = New OleDbCommand("", cn)
                        cmd2.CommandText = "ALTER TABLE " & fldLst(I) & " ADD COLUMN cid SMALLINT UNSIGNED"
                        cmd2.ExecuteNonQuery()
                        cmd2.CommandText = "UPDATE " & fldLst(I) & " SET cid=0"
                        cmd2.ExecuteNonQuery()
                        cmd2.Dispose()
                    End If

                ' rubrica, txt and opt take no action: neither their structure nor their rows are
                ' touched, so their data survives the alignment.
                Case "rubrica"

                Case "txt"

                Case "opt"

                ' These names are dropped from the main database outright.
                Case "txtpad", "txt_all", "txt_all_copia"
                    Dim cmd1 = New OleDbCommand("DROP TABLE " & fldLst(I).ToString, cn)
                    cmd1.ExecuteNonQuery()
                    cmd1.Dispose()

                Case "mdm"
                    ' Rows with id above 0 are replaced by the system copy, while rows with id 0
                    ' or below are kept.
                    Dim cmd1 = New OleDbCommand("DELETE * FROM " & fldLst(I).ToString & " WHERE id>0", cn)
                    cmd1.ExecuteNonQuery()
                    ' The bracketed file path before the table name lets the database engine read
                    ' the system .mdb through cn itself, so no second connection is needed for the
                    ' copy.
                    cmd1.CommandText = "INSERT INTO " & fldLst(I).ToString & " SELECT * FROM [" & IO.Path.Combine(cfg.DirSys, mMain.cDB_Sys) & "]." & fldLst(I).ToString
                    cmd1.ExecuteNonQuery()
                    cmd1.Dispose()

                Case "eol" 'Elimina possibilità di errore perchè un temporaneo ha avuto tracce dati
                    ' eol first gets any missing ax1 columns, so its column set lines up with the
                    ' system copy before the SELECT * insert below.
                    Dim tblx As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, fldLst(I), Nothing})
                    Dim exist2(2) As Boolean
                    For X = 0 To tblx.Rows.Count - 1
                        Select Case tblx.Rows(X)("COLUMN_NAME").ToString.ToLower
                            Case "ax1" : exist2(0) = True
                            Case "ax1_obj" : exist2(1) = True
                            Case "ax1_obj2" : exist2(2) = True
                        End Select
                    Next
                    Dim cmdX = New OleDbCommand("", cn)
                    If Not exist2(0) Then
                        cmdX.CommandText = "ALTER TABLE eol ADD COLUMN ax1 SMALLINT UNSIGNED"
                        cmdX.ExecuteNonQuery()
                    End If
                    If Not exist2(1) Then
                        cmdX.CommandText = "ALTER TABLE eol ADD COLUMN ax1_obj VARCHAR(50)"
                        cmdX.ExecuteNonQuery()
                    End If
                    If Not exist2(2) Then
                        cmdX.CommandText = "ALTER TABLE eol ADD COLUMN ax1_obj2 VARCHAR(50)"
                        cmdX.ExecuteNonQuery()
                    End If
                    cmdX.Dispose()

                    'Tutte le altre tabelle vanno preventivamente svuotate e poi fatta la copia dalla dbsys alla dbmain
                    Dim cmd1 = New OleDbCommand("DELETE * FROM " & fldLst(I).ToString & " WHERE id>0", cn)
                    cmd1.ExecuteNonQuery()
                    cmd1.CommandText = "INSERT INTO " & fldLst(I).ToString & " SELECT * FROM [" & IO.Path.Combine(cfg.DirSys, mMain.cDB_Sys) & "]." & fldLst(I).ToString
                    cmd1.ExecuteNonQuery()
                    cmd1.Dispose()

                Case "img", "obj_sty"
                    ' img and obj_sty gain a cpy column if missing before their rows are handled.
                    Dim cmd1 = New OleDbCommand("", cn)
                    Dim tbl As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, fldLst(I), Nothing})
                    Dim exist As Boolean = False
                    For J = 0 To tbl.Rows.Count - 1
                        If tbl.Rows(J).Item("COLUMN_NAME").ToString = "cpy" Then
                            exist = True
                        End If
                    Next
                    If Not exist Then
                        cmd1.CommandText = "ALTER TABLE " & fldLst(I) & " ADD COLUMN cpy VARCHAR(255)"
                        cmd1.ExecuteNonQuery()
                    End If

                    '20190521 elimina le immagini di origine
                    Select Case cpy
                        ' For VMR and VNT every row is deleted and nothing is copied back, so
                        ' these tables end up empty; for any other cpy the rows with id above 0
                        ' are replaced from the system database.
                        Case "VMR", "VNT"
                            cmd1.CommandText = "DELETE * FROM " & fldLst(I).ToString
                            cmd1.ExecuteNonQuery()
                        Case Else
                            cmd1.CommandText = "DELETE * FROM " & fldLst(I).ToString & " WHERE id>0"
                            cmd1.ExecuteNonQuery()
                            'Tutte le altre tabelle vanno preventivamente svuotate e poi fatta la copia dalla dbsys alla dbmain
                            cmd1.CommandText = "INSERT INTO " & fldLst(I).ToString & " SELECT * FROM [" & IO.Path.Combine(cfg.DirSys, mMain.cDB_Sys) & "]." & fldLst(I).ToString
                            cmd1.ExecuteNonQuery()
                    End Select
                    cmd1.Dispose()

                Case "obj_sty_sts" 'Aggiunge colori per grafico
                    ' Builds the list of every column except id to copy from the system table. For
                    ' columns id, sty, col the loop yields ",sty,col" and Mid from 2 gives
                    ' "sty,col". If the schema returns no columns, nothing is deleted or copied.
                    Dim tbl As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, fldLst(I), Nothing})
                    Dim fld As String = ""
                    For J = 0 To tbl.Rows.Count - 1
                        If tbl.Rows(J).Item("COLUMN_NAME").ToString <> "id" Then
                            fld &= "," & tbl.Rows(J).Item("COLUMN_NAME").ToString
                        End If
                    Next
                    If fld.Length > 0 Then
                        fld = Mid(fld, 2)
                        ' Only rows with sty above 0 are replaced here, unlike the id filter used
                        ' for the other tables.
                        Dim cmd1 = New OleDbCommand("DELETE * FROM " & fldLst(I).ToString & " WHERE sty>0", cn)
                        cmd1.ExecuteNonQuery()
                        cmd1.CommandText = "INSERT INTO " & fldLst(I).ToString & " SELECT " & fld & " FROM [" & IO.Path.Combine(cfg.DirSys, mMain.cDB_Sys) & "]." & fldLst(I).ToString
                        cmd1.ExecuteNonQuery()
                        cmd1.Dispose()
                    End If

                Case Else
                    'Tutte le altre tabelle vanno preventivamente svuotate e poi fatta la copia dalla dbsys alla dbmain
                    If fldLst(I).ToString.StartsWith("_") Then
                        Dim cmd1 = New OleDbCommand("DROP TABLE " & fldLst(I), cn)
                        cmd1.ExecuteNonQuery()
                        cmd1.Dispose()
                    Else

                        ' This comparison is case-sensitive, unlike the lower-cased Select above.
                        ' pnl and pnl_serie get their missing columns first, so that the SELECT *
                        ' copy from the system table has matching columns.
                        If fldLst(I) = "pnl" Then 'Dopo un aggiornamento, lo svuotamento e l'inserimento può dare errore
                            Dim tblx As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, fldLst(I), Nothing})
                            Dim exist2(2) As Boolean
                            For X = 0 To tblx.Rows.Count - 1
                                Select Case tblx.Rows(X)("COLUMN_NAME").ToString.ToLower
                                    Case "fw" : exist2(0) = True
                                    Case "chkv" : exist2(1) = True
                                    Case "chkvv" : exist2(2) = True
                                End Select
                            Next
                            Dim cmdX = New OleDbCommand("", cn)
                            If Not exist2(0) Then
                                cmdX.CommandText = "ALTER TABLE pnl ADD COLUMN fw SMALLINT UNSIGNED"
                                cmdX.ExecuteNonQuery()
                            End If
                            If Not exist2(1) Then
                                cmdX.CommandText = "ALTER TABLE pnl ADD COLUMN chkv SMALLINT UNSIGNED"
                                cmdX.ExecuteNonQuery()
                            End If
                            If Not exist2(2) Then
                                cmdX.CommandText = "ALTER TABLE pnl ADD COLUMN chkvv SMALLINT UNSIGNED"
                                cmdX.ExecuteNonQuery()
                            End If
                            cmdX.Dispose()

                        ElseIf fldLst(I) = "pnl_serie" Then
                            Dim tbl As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, fldLst(I), Nothing})
                            Dim exist1, exist2, exist3 As Boolean
                            For J = 0 To tbl.Rows.Count - 1
                                If tbl.Rows(J).Item("COLUMN_NAME").ToString.ToLower = "cpy" Then exist1 = True
                                If tbl.Rows(J).Item("COLUMN_NAME").ToString.ToLower = "cvt" Then exist2 = True
                                If tbl.Rows(J).Item("COLUMN_NAME").ToString.ToLower = "cloud" Then exist3 = True
                            Next
                            Dim cmdX = New OleDbCommand("", cn)
                            If Not exist1 Then
                                cmdX.CommandText = "ALTER TABLE pnl_serie ADD COLUMN cpy VARCHAR(255)"
                                cmdX.ExecuteNonQuery()
                            End If
                            If Not exist2 Then
                                cmdX.CommandText = "ALTER TABLE pnl_serie ADD COLUMN cvt SMALLINT UNSIGNED"
                                cmdX.ExecuteNonQuery()
                            End If
                            If Not exist3 Then
                                cmdX.CommandText = "ALTER TABLE pnl_serie ADD COLUMN cloud SMALLINT UNSIGNED"
                                cmdX.ExecuteNonQuery()
                            End If
                            cmdX.Dispose()
                        End If

                        ' Every row is deleted here, with no id filter, before the full system
                        ' copy is inserted.
                        Dim cmd1 = New OleDbCommand("DELETE * FROM " & fldLst(I).ToString, cn)
                        cmd1.ExecuteNonQuery()
                        cmd1.CommandText = "INSERT INTO " & fldLst(I).ToString & " SELECT * FROM [" & IO.Path.Combine(cfg.DirSys, mMain.cDB_Sys) & "]." & fldLst(I).ToString
                        cmd1.ExecuteNonQuery()
                        cmd1.Dispose()

                    End If
            End Select
        Next

        ' For AX, styles tagged with any other cpy are removed after the refill. Their obj_sty_sts
        ' rows are deleted first through the join on sty, so no status row is left pointing at a
        ' deleted style.
        If cpy = "AX" Then
            Dim cmd1 = New OleDbCommand("DELETE obj_sty_sts.* FROM (obj_sty_sts INNER JOIN obj_sty ON obj_sty_sts.sty=obj_sty.id) WHERE cpy<>'AX'", cn)
            cmd1.ExecuteNonQuery()
            cmd1.CommandText = "DELETE * FROM obj_sty WHERE cpy<>'AX'"
            cmd1.ExecuteNonQuery()
            cmd1.Dispose()
        End If

        Dim cmd0 = New OleDbCommand
        cmd0.Connection = cn
        ' SELECT INTO creates each table that is missing from the main database and fills it from
        ' the system copy in a single statement.
        For I = 0 To ImpTbl.Count - 1
            cmd0.CommandText = "SELECT * INTO " & ImpTbl(I) & " FROM [" & IO.Path.Combine(cfg.DirSys, mMain.cDB_Sys) & "]." & ImpTbl(I)
            cmd0.ExecuteNonQuery()
        Next
        cmd0.Dispose()

        'CORREZIONE DEL 27/06/2021 VERIFICA DATI
        'Corregge errori di importazione linguaggio relativamente alle collezioni da GSD
        'Verifica struttura caricamento NON CREAVI 9.0.2.4 legge solo lingua inglese poi quella libera
        Dim ArrPnlId As New ArrayList
        ' Every pnl id in the system database names a per-panel database "<id>.mdb" in
        ' myCfg.DirSys; ids without a matching file are skipped.
        Dim cmdX2 As New OleDbCommand("SELECT * FROM pnl", cnSys)
        Dim recX2 As OleDbDataReader = cmdX2.ExecuteReader
        Do While recX2.Read
            ArrPnlId.Add(recX2.Item("id"))
        Loop
        recX2.Close()
        cmdX2.Dispose()

        ' The system connection is closed before cnSys is reused for each per-panel file.
        mEnvironment.EraseConnection(cnSys, False)

        Dim sPath As String = ""
        For I = 0 To ArrPnlId.Count - 1
            sPath = Path.Combine(myCfg.DirSys, ArrPnlId(I).ToString & ".mdb")
            If File.Exists(sPath) Then
                cnSys = New OleDbConnection
                mEnvironment.OpenConnection(sPath, cnSys)
                'Ripristina la tabella txt con la nuova libreria cancellata a monte che risulta corrotta
                Dim cmd1X As New OleDbCommand("CREATE TABLE txt (id INT, txt VARCHAR(255))", cnSys)
                cmd1X.ExecuteNonQuery()
                cmd1X.CommandText = "INSERT INTO txt (id,txt) SELECT * FROM [" & cfg.PathDbMain & "].txt"
                cmd1X.ExecuteNonQuery()
                cmd1X.CommandText = "UPDATE (struct LEFT JOIN txt ON struct.lng=txt.id) SET struct.txt=txt.txt WHERE struct.lng>0"
                cmd1X.ExecuteNonQuery()
                cmd1X.CommandText = "UPDATE (tbl LEFT JOIN txt ON tbl.lng=txt.id) SET tbl.txt=txt.txt WHERE tbl.lng>0"
                cmd1X.ExecuteNonQuery()
                cmd1X.CommandText = "DROP TABLE txt"
                cmd1X.ExecuteNonQuery()
                cmd1X.Dispose()
                mEnvironment.EraseConnection(cnSys, False)
            End If
        Next

        ' The label switches to text 1373 while the second language import runs.
        fPB.Label2.Text = GetTXT(1373, cn)
        Application.DoEvents()
        mOledb.LanguageImport(cfg, cn, False, True)
        fPB.Close()

        ' Writing upg=1 is the last step, so an alignment that throws earlier leaves the flag at 0
        ' and runs again on the next start.
        mEnvironment.OpenConnection(System.IO.Path.Combine(cfg.DirSys, mMain.cDB_Sys), cnSys)
        Dim cmd3 = New OleDbCommand("UPDATE opt SET upg=1", cnSys)
        cmd3.ExecuteNonQuery()
        cmd3.Dispose()
        mEnvironment.EraseConnection(cnSys, False)

    End Sub
    ''' <summary>
    ''' Startup sequence. The order is fixed: the company code, folders and database paths are set
    ''' first, then the files are checked, the connections opened, the schema aligned, the licence
    ''' checked, and only then are the mail, layout and audio settings loaded. Each failure path
    ''' ends the process with End.
    ''' </summary>
    Public Sub Main()
        myCpy = "AX"

        'Ricerca il commandline
        Dim cmd As String
        cmd = mEnvironment.GetCommandLine()

        'Recupera la modalità test se attivata
        myCfg.TestMode = Val(mEnvironment.GetParameter(cmd, "-test:")) <> 0

        'Check exe directory
        myCfg.DirExe = mEnvironment.GetDirExe()

        'Check software directory
        myCfg.DirSys = Directory.GetParent(myCfg.DirExe).FullName
        Dim dir_base As String = Directory.GetParent(myCfg.DirSys).FullName

        'Check Software Name
        myCfg.SoftwareName = mEnvironment.GetSoftwareName(myCpy)


        'Check altre directory
        myCfg.DirBck = Path.Combine(dir_base, "backup")
        myCfg.DirData = Path.Combine(dir_base, "archive")
        myCfg.DirImg = Path.Combine(myCfg.DirSys, "images")
        myCfg.DirImgSmall = Path.Combine(myCfg.DirImg, "small")
        myCfg.DirMW = Path.Combine(myCfg.DirSys, "mw")
        myCfg.DirImgLarge = Path.Combine(myCfg.DirMW, "images")

        'Check esistenza programma, database e directory necessarie
        mCfg.CheckSetupProgramDirectories(myCpy, myCfg)
        myCfg.PathDbSys = Path.Combine(myCfg.DirData, "obmain.mdb")
        myCfg.PathDbMain = Path.Combine(myCfg.DirData, "obmain.mdb")
        ' The file check runs only after both database paths are set, since it receives myCfg with
        ' those paths.
        mCfg.CheckSetupProgramFiles(myCpy, myCfg)

        'Standard Font
        myCfgDrawing.Font = New Font("AxFt01", 9, FontStyle.Regular)
        myCfgDrawing.FontBold = New Font("AxFt01", 9, FontStyle.Bold)
        myCfgDrawing.HdrFont = New Font("AxFt01", 14, FontStyle.Regular)
        myCfgDrawing.NoteFont = New Font("AxFt01", 7, FontStyle.Regular)
        myCfgDrawing.BackColor = SystemColors.Control
        myCfgDrawing.ForeColor = SystemColors.ControlText
        myCfgDrawing.NoteBackColor = SystemColors.ControlLight
        myCfgDrawing.NoteBackColor = SystemColors.ControlDarkDark
        myCfgDrawing.NoteBackColor = SystemColors.Control
        myCfgDrawing.NoteForeColor = SystemColors.ControlDarkDark

        'Legge la configurazione generale
        mCfg.Get_CfgGeneral(myCfg.DirSys, myCfgGeneral, "")

        'Legge la configurazione della lingua
        myCfg.SoftwareLanguage = mCfg.Get_CfgLanguage(myCfg.DirSys, "")

        'Richiamo connessione a database
        _logQueue = New DravoTec.LogQueue(Nothing)
        ' _tables is created before cnMain is opened and uses the same main database path.
        _tables = DravoTec.DataModels.Tables.GetInstance(myCfg.PathDbMain, _logQueue)

        'Richiamo connessione a database
        OpenConnection(myCfg.PathDbSys, cnMain)

        ' End stops the process at once, without running any shutdown code, when no connection
        ' could be made.
        If IsNothing(cnMain) Then
            End
        End If

        OpenConnection(myCfg.PathDbMain, cnMain)
        If IsNothing(cnMain) Then End

        myCfg.DirCfg = Path.Combine(myCfg.DirSys, "cfg")

        ' Alignment runs before the licence check, so the schema is updated even when the licence
        ' check later ends the program.
        AllineaDati(myCpy, myCfg, cnMain)

        'Recupera la configurazione del servizio cloud
        mMessenger.Get_CfgCloud(myCfg.DirSys, myCfgCloud)

        ' The licence depends on the company code: VNT and VMR are always set to version 102,
        ' while AX reads its state from CheckSoftwareLicence. Any other code shows message 2321
        ' and ends.
        Select Case myCpy
            Case "VNT"
                myCfg.SoftwareVersionID = 102 '--- CfgCpy - VNT sempre attivo 20241025
            Case "VMR"
                myCfg.SoftwareVersionID = 102 '--- VMR sempre attivo 20240410
            Case "AX"
                'Legge lo stato della licenza
                CheckSoftwareLicence(myCfg)
                'VERIFICA LICENZA DI SVILUPPO ACCADEMY REGISTRATA O ATTIVA SOLO IL GIORNO DELLA VERIFICA
                'SE VERSIONE è DI SVILUPPO
                If myCfg.SoftwareVersionID < 0 Then
                    mCloud.CheckAcademyLicenceOnStart(myCpy, myCfg)
                End If
                ' -103 and -102 show a modal dialog and go on, 102 goes on unchanged, and 103
                ' turns myCpy into "AX%". Used as a LIKE pattern, as in OpenFile's cpy filter,
                ' "AX%" matches any code that starts with AX. Every other value shows message 2321
                ' and ends.
                Select Case myCfg.SoftwareVersionID
                    Case -103, -102 'Sviluppo demo e Sviluppo
                        fLic2.ShowDialog()
                    Case 102 'Standard
                    Case 103 'Demo
                        myCpy = "AX%"
                    Case Else
                        MsgBox(GetTXT(2321, cnMain), MsgBoxStyle.Information, myCfg.SoftwareName)
                        End
                End Select
            Case Else
                MsgBox(GetTXT(2321, cnMain), MsgBoxStyle.Information, myCfg.SoftwareName)
                End
        End Select

        'Recupera la configurazione del servizio mail
        mMessenger.Get_CfgMailing(myCfg.DirSys, myCfgMailing)

        'Legge la configurazione del layout
        mCfg.Get_CfgLayout(myCfg.DirSys, myCfglayout, myCpy)

        'Legge la configurazione del messaggio vocale
        mMessenger.Get_CfgAudio(myCfg.DirSys, myCfgAudio)
    End Sub

    ''' <summary>
    ''' Category values for eol.cat, numbered 1 to 7, used by GetSQL to filter events by category.
    ''' </summary>
    Enum EolCategories
        Allarmi = 1
        Tecnici
        ONOFF
        Autotest
        Vari
        Codici
        Ripristini
    End Enum

    ''' <summary>
    ''' Maps a list type code to its main table name, or "" for an unknown code. Select Case takes
    ''' the first matching branch, so code 4 gives "eolgroup" and not "eol", while 2, 3 and 5 to 9
    ''' give "eol"; 30 and 32 both give "rubrica".
    ''' </summary>
    Public Function GetTbl(aType As Integer) As String
        Dim sTbl As String = ""

        Select Case aType
            Case 30 : sTbl = "rubrica"
            Case 32 : sTbl = "rubrica"
            Case 33 : sTbl = "impianti"
            Case 34 : sTbl = "att"
            Case 4 : sTbl = "eolgroup"
            Case 35 : sTbl = "rpt"
            Case 37 : sTbl = "mdm"
            Case 0 : sTbl = "txt"
            Case 10 : sTbl = "obj"
            Case 12 : sTbl = "obj_map"
            Case 13 : sTbl = "obj_sts"
            Case 16 : sTbl = "obj_cmd"
            Case 20 : sTbl = "pnl"
            Case 21 : sTbl = "pnl_obj"
            Case 22 : sTbl = "tbl"
            Case 23 : sTbl = "tblcalc"
            Case 2, 3 To 9 : sTbl = "eol"
            Case 70 : sTbl = "obj_sty"
        End Select
        Return sTbl
    End Function

    ''' <summary>
    ''' Builds the list query for a type code. A negative code asks for deleted rows (del&lt;&gt;0)
    ''' and any other code for active rows (del&lt;=0); only the rubrica, impianti and att queries
    ''' use that filter. For -34 the result is "SELECT * FROM att WHERE del&lt;&gt;0", and for 3 it
    ''' is the eol join with "WHERE eol.ob&lt;&gt;0 AND eol.cat=1". An unknown code returns "".
    ''' </summary>
    Public Function GetSQL(aType As Integer, Optional operid As Long = 0) As String
        Dim aSQL As String = ""
        If aType < 0 Then
            aSQL = "del<>0"
        Else
            aSQL = "del<=0"
        End If
        aType = Math.Abs(aType)
        Dim aSQL2 = ""
        Select Case aType
            ' lvl is compared with the encrypted form of Livello0, because the column holds values
            ' in that encrypted form: code 30 lists every other level and code 32 only that one.
            Case 30 : aSQL2 = "Select * FROM rubrica WHERE " & aSQL & " And lvl<>'" & mCrypto.DB_Crypto(CStr(eUsrLev.Livello0)) & "'" 'Rubrica e liv 2 e 3
            Case 31 : aSQL2 = "SELECT * FROM rubrica WHERE " & aSQL & " AND id=" & operid.ToString 'Rubrica e liv 1 e 2 e 3
            Case 32 : aSQL2 = "SELECT * FROM rubrica WHERE " & aSQL & " AND lvl='" & mCrypto.DB_Crypto(CStr(eUsrLev.Livello0)) & "'" 'Rubrica s-aSQL2 irr liv 0
            Case 33
                ' The del filter is qualified with impianti so it does not clash with the joined
                ' rubrica table.
                aSQL = "impianti." & aSQL
                aSQL2 = "SELECT impianti.*, rubrica.name AS cliente FROM (impianti LEFT JOIN rubrica ON impianti.idr=rubrica.id) WHERE " & aSQL
            Case 34 : aSQL2 = "SELECT * FROM att WHERE " & aSQL
            Case 4 : aSQL2 = "SELECT * FROM eolgroup"
            Case 35 : aSQL2 = "SELECT rpt.*, eolgroup.txt, rubrica.name AS contatto, rubrica.to0, rubrica.gsm, rubrica.email, impianti.name AS impianto FROM (((rpt INNER JOIN eolgroup ON rpt.ideolgroup=eolgroup.id) INNER JOIN rubrica ON rpt.idr=rubrica.id) INNER JOIN impianti ON rpt.idI=impianti.id)"
            Case 37 : aSQL2 = "SELECT * FROM mdm"
            Case 0 : aSQL2 = "SELECT * FROM txt"
            Case 10 : aSQL2 = "SELECT * FROM obj"
            Case 12 : aSQL2 = "SELECT obj_map.* FROM (obj_map LEFT JOIN obj ON obj_map.obj=obj.obj) ORDER BY obj.ord, obj_map.obj_ord"
            Case 13 : aSQL2 = "SELECT obj_sts.* FROM (obj_sts LEFT JOIN obj ON obj_sts.obj=obj.obj) ORDER BY obj.ord, obj_sts.obj_ord"
            Case 16 : aSQL2 = "SELECT obj_cmd.* FROM (obj_cmd LEFT JOIN obj ON obj_cmd.obj=obj.obj) ORDER BY obj.ord, obj_cmd.obj_ord"
            Case 20 : aSQL2 = "SELECT pnl.*, pnl_serie.txt AS serie FROM (pnl LEFT JOIN pnl_serie ON pnl.serie=pnl_serie.id)"
            Case 21 : aSQL2 = "(pnl_obj INNER JOIN obj ON pnl_obj.obj=obj.obj)" : aSQL2 = "SELECT pnl_obj.id, obj.ord, obj.obj, obj.txt, pnl_obj.maxi, pnl_obj.sb FROM " & aSQL2
            Case 22 : aSQL2 = "SELECT * FROM tbl WHERE idp=0"
            Case 23 : aSQL2 = "SELECT * FROM tblcalc WHERE idp=0"
            ' Event lists join eol to its category and protocol (inner joins, so events without
            ' them are left out) and to obj for an optional link text. The inner Select then
            ' narrows by category for 3 to 9 and by protocol for 51 (prot=4) and 52 (prot=0).
            Case 2, 3 To 9, 51 To 52
                aSQL2 = "(eol INNER JOIN eol_cat ON eol.cat=eol_cat.id)"
                aSQL2 = "(" & aSQL2 & " INNER JOIN eol_pro ON eol.prot=eol_pro.id)"
                aSQL2 = "(" & aSQL2 & " LEFT JOIN obj ON eol.obj=obj.obj)"
                aSQL2 = "SELECT eol.*, eol_pro.txt as protocollo, eol_cat.txt as categoria, eol_cat.backcolor, obj.txt AS link FROM " & aSQL2 & " WHERE eol.ob<>0"
                Select Case aType
                    Case 3 : aSQL2 &= " AND eol.cat=" & EolCategories.Allarmi
                    Case 4 : aSQL2 &= " AND eol.cat=" & EolCategories.Tecnici
                    Case 5 : aSQL2 &= " AND eol.cat=" & EolCategories.ONOFF
                    Case 6 : aSQL2 &= " AND eol.cat=" & EolCategories.Autotest
                    Case 7 : aSQL2 &= " AND eol.cat=" & EolCategories.Vari
                    Case 8 : aSQL2 &= " AND eol.cat=" & EolCategories.Codici
                    Case 9 : aSQL2 &= " AND eol.cat=" & EolCategories.Ripristini
                    Case 27 : aSQL2 &= " AND eol.code_att<>''"
                    Case 51 : aSQL2 &= " AND eol.prot=" & 4 'ret allarm
                    Case 52 : aSQL2 &= " AND eol.prot=" & 0 'da ret allarm
                End Select
            ' Same join as the event lists, but the link comes from eol.obj2, and only protocol 1
            ' is kept.
            Case 50 'rec open
                aSQL2 = "(eol INNER JOIN eol_cat ON eol.cat=eol_cat.id)"
                aSQL2 = "(" & aSQL2 & " INNER JOIN eol_pro ON eol.prot=eol_pro.id)"
                aSQL2 = "(" & aSQL2 & " LEFT JOIN obj ON eol.obj2=obj.obj)"
                aSQL2 = "SELECT eol.*, eol_pro.txt as protocollo, eol_cat.txt as categoria, eol_cat.backcolor, obj.txt AS link FROM " & aSQL2 & " WHERE eol.ob<>0"
                aSQL2 &= " AND eol.prot=1"
            Case 70 : aSQL2 = "SELECT obj_sty.* FROM (obj_sty LEFT JOIN obj ON obj_sty.obj=obj.obj) ORDER BY obj.ord"
        End Select
        Return aSQL2
    End Function

    ''' <summary>
    ''' Keeps one fAnag per SQL text. An open form whose type name is fAnag and whose Tag equals
    ''' sSQL is focused and returned; otherwise a new MDI child is created with its Tag set to sSQL,
    ''' so a later call with the same text finds it. The members are reached late-bound through
    ''' Object.
    ''' </summary>
    Public Function OpenAnag(ByRef vCN As OleDbConnection, sSQL As String, AnagType As Integer, fParent As Form) As fAnag
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "fanag" Then
                If Frm.Tag = sSQL Then
                    Frm.Focus()
                    Return CType(Frm, fAnag)
                End If
            End If
        Next

        Dim aFrm As New fAnag
        aFrm.myCn = vCN
        aFrm.mySql = sSQL
        aFrm.myType = AnagType
        aFrm.Tag = sSQL
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function

    ''' <summary>
    ''' Matches an open form by its Name "fanagimg" rather than by type, and returns it without
    ''' focusing it and without comparing t; only a new form gets t as myType.
    ''' </summary>
    Public Function OpenImgList(fParent As Form, t As Integer) As fImgList
        Dim Frm As Form
        For Each Frm In Application.OpenForms
            If LCase(Frm.Name) = "fanagimg" Then
                Return CType(Frm, fImgList)
            End If
        Next

        Dim aFrm As New fImgList
        aFrm.myType = t
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function

    ''' <summary>
    ''' Same reuse by Tag as OpenAnag, keyed by the program file. The form is shown as a separate
    ''' window with no MdiParent, and only a new form gets comm as its Caller.
    ''' </summary>
    Public Function OpenPrgValAna(sPrgFile As String, comm As cComm2) As fPrgValAna
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "fprgvalana" Then
                If Frm.Tag = sPrgFile Then
                    Frm.Focus()
                    Return CType(Frm, fPrgValAna)
                End If
            End If
        Next

        Dim aFrm As New fPrgValAna
        aFrm.Tag = sPrgFile
        aFrm.Caller = comm
        aFrm.Show()
        Return aFrm
    End Function

    ''' <summary>
    ''' Walks backwards because Close removes the form from OpenForms. Every open fPrgValAna is
    ''' closed, whatever sPrgFile is.
    ''' </summary>
    Public Sub ClosePrgValAna(sPrgFile As String)
        For i = Application.OpenForms.Count - 1 To 0 Step -1
            If Application.OpenForms.Item(i).GetType.Name.ToLower = "fprgvalana" Then
                Application.OpenForms.Item(i).Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens a file according to its extension. For .prg and .mem the first byte of the file is
    ''' taken as the panel id, and for .mw the id comes from the pnl field of the file's own options
    ''' table. The matching viewer opens only if that id exists in the main pnl table; otherwise
    ''' message 816 is shown. Any other extension goes to the desktop through ShellOpen. An empty or
    ''' missing path returns before the wait cursor is set.
    ''' </summary>
    Public Sub OpenFile(cpy As String, sPath As String, fParent As Form, Optional ByVal sAnagName As String = "", Optional ByVal sFavPath As String = "")
        'Verifica l'esistenza del programma
        If sPath = "" Then Exit Sub
        If Not File.Exists(sPath) Then Exit Sub
        Cursor.Current = Cursors.WaitCursor

        'Controlla l'estensione
        Select Case My.Computer.FileSystem.GetFileInfo(sPath).Extension.ToLower
            Case ".prg"
                Dim ByteArr() As Byte = System.IO.File.ReadAllBytes(sPath)
                Dim sSQL As String
                ' For a program whose first byte is 7 and cpy "AX%" the query is "SELECT id FROM
                ' pnl WHERE (id=7) AND (cpy LIKE 'AX%')", so only panels of the current company
                ' code qualify.
                sSQL = "(cpy LIKE '" & cpy & "')"
                sSQL = "SELECT id FROM pnl WHERE (id=" & ByteArr(0).ToString & ") AND " & sSQL
                Dim mlng As Long
                mlng = Val(GetFieldValue(sSQL, "id", cnMain))
                If mlng = ByteArr(0) Then
                    OpenPrg(sPath, fParent)
                Else
                    Dim sKey As String = MsgBox(GetTXT(816, cnMain), MsgBoxStyle.OkOnly, myCfg.SoftwareName).ToString.ToLower
                End If
            Case ".mem" 'Esaminare se anche questo programma va bene per un altro codice in standalone
                Dim ByteArr() As Byte = System.IO.File.ReadAllBytes(sPath)
                Dim mlng As Long
                mlng = Val(GetFieldValue("SELECT id FROM pnl WHERE id=" & ByteArr(0).ToString, "id", cnMain))
                If mlng = ByteArr(0) Then
                    ' A favourite program for another panel id is dropped with message 2096, but
                    ' the memory file still opens without it.
                    If File.Exists(sFavPath) Then
                        ByteArr = System.IO.File.ReadAllBytes(sFavPath)
                        If ByteArr(0) = mlng Then
                        Else
                            sFavPath = ""
                            Dim sKey As String = MsgBox(GetTXT(2096, cnMain), MsgBoxStyle.OkOnly, myCfg.SoftwareName).ToString.ToLower
                        End If
                    End If
                    OpenMem(sPath, sFavPath, fParent)
                Else
                    Dim sKey As String = MsgBox(GetTXT(816, cnMain), MsgBoxStyle.OkOnly, myCfg.SoftwareName).ToString.ToLower
                End If
            Case ".mw"
                Dim cnx As New OleDbConnection
                OpenConnection(sPath, cnx)
                Dim mlng As Long
                ' The .mw database is opened only long enough to read its panel id and is closed
                ' before the main-database lookup.
                mlng = Val(GetFieldValue("SELECT pnl FROM options", "pnl", cnx))
                EraseConnection(cnx, False)
                Dim lng As Long
                lng = Val(GetFieldValue("SELECT id FROM pnl WHERE id=" & mlng.ToString, "id", cnMain))
                If lng = mlng Then
                    OpenMW(sPath, sFavPath, fParent)
                Else
                    Dim sKey As String = MsgBox(GetTXT(816, cnMain), MsgBoxStyle.OkOnly, myCfg.SoftwareName).ToString.ToLower
                End If
            Case Else 'Esegue un programma esterno
                ShellOpen(sPath)
        End Select
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens a document or an address with the desktop's program for it: through the Windows shell,
    ''' or elsewhere through xdg-open (xdg-utils), since Mono's shell opens neither.
    ''' </summary>
    Public Sub ShellOpen(s As String)
        ' The path is wrapped in quotes so that a path containing spaces reaches xdg-open as a
        ' single argument.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Process.Start(s) Else Process.Start("xdg-open", """" & s & """")
    End Sub

    ''' <summary>
    ''' Keeps one fPnl per panel id: an open one is focused and returned, otherwise a new MDI child
    ''' is created.
    ''' </summary>
    Public Function OpenPnl(id As Long, fParent As Form) As fPnl
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "fpnl" Then
                If Frm.myID = id Then
                    Frm.Focus()
                    Return CType(Frm, fPnl)
                End If
            End If
        Next

        Dim aFrm As New fPnl
        aFrm.myID = id
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function

    ''' <summary>
    ''' Matches on id only, so an open fUsr is reused even when type differs and keeps the myType it
    ''' was opened with.
    ''' </summary>
    Public Function OpenUsr(id As Long, type As Integer, fParent As Form) As fUsr
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "fusr" Then
                If Frm.myID = id Then
                    Frm.Focus()
                    Return CType(Frm, fUsr)
                End If
            End If
        Next
        Dim aFrm As New fUsr
        aFrm.myID = id
        aFrm.myType = type
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function

    Public Function OpenAtt(id As Long, fParent As Form) As fAtt
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "fatt" Then
                ' A minimized fAtt is set back to normal before focusing, so the reused window
                ' becomes visible.
                If Frm.myid = id Then
                    Frm.WindowState = FormWindowState.Normal
                    Frm.Focus()
                    Return CType(Frm, fAtt)
                End If
            End If
        Next
        Dim aFrm As New fAtt
        aFrm.myid = id
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function

    ''' <summary>
    ''' Matches on the exact path string, so the same file given with a different spelling or case
    ''' opens a second window.
    ''' </summary>
    Public Function OpenPrg(prgpath As String, fParent As Form) As fPrg
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "fprg" Then
                If Frm.myprgfile = prgpath Then
                    Frm.Focus()
                    Return CType(Frm, fPrg)
                End If
            End If
        Next

        Dim aFrm As New fPrg
        aFrm.myPrgFile = prgpath
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function

    Public Function OpenMem(mempath As String, prgpath As String, fParent As Form) As fMem
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "fmem" Then
                ' Both paths must match, so the same memory file paired with another program opens
                ' its own window.
                If Frm.mymemfile = mempath And Frm.myprgfile = prgpath Then
                    Frm.Focus()
                    Return CType(Frm, fMem)
                End If
            End If
        Next

        Dim aFrm As New fMem
        aFrm.myPrgFile = prgpath
        aFrm.myMemFile = mempath
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function

    Public Function OpenMW(mwpath As String, prgpath As String, fParent As Form) As fMyWeb
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "fmyweb" Then
                ' Only the .mw path is compared, and a reused window keeps the program path it was
                ' first given.
                If Frm.mymwfile = mwpath Then
                    Frm.Focus()
                    Return CType(Frm, fMyWeb)
                End If
            End If
        Next

        Dim aFrm As New fMyWeb
        aFrm.myMWFile = mwpath
        aFrm.myPrgFile = prgpath
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function

    Public Function OpenMdm(id As Long, fParent As Form) As fMdm
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "fmdm" Then
                If Frm.myID = id Then
                    Frm.Focus()
                    Return CType(Frm, fMdm)
                End If
            End If
        Next

        Dim aFrm As New fMdm
        aFrm.myID = id
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function

    ''' <summary>
    ''' fRec is kept to a single instance: any open one is returned.
    ''' </summary>
    Public Function OpenRec(fParent As Form) As fRec
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "frec" Then
                Frm.Focus()
                Return CType(Frm, fRec)
            End If
        Next

        Dim aFrm As New fRec
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function
    Public Function OpenRecDB(fParent As Form) As fRecDB
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "frecdb" Then
                ' An open fRecDB is reused only when CheckFilter(0, "") returns True; otherwise a
                ' further window is created.
                If Frm.CheckFilter(0, "") Then 'Ricerca tutto essendo l'elemento principale dell'aSQL2 senza applicare filtri
                    Frm.Focus()
                    Return CType(Frm, fRecDB)
                End If
            End If
        Next

        Dim aFrm As New fRecDB
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function
    Public Function OpenRecDB_Notifiche(fParent As Form) As fRecDB_Notifiche
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "frecdb_notifiche" Then
                ' Same rule as OpenRecDB, with the current time passed as the first filter
                ' argument.
                If Frm.CheckFilter(Now, 0, "") Then
                    Frm.Focus()
                    Return CType(Frm, fRecDB_Notifiche)
                End If
            End If
        Next

        Dim aFrm As New fRecDB_Notifiche
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function
    Public Function OpenRecDB_Attesi(fParent As Form) As fRecDB_Attesi
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            If Frm.GetType.Name.ToLower = "frecdb_attesi" Then
                If Frm.CheckFilter(Now, 0, "") Then
                    Frm.Focus()
                    Return CType(Frm, fRecDB_Attesi)
                End If
            End If
        Next

        Dim aFrm As New fRecDB_Attesi
        aFrm.MdiParent = fParent
        aFrm.Show()
        Return aFrm
    End Function
    ''' <summary>
    ''' Runs sql with its "?" placeholders filled in order from values, with Nothing sent as "".
    ''' OleDb binds parameters by position, so the "?" names are ignored and the order of values
    ''' must follow the placeholders. The list is cleared before and after, so the same command can
    ''' then run SQL that has no parameters.
    ''' </summary>
    Private Sub ExecuteWithText(cmd As OleDbCommand, sql As String, ParamArray values() As String)
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        For Each v As String In values
            cmd.Parameters.AddWithValue("?", If(v, ""))
        Next
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()
    End Sub
    ''' <summary>
    ''' Adds four command children under struct node id, with ids id+1 to id+4 and ord 0 to 3, taken
    ''' in obj_ord order from the GR commands marked mw=1 in the main database. HasRows checks only
    ''' the first row, so the four Reads need at least four such rows. NewMW spaces group nodes five
    ''' ids apart to leave room for these children.
    ''' </summary>
    Private Sub InsertGroupCommand(ix As Integer, id As Long, cmd As OleDbCommand)
        Dim cmd1 As New OleDbCommand("SELECT * FROM obj_cmd WHERE mw=1 AND obj='GR' ORDER BY obj_ord", cnMain)
        Dim rec1 As OleDbDataReader = cmd1.ExecuteReader()
        If rec1.HasRows Then
            rec1.Read()
            ' The text is upper-cased and placed in quotes; cmd is the command's obj_cmd id and
            ' cmdix the group index ix.
            cmd.CommandText = "INSERT INTO struct (id,idp,ord,txt,obj,objix, cmd, cmdix) VALUES (" & (id + 1).ToString & "," & id.ToString & ",0,'" & rec1.Item("txt").ToString.ToUpper & "','',0," & rec1.Item("id").ToString & "," & ix.ToString & ")"
            cmd.ExecuteNonQuery()
            rec1.Read()
            cmd.CommandText = "INSERT INTO struct (id,idp,ord,txt,obj,objix, cmd, cmdix) VALUES (" & (id + 2).ToString & "," & id.ToString & ",1,'" & rec1.Item("txt").ToString.ToUpper & "','',0," & rec1.Item("id").ToString & "," & ix.ToString & ")"
            cmd.ExecuteNonQuery()
            rec1.Read()
            cmd.CommandText = "INSERT INTO struct (id,idp,ord,txt,obj,objix, cmd, cmdix) VALUES (" & (id + 3).ToString & "," & id.ToString & ",2,'" & rec1.Item("txt").ToString.ToUpper & "','',0," & rec1.Item("id").ToString & "," & ix.ToString & ")"
            cmd.ExecuteNonQuery()
            rec1.Read()
            cmd.CommandText = "INSERT INTO struct (id,idp,ord,txt,obj,objix, cmd, cmdix) VALUES (" & (id + 4).ToString & "," & id.ToString & ",3,'" & rec1.Item("txt").ToString.ToUpper & "','',0," & rec1.Item("id").ToString & "," & ix.ToString & ")"
            cmd.ExecuteNonQuery()
            rec1.Read()
        End If
        rec1.Close()
        cmd1.Dispose()
    End Sub
    ''' <summary>
    ''' Zone version of InsertGroupCommand: three children with ids id+1 to id+3 taken from the ZO
    ''' commands, matching the four-id spacing NewMW uses for zones.
    ''' </summary>
    Private Sub InsertZoneCommand(ix As Integer, id As Long, cmd As OleDbCommand)
        Dim cmd1 As New OleDbCommand("SELECT * FROM obj_cmd WHERE mw=1 AND obj='ZO' ORDER BY obj_ord", cnMain)
        Dim rec1 As OleDbDataReader = cmd1.ExecuteReader()
        If rec1.HasRows Then
            rec1.Read()
            cmd.CommandText = "INSERT INTO struct (id,idp,ord,txt,obj,objix, cmd, cmdix) VALUES (" & (id + 1).ToString & "," & id.ToString & ",0,'" & rec1.Item("txt").ToString.ToUpper & "','',0," & rec1.Item("id").ToString & "," & ix.ToString & ")"
            cmd.ExecuteNonQuery()
            rec1.Read()
            cmd.CommandText = "INSERT INTO struct (id,idp,ord,txt,obj,objix, cmd, cmdix) VALUES (" & (id + 2).ToString & "," & id.ToString & ",1,'" & rec1.Item("txt").ToString.ToUpper & "','',0," & rec1.Item("id").ToString & "," & ix.ToString & ")"
            cmd.ExecuteNonQuery()
            rec1.Read()
            cmd.CommandText = "INSERT INTO struct (id,idp,ord,txt,obj,objix, cmd, cmdix) VALUES (" & (id + 3).ToString & "," & id.ToString & ",2,'" & rec1.Item("txt").ToString.ToUpper & "','',0," & rec1.Item("id").ToString & "," & ix.ToString & ")"
            cmd.ExecuteNonQuery()
        End If
        rec1.Close()
        cmd1.Dispose()
    End Sub
    ''' <summary>
    ''' Creates a .mw database for a panel program file and returns its path, or "" at any failed
    ''' step. It reads the program bytes, finds three offsets and a zone stride in the panel
    ''' database, copies the mw.mdb template next to the program file, and fills struct with HOME,
    ''' INFO, group, zone and standard command nodes. It then fills base with one row per object
    ''' instance. NewMW is also used as a working variable for the database path and a query result
    ''' before it receives the return value.
    ''' </summary>
    Public Function NewMW(prg As String, cn As OleDbConnection, sysdir As String, cnS As OleDbConnection) As String
        NewMW = ""
        If Not File.Exists(prg) Then Return ""

        'Legge il programma
        Dim prgx As New cComm2(cnMain.ConnectionString)
        prgx.Prg = New List(Of Byte)
        Dim xarr() As Byte = File.ReadAllBytes(prg)
        ' Byte 0 of the program is the panel id; it is used to find the panel database, the
        ' pnl_obj limits and the options row.
        prgx.Prg.AddRange(xarr)
        Dim bTroubleConnection = cn Is Nothing
        'apre la connessione al programma selezionato
        If bTroubleConnection Then
            ' px names the panel database; "--" or an empty value falls back to the panel id, so
            ' panel 7 without px opens sysdir\7.mdb.
            Dim dbfile As String = GetFieldValue("SELECT px FROM pnl WHERE id=" & prgx.Prg(0).ToString, "px", cnMain)
            If dbfile = "--" Then dbfile = ""
            If dbfile.Length = 0 Then dbfile = prgx.Prg(0).ToString
            NewMW = Path.Combine(sysdir, dbfile & ".mdb")
            If Not File.Exists(NewMW) Then Return ""
            cn = New OleDbConnection
            OpenConnection(NewMW, cn)
        End If

        'Imposta le variabili di periferica
        Dim xType As String = "GR"
        Dim xOffset As Integer = 0
        Dim xPrgSb As Integer = 0
        Dim xAlmSb As Integer = 0
        Dim xOffsetRip As Integer = 0

        'cerca gli Stati
        NewMW = GetFieldValue("SELECT tblcalc2 FROM struct WHERE idH='[cdir " & xType & " txt]'", "tblcalc2", cn)
        If NewMW.Length = 0 Then Return ""
        Dim cmd1 As New OleDbCommand("SELECT * FROM tblcalc WHERE idP=" & NewMW & " ORDER BY id", cn)
        Dim rec1 As OleDbDataReader = cmd1.ExecuteReader
        ' The first three tblcalc rows in id order give the start offsets of three byte areas in
        ' the program; the third row also gives offsetrip, the byte stride from one zone to the
        ' next.
        If rec1.HasRows Then
            rec1.Read()
            xOffset = rec1.Item("sb")
            rec1.Read()
            xPrgSb = rec1.Item("sb")
            rec1.Read()
            xAlmSb = rec1.Item("sb")
            xOffsetRip = rec1.Item("offsetrip")
        End If
        rec1.Close()
        cmd1.Dispose()
        ' The connection is closed here only when it was opened in this function; a connection
        ' passed in by the caller stays open.
        If bTroubleConnection Then mEnvironment.EraseConnection(cn, False)

        ' If any offset or the stride is 0 the function returns "", before any file is copied.
        If xOffset = 0 Or xPrgSb = 0 Or xAlmSb = 0 Or xOffsetRip = 0 Then Return ""

        Dim sObj As String = ""
        Dim st As String = ""
        Dim i As Integer = 0
        NewMW = Path.Combine(sysdir, "mw.mdb")
        sObj = Path.GetFileNameWithoutExtension(prg) & ".mw"
        sObj = GetFirstFileName(Path.GetDirectoryName(prg), sObj)
        ' The template is copied to the name GetFirstFileName returns for "<program name>.mw" in
        ' the program's folder, and every change below goes to that copy.
        IO.File.Copy(NewMW, sObj)

        'Apre la data base
        If Not File.Exists(sObj) Then Return ""
        Dim cnx As New OleDbConnection
        OpenConnection(sObj, cnx)
        Dim cmdx As New OleDbCommand("", cnx)

        ' The panel id goes straight into the SQL text, while the address and the code joined with
        ' the password go in as parameters.
        ExecuteWithText(cmdx, "UPDATE options SET pnl=" & prgx.Prg(0).ToString & ", address=?, code=?", prgx.Prg_Ip, prgx.Prg_PnlCode & prgx.Prg_PnlPwd)

        'Riversa i comandi dal pannello alla struttura del mw
        cmdx.CommandText = "DELETE * FROM struct"
        cmdx.ExecuteNonQuery()

        Dim id As Long = 1
        ' Fixed root nodes: HOME with id 1 and INFO with id 2. Groups and zones hang below these
        ' by idp 1 and 2.
        st = "HOME"
        cmdx.CommandText = "INSERT INTO struct (id,idp,ord,txt,ho) VALUES (" & id.ToString & ",0," & (id - 1).ToString & ",'" & st & "',1)"
        cmdx.ExecuteNonQuery()
        id = 2
        st = "INFO"
        cmdx.CommandText = "INSERT INTO struct (id,idp,ord,txt,ho) VALUES (" & id.ToString & ",0," & (id - 1).ToString & ",'" & st & "',2)"
        cmdx.ExecuteNonQuery()

        ' pnl_obj.maxi is a count, so subtracting 1 gives the highest index: maxi 8 gives indexes
        ' 0 to 7.
        Dim maxzone As Integer = GetFieldValue("SELECT maxi FROM pnl_obj WHERE obj='ZO' AND pnl=" & prgx.Prg(0).ToString, "maxi", cnS) - 1
        Dim maxgroup As Integer = GetFieldValue("SELECT maxi FROM pnl_obj WHERE obj='GR' AND pnl=" & prgx.Prg(0).ToString, "maxi", cnS) - 1

        'Trova le zone che hanno gruppi associati
        Dim zna(maxzone, maxgroup) As Integer
        Dim gra(maxgroup) As Byte
        Dim gratxt(maxgroup) As String
        Dim zna_byte(maxzone, maxgroup) As Byte

        Dim l As Integer
        For z = 0 To maxzone
            i = 0
            Do While i <= maxgroup
                ' Group i of zone z lives in byte start + offsetrip*z + i\8, compared with 2^(i
                ' Mod 8). With start 100, offsetrip 20, z 2 and i 10 that is byte 141 against 4. A
                ' match in any of the three areas marks the group as used and links it to the
                ' zone.
                If prgx.Prg(xOffset + xOffsetRip * z + (i \ 8)) = 2 ^ (i Mod 8) _
                Or prgx.Prg(xPrgSb + xOffsetRip * z + (i \ 8)) = 2 ^ (i Mod 8) _
                Or prgx.Prg(xAlmSb + xOffsetRip * z + (i \ 8)) = 2 ^ (i Mod 8) Then
                    gra(i) = 1
                    zna_byte(z, i) = 1
                Else
                    zna_byte(z, i) = 0
                End If
                i += 1
            Loop
        Next

        Dim lng As Long
        Dim id_gro As Integer = 3

        'Inserisce nel mw[gruppi]
        i = 0
        l = 0
        ' Each used group gets a root node with id 3+l, so a zone can later find its parent group
        ' as 3+l; ord counts only the groups that are used.
        Do While l <= maxgroup
            If gra(l) = 1 Then
                id = id_gro + l
                gratxt(l) = Prg_GetObjTxt2(xType, l + 1, prgx.Prg, "obj")
                i += 1
                ExecuteWithText(cmdx, "INSERT INTO struct (id,idp,ord,txt) VALUES (" & id.ToString & ",0," & (i - 1).ToString & ",?)", gratxt(l))
            End If
            l += 1
        Loop

        'Inserisce nel mw[zone relative ai gruppi]
        id_gro = GetFieldValue("SELECT max(id) AS totale FROM struct", "totale", cnx)
        id_gro += 1
        xType = "GR"
        i = 0
        lng = GetFieldValue("SELECT id FROM obj_sty WHERE obj='" & xType & "' AND def=1", "id", cnS)
        l = 0
        Do While l <= maxgroup
            If gra(l) = 1 Then
                ' Group nodes under HOME are spaced five ids apart, id_gro + 5*l, leaving id+1 to
                ' id+4 for the commands InsertGroupCommand adds. With a maximum id of 6 and l = 2
                ' the node is 17 and its commands are 18 to 21.
                id = id_gro + 5 * l
                ' CInt(True) is -1 in Visual Basic and goes into the cmd column; cmdix is l+3.
                ExecuteWithText(cmdx, "INSERT INTO struct (id,idp,ord,txt,sty,obj,objix,cmd,cmdix) VALUES (" & id.ToString & ",1," & i.ToString & ",?," & lng.ToString & ",'" & xType & "'," & (l + 1).ToString & "," & CInt(True) & "," & (l + 3).ToString & ")", gratxt(l))
                InsertGroupCommand(l + 1, id, cmdx)
                i += 1
            End If
            l += 1
        Loop

        'Inserisce le zone
        xType = "ZO"
        i = 0
        lng = GetFieldValue("SELECT id FROM obj_sty WHERE obj='" & xType & "' ORDER BY ord", "id", cnS)
        id_gro = GetFieldValue("SELECT max(id) AS totale FROM struct", "totale", cnx)
        id_gro += 1
        ' Each zone is placed once, under the root node of the first group it uses (Exit Do); a
        ' zone with no group gets no node. Zone ids are spaced four apart for the three commands
        ' of InsertZoneCommand.
        For z = 0 To maxzone
            l = 0
            Do While l <= maxgroup
                If zna_byte(z, l) = 1 Then
                    id = id_gro + 4 * z
                    st = Prg_GetObjTxt2(xType, z + 1, prgx.Prg, "obj")
                    ExecuteWithText(cmdx, "INSERT INTO struct (id,idp,ord,txt,sty,obj,objix,cmd,cmdix) VALUES (" & id.ToString & "," & (3 + l).ToString & "," & i.ToString & ",?," & lng.ToString & ",'" & xType & "'," & (z + 1).ToString & ",0,0)", st)
                    InsertZoneCommand(z + 1, id, cmdx)
                    i += 1
                    Exit Do
                End If
                l += 1
            Loop
        Next
        'Crea i comandi standard

        id_gro = GetFieldValue("SELECT max(id) AS totale FROM struct", "totale", cnx)
        id_gro += 1
        id = id_gro
        i = 0
        xType = ""
        st = GetTXT(1261, cnS)
        lng = 1
        cmdx.CommandText = "INSERT INTO struct (id,idp,ord,txt,sty,obj,objix,cmd,cmdix) VALUES (" & id.ToString & ",2," & i.ToString & ",'" & st & "', " & lng.ToString & ",'" & xType & "',0,38,1)"
        cmdx.ExecuteNonQuery()

        id_gro = GetFieldValue("SELECT max(id) AS totale FROM struct", "totale", cnx)
        id_gro += 1
        id = id_gro
        i = 1
        xType = "PP"
        st = GetFieldValue("SELECT txt FROM obj WHERE obj='" & xType & "'", "txt", cnS)
        lng = GetFieldValue("SELECT id FROM obj_sty WHERE obj='PP'", "id", cnS)
        cmdx.CommandText = "INSERT INTO struct (id,idp,ord,txt,sty,obj,objix,cmd,cmdix) VALUES (" & id.ToString & ",2," & i.ToString & ",'" & st & "', " & lng.ToString & ",'" & xType & "',1,0,0)"
        cmdx.ExecuteNonQuery()

        id_gro = GetFieldValue("SELECT max(id) AS totale FROM struct", "totale", cnx)
        id_gro += 1
        id = id_gro
        i = 2
        xType = "PB"
        st = GetFieldValue("SELECT txt FROM obj WHERE obj='" & xType & "'", "txt", cnS)
        lng = GetFieldValue("SELECT id FROM obj_sty WHERE obj='PB'", "id", cnS)
        cmdx.CommandText = "INSERT INTO struct (id,idp,ord,txt,sty,obj,objix,cmd,cmdix) VALUES (" & id.ToString & ",2," & i.ToString & ",'" & st & "', " & lng.ToString & ",'" & xType & "',1,0,0)"
        cmdx.ExecuteNonQuery()

        id_gro = GetFieldValue("SELECT max(id) AS totale FROM struct", "totale", cnx)
        id_gro += 1
        id = id_gro
        i = 3
        xType = "TL"
        st = GetFieldValue("SELECT txt FROM obj WHERE obj='" & xType & "'", "txt", cnS)
        lng = GetFieldValue("SELECT id FROM obj_sty WHERE obj='TL'", "id", cnS)
        cmdx.CommandText = "INSERT INTO struct (id,idp,ord,txt,sty,obj,objix,cmd,cmdix) VALUES (" & id.ToString & ",2," & i.ToString & ",'" & st & "', " & lng.ToString & ",'" & xType & "',1,0,0)"
        cmdx.ExecuteNonQuery()

        id_gro = GetFieldValue("SELECT max(id) AS totale FROM struct", "totale", cnx)
        id_gro += 1
        id = id_gro
        i = 4
        xType = "GS"
        st = GetFieldValue("SELECT txt FROM obj WHERE obj='" & xType & "'", "txt", cnS)
        lng = GetFieldValue("SELECT id FROM obj_sty WHERE obj='GS'", "id", cnS)
        cmdx.CommandText = "INSERT INTO struct (id,idp,ord,txt,sty,obj,objix,cmd,cmdix) VALUES (" & id.ToString & ",2," & i.ToString & ",'" & st & "', " & lng.ToString & ",'" & xType & "',1,0,0)"
        cmdx.ExecuteNonQuery()

        'Svuota la struttura MW
        cmdx.CommandText = "DELETE * FROM base"
        cmdx.ExecuteNonQuery()

        Dim cmd2 As New OleDbCommand
        cmd2.Connection = cnS
        ' One base row per instance of every panel object marked for mw, in obj.ord order.
        Dim cmd3 As New OleDbCommand("SELECT * FROM (pnl_obj INNER JOIN obj ON pnl_obj.obj=obj.obj) WHERE pnl_obj.pnl=" & prgx.Prg(0).ToString & " AND obj.mw<>0 ORDER BY obj.ord", cnS)
        Dim rec3 = cmd3.ExecuteReader()
        Do While rec3.Read()
            Dim max As Integer = rec3.Item("maxi")
            ' A maxi of 0 is treated as a single instance.
            If max = 0 Then max = 1
            Dim attr As String = ""
            Dim sObjtxt As String = ""
            Dim sCmd As String
            i = 0
            cmd2.CommandText = "SELECT * FROM obj_cmd WHERE obj='" & rec3.Item("obj.obj") & "' AND mw<>0 ORDER BY obj_ord"
            Dim rec2 As OleDbDataReader = cmd2.ExecuteReader
            If rec2.HasRows Then
                Do While rec2.Read
                    ' Command columns are named after obj_ord+1: commands with obj_ord 0 and 2
                    ' give ", cmd1, cmd3" and the values ", 'A', 'C'", which are added to the
                    ' INSERT below.
                    attr = attr & ", cmd" & (rec2.Item("obj_ord") + 1).ToString
                    sObjtxt = sObjtxt & ", '" & rec2.Item("txt").ToString.ToUpper & "'"
                    i += 1
                Loop
            End If
            rec2.Close()
            sCmd = ""
            For l = 1 To max
                ' With sb 0 the text is the object's own text from the main database, followed by
                ' the index when there are several instances. Otherwise the program text is used,
                ' with the index zero-padded to the width of max: max 12 and l 3 give "03 -
                ' <text>".
                If rec3.Item("sb") = 0 Then
                    st = GetFieldValue("SELECT txt FROM obj WHERE obj='" & rec3.Item("obj.obj") & "'", "txt", cnMain)
                    If max > 1 Then st &= " " & l.ToString
                    sCmd = st
                Else
                    st = Prg_GetObjTxt(l, rec3.Item("tbl"), rec3.Item("nb"), rec3.Item("sb"), rec3.Item("offset"), prgx.Prg)
                    sCmd = Right(StrDup(max.ToString.Length, "0") & l.ToString, max.ToString.Length) & " - " & st
                End If
                ExecuteWithText(cmdx, "INSERT INTO base (obj, objix, txtprg, txt " & attr & ") VALUES ('" & rec3.Item("obj.obj") & "'," & l & ",?,?" & sObjtxt & ")", sCmd, st)
            Next
        Loop
        cmd2.Dispose()
        rec3.Close()
        cmd3.Dispose()
        cmdx.Dispose()
        EraseConnection(cnx, False)
        ' The return value is the path of the new .mw file.
        Return sObj
    End Function

    ''' <summary>
    ''' Tag holds the last applied size, so a repeated call with the same size does nothing. Sizes
    ''' other than 16 and 48 become 32, so 24 gives 32. Setting each item to None and then to
    ''' SizeToFit makes the items rescale to the new ImageScalingSize.
    ''' </summary>
    Public Sub Set_Toolbar_Size(tlb As ToolStrip, iconsize As Integer)
        If Val(tlb.Tag) = iconsize Then Exit Sub
        If iconsize <> 16 And iconsize <> 48 Then
            iconsize = 32
        End If
        Dim sz As New Size(iconsize, iconsize)
        tlb.ImageScalingSize = sz
        Dim i As Integer
        For i = 0 To tlb.Items.Count - 1
            tlb.Items(i).ImageScaling = ToolStripItemImageScaling.None
            tlb.Items(i).ImageScaling = ToolStripItemImageScaling.SizeToFit
        Next i
        tlb.Tag = iconsize.ToString
    End Sub
    Public Sub Set_MainToolbar_MDI(mdi As Integer)
        ' The main toolbar is shown only in MDI mode, the opposite of each child's own toolbar in
        ' Set_Toolbar_MDI.
        fMain.tlb.Visible = mdi <> 0
        If IsNothing(fMain.ActiveMdiChild) = False And mdi <> 0 Then
            Dim ax As String = LCase(fMain.ActiveMdiChild.Name)
            Select Case ax
                Case "fanag"
                    Dim aFrm As fAnag = fMain.ActiveMdiChild
                    ' The previous merge is undone before the active child's toolbar is merged, so
                    ' buttons from an earlier child do not pile up; the child is matched by its
                    ' Name in lower case.
                    ToolStripManager.RevertMerge(fMain.tlb)
                    ToolStripManager.Merge(aFrm.tlb, fMain.tlb)
                Case "fpnl"
                    Dim aFrm As fPnl = fMain.ActiveMdiChild
                    ToolStripManager.RevertMerge(fMain.tlb)
                    ToolStripManager.Merge(aFrm.tlb, fMain.tlb)
                Case "fusr"
                    Dim aFrm As fUsr = fMain.ActiveMdiChild
                    ToolStripManager.RevertMerge(fMain.tlb)
                    ToolStripManager.Merge(aFrm.tlb, fMain.tlb)
                Case "fprg"
                    Dim aFrm As fPrg = fMain.ActiveMdiChild
                    ToolStripManager.RevertMerge(fMain.tlb)
                    ToolStripManager.Merge(aFrm.tlb, fMain.tlb)
                Case "fmem"
                    Dim aFrm As fMem = fMain.ActiveMdiChild
                    ToolStripManager.RevertMerge(fMain.tlb)
                    ToolStripManager.Merge(aFrm.tlb, fMain.tlb)
                Case "frec"
                    Dim aFrm As fRec = fMain.ActiveMdiChild
                    ToolStripManager.RevertMerge(fMain.tlb)
                    ToolStripManager.Merge(aFrm.tlb, fMain.tlb)
                Case "ftrash"
                    Dim aFrm As fTrash = fMain.ActiveMdiChild
                    ToolStripManager.RevertMerge(fMain.tlb)
                    ToolStripManager.Merge(aFrm.tlb, fMain.tlb)
                Case "fmyweb"
                    Dim aFrm As fMyWeb = fMain.ActiveMdiChild
                    ToolStripManager.RevertMerge(fMain.tlb)
                    ToolStripManager.Merge(aFrm.tlb, fMain.tlb)
                Case "fimglist"
                    Dim aFrm As fImgList = fMain.ActiveMdiChild
                    ToolStripManager.RevertMerge(fMain.tlb)
                    ToolStripManager.Merge(aFrm.tlb, fMain.tlb)
            End Select
        End If
    End Sub
    Public Sub Set_Toolbar_MDI(tlb As ToolStrip, mdi As Integer)
        ' A child's own toolbar is visible only outside MDI mode, where the main toolbar is
        ' hidden.
        tlb.Visible = mdi = 0
    End Sub
    Public Sub Set_MainMenu_MDI(mdi As Integer)
        Dim mnu As ToolStripMenuItem = fMain.mnu.Items(0)
        ' The separator and the close-child item appear only when more than one form is open; mdi
        ' is not used here.
        fMain.mnuSep.Visible = Application.OpenForms.Count > 1
        fMain.mnuCloseMdiChild.Visible = Application.OpenForms.Count > 1
    End Sub
    ''' <summary>
    ''' Prepares a child menu for merging into the main menu: it is hidden, its first item only
    ''' matches the main menu's first item, and its dropdown items and the other top items are
    ''' inserted at their own index positions. An empty menu is just hidden.
    ''' </summary>
    Public Sub Set_Menu_MDI(mnu As MenuStrip, mdi As Integer)
        mnu.AllowMerge = True
        mnu.Visible = False
        If mnu.Items.Count = 0 Then Exit Sub
        Dim it As ToolStripMenuItem = mnu.Items(0)
        it.MergeAction = MergeAction.MatchOnly
        For i = 0 To it.DropDownItems.Count - 1
            it.DropDownItems(i).MergeAction = MergeAction.Insert
            it.DropDownItems(i).MergeIndex = i
        Next i
        For i = 1 To mnu.Items.Count - 1
            mnu.Items(i).MergeAction = MergeAction.Insert
            mnu.Items(i).MergeIndex = i
        Next
    End Sub

    ''' <summary>
    ''' In MDI mode only the main toolbar is resized, because child toolbars are merged into it.
    ''' Otherwise each listed child resizes its own toolbar with layout suspended.
    ''' </summary>
    Public Sub Set_TLB(iconsize As Integer, mdi As Integer)
        If mdi <> 0 Then
            Set_Toolbar_Size(fMain.tlb, iconsize)
        Else
            Dim Frm As Object
            For Each Frm In Application.OpenForms
                Select Case LCase(Frm.name)
                    Case "fanag"
                        Dim aFrm As fAnag = Frm
                        aFrm.SuspendLayout()
                        Set_Toolbar_Size(aFrm.tlb, iconsize)
                        aFrm.ResumeLayout()
                    Case "fpnl"
                        Dim aFrm As fPnl = Frm
                        aFrm.SuspendLayout()
                        Set_Toolbar_Size(aFrm.tlb, iconsize)
                        aFrm.ResumeLayout()
                    Case "fprg"
                        Dim aFrm As fPrg = Frm
                        aFrm.SuspendLayout()
                        Set_Toolbar_Size(aFrm.tlb, iconsize)
                        aFrm.ResumeLayout()
                    Case "fmem"
                        Dim aFrm As fMem = Frm
                        aFrm.SuspendLayout()
                        Set_Toolbar_Size(aFrm.tlb, iconsize)
                        aFrm.ResumeLayout()
                    Case "fquickmail"
                        Dim aFrm As fQuickMail = Frm
                        aFrm.SuspendLayout()
                        Set_Toolbar_Size(aFrm.tlb, iconsize)
                        aFrm.ResumeLayout()
                    Case "ftrash"
                        Dim aFrm As fTrash = Frm
                        aFrm.SuspendLayout()
                        Set_Toolbar_Size(aFrm.tlb, iconsize)
                        aFrm.ResumeLayout()
                    Case "fmyweb"
                        Dim aFrm As fMyWeb = Frm
                        aFrm.SuspendLayout()
                        Set_Toolbar_Size(aFrm.tlb, iconsize)
                        aFrm.ResumeLayout()
                    Case "frec"
                        Dim aFrm As fRec = Frm
                        aFrm.SuspendLayout()
                        Set_Toolbar_Size(aFrm.tlb, iconsize)
                        aFrm.ResumeLayout()
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Applies a layout mode to the main form and then to every listed open child: menus are
    ''' prepared for merging and toolbars shown or hidden. fQuickMail gets only the toolbar change.
    ''' </summary>
    Public Sub Set_MDI(mdi As Integer)
        fMain.SuspendLayout()
        Set_MainMenu_MDI(mdi)
        Set_MainToolbar_MDI(mdi)
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            Select Case LCase(Frm.name)
                Case "fanag"
                    Dim aFrm As fAnag = Frm
                    aFrm.SuspendLayout()
                    Set_Menu_MDI(aFrm.mnu, mdi)
                    Set_Toolbar_MDI(aFrm.tlb, mdi)
                    aFrm.ResumeLayout()
                Case "fpnl"
                    Dim aFrm As fPnl = Frm
                    aFrm.SuspendLayout()
                    Set_Menu_MDI(aFrm.mnu, mdi)
                    Set_Toolbar_MDI(aFrm.tlb, mdi)
                    aFrm.ResumeLayout()
                Case "fprg"
                    Dim aFrm As fPrg = Frm
                    aFrm.SuspendLayout()
                    Set_Menu_MDI(aFrm.mnu, mdi)
                    Set_Toolbar_MDI(aFrm.tlb, mdi)
                    aFrm.ResumeLayout()
                Case "fmem"
                    Dim aFrm As fMem = Frm
                    aFrm.SuspendLayout()
                    Set_Menu_MDI(aFrm.mnu, mdi)
                    Set_Toolbar_MDI(aFrm.tlb, mdi)
                    aFrm.ResumeLayout()
                Case "fquickmail"
                    Dim aFrm As fQuickMail = Frm
                    aFrm.SuspendLayout()
                    Set_Toolbar_MDI(aFrm.tlb, mdi)
                    aFrm.ResumeLayout()
                Case "ftrash"
                    Dim aFrm As fTrash = Frm
                    aFrm.SuspendLayout()
                    Set_Menu_MDI(aFrm.mnu, mdi)
                    Set_Toolbar_MDI(aFrm.tlb, mdi)
                    aFrm.ResumeLayout()
                Case "fmyweb"
                    Dim aFrm As fMyWeb = Frm
                    aFrm.SuspendLayout()
                    Set_Menu_MDI(aFrm.mnu, mdi)
                    Set_Toolbar_MDI(aFrm.tlb, mdi)
                    aFrm.ResumeLayout()
                Case "fimglist"
                    Dim aFrm As fImgList = Frm
                    aFrm.SuspendLayout()
                    Set_Menu_MDI(aFrm.mnu, mdi)
                    Set_Toolbar_MDI(aFrm.tlb, mdi)
                    aFrm.ResumeLayout()
                Case "frec"
                    Dim aFrm As fRec = Frm
                    aFrm.SuspendLayout()
                    Set_Menu_MDI(aFrm.mnu, mdi)
                    Set_Toolbar_MDI(aFrm.tlb, mdi)
                    aFrm.ResumeLayout()
            End Select
        Next
        ' Hiding and showing the active child again makes it redraw in the new layout; its
        ' location is saved first and restored afterwards.
        Dim aMDIChild As Form = fMain.ActiveMdiChild
        If Not aMDIChild Is Nothing Then
            Dim aFormLocation As Point = aMDIChild.Location
            aMDIChild.Hide()
            aMDIChild.Show()
            aMDIChild.Location = aFormLocation
        End If
        fMain.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Calls Set_Trash on each open fAnag, fPnl and fUsr form.
    ''' </summary>
    Public Sub Set_Trash()
        Dim Frm As Object
        For Each Frm In Application.OpenForms
            Select Case LCase(Frm.name)
                Case "fanag"
                    Dim aFrm As fAnag = Frm
                    aFrm.Set_Trash()
                Case "fpnl"
                    Dim aFrm As fPnl = Frm
                    aFrm.Set_Trash()
                Case "fusr"
                    Dim aFrm As fUsr = Frm
                    aFrm.Set_Trash()
            End Select
        Next
    End Sub

End Module
