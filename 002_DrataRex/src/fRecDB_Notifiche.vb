''' <summary>
''' Notification archive: the notifications (table 00n) of the day file chosen in dtp, newest
''' first, filtered by status (1 OK, 2 cancelled, 3 error, 4 sending, 5 expired) and by a text.
''' </summary>
Public Class fRecDB_Notifiche
    ' True until Load's CheckFilter: GetAllTXT sets dtp.Text, which raises ValueChanged under Mono.
    Private myLoading As Boolean = True
    Private ReadOnly myEnc As String() = {"destname", "address", "txt", "txt2"}
    Private ReadOnly myStatus As String() = {"*", "OK", "Annullata", "Errore", "In invio", "Scaduta"}
    Private ReadOnly myTypes As String() = {"", "Cloud", "Email"}

    Private Sub fRecDB_Notifiche_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mOledb.GetAllTXT(Me, Nothing, cnMain)
        Call mCfg.SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 1)
        sbCount.Tag = sbCount.Text
        ' The combo index is the status value; index 0 (kind 0) shows every status.
        cmbKind.Items.AddRange(myStatus)
        CheckFilter(Today, 0, "")
    End Sub

    ''' <summary>
    ''' Shows the day file of dt filtered by kind (status, 0 = all) and txt. True once the filter
    ''' is applied, so an open window is reused.
    ''' </summary>
    Public Function CheckFilter(dt As DateTime, kind As Integer, txt As String) As Boolean
        myLoading = True
        dtp.Value = dt.Date
        cmbKind.SelectedIndex = If(kind > 0 And kind < myStatus.Length, kind, 0)
        txtFind.Text = txt
        myLoading = False
        LoadRows()
        Return True
    End Function

    Private Function LoadRows() As Boolean
        Dim ok As Boolean = mRecDB.RecDB_Fill(lsw, dtp.Value, "SELECT * FROM [00n] ORDER BY id DESC", myEnc, "status", Math.Max(0, cmbKind.SelectedIndex), txtFind.Text.Trim, AddressOf FormatValue)
        sbCount.Text = sbCount.Tag & ": " & lsw.Items.Count.ToString
        Return ok
    End Function

    Private Function FormatValue(col As String, s As String) As String
        Dim i As Integer = CInt(Val(s))
        Select Case col
            Case "status"
                If i > 0 And i < myStatus.Length Then Return myStatus(i)
            Case "type"
                If i > 0 And i < myTypes.Length Then Return myTypes(i)
        End Select
        Return s
    End Function

    Private Sub Filter_Changed(sender As Object, e As EventArgs) Handles btnFind.Click, dtp.ValueChanged, cmbKind.SelectionChangeCommitted
        If myLoading Then Exit Sub
        LoadRows()
    End Sub

    Private Sub txtFind_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFind.KeyDown
        If e.KeyCode = Keys.Enter Then LoadRows()
    End Sub
End Class
