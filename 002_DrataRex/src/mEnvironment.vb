' Holds the state and helpers shared across the program: directory and file-name constants, the
' main database connection, the configuration record, and enums for panel models, object codes,
' statuses and log events. WriteEventAtt opens the day's ".rec" archive database, copying a
' template in if it is missing. It deletes unmarked WAITING rows, then calls WriteEventAtt_2 for
' conditions 0, 1 and 3, which turns rules in the main database's att table into one archive row
' per panel and time window. CheckSoftwareLicence reads the _lic file and decodes its first line
' with GetSoftwareData. It then checks the second line against the local adapters through
' GetMacAddressFromUserCode and CheckMacAddress, and compares the third line with
' GetActivationCode. Other helpers format dates, read fields, split "|" keyword lists, handle
' "|"-terminated parameter strings and write console or file logs.
Imports System.Data.OleDb
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation

Module mEnvironment

    Public Const cDRATAREX_REC As String = "AlneTo"
    ''' <summary>
    ''' Codes passed as the cpy argument to GetSoftwareName, GetSoftwareRelease and the log helpers;
    ''' an empty code gives "UNKNOWN" in GetSoftwareName.
    ''' </summary>
    Public Const cCPY_VMR As String = "VMR"
    Public Const cCPY_AX As String = "AX"
    Public Const cCPY_AXALON As String = "AXALON"
    Public Const cCPY_VNT As String = "VNT"
    Public Const cCPY_FCC As String = "FCC"

    Public Const cTest = "-test:"

    ''' <summary>
    ''' Folder names combined under the system directory; cDIR_PNL is also the name of the att
    ''' column holding the panel list, which WriteEventAtt_2 reads as dr(cDIR_PNL).
    ''' </summary>
    Public Const cDIR_SYS As String = "system"
    Public Const cDIR_DATA As String = "archive"
    Public Const cDIR_PNL As String = "pnl"
    Public Const cDIR_CFG As String = "cfg"
    Public Const cDIR_REC As String = "rec"
    ''' <summary>
    ''' Extension of the daily archive databases built by GetDBRec as yyyyMMdd plus this suffix.
    ''' </summary>
    Public Const cEXT_REC As String = ".rec"

    Public Const cDB_Main As String = "obmain.mdb"
    ''' <summary>
    ''' Shared connection read by CheckDemoVersion through GetTXT; it has to be opened elsewhere
    ''' before that call.
    ''' </summary>
    Public cnMain As OleDbConnection

    Public myCfg As tCfg

    ''' <summary>
    ''' Separator for parameter strings in GetParameter and SetParameter, the default for
    ''' GetKeyWords, and the separator of att panel lists, which GetEventAttPnlList turns into
    ''' commas.
    ''' </summary>
    Public Const cSep As String = "|"

    Public Const cLicFileName As String = "_lic"
    Public Const cLicFileName2 As String = "_lic2"
    ''' <summary>
    ''' GetMacAddressFromUserCode uses this value as the lowest base-16 digit written as a letter: r
    ''' + 65 - 10 turns 10 into "A" and 15 into "F".
    ''' </summary>
    Public Const cLicTimeout2 As Integer = 10

    Public myCpy As String = ""

    ''' <summary>
    ''' Selectors for the TypeLog argument of CheckSystemDir and CheckSystemFile; they are Object
    ''' variables, so Select Case compares them at run time.
    ''' </summary>
    Public cLogOnMsgBox As Object = 1
    Public cLogOnTxtFile As Object = 2
    Public cLogOnConsole As Object = 3

    ''' <summary>
    ''' Configuration record filled partly by the licence code: CheckSoftwareLicence sets DirCfg and
    ''' may set SoftwareVersionID, GetSoftwareData sets the CD code, version, ID and module fields.
    ''' A negative SoftwareVersionID marks a demo for CheckDemoVersion and GetSoftwareVersion.
    ''' </summary>
    Public Structure tCfg
        Dim DirExe As String
        Dim DirData As String
        Dim DirDataPanel As String
        Dim DirDataUser As String
        Dim DirDataRec As String
        Dim DirBck As String
        Dim DirSys As String
        Dim DirImg As String
        Dim DirImgLarge As String
        Dim DirImgSmall As String
        Dim DirLang As String
        Dim DirMW As String
        Dim DirLog As String
        Dim DirCfg As String
        Dim PathDbSys As String
        Dim PathDbMain As String
        Dim SoftwareLanguage As Integer
        Dim SoftwareName As String
        Dim SoftwareVersionID As Integer
        Dim SoftwareVersionName As String
        Dim SoftwareCDCode As String
        Dim SoftwareUserCode As String
        Dim SoftwareActivationCode As String
        Dim SoftwareID As Integer
        Dim SoftwareModule As Integer
        Dim TestMode As Boolean
    End Structure

    ''' <summary>
    ''' Values are explicit and not contiguous, and later members are written partly in hex, e.g.
    ''' &amp;H18 is 24 and &amp;H1D is 29, so members must keep their numbers.
    ''' </summary>
    Public Enum ePanel As Integer
        'entering from new protocol : there is not A5 between important panel code
        A5 = 3
        ACOM = 4
        A60 = 5
        A60R = 6
        A30G = 7
        A60G = 8    'No Gsm only
        A70B = 10
        A160 = 11  'Now is A16 basic board with A16E to add optional loop expansion board
        A6 = 12
        A32 = 13
        XREC = 14
        XGEN = 17
        A64 = 19
        A520NN = 20
        A160B = 21  'Now is Am16 basic board with Am16E to add optional loop expansion board
        A64C = 22
        'new protocol panels
        S280 = &H18
        V820 = &H19
        S280B = &H1A
        VMR64 = &H1D
        VMR24 = &H1E
        AXO = 34
        V840 = 38
        AXALONE = 41
        AXALONE_BSA = 43
        AXO_4G = 52
    End Enum

    ''' <summary>
    ''' Result codes placed in tRes.id by OpenConnection and EraseConnection; on Err, tRes.txt
    ''' carries the exception message.
    ''' </summary>
    Public Enum eRes
        Err = -1
        Ok = 0
    End Enum

    Public Structure tRes
        Dim id As Integer
        Dim txt As String
    End Structure

    ''' <summary>
    ''' Maps a numeric object id to its short code; ids with no case, such as 0 or 10, return an
    ''' empty string. GetObjID maps most codes back, but not RC or the ids 21 to 28.
    ''' </summary>
    Public Function GetObj(id As Integer) As String
        Dim sRes As String = ""
        Select Case id
            Case 1 : sRes = "GR"
            Case 2 : sRes = "ZO"
            Case 82 : sRes = "ZC"
            Case 3 : sRes = "OC"
            Case 4 : sRes = "MA"
            Case 5 : sRes = "CU"
            Case 6 : sRes = "KE"
            Case 7 : sRes = "TA"
            Case 8 : sRes = "TE"
            Case 9 : sRes = "TS"
            Case 11 : sRes = "AT"
            Case 12 : sRes = "AM"
            Case 13 : sRes = "CL"
            Case 15 : sRes = "RL"
            Case 16 : sRes = "PN"
            Case 17 : sRes = "PO"
            Case 19 : sRes = "TL"
            Case 20 : sRes = "GS"
            Case 24 : sRes = "TC"
            Case 35 : sRes = "KR"
            Case 49 : sRes = "KP"
            Case 50 : sRes = "EC"
            Case 52 : sRes = "HD"
            Case 54 : sRes = "TT"
            Case 53 : sRes = "EP"
            Case 55 : sRes = "DT"
            Case 56 : sRes = "TM"
            Case 57 : sRes = "PB"
            Case 58 : sRes = "PP"
            Case 59 : sRes = "PT"
            Case 61 : sRes = "WD"
            Case 64 : sRes = "CR"
            Case 65 : sRes = "FD"
            Case 83 : sRes = "RC"
            ' The four-digit ids are the parent id times 100 plus a sub index: 6503 = 65 * 100 + 3
            ' gives "FD03", and 6601 gives "SR01".
            Case 6501 : sRes = "FD01"
            Case 6502 : sRes = "FD02"
            Case 6503 : sRes = "FD03"
            Case 6504 : sRes = "FD04"
            Case 6505 : sRes = "FD05"
            Case 6506 : sRes = "FD06"
            Case 66 : sRes = "SR"
            Case 6601 : sRes = "SR01"
            Case 6602 : sRes = "SR02"
            Case 6603 : sRes = "SR03"
            Case 6604 : sRes = "SR04"
            Case 6605 : sRes = "SR05"
            Case 6606 : sRes = "SR06"
            Case 6607 : sRes = "SR07"
            Case 21 : sRes = "I1"
            Case 22 : sRes = "I2"
            Case 23 : sRes = "EXP"
            Case 25 : sRes = "ERR"
            Case 26 : sRes = "AUX"
            Case 27 : sRes = "AUX2"
            Case 28 : sRes = "U"
        End Select
        Return sRes
    End Function

    ''' <summary>
    ''' Same numbers as GetObj uses, so a change here must be matched in GetObj and GetObjID.
    ''' </summary>
    Public Enum eObj
        GR = 1
        ZO = 2
        ZC = 82
        OC = 3
        MA = 4
        CU = 5
        KE = 6
        TA = 7
        TE = 8
        TS = 9
        AT = 11
        AM = 12
        CL = 13
        RL = 15
        PN = 16
        PO = 17
        TL = 19
        GS = 20
        TC = 24
        KR = 35
        KP = 49
        EC = 50
        HD = 52
        TT = 54
        EP = 53
        DT = 55
        TM = 56
        PB = 57
        PP = 58
        PT = 59
        WD = 61
        CR = 64
        FD = 65
        RC = 83
        FD01 = 6501
        FD02 = 6502
        FD03 = 6503
        FD04 = 6504
        FD05 = 6505
        FD06 = 6506
        SR = 66
        SR01 = 6601
        SR02 = 6602
        SR03 = 6603
        SR04 = 6604
        SR05 = 6605
        SR06 = 6606
        SR07 = 6607
        I1 = 21
        I2 = 22
        Exp = 23
        Err = 25
        Aux = 26
        Aux2 = 27
        U = 28
    End Enum

    ''' <summary>
    ''' Reverse of GetObj for the codes listed; any other text, including "RC", "I1", "EXP" or "U",
    ''' returns 0.
    ''' </summary>
    Public Function GetObjID(obj As String) As Integer
        Dim iRes As Integer = 0
        Select Case obj
            Case "GR" : iRes = eObj.GR
            Case "ZO" : iRes = eObj.ZO
            Case "ZC" : iRes = eObj.ZC
            Case "OC" : iRes = eObj.OC
            Case "MA" : iRes = eObj.MA
            Case "CU" : iRes = eObj.CU
            Case "KE" : iRes = eObj.KE
            Case "TA" : iRes = eObj.TA
            Case "TE" : iRes = eObj.TE
            Case "TS" : iRes = eObj.TS
            Case "AT" : iRes = eObj.AT
            Case "AM" : iRes = eObj.AM
            Case "CL" : iRes = eObj.CL
            Case "RL" : iRes = eObj.RL
            Case "PN" : iRes = eObj.PN
            Case "PO" : iRes = eObj.PO
            Case "TL" : iRes = eObj.TL
            Case "GS" : iRes = eObj.GS
            Case "TC" : iRes = eObj.TC
            Case "KR" : iRes = eObj.KR
            Case "KP" : iRes = eObj.KP
            Case "EC" : iRes = eObj.EC
            Case "HD" : iRes = eObj.HD
            Case "TT" : iRes = eObj.TT
            Case "EP" : iRes = eObj.EP
            Case "DT" : iRes = eObj.DT
            Case "TM" : iRes = eObj.TM
            Case "PB" : iRes = eObj.PB
            Case "PP" : iRes = eObj.PP
            Case "PT" : iRes = eObj.PT
            Case "WD" : iRes = eObj.WD
            Case "CR" : iRes = eObj.CR
            Case "FD" : iRes = eObj.FD
            Case "FD01" : iRes = eObj.FD01
            Case "FD02" : iRes = eObj.FD02
            Case "FD03" : iRes = eObj.FD03
            Case "FD04" : iRes = eObj.FD04
            Case "FD05" : iRes = eObj.FD05
            Case "FD06" : iRes = eObj.FD06
            Case "SR" : iRes = eObj.SR
            Case "SR01" : iRes = eObj.SR01
            Case "SR02" : iRes = eObj.SR02
            Case "SR03" : iRes = eObj.SR03
            Case "SR04" : iRes = eObj.SR04
            Case "SR05" : iRes = eObj.SR05
            Case "SR06" : iRes = eObj.SR06
            Case "SR07" : iRes = eObj.SR07
        End Select
        Return iRes
    End Function

    Public Enum eLivelli
        NONE = -1
        GUEST = 0
        ADMIN = 2
    End Enum

    ''' <summary>
    ''' One impianti row as read by GetEventAttPnlList; aux1 and aux2 are not filled there.
    ''' </summary>
    Structure tdbPnl
        Dim id As Long
        Dim code As String
        Dim name As String
        Dim gsm As String
        Dim aux1 As String
        Dim aux2 As String
    End Structure

    'Funzioni (utilities) su tabelle del database
    Public Function ParseDbDate(sDate As String) As String
        Dim dt As DateTime
        dt = DateTime.Parse(sDate, CultureInfo.CurrentCulture, DateTimeStyles.RoundtripKind)
        Dim sRes As String
        sRes = GetDate(dt)
        Return sRes
    End Function


    '**** print functions
    Public Function GetDbDate(dt As DateTime) As String
        Dim sRes As String
        ' The "O" pattern writes year-month-day, "T", the time with seven fraction digits and, for
        ' local times, the UTC offset; this text is quoted straight into the SQL of WriteEventAtt
        ' and WriteEventAtt_2.
        sRes = dt.ToString("O", System.Globalization.CultureInfo.InvariantCulture)
        Return sRes
    End Function
    Public Function GetDate(dt As DateTime) As String
        Dim sRes As String
        ' "G" is the culture's short date plus long time, used for display.
        sRes = dt.ToString("G", CultureInfo.CurrentCulture)
        Return sRes
    End Function
    Public Function GetTime(dt As DateTime) As String
        Dim sRes As String
        ' "T" is the culture's long time; GetEventAttTimeList compares window start texts against
        ' this output.
        sRes = dt.ToString("T", CultureInfo.CurrentCulture)
        Return sRes
    End Function

    Public Enum eRicevitore
        XREC = 0
        Net = 2
    End Enum
    ''' <summary>
    ''' Returns the path of the day's archive database, yyyyMMdd.rec in sDirRec, creating the folder
    ''' if needed. If the file is missing and sDirSys is given, the template 00.mdb from that folder
    ''' is copied in. The result is "" when the file still does not exist or any file step throws.
    ''' </summary>
    Public Function GetDBRec(dt As DateTime, sDirRec As String, Optional sDirSys As String = "") As String
        Dim sRes As String = ""
        Try
            If Not Directory.Exists(sDirRec) Then Directory.CreateDirectory(sDirRec)
            sRes = System.IO.Path.Combine(sDirRec, dt.ToString("yyyyMMdd") & cEXT_REC)
            ' And evaluates both operands, so sDirSys must not be Nothing even when the file
            ' already exists.
            If Not File.Exists(sRes) And sDirSys.Length > 0 Then
                Dim path As String = System.IO.Path.Combine(sDirSys, "00.mdb")
                If File.Exists(path) Then File.Copy(path, sRes, True)
            End If
            If Not File.Exists(sRes) Then sRes = ""
        Catch ex As Exception
            sRes = ""
        End Try
        Return sRes
    End Function

    ''' <summary>
    ''' Status values of archive att rows; WriteEventAtt_2 writes new rows as WAITING (1), and
    ''' WriteEventAtt deletes only unmarked WAITING rows.
    ''' </summary>
    Public Enum eAttesi
        NOTPROGRAMMED = 0
        WAITING = 1
        EXPIRED = 2
        NOTARRIVED = 3
        INFASCIA = 4
        FUORIFASCIA = 5
        ALLARMEFUORIFASCIA = 6
        ECCEZIONE = 7
    End Enum
    ''' <summary>
    ''' Turns a "|"-separated list of panel ids into the impianti rows that have a code or a gsm
    ''' number. Each piece is parsed as Long and rebuilt from the number, so only digits reach the
    ''' IN list. An empty result skips the query. Example: "|12|x|7|" becomes "12,x,7", then ids 12
    ''' and 7, and the query uses IN (12,7).
    ''' </summary>
    Private Function GetEventAttPnlList(s As String, cnM As OleDbConnection) As List(Of tdbPnl)
        Dim pnls As New List(Of tdbPnl)
        Dim pnl As tdbPnl
        s = s.ToString.Replace(cSep, ",")
        If s.StartsWith(",") Then s = s.Remove(0, 1)
        If s.EndsWith(",") Then s = s.Remove(s.Length - 1)
        Dim ids As New List(Of String)
        For Each sId As String In s.Split(","c)
            Dim nId As Long
            If Long.TryParse(sId.Trim, nId) Then ids.Add(nId.ToString)
        Next
        If ids.Count = 0 Then Return pnls
        s = String.Join(",", ids)
        Dim cm As New OleDbCommand("SELECT * FROM impianti WHERE id IN (" & s & ") AND ((code<>NULL AND code<>'') OR (gsm<>NULL AND gsm<>''))", cnM)
        Dim dr As OleDbDataReader = cm.ExecuteReader
        While dr.Read()
            ' pnl is one structure reused for every row; because it is a value type, List.Add
            ' stores a copy and later rows do not change earlier entries.
            pnl.id = CLng(dr("id"))
            pnl.code = ""
            If Not IsDBNull(dr("code")) Then pnl.code = CStr(dr("code"))
            pnl.name = ""
            If Not IsDBNull(dr("name")) Then pnl.name = CStr(dr("name"))
            pnl.gsm = ""
            If Not IsDBNull(dr("gsm")) Then pnl.gsm = CStr(dr("gsm"))
            pnls.Add(pnl)
        End While
        Return pnls
    End Function

    ''' <summary>
    ''' Start and end text of one time window, kept exactly as written in the att row.
    ''' </summary>
    Structure tAttTime
        Dim tm1 As String
        Dim tm2 As String
    End Structure
    ''' <summary>
    ''' Splits a day's time field such as "08:00-09:00;14:00-15:30" into windows. A piece is kept
    ''' only if it splits into exactly two parts on "-", both parts convert with CDate, the start
    ''' text sorts before the end text, and the start text does not sort before the current time
    ''' from GetTime. The comparisons run on the text itself, not on the converted times.
    ''' </summary>
    Private Function GetEventAttTimeList(s As String) As List(Of tAttTime)
        Dim aTms() As String
        Dim aTm() As String
        Dim myTm As tAttTime
        Dim lst As New List(Of tAttTime)
        Dim dt1 As DateTime
        Dim dt2 As DateTime

        GetKeyWords(s, aTms, ";")
        For i As Integer = 0 To UBound(aTms)
            GetKeyWords(aTms(i), aTm, "-")
            ' UBound 1 means two parts; "8-9-10" gives three and is skipped, as is a piece with no
            ' dash.
            If UBound(aTm) <> 1 Then Continue For
            Try
                dt1 = CDate(aTm(0))
                dt2 = CDate(aTm(1))
            Catch ex As Exception
                Continue For
            End Try
            If aTm(0) >= aTm(1) Then Continue For
            ' Windows whose start text sorts before the current time in GetTime's format are
            ' dropped, so only windows still ahead today are written.
            If aTm(0) < GetTime(Now) Then Continue For
            myTm.tm1 = aTm(0)
            myTm.tm2 = aTm(1)
            lst.Add(myTm)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Copies expected-event rules of one condition from the main att table into the archive att
    ''' table. Condition 0 uses the tm0 and p0 fields, needs period&lt;&gt;0 and a dt0 on today.
    ''' Conditions 1 and 3 use the tmN and pN fields of today's weekday, and any other condition
    ''' returns at once. Each rule writes one row per panel and per window, so 2 panels and 3
    ''' windows give 6 inserts.
    ''' </summary>
    Private Sub WriteEventAtt_2(condizione As Integer, cnM As OleDbConnection, cnR As OleDbConnection)
        ' - Scandisce la tabella ATT alla ricerca degli eventi attesi
        ' - Copia l'evento atteso in REC e 
        ' - Aggiunge la PNL
        Dim dt As DateTime

        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader

        Dim cmdR As OleDbCommand

        Dim pnls As New List(Of tdbPnl)

        Dim tms As New List(Of tAttTime)

        Dim sSQL As String
        Dim sDay As String
        Dim sPeriod As String
        Dim tmp As String

        Dim i As Integer
        Dim j As Integer


        sSQL = ""
        sDay = ""
        sPeriod = ""
        Select Case condizione
            Case 0  'programmati - scrive solo quelli del giorno corrente
                sDay = "tm0"
                sPeriod = "p0"
                sSQL = " AND period<>0"
            Case 1, 3  'attesi e non arrivati
                ' Weekday with Monday first gives 1 for Monday through 7 for Sunday, so on a
                ' Wednesday the fields read are tm3 and p3.
                sDay = "tm" & Weekday(Today, FirstDayOfWeek.Monday).ToString
                sPeriod = "p" & Weekday(Today, FirstDayOfWeek.Monday).ToString
            Case Else
                Exit Sub
        End Select
        ' Only rules with a panel list and a time field for the chosen day are read; for condition
        ' 0 the " AND period<>0" set above is appended at the end.
        sSQL = "SELECT * FROM att WHERE condition=" & condizione.ToString & " AND (pnl<>NULL AND pnl<>'') AND (" & sDay & "<>NULL AND " & sDay & "<>'')" & sSQL
        cm = New OleDbCommand(sSQL, cnM)
        dr = cm.ExecuteReader
        ' A single command on the archive connection is reused for every insert; its parameters
        ' are cleared before each row is built.
        cmdR = New OleDbCommand
        cmdR.Connection = cnR
        While dr.Read
            If condizione = 0 Then
                ' dt0 must convert with CDate; comparing the yyyyMMdd texts checks the day and
                ' ignores the time of day.
                If CDate(dr("dt0")).ToString("yyyyMMdd") <> Today.ToString("yyyyMMdd") Then Continue While
            End If

            pnls = GetEventAttPnlList(dr(cDIR_PNL), cnM)
            If pnls.Count = 0 Then Continue While

            tms = GetEventAttTimeList(dr(sDay))
            If tms.Count = 0 Then Continue While

            For j = 0 To pnls.Count - 1

                For i = 0 To tms.Count - 1

                    ' The text columns go in as positional "?" parameters, so the order of
                    ' AddWithValue calls must match the column list. dt1, dt2, opt and the
                    ' trailing mark, status and condition are written straight into the SQL text.
                    sSQL = "INSERT INTO att (txt, eol, eoldetail, Keywords, pnlname, pnlcode, pnlgsm, dt1, dt2, opt, mark, status, condition) VALUES ("
                    cmdR.Parameters.Clear()

                    tmp = ""
                    If Not IsDBNull(dr("txt")) Then tmp = DB_Crypto(dr("txt"))
                    sSQL = sSQL & "?,"
                    cmdR.Parameters.AddWithValue("?", tmp)

                    tmp = ""
                    If Not IsDBNull(dr("eol")) Then tmp = CStr(dr("eol"))
                    sSQL = sSQL & "?,"
                    cmdR.Parameters.AddWithValue("?", tmp)

                    tmp = ""
                    If Not IsDBNull(dr("eoldetail")) Then tmp = CStr(dr("eoldetail"))
                    sSQL = sSQL & "?,"
                    cmdR.Parameters.AddWithValue("?", tmp)

                    tmp = ""
                    If Not IsDBNull(dr("Keywords")) Then tmp = CStr(dr("Keywords"))
                    sSQL = sSQL & "?,"
                    cmdR.Parameters.AddWithValue("?", tmp)

                    ' problema sui caratteri che contiene INSERT INTO VALUES !!! risolto con Crypto
                    If pnls(j).code.Length <> 0 Then
                        ' The panel label is "[code] name", falling back to "[gsm] name" when the
                        ' panel has no code.
                        tmp = DB_Crypto("[" & pnls(j).code & "] " & pnls(j).name)
                    Else
                        tmp = DB_Crypto("[" & pnls(j).gsm & "] " & pnls(j).name)
                    End If
                    sSQL = sSQL & "?,"
                    cmdR.Parameters.AddWithValue("?", tmp)
                    sSQL = sSQL & "?,"
                    cmdR.Parameters.AddWithValue("?", pnls(j).code)
                    sSQL = sSQL & "?,"
                    cmdR.Parameters.AddWithValue("?", pnls(j).gsm)

                    ' Only the time of day is taken from the window text and placed on today's
                    ' date, so "14:30" becomes today at 14:30:00 before GetDbDate formats it.
                    dt = CDate(tms(i).tm1)
                    dt = New DateTime(Today.Year, Today.Month, Today.Day, dt.Hour, dt.Minute, dt.Second)
                    sSQL = sSQL & "'" & GetDbDate(dt) & "',"

                    dt = CDate(tms(i).tm2)
                    dt = New DateTime(Today.Year, Today.Month, Today.Day, dt.Hour, dt.Minute, dt.Second)
                    sSQL = sSQL & "'" & GetDbDate(dt) & "',"

                    tmp = "0"
                    ' The rule's period for the chosen day goes into opt, or 0 when it is null;
                    ' the value is inserted unquoted.
                    If Not IsDBNull(dr(sPeriod)) Then tmp = dr(sPeriod)
                    sSQL = sSQL & tmp & ","

                    ' mark 0 and status WAITING are exactly what WriteEventAtt's DELETE matches,
                    ' so rows written here are replaced on the next run while they are still
                    ' pending.
                    sSQL = sSQL & "0," & CStr(eAttesi.WAITING) & "," & condizione.ToString & ")"

                    cmdR.CommandText = sSQL
                    cmdR.ExecuteNonQuery()

                Next

            Next



        End While
        cmdR.Dispose()
        dr.Close()
        cm.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds today's pending expected events in the day's archive database. It does nothing when
    ''' GetDBRec finds no file or the connection cannot be opened. Otherwise it deletes unmarked
    ''' WAITING rows starting at or after now, writes rows for conditions 0, 1 and 3, and closes the
    ''' archive connection.
    ''' </summary>
    Public Sub WriteEventAtt(sDirRec As String, sDirSys As String, cnM As OleDbConnection)
        'copia l'evento in base ai parametri di WriteEventAtt_2 dell'ultima registrazione (archivio) alla data di oggi 

        Dim sDbRec As String
        Dim cnR As New OleDbConnection


        Dim cmdR As OleDbCommand

        sDbRec = GetDBRec(Now, sDirRec, sDirSys)
        If sDbRec.Length = 0 Then Exit Sub

        With OpenConnection(sDbRec, cnR)
            If .id <> eRes.Ok Then Exit Sub
        End With

        ' Rows whose start is still ahead are removed and then rewritten by the calls below, which
        ' also skip windows that have already begun. Rows already started, marked or in another
        ' status are kept.
        cmdR = New OleDbCommand("DELETE * FROM att WHERE mark=0 AND dt1>='" & GetDbDate(Now) & "' AND status=" & eAttesi.WAITING, cnR)
        cmdR.ExecuteNonQuery()
        cmdR.Dispose()

        WriteEventAtt_2(0, cnM, cnR)
        WriteEventAtt_2(1, cnM, cnR)
        WriteEventAtt_2(3, cnM, cnR)

        ' The result of EraseConnection is not checked, so a failure while closing does not reach
        ' the caller.
        EraseConnection(cnR)


    End Sub

    ''' <summary>
    ''' Return codes of CheckSoftwareLicence: OK is -1, a missing or empty licence file gives _New,
    ''' and a read, address or activation failure gives Err.
    ''' </summary>
    Public Enum eLicence
        OK = -1
        _New = 0
        Err = 1
    End Enum

    ''' <summary>
    ''' Opens an Access database through the Jet 4.0 OLE DB provider and hands the new connection
    ''' back through cn. On failure the connection is closed, disposed and set to Nothing, and the
    ''' result carries Err with the exception message, so callers must check id before using cn.
    ''' </summary>
    Public Function OpenConnection(sDB As String, ByRef cn As OleDbConnection) As tRes
        Dim myRes As tRes
        With myRes
            .id = eRes.Ok
            .txt = ""
        End With
        Try
            cn = New OleDbConnection
            cn.ConnectionString = "Provider=Microsoft.Jet.OleDB.4.0; Mode=16; Data Source=" & sDB & "; Persist Security Info=false;"
            cn.Open()
        Catch ex As Exception
            If cn.State <> ConnectionState.Closed Then cn.Close()
            cn.Dispose() : cn = Nothing
            With myRes
                .id = eRes.Err
                .txt = ex.Message
            End With
        End Try
        Return myRes
    End Function
    ''' <summary>
    ''' Closes and disposes cn if it is set, and a Nothing argument returns Ok. The reference itself
    ''' is not cleared, so after the call cn still points at the disposed object.
    ''' </summary>
    Public Function EraseConnection(ByRef cn As OleDbConnection, Optional showmessage As Boolean = False) As tRes
        Dim myRes As tRes
        With myRes
            .id = eRes.Ok
            .txt = ""
        End With
        Try
            If IsNothing(cn) Then Return myRes
            If cn.State <> ConnectionState.Closed Then cn.Close()
            cn.Dispose()
        Catch ex As Exception
            With myRes
                .id = eRes.Err
                .txt = ex.Message
            End With
        End Try
        Return myRes
    End Function
    ''' <summary>
    ''' Looks up a text by id in the txt table and turns each "&lt;BR&gt;" into a line break.
    ''' Database errors are swallowed, and a missing or blank text returns "Text (ID n) not found",
    ''' e.g. "Text (ID 710) not found", so the result is never empty.
    ''' </summary>
    Public Function GetTXT(ByVal ID As Long, cn As OleDbConnection) As String
        Dim sRes As String = ""
        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader
        cm = New OleDbCommand("SELECT txt FROM txt WHERE id=" & ID.ToString, cn)
        Try
            dr = cm.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                If Not IsDBNull(dr("txt")) Then sRes = dr("txt").ToString.Trim
            End If
            dr.Close()
        Catch ex As Exception
        End Try
        cm.Dispose()
        If sRes.Length = 0 Then
            sRes = "Text (ID " & ID.ToString & ") not found"
        Else
            sRes = sRes.Replace("<BR>", vbCrLf)
        End If
        Return sRes
    End Function

    'Esegue sSQL e restituisce fld (string) dal primo record
    Public Function GetFieldValue(sSQL As String, fld As String, cn As OleDbConnection) As String
        Dim sRes As String = ""
        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader

        If IsNothing(cn) Then Return sRes

        cm = New OleDbCommand(sSQL, cn)
        dr = cm.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            If Not IsDBNull(dr(fld)) Then sRes = CStr(dr(fld))
        End If
        dr.Close()
        cm.Dispose()

        Return sRes

    End Function

    'FUNZIONI COMPLESSE ****************************************************

    Public Sub GetKeyWords(sKey As String, ByRef a() As String, Optional ByVal separator As String = "")
        Dim i, n As Integer
        n = -1
        i = -1
        If separator = "" Then separator = "|"
        If sKey.StartsWith(separator) Then sKey = Mid(sKey, separator.Length + 1)
        If sKey.EndsWith(separator) Then sKey = Left(sKey, sKey.Length - separator.Length)
        Do
            i = i + 1
            ' ReDim Preserve grows the array by one slot per piece while keeping the pieces
            ' already stored.
            ReDim Preserve a(i)
            n = InStr(sKey, separator, CompareMethod.Text)
            If n > 0 Then
                a(i) = Trim(Left(sKey, n - 1))
                sKey = Trim(Mid(sKey, n + Len(separator)))
            Else
                a(i) = sKey
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' True when s contains any of the "|"-separated keywords in sKey, ignoring case; an empty sKey
    ''' gives False. A blank piece, as in "a||b", matches any non-empty s, because InStr finds an
    ''' empty string at position 1.
    ''' </summary>
    Public Function CheckKeyWords(s As String, sKey As String) As Boolean
        Dim ss() As String
        Dim uss As Integer = -1
        Dim ok As Boolean = False
        If sKey <> "" Then
            Call GetKeyWords(sKey, ss)
            uss = UBound(ss)
            For j = 0 To uss
                If InStr(s, ss(j), CompareMethod.Text) > 0 Then
                    ok = True
                    Exit For
                End If
            Next j
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Returns the last IPv4 address listed by the DNS lookup of the local host name, or "" when
    ''' there is none; lookup errors are not caught.
    ''' </summary>
    Public Function GetLocalIPAddress() As String
        Dim sRes As String = ""
        Dim host As Net.IPHostEntry = Net.Dns.GetHostEntry(Net.Dns.GetHostName())
        For Each ip As Net.IPAddress In host.AddressList
            If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                sRes = ip.ToString()
            End If
        Next
        Return sRes
    End Function

    ''' <summary>
    ''' Decodes one byte holding two phone-number symbols, low nibble first. Values 1 to 9 give the
    ''' digit, 10 gives "0", 11 to 13 give "w", "p" and "g", and 15 gives "*"; 0 and 14 add nothing.
    ''' Example: &amp;H3A gives "0" from the low nibble 10, then "3", so "03".
    ''' </summary>
    Public Function Prg_GetFormattedNumTelByte(b As Byte) As String
        Dim sRes As String = ""
        Dim v As Integer = 0
        v = b And &HF
        Select Case v
            Case 1 To 9
                sRes = sRes & v.ToString
            Case 10
                sRes = sRes & "0"
            Case 11
                sRes = sRes & "w"
            Case 12
                sRes = sRes & "p"
            Case 13
                sRes = sRes & "g"
            Case 15
                sRes = sRes & "*"
        End Select
        ' Masking with &HF0 and dividing by 16 moves the high nibble down, e.g. &H3A gives 3.
        v = (b And &HF0) \ 16
        Select Case v
            Case 1 To 9
                sRes = sRes & v.ToString
            Case 10
                sRes = sRes & "0"
            Case 11
                sRes = sRes & "w"
            Case 12
                sRes = sRes & "p"
            Case 13
                sRes = sRes & "g"
            Case 15
                sRes = sRes & "*"
        End Select
        Return sRes
    End Function

    ''' <summary>
    ''' Reads the text of record ix, counted from 1, from a byte buffer of records spaced offset
    ''' bytes apart from sb. nb bytes are read from sb + (ix - 1) * offset, so sb 100, offset 20 and
    ''' ix 3 start at byte 140. Type 6 decodes each byte as two phone symbols. Other types keep
    ''' space, bytes 40 to 59, 65 to 90 and 97 to 255. Bytes past the buffer end are skipped, ix 0
    ''' returns "", and the result is trimmed.
    ''' </summary>
    Public Function Prg_GetObjTxt(ix As Integer, t As Integer, nb As Integer, sb As Long, offset As Integer, buf As List(Of Byte)) As String
        Dim sRes As String = ""
        Dim i As Long
        Dim p As Long
        Dim byt As Byte
        If ix = 0 Then Return ""
        If t = 6 Then
            Dim vv As Integer = 0
            For i = 0 To nb - 1
                p = sb + (ix - 1) * offset + i
                If p > buf.Count - 1 Then Continue For
                sRes = sRes & Prg_GetFormattedNumTelByte(buf(p))
            Next
        Else
            For i = 0 To nb - 1
                p = sb + (ix - 1) * offset + i
                If p > buf.Count - 1 Then Continue For
                byt = buf(p)
                Select Case byt
                    Case 32, 40 To 59, 65 To 90, 97 To 255
                        sRes = sRes & Chr(buf(p))
                End Select
            Next
        End If
        Return Trim(sRes)
    End Function

    Public Enum eSwID
        OB_LIGHT = 101
        OB_PRO = 102
        OB_ADV = 103
    End Enum
    ''' <summary>
    ''' Joins the arguments after the program path with single spaces; quotes are not restored, so
    ''' an argument "a b" comes back as a b.
    ''' </summary>
    Public Function GetCommandLine() As String
        Dim myRes As String = ""
        Dim i As Integer
        ' Get the command line arguments for the application.
        Dim argv() As String = System.Environment.GetCommandLineArgs()

        If argv.Length > 1 Then
            For i = 1 To argv.Length - 1
                myRes = myRes & " " & argv(i)
            Next
        End If
        Return Trim(myRes)
    End Function
    ''' <summary>
    ''' Reads a value from a string of pID + value + "|" entries: with "-x:5|-y:7|" and pID "-y:" it
    ''' returns "7". pID is located with IndexOf, so the first place its text appears is used. A
    ''' value with no "|" after it returns "", and Nothing is treated as "".
    ''' </summary>
    Public Function GetParameter(pTxt As String, pID As String) As String
        Dim myRes As String = ""
        If IsNothing(pTxt) Then pTxt = ""
        Dim sPos As Integer = pTxt.IndexOf(pID)
        If sPos < 0 Then Return myRes
        pTxt = pTxt.Remove(0, sPos + pID.Length)
        sPos = pTxt.IndexOf(cSep)
        If sPos < 0 Then Return myRes
        myRes = pTxt.Remove(sPos)
        Return myRes
    End Function
    ''' <summary>
    ''' Removes the first pID entry that is followed by "|" and appends pID &amp; pValue &amp; "|",
    ''' so the entry moves to the end. "-a:1|-b:2|" with "-a:" and "9" becomes "-b:2|-a:9|". When
    ''' removal would leave an empty string, pTxt is kept, so "-a:1|" becomes "-a:1|-a:9|".
    ''' </summary>
    Public Sub SetParameter(ByRef pTxt As String, pID As String, ByRef pValue As String)
        Dim tmp As String = ""
        If IsNothing(pTxt) Then pTxt = ""
        Dim sPos As Integer = pTxt.IndexOf(pID)
        Dim ePos As Integer = 0
        If sPos < 0 Then GoTo ex
        ePos = pTxt.IndexOf(cSep, sPos + pID.Length)
        If ePos < 0 Then GoTo ex
        tmp = pTxt.Remove(sPos, ePos + cSep.Length - sPos)
        If tmp <> "" Then pTxt = tmp
ex:
        pTxt = pTxt & pID & pValue & cSep
    End Sub

    ''' <summary>
    ''' Writes msg with the product name and procedure name in brackets: msg "x" with ProcName "P"
    ''' and no cpy prints "x [P]", and with neither it prints "x []".
    ''' </summary>
    Public Sub ConsoleWriteLine(msg As String, Optional ProcName As String = "", Optional cpy As String = "")
        Dim tmp As String = ""
        If cpy.Length > 0 Then
            tmp = GetSoftwareName(cpy)
        End If
        If ProcName.Length > 0 Then
            tmp = tmp & " " & ProcName
        End If
        tmp = msg & " [" & tmp.Trim & "]"
        Console.WriteLine(tmp)
    End Sub
    ''' <summary>
    ''' Appends an entry to the day's yyyyMMdd.txt file: the bracketed time and optional product
    ''' name, the message, then a blank line. When sdir does not exist, including the default "",
    ''' the _LOG folder from GetDirLog is used. Empty messages are ignored, and write errors are not
    ''' caught.
    ''' </summary>
    Public Sub LogWriteLine(msg As String, Optional sdir As String = "", Optional cpy As String = "")
        If msg.Length = 0 Then Exit Sub
        If Not Directory.Exists(sdir) Then sdir = GetDirLog()
        Dim sPath As String = System.IO.Path.Combine(sdir, Now.ToString("yyyyMMdd") & ".txt")
        Dim sw As StreamWriter
        sw = New StreamWriter(sPath, True)
        Dim tmp As String = ""
        tmp = Now.ToString("dd/MM/yyyy HH:mm:ss")
        If cpy.Length > 0 Then
            tmp = tmp & " " & GetSoftwareName(cpy)
        End If
        sw.WriteLine("[" & tmp & "] ")
        sw.WriteLine(msg)
        sw.WriteLine("")
        sw.Close()
        sw.Dispose()
    End Sub

    ''' <summary>
    ''' Returns at once when sDir exists. Otherwise it reports the message through the chosen
    ''' channel and then ends the whole process with End; with TypeLog 0 nothing is reported before
    ''' the program stops.
    ''' </summary>
    Public Sub CheckSystemDir(cpy As String, sDir As String, Optional TypeLog As Integer = 0)
        Dim Message As String = ""
        If Not Directory.Exists(sDir) Then
            Message = sDir & vbCrLf & "Program system directory not found. The program will stop."
        End If
        If Message.Length = 0 Then Exit Sub
        Select Case TypeLog
            Case cLogOnMsgBox
                MsgBox(Message, MsgBoxStyle.Information, GetSoftwareName(cpy))
            Case cLogOnConsole
                ConsoleWriteLine(Message, "CheckSystemDir", cpy)
            Case cLogOnTxtFile
                LogWriteLine(Message)
        End Select
        End
    End Sub
    ''' <summary>
    ''' Works like CheckSystemDir for a file, except that TypeLog 0 also writes the message to the
    ''' log file before End stops the process.
    ''' </summary>
    Public Sub CheckSystemFile(cpy As String, sPath As String, Optional TypeLog As Integer = 0)
        Dim Message As String = ""
        If Not File.Exists(sPath) Then
            Message = sPath & vbCrLf & "Program system file not found. The program will stop."
        End If
        If Message.Length = 0 Then Exit Sub
        Select Case TypeLog
            Case cLogOnMsgBox
                MsgBox(Message, MsgBoxStyle.Information, GetSoftwareName(cpy))
            Case cLogOnConsole
                ConsoleWriteLine(Message, "CheckSystemFile", cpy)
            Case 0, cLogOnTxtFile
                LogWriteLine(Message)
        End Select
        End
    End Sub
    Public Function GetPathExe() As String
        Return System.Reflection.Assembly.GetEntryAssembly().Location
    End Function
    Public Function GetDirExe() As String
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location)
    End Function
    ''' <summary>
    ''' The system directory is the parent of the program folder, so a program in ...\app\bin gives
    ''' ...\app.
    ''' </summary>
    Public Function GetDirSys(Optional sDirExe As String = "") As String
        If sDirExe.Length = 0 Then sDirExe = GetDirExe()
        Return System.IO.Directory.GetParent(sDirExe).FullName
    End Function
    ''' <summary>
    ''' Returns the _LOG subfolder of sDir, or of the program folder when sDir does not exist,
    ''' creating it when needed.
    ''' </summary>
    Public Function GetDirLog(Optional sDir As String = "") As String
        If Not IO.Directory.Exists(sDir) Then sDir = GetDirExe()
        sDir = System.IO.Path.Combine(sDir, "_LOG")
        If Not Directory.Exists(sDir) Then Directory.CreateDirectory(sDir)
        Return sDir
    End Function
    ''' <summary>
    ''' Builds the release text from the entry assembly's product version: major.minor for cCPY_VMR,
    ''' major.minor.build for any other code. Each part of the longer form is formatted with mask,
    ''' so mask "00" turns 1.2.3 into 01.02.03.
    ''' </summary>
    Public Function GetSoftwareRelease(cpy As String, Optional mask As String = "") As String
        Dim sRes As String = ""
        Dim tmpPath As String = GetPathExe()
        Select Case cpy
            Case cCPY_VMR : sRes = FileVersionInfo.GetVersionInfo(tmpPath).ProductMajorPart.ToString & "." &
                                    FileVersionInfo.GetVersionInfo(tmpPath).ProductMinorPart.ToString
            Case Else : sRes = FileVersionInfo.GetVersionInfo(tmpPath).ProductMajorPart.ToString(mask) & "." &
                                    FileVersionInfo.GetVersionInfo(tmpPath).ProductMinorPart.ToString(mask) & "." &
                                    FileVersionInfo.GetVersionInfo(tmpPath).ProductBuildPart.ToString(mask)
        End Select
        Return sRes
    End Function
    ''' <summary>
    ''' Names the edition from the absolute id, and a negative id marks a demo: -102 gives "DEMO
    ''' Professional" and -5 gives "DEMO UNKNOWN (-5)".
    ''' </summary>
    Public Function GetSoftwareVersion(Optional v As Integer = 0) As String
        Dim tmp As String = ""
        Select Case Math.Abs(v)
            Case eSwID.OB_LIGHT : tmp = "Light"
            Case eSwID.OB_PRO : tmp = "Professional"
            Case eSwID.OB_ADV : tmp = "Advanced"
            Case Else : tmp = "UNKNOWN (" & v.ToString & ")"
        End Select
        If tmp.Length <> 0 And v < 0 Then tmp = "DEMO " & tmp
        Return tmp
    End Function

    ''' <summary>
    ''' Returns fixed names for the empty code and three listed codes; any other code, including
    ''' cCPY_AX and cCPY_AXALON, reads ProductName from the entry assembly's version info.
    ''' </summary>
    Public Function GetSoftwareName(cpy As String) As String
        'Do Not Translate
        Select Case cpy
            Case ""
                Return "UNKNOWN"
            Case cCPY_VNT
                Return "Ralnotia Centrali"
            Case cCPY_VMR
                Return "Jaldetia Manager"
            Case cCPY_FCC
                Return "SmartFarm"
            Case Else
                Dim tmpPath As String = GetPathExe()
                Return FileVersionInfo.GetVersionInfo(tmpPath).ProductName
        End Select
    End Function
    ''' <summary>
    ''' Returns True for a negative version id after showing text 710 from cnMain in a message box.
    ''' If cnMain is not open, GetTXT's not-found text is shown instead.
    ''' </summary>
    Public Function CheckDemoVersion(cfg As tCfg) As Boolean
        If CInt(cfg.SoftwareVersionID) < 0 Then
            MsgBox(GetTXT(710, cnMain), MsgBoxStyle.Information, cfg.SoftwareName)
        End If
        Return CInt(cfg.SoftwareVersionID) < 0
    End Function
    ''' <summary>
    ''' Compares mac with each adapter's PhysicalAddress.ToString, which is uppercase hex with no
    ''' separators. The match is exact, so text with dashes or lowercase letters does not match.
    ''' </summary>
    Public Function CheckMacAddress(mac As String) As Boolean
        Dim ok As Boolean = False
        Dim interfaces() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces
        For i As Integer = 0 To interfaces.Count - 1
            ok = mac = interfaces(i).GetPhysicalAddress.ToString
            If ok Then Exit For
        Next
        Return ok
    End Function
    ''' <summary>
    ''' Converts the decimal user code into its 12 lowest base-16 digits, most significant first,
    ''' which is the form CheckMacAddress compares. Exactly 12 remainders are taken, so higher
    ''' digits are dropped and small numbers get leading zeros: 255 gives "0000000000FF". Text that
    ''' is not a number makes CDec throw.
    ''' </summary>
    Public Function GetMacAddressFromUserCode(uc As String) As String
        Dim r As New ArrayList
        Dim myA As Decimal = CDec(uc)
        Dim myQ As Decimal = 0
        Dim i As Integer
        Dim BaseCode As String
        Dim tmp As Byte

        Do
            myQ = Fix(myA / 16)
            r.Add(myA - (16 * myQ))
            myA = myQ
            i = i + 1
        Loop Until i > 11
        BaseCode = ""
        tmp = 0
        For i = 0 To r.Count - 1
            tmp = CByte(r(i))
            Select Case (r(i))
                Case 0 To 9
                    BaseCode = BaseCode & Chr(r(i) + 48)
                Case cLicTimeout2 To 16
                    BaseCode = BaseCode & Chr(r(i) + 65 - cLicTimeout2)
                Case Else
                    BaseCode = BaseCode
            End Select
        Next
        BaseCode = StrReverse(BaseCode)
        Return BaseCode
    End Function
    Enum eCategory
        Back = 0
        Allarme = 1
        Tecnico = 2
        Accensione = 3
        Autotest = 4
        Varie = 5
        Codici = 6
        Ripristini = 7
        Attesi = 8
        Eccezioni = 9
        Diversi = 10
    End Enum

    ''' <summary>
    ''' Multiplies the software id by the user code in Decimal and subtracts VC1. The decimal digits
    ''' of the result are read in groups of six from the left, and each group is written as hex,
    ''' joined by "-". A 14-digit result gives two six-digit groups and one two-digit group, and a
    ''' group 123456 becomes "1E240".
    ''' </summary>
    Public Function GetActivationCode(cdid As Long, usercode As String) As String
        Dim VC1 As New Decimal(1286622197, 2, 0, False, 0)
        Dim d As Decimal
        Dim s As String
        Dim ac As String
        d = (cdid * CDec(usercode)) - VC1
        s = CStr(d)
        ac = ""
        Do While s.Length >= 6
            ac = ac & "-" & Hex$(CLng(Left$(s, 6))).ToString
            s = Mid$(s, 7)
        Loop
        If s.Length > 0 Then
            ac = ac & "-" & Hex$(CLng(s))
        End If
        ' Every group, including the first, is prefixed with "-", so the leading one is removed
        ' here.
        If ac.StartsWith("-") Then
            ac = Mid(ac, 2)
        End If
        Return ac
    End Function

    ''' <summary>
    ''' The dashes are removed and the code is read as hex pairs. The first byte is passed
    ''' separately to Taltavio_Decrypto; the rest are decrypted, reversed and bit-inverted. At least
    ''' 8 bytes must remain. For the three known editions, bytes 2 to 5 must hold fixed check values
    ''' or "" is returned and cfg is left untouched. Other edition ids skip that check.
    ''' </summary>
    Public Function GetSoftwareData(cdcode As String, ByRef cfg As tCfg, Optional cpy As String = cCPY_AX) As String
        Dim tmp As String = Replace(cdcode.ToUpper, "-", "")
        If tmp.Length = 0 Then Return ""

        Dim l As New List(Of Byte)
        Dim leng As Byte
        Do While tmp.Length > 0
            ' Each pair of characters becomes one byte; an odd-length code leaves a last
            ' one-character piece.
            leng = HexToByte(Left(tmp, 2), 81)
            l.Add(leng)
            tmp = Mid(tmp, 3)
        Loop
        leng = l(0)
        l.RemoveAt(0)
        l = Taltavio_Decrypto(l, leng)
        l.Reverse()
        Dim reversed As New ArrayList
        For i As Integer = 0 To l.Count - 1
            ' Not on a Byte inverts all eight bits, e.g. &HFE becomes 1.
            reversed.Add(CByte(Not l(i)))
        Next
        Select Case reversed(0)
            Case eSwID.OB_LIGHT, eSwID.OB_PRO, eSwID.OB_ADV
                If reversed(2) <> 1 _
                    Or reversed(4) <> 3 _
                    Or reversed(3) <> 1 _
                    Or reversed(5) <> 3 Then
                    Return ""
                End If
            Case Else

        End Select

        ' cfg is changed only after the check. The returned text lists the software id, the name
        ' with edition and release, and the module count.
        cfg.SoftwareCDCode = cdcode
        cfg.SoftwareVersionID = reversed(0)
        cfg.SoftwareVersionName = GetSoftwareVersion(cfg.SoftwareVersionID)
        ' Byte 1 is the high part and byte 7 the low part of the id: values 2 and 5 give 2 * 256 +
        ' 5 = 517.
        cfg.SoftwareID = reversed(1) * 256 + reversed(7)
        cfg.SoftwareModule = reversed(6)
        tmp = ""
        tmp = tmp & "SW ID: " & cfg.SoftwareID.ToString
        tmp = tmp & vbCrLf
        tmp = tmp & "Nome: " & GetSoftwareName(cpy) & " " & cfg.SoftwareVersionName & " " & GetSoftwareRelease(cpy)
        tmp = tmp & vbCrLf
        tmp = tmp & "Moduli attivi: " & cfg.SoftwareModule.ToString
        Return tmp
    End Function
    ''' <summary>
    ''' Sets cfg.DirCfg under DirSys, creating the folder, and checks the _lic file there. Line one
    ''' is decoded into cfg by GetSoftwareData, and line two must decode to a local adapter address.
    ''' Line three must then equal GetActivationCode of the decoded id and line two. Every failure
    ''' sets SoftwareVersionID to minus the Professional id, which CheckDemoVersion treats as a
    ''' demo.
    ''' </summary>
    Public Function CheckSoftwareLicence(ByRef cfg As tCfg) As Integer
        cfg.DirCfg = System.IO.Path.Combine(cfg.DirSys, cDIR_CFG)
        If Not Directory.Exists(cfg.DirCfg) Then Directory.CreateDirectory(cfg.DirCfg)
        Dim fileLic As String = System.IO.Path.Combine(cfg.DirCfg, cLicFileName)


        Dim sr As StreamReader
        Dim line1 As String = ""
        Dim line2 As String = ""
        Dim line3 As String = ""
        Dim isValidMAC As Boolean
        If Not File.Exists(fileLic) Then
            cfg.SoftwareVersionID = -eSwID.OB_PRO
            Return eLicence._New
        End If
        Try
            sr = New StreamReader(fileLic)
            line1 = sr.ReadLine
            line2 = sr.ReadLine
            line3 = sr.ReadLine
            sr.Close()
            sr.Dispose()
        Catch ex As Exception
            cfg.SoftwareVersionID = -eSwID.OB_PRO
            Return eLicence.Err
        End Try
        ' ReadLine returns Nothing for an empty file, which is treated like a missing licence.
        If IsNothing(line1) Then
            cfg.SoftwareVersionID = -eSwID.OB_PRO
            Return eLicence._New
        Else
            ' The returned text is not used; when the decoding check fails, cfg keeps its earlier
            ' SoftwareID, and the activation comparison below uses that value.
            GetSoftwareData(line1, cfg)
            ' fileLic is reused here to hold the address decoded from the user code.
            fileLic = GetMacAddressFromUserCode(line2)
            isValidMAC = CheckMacAddress(fileLic)
            If Not isValidMAC Then
                cfg.SoftwareVersionID = -eSwID.OB_PRO
                Return eLicence.Err
            End If

            ' User and activation codes are stored only after the address check has passed.
            cfg.SoftwareUserCode = line2
            cfg.SoftwareActivationCode = line3

            If cfg.SoftwareActivationCode <> GetActivationCode(cfg.SoftwareID, cfg.SoftwareUserCode) Then
                cfg.SoftwareVersionID = -eSwID.OB_PRO
                Return eLicence.Err
            End If
            Return eLicence.OK
        End If
    End Function

    ''' <summary>
    ''' Values are explicit and only Exception and NotArrived are negative; NotArrived (-51) and
    ''' ReceivedEvent (51) differ only in sign.
    ''' </summary>
    Public Enum elog As Integer
        Exception = -100
        StartListen = 5
        StopListen = 6
        StartConnection = 10
        StopConnection = 11
        Connecting = 12
        Connected = 13
        NotConnected = 14
        ConnectionFailure = 15
        Expiring = 16
        Expired = 17
        SSLValidating = 20
        SSLOk = 21
        SSLFailure = 22
        InvalidData = 30
        Nackreceived = 31
        NackOverflow = 32
        AskForClose = 33
        ModemAnswer = 34
        CmdSent = 35
        CmdRepeted = 36
        CmdInProgress = 37
        CmdInProgressOnSilence = 38
        CmdCompleted = 39
        CheckingPnlModel = 40
        CheckingPnlVersion = 41
        BadPnlModel = 42
        BadPnlVersion = 43
        CheckingPnlCode = 44
        PnlCodeOk = 45
        PnlCodeFailure = 46
        StatoChanged = 47
        ReceivedStato = 48
        ReceivedStato_1 = 49
        ReceivedStato_2 = 50
        NotArrived = -51
        ReceivedEvent = 51
        ReceivedTermo = 52
        ReceivedAnalogicValue = 53
        ReceivedPrgBlock = 54
        ReceivedMem = 55
        ReceivedPrg = 56
        ReceivedAudio = 57
        ReceivingMem = 59
        ReceivingPrg = 60
        ReceivingAudio = 61
        StopReceivingPrg = 63
        StopReceivingAudio = 64
        SendingPrg = 66
        SendingAudio = 67
        SendingXml = 68
        SendingFW = 69
        StopSendingPrg = 71
        StopSendingAudio = 72
        StopSendingXml = 73
        StopSendingFW = 74
        SentPrg = 76
        SentAudio = 77
        SentXml = 78
        SentFW = 79
    End Enum

    Public Structure tDataUser
        Dim id As Integer
        Dim name As String
        Dim surname As String
        Dim email As String
        Dim enabled As Integer
        Dim deleted As Integer
        Dim businessname As String
        Dim vat As String
        Dim city As String
        Dim province As String
        Dim phone As String
        Dim note As String
        Dim pwd As String
    End Structure

    Public Structure tProduct
        Dim id As Integer
        Dim serial As String
        Dim model As String
        Dim note As String
        Dim signature As String
        Dim dealer As String
        Dim lic As String

    End Structure

    ''' <summary>
    ''' Groups one user record and one product record into a single value.
    ''' </summary>
    Public Structure tLicenceResponse
        Dim user As tDataUser
        Dim product As tProduct
    End Structure

End Module
