Imports System.Data.OleDb

''' <summary>
''' Live event monitor: today's received events and logs (table 00 of today's day file), newest
''' first. The timer adds the rows written since the last look; a new day starts an empty list.
''' </summary>
Public Class fRec
    Private myDay As Date = Date.MinValue
    Private myLastID As Long = 0
    Private myCats As New Dictionary(Of String, String)
    Private ReadOnly myEnc As String() = {"pnlName", "txt"}

    Private Sub fRec_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mMain.Set_Toolbar_Size(tlb, mCfg.myCfgGeneral.icon_size)
        Call mMain.Set_Toolbar_MDI(tlb, mCfg.myCfgGeneral.mdi)
        Call mMain.Set_Menu_MDI(mnu, mCfg.myCfgGeneral.mdi)
        Call mOledb.GetAllTXT(Me, Nothing, cnMain)
        Call mCfg.SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 1)
        sbCount.Tag = sbCount.Text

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

        RefreshRows()
        tmr.Start()
    End Sub

    Private Sub RefreshRows()
        If myDay <> Today Then
            lsw.Items.Clear()
            myLastID = 0
            myDay = Today
        End If

        Dim cn As OleDbConnection = Nothing
        Try
            If mRecDB.RecDB_Open(myDay, cn) Then
                Dim cm As New OleDbCommand("SELECT * FROM [00] WHERE id>? ORDER BY id", cn)
                cm.Parameters.AddWithValue("?", myLastID)
                Dim dr As OleDbDataReader = cm.ExecuteReader
                lsw.BeginUpdate()
                ' Rows come oldest first and each goes to the top, so item 0 is the newest.
                If mRecDB.RecDB_AddRows(lsw, dr, myEnc, "idC", 0, "", AddressOf FormatValue, True) > 0 Then myLastID = CLng(lsw.Items(0).Name)
                lsw.EndUpdate()
                dr.Close()
                cm.Dispose()
            End If
        Catch ex As Exception
        End Try
        mEnvironment.EraseConnection(cn)
        sbCount.Text = sbCount.Tag & ": " & lsw.Items.Count.ToString
    End Sub

    Private Function FormatValue(col As String, s As String) As String
        If col = "idC" AndAlso myCats.ContainsKey(s) Then Return myCats(s)
        Return s
    End Function

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        RefreshRows()
    End Sub

    Private Sub mnuRefresh_Click(sender As Object, e As EventArgs) Handles mnuRefresh.Click, btnRefresh.Click
        ' Reads the whole day again.
        myDay = Date.MinValue
        RefreshRows()
    End Sub

    Private Sub mnuClear_Click(sender As Object, e As EventArgs) Handles mnuClear.Click, btnClear.Click
        ' Only the list is cleared: the events stay in the day file and new ones keep coming in.
        lsw.Items.Clear()
        sbCount.Text = sbCount.Tag & ": 0"
    End Sub

    ''' <summary>
    ''' Lists the receivers (rec) after the "new" item; each item opens its definition in fRecEdit.
    ''' </summary>
    Private Sub RecList_Opening(sender As Object, e As EventArgs) Handles mnuRec.DropDownOpening, btnRec.DropDownOpening
        Dim items As ToolStripItemCollection = CType(sender, ToolStripDropDownItem).DropDownItems
        While items.Count > 1
            items.RemoveAt(1)
        End While
        For Each r As DravoTec.DataModels.Receiver In _tables.GetXRECReceivers().Concat(_tables.GetNetReceivers())
            items.Add(r.Id & " " & r.Name, Nothing, AddressOf RecEdit_Click).Tag = r.Id
        Next
    End Sub

    Private Sub RecEdit_Click(sender As Object, e As EventArgs) Handles mnuRecNew.Click, btnRecNew.Click
        Dim f As New fRecEdit(CInt(sender.Tag), _tables)
        f.ShowDialog()
    End Sub

    Private Sub fRec_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        tmr.Stop()
    End Sub
End Class
