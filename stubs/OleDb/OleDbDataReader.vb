' Stand-in for System.Data.OleDb over SQLite: a reader holding the whole result, read at execution, so
' that readers left open hold no lock and other commands can run meanwhile. Column names and value types
' are those Jet gives.
Option Strict On
Option Explicit On
Option Infer On
Option Compare Binary

Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports Microsoft.Data.Sqlite
Imports SQLitePCL

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly _cn As OleDbConnection
        Private ReadOnly _closeConnection As Boolean
        Private ReadOnly _rows As New List(Of Object())()
        Private ReadOnly _names, _decl, _db, _tbl, _col As String()
        Private ReadOnly _types As Type()
        Private ReadOnly _affected As Integer = -1
        Private _pos As Integer = -1
        Private _closed As Boolean

        Friend Sub New(cn As OleDbConnection, r As SqliteDataReader, behavior As CommandBehavior)
            _cn = cn
            _closeConnection = (behavior And CommandBehavior.CloseConnection) <> 0
            Dim n = If(r Is Nothing, 0, r.FieldCount)
            ReDim _names(n - 1), _decl(n - 1), _db(n - 1), _tbl(n - 1), _col(n - 1), _types(n - 1)
            If r Is Nothing Then Return
            Dim h = r.Handle
            For i = 0 To n - 1
                _names(i) = r.GetName(i)
                _decl(i) = raw.sqlite3_column_decltype(h, i).utf8_to_string()
                _db(i) = raw.sqlite3_column_database_name(h, i).utf8_to_string()
                _tbl(i) = raw.sqlite3_column_table_name(h, i).utf8_to_string()
                _col(i) = raw.sqlite3_column_origin_name(h, i).utf8_to_string()
                _types(i) = JetType(_decl(i))
            Next
            If (behavior And CommandBehavior.SchemaOnly) = 0 Then
                While r.Read()
                    Dim a(n - 1) As Object
                    r.GetValues(a)
                    _rows.Add(a)
                    If (behavior And CommandBehavior.SingleRow) <> 0 Then Exit While
                End While
            End If
            _affected = r.RecordsAffected
            Dim original = DirectCast(_names.Clone(), String())
            For i = 0 To n - 1
                If _types(i) Is Nothing Then _types(i) = Infer(i)
                For Each a In _rows
                    a(i) = Coerce(a(i), _types(i))
                Next
                ' Jet names both columns of a same-named pair "table.column".
                Dim name = original(i)
                If _tbl(i) IsNot Nothing AndAlso String.Equals(name, _col(i), StringComparison.OrdinalIgnoreCase) AndAlso
                   Array.FindAll(original, Function(s) String.Equals(s, name, StringComparison.OrdinalIgnoreCase)).Length > 1 Then
                    _names(i) = _tbl(i) & "." & original(i)
                End If
            Next
        End Sub

        ''' <summary>The .NET type Jet gives for a declared column type; Nothing for an expression.</summary>
        Friend Shared Function JetType(decl As String) As Type
            If String.IsNullOrEmpty(decl) Then Return Nothing
            Dim d = decl.Trim().ToUpperInvariant()
            Dim p = d.IndexOfAny({"("c, " "c})
            If p > 0 Then d = d.Substring(0, p)
            Select Case d
                Case "INTEGER", "INT", "LONG", "COUNTER", "AUTOINCREMENT", "MEDIUMINT" : Return GetType(Integer)
                Case "SMALLINT", "SHORT" : Return GetType(Short)
                Case "BYTE", "TINYINT" : Return GetType(Byte)
                Case "BIGINT" : Return GetType(Long)
                Case "TEXT", "VARCHAR", "CHAR", "NVARCHAR", "NCHAR", "MEMO", "LONGTEXT", "NTEXT", "CHARACTER", "STRING" : Return GetType(String)
                ' Currency, decimal and numeric columns come back as Double here, where the public
                ' provider over Jet gives Decimal for currency and decimal columns.
                Case "DOUBLE", "REAL", "FLOAT", "SINGLE", "NUMERIC", "DECIMAL", "CURRENCY", "MONEY" : Return GetType(Double)
                Case "DATETIME", "DATE", "TIME", "TIMESTAMP" : Return GetType(DateTime)
                Case "BIT", "YESNO", "BOOLEAN", "LOGICAL" : Return GetType(Boolean)
                Case "BLOB", "BINARY", "VARBINARY", "LONGBINARY", "IMAGE", "OLEOBJECT" : Return GetType(Byte())
            End Select
            Return Nothing
        End Function

        ''' <summary>The OLE DB type number of a .NET type, for DATA_TYPE.</summary>
        Friend Shared Function TypeNumber(t As Type) As Integer
            If t Is GetType(Short) Then Return 2
            If t Is GetType(Integer) Then Return 3
            If t Is GetType(Double) Then Return 5
            If t Is GetType(DateTime) Then Return 7
            If t Is GetType(Boolean) Then Return 11
            If t Is GetType(Byte) Then Return 17
            If t Is GetType(Long) Then Return 20
            If t Is GetType(Byte()) Then Return 128
            Return 130
        End Function

        ' An expression's type from its values: integers as Int32 where they fit.
        Private Function Infer(i As Integer) As Type
            Dim t As Type = Nothing
            For Each a In _rows
                Dim v = a(i)
                If TypeOf v Is Long Then
                    Dim l = DirectCast(v, Long)
                    If t Is Nothing OrElse t Is GetType(Integer) Then t = If(l >= Integer.MinValue AndAlso l <= Integer.MaxValue, GetType(Integer), GetType(Long))
                ElseIf TypeOf v Is Double Then
                    If t Is Nothing OrElse t Is GetType(Integer) OrElse t Is GetType(Long) Then t = GetType(Double)
                ElseIf v IsNot DBNull.Value Then
                    Return v.GetType()
                End If
            Next
            Return If(t, GetType(Integer))
        End Function

        Private Shared Function Coerce(v As Object, t As Type) As Object
            If v Is DBNull.Value OrElse v.GetType() Is t Then Return v
            Try
                If t Is GetType(DateTime) Then
                    Dim s = TryCast(v, String)
                    If s Is Nothing Then Return DateTime.FromOADate(Convert.ToDouble(v, CultureInfo.InvariantCulture))
                    Dim d As DateTime
                    If DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then Return d
                    Return DateTime.Parse(s, CultureInfo.InvariantCulture)
                End If
                If t Is GetType(Boolean) AndAlso Not TypeOf v Is String Then Return Convert.ToDouble(v, CultureInfo.InvariantCulture) <> 0
                If t Is GetType(Byte()) Then Return Text.Encoding.UTF8.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture))
                Return Convert.ChangeType(v, t, CultureInfo.InvariantCulture)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is InvalidCastException
                ' A value that fails conversion is kept as SQLite returned it, so it can differ
                ' from GetFieldType, which the public reader's values match.
                Return v
            End Try
        End Function

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return _names.Length
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return _rows.Count > 0
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return _closed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return _affected
            End Get
        End Property

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function Read() As Boolean
            If _closed Then Throw New InvalidOperationException("Invalid attempt to call Read when reader is closed.")
            If _pos < _rows.Count Then _pos += 1
            Return _pos < _rows.Count
        End Function

        Public Overrides Function NextResult() As Boolean
            Return False
        End Function

        Public Overrides Sub Close()
            If _closed Then Return
            _closed = True
            If _closeConnection Then _cn.Close()
        End Sub

        Public Overrides Function GetName(ordinal As Integer) As String
            Return _names(ordinal)
        End Function

        Public Overrides Function GetOrdinal(name As String) As Integer
            Dim i = Array.IndexOf(_names, name)
            If i < 0 Then i = Array.FindIndex(_names, Function(s) String.Equals(s, name, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Throw New IndexOutOfRangeException(name)
            Return i
        End Function

        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Return _types(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            ' Gives the declared SQLite type text, such as VARCHAR(50), or the .NET type name for
            ' an expression, where the public reader gives OLE DB names such as DBTYPE_I4.
            Return If(_decl(ordinal), _types(ordinal).Name)
        End Function

        Public Overrides Function GetValue(ordinal As Integer) As Object
            If _closed OrElse _pos < 0 OrElse _pos >= _rows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
            Return _rows(_pos)(ordinal)
        End Function

        Public Overrides Function GetValues(values As Object()) As Integer
            Dim n = Math.Min(values.Length, FieldCount)
            For i = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return GetValue(ordinal) Is DBNull.Value
        End Function

        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return Convert.ToBoolean(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return Convert.ToChar(GetValue(ordinal))
        End Function

        Public Overrides Function GetDateTime(ordinal As Integer) As DateTime
            Return Convert.ToDateTime(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            ' Parses the value's text, where the public reader expects a stored Guid value.
            Return New Guid(Convert.ToString(GetValue(ordinal)))
        End Function

        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ordinal As Integer) As String
            Return Convert.ToString(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer As Byte(), bufferOffset As Integer, length As Integer) As Long
            Dim b = DirectCast(GetValue(ordinal), Byte())
            If buffer Is Nothing Then Return b.Length
            Dim n = CInt(Math.Max(0, Math.Min(length, b.Length - dataOffset)))
            Array.Copy(b, dataOffset, buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer As Char(), bufferOffset As Integer, length As Integer) As Long
            Dim s = GetString(ordinal)
            If buffer Is Nothing Then Return s.Length
            Dim n = CInt(Math.Max(0, Math.Min(length, s.Length - dataOffset)))
            s.CopyTo(CInt(dataOffset), buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        ''' <summary>Column metadata with the key information a command builder needs.</summary>
        Public Overrides Function GetSchemaTable() As DataTable
            Dim st As New DataTable("SchemaTable")
            For Each c In {"ColumnName", "BaseColumnName", "BaseTableName", "BaseSchemaName", "BaseCatalogName", "DataTypeName"}
                st.Columns.Add(c, GetType(String))
            Next
            For Each c In {"ColumnOrdinal", "ColumnSize", "ProviderType"}
                st.Columns.Add(c, GetType(Integer))
            Next
            ' NumericPrecision and NumericScale are never filled here and stay DBNull, unlike the
            ' public reader.
            st.Columns.Add("NumericPrecision", GetType(Short))
            st.Columns.Add("NumericScale", GetType(Short))
            st.Columns.Add("DataType", GetType(Type))
            For Each c In {"IsLong", "AllowDBNull", "IsReadOnly", "IsRowVersion", "IsUnique", "IsKey", "IsAutoIncrement", "IsAliased", "IsExpression"}
                st.Columns.Add(c, GetType(Boolean))
            Next
            For i = 0 To FieldCount - 1
                Dim notNull, pk, autoInc As Integer
                If _tbl(i) IsNot Nothing AndAlso _cn IsNot Nothing AndAlso _cn.State = ConnectionState.Open Then
                    Dim dataType As String = Nothing, collation As String = Nothing
                    raw.sqlite3_table_column_metadata(_cn.Handle, _db(i), _tbl(i), _col(i), dataType, collation, notNull, pk, autoInc)
                End If
                Dim row = st.NewRow()
                row("ColumnName") = _names(i)
                row("BaseColumnName") = If(_col(i), _names(i))
                row("BaseTableName") = _tbl(i)
                row("DataTypeName") = GetDataTypeName(i)
                row("ColumnOrdinal") = i
                ' ColumnSize is fixed at -1 and IsLong at False here; the public reader gives each
                ' column's size and marks memo and binary columns as long.
                row("ColumnSize") = -1
                row("ProviderType") = TypeNumber(_types(i))
                row("DataType") = _types(i)
                row("IsLong") = False
                row("AllowDBNull") = notNull = 0 AndAlso pk = 0
                row("IsReadOnly") = _col(i) Is Nothing
                row("IsRowVersion") = False
                row("IsUnique") = pk <> 0
                row("IsKey") = pk <> 0
                row("IsAutoIncrement") = autoInc <> 0
                row("IsAliased") = _col(i) IsNot Nothing AndAlso Not String.Equals(_col(i), _names(i), StringComparison.OrdinalIgnoreCase)
                row("IsExpression") = _col(i) Is Nothing
                st.Rows.Add(row)
            Next
            Return st
        End Function
    End Class

End Namespace
