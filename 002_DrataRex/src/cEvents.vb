' Decodes raw receiver byte frames into event records, looks each event up in a database catalog,
' and keeps the results in a bounded thread-safe queue. Enqueue passes a frame to GetEvent.
' GetEvent chooses a byte layout from the first byte, fills sender, date, time, code and detail
' fields, then queries the eol and txt tables. It uses the matched row to refine the object, the
' detail and the text. A connection is opened once in the constructor and reused for every lookup.
' When there is no connection, events are decoded but never matched against the catalog.
Imports System.Collections.Concurrent

Public Class cEvents

    Private Const cEolCustomPX As String = "[*]"

    ''' <summary>
    ''' Values match the first byte of a frame, which GetEvent stores in Protocol and uses to pick
    ''' the parsing branch.
    ''' </summary>
    Public Enum eProtocol
        XRecLog = -1
        Dir = 0
        ContactId = 1
        AxiaMem = 2
        Axia = 3
        Sia = 4
        TcpIp = 5
        Sms = 6
        Testo = 7
        TcpIp2 = 8
        DirMem = 9
    End Enum

    ''' <summary>
    ''' Stored in Protocol2 and used as the prot filter in the catalog queries. Branches that do not
    ''' set it keep the 0 that ResetEvent assigns.
    ''' </summary>
    Public Enum eProtocol2
        Taltavio = 0
        ContactId = 1
        Sia = 4
    End Enum

    ''' <summary>
    ''' Columns copied from the matched eol row. An id of -1 means no row was found.
    ''' </summary>
    Public Structure tEventDBData
        Dim id As Long
        Dim Cat As Integer
        Dim Obj As String
        Dim Obj2 As String
        Dim RestoreEventCode As String
        Dim RestoreEventCat As Integer

        Dim ax1 As Integer
        Dim ax1_obj As String
        Dim ax1_obj2 As String

    End Structure

    ''' <summary>
    ''' The DateTime field holds the local time the event was decoded. SenderDate and SenderTime
    ''' hold the formatted values taken from the frame.
    ''' </summary>
    Public Structure tEvent
        Dim DateTime As DateTime

        Dim SenderDate As String
        Dim SenderTime As String
        Dim SenderCode As String
        Dim SenderGSMNumber As String
        Dim SenderAnagID As Long

        Dim DailyCounter As Integer
        Dim Protocol As Integer
        Dim Protocol2 As Integer

        Dim OldNew As String
        Dim Code As String
        Dim Detail As Integer
        Dim Detail2 As Integer
        Dim Text As String
        Dim Info As String
        Dim DataDB As tEventDBData
    End Structure

    ''' <summary>
    ''' Opened by the constructor and passed to GetEvent on every Enqueue. It stays Nothing when the
    ''' connection string is empty.
    ''' </summary>
    Private cn As OleDb.OleDbConnection
    ''' <summary>
    ''' Shared by producers calling Enqueue and consumers calling TryDequeue. Enqueue keeps it below
    ''' 100 entries.
    ''' </summary>
    Public Items As ConcurrentQueue(Of tEvent) = New ConcurrentQueue(Of tEvent)


    ''' <summary>
    ''' Categories 1 to 7 get distinct colours and any other value gets DarkGray. The foreground
    ''' colour is process-wide, so it is set back to White after each line.
    ''' </summary>
    Public Sub WriteEventOnConsole(cat As Integer, text As String)

        Dim color As ConsoleColor = ConsoleColor.DarkGray

        Select Case cat
            Case 1 : color = ConsoleColor.Red
            Case 2 : color = ConsoleColor.Yellow
            Case 3 : color = ConsoleColor.Green
            Case 4 : color = ConsoleColor.Cyan
            Case 5 : color = ConsoleColor.Blue
            Case 6, 7 : color = ConsoleColor.White
        End Select

        Console.ForegroundColor = color
        Console.WriteLine(text)
        Console.ForegroundColor = ConsoleColor.White

    End Sub

    ''' <summary>
    ''' Returns the fallback text when no connection is given, so the decoder still produces
    ''' readable text without a database.
    ''' </summary>
    Public Function GetTXT2(ID As Long, cn As OleDb.OleDbConnection, txt As String) As String
        GetTXT2 = txt
        If IsNothing(cn) = False Then GetTXT2 = mEnvironment.GetTXT(ID, cn)
    End Function

    ''' <summary>
    ''' Joins the bytes as two-digit decimals, for example {9,5} with "/" gives "09/05". With
    ''' reverse set, {30,14} with ":" gives "14:30". Reverse reorders the list it receives, and
    ''' callers pass GetRange copies, so the frame itself is not changed.
    ''' </summary>
    Function GetEolDateTimeString(b As List(Of Byte), sep As String, Optional reverse As Boolean = False) As String
        GetEolDateTimeString = ""
        If reverse = True Then b.Reverse()
        For i = 0 To b.Count - 1
            GetEolDateTimeString &= b(i).ToString("00") & sep
        Next
        ' Drops the trailing separator. An empty list stays "".
        If GetEolDateTimeString.Length > 0 Then GetEolDateTimeString = GetEolDateTimeString.Remove(GetEolDateTimeString.Length - sep.Length, sep.Length)
    End Function

    ''' <summary>
    ''' Concatenates the decimal values of the bytes without padding, so {1,2,3,4} gives "1234".
    ''' </summary>
    Function GetStringData(b As List(Of Byte)) As String
        GetStringData = ""
        For i = 0 To b.Count - 1
            GetStringData &= b(i).ToString
        Next
    End Function

    ''' <summary>
    ''' Produces a blank event. The id of -1 marks it as not matched in the catalog. Fields not
    ''' listed here, such as DailyCounter and SenderAnagID, keep their zero defaults.
    ''' </summary>
    Public Function ResetEvent() As tEvent
        ResetEvent.DateTime = Now
        ResetEvent.SenderDate = ""
        ResetEvent.SenderTime = ""
        ResetEvent.SenderCode = ""
        ResetEvent.SenderGSMNumber = ""
        ResetEvent.Protocol = eProtocol.Dir
        ResetEvent.Protocol2 = eProtocol.Dir
        ResetEvent.OldNew = ""
        ResetEvent.Code = ""
        ResetEvent.Detail = 0
        ResetEvent.Detail2 = 0
        ResetEvent.Text = ""
        ResetEvent.Info = ""
        ResetEvent.DataDB.id = -1
        ResetEvent.DataDB.Cat = 0
        ResetEvent.DataDB.Obj = ""
        ResetEvent.DataDB.Obj2 = ""
        ResetEvent.DataDB.RestoreEventCode = ""
        ResetEvent.DataDB.RestoreEventCat = 0

        ResetEvent.DataDB.ax1 = 0
        ResetEvent.DataDB.ax1_obj = ""
        ResetEvent.DataDB.ax1_obj2 = ""
    End Function

    ''' <summary>
    ''' b is the raw frame, pnl is the panel category and cpy is a company tag checked against
    ''' "VMR". dp records where the event fields end, and for the memory protocols GetEvent later
    ''' reads a bitmap starting at that byte.
    ''' </summary>
    Function GetEvent(b As List(Of Byte), pnl As Integer, cpy As String, cn As OleDb.OleDbConnection) As tEvent

        Dim dp As Integer
        Dim ev As Integer
        Dim ea As Integer
        Dim s As String = ""
        Dim x As Integer
        Dim SQL As String
        Dim cmd As OleDb.OleDbCommand
        Dim rs As OleDb.OleDbDataReader

        GetEvent = ResetEvent()
        GetEvent.Protocol = b(0)

        Select Case GetEvent.Protocol

            Case eProtocol.TcpIp2
                GetEvent.SenderCode = System.Text.Encoding.ASCII.GetString(b.GetRange(1, 6).ToArray)
                GetEvent.SenderDate = GetEolDateTimeString(b.GetRange(7, 2), "/", False)
                GetEvent.SenderTime = GetEolDateTimeString(b.GetRange(9, 3), ":", False)
                ' ea is big-endian. For event 7 the code becomes 7000 plus ea, for example ea=12
                ' gives "7012" with Detail 0. Any other event gives a four-digit code, such as
                ' "0003", and keeps ea as Detail.
                ev = b(12) : ea = b(13) * 256 + b(14)
                If ev = 7 Then
                    GetEvent.Code = (ev * 1000 + ea).ToString
                    GetEvent.Detail = 0
                Else
                    GetEvent.Code = ev.ToString("0000")
                    GetEvent.Detail = ea
                End If

            Case eProtocol.TcpIp

                GetEvent.SenderCode = System.Text.Encoding.ASCII.GetString(b.GetRange(1, 6).ToArray)
                GetEvent.SenderDate = GetEolDateTimeString(b.GetRange(9, 2), "/", False)
                GetEvent.SenderTime = GetEolDateTimeString(b.GetRange(7, 2), ":", True)
                ' When pnl is 20, the area value is two bytes (b12*256+b13) instead of one.
                ev = b(11) : ea = b(12) : If pnl = 20 Then ea = b(12) * 256 + b(13)
                If ev = 7 Then
                    GetEvent.Code = (ev * 1000 + ea).ToString
                    GetEvent.Detail = 0
                Else
                    GetEvent.Code = ev.ToString("0000")
                    GetEvent.Detail = ea
                End If

            Case eProtocol.Dir, eProtocol.DirMem

                ' Three layouts are used. The newest layout has a 2-byte date, a 3-byte time and a
                ' 2-byte area. The middle layout has a reversed 2-byte time. The oldest layout
                ' packs the date and time into bit fields.
                If pnl >= eCategories.Caliope1000 And pnl <> eCategories.VirtualCentral And pnl <> eCategories.VirtualReceiver And pnl <> eCategories.VMR Then
                    GetEvent.SenderDate = GetEolDateTimeString(b.GetRange(1, 2), "/", False)
                    GetEvent.SenderTime = GetEolDateTimeString(b.GetRange(3, 3), ":", False)
                    ev = b(6) : ea = b(7) * 256 + b(8) : dp = 10
                Else
                    If pnl >= eCategories.FullSpace Then
                        GetEvent.SenderDate = GetEolDateTimeString(b.GetRange(3, 2), "/", False)
                        GetEvent.SenderTime = GetEolDateTimeString(b.GetRange(1, 2), ":", True)
                        ev = b(5) : ea = b(6) : dp = 7 : If pnl = eCategories.TVCC20 Then ea = b(6) * 256 + b(7) : dp = 8
                    Else
                        ' Bit 7 of b(2) adds 16 to the high nibble of b(3). For example, b(3)=&H25
                        ' with that bit set gives "18/05".
                        If (b(2) And &H80) <> 0 Then GetEvent.SenderDate = ((b(3) And &HF0) \ 16 + &H10).ToString("00") & "/" & (b(3) And &HF).ToString("00") Else GetEvent.SenderDate = ((b(3) And &HF0) \ 16).ToString("00") & "/" & (b(3) And &HF).ToString("00")
                        GetEvent.SenderTime = (b(2) And &H1F).ToString("00") & ":" & (b(1) And &H3F).ToString("00")
                        ev = b(4) : ea = b(5) : dp = 6
                    End If
                End If

                If ev = 7 Then
                    GetEvent.Code = (ev * 1000 + ea).ToString
                    GetEvent.Detail = 0
                Else
                    GetEvent.Code = ev.ToString("0000")
                    GetEvent.Detail = ea
                End If

            Case eProtocol.ContactId

                ' Protocol2 is set so the catalog is searched with ContactId codes. DailyCounter
                ' is big-endian in b1 and b2.
                GetEvent.Protocol2 = eProtocol2.ContactId : GetEvent.DailyCounter = b(1) * 256 + b(2)
                GetEvent.SenderCode = GetStringData(b.GetRange(7, 4))
                GetEvent.Code = GetStringData(b.GetRange(13, 4))
                GetEvent.SenderDate = GetEolDateTimeString(b.GetRange(5, 2), "/", False)
                GetEvent.DataDB.Obj = mEnvironment.GetObj(eObj.I1)
                GetEvent.SenderTime = GetEolDateTimeString(b.GetRange(3, 2), ":", False)
                ' The detail is two ASCII digits. Any bytes from index 19 to the end are read as
                ' ASCII into Detail2.
                GetEvent.Detail = Val(System.Text.Encoding.ASCII.GetString(b.GetRange(17, 2).ToArray)) : If b.Count > 19 Then GetEvent.Detail2 = Val(System.Text.Encoding.ASCII.GetString(b.GetRange(19, b.Count - 19).ToArray))

            Case eProtocol.AxiaMem

                GetEvent.DailyCounter = b(1) * 256 + b(2)
                GetEvent.SenderDate = GetEolDateTimeString(b.GetRange(5, 2), "/", False)
                GetEvent.SenderTime = GetEolDateTimeString(b.GetRange(3, 2), ":", False)
                GetEvent.SenderCode = System.Text.Encoding.ASCII.GetString(b.GetRange(7, 6).ToArray)
                dp = 0

                ' The marker byte first picks a layout selector. dp is then overwritten with the
                ' actual byte offset where the event fields end.
                Select Case b(13)
                    Case Asc("S"c)
                        'SIA-MEMORY
                        dp = 24
                    Case Asc("z"c), Asc("Z"c)
                        'SIA/AXMEMORY
                        dp = 11
                    Case Asc("i"c)
                        'VIDEO MOTION
                        dp = 3
                    Case Asc("I"c)
                        'FC (IP/GSM)
                        dp = 7
                    Case Else
                        'TALTAVIO / TALTAVIO MEMORY
                        dp = 8
                End Select

                If dp >= 11 Or dp = 3 Then
                    If dp >= 24 Then
                        GetEvent.SenderDate = GetEolDateTimeString(b.GetRange(14, 2), "/", False)
                        GetEvent.SenderTime = GetEolDateTimeString(b.GetRange(16, 3), ":", False)
                        ev = b(19) : ea = b(20) * 256 + b(21)
                        dp = 23
                    Else
                        GetEvent.SenderDate = GetEolDateTimeString(b.GetRange(16, 2), "/", False)
                        GetEvent.SenderTime = GetEolDateTimeString(b.GetRange(14, 2), ":", True)
                        ev = b(18) : ea = b(19) : dp = 20 : If pnl = 20 Then ea = b(19) * 256 + b(20) : dp = 21
                    End If
                Else
                    If (b(15) And &H80) <> 0 Then GetEvent.SenderDate = ((b(16) And &HF0) \ 16 + &H10).ToString("00") & "/" & (b(16) And &HF).ToString("00") Else GetEvent.SenderDate = ((b(16) And &HF0) \ 16).ToString("00") & "/" & (b(16) And &HF).ToString("00")
                    GetEvent.SenderTime = (b(15) And &H1F).ToString("00") & ":" & (b(14) And &H3F).ToString("00")
                    ev = b(17) : ea = b(18) : dp = 19
                End If

                If ev = 7 Then
                    GetEvent.Code = (ev * 1000 + ea).ToString
                    GetEvent.Detail = 0
                Else
                    GetEvent.Code = ev.ToString("0000")
                    GetEvent.Detail = ea
                End If

            Case eProtocol.Axia, eProtocol.Sia

                GetEvent.Protocol2 = eProtocol2.Sia : GetEvent.DailyCounter = b(1) * 256 + b(2)
                GetEvent.SenderDate = GetEolDateTimeString(b.GetRange(5, 2), "/", False)
                GetEvent.SenderTime = GetEolDateTimeString(b.GetRange(3, 2), ":", False)
                GetEvent.SenderCode = System.Text.Encoding.ASCII.GetString(b.GetRange(7, 6).ToArray)
                GetEvent.Code = System.Text.Encoding.ASCII.GetString(b.GetRange(14, 2).ToArray)
                GetEvent.OldNew = System.Text.Encoding.ASCII.GetString(b.GetRange(13, 1).ToArray)
                ' The detail covers bytes 16 through the second-to-last byte, so the final byte of
                ' the frame is not read.
                If b.Count > 16 Then GetEvent.Detail = Val(System.Text.Encoding.ASCII.GetString(b.GetRange(16, b.Count - 17).ToArray))

            Case eProtocol.Sms

                GetEvent.Protocol2 = eProtocol2.Sia
                GetEvent.DailyCounter = b(1) * 256 + b(2)
                GetEvent.SenderDate = GetEolDateTimeString(b.GetRange(5, 2), "/", False)
                GetEvent.SenderTime = GetEolDateTimeString(b.GetRange(3, 2), ":", False)

                ' Each byte contributes its low nibble and then its high nibble. Nibbles above 9
                ' are skipped, so &H93 adds "3" and then "9", and &HF nibbles add nothing.
                For j = 7 To 14
                    x = b(j) And &HF : If x >= 0 And x <= 9 Then GetEvent.SenderGSMNumber &= x.ToString
                    x = (b(j) And &HF0) \ 16 : If x >= 0 And x <= 9 Then GetEvent.SenderGSMNumber &= x.ToString
                Next

                ' This replaces non-printable bytes with spaces in the caller's list itself, not
                ' in a copy. The text below then excludes the last byte.
                For j = b.Count - 1 To 15 Step -1
                    If b(j) < 32 Or b(j) > 125 Then b(j) = 32
                Next
                GetEvent.Text = System.Text.Encoding.ASCII.GetString(b.GetRange(15, b.Count - 16).ToArray).Trim

                ' Messages without the "#code#" form are marked Info and returned at once, so they
                ' skip the sender-code padding and the catalog lookup.
                If GetEvent.Text.StartsWith("#") = False Then
                    GetEvent.DataDB.Cat = eEventCat.Info
                    Exit Function
                End If
                ev = GetEvent.Text.IndexOf("#", 1)
                If ev < 0 Then
                    GetEvent.DataDB.Cat = eEventCat.Info
                    Exit Function
                End If

                ' For "#12345#rest", ev is 6, so Code becomes "12345" and is then cut to "12". The
                ' remaining "345" is numeric, so it becomes Detail 345.
                GetEvent.Code = GetEvent.Text.Remove(ev).Remove(0, 1)
                If GetEvent.Code.Length > 2 Then GetEvent.Code = GetEvent.Code.Remove(2)
                s = GetEvent.Text.Remove(ev).Remove(0, GetEvent.Code.Length + 1)
                If IsNumeric(s) Then
                    GetEvent.Detail = Val(s)
                    s = ""
                End If

            Case eProtocol.Testo

                ' The last byte is dropped and runs of spaces collapse to one space. The first six
                ' characters become the sender code and the rest becomes the text.
                s = System.Text.Encoding.ASCII.GetString(b.GetRange(1, b.Count - 2).ToArray).Trim
                ev = s.IndexOf("  ")
                Do Until ev < 0
                    s = s.Replace("  ", " ")
                    ev = s.IndexOf("  ")
                Loop
                GetEvent.SenderCode = Mid(s, 1, 6)
                GetEvent.Text = Mid(s, 7)

        End Select

        ' Short non-empty sender codes are left-padded with zeros, so "123" becomes "000123".
        If GetEvent.SenderCode.Length > 0 And GetEvent.SenderCode.Length < 6 Then GetEvent.SenderCode = Right("000000" & GetEvent.SenderCode, 6)

        ' Numeric codes 108 to 117 are moved up by 10, for example "0110" becomes "0120". This
        ' shift is skipped when cpy is "VMR".
        If Val(GetEvent.Code) >= 108 And Val(GetEvent.Code) <= 117 Then
            If cpy <> "VMR" Then GetEvent.Code = Right("0000" & (Val(GetEvent.Code) + 10).ToString, 4)
        End If

        If IsNothing(cn) Then Exit Function

        ' The first query prefers catalog rows with negative ids. If none match, a second query
        ' accepts any row with the same prot and code.
        SQL = "SELECT eol.*, txt.txt FROM (eol INNER JOIN txt ON eol.lng=txt.id) WHERE eol.id<0 AND prot=? AND code=?"
        cmd = New OleDb.OleDbCommand(SQL, cn)
        cmd.Parameters.AddWithValue("@prot", GetEvent.Protocol2)
        cmd.Parameters.AddWithValue("@code", GetEvent.Code)
        rs = cmd.ExecuteReader
        If rs.HasRows = False Then
            rs.Close()
            cmd.Dispose()
            SQL = "SELECT eol.*, txt.txt FROM (eol INNER JOIN txt ON eol.lng=txt.id) WHERE prot=? AND code=?"
            cmd = New OleDb.OleDbCommand(SQL, cn)
            cmd.Parameters.AddWithValue("@prot", GetEvent.Protocol2)
            cmd.Parameters.AddWithValue("@code", GetEvent.Code)
            rs = cmd.ExecuteReader
        End If

        If rs.HasRows = False Then
            ' As a last try for ContactId codes starting with 6, the leading 6 is replaced by 1,
            ' so "6130" is looked up as "1130".
            If GetEvent.Protocol2 = eProtocol2.ContactId And GetEvent.Code.StartsWith("6") Then
                rs.Close()
                cmd.Dispose()
                SQL = "SELECT eol.*, txt.txt FROM (eol INNER JOIN txt ON eol.lng=txt.id) WHERE prot=? AND code=?"
                cmd = New OleDb.OleDbCommand(SQL, cn)
                cmd.Parameters.AddWithValue("@prot", GetEvent.Protocol2)
                cmd.Parameters.AddWithValue("@code", "1" & GetEvent.Code.Remove(0, 1))
                rs = cmd.ExecuteReader
            End If
        End If

        ' Unmatched events keep id -1 and get the whole frame as their text, for example "UNKNOWN
        ' [1,0,5]".
        If rs.HasRows = False Then
            s = ""
            For i = 0 To b.Count - 1
                s = s & b(i).ToString & ","
            Next
            s = "[" & s.Remove(s.Length - 1) & "]"
            s = "UNKNOWN " & s
            GetEvent.Text = s.Trim
        Else
            ' Only the first matching row is used.
            rs.Read()

            GetEvent.DataDB.id = rs.Item("id")
            If IsDBNull(rs.Item("cat")) = False Then GetEvent.DataDB.Cat = rs.Item("cat")
            If IsDBNull(rs.Item("obj")) = False Then GetEvent.DataDB.Obj = rs.Item("obj")
            If IsDBNull(rs.Item("obj2")) = False Then GetEvent.DataDB.Obj2 = rs.Item("obj2")

            If IsDBNull(rs.Item("code_att")) = False Then
                GetEvent.DataDB.RestoreEventCode = rs.Item("code_att")
                GetEvent.DataDB.RestoreEventCat = eEventCat.Restore
            End If

            If GetEvent.Protocol2 = eProtocol2.ContactId And GetEvent.Code.StartsWith("6") Then GetEvent.OldNew = "0"
            If IsDBNull(rs.Item("txt.txt")) = False Then GetEvent.Text = rs.Item("txt.txt").trim


            If IsDBNull(rs.Item("ax1")) = False Then GetEvent.DataDB.ax1 = rs.Item("ax1")
            If IsDBNull(rs.Item("ax1_obj")) = False Then GetEvent.DataDB.ax1_obj = rs.Item("ax1_obj")
            If IsDBNull(rs.Item("ax1_obj2")) = False Then GetEvent.DataDB.ax1_obj2 = rs.Item("ax1_obj2")

        End If

        rs.Close()
        cmd.Dispose()

        ' Both unmatched events and rows with a non-positive id stop here. Rows found by the first
        ' (id<0) query therefore skip the object and code adjustments below.
        If GetEvent.DataDB.id <= 0 Then
            Exit Function
        End If


        Select Case GetEvent.DataDB.Obj
            Case mEnvironment.GetObj(eObj.I1)
                ' For non-ContactId events, a detail of 1000 or more is split. For example 2015
                ' gives Detail 2 and Detail2 15, and the second object becomes the one returned
                ' for eObj.Exp.
                If GetEvent.Protocol2 <> eProtocol2.ContactId And GetEvent.Detail >= 1000 Then GetEvent.DataDB.Obj2 = mEnvironment.GetObj(eObj.Exp) : GetEvent.Detail2 = GetEvent.Detail Mod 1000 : GetEvent.Detail = GetEvent.Detail \ 1000
            Case mEnvironment.GetObj(eObj.I2)
                If GetEvent.Protocol2 <> eProtocol2.ContactId And GetEvent.Detail >= 1000 Then GetEvent.Detail2 = GetEvent.Detail \ 1000 : GetEvent.Detail = GetEvent.Detail2 Mod 1000
            Case mEnvironment.GetObj(eObj.Err)
                If GetEvent.Protocol2 <> eProtocol2.ContactId Then
                    GetEvent.Detail = GetEvent.Detail Mod 1000
                    ' For the Err object, a detail that becomes 0 after the modulo switches the
                    ' object to the one returned for eObj.Aux2.
                    If GetEvent.Detail = 0 Then GetEvent.DataDB.Obj = mEnvironment.GetObj(eObj.Aux2)
                End If
            Case Else
                If GetEvent.Protocol2 <> eProtocol2.ContactId Then GetEvent.Detail = GetEvent.Detail Mod 1000
        End Select

        s = ""
        Select Case GetEvent.Code

            Case "0006"
                If pnl < eCategories.Caliope1000 Then
                    ' Bit 7 flags an emergency code. The bit is cleared (133 becomes 5) and the
                    ' text is replaced.
                    If (GetEvent.Detail And &H80) = &H80 Then
                        GetEvent.Detail -= 128
                        GetEvent.Text = GetTXT2(335, cn, "Codice di emergenza")
                    End If
                End If

            Case "0008", "0009", "0010"
                ' These codes carry the protocol byte in front of the text and have no sender date
                ' or time.
                GetEvent.Text = "(" & b(0) & ") " & GetEvent.Text
                GetEvent.SenderDate = ""
                GetEvent.SenderTime = ""

            Case "0012", "0013"
                ' Details 161 to 179 become 1 to 19 under the U object, for example 165 becomes 5.
                If GetEvent.Detail > 160 And GetEvent.Detail < 180 Then GetEvent.Detail -= 160 : GetEvent.DataDB.Obj = mEnvironment.GetObj(eObj.U)

            Case "0014", "0015"
                ' Details 180 to 189 become 1 to 10 under the Err object.
                If GetEvent.Detail >= 180 And GetEvent.Detail < 190 Then GetEvent.Detail -= 179 : GetEvent.DataDB.Obj = mEnvironment.GetObj(eObj.Err)

            Case "0081", "0082"
                ' Bits 5 to 7 hold a threshold number and bits 0 to 4 hold the detail. For example
                ' 101 (&H65) gives "[Soglia 3]" and Detail 5. A zero threshold switches the object
                ' to Aux.
                If (GetEvent.Detail And &HE0) = 0 Then
                    GetEvent.DataDB.Obj = mEnvironment.GetObj(eObj.Aux)
                Else
                    s = "[" & GetTXT2(404, cn, "Soglia") & " " & ((GetEvent.Detail And &HE0) \ 32) & "] "
                    GetEvent.Info = s.Trim
                End If
                GetEvent.Detail = GetEvent.Detail And &H1F

            Case "0051", "0052", "0053", "0054"
                ' Same bit split as above, labelled as a level. For example &H45 gives "[Livello
                ' 2]" and Detail 5.
                If (GetEvent.Detail And &HE0) = 0 Then
                    GetEvent.DataDB.Obj = mEnvironment.GetObj(eObj.Aux)
                Else
                    s = "[" & GetTXT2(2984, cn, "Livello") & " " & ((GetEvent.Detail And &HE0) \ 32) & "] "
                    GetEvent.Info = s.Trim
                End If
                GetEvent.Detail = GetEvent.Detail And &H1F

        End Select

        ' Other protocols get "[code,detail]" only when no catalog text exists. ContactId always
        ' prefixes it, for example "[1130,1,5] text".
        If GetEvent.Protocol2 <> eProtocol2.ContactId Then
            If GetEvent.Text.Length = 0 Then GetEvent.Text = "[" & GetEvent.Code & "," & GetEvent.Detail.ToString & "]"
        Else
            GetEvent.Text = "[" & GetEvent.Code & "," & GetEvent.Detail.ToString & "," & GetEvent.Detail2.ToString & "] " & GetEvent.Text
        End If

        GetEvent.Text = GetEvent.Text.Trim

        ' s may still hold a threshold or level prefix from above, so Info combines that prefix
        ' with the bitmap list.
        If GetEvent.Protocol = eProtocol.AxiaMem Or GetEvent.Protocol = eProtocol.DirMem Then
            ' Each set bit j in byte i adds the number (i-dp)*8+j+1. For example, with dp=20 and
            ' b(21)=&H05, the list becomes "9|11".
            For i = dp To b.Count - 1
                If b(i) <> 0 Then
                    For j = 0 To 7
                        If (b(i) And 2 ^ j) Then s &= "|" & ((i - dp) * 8 + j + 1)
                    Next
                End If
            Next
            If s <> "" Then If Left(s, 1) = "|" Then s = Mid(s, Len("|") + 1)
            GetEvent.Info = Trim(s)
        End If

    End Function

    ''' <summary>
    ''' After adding the event, the oldest entry is dropped once the queue reaches 100, so no more
    ''' than 99 events are kept.
    ''' </summary>
    Public Sub Enqueue(b As List(Of Byte), pnl As Integer, cpy As String, Optional AnagID As Long = 0)
        Dim ev As tEvent = GetEvent(b, pnl, cpy, cn)
        ev.SenderAnagID = AnagID
        Items.Enqueue(ev)
        If Items.Count >= 100 Then Items.TryDequeue(ev)
    End Sub

    ''' <summary>
    ''' Returns a default tEvent (zero date, Nothing strings) when the queue is empty.
    ''' </summary>
    Function TryDequeue() As tEvent
        Items.TryDequeue(TryDequeue)
    End Function

    Sub New(ByVal sConnectionString As String)

        ' An empty connection string leaves cn as Nothing, so GetEvent decodes frames without any
        ' catalog lookup.
        If sConnectionString.Length = 0 Then Exit Sub

        Try
            cn = New OleDb.OleDbConnection(sConnectionString)
            cn.Open()
        Catch
        End Try

    End Sub
End Class
