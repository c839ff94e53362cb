' Lists the panels stored in the pnl table as a picker and returns the chosen one to a caller's
' text box. Load first builds groups from pnl_serie for companies starting with "AX", then adds
' items, because items find their group by the "g"+id key. A panel appears only if its .prg file
' exists in DirSys. Double-click or OK writes "id|px|text" into txtCaller, sets its Tag to "FAV"
' and closes the form.
Imports System.IO
Imports System.Data.OleDb

Public Class fPnlList

    ''' <summary>
    ''' Set by the opener before showing; if left Nothing, a selection just closes the form.
    ''' </summary>
    Public txtCaller As TextBox

    ''' <summary>
    ''' Each pnl_serie row becomes a group keyed "g"+id, and a nonzero out adds " (*)" to its
    ''' header.
    ''' </summary>
    Private Sub LSW_LoadGroups(cpy As String)

        lsw.Groups.Clear()

        Dim grp As ListViewGroup
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader

        'in base all'azienda comprensiva dell'eventuale modulo
        Dim cstring = "SELECT * FROM pnl_serie WHERE cpy LIKE ? ORDER BY ord"

        '0) crea il command
        cmd = New OleDbCommand(cstring, cnMain)
        ' OleDb binds ? parameters by position, so this one value fills the cpy LIKE ? test.
        cmd.Parameters.AddWithValue("?", cpy)

        '1) esegui la query
        rdr = cmd.ExecuteReader

        '2) assegna i valori
        If rdr.HasRows Then
            While rdr.Read
                grp = lsw.Groups.Add("g" & rdr.Item("id"), rdr.Item("txt"))
                If rdr.Item("out") <> 0 Then grp.Header &= " (*)"
            End While
        End If
        rdr.Close()
        cmd.Dispose()

        lsw.ShowGroups = True

    End Sub
    Private Sub LSW_LoadItems(cpy As String)

        lblOUT.Visible = False
        lsw.Items.Clear()

        Dim pnl As String
        Dim i As Integer

        Dim item As ListViewItem
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader

        'in base all'azienda comprensiva dell'eventuale modulo
        Dim cstring = "(cpy LIKE ?)"
        ' NULL<=1 is not true, so this module sees modules 0 or 1 but not NULL, while the other
        ' modules see 0 or NULL.
        If myCfg.SoftwareModule = SoftwareModuleType.OperatorCaricoScarico Then
            cstring &= " AND (modules<=1) "
        Else
            cstring &= " AND ((modules=0) OR (modules IS NULL))"
        End If
        cstring = "SELECT * FROM pnl WHERE" & cstring & " ORDER BY ord"

        '0) crea il command
        cmd = New OleDbCommand(cstring, cnMain)
        cmd.Parameters.AddWithValue("?", cpy)

        '1) esegui la query
        rdr = cmd.ExecuteReader

        '2) assegna i valori
        If rdr.HasRows Then
            While rdr.Read
                pnl = ""
                ' An empty, NULL or "--" px falls back to the id, e.g. id 12 with px "--" gives
                ' pnl "12" and file 12.prg.
                If Not IsDBNull(rdr.Item("px")) Then pnl = rdr.Item("px")
                If pnl = "--" Then pnl = ""
                If pnl.Length = 0 Then pnl = rdr.Item("id").ToString

                'GESTIONE DUAL LINGUA
                If cpy = "VMR" Then
                    ' VMR checks a file per language and id, and takes its text from txt_large for
                    ' that language; rows without the file are skipped.
                    cstring = Path.Combine(myCfg.DirSys, "l" & myCfg.SoftwareLanguage.ToString & "_" & rdr.Item("id").ToString & ".prg")
                    If Not File.Exists(cstring) Then Continue While
                    cstring = ExtractTxtByLang(rdr.Item("txt_large"), myCfg.SoftwareLanguage)
                Else
                    cstring = Path.Combine(myCfg.DirSys, pnl & ".prg")
                    If Not File.Exists(cstring) Then Continue While
                    cstring = rdr.Item("txt")
                End If

                ' The key "k"+id is turned back into the id by Mid(Name, 2) in the selection
                ' handlers.
                item = lsw.Items.Add("k" & rdr.Item("id"), cstring, 0)
                item.SubItems.Add(pnl)
                item.ToolTipText = ""

                i = 0
                ' Any nonzero out counts as True, so the item gets " (*)" and image 1, and lblOUT
                ' is shown.
                If Not IsDBNull(rdr.Item("out")) Then i = rdr.Item("out")
                If i Then lblOUT.Visible = True
                If i Then
                    item.Text &= " (*)"
                    item.ImageIndex = 1
                End If


                If myCpy.StartsWith("AX") Then
                    ' The group is found by the key "g"+serie. If no such group was loaded, the
                    ' indexer gives Nothing and the item stays ungrouped.
                    If Not IsDBNull(rdr.Item("serie")) Then item.Group = lsw.Groups("g" & rdr.Item("serie"))
                End If

            End While
        End If
        rdr.Close()
        cmd.Dispose()

    End Sub
    Private Sub fPnlList_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'esegue prima la traduzione perchè così posso usare la grandezza della mainform per definire quella del grid
        GetAllTXT(Me, Nothing, cnMain)

        'imposta il riposizionamento interno come la form main
        SetFormLayout(Me, fMain, myCfgDrawing, 0)

        If myCpy.StartsWith("AX") Then LSW_LoadGroups(myCpy)
        LSW_LoadItems(myCpy)

        lsw.HeaderStyle = ColumnHeaderStyle.None
        ' The single column is kept 30 pixels narrower than the list, here and again on each
        ' resize.
        lsw.Columns(0).Width = lsw.Width - 30

    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs)

        Me.Close()

    End Sub

    Private Sub lsw_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lsw.MouseDoubleClick

        If lsw.Items.Count = 0 Then Exit Sub
        If lsw.SelectedItems.Count = 0 Then Exit Sub

        If txtCaller IsNot Nothing Then
            txtCaller.Tag = "FAV"
            ' For example, key "k12", px "A1" and text "Panel" produce "12|A1|Panel".
            txtCaller.Text = Mid(lsw.SelectedItems.Item(0).Name, 2) & "|" & lsw.SelectedItems.Item(0).SubItems(1).Text & "|" & lsw.SelectedItems.Item(0).Text
        End If

        Me.Close()

    End Sub

    Private Sub lsw_SizeChanged(sender As Object, e As EventArgs) Handles lsw.SizeChanged
        lsw.Columns(0).Width = lsw.Width - 30
    End Sub


    Private Sub lsw_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsw.SelectedIndexChanged
        ' The tooltip title follows the current selection.
        If lsw.SelectedItems.Count > 0 Then ttp.ToolTipTitle = lsw.SelectedItems.Item(0).Text
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        If lsw.Items.Count = 0 Then Exit Sub
        If lsw.SelectedItems.Count = 0 Then Exit Sub

        If txtCaller IsNot Nothing Then
            ' Same result as a double-click, so both paths write the same format.
            txtCaller.Tag = "FAV"
            txtCaller.Text = Mid(lsw.SelectedItems.Item(0).Name, 2) & "|" & lsw.SelectedItems.Item(0).SubItems(1).Text & "|" & lsw.SelectedItems.Item(0).Text
        End If

        Me.Close()


    End Sub

    Private Sub fPnlList_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Moves focus to the list so the keyboard works at once.
        lsw.Focus()
    End Sub
End Class
