Imports System.Data.OleDb

Partial Public Class fMyWeb
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the MyWeb styles (obj_sty of the main database) into tw: one node per object that has
    ''' styles (Name = the object code, in obj.ord order), then the FREE node for the styles tied to
    ''' no object (obj=''), as fMyWebEdit lists them. Under each, one node per style in ord order:
    ''' Name = obj_sty.id, Tag = the object code. The states of a style (obj_sty_sts) belong to lsw4.
    ''' </summary>
    Private Sub TRW_LoadStyles(ByVal tw As TreeView)
        tw.BeginUpdate()
        tw.Nodes.Clear()

        Dim cmd As New OleDbCommand("SELECT DISTINCT obj_sty.obj, obj.txt, obj.ord FROM (obj_sty INNER JOIN obj ON obj_sty.obj=obj.obj) ORDER BY obj.ord", cnMain)
        Dim dr As OleDbDataReader = cmd.ExecuteReader
        While dr.Read
            tw.Nodes.Add(CStr(dr("obj")), CStr("" & dr("txt")))
        End While
        dr.Close()
        tw.Nodes.Add(cFREE, GetTXT(1895, cnMain))

        cmd.CommandText = "SELECT id, txt FROM obj_sty WHERE obj=? ORDER BY ord"
        For Each nG As TreeNode In tw.Nodes
            cmd.Parameters.Clear()
            If nG.Name = cFREE Then
                cmd.Parameters.AddWithValue("@obj", "")
            Else
                cmd.Parameters.AddWithValue("@obj", nG.Name)
            End If
            dr = cmd.ExecuteReader
            While dr.Read
                Dim n As TreeNode = nG.Nodes.Add(dr("id").ToString, CStr("" & dr("txt")))
                n.Tag = cmd.Parameters(0).Value
            End While
            dr.Close()
        Next
        cmd.Dispose()

        tw.ExpandAll()
        tw.EndUpdate()
    End Sub

End Class
