''' <summary>
''' Lets the user pick a firmware command and a .bin file, then passes a byte payload to the owning
''' cComm2 object. LoadFW fills cmb with display texts and cmb2 with command codes, so equal indexes
''' in the two lists belong to the same database row. myCaller must be set before the form loads,
''' because both loading and OK read its Prg(0).
''' </summary>
Public Class fFW2

    Public myCaller As cComm2

    Private Function OFD_GetFWFile(s As String) As String
        Dim sRet As String = ""

        OFD.Filter = "Bin files (*.bin)|*.bin|All files (*.*)|*.*"
        OFD.Multiselect = False
        OFD.InitialDirectory = mEnvironment.myCfg.DirData
        OFD.FileName = s
        If OFD.ShowDialog() = DialogResult.OK Then
            sRet = OFD.FileName
        End If

        Return sRet
    End Function
    Private Sub LoadFW()
        Dim myCMD As System.Data.OleDb.OleDbCommand
        Dim drd As System.Data.OleDb.OleDbDataReader

        cmb.Items.Clear()
        cmb2.Items.Clear()

        ' Only rows whose pnl column matches the caller's Prg(0) value are listed.
        myCMD = New System.Data.OleDb.OleDbCommand("SELECT * FROM pnl_cmdfw WHERE pnl=" & myCaller.Prg(0).ToString, mEnvironment.cnMain)
        drd = myCMD.ExecuteReader()

        While drd.Read = True
            cmb.Items.Add(drd.Item("txt"))
            cmb2.Items.Add(drd.Item("cmd"))
        End While

        drd.Close()
        myCMD.Dispose()
    End Sub

    Private Sub fFW2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '*** Carica le label dal DB
        mOledb.GetAllTXT(Me, Nothing, mEnvironment.cnMain)
        '*******

        '*** Setta la dim della form
        Me.Size = New Size(457, 282)

        '*** Centra la form sullo schermo
        Dim locationOnForm = New Point((My.Computer.Screen.Bounds.Size.Width - Me.Width) \ 2, (My.Computer.Screen.Bounds.Height - Me.Height) \ 2)
        Me.Location = locationOnForm

        '*** Setta il layout secondo gli standard grafici dell'applicazione
        mCfg.SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 0)

        LoadFW()

        ' When no rows were loaded, SelectedIndex stays -1.
        If cmb.Items.Count > 0 Then
            cmb.SelectedIndex = 0
        End If
        txtFile.Text = ""

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim br() As Byte
        Dim lst As New List(Of Byte)

        If IO.File.Exists(txtFile.Text) = False Then
            Exit Sub
        End If

        If myCaller.IsRunning = False Then
            Exit Sub
        End If

        lst.Add(myCaller.Prg(0))
        ' The command code is split little-endian, low byte first; for example, 515 gives 3 here
        ' and 2 on the next line.
        lst.Add(CByte(cmb2.Items(cmb.SelectedIndex) Mod 256))
        lst.Add(CByte(cmb2.Items(cmb.SelectedIndex) \ 256))

        br = IO.File.ReadAllBytes(txtFile.Text)
        lst.AddRange(br)

        ' The payload is Prg(0), the two code bytes and then the whole file content, sent with
        ' command 131.
        myCaller.SetCommand(131, lst, mEnvironment.GetTXT(2382, mEnvironment.cnMain))
        Me.Close()

    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim s As String
        s = OFD_GetFWFile(txtFile.Text)
        If s <> "" Then
            txtFile.Text = OFD.FileName
        End If
    End Sub

    Private Sub txtFile_TextChanged(sender As Object, e As EventArgs) Handles txtFile.TextChanged
        ' OK is enabled only while the path names an existing file; btnOK_Click checks again
        ' because the file can disappear after this.
        btnOK.Enabled = IO.File.Exists(txtFile.Text)
    End Sub
End Class
