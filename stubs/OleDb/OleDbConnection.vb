' Stand-in for System.Data.OleDb over SQLite: the .mdb/.rec/.mw files are SQLite files, opened with
' Microsoft.Data.Sqlite; Jet's connection string is read for its Data Source.
Option Strict On
Option Explicit On
Option Infer On
Option Compare Binary

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.IO
Imports Microsoft.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public NotInheritable Class OleDbConnection
        Inherits DbConnection

        Private Shared ReadOnly InitLock As New Object()
        Private Shared _initDone As Boolean
        Private _cs As String = ""
        Private _sq As SqliteConnection
        Private ReadOnly _attached As New Dictionary(Of String, String)(StringComparer.Ordinal)

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            _cs = If(connectionString, "")
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return _cs
            End Get
            Set(value As String)
                _cs = If(value, "")
            End Set
        End Property

        ''' <summary>The Data Source of the connection string: the database file.</summary>
        Public Overrides ReadOnly Property DataSource As String
            Get
                Dim b As New DbConnectionStringBuilder() With {.ConnectionString = _cs}
                Dim v As Object = Nothing
                If Not b.TryGetValue("Data Source", v) Then Return ""
                Return LocalPath(Convert.ToString(v).Trim())
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                ' When the connection is closed this gives an empty string, whereas the real class
                ' throws InvalidOperationException.
                Return If(_sq Is Nothing, "", _sq.ServerVersion)
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return If(_sq Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public Overrides Sub Open()
            If _sq IsNot Nothing Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            Dim p = DataSource
            ' A missing file raises FileNotFoundException here, while the real provider reports it
            ' as an OleDbException.
            If p = "" OrElse Not File.Exists(p) Then Throw New FileNotFoundException("Could not find file '" & p & "'.", p)
            SyncLock InitLock
                If Not _initDone Then SQLitePCL.Batteries_V2.Init()
                _initDone = True
            End SyncLock
            ' Only Data Source is read from the connection string, and Provider and every other
            ' key are ignored, whereas the real class throws when no Provider is given.
            Dim b As New SqliteConnectionStringBuilder() With {.DataSource = p, .Mode = SqliteOpenMode.ReadWrite, .Pooling = False}
            Dim c As New SqliteConnection(b.ToString())
            c.Open()
            _sq = c
            ' Several programs share the files: wait for another one's write instead of failing.
            Using cmd = NewSqlite("PRAGMA busy_timeout=30000", Nothing)
                cmd.ExecuteNonQuery()
            End Using
            OnStateChange(New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
        End Sub

        Public Overrides Sub Close()
            If _sq Is Nothing Then Return
            _sq.Dispose()
            _sq = Nothing
            _attached.Clear()
            OnStateChange(New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException()
        End Sub

        ''' <summary>
        ''' Transactions are not supported in this stub, so BeginTransaction always throws, while
        ''' the real class starts a transaction on the provider.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Throw New NotSupportedException()
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        ''' <summary>Jet's schema rowsets Tables and Columns; restrictions are {catalog, schema, table, type or column}.</summary>
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            Dim r(3) As String
            If restrictions IsNot Nothing Then
                For k = 0 To Math.Min(3, restrictions.Length - 1)
                    If restrictions(k) IsNot Nothing AndAlso restrictions(k) IsNot DBNull.Value Then r(k) = Convert.ToString(restrictions(k))
                Next
            End If
            Dim tables = Query("SELECT name, CASE WHEN type='view' THEN 'VIEW' WHEN name LIKE 'sqlite\_%' ESCAPE '\' THEN 'SYSTEM TABLE' ELSE 'TABLE' END AS t " &
                               "FROM sqlite_master WHERE type IN ('table','view') ORDER BY t, name COLLATE NOCASE")
            Dim dt As New DataTable()
            If schema = OleDbSchemaGuid.Tables Then
                dt.TableName = "Tables"
                AddColumns(dt, GetType(String), "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE")
                AddColumns(dt, GetType(Guid), "TABLE_GUID")
                AddColumns(dt, GetType(String), "DESCRIPTION")
                AddColumns(dt, GetType(Long), "TABLE_PROPID")
                AddColumns(dt, GetType(DateTime), "DATE_CREATED", "DATE_MODIFIED")
                For Each t In tables
                    If Matches(r(2), t(0)) AndAlso Matches(r(3), t(1)) Then dt.Rows.Add(DBNull.Value, DBNull.Value, t(0), t(1))
                Next
            ElseIf schema = OleDbSchemaGuid.Columns Then
                dt.TableName = "Columns"
                AddColumns(dt, GetType(String), "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME")
                AddColumns(dt, GetType(Guid), "COLUMN_GUID")
                AddColumns(dt, GetType(Long), "COLUMN_PROPID", "ORDINAL_POSITION")
                AddColumns(dt, GetType(Boolean), "COLUMN_HASDEFAULT")
                AddColumns(dt, GetType(String), "COLUMN_DEFAULT")
                AddColumns(dt, GetType(Long), "COLUMN_FLAGS")
                AddColumns(dt, GetType(Boolean), "IS_NULLABLE")
                AddColumns(dt, GetType(Integer), "DATA_TYPE")
                AddColumns(dt, GetType(String), "TYPE_NAME")
                For Each t In tables
                    If Not Matches(r(2), t(0)) Then Continue For
                    ' table_info: cid, name, type, notnull, dflt_value, pk
                    For Each c In Query("PRAGMA table_info(""" & Convert.ToString(t(0)).Replace("""", """""") & """)")
                        If Not Matches(r(3), c(1)) Then Continue For
                        dt.Rows.Add(DBNull.Value, DBNull.Value, t(0), c(1), DBNull.Value, DBNull.Value, Convert.ToInt64(c(0)) + 1,
                                    c(4) IsNot DBNull.Value, c(4), 0L, Convert.ToInt64(c(3)) = 0 AndAlso Convert.ToInt64(c(5)) = 0,
                                    OleDbDataReader.TypeNumber(OleDbDataReader.JetType(Convert.ToString(c(2)))), c(2))
                    Next
                Next
            Else
                ' Only these two schema rowsets exist here, while the real class supports many
                ' others, such as Indexes and Procedures.
                Throw New ArgumentException("Only OleDbSchemaGuid.Tables and OleDbSchemaGuid.Columns are supported.", NameOf(schema))
            End If
            Return dt
        End Function

        Private Shared Sub AddColumns(dt As DataTable, type As Type, ParamArray names As String())
            For Each n In names
                dt.Columns.Add(n, type)
            Next
        End Sub

        Private Shared Function Matches(restriction As String, value As Object) As Boolean
            Return restriction Is Nothing OrElse String.Equals(restriction, Convert.ToString(value), StringComparison.OrdinalIgnoreCase)
        End Function

        ' Jet paths may hold backslashes.
        Private Shared Function LocalPath(p As String) As String
            If Path.DirectorySeparatorChar = "/"c Then Return p.Replace("\"c, "/"c)
            Return p
        End Function

        Friend ReadOnly Property Handle As SQLitePCL.sqlite3
            Get
                Return _sq.Handle
            End Get
        End Property

        ''' <summary>A SQLite command whose parameters @p0, @p1... take the values in order.</summary>
        Friend Function NewSqlite(sql As String, values As IList(Of Object)) As SqliteCommand
            If _sq Is Nothing Then Throw New InvalidOperationException("The connection is closed.")
            Dim c = _sq.CreateCommand()
            c.CommandText = sql
            If values IsNot Nothing Then
                For k = 0 To values.Count - 1
                    c.Parameters.AddWithValue("@p" & k, ToSqlite(values(k)))
                Next
            End If
            Return c
        End Function

        Friend Function Query(sql As String, ParamArray values As Object()) As List(Of Object())
            Dim rows As New List(Of Object())
            Using c = NewSqlite(sql, values), rd = c.ExecuteReader()
                While rd.Read()
                    Dim a(rd.FieldCount - 1) As Object
                    rd.GetValues(a)
                    rows.Add(a)
                End While
            End Using
            Return rows
        End Function

        ''' <summary>The schema name under which the external database file of a [path].table is attached.</summary>
        Friend Function AttachAlias(file As String) As String
            Dim p = Path.GetFullPath(LocalPath(file))
            Dim a As String = Nothing
            If _attached.TryGetValue(p, a) Then Return a
            If Not IO.File.Exists(p) Then Throw New FileNotFoundException("Could not find file '" & p & "'.", p)
            a = "jet" & _attached.Count
            Using c = NewSqlite("ATTACH DATABASE @p0 AS " & a, New Object() {p})
                c.ExecuteNonQuery()
            End Using
            _attached(p) = a
            Return a
        End Function

        ' Jet's parameter values as SQLite takes them: enums as numbers, True as -1.
        Private Shared Function ToSqlite(v As Object) As Object
            If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
            If TypeOf v Is [Enum] Then Return Convert.ToInt64(v)
            If TypeOf v Is Boolean Then Return If(DirectCast(v, Boolean), -1L, 0L)
            If TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return Convert.ToDouble(v)
            If TypeOf v Is Char Then Return v.ToString()
            Return v
        End Function
    End Class

End Namespace
