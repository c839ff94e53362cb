Imports System.Data.OleDb
Imports System.Globalization

''' <summary>
''' Reads the rows of a day file (archive\rec\yyyyMMdd.rec, tables 00, 00n and att) into a
''' ListView, for fRec and the fRecDB forms. Each column's Name is the table column it shows.
''' </summary>
Module mRecDB

    ''' <summary>
    ''' Opens the day file of dt without creating it. False when the file does not exist.
    ''' </summary>
    Public Function RecDB_Open(dt As DateTime, ByRef cn As OleDbConnection) As Boolean
        If String.IsNullOrEmpty(myCfg.DirDataRec) Then Return False
        Dim sFile As String = mEnvironment.GetDBRec(dt, myCfg.DirDataRec)
        If sFile = "" Then Return False
        Return mEnvironment.OpenConnection(sFile, cn).id = mEnvironment.eRes.Ok
    End Function

    ''' <summary>
    ''' Adds one item per row of dr that passes the filter: kind 0 takes every row, any other value
    ''' only the rows whose kindCol equals it; txt, when not empty, must occur (case ignored) in one
    ''' of the shown values. Columns named in enc hold DB_Crypto text; ISO date-times are shown in
    ''' the local format; fmt, when given, turns (column, value) into the shown text. The item Name
    ''' is the row id. Returns the number of items added.
    ''' </summary>
    Public Function RecDB_AddRows(lsw As ListView, dr As OleDbDataReader, enc As String(), kindCol As String, kind As Integer, txt As String,
                                  Optional fmt As Func(Of String, String, String) = Nothing, Optional atTop As Boolean = False) As Integer
        Dim n As Integer = 0
        Dim d As DateTime
        While dr.Read()
            If kind <> 0 AndAlso Val(dr(kindCol).ToString) <> kind Then Continue While
            Dim it As New ListViewItem
            Dim found As Boolean = String.IsNullOrEmpty(txt)
            For i As Integer = 0 To lsw.Columns.Count - 1
                Dim col As String = lsw.Columns(i).Name
                Dim s As String = If(IsDBNull(dr(col)), "", dr(col).ToString)
                If Array.IndexOf(enc, col) >= 0 Then s = DB_Decrypto(s)
                If s.Length >= 19 AndAlso s(10) = "T"c AndAlso DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, d) Then s = GetDate(d)
                If fmt IsNot Nothing Then s = fmt(col, s)
                If Not found AndAlso InStr(s, txt, CompareMethod.Text) > 0 Then found = True
                If i = 0 Then it.Text = s Else it.SubItems.Add(s)
            Next
            If Not found Then Continue While
            it.Name = dr("id").ToString
            If atTop Then lsw.Items.Insert(0, it) Else lsw.Items.Add(it)
            n += 1
        End While
        Return n
    End Function

    ''' <summary>
    ''' Fills lsw with the rows of sql read from the day file of dt (see RecDB_AddRows for the
    ''' filter). False when that file does not exist or cannot be read; the list is then empty.
    ''' </summary>
    Public Function RecDB_Fill(lsw As ListView, dt As DateTime, sql As String, enc As String(), kindCol As String, kind As Integer, txt As String,
                               Optional fmt As Func(Of String, String, String) = Nothing) As Boolean
        Dim cn As OleDbConnection = Nothing
        Dim ok As Boolean = False
        lsw.BeginUpdate()
        lsw.Items.Clear()
        Try
            If RecDB_Open(dt, cn) Then
                Dim cm As New OleDbCommand(sql, cn)
                Dim dr As OleDbDataReader = cm.ExecuteReader
                RecDB_AddRows(lsw, dr, enc, kindCol, kind, txt, fmt)
                dr.Close()
                cm.Dispose()
                ok = True
            End If
        Catch ex As Exception
            ok = False
        End Try
        mEnvironment.EraseConnection(cn)
        lsw.EndUpdate()
        Return ok
    End Function

End Module
