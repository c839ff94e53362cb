' Lists the subfolders of a chosen sync folder in a tree, shows the files of the selected
' subfolder in a list, and copies either whole checked folders or the selected files into
' per-record folders under the data panel directory. Each subfolder name is looked up in the
' impianti table; when no live row matches, a new id is taken and a row inserted, and that id
' becomes the target folder name. Changing the folder text rebuilds the tree, and selecting a tree
' node refills the list. Other buttons check, select or delete folders and files on disk. After an
' import the chosen folder is written back to the backup settings.
Imports System.IO
Imports System.Data.OleDb

Public Class fBck2
    Public myMode As Integer = 0
    ''' <summary>
    ''' Connection for the impianti lookups and inserts; this form never assigns it, so it must be
    ''' set and open before either import button runs.
    ''' </summary>
    Public myCn As OleDbConnection
    Private Sub fBck2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call mOledb.GetAllTXT(Me, Nothing, cnMain)
        Call SetFormLayout(Me, fMain, myCfgDrawing, 0)

        Me.txtFLD.BackColor = Color.GhostWhite
        Me.Label1.BackColor = Color.Transparent
        Me.Label1.ForeColor = Me.pn.ForeColor
        Me.lblFLD.BackColor = Color.Transparent

        Me.sp.BackColor = Me.pn.BackColor


        ' Setting the text below fires txtFLD_TextChanged, which builds the tree from the saved
        ' sync folder.
        Call Get_CfgBCK(myCfg.DirSys, myCfgBCK)
        Me.txtFLD.Text = myCfgBCK.SincroFolder
    End Sub

    Private Sub txtFLD_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFLD.TextChanged
        ' A path that does not exist, such as one typed halfway, returns without clearing, so the
        ' tree keeps the previous folder's nodes.
        If Directory.Exists(Me.txtFLD.Text) = False Then Return
        Me.trw.Nodes.Clear()
        For Each dir As String In Directory.GetDirectories(Me.txtFLD.Text)
            ' The node key holds the full path and the text holds only the folder name; later
            ' handlers read Name as the path on disk.
            Me.trw.Nodes.Add(dir, Path.GetFileName(dir), 0)
        Next
        If Me.trw.Nodes.Count = 0 Then Return
        ' Selecting the first node raises AfterSelect, which fills the file list.
        Me.trw.SelectedNode = Me.trw.Nodes(0)
    End Sub

    Private Sub btnFLD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFLD.Click
        ' The dialog opens at the saved folder, not at the current text.
        Me.FBD.SelectedPath = myCfgBCK.SincroFolder
        If Me.FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtFLD.Text = Me.FBD.SelectedPath
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        Dim cFILES As String, cFilePUT As String
        Dim mySolved As Boolean = False, i As Integer, j As Integer
        Dim ImportInAnag As Boolean = False

        ' Nothing is imported unless at least one folder is checked.
        For i = 0 To Me.trw.Nodes.Count - 1
            If Me.trw.Nodes(i).Checked = True Then
                mySolved = True
                Exit For
            End If
        Next

        If mySolved = False Then
            MessageBox.Show(GetTXT(1968, cnMain), myCfg.SoftwareName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        For Each mySelectedNode As TreeNode In Me.trw.Nodes
            If mySelectedNode.Checked = True Then
                '-------------------------
                cFILES = GetFieldValue("SELECT id FROM impianti WHERE del=0 AND name='" & mySelectedNode.Text.Replace("'", "''") & "'", "id", myCn)
                ' An empty result means no live row has this name, so a row is inserted and its
                ' new id is used as the folder name.
                If cFILES.Length = 0 Then
                    Dim lID As Long = GetFreeID(1, "impianti", myCn)
                    Dim cmd As New OleDbCommand("INSERT INTO impianti (id, name) VALUES (" & lID & ",'" & mySelectedNode.Text.Replace("'", "''") & "')", myCn)
                    cmd.ExecuteNonQuery()
                    cmd.Dispose()
                    cFILES = lID.ToString
                    ImportInAnag = True
                End If
                '--------------------------
                cFilePUT = IO.Path.Combine(myCfg.DirDataPanel, cFILES)
                Dim PUTs As String = mySelectedNode.Name
                Try
                    If Directory.Exists(cFilePUT) = False Then
                        Directory.CreateDirectory(cFilePUT)
                    End If
                    For Each f As String In Directory.GetFiles(PUTs)
                        ' Files with a .ldb extension are never copied.
                        If IO.Path.GetExtension(f) = ".ldb" Then Continue For
                        ' The name from GetFirstFileName is the copy destination; File.Copy
                        ' without overwrite throws if that file already exists.
                        Dim NEWName As String = GetFirstFileName(cFilePUT, IO.Path.GetFileName(f))
                        File.Copy(f, NEWName)
                    Next
                    ' Only a folder whose files all copied is unchecked; on any exception the
                    ' error is swallowed and the node stays checked, showing which folders failed.
                    mySelectedNode.Checked = False
                    Application.DoEvents()
                Catch ex As Exception

                End Try
            End If
        Next mySelectedNode
        '---------------------------------
        If ImportInAnag = True Then
            ' Only when a new impianti row was added are open fanag forms of type 33 refreshed,
            ' called late bound on Object.
            For Each frm As Object In Application.OpenForms
                Select Case LCase(frm.name)
                    Case "fanag"
                        If Val(frm.mytype) = 33 Then
                            Call frm.GRD_RefreshData()
                        End If
                End Select
            Next frm
        End If
        '---------------------------------
        myCfgBCK.SincroFolder = txtFLD.Text
        Call Set_CfgBCK(myCfg.DirSys, myCfgBCK)
        MsgBox(GetTXT(815, cnMain), MsgBoxStyle.Information, myCfg.SoftwareName)
    End Sub

    Private Sub trw_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trw.AfterSelect
        Dim myItm As ListViewItem
        Me.lsw.Items.Clear()
        ' The node's Name is the full directory path set when the tree was built.
        For Each f As String In Directory.GetFiles(e.Node.Name)
            If Path.GetExtension(f) = ".ldb" Then Continue For
            ' The item key is the full file path, which the delete and copy buttons use; only the
            ' shown text is lowercased.
            myItm = Me.lsw.Items.Add(f, Path.GetFileName(f).ToLower, 0)
            myItm.SubItems.Add(File.GetLastWriteTime(f))
            myItm.SubItems.Add(GetFileSize(f))


            ' The comparison is case sensitive, so a file ending in .PRG falls to Case Else and
            ' joins the gdoc group.
            Select Case Path.GetExtension(f)
                Case ".prg"
                    myItm.ImageKey = "prg"
                    myItm.Group = lsw.Groups("gprg")
                Case ".mem"
                    myItm.ImageKey = "mem"
                    myItm.Group = lsw.Groups("gmem")
                Case ".mw"
                    myItm.ImageKey = "mw"
                    myItm.Group = lsw.Groups("gmw")
                Case Else
                    LoadFileIco(f, Me.lsw.SmallImageList)
                    ' The image key is the raw extension, the same string that the previous line's
                    ' call receives with the path.
                    myItm.ImageKey = Path.GetExtension(f)
                    myItm.Group = lsw.Groups("gdoc")
            End Select
        Next f
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim i As Integer
        Dim mySolved As Boolean = False
        '------------------------------------------
        For i = 0 To Me.trw.Nodes.Count - 1
            If Me.trw.Nodes(i).Checked = True Then
                mySolved = True
                Exit For
            End If
        Next
        ' With nothing checked it exits without any message, unlike the import button.
        If mySolved = False Then Exit Sub
        '-------------------------------------------
        i = MsgBox(GetTXT(725, cnMain), MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)
        If i = MsgBoxResult.Cancel Then Exit Sub
        '-------------------------------------------
        For i = Me.trw.Nodes.Count - 1 To 0 Step -1
            If Me.trw.Nodes(i).Checked = True Then
                Try
                    If Directory.Exists(Me.trw.Nodes(i).Name) = True Then
                        ' Deletion is recursive, removing every file and subfolder.
                        Directory.Delete(Me.trw.Nodes(i).Name, True)
                    End If
                    ' A node is removed even if its folder was already gone; if the delete throws,
                    ' the node stays.
                    Me.trw.Nodes.RemoveAt(i)
                    Application.DoEvents()
                Catch ex As Exception

                End Try
            End If
        Next
        ' The list is cleared or refilled from the first node, since its files may belong to a
        ' deleted folder.
        If Me.trw.Nodes.Count = 0 Then
            Me.lsw.Items.Clear()
        Else
            Me.trw.SelectedNode = Me.trw.Nodes(0)
        End If
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        For Each mySelectedNode As TreeNode In Me.trw.Nodes
            mySelectedNode.Checked = True
        Next mySelectedNode
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        For Each mySelectedNode As TreeNode In Me.trw.Nodes
            mySelectedNode.Checked = False
        Next mySelectedNode
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        For Each m As ListViewItem In Me.lsw.Items
            m.Selected = True
        Next
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        For Each m As ListViewItem In Me.lsw.Items
            m.Selected = False
        Next
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        Dim i As Integer
        '-------------------------------------------
        If Me.lsw.SelectedItems.Count = 0 Then Exit Sub
        '-------------------------------------------
        i = MsgBox(GetTXT(725, cnMain), MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)
        If i = MsgBoxResult.Cancel Then Exit Sub
        '-------------------------------------------
        For i = Me.lsw.Items.Count - 1 To 0 Step -1
            If Me.lsw.Items(i).Selected = True Then
                Try
                    If File.Exists(Me.lsw.Items(i).Name) = True Then
                        File.Delete(Me.lsw.Items(i).Name)
                    End If
                    Me.lsw.Items.RemoveAt(i)
                    Application.DoEvents()
                Catch ex As Exception

                End Try
            End If
        Next
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        Dim cFILES As String, cFilePUT As String
        Dim mySolved As Boolean = False
        Dim ImportInAnag As Boolean = False

        If Me.lsw.SelectedItems.Count = 0 Then
            MessageBox.Show(GetTXT(1968, cnMain), myCfg.SoftwareName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        '-----------------------------------------------
        cFILES = GetFieldValue("SELECT id FROM impianti WHERE del=0 AND name='" & Me.trw.SelectedNode.Text.Replace("'", "''") & "'", "id", myCn)
        If cFILES.Length = 0 Then
            Dim lID As Long = GetFreeID(1, "impianti", myCn)
            Dim cmd As New OleDbCommand("INSERT INTO impianti (id, name) VALUES (" & lID & ",'" & Me.trw.SelectedNode.Text.Replace("'", "''") & "')", myCn)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            cFILES = lID.ToString
            ImportInAnag = True
        End If
        cFilePUT = IO.Path.Combine(myCfg.DirDataPanel, cFILES)

        ' The target folder is created once before the loop, not for each file.
        If Directory.Exists(cFilePUT) = False Then
            Directory.CreateDirectory(cFilePUT)
        End If
        Dim NEWName As String
        For Each mySelectedItem As ListViewItem In Me.lsw.Items
            ' AfterSelect never lists .ldb files, so this skip applies only to items added some
            ' other way.
            If IO.Path.GetExtension(mySelectedItem.Name) = ".ldb" Then Continue For
            If mySelectedItem.Selected = True Then
                Try
                    NEWName = GetFirstFileName(cFilePUT, IO.Path.GetFileName(mySelectedItem.Name))
                    File.Copy(mySelectedItem.Name, NEWName)
                    ' A file that copied is deselected; one that failed stays selected and its
                    ' error is swallowed.
                    mySelectedItem.Selected = False
                    Application.DoEvents()
                Catch ex As Exception

                End Try
            End If
        Next mySelectedItem
        '---------------------------------
        If ImportInAnag = True Then
            For Each frm As Object In Application.OpenForms
                Select Case LCase(frm.name)
                    Case "fanag"
                        If Val(frm.mytype) = 33 Then
                            Call frm.GRD_RefreshData()
                        End If
                End Select
            Next frm
        End If
        '---------------------------------
        myCfgBCK.SincroFolder = txtFLD.Text
        Call Set_CfgBCK(myCfg.DirSys, myCfgBCK)
        MsgBox(GetTXT(815, cnMain), MsgBoxStyle.Information, myCfg.SoftwareName)
    End Sub

    Private Sub lblFLD_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblFLD.LinkClicked
        Try
            ' Starting a folder path opens it in the shell; any failure, such as a missing path,
            ' is shown as a message.
            System.Diagnostics.Process.Start(txtFLD.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, myCfg.SoftwareName)
        End Try
    End Sub
End Class
