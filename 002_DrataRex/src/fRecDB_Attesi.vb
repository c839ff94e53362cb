''' <summary>
''' Expected-event archive: the day's expected-event instances (table att) of the day file chosen
''' in dtp, by start time, filtered by status (eAttesi) and by a text.
''' </summary>
Public Class fRecDB_Attesi
    ' True until Load's CheckFilter: GetAllTXT sets dtp.Text, which raises ValueChanged under Mono.
    Private myLoading As Boolean = True
    Private ReadOnly myEnc As String() = {"pnlname", "txt"}
    Private ReadOnly myStatus As String() = [Enum].GetNames(GetType(mEnvironment.eAttesi))

    Private Sub fRecDB_Attesi_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mOledb.GetAllTXT(Me, Nothing, cnMain)
        Call mCfg.SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 1)
        sbCount.Tag = sbCount.Text
        ' The combo index is the status value (eAttesi); index 0 (kind 0) shows every status.
        cmbKind.Items.Add("*")
        For i As Integer = 1 To myStatus.Length - 1
            cmbKind.Items.Add(myStatus(i))
        Next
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
        Dim ok As Boolean = mRecDB.RecDB_Fill(lsw, dtp.Value, "SELECT * FROM att ORDER BY dt1", myEnc, "status", Math.Max(0, cmbKind.SelectedIndex), txtFind.Text.Trim, AddressOf FormatValue)
        sbCount.Text = sbCount.Tag & ": " & lsw.Items.Count.ToString
        Return ok
    End Function

    Private Function FormatValue(col As String, s As String) As String
        Dim i As Integer = CInt(Val(s))
        If col = "status" And s <> "" And i >= 0 And i < myStatus.Length Then Return myStatus(i)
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
