Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' Export (Operation 0) and import (Operation 1) of the names held in the program buffer myBuf,
''' to and from a text file in myDir. Every object family of the panel with a name area in the
''' program (pnl_obj rows with sb&lt;&gt;0 and a text type, tbl&lt;&gt;6) gives one line per index
''' 1..maxi: "obj TAB index TAB name". The import writes each name back into myBuf; the program
''' file changes when fPrg saves it. fPrg uses the default instance and sets the fields before each
''' ShowDialog.
''' </summary>
Public Class fPrgTxt
    Public Operation As Integer = 0
    Public myDir As String = ""
    Public myBuf As List(Of Byte)

    Private Structure tObjTxt
        Dim obj As String
        Dim maxi As Integer
        Dim tbl As Integer
        Dim nb As Integer
        Dim sb As Long
        Dim offset As Integer
    End Structure

    Private Sub fPrgTxt_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)
        SetFormLayout(Me, fMain, myCfgDrawing, 0)
    End Sub

    Private Sub fPrgTxt_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The default instance is shown again for each operation, so it is set up on every show.
        If Not Visible Then Exit Sub
        Text = GetTXT(If(Operation = 0, 1977, 1976), cnMain)
        txtFile.Text = Path.Combine(myDir, "testi.txt")
        lblRes.Text = ""
    End Sub

    Private Function GetObjRows() As List(Of tObjTxt)
        Dim rows As New List(Of tObjTxt)
        Dim o As tObjTxt
        Dim cm As New OleDbCommand("SELECT * FROM pnl_obj WHERE pnl=? AND sb<>0 AND tbl<>6 ORDER BY obj", cnMain)
        cm.Parameters.AddWithValue("?", CInt(myBuf(0)))
        Dim dr As OleDbDataReader = cm.ExecuteReader
        While dr.Read()
            o.obj = dr("obj").ToString
            o.maxi = CInt(Val(dr("maxi").ToString))
            o.tbl = CInt(Val(dr("tbl").ToString))
            o.nb = CInt(Val(dr("nb").ToString))
            o.sb = CLng(Val(dr("sb").ToString))
            o.offset = CInt(Val(dr("offset").ToString))
            rows.Add(o)
        End While
        dr.Close()
        cm.Dispose()
        Return rows
    End Function

    Private Function ExportTxt(sFile As String) As Integer
        Dim lines As New List(Of String)
        For Each o As tObjTxt In GetObjRows()
            For ix As Integer = 1 To o.maxi
                lines.Add(o.obj & vbTab & ix.ToString & vbTab & Prg_GetObjTxt(ix, o.tbl, o.nb, o.sb, o.offset, myBuf))
            Next
        Next
        File.WriteAllLines(sFile, lines)
        Return lines.Count
    End Function

    Private Function ImportTxt(sFile As String) As Integer
        Dim n As Integer = 0
        Dim rows As List(Of tObjTxt) = GetObjRows()
        For Each line As String In File.ReadAllLines(sFile)
            Dim a() As String = line.Split(vbTab(0))
            If a.Length < 3 Then Continue For
            Dim ix As Integer = CInt(Val(a(1)))
            For Each o As tObjTxt In rows
                ' Lines of another family, or indexes this panel does not have, are skipped.
                If o.obj <> a(0) OrElse ix < 1 OrElse ix > o.maxi Then Continue For
                If Prg_SetObjTxt(a(2), ix, o.tbl, o.nb, o.sb, o.offset, myBuf) Then n += 1
                Exit For
            Next
        Next
        Return n
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If myBuf Is Nothing OrElse myBuf.Count = 0 Then Exit Sub
        Try
            If Operation = 0 Then
                ExportTxt(txtFile.Text)
            Else
                If Not File.Exists(txtFile.Text) Then Exit Sub
                ImportTxt(txtFile.Text)
            End If
        Catch ex As Exception
            lblRes.Text = ex.Message
            Exit Sub
        End Try
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim fd As FileDialog = If(Operation = 0, CType(SFD, FileDialog), OFD)
        fd.InitialDirectory = myDir
        fd.FileName = Path.GetFileName(txtFile.Text)
        If fd.ShowDialog = Windows.Forms.DialogResult.OK Then txtFile.Text = fd.FileName
    End Sub
End Class
