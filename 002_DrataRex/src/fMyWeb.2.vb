' Keeps a tree of rows in the struct table, where idp points to the parent row and ord orders
' siblings. DB_New adds a child and DB_Del removes a node after its whole subtree. DB_Copy
' duplicates a subtree under another parent, and DB_Update writes caller-built assignments to one
' row. Every method runs on an open connection supplied by the caller.
Imports System.Net.Mail

Partial Public Class fMyWeb
    Inherits System.Windows.Forms.Form

    Private Function DB_New(ByVal idP As Long, ByVal cn As OleDb.OleDbConnection, Optional ByVal txt As String = "") As Long
        Dim id As Long
        Dim ord As Integer
        id = mOledb.GetFreeID(1, "struct", cn)
        ' An empty txt becomes a default label, e.g. id 7 gives "Item 7".
        If txt.Length = 0 Then txt = "Item " & id.ToString
        ' ord is computed only among rows with this idP, so each branch orders its children
        ' independently.
        ord = mOledb.GetNextField("ord", "struct WHERE idp=" & idP.ToString, cn)
        Dim cmd As New OleDb.OleDbCommand("INSERT INTO struct (id, idp, txt, ord) VALUES (" & id.ToString & ", " & _
                                         idP.ToString & ", ?, " & ord.ToString & ")", cn)
        cmd.Parameters.AddWithValue("@txt", txt)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Return id
    End Function
    Private Sub DB_Del(ByVal id As Long, ByVal cn As OleDb.OleDbConnection)
        Dim T As ArrayList
        Dim cmd As New OleDb.OleDbCommand("SELECT id FROM struct WHERE idp=" & id.ToString, cn)
        ' Child ids are collected and the reader closed before recursing, so nested calls can run
        ' their own commands on the same connection; children go before the parent.
        Dim rdr As OleDb.OleDbDataReader = cmd.ExecuteReader()
        If rdr.HasRows Then
            T = New ArrayList
            Do While rdr.Read
                T.Add(rdr("id"))
            Loop
        End If
        rdr.Close()
        cmd.Dispose()
        If Not IsNothing(T) Then
            For i As Integer = 0 To T.Count - 1
                DB_Del(CLng(T(i)), cn)
            Next
        End If
        cmd = New OleDb.OleDbCommand("DELETE * FROM struct WHERE id=" & id.ToString, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub
    Private Function DB_Copy(ByVal id As Long, ByVal idP As Long, ByVal cn As OleDb.OleDbConnection) As Long
        'id = nodo da Copiare
        'idP = nodo a cui attaccare la Copia
        Dim o As String = ""
        ' Only column names are read, building a list of every column except id, idp and ord.
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM struct", cn)
        Dim rdr As OleDb.OleDbDataReader = cmd.ExecuteReader()
        For i As Integer = 0 To rdr.FieldCount - 1
            Select Case rdr.GetName(i)
                Case "id", "idp", "ord" : Continue For
            End Select
            o &= ", " & rdr.GetName(i)
        Next
        rdr.Close()
        cmd.Dispose()

        'Prendiamo un nuovo id
        Dim newId As Long = mOledb.GetFreeID(1, "struct", cn)

        'Prendiamo l'ultimo ord
        Dim ord As Integer = mOledb.GetNextField("ord", "struct WHERE idp=" & idP.ToString, cn)

        ' The source row's other columns are copied while the new id, parent and ord are written
        ' as constants.
        Dim q As String = "INSERT INTO struct (id, idp, ord" & o & ") SELECT " & _
                                newId.ToString & ", " & idP.ToString & ", " & ord.ToString & o & _
                                " FROM struct WHERE id=" & id.ToString
        cmd = New OleDb.OleDbCommand(q, cn)
        cmd.ExecuteNonQuery()

        '##############Lo facciamo ricorsivo
        Dim T As ArrayList
        ' Children are found through the original id and each is copied under newId, so the copy
        ' keeps the same shape.
        q = "SELECT id FROM struct WHERE idp=" & id.ToString
        cmd.CommandText = q
        rdr = cmd.ExecuteReader()
        If rdr.HasRows Then
            T = New ArrayList
            Do While rdr.Read
                T.Add(rdr("id"))
            Loop
        End If
        rdr.Close()
        cmd.Dispose()
        ' T stays Nothing for a leaf, which ends the recursion.
        If IsNothing(T) Then Return newId
        For i As Integer = 0 To T.Count - 1
            DB_Copy(CLng(T(i)), newId, cn)
        Next
        Return newId
        '##############
    End Function
    Public Sub DB_Update(ByVal id As Long, ByVal sFld As ArrayList, ByVal cn As OleDb.OleDbConnection)
        If IsNothing(sFld) Then Exit Sub
        Dim p As String = ""
        For i As Integer = 0 To sFld.Count - 1
            p = p + sFld(i) + ", "
        Next
        If p.Length = 0 Then Exit Sub
        ' Drops the trailing ", ".
        p = Strings.Left(p, p.Length - 2)
        Dim cmd As New OleDb.OleDbCommand("", cn)
        ' When the first assignment targets ho, matching rows are reset first; e.g. {"ho=1"} with
        ' id 5 runs "SET ho=0 WHERE ho=1" then "SET ho=1 WHERE id=5".
        If p.StartsWith("ho") Then
            cmd.CommandText = "UPDATE struct SET ho=0 WHERE " & p
            cmd.ExecuteNonQuery()
        End If
        cmd.CommandText = "UPDATE struct SET " & p & " WHERE id=" & id.ToString
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    Private WithEvents wb As New WebBrowser
End Class
