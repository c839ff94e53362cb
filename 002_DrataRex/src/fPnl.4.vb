' Manages the panel form's file list, program combo and record fields. LSW_LoadFiles scans myDir
' and sends each file through LSW_LoadFile, which sorts it into a list group by extension. Only
' files it accepts go on to CMB_LoadFile, which lists .prg names in cmb. Deleting, trashing and
' SetAsFavourite keep lsw, cmb and txtPrg in step. ClearFields and FillFields fill the text boxes
' from the impianti row for myID.
Imports System.IO
Imports System.Data.OleDb
Partial Public Class fPnl
    Inherits System.Windows.Forms.Form

#Region "LISTVIEW"
    Private Sub LSW_Del()
        Dim ret As Integer
        Dim f As String = ""

        If lsw.SelectedItems.Count = 0 Then Exit Sub
        ' MsgBox returns 2 for Cancel, and DefaultButton2 makes Cancel the default, so pressing
        ' Enter deletes nothing.
        ret = MsgBox(mEnvironment.GetTXT(725, cnMain), MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2)
        If ret = 2 Then Exit Sub
        Dim toDel As Boolean
        For Each item In lsw.SelectedItems
            ' item is late-bound here, so item.name is the ListViewItem key, which is the bare
            ' file name.
            f = Path.Combine(myDir, item.name)
            ' A file already missing from disk still counts as deleted, so its row is dropped.
            toDel = True
            If File.Exists(f) Then
                Try
                    ' A .mw file has a sibling folder with the same base name, e.g. "x.mw" and
                    ' folder "x". That folder is removed recursively before the file.
                    If Path.GetExtension(f) = ".mw" Then
                        Dim d As String = Path.Combine(myDir, Path.GetFileNameWithoutExtension(item.name))
                        If Directory.Exists(d) Then
                            Directory.Delete(d, True)
                        End If
                    End If
                    File.Delete(f)
                Catch ex As Exception : toDel = False
                End Try
            End If
            If toDel = True Then
                ' If the removed file was the favourite program, txtPrg is cleared.
                If item.name = txtPrg.Text Then
                    txtPrg.Text = ""
                End If
                item.remove()
                ret = cmb.FindStringExact(item.name)
                If Not ret < 0 Then cmb.Items.RemoveAt(ret)
            End If
        Next
    End Sub

    Private Sub LSW_MoveToTrash()
        Dim ret As Integer
        Dim tFile As String = ""

        If lsw.SelectedItems.Count = 0 Then Exit Sub
        ret = MsgBox(mEnvironment.GetTXT(1848, cnMain), MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2)
        If ret = 2 Then Exit Sub

        Dim toDel As Boolean
        ' Trashed files go to a shared "recycled" folder under the panel data directory, created
        ' on first use.
        Dim tdir As String = Path.Combine(mEnvironment.myCfg.DirDataPanel, "recycled")
        If Directory.Exists(tdir) = False Then
            Directory.CreateDirectory(tdir)
        End If
        Dim f1 As String
        Dim f2 As String

        For Each item In lsw.SelectedItems
            tFile = Path.Combine(myDir, item.name)
            toDel = True
            If File.Exists(tFile) Then
                Try
                    ' The panel id prefix keeps apart files with the same name from different
                    ' panels, e.g. myID 42 and "a.prg" give "[42]a.prg". GetFirstFileName then
                    ' picks the final target path in tdir.
                    f1 = "[" & myID.ToString & "]" & Path.GetFileName(tFile)
                    f2 = mProcedure.GetFirstFileName(tdir, f1)
                    File.Move(tFile, f2)

                Catch ex As Exception
                    toDel = False
                    ' Unlike LSW_Del, the error is shown and the row is kept.
                    MsgBox(ex.Message)
                End Try
            End If
            If toDel = True Then
                If item.name = txtPrg.Text Then
                    txtPrg.Text = ""
                End If
                item.remove()
                ret = cmb.FindStringExact(item.name)
                If Not ret < 0 Then cmb.Items.RemoveAt(ret)
            End If
        Next
        ' If a trash form is open, its file items are reloaded so the moved files show at once;
        ' the form name is compared in lower case.
        For Each f In Application.OpenForms
            Select Case LCase(f.name)
                Case "ftrash"
                    f.LoadTblItems(mDefine.AnagType.obFile)
                    Exit For
            End Select
        Next
    End Sub

    Private Sub LSW_RenameFile()
        If lsw.SelectedItems.Count = 0 Then Exit Sub
        Dim it As ListViewItem
        ' Only the first selected item is renamed.
        it = lsw.SelectedItems().Item(0)
        LSW_SelectOneItem(it)
        ' BeginEdit needs LabelEdit turned on first, so the flag is set just before editing
        ' starts.
        lsw.LabelEdit = True
        it.BeginEdit()
    End Sub

    Private Sub LSW_SelectOneItem(ByVal it As ListViewItem)
        lsw.SelectedItems.Clear()
        it.Selected = True
        lsw.Refresh()
    End Sub
