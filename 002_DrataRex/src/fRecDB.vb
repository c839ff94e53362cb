Imports System.Data.OleDb

''' <summary>
''' Event archive: the received events and logs (table 00) of the day file chosen in dtp, newest
''' first, filtered by category (eol_cat) and by a text.
''' </summary>
Public Class fRecDB
    Private myKinds As New List(Of Integer)
    Private myCats As New Dictionary(Of String, String)
    ' True until Load's CheckFilter: GetAllTXT sets dtp.Text, which raises ValueChanged under Mono.
    Private myLoading As Boolean = True
    Private ReadOnly myEnc As String() = {"pnlName", "txt"}

    Private Sub fRecDB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mOledb.GetAllTXT(Me, Nothing, cnMain)
        Call mCfg.SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 1)
        sbCount.Tag = sbCount.Text

        ' The first entry (kind 0) shows every category.
        cmbKind.Items.Add("*") : myKinds.Add(0)
        ' The receiver's own category names (eCategory) stand where eol_cat has no row.
        For Each c As mEnvironment.eCategory In [Enum].GetValues(GetType(mEnvironment.eCategory))
            myCats(CInt(c).ToString) = c.ToString
        Next
        Dim cm As New OleDbCommand("SELECT id, txt FROM eol_cat ORDER BY id", cnMain)
        Dim dr As OleDbDataReader = cm.ExecuteReader
        While dr.Read()
            myCats(dr("id").ToString) = dr("txt").ToString
        End While
        dr.Close()
        cm.Dispose()
        For Each k As String In myCats.Keys
            If k <> "0" Then cmbKind.Items.Add(myCats(k)) : myKinds.Add(CInt(k))
        Next

        CheckFilter(Today, 0, "")
    End Sub

    ''' <summary>
    ''' Keeps the chosen day and applies kind (category id, 0 = all) and txt.
    ''' </summary>
    Public Function CheckFilter(kind As Integer, txt As String) As Boolean
        Return CheckFilter(dtp.Value, kind, txt)
    End Function

    ''' <summary>
    ''' Shows the day file of dt filtered by kind (category id, 0 = all) and txt. True once the
    ''' filter is applied, so an open window is reused.
    ''' </summary>
    Public Function CheckFilter(dt As DateTime, kind As Integer, txt As String) As Boolean
        myLoading = True
        dtp.Value = dt.Date
        cmbKind.SelectedIndex = Math.Max(0, myKinds.IndexOf(kind))
        txtFind.Text = txt
        myLoading = False
        LoadRows()
        Return True
    End Function

    Private Function LoadRows() As Boolean
        Dim kind As Integer = myKinds(Math.Max(0, cmbKind.SelectedIndex))
        Dim ok As Boolean = mRecDB.RecDB_Fill(lsw, dtp.Value, "SELECT * FROM [00] ORDER BY id DESC", myEnc, "idC", kind, txtFind.Text.Trim, AddressOf FormatValue)
        sbCount.Text = sbCount.Tag & ": " & lsw.Items.Count.ToString
        Return ok
    End Function

    Private Function FormatValue(col As String, s As String) As String
        If col = "idC" AndAlso myCats.ContainsKey(s) Then Return myCats(s)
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
