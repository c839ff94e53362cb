' Partial form code that manages a list view of attachment files in the folder myDir and their
' links to a record. Set_Trash shows either the trash or the delete controls, depending on the
' configured trash value. LSW_SaveATT and LSW_LoadATT keep a pipe-delimited pnl column in table
' att in step with the list view, so each attachment row records which record ids use it. The
' other routines act on the selected items: they mail them, copy them in place or export them to a
' chosen folder.
Partial Public Class fPnl
    Inherits System.Windows.Forms.Form

    Sub Set_Trash()
        cmnuTrash.Visible = myCfgGeneral.trash
        btnTrash.Visible = myCfgGeneral.trash
        ' A nonzero trash setting shows the trash controls; zero shows the delete controls
        ' instead.
        cmnuDel.Visible = myCfgGeneral.trash = 0
        btnDel.Visible = myCfgGeneral.trash = 0
    End Sub

    Private Sub OpenQuickMail()
        Dim aFiles As String()
        ' With nothing selected, aFiles stays Nothing and is passed on as is.
        If lsw.SelectedItems.Count > 0 Then
            ReDim aFiles(lsw.SelectedItems.Count - 1)
            For i As Integer = 0 To lsw.SelectedItems.Count - 1
                aFiles(i) = IO.Path.Combine(myDir, lsw.SelectedItems(i).Name)
            Next
        End If
        Dim f As New fQuickMail
        f.MdiParent = fMain
        f.LoadAttachments(aFiles)
        f.Show()
    End Sub

    Private Sub LSW_SaveATT(ByVal id As Long, ByRef lsw As ListView)
        Dim s, sql As String
        s = ""
        ' CLng makes every item key a number, so the id list holds only numeric text.
        For y As Integer = 0 To lsw.Items.Count - 1
            s = s & CLng(lsw.Items(y).Name).ToString & ","
        Next
        If s.Length > 0 Then
            s = Microsoft.VisualBasic.Left(s, s.Length - 1)
        End If
        'quitar la seleccion del documento guardado
        sql = ""
        ' First pass: drop this id from att rows no longer in the list, or from every tagged row
        ' when the list is empty.
        If s.Length = 0 Then
            sql = "SELECT id,pnl FROM att WHERE (pnl LIKE '%|" & id.ToString & "|%')"
        Else
            sql = "SELECT id,pnl FROM att WHERE (id NOT IN (" & s & ")) AND (pnl LIKE '%|" & id.ToString & "|%')"
        End If
        Dim cmd As New OleDb.OleDbDataAdapter(sql, cnMain)
        ' The command builder supplies the update commands that cmd.Update uses to write the
        ' edited pnl values back.
        Dim bld As New OleDb.OleDbCommandBuilder(cmd)
        Dim tbl As New DataTable
        cmd.Fill(tbl)
        Dim n As String = ""
        For y As Integer = 0 To tbl.Rows.Count - 1
            ' For id 3, pnl "|3|7|" becomes "|7|", and "|3|" becomes "|", which the next line
            ' stores as empty.
            n = Replace(tbl.Rows(y).Item("pnl"), "|" & id.ToString & "|", "|")
            If n = "|" Then n = ""
            tbl.Rows(y).Item("pnl") = n
        Next
        cmd.Update(tbl)
        tbl.Dispose()
        bld.Dispose()
        cmd.Dispose()
        If s.Length = 0 Then Exit Sub
        ' Second pass: tag each listed att row that lacks this id.
        sql = "SELECT id,pnl FROM att WHERE (id IN (" & s & "))"
        cmd = New OleDb.OleDbDataAdapter(sql, cnMain)
        bld = New OleDb.OleDbCommandBuilder(cmd)
        tbl = New DataTable
        cmd.Fill(tbl)
        For i As Integer = 0 To tbl.Rows.Count - 1
            If InStr(tbl.Rows(i).Item("pnl"), "|" & id.ToString & "|", CompareMethod.Text) > 0 Then Continue For
            n = tbl.Rows(i).Item("pnl") + "|" + id.ToString + "|"
            ' Appending to "|7|" gives "|7||3|", which collapses to "|7|3|"; an empty pnl simply
            ' becomes "|3|".
            n = Replace(n, "||", "|")
            tbl.Rows(i).Item("pnl") = n
        Next
        cmd.Update(tbl)
        tbl.Dispose()
        bld.Dispose()
        cmd.Dispose()
    End Sub

    Private Sub LSW_LoadATT(ByVal id As Long, ByVal sAtt As String, ByRef lsw As ListView)
        lsw.Items.Clear()

        Dim sql As String = ""
        If sAtt.Length > 0 Then
            ' A stored list such as "|4|9|" becomes "4,9", and CLng then normalizes each id.
            sAtt = Replace(sAtt, "|", ",")
            If sAtt.EndsWith(",") Then sAtt = Microsoft.VisualBasic.Left(sAtt, sAtt.Length - 1)
            If sAtt.StartsWith(",") Then sAtt = Microsoft.VisualBasic.Right(sAtt, sAtt.Length - 1)
            Dim aIds As String() = Split(sAtt, ",")
            For k As Integer = 0 To aIds.Length - 1
                aIds(k) = CLng(aIds(k)).ToString
            Next
            sAtt = Join(aIds, ",")
            ' Loads both the explicitly listed ids and any att row already tagged with this record
            ' id.
            sql = "SELECT * FROM att WHERE id IN (" & sAtt & ") OR (pnl LIKE '%|" & id.ToString & "|%') ORDER BY txt"
        Else
            sql = "SELECT * FROM att WHERE (pnl LIKE '%|" & id.ToString & "|%') ORDER BY txt"
        End If

        Dim cmd As New OleDb.OleDbCommand(sql, cnMain)
        Dim dtr As OleDb.OleDbDataReader = cmd.ExecuteReader
        If dtr.HasRows Then
            While dtr.Read
                ' The item key is the att id, which LSW_SaveATT later reads back with CLng.
                lsw.Items.Add(dtr.Item("id").ToString, dtr.Item("txt"), 0)
            End While
        End If
        dtr.Close()
        cmd.Dispose()
    End Sub
    Private Sub LSW_DeleteATT(ByRef lsw As ListView)
        Dim i As Integer
        ' Walking backwards keeps the indexes of items not yet visited valid as items are removed.
        For i = lsw.Items.Count - 1 To 0 Step -1
            If lsw.Items(i).Selected Then lsw.Items.RemoveAt(i)
        Next
    End Sub
    Private Function LSW_CreateCopy() As String
        Dim str As String = ""
        Dim newStr As String = ""
        For Each ldw In lsw.SelectedItems
            str = IO.Path.Combine(myDir, ldw.name)
            If IO.File.Exists(str) Then
                newStr = GetFirstFileName(myDir, ldw.name)
                IO.File.Copy(str, newStr)
                Dim itm As ListViewItem
                itm = LSW_LoadFile(newStr, txtPrg.Text, lsw)
                ' The new copy takes over the selection from its source.
                itm.Selected = True
                ldw.selected = False
            End If
        Next
        ' Returns the path of the last copy made, or an empty string when no selected file
        ' existed.
        LSW_CreateCopy = newStr
    End Function
    Private Function LSW_Export() As String
        FBD.Description = GetTXT(1262, cnMain)
        FBD.ShowDialog()
        Dim sDir As String = FBD.SelectedPath
        ' A cancelled dialog leaves the path empty, so nothing is copied.
        If sDir.Length = 0 Then
            Return sDir
        End If
        Dim str As String = ""
        Dim newStr As String = ""
        For Each ldw In lsw.SelectedItems
            str = IO.Path.Combine(myDir, ldw.name)
            If IO.File.Exists(str) Then
                newStr = GetFirstFileName(sDir, ldw.name)
                IO.File.Copy(str, newStr)
            End If
        Next
        Process.Start(sDir)
        Return sDir
    End Function

End Class
