''' <summary>
''' Manages backups of the data directory through a list of the subfolders of the folder typed in
''' txtFLD, where each item's key is the folder's full path and its text is the folder name. Button1
''' copies myCfg.DirData into a new timestamped subfolder, Button2 deletes the focused backup, and
''' Button3 restores it. A restore closes cnMain, copies the backup over the data directory, reopens
''' the connection, opens the first form and closes this one. Each action saves txtFLD's path to the
''' backup config, which fBck_Load reads back.
''' </summary>
Public Class fBck

    Private Sub LoadBck()
        Dim path As String = ""
        Dim itm As ListViewItem
        Dim s As String

        Try
            ' The existence check comes before Clear, so an invalid or half-typed path leaves the
            ' list as it was.
            If IO.Directory.Exists(txtFLD.Text) = False Then Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try

        lsw.Items.Clear()

        For Each s In IO.Directory.GetDirectories(txtFLD.Text)
            path = IO.Path.GetDirectoryName(s)
            ' Mid is 1-based, and +2 skips the separator: for "C:\B\x" the parent "C:\B" has
            ' length 4, so the text is "x". The full path is the key that FocusedItem.Name and
            ' RemoveByKey use.
            itm = lsw.Items.Add(s, Mid(s, path.Length + 2), 0)
        Next

    End Sub

    Private Sub fBck_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        GetAllTXT(Me, Nothing, cnMain)
        SetFormLayout(Me, fMain, myCfgDrawing, 0)

        txtFLD.BackColor = Color.GhostWhite
        Label1.BackColor = Color.Transparent
        Label1.ForeColor = pn.ForeColor
        lblFLD.BackColor = Color.Transparent

        Panel1.BackColor = SystemColors.ButtonShadow
        Panel1.Height = 1

        Get_CfgBCK(myCfg.DirSys, myCfgBCK)
        txtFLD.Text = myCfgBCK.BackupFolder
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim itm As ListViewItem
        Dim fld As String
        Dim dir As String

        Cursor = Cursors.WaitCursor

        ' The name has one-second resolution, so two backups in the same second go to one folder,
        ' which CopyDirectory overwrites.
        fld = "archive " & Format(Now, "yyyyMMdd HHmmss")
        dir = IO.Path.Combine(txtFLD.Text, fld)

        My.Computer.FileSystem.CopyDirectory(myCfg.DirData, dir, True)

        itm = lsw.Items.Add(dir, fld, 0)
        itm.Selected = True
        lsw.FocusedItem = itm

        Cursor = Cursors.Default

        myCfgBCK.BackupFolder = txtFLD.Text
        Set_CfgBCK(myCfg.DirSys, myCfgBCK)

    End Sub

    Private Sub btnFLD_Click(sender As Object, e As EventArgs) Handles btnFLD.Click
        FBD.SelectedPath = myCfg.DirBck
        FBD.ShowDialog()
        ' Setting Text raises TextChanged, which reloads the list.
        txtFLD.Text = FBD.SelectedPath
    End Sub

    Private Sub txtFLD_TextChanged(sender As Object, e As EventArgs) Handles txtFLD.TextChanged
        LoadBck()
    End Sub

    Private Sub lblFLD_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblFLD.LinkClicked
        Try
            Process.Start(txtFLD.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, myCfg.SoftwareName)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim deldir As String
        If lsw.FocusedItem Is Nothing Then Exit Sub
        Cursor = Cursors.WaitCursor

        ' Name holds the full path given as the key when the item was added.
        deldir = lsw.FocusedItem.Name
        Try
            If IO.Directory.Exists(deldir) Then
                IO.Directory.Delete(deldir, True)
                lsw.Items.RemoveByKey(deldir)
            End If
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try
        Cursor = Cursors.Default

        myCfgBCK.BackupFolder = txtFLD.Text
        Set_CfgBCK(myCfg.DirSys, myCfgBCK)

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim deldir As String
        Dim a As fAnag

        If lsw.FocusedItem Is Nothing Then Exit Sub
        deldir = lsw.FocusedItem.Name
        ' A backup folder removed outside the program only drops its list entry.
        If IO.Directory.Exists(deldir) = False Then
            lsw.Items.RemoveByKey(deldir)
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor

        EraseConnection(cnMain, False)

        Try
            My.Computer.FileSystem.CopyDirectory(deldir, myCfg.DirData, True)
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try

        OpenConnection(myCfg.PathDbMain, cnMain)
        Cursor = Cursors.Default

        myCfgBCK.BackupFolder = txtFLD.Text
        Set_CfgBCK(myCfg.DirSys, myCfgBCK)

        '********************First Form to open*******************************
        a = OpenAnag(cnMain, GetSQL(33, 0), 33, fMain)
        a.WindowState = FormWindowState.Normal
        Me.Close()

    End Sub

End Class
