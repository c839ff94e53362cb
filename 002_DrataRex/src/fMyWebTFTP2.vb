Imports System.IO

''' <summary>
''' Downloads a MyWeb project from the panel: "prj/name of the project file" is received by TFTP
''' into the project's export folder and replaces the open project file. Tag then holds the
''' received path; it stays "" when nothing was downloaded, and fMyWeb reloads only otherwise.
''' </summary>
Public Class fMyWebTFTP2
    Public fCaller As fMyWeb

    Private Sub fMyWebTFTP2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)
        SetFormLayout(Me, fMain, myCfgDrawing, 0)
        Tag = ""
        If fCaller IsNot Nothing AndAlso fCaller.myCN IsNot Nothing Then
            Dim s As String = GetFieldValue("SELECT address FROM options", "address", fCaller.myCN)
            If s <> "" Then cmbAddress.Items.Add(s)
            cmbAddress.Text = s
            txtPwd.Text = GetFieldValue("SELECT code FROM options", "code", fCaller.myCN)
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If fCaller Is Nothing OrElse cmbAddress.Text.Trim = "" Then Exit Sub

        ' The export folder beside the project file, as fMyWeb's upload uses it.
        Dim sDir As String = Path.Combine(Path.GetDirectoryName(fCaller.myMWFile), Path.GetFileNameWithoutExtension(fCaller.myMWFile))
        If Not Directory.Exists(sDir) Then Directory.CreateDirectory(sDir)

        Me.Cursor = Cursors.WaitCursor
        lblRes.Text = ""
        Application.DoEvents()
        Dim r As mEnvironment.tRes = TFTP_ReceiveFile("prj/" & Path.GetFileName(fCaller.myMWFile), cmbAddress.Text.Trim, sDir, txtPwd.Text)
        Me.Cursor = Cursors.Default
        If r.id <> 0 Then
            lblRes.Text = r.txt
            Exit Sub
        End If

        ' The project's connection is closed while its file is replaced, then opened on it again.
        Try
            mEnvironment.EraseConnection(fCaller.myCN)
            File.Copy(r.txt, fCaller.myMWFile, True)
        Catch ex As Exception
            lblRes.Text = ex.Message
        End Try
        mEnvironment.OpenConnection(fCaller.myMWFile, fCaller.myCN)
        If lblRes.Text <> "" Then Exit Sub
        Tag = r.txt
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class
