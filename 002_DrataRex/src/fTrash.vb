' Shows one list of everything soft-deleted: plant records in impianti and contact records in
' rubrica whose del flag is set, plus files found in the "recycled" subfolder of the panel and
' user data directories. From that list the user can restore items or remove them for good. Each
' list item stores its kind as text in the Tag of its first subitem, and its key (Name) holds
' either the record id or the file's full path. Restore and delete read that Tag back with Val to
' choose between a table update and a file operation. Both walk the selection from the end, so
' removing a row does not shift the rows still to be handled.
Imports DravoTec.Procedure

Imports System.Data.OleDb
Imports System.IO
Imports System.IO.Directory
Imports System.IO.Path


Public Class fTrash

    ''' <summary>
    ''' Sets up toolbar size, MDI mode, localized texts and layout from the configuration before
    ''' LoadItems fills the list, so the list is built on a fully configured form.
    ''' </summary>
    Private Sub fTrash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mMain.Set_Toolbar_Size(tlb, mCfg.myCfgGeneral.icon_size)
        Call mMain.Set_Toolbar_MDI(tlb, mCfg.myCfgGeneral.mdi)
        Call mMain.Set_Menu_MDI(mnu, mCfg.myCfgGeneral.mdi)
        Call mOledb.GetAllTXT(Me, Nothing, cnMain)
        Call mCfg.SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 1)
        Call LoadItems()
    End Sub