#End Region

#Region "COMBO & FAV_ITA"
    Private Sub SetAsFavourite(ByVal sFavName As String)
        If lsw.Items.Count = 0 Then Exit Sub
        Dim s = Path.Combine(myDir, sFavName)
        If Not File.Exists(s) Then Exit Sub

        ' The chosen file must already have a row. The current favourite row (first in "gfav")
        ' goes back to "gprg", so the group holds the new one.
        If lsw.Items.ContainsKey(sFavName) Then
            If lsw.Groups("gfav").Items.Count > 0 Then
                With lsw.Groups("gfav").Items(0)
                    .Group = lsw.Groups("gprg")
                    .ImageKey = "prg"
                End With
            End If
            lsw.Items(sFavName).Group = lsw.Groups("gfav")
            lsw.Items(sFavName).ImageKey = "fav"
            ' The label shows the second column, the text read from the .prg, of the row whose
            ' text matches txtPrg.
            lblCMB.Text = Space(3) & lsw.FindItemWithText(txtPrg.Text).SubItems(1).Text
        End If
        If cmb.Items.Count > 0 Then
            Dim i As Integer
            i = cmb.FindStringExact(sFavName)
            If Not i < 0 Then cmb.SelectedIndex = i
        End If
        ' Fields are saved even when the file had no row in lsw.
        SaveFields()
    End Sub

    Private Sub CMB_LoadFile(ByVal sFilePath As String, ByRef cmb As ComboBox)
        ' The extension match is exact, so only lower-case ".prg" names go into the combo.
        Select Case Path.GetExtension(sFilePath)
            Case ".prg"
                Dim f As String = Path.GetFileName(sFilePath)
                If Not cmb.Items.Contains(f) Then cmb.Items.Add(f)
        End Select
    End Sub

    Private Function LSW_LoadFile(ByVal sFilePath As String, ByVal sFavName As String, ByRef lsw As ListView) As ListViewItem
        Try
            Dim strLog As String = ""
            Select Case Path.GetExtension(sFilePath)
                ' .ldb files are never listed, and returning Nothing also keeps them out of cmb.
                Case ".ldb" : Return Nothing
            End Select
            If IsNothing(lsw) = True Then Return Nothing

            strLog = Path.GetFileName(sFilePath)

            Dim it As ListViewItem
            ' Rows are keyed by file name. A reload reuses the existing row, so its date and size
            ' columns are not refreshed, but its group and icon are.
            If lsw.Items.ContainsKey(strLog) Then
                it = lsw.Items(strLog)
            Else
                ' Columns are: name, description (filled below for .prg), last write time, size.
                it = lsw.Items.Add(strLog, strLog, 0)
                it.SubItems.Add("")
                it.SubItems.Add(File.GetLastWriteTime(sFilePath))
                it.SubItems.Add(mProcedure.GetFileSize(sFilePath))
            End If
            ' Only the shown text is lowered; the key keeps the original case, which the delete
            ' and favourite code look up.
            it.Text = LCase(it.Text)
            Select Case Path.GetExtension(sFilePath).ToLower
                Case ".prg"
                    ' The favourite match ignores case, e.g. "Main.PRG" matches a txtPrg of
                    ' "main.prg".
                    If LCase(strLog) = LCase(sFavName) Then
                        it.Group = lsw.Groups("gfav")
                        it.ImageKey = "fav"
                    Else
                        it.Group = lsw.Groups("gprg")
                        it.ImageKey = "prg"
                    End If
                    strLog = mOledb.GetPnlNameAndPnlCodeFromPrg(sFilePath, cnMain)
                    it.SubItems(1).Text = strLog
                Case ".mem"
                    it.Group = lsw.Groups("gmem")
                    it.ImageKey = "mem"
                Case ".mw"
                    it.Group = lsw.Groups("gmw")
                    it.ImageKey = "mw"
                Case Else
                    ' Other files get icons in both image lists, with the extension as image key,
                    ' and go into the generic "gdoc" group.
                    mProcedure.LoadFileIco(sFilePath, lsw.SmallImageList)
                    mProcedure.LoadFileIco(sFilePath, lsw.LargeImageList)
                    it.ImageKey = Path.GetExtension(sFilePath)
                    it.Group = lsw.Groups("gdoc")
            End Select
            Return it
        Catch ex As Exception
            ' Any failure, including reading the .prg description, hides the file from both lsw
            ' and cmb.
            Return Nothing
        End Try
    End Function

    Public Sub LSW_LoadFiles()
        ' The favourite is read once, so every file in this pass is compared with the same name.
        Dim sFav As String = txtPrg.Text
        Dim it As ListViewItem
        ' Only files directly in myDir are scanned; subfolders are ignored.
        For Each f In Directory.GetFiles(myDir)
            it = LSW_LoadFile(f, sFav, lsw)
            If IsNothing(it) = False Then CMB_LoadFile(f, cmb)
        Next
    End Sub

    Public Sub RefreshCustName()
        ' Val turns the text into a number, e.g. "12abc" gives 12 and "" gives 0, so only a number
        ' reaches the query.
        Dim sqlS = "SELECT name FROM rubrica WHERE id=" & Val(txtIDR.Text).ToString
        Dim sName = mEnvironment.GetFieldValue(sqlS, "name", cnMain)

        llCust.Enabled = (sName.Length <> 0)
        mnuEditCust.Enabled = llCust.Enabled
        lblCUST.Text = ""
        ' Any non-zero length is True here. The stored name is decrypted before display, and both
        ' the link and the menu item are off when there is no name.
        If sName.Length Then
            lblCUST.Text = mCrypto.DB_Decrypto(sName)
        End If
    End Sub
