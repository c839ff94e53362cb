Imports System.Data.OleDb

''' <summary>
''' Panel test commands, queued on the link of the program window that opened it (myCaller): the
''' zone tests (alarm, tamper, mask, restore, pulse) on the zone chosen in nud, the walk test
''' start and stop, and the communication test.
''' </summary>
Public Class fPrgCmd
    Public myCaller As cComm2

    Private ReadOnly myCmds As cComm2.eHLD_Command() = {cComm2.eHLD_Command.ZO_Test_Alarm, cComm2.eHLD_Command.ZO_Test_Tamper,
        cComm2.eHLD_Command.ZO_Test_Mask, cComm2.eHLD_Command.ZO_Test_Restore, cComm2.eHLD_Command.ZO_Test_Pulse,
        cComm2.eHLD_Command.WALK_TEST, cComm2.eHLD_Command.WALK_TEST_STOP, cComm2.eHLD_Command.TEST_COMM}
    Private myZones As Integer = 0

    Private Sub fPrgCmd_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)
        SetFormLayout(Me, fMain, myCfgDrawing, 0)

        For Each c As cComm2.eHLD_Command In myCmds
            cmb.Items.Add(c.ToString)
        Next
        cmb.SelectedIndex = 0

        ' The zone count of the panel (pnl_obj.maxi of ZO) sizes the zone bitmap of the commands.
        If myCaller IsNot Nothing AndAlso myCaller.Prg IsNot Nothing AndAlso myCaller.Prg.Count > 0 Then
            Dim cm As New OleDbCommand("SELECT maxi FROM pnl_obj WHERE obj=? AND pnl=?", cnMain)
            cm.Parameters.AddWithValue("?", GetObj(eObj.ZO))
            cm.Parameters.AddWithValue("?", CInt(myCaller.Prg(0)))
            myZones = CInt(Val(If(cm.ExecuteScalar, "").ToString))
            cm.Dispose()
        End If
        nud.Maximum = Math.Max(1, myZones)
    End Sub

    Private Sub cmb_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb.SelectedIndexChanged
        nud.Enabled = NeedsZone(myCmds(cmb.SelectedIndex))
    End Sub

    Private Function NeedsZone(c As cComm2.eHLD_Command) As Boolean
        Select Case c
            Case cComm2.eHLD_Command.ZO_Test_Alarm, cComm2.eHLD_Command.ZO_Test_Tamper, cComm2.eHLD_Command.ZO_Test_Mask,
                 cComm2.eHLD_Command.ZO_Test_Restore, cComm2.eHLD_Command.ZO_Test_Pulse
                Return True
        End Select
        Return False
    End Function

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        Dim c As cComm2.eHLD_Command = myCmds(cmb.SelectedIndex)
        Dim data As New List(Of Byte)

        ' With no running connection nothing is sent.
        If myCaller Is Nothing OrElse Not myCaller.IsRunning Then
            lblRes.Text = "---"
            Exit Sub
        End If

        If NeedsZone(c) Then
            If myZones <= 0 Then Exit Sub
            ' One bit per zone, eight zones a byte, as the zone commands of fPrg send them.
            For i As Integer = 0 To (myZones - 1) \ 8
                data.Add(0)
            Next
            Dim z As Integer = CInt(nud.Value) - 1
            data(z \ 8) = data(z \ 8) Or CByte(2 ^ (z Mod 8))
        End If

        myCaller.SetCommand(c, data, cmb.Text)
        lblRes.Text = cmb.Text
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub
End Class
