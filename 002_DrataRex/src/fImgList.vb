' Lists image records from the img table on the shared OleDb connection, with icons loaded into
' iml from a directory and at a size chosen by myType. Each row shows the record text, the stored
' file name, the file size and a marker for negative ids. myType must be set before the form
' loads, because the Load handler calls SetMyDir and then LSW_Load. Edit, rename and delete refuse
' records whose id is above zero. Edit swaps the image file and updates the row, then opens a
' label edit that lsw_AfterLabelEdit saves. When txtCaller is set, double-clicking acts as a
' picker and returns the id.
Imports System.IO
Imports DrataRex.curvaTextBox
Imports System.Net.Mail
Imports System.Data.OleDb
Imports DrataRex.MainDataset.dbDataTable

Public Class fImgList
    Dim TextToFind As String = ""
    Dim myDir As String
    Public myType As Integer

    ''' <summary>
    ''' A t of 0 selects the small-image directory at 16x16; any other value selects the large
    ''' directory at 50x50. This must run before LSW_Load so the icons get the right size and path.
    ''' </summary>
    Private Sub SetMyDir(t As Integer)
        If t = 0 Then
            myDir = myCfg.DirImgSmall
            iml.ImageSize = New Size(16, 16)
        Else
            myDir = myCfg.DirImgLarge
            iml.ImageSize = New Size(50, 50)
        End If
    End Sub

    Public txtCaller As TextBox

    ''' <summary>
    ''' Runs two checks on a candidate file, and both must pass. Files of 4096 bytes or more are
    ''' rejected before the file is opened. Next, a width or height over 40 pixels is rejected, so
    ''' 40x40 passes and 41x10 fails.
    ''' </summary>
    Function CheckImage(s As String) As Boolean
        If My.Computer.FileSystem.GetFileInfo(s).Length >= 4096 Then
            MsgBox(GetTXT(2041, cnMain), vbInformation + vbOKOnly, myCfg.SoftwareName)
            Return False
        End If
        Dim bmp As New Bitmap(s)
        If bmp.Size.Width > 40 Or bmp.Size.Height > 40 Then
            bmp = Nothing
            MsgBox(GetTXT(2042, cnMain) & ControlChars.Cr & "[max width = 40 px, max height = 40 px]", vbInformation + vbOKOnly, myCfg.SoftwareName)
            Return False
        End If

        bmp = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Only shows a message, and no record is created here.
    ''' </summary>
    Private Sub IMG_New(sender As Object, e As EventArgs) Handles btnNew.Click, cmnuNew.Click
        MsgBox(GetTXT(816, cnMain), MsgBoxStyle.OkOnly, myCfg.SoftwareName).ToString().ToLower()
    End Sub

    ''' <summary>
    ''' Serves both the Edit menu and a double-click on the list, and a double-click with txtCaller
    ''' set skips editing altogether.
    ''' </summary>
    Private Sub IMG_Edit(sender As Object, e As EventArgs) Handles cmnuEdit.Click, lsw.DoubleClick
        If IsNothing(lsw.FocusedItem) Then Exit Sub

        Dim sDir As String = ""
        Dim lsi As ListViewItem
        lsi = lsw.FocusedItem

        'answer to frmAnagEdit.txtImg
        If sender Is lsw Then
            If Not IsNothing(txtCaller) Then
                ' The item Name holds the record id, so the caller receives the id rather than the
                ' file name.
                txtCaller.Text = lsi.Name
                Close()
                Exit Sub
            End If
        End If

        '1901	Non è possibile modificare questa immagine
        If Val(lsi.Name) > 0 Then
            MsgBox(GetTXT(1901, cnMain), vbInformation, myCfg.SoftwareName)
            Exit Sub
        End If

        '-------------------------
        Dim sOldName As String
        ' SubItems(1) holds the stored file name, which is kept to detect a change and to clean up
        ' the old file afterwards.
        sOldName = lsi.SubItems(1).Text

        OFD.InitialDirectory = myDir
        OFD.FileName = lsi.Text
        OFD.RestoreDirectory = True

        If OFD.ShowDialog() <> DialogResult.OK Then Exit Sub
        If OFD.FileName = "" Then Exit Sub
        If Not CheckImage(OFD.FileName) Then Exit Sub

        ' Picking the very file already in use changes nothing.
        If OFD.FileName = Path.Combine(myDir, sOldName) Then Exit Sub

        ' A file from another folder is copied into myDir under its own name. If that name is
        ' already taken, OK deletes the existing file first, because File.Copy without overwrite
        ' fails on an existing target. A file already inside myDir is used where it is.
        If Path.GetDirectoryName(OFD.FileName) <> myDir Then
            sDir = Path.GetFileName(OFD.FileName)
            sDir = Path.Combine(myDir, sDir)
            If File.Exists(sDir) Then
                Dim Response As Integer
                ' ripeti file ed elimina
                Response = MsgBox(GetTXT(586, cnMain), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2, myCfg.SoftwareName)
                If Response = vbCancel Then Exit Sub
                File.Delete(sDir)
            End If
            File.Copy(OFD.FileName, sDir)
        End If
        ' From here on only the bare file name is stored, and both the db and the list keep names
        ' relative to myDir.
        sDir = Path.GetFileName(OFD.FileName)

        Dim cm As New OleDbCommand("UPDATE img SET img=? WHERE id=" & Val(lsi.Name), cnMain)
        cm.Parameters.AddWithValue("@img", sDir)
        cm.ExecuteNonQuery()
        cm.Dispose()

        ' Adds the icon to iml under the file name key, so the ImageKey set next can find it.
        LoadIcoFileName(sDir, myDir, iml, 0)
        lsi.Text = sDir
        lsi.ImageKey = sDir
        lsi.SubItems(1).Text = sDir

        ' Recomputes the size column, showing text 2043 when the file is absent.
        sDir = Path.Combine(myDir, lsi.ImageKey)
        If File.Exists(sDir) Then
            sDir = GetFileSize(sDir)
        Else
            sDir = GetTXT(2043, cnMain)
        End If
        lsi.SubItems(2).Text = sDir

        'la vecchia immagine deve essere eliminata
        'se il suo numero di occorrenze è a zero
        If sOldName <> lsi.ImageKey Then
            Dim ioccurence As Integer = 0
            For i As Integer = 0 To lsw.Items.Count - 1
                If lsw.Items(i).SubItems(1).Text = sOldName Then
                    ioccurence += 1
                End If
            Next
            If ioccurence = 0 Then
                sOldName = Path.Combine(myDir, sOldName)
                If File.Exists(sOldName) Then File.Delete(sOldName)
            End If
        End If

        ' Opens a label edit so the text can be changed as well, and lsw_AfterLabelEdit saves it.
        lsw.LabelEdit = True
        lsi.BeginEdit()
    End Sub

    ''' <summary>
    ''' Acts on every selected item, while the guard checks only the focused one.
    ''' </summary>
    Private Sub IMG_Delete(sender As Object, e As EventArgs) Handles btnDel.Click, cmnuDel.Click
        Dim sDir As String
        Dim lsi As ListViewItem

        If IsNothing(lsw.FocusedItem) Then Exit Sub

        '1902	Non è possibile cancellare questa immagine
        If Val(lsw.FocusedItem.Name) > 0 Then Exit Sub

        ' ---- avviso
        Dim Response As Integer
        Response = MsgBox(GetTXT(725, cnMain), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2)
        '"Continuare l'operazione?"
        If Response = vbCancel Then Exit Sub

        Dim cm As OleDbCommand
        cm = New OleDbCommand
        cm.Connection = cnMain

        Dim sOldName As String
        sDir = ""
        ' Walks backwards, because each removed item also leaves SelectedItems.
        For i = lsw.SelectedItems.Count - 1 To 0 Step -1
            lsi = lsw.SelectedItems.Item(i)
            ' An exception on one item skips it and continues with the rest.
            Try
                '1902	Non è possibile cancellare questa immagine
                If Val(lsi.Name) > 0 Then
                    MsgBox(GetTXT(1244, cnMain), vbInformation, myCfg.SoftwareName)
                Else
                    '------- old image
                    sOldName = lsi.SubItems(1).Text

                    '---
                    Dim ioccurence As Integer = 0
                    ' Here the item being deleted is still in the list and counts itself, so a
                    ' count of 1 means no other item uses the file. With a count of 2 the file
                    ' stays.
                    For i1 As Integer = 0 To lsw.Items.Count - 1
                        If lsw.Items(i1).SubItems(1).Text = sOldName Then
                            ioccurence += 1
                        End If
                    Next
                    If ioccurence <= 1 Then
                        sDir = Path.Combine(myDir, lsi.SubItems(1).Text)
                        ' delete file from directory
                        If File.Exists(sDir) Then
                            File.Delete(sDir)
                        End If
                    End If

                    ' delete from db
                    cm.CommandText = "DELETE * FROM img WHERE id=" & Val(lsi.Name)
                    cm.ExecuteNonQuery()

                    ' delete from listview
                    lsw.Items.Remove(lsi)
                End If
            Catch ex As Exception
            End Try
        Next
        cm.Dispose()

    End Sub

    ''' <summary>
    ''' Uses the same id rule as Edit, then starts a label edit on the first selected item, which
    ''' lsw_AfterLabelEdit saves.
    ''' </summary>
    Private Sub IMG_Rename(sender As Object, e As EventArgs) Handles cmnuRename.Click
        If IsNothing(lsw.FocusedItem) Then Exit Sub

        '1902	Non è possibile cancellare questa immagine
        If Val(lsw.FocusedItem.Name) > 0 Then Exit Sub

        lsw.LabelEdit = True
        lsw.SelectedItems(0).BeginEdit()
    End Sub

    ''' <summary>
    ''' Does a case-insensitive search of item text that wraps around the list. A first search, or
    ''' any call without findnext, prompts for text and starts at index 0. With findnext, the stored
    ''' TextToFind is reused from the item after the selection.
    ''' </summary>
    Private Sub IMG_Find(sender As Object, e As EventArgs, Optional findnext As Boolean = False) Handles btnFind.Click, cmnuFind.Click
        Dim lb As Boolean = False
        Dim s As String = ""
        Dim iStart As Integer

        '720	Ricerca non riuscita
        '---------------- define text to find
        If lsw.SelectedItems.Count = 0 Then Exit Sub

        ' Items(key) looks up by Name, the record id, to get the selected index. With the
        ' selection at 3, the first loop scans 4 to the end and the second scans 0 to 3.
        iStart = lsw.Items(lsw.SelectedItems(0).Name.ToString()).Index + 1
        If TextToFind = "" Then
            s = InputBox(cmnuFind.Text, myCfg.SoftwareName)
            iStart = 0
        Else
            s = TextToFind
            If Not findnext Then
                s = InputBox(cmnuFind.Text, myCfg.SoftwareName, s)
                iStart = 0
            End If
        End If
        If s = "" Then Exit Sub
        TextToFind = s
        '-------------------------------

        For iListItem As Integer = iStart To lsw.Items.Count - 1
            If InStr(lsw.Items(iListItem).Text, TextToFind, CompareMethod.Text) > 0 Then
                lsw.Items(iListItem).Selected = True
                lsw.Items(iListItem).EnsureVisible()
                lb = True
                Exit For
            End If
        Next
        '----------------------------------------------------------------------------
        If lb Then Exit Sub

        For iListItem As Integer = 0 To iStart - 1
            If InStr(lsw.Items(iListItem).Text, TextToFind, CompareMethod.Text) > 0 Then
                lsw.Items(iListItem).Selected = True
                lsw.Items(iListItem).EnsureVisible()
                lb = True
                Exit For
            End If
        Next
        If lb Then Exit Sub

        '720	Ricerca non riuscita
        MsgBox(GetTXT(730, cnMain), vbInformation, myCfg.SoftwareName)
    End Sub

    ''' <summary>
    ''' Passes findnext True, so no prompt appears once a search text exists.
    ''' </summary>
    Private Sub IMG_FindNext(sender As Object, e As EventArgs) Handles cmndFindNext.Click
        IMG_Find(Nothing, Nothing, True)
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the db, with rows ordered by txt. myType 0 keeps rows with mw=0, and
    ''' any other value keeps rows with mw&lt;&gt;0. iSize adds up only the files that exist, for
    ''' the status bar.
    ''' </summary>
    Private Sub LSW_Load()
        lsw.SuspendLayout()
        lsw.Items.Clear()

        Dim cm As OleDbCommand
        Dim rs As OleDbDataReader
        Dim lsi As ListViewItem

        Dim s As String
        Dim f As FileInfo
        Dim iSize As Long
        Dim sqldataset As String = ""

        If myType = 0 Then
            sqldataset = "SELECT * FROM img WHERE mw=0 ORDER BY txt ASC"
        Else
            sqldataset = "SELECT * FROM img WHERE mw<>0 ORDER BY txt ASC"
        End If
        cm = New OleDbCommand(sqldataset, cnMain)
        rs = cm.ExecuteReader
        If rs.HasRows Then
            While rs.Read
                s = ""
                If Not IsDBNull(rs.Item("txt")) Then s = rs!txt
                lsi = lsw.Items.Add(s)
                ' The id string becomes the item key, which Find, Val checks and the SQL
                ' statements rely on.
                lsi.Name = rs!id

                '---------------------
                s = ""
                If Not IsDBNull(rs.Item("img")) Then s = rs!img
                LoadIcoFileName(s, myDir, iml, 0)

                lsi.ImageKey = s
                lsi.SubItems.Add(s)

                s = Path.Combine(myDir, lsi.ImageKey)
                If File.Exists(s) Then
                    f = New FileInfo(s)
                    iSize += f.Length
                    s = GetFileSize(s)
                Else
                    ' A missing file shows text 2043 in upper case instead of a size.
                    s = GetTXT(2043, cnMain)
                    If s.Length > 0 Then s = s.ToUpper()
                End If
                lsi.SubItems.Add(s)

                s = ""
                ' Negative ids get the marker text 2044 in the fourth column, and only those ids
                ' enable the edit actions in lsw_SelectedIndexChanged.
                If rs.Item("id") < 0 Then
                    s = GetTXT(2044, cnMain)
                    If s.Length > 0 Then s = s.ToUpper()
                End If
                lsi.SubItems.Add(s)
            End While
        End If
        cm.Dispose()

        ' Selecting and focusing the first item gives Find and Edit a starting item.
        If lsw.Items.Count > 0 Then
            lsw.Items(0).Selected = True
            lsw.Items(0).Focused = True
        End If

        lsw.ResumeLayout()

        ' lblF.Tag keeps the full count so LSW_Filter can show shown/total.
        lblF.Tag = lsw.Items.Count.ToString
        sbCount.Text = sbCount.Tag + ": " + lsw.Items.Count.ToString + " (" + GetSizeAsString(iSize) + ")"
    End Sub

    ''' <summary>
    ''' Removes non-matching items from the current list without reloading, so successive filters
    ''' keep narrowing. An empty filter reloads everything. For example, 10 items filtered down to 3
    ''' shows "3 / 10".
    ''' </summary>
    Private Sub LSW_Filter(sender As Object, e As EventArgs) Handles cmnuFilter.Click
        Dim s As String
        s = txtF1.Text
        If s = "" Then
            LSW_Load()
        Else
            For a As Integer = lsw.Items.Count - 1 To 0 Step -1
                If InStr(lsw.Items(a).Text, txtF1.Text, CompareMethod.Text) > 0 Then
                Else
                    lsw.Items(a).Remove()
                End If
            Next
            sbCount.Text = sbCount.Tag + ": " + lsw.Items.Count.ToString + " / " + lblF.Tag
        End If
    End Sub

    ''' <summary>
    ''' sbCount.Tag must capture the original label text as a prefix before LSW_Load overwrites
    ''' sbCount.Text with counts.
    ''' </summary>
    Private Sub fAnagImg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mMain.Set_Toolbar_Size(tlb, mCfg.myCfgGeneral.icon_size)
        Set_Toolbar_MDI(tlb, mCfg.myCfgGeneral.mdi)
        Set_Menu_MDI(mnu, mCfg.myCfgGeneral.mdi)

        SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 2)
        GetAllTXT(Me, TT, cnMain)

        sbCount.Tag = sbCount.Text

        SetMyDir(myType)
        LSW_Load()
    End Sub

    Private Sub lsw_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lsw.AfterLabelEdit
        lsw.LabelEdit = False
        ' CancelEdit stops the control from applying the label itself, and the text is set by hand
        ' after the db update. A null or empty label leaves the record unchanged.
        e.CancelEdit = True
        If e.Label = Nothing Then Exit Sub
        If e.Label.Length = 0 Then Exit Sub

        Dim cm As OleDbCommand
        ' Relies on the edited item being the first selected item.
        cm = New OleDbCommand("UPDATE img SET txt=? WHERE id=" & lsw.SelectedItems(0).Name.ToString, cnMain)
        cm.Parameters.AddWithValue("@txt", e.Label)
        cm.ExecuteReader()
        cm.Dispose()

        lsw.SelectedItems(0).Text = e.Label
    End Sub

    Private Sub txtF1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtF1.KeyPress
        Select Case e.KeyChar
            ' Pressing Enter in the filter box applies the filter.
            Case ChrW(Keys.Enter)
                LSW_Filter(cmnuFilter, Nothing)
        End Select
    End Sub

    Private Sub lsw_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsw.SelectedIndexChanged
        If IsNothing(lsw.FocusedItem) Then Exit Sub

        ' These actions are enabled only for negative ids, so an id of 0 also disables them.
        cmnuEdit.Enabled = Val(lsw.FocusedItem.Name) < 0
        cmnuRename.Enabled = cmnuEdit.Enabled
        cmnuDel.Enabled = cmnuEdit.Enabled
        btnDel.Enabled = cmnuEdit.Enabled
    End Sub
End Class
