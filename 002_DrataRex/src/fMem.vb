''' <summary>
''' Event memory viewer. A .mem file, as fPrg saves it, holds the panel id, 1, the number of events
''' and the bytes per event (each as high, low byte), then the events; each is decoded by cEvents
''' with the texts of eol. myPrgFile is a program of the same panel, or "".
''' </summary>
Public Class fMem
    Public myPrgFile As String = ""
    Public myMemFile As String = ""

    Private Sub fMem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mMain.Set_Toolbar_Size(tlb, mCfg.myCfgGeneral.icon_size)
        Call mMain.Set_Toolbar_MDI(tlb, mCfg.myCfgGeneral.mdi)
        Call mMain.Set_Menu_MDI(mnu, mCfg.myCfgGeneral.mdi)
        Call mOledb.GetAllTXT(Me, Nothing, cnMain)
        Call mCfg.SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 1)
        sbCount.Tag = sbCount.Text
        Me.Text &= " - " & myMemFile
        LoadMem()
    End Sub

    Private Sub LoadMem()
        Dim b() As Byte = New Byte() {}
        lsw.BeginUpdate()
        lsw.Items.Clear()
        Try
            b = IO.File.ReadAllBytes(myMemFile)
        Catch ex As Exception
        End Try

        If b.Length >= 6 Then
            Dim pnl As Integer = b(0)
            Dim n As Integer = CInt(b(2)) * 256 + b(3)
            Dim nb As Integer = CInt(b(4)) * 256 + b(5)
            Dim eols As New cEvents("")
            For i As Integer = 0 To n - 1
                Dim p As Integer = 6 + i * nb
                If nb = 0 OrElse p + nb > b.Length Then Exit For
                Dim rec As New List(Of Byte)(b.Skip(p).Take(nb))
                ' A slot the panel never wrote holds only 0 or only 255.
                If rec.All(Function(x) x = 0) OrElse rec.All(Function(x) x = 255) Then Continue For

                Dim it As ListViewItem = lsw.Items.Add((i + 1).ToString)
                ' Memory records are decoded as protocol DirMem, which cEvents reads from byte 0.
                rec.Insert(0, CByte(cEvents.eProtocol.DirMem))
                Try
                    Dim ev As cEvents.tEvent = eols.GetEvent(rec, pnl, myCpy, cnMain)
                    it.SubItems.AddRange({ev.SenderDate, ev.SenderTime, ev.Code, ev.Detail.ToString, ev.Text, ev.Info})
                Catch ex As Exception
                    it.SubItems.AddRange({"", "", "", "", BitConverter.ToString(b, p, nb), ""})
                End Try
            Next
        End If
        lsw.EndUpdate()
        sbCount.Text = sbCount.Tag & ": " & lsw.Items.Count.ToString
    End Sub

    Private Sub mnuRefresh_Click(sender As Object, e As EventArgs) Handles mnuRefresh.Click, btnRefresh.Click
        LoadMem()
    End Sub
End Class