#End Region

    Private Sub ClearFields()
        ' Only text boxes placed directly on the two tabs are cleared, matched by type name.
        For Each ct In tabdata.Controls
            If ct.GetType.Name.ToLower = "textbox" Then
                ct.text = ""
            End If
        Next
        For Each ct In tabatt.Controls
            If ct.GetType.Name.ToLower = "textbox" Then
                ct.text = ""
            End If
        Next
        ' These text boxes get fixed default values after the blanking above.
        txtTM0.Text = "240"
        txtTM1.Text = "3"
        TextBox1.Text = "0"
        txtKeyWords.Text = ""
    End Sub
    Private Sub FillFields()
        Dim cmd As New OleDbCommand("SELECT * FROM impianti WHERE id=" & myID, cnMain)
        Dim r = cmd.ExecuteReader
        If r.HasRows = True Then
            r.Read()
            For Each ct As Object In tabdata.Controls
                If ct.GetType.Name.ToLower = "textbox" Then
                    ' A text box's Tag names its column in impianti; boxes with no Tag or an empty
                    ' Tag are skipped.
                    If ct.tag Is Nothing = False Then
                        Dim v = LCase(ct.tag)
                        Select Case v
                            Case ""
                            Case Else
                                ' NULL columns leave the box text unchanged, so text already in
                                ' the box stays.
                                If IsDBNull(r.Item(ct.tag)) = False Then
                                    ct.text = r.Item(ct.tag)
                                End If
                        End Select
                    End If
                End If
            Next
            For Each ct As Object In tabatt.Controls
                If ct.GetType.Name.ToLower = "textbox" Then
                    If ct.tag Is Nothing = False Then
                        Dim v = LCase(ct.tag)
                        Select Case v
                            Case ""
                            Case Else
                                If IsDBNull(r.Item(ct.tag)) = False Then
                                    ct.text = r.Item(ct.tag)
                                End If
                        End Select
                    End If
                End If
            Next
        End If
        ' The keywords box is filled separately, also through the column named by its Tag.
        If IsDBNull(r.Item(txtKeyWords.Tag)) = False Then
            txtKeyWords.Text = r.Item(txtKeyWords.Tag)
        End If
        ' The reader is closed before the command is disposed, freeing cnMain for the next
        ' command.
        r.Close()
        cmd.Dispose()
    End Sub
End Class
