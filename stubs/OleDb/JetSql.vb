' Stand-in for System.Data.OleDb over SQLite: turns the Jet SQL that the programs send into SQLite SQL
' at execution time (the SQL in the programs stays Jet's).
Option Strict On
Option Explicit On
Option Infer On
Option Compare Binary

Imports System
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class JetToken
        ' w word, n number, s string literal, b [bracket], i identifier, d #date#, p ? parameter, o operator
        Public Kind As Char
        Public Text As String

        Public Sub New(kind As Char, text As String)
            Me.Kind = kind
            Me.Text = text
        End Sub
    End Class

    Friend NotInheritable Class JetSql

        ''' <summary>The SQLite statements for one Jet statement (none for a no-op); marks is its count of ? parameters.</summary>
        Friend Shared Function Translate(cn As OleDbConnection, sql As String, ByRef marks As Integer) As List(Of String)
            Dim t = Tokenize(sql, marks)
            Normalize(cn, t)
            Dim r As New List(Of String)()
            If t.Count = 0 Then Return r
            If IsKw(t, 0, "DELETE") AndAlso IsOp(t, 1, "*") Then
                t.RemoveAt(1)
            ElseIf IsKw(t, 0, "DELETE") AndAlso IsOp(t, 2, ".") AndAlso IsOp(t, 3, "*") Then
                ' DELETE t.* FROM (a INNER JOIN b ...) WHERE ...
                Dim tb = Emit(t(1))
                r.Add("DELETE FROM " & tb & " WHERE rowid IN (SELECT " & tb & ".rowid " & Join(t, 4, t.Count) & ")")
                Return r
            ElseIf IsKw(t, 0, "UPDATE") AndAlso IsOp(t, 1, "(") Then
                r.Add(UpdateJoin(t))
                Return r
            ElseIf IsKw(t, 0, "SELECT") Then
                Dim k = FindTop(t, 1, t.Count, "INTO"), f = FindTop(t, 1, t.Count, "FROM")
                If k > 0 AndAlso (f < 0 OrElse k < f) Then Return SelectInto(cn, t, k)
            ElseIf IsKw(t, 0, "INSERT") AndAlso IsKw(t, 3, "SELECT") Then
                r.Add(InsertByName(cn, t, marks))
                Return r
            ElseIf IsKw(t, 0, "ALTER") AndAlso IsKw(t, 3, "ALTER") Then
                Return r ' ALTER COLUMN: SQLite columns take any type already.
            ElseIf IsKw(t, 0, "ALTER") OrElse IsKw(t, 0, "CREATE") Then
                NoCase(t)
            End If
            r.Add(Join(t, 0, t.Count))
            Return r
        End Function

        Private Shared Function Tokenize(sql As String, ByRef marks As Integer) As List(Of JetToken)
            Dim r As New List(Of JetToken)()
            Dim i = 0, n = sql.Length
            marks = 0
            While i < n
                Dim c = sql(i)
                Dim j = i + 1
                If Char.IsWhiteSpace(c) Then
                    i = j
                    Continue While
                End If
                If c = "'"c OrElse c = """"c Then
                    ' Jet takes '...' and "..." as text; both become '...'.
                    Dim sb As New StringBuilder("'")
                    While j < n
                        If sql(j) = c Then
                            If j + 1 < n AndAlso sql(j + 1) = c Then
                                sb.Append(If(c = "'"c, "''", """"))
                                j += 2
                                Continue While
                            End If
                            Exit While
                        End If
                        sb.Append(If(sql(j) = "'"c, "''", sql(j).ToString()))
                        j += 1
                    End While
                    r.Add(New JetToken("s"c, sb.Append("'"c).ToString()))
                    j += 1
                ElseIf c = "["c Then
                    j = sql.IndexOf("]"c, i)
                    If j < 0 Then j = n
                    r.Add(New JetToken("b"c, sql.Substring(i + 1, j - i - 1)))
                    j += 1
                ElseIf c = "#"c AndAlso sql.IndexOf("#"c, j) > 0 Then
                    j = sql.IndexOf("#"c, j)
                    r.Add(New JetToken("d"c, sql.Substring(i + 1, j - i - 1)))
                    j += 1
                ElseIf c = "?"c Then
                    r.Add(New JetToken("p"c, "@p" & marks))
                    marks += 1
                ElseIf Char.IsDigit(c) Then
                    While j < n AndAlso Char.IsDigit(sql(j))
                        j += 1
                    End While
                    If j < n AndAlso (Char.IsLetter(sql(j)) OrElse sql(j) = "_"c) Then
                        ' A name that begins with a digit, such as 00n.
                        While j < n AndAlso IsWordChar(sql(j))
                            j += 1
                        End While
                        r.Add(New JetToken("i"c, sql.Substring(i, j - i)))
                    Else
                        If j + 1 < n AndAlso sql(j) = "."c AndAlso Char.IsDigit(sql(j + 1)) Then
                            j += 1
                            While j < n AndAlso Char.IsDigit(sql(j))
                                j += 1
                            End While
                        End If
                        r.Add(New JetToken("n"c, sql.Substring(i, j - i)))
                    End If
                ElseIf IsWordChar(c) OrElse c = "@"c Then
                    While j < n AndAlso (IsWordChar(sql(j)) OrElse sql(j) = "@"c)
                        j += 1
                    End While
                    r.Add(New JetToken("w"c, sql.Substring(i, j - i)))
                Else
                    If j < n AndAlso Array.IndexOf({"<>", "<=", ">=", "!=", "==", "||"}, sql.Substring(i, 2)) >= 0 Then j += 1
                    r.Add(New JetToken("o"c, sql.Substring(i, j - i)))
                End If
                i = j
            End While
            Return r
        End Function

        Private Shared Function IsWordChar(c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c
        End Function

        ' Brackets: [path].t names a table of another file, [00.id] a table's column, [x] a name.
        ' A number where a table is named (INSERT INTO 00, FROM 00 ...) is the table's name.
        Private Shared Sub Normalize(cn As OleDbConnection, t As List(Of JetToken))
            For i = t.Count - 1 To 0 Step -1
                Dim x = t(i)
                If x.Kind = "b"c Then
                    If IsOp(t, i + 1, ".") AndAlso x.Text.IndexOfAny({"\"c, "/"c, ":"c, "."c}) >= 0 Then
                        t(i) = New JetToken("w"c, cn.AttachAlias(x.Text))
                    ElseIf x.Text.Contains(".") Then
                        Dim p = x.Text.IndexOf("."c)
                        t(i) = New JetToken("i"c, x.Text.Substring(0, p))
                        t.Insert(i + 1, New JetToken("o"c, "."))
                        t.Insert(i + 2, New JetToken("i"c, x.Text.Substring(p + 1)))
                    Else
                        x.Kind = "i"c
                    End If
                ElseIf x.Kind = "n"c Then
                    Dim k = i - 1
                    While IsOp(t, k, "(")
                        k -= 1
                    End While
                    If IsOp(t, i + 1, ".") OrElse (k >= 0 AndAlso t(k).Kind = "w"c AndAlso
                        Array.IndexOf({"FROM", "JOIN", "INTO", "UPDATE", "TABLE"}, t(k).Text.ToUpperInvariant()) >= 0) Then x.Kind = "i"c
                End If
            Next
        End Sub

        ' UPDATE (a LEFT JOIN b ON c) SET a.x=b.y WHERE w: each value that reads b becomes a subquery on b,
        ' so rows without a match get Null; the rows updated are those of the join that pass w.
        Private Shared Function UpdateJoin(t As List(Of JetToken)) As String
            Dim close = MatchParen(t, 1)
            Dim a = Emit(t(2))
            Dim j = FindTop(t, 2, close, "JOIN")
            Dim b = t(j + 1)
            Dim cond = Join(t, FindTop(t, j, close, "ON") + 1, close)
            Dim w = FindTop(t, close + 2, t.Count, "WHERE")
            Dim e = If(w < 0, t.Count, w)
            Dim sets As New List(Of String)()
            Dim s = close + 2
            While s < e
                Dim comma = FindTop(t, s, e, ",")
                Dim itemEnd = If(comma < 0, e, comma)
                Dim eq = s
                While Not IsOp(t, eq, "=")
                    eq += 1
                End While
                Dim expr = Join(t, eq + 1, itemEnd)
                Dim readsB = False
                For k = eq + 1 To itemEnd - 1
                    If String.Equals(t(k).Text, b.Text, StringComparison.OrdinalIgnoreCase) AndAlso IsOp(t, k + 1, ".") Then readsB = True
                Next
                sets.Add(Emit(t(eq - 1)) & " = " & If(readsB, "(SELECT " & expr & " FROM " & Emit(b) & " WHERE " & cond & ")", expr))
                s = itemEnd + 1
            End While
            Return "UPDATE " & a & " SET " & String.Join(", ", sets) & " WHERE " & a & ".rowid IN (SELECT " & a & ".rowid FROM " &
                   Join(t, 2, close) & If(w < 0, "", " " & Join(t, w, t.Count)) & ")"
        End Function

        ' SELECT ... INTO new FROM ...: SELECT * of one table copies that table's definition, else CREATE TABLE AS.
        Private Shared Function SelectInto(cn As OleDbConnection, t As List(Of JetToken), k As Integer) As List(Of String)
            Dim name = Emit(t(k + 1))
            t.RemoveRange(k, 2)
            Dim f = FindTop(t, 1, t.Count, "FROM")
            Dim src = Join(t, f + 1, t.Count)
            If f = 2 AndAlso IsOp(t, 1, "*") AndAlso (t.Count = f + 2 OrElse (t.Count = f + 4 AndAlso IsOp(t, f + 2, "."))) Then
                Dim db = If(t.Count = f + 2, "main", Emit(t(f + 1)))
                Dim rows = cn.Query("SELECT sql FROM " & db & ".sqlite_master WHERE type='table' AND name=@p0 COLLATE NOCASE", t(t.Count - 1).Text)
                If rows.Count = 1 Then
                    Dim ddl = Convert.ToString(rows(0)(0))
                    Return New List(Of String) From {"CREATE TABLE " & name & " " & ddl.Substring(ddl.IndexOf("("c)), "INSERT INTO " & name & " SELECT * FROM " & src}
                End If
            End If
            Return New List(Of String) From {"CREATE TABLE " & name & " AS " & Join(t, 0, t.Count)}
        End Function

        ' INSERT INTO t SELECT ... with no column list: the columns are matched by name.
        Private Shared Function InsertByName(cn As OleDbConnection, t As List(Of JetToken), marks As Integer) As String
            Dim target = Emit(t(2))
            Dim sel = Join(t, 3, t.Count)
            Dim targetCols As New List(Of String)()
            For Each c In cn.Query("PRAGMA table_info(" & target & ")")
                targetCols.Add(Convert.ToString(c(1)))
            Next
            Dim nulls(marks - 1) As Object
            Dim cols As New List(Of String)()
            Using c = cn.NewSqlite("SELECT * FROM (" & sel & ") LIMIT 0", nulls), r = c.ExecuteReader()
                For i = 0 To r.FieldCount - 1
                    Dim nm = r.GetName(i)
                    Dim q = """" & nm.Replace("""", """""") & """"
                    If targetCols.Exists(Function(x) String.Equals(x, nm, StringComparison.OrdinalIgnoreCase)) AndAlso
                       Not cols.Exists(Function(x) String.Equals(x, q, StringComparison.OrdinalIgnoreCase)) Then cols.Add(q)
                Next
            End Using
            If cols.Count = 0 Then Return Join(t, 0, t.Count)
            Dim list = String.Join(", ", cols)
            Return "INSERT INTO " & target & " (" & list & ") SELECT " & list & " FROM (" & sel & ")"
        End Function

        ' Text columns made by CREATE TABLE / ADD COLUMN compare without case, as Jet's do.
        Private Shared Sub NoCase(t As List(Of JetToken))
            For i = t.Count - 1 To 2 Step -1
                If t(i).Kind = "w"c AndAlso OleDbDataReader.JetType(t(i).Text) Is GetType(String) AndAlso
                   (IsOp(t, i - 2, "(") OrElse IsOp(t, i - 2, ",") OrElse IsKw(t, i - 2, "COLUMN") OrElse IsKw(t, i - 2, "ADD")) Then
                    Dim e = If(IsOp(t, i + 1, "("), MatchParen(t, i + 1) + 1, i + 1)
                    If Not IsKw(t, e, "COLLATE") Then t.Insert(e, New JetToken("w"c, "COLLATE NOCASE"))
                End If
            Next
        End Sub

        Private Shared Function Emit(x As JetToken) As String
            Select Case x.Kind
                Case "i"c, "b"c : Return """" & x.Text.Replace("""", """""") & """"
                Case "d"c : Return "'" & DateText(x.Text) & "'"
                Case "w"c : If String.Equals(x.Text, "@@IDENTITY", StringComparison.OrdinalIgnoreCase) Then Return "last_insert_rowid()"
            End Select
            Return x.Text
        End Function

        ' #date# as text SQLite stores and the reader reads back as a date.
        Private Shared Function DateText(s As String) As String
            Dim d As DateTime
            ' Jet reads a #...# literal as month/day/year whatever the locale, while this stub
            ' tries the current culture first, so under a day-first culture a literal whose day
            ' and month are both 12 or less comes out with day and month swapped.
            If DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) OrElse
               DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Return s.Replace("'", "''")
        End Function

        Private Shared Function Join(t As List(Of JetToken), from As Integer, [to] As Integer) As String
            Dim sb As New StringBuilder()
            For i = from To [to] - 1
                If sb.Length > 0 Then sb.Append(" "c)
                sb.Append(Emit(t(i)))
            Next
            Return sb.ToString()
        End Function

        Private Shared Function IsKw(t As List(Of JetToken), i As Integer, word As String) As Boolean
            Return i >= 0 AndAlso i < t.Count AndAlso t(i).Kind = "w"c AndAlso String.Equals(t(i).Text, word, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function IsOp(t As List(Of JetToken), i As Integer, op As String) As Boolean
            Return i >= 0 AndAlso i < t.Count AndAlso t(i).Kind = "o"c AndAlso t(i).Text = op
        End Function

        Private Shared Function MatchParen(t As List(Of JetToken), i As Integer) As Integer
            Dim depth = 0
            For k = i To t.Count - 1
                If IsOp(t, k, "(") Then depth += 1
                If IsOp(t, k, ")") Then depth -= 1
                If depth = 0 Then Return k
            Next
            Return t.Count
        End Function

        ' The first word (or ",") at the outer level of parentheses in [start, stop).
        Private Shared Function FindTop(t As List(Of JetToken), start As Integer, [stop] As Integer, word As String) As Integer
            Dim depth = 0
            For k = start To [stop] - 1
                If IsOp(t, k, "(") Then depth += 1
                If IsOp(t, k, ")") Then depth -= 1
                If depth = 0 AndAlso (IsKw(t, k, word) OrElse IsOp(t, k, word)) Then Return k
            Next
            Return -1
        End Function
    End Class

End Namespace
