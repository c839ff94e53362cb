Imports System.IO

''' <summary>
''' Publishes a MyWeb project to the panel: the project file (.mw) is put in the export folder
''' myDir (emptied by fMyWeb before) and every file of myDir is sent by TFTP as "prj/name", to
''' the address and with the code stored in the project's options row (both can be changed
''' here). Tag is "OK" when every file was sent.
''' </summary>
Public Class fMyWebTFTP
    Public fCaller As fMyWeb
    Public myDir As String = ""

    Private Sub fMyWebTFTP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)
        SetFormLayout(Me, fMain, myCfgDrawing, 0)
        Tag = ""
        If fCaller IsNot Nothing AndAlso fCaller.myCN IsNot Nothing Then
            txtIP.Text = GetFieldValue("SELECT address FROM options", "address", fCaller.myCN)
            txtPwd.Text = GetFieldValue("SELECT code FROM options", "code", fCaller.myCN)
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If fCaller Is Nothing OrElse txtIP.Text.Trim = "" OrElse Not Directory.Exists(myDir) Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        lsw.Items.Clear()
        Tag = ""
        Dim ok As Boolean = True
        Try
            File.Copy(fCaller.myMWFile, Path.Combine(myDir, Path.GetFileName(fCaller.myMWFile)), True)
        Catch ex As Exception
            lsw.Items.Add(Path.GetFileName(fCaller.myMWFile)).SubItems.Add(ex.Message)
            ok = False
        End Try

        For Each f As String In Directory.GetFiles(myDir)
            Dim it As ListViewItem = lsw.Items.Add(Path.GetFileName(f))
            Application.DoEvents()
            Dim r As mEnvironment.tRes = TFTP_SendFile(f, "prj/" & Path.GetFileName(f), txtIP.Text.Trim, txtPwd.Text)
            it.SubItems.Add(If(r.id = 0, "OK", r.txt))
            If r.id <> 0 Then ok = False
        Next
        If ok Then Tag = "OK"
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class