#Region " CESTINO "

    ''' <summary>
    ''' A record is restored by setting del back to 0. A file is restored by moving it out of
    ''' "recycled" into the folder of the record that owned it. Any item that fails a check is
    ''' skipped and stays in the list.
    ''' </summary>
    Private Sub RestoreItems(sender As Object, e As EventArgs) Handles cmnuRestore.Click, btnRestore.Click
        Dim aFileName As String
        Dim k, ik As Integer
        Dim sTbl, sOriFileName, anItemDirectory, sID, sFile As String
        Dim oSQL As OleDbCommand

        Me.Cursor = Cursors.WaitCursor
        lsw.SuspendLayout()
        ' The loop runs backwards because each handled item is removed from lsw, which also
        ' removes it from SelectedItems.
        For k = lsw.SelectedItems.Count - 1 To 0 Step -1
            With lsw.SelectedItems(k)
                If Val(.SubItems(0).Tag) = enumTrash.file Then

                    ' Recycled files are named "[id]original". For "[12]report.pdf", ik is 4, sID
                    ' is "12" and aFileName is "report.pdf". A name with no closing bracket, or
                    ' with "[]", is skipped.
                    sTbl = GetFileName(.Name)
                    If Not sTbl.StartsWith("[") Then Continue For
                    ik = InStr(sTbl, "]", CompareMethod.Text)
                    If ik <= 2 Then Continue For
                    sID = Mid$(sTbl, 2, ik - 2)
                    aFileName = Mid$(sTbl, ik + 1)
                    If Not IsNumeric(sID) Then Continue For

                    ' The start of the full path tells which owner table to check: plants under
                    ' DirDataPanel, contacts under DirDataUser.
                    If .Name.StartsWith(myCfg.DirDataPanel) Then
                        'SE non esiste piu' l'impianto, esce
                        If mEnvironment.GetFieldValue("SELECT id FROM impianti WHERE id=" & sID, "id", cnMain) = "" Then Continue For
                        anItemDirectory = Combine(myCfg.DirDataPanel, sID)
                        If Not Exists(anItemDirectory) Then CreateDirectory(anItemDirectory)
                        ' The target name comes from mProcedure.GetFirstFileName for the owner's
                        ' id folder. The folder is created first so that call has a place to look.
                        sOriFileName = mProcedure.GetFirstFileName(anItemDirectory, aFileName)

                        anItemDirectory = Combine(myCfg.DirDataPanel, "recycled")
                        ' sTbl still holds the bare "[id]name", so it is joined back onto the
                        ' recycled folder to get the source path for the move.
                        sTbl = Combine(anItemDirectory, sTbl)
                        IO.File.Move(sTbl, sOriFileName)
                    ElseIf .Name.StartsWith(myCfg.DirDataUser) Then
                        'SE non esiste piu' l'utente, esce
                        If mEnvironment.GetFieldValue("SELECT id FROM rubrica WHERE id=" & sID, "id", cnMain) = "" Then Continue For
                        anItemDirectory = Combine(myCfg.DirDataUser, sID)
                        If Not Exists(anItemDirectory) Then CreateDirectory(anItemDirectory)
                        sOriFileName = mProcedure.GetFirstFileName(anItemDirectory, aFileName)

                        anItemDirectory = Combine(myCfg.DirDataUser, "recycled")
                        sTbl = Combine(anItemDirectory, sTbl)
                        IO.File.Move(sTbl, sOriFileName)
                    Else
                        Continue For
                    End If

                Else
                    ' For records, mMain.GetTbl maps the kind to its table name. An empty result
                    ' means the kind has no table, so the item is left in place.
                    sFile = mMain.GetTbl(Val(.SubItems(0).Tag))
                    If sFile = "" Then Continue For

                    ' .Name is the record id here, because LoadTblItems keys record items by id.
                    aFileName = " UPDATE " & sFile & " SET del=0 WHERE id=" & .Name
                    Select Case Val(.SubItems(0).Tag)
                        Case enumTrash.oper, enumTrash.guest, enumTrash.pnl
                            oSQL = New OleDbCommand(aFileName, cnMain)
                        Case Else
                            oSQL = New OleDbCommand(aFileName, cnMain)
                    End Select

                    oSQL.ExecuteNonQuery()
                    oSQL.Dispose()
                End If

                lsw.Items.Remove(lsw.SelectedItems(k))
            End With
        Next

        ' Open forms are reached late-bound by name. The record grid reloads its data, and the
        ' panel and user forms reload their file lists, so restored items show up there at once.
        For Each frm As Object In Application.OpenForms
            Select Case LCase(frm.name)
                Case "fanag"
                    frm.GRD_RefreshData()
                Case "fpnl", "fusr"
                    frm.LSW_LoadFiles()
            End Select
        Next

        lsw.ResumeLayout()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Works on the current selection, so callers must select the items first. Files and record
    ''' folders are sent to the Windows recycle bin rather than erased. A record's row is deleted
    ''' from its table only after its folder was found and recycled. Any exception is swallowed and
    ''' the item stays listed.
    ''' </summary>
    Private Sub DeleteItems()
        Dim oSQL As New OleDbCommand("", cnMain)
        Dim k As Integer
        Dim anItemDirectory, sTbl As String

        Me.Cursor = Cursors.WaitCursor
        lsw.SuspendLayout()
        For k = lsw.SelectedItems.Count - 1 To 0 Step -1
            With lsw.SelectedItems(k)
                If Val(.SubItems(0).Tag) = enumTrash.file Then
                    Try
                        'ELIMINA SOLO IN CESTINO!

                        'Potrebbe essere che l'utente, non attento, cancelli un file precedentemente cancellato 
                        'per esempio dagli impianti: quindi questo file è già stato rimosso, ma rimane in memoria!
                        'quindi appena proviamo a rimuoverlo di nuovo sorge un errore...
                        'giusto per Sicurezza, controllo che esista prima di eliminarlo!

                        anItemDirectory = Combine(myCfg.DirDataPanel, "recycled")
                        ' .Name holds an absolute path, so Path.Combine returns it unchanged. This
                        ' means files from the user recycled folder resolve correctly too, even
                        ' though the base is the panel folder.
                        anItemDirectory = Combine(anItemDirectory, .Name)

                        If Not File.Exists(anItemDirectory) Then Continue For
                        ' Sends the file to the Windows recycle bin and shows only error dialogs.
                        ' (FileIO.FileSystem's own DeleteFile: Mono's My.Computer.FileSystem.DeleteFile with
                        ' these options looks for a folder.)
                        FileIO.FileSystem.DeleteFile(anItemDirectory, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                        lsw.Items.Remove(lsw.SelectedItems(k))
                    Catch ex As Exception
                    End Try
                Else
                    sTbl = mMain.GetTbl(Val(.SubItems(0).Tag))
                    If sTbl.Length = 0 Then Continue For

                    'Potrebbe essere che l'utente, non attento, cancelli una directory precedentemente cancellata 
                    'per esempio dagli impianti: quindi questa directory e' già stata rimossa, ma rimane in memoria!
                    'quindi appena proviamo a rimuoverla di nuovo sorge un errore...
                    'giusto per Sicurezza, controllo che esista prima di eliminarla!

                    Select Case Val(.SubItems(0).Tag)
                        Case enumTrash.pnl
                            ' Val turns the id key into a number, so the folder is the bare id
                            ' under the data root, for example DirDataPanel\12.
                            anItemDirectory = Combine(myCfg.DirDataPanel, Val(.Name))
                        Case enumTrash.guest, enumTrash.oper
                            anItemDirectory = Combine(myCfg.DirDataUser, Val(.Name))
                        Case Else
                            ' An empty path makes Directory.Exists return False, so unknown kinds
                            ' are skipped by the next check.
                            anItemDirectory = ""
                    End Select

                    Try
                        ' If the folder is missing, the loop moves on before the DELETE runs, so
                        ' that record stays in the table and in the list.
                        If Not Directory.Exists(anItemDirectory) Then Continue For
                        'ELIMINA SOLO IN CESTINO!
                        My.Computer.FileSystem.DeleteDirectory(anItemDirectory, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                        oSQL.CommandText = "DELETE * FROM " & sTbl & " WHERE id=" & .Name
                        oSQL.ExecuteNonQuery()
                        lsw.Items.Remove(lsw.SelectedItems(k))
                    Catch ex As Exception
                    End Try

                End If
            End With
        Next
        lsw.ResumeLayout()
        oSQL.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Does nothing when nothing is selected. DefaultButton2 makes Cancel the default answer, so
    ''' pressing Enter does not delete.
    ''' </summary>
    Private Sub ClearSelectedItems(sender As Object, e As EventArgs, Optional viewmsg As Boolean = False) Handles cmnuDelete.Click, btnDelete.Click
        If lsw.SelectedItems.Count = 0 Then Exit Sub
        Select Case MsgBox(GetTXT(725, cnMain), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) '0725 Cancellare irreversibilmente? 
            Case MsgBoxResult.Cancel : Exit Sub
        End Select
        Call DeleteItems()
    End Sub

    Private Sub ClearAllItems(sender As Object, e As EventArgs) Handles mnuClear.Click, btnErase.Click
        Select Case MsgBox(GetTXT(1876, cnMain), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) '1876 Svuotare irreversibilmente il cestino? 
            Case MsgBoxResult.Cancel : Exit Sub
        End Select

        ' Selects every row so that DeleteItems, which only looks at the selection, processes the
        ' whole trash.
        For i As Integer = 0 To lsw.Items.Count - 1
            lsw.Items(i).Selected = True
        Next
        Call DeleteItems()
    End Sub

#End Region
#Region " TRASH - LISTVIEW "
    ''' <summary>
    ''' Builds or reuses the list item for one recycled file, keyed by its full path. The shown text
    ''' is the owner's name (decrypted for contacts, "UNKNOWN" if not found) followed by " \ " and
    ''' the original file name. Extra columns are appended: a panel name or panel name and code for
    ''' .prg, .mem and .mw files, or an empty column for other files, then the last write time and
    ''' the size.
    ''' </summary>
    Private Function LSW_LoadFile(sFilePath As String, ByRef lsw As ListView) As ListViewItem
        Dim i As Integer
        Dim sTbl, sTitle, sOpt As String
        Dim anItem As ListViewItem = Nothing

        sTbl = GetFileName(sFilePath)
        If Not sTbl.StartsWith("[") Then Return anItem
        i = InStr(sTbl, "]", CompareMethod.Text)
        If i <= 2 Then Return anItem

        sOpt = Mid$(sTbl, i + 1)
        If Not IsNumeric(Mid$(sTbl, 2, i - 2)) Then
            sTitle = ""
        ElseIf sFilePath.StartsWith(myCfg.DirDataPanel) Then
            sTitle = mEnvironment.GetFieldValue("SELECT name FROM impianti WHERE id=" & Mid$(sTbl, 2, i - 2), "name", cnMain)
        ElseIf sFilePath.StartsWith(myCfg.DirDataUser) Then
            sTitle = mEnvironment.GetFieldValue("SELECT name FROM rubrica WHERE id=" & Mid$(sTbl, 2, i - 2), "name", cnMain)
            sTitle = mCrypto.DB_Decrypto(sTitle)
        Else
            sTitle = ""
        End If

        If sTitle = "" Then sTitle = "UNKNOWN"
        sTitle = sTitle & " \ " & sOpt

        If lsw.Items.ContainsKey(sFilePath) Then
            anItem = lsw.Items(sFilePath)
        Else
            anItem = lsw.Items.Add(sFilePath, sTitle, 0)
        End If
        ' The text is lowercased so that entries compare the same regardless of case.
        anItem.Text = LCase(anItem.Text)  'x via degli errori nel cestino (case sensitive)

        Select Case GetExtension(sFilePath)
            Case ".prg"
                anItem.Group = lsw.Groups("gprg")
                anItem.ImageKey = "prg"
                sTbl = mOledb.GetPnlNameAndPnlCodeFromPrg(sFilePath, cnMain)
                anItem.SubItems.Add(sTbl)

            Case ".mem"
                anItem.Group = lsw.Groups("gmem")
                anItem.ImageKey = "mem"
                anItem.SubItems.Add(mOledb.GetPnlNameFromPrg(sFilePath, cnMain))

            Case ".mw"
                anItem.Group = lsw.Groups("gmw")
                anItem.ImageKey = "mw"
                anItem.SubItems.Add(mOledb.GetPnlNameFromPrg(sFilePath, cnMain))

            Case Else
                ' Other extensions get their icon loaded into the small image list under the
                ' extension key, which ImageKey then refers to.
                mProcedure.LoadFileIco(sFilePath, lsw.SmallImageList)

                anItem.ImageKey = GetExtension(sFilePath)
                anItem.Group = lsw.Groups("gdoc")
                anItem.SubItems.Add("")
        End Select

        anItem.SubItems.Add(File.GetLastWriteTime(sFilePath))
        anItem.SubItems.Add(mProcedure.GetFileSize(sFilePath))

        Return anItem
    End Function

    ''' <summary>
    ''' Adds items of one kind. Files come from both recycled folders. Records come from the
    ''' matching query, keyed by id and placed in the kind's group, with the kind written into the
    ''' first subitem's Tag. Unknown kinds exit without touching the list.
    ''' </summary>
    Public Sub LoadTblItems(aType As Integer)
        Dim first As Boolean = False
        Dim anItem As ListViewItem
        Dim objtype As ListViewGroup
        Dim oSQL As OleDbCommand

        If aType = enumTrash.file Then
            'carica l'elenco dei files cancellati
            Dim diTRASH As String
            diTRASH = Combine(myCfg.DirDataPanel, "recycled")
            If Exists(diTRASH) Then
                For Each filename As String In GetFiles(diTRASH)
                    anItem = LSW_LoadFile(filename, lsw)
                    ' Tag is written only when LSW_LoadFile accepted the name. Files not in the
                    ' "[id]" form never enter the list.
                    If Not IsNothing(anItem) Then anItem.SubItems(0).Tag = CStr(aType)
                Next
            End If

            diTRASH = Combine(myCfg.DirDataUser, "recycled")
            If Exists(diTRASH) Then
                For Each filename As String In GetFiles(diTRASH)
                    anItem = LSW_LoadFile(filename, lsw)
                    If Not IsNothing(anItem) Then anItem.SubItems(0).Tag = CStr(aType)
                Next
            End If
            Exit Sub
        End If

        Dim sSQL As String
        Select Case aType
            Case enumTrash.pnl
                sSQL = "SELECT id, name FROM impianti WHERE del<>0"
                oSQL = New OleDbCommand(sSQL, cnMain)
                objtype = lsw.Groups("gpnl")

            Case enumTrash.guest
                first = True
                ' The lvl column holds encrypted text, so the GUEST level is encrypted before
                ' comparison. Guests match it exactly, and operators are every other level.
                sSQL = "SELECT id, name FROM rubrica WHERE del<>0 AND lvl='" & DB_Crypto(eLivelli.GUEST.ToString) & "'"
                oSQL = New OleDbCommand(sSQL, cnMain)
                objtype = lsw.Groups("gcust")

            Case enumTrash.oper
                first = True
                sSQL = "SELECT id, name FROM rubrica WHERE del<>0 AND lvl<>'" & DB_Crypto(eLivelli.GUEST.ToString) & "'"
                oSQL = New OleDbCommand(sSQL, cnMain)
                objtype = lsw.Groups("goper")
            Case Else
                Exit Sub
        End Select

        Dim oDR As OleDbDataReader = oSQL.ExecuteReader
        If oDR.HasRows = True Then
            Do While oDR.Read
                If lsw.Items.ContainsKey(oDR(0).ToString) Then
                    anItem = lsw.Items(oDR(0).ToString)
                Else
                    anItem = lsw.Items.Add(oDR(0).ToString, oDR(1).ToString, 0)
                    ' Contact names are stored encrypted. The first flag, set only for the rubrica
                    ' kinds, decrypts them for display, while plant names are shown as stored.
                    If first Then anItem.Text = mCrypto.DB_Decrypto(anItem.Text)

                End If

                anItem.Group = objtype
                anItem.SubItems.Add("")
                anItem.SubItems(0).Tag = CStr(aType)
            Loop
        End If
        oDR.Close()
        oSQL.Dispose()

    End Sub

    ''' <summary>
    ''' Clears the list and reloads every kind in a fixed order: plants, guests, operators, then
    ''' files.
    ''' </summary>
    Private Sub LoadItems()
        lsw.Items.Clear()

        Call LoadTblItems(enumTrash.pnl)
        Call LoadTblItems(enumTrash.guest)
        Call LoadTblItems(enumTrash.oper)
        Call LoadTblItems(enumTrash.file)

    End Sub

#End Region

End Class
