Imports System.Net.Sockets

''' <summary>
''' Looks for X-REC devices on the local network: every address 1..254 of the network in txtNet
''' (the first three numbers of this PC's IPv4 address) that accepts a TCP connection on the port
''' in txtPort and greets as an X-REC (Probe) is listed. Opened from a receiver definition (fcaller is an fRecEdit), OK or a
''' double-click copies the chosen address and port into it; from the main menu fcaller is Nothing.
''' </summary>
Public Class fWhoIsOnNet
    Public fcaller As Form

    Private Sub fWhoIsOnNet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)
        SetFormLayout(Me, fMain, myCfgDrawing, 0)

        Dim ip As String = ""
        Try
            ip = mEnvironment.GetLocalIPAddress()
        Catch ex As Exception
        End Try
        If ip.LastIndexOf(".") > 0 Then txtNet.Text = ip.Remove(ip.LastIndexOf("."))

        btnOK.Visible = TypeOf fcaller Is fRecEdit
        If TypeOf fcaller Is fRecEdit Then txtPort.Text = CType(fcaller, fRecEdit).txtPort.Text
    End Sub

    ''' <summary>
    ''' True when ip accepts a TCP connection on port and then greets, each within 800 ms, as the
    ''' receiver's XREC link (CommPanel, model 14) expects: a panel-link frame whose payload opens with
    ''' 0x4F (FC FA SC SA LEN payload CRC, enciphered with the link's key).
    ''' </summary>
    Private Async Function Probe(ip As String, port As Integer) As Task(Of Boolean)
        Using c As New TcpClient
            Try
                Dim t As Task = c.ConnectAsync(ip, port)
                If Await Task.WhenAny(t, Task.Delay(800)) Is t Then
                    Await t
                    Dim b(63) As Byte
                    Dim r As Task(Of Integer) = c.GetStream().ReadAsync(b, 0, b.Length)
                    If Await Task.WhenAny(r, Task.Delay(800)) IsNot r Then Return False
                    Dim d As List(Of Byte) = DravoTec.Functions.Taltavio_Decrypto(b.Take(Await r).ToList())
                    Return d.Count > 5 AndAlso d(5) = &H4F
                End If
            Catch ex As Exception
            End Try
        End Using
        Return False
    End Function

    Private Async Sub btnFind_Click(sender As Object, e As EventArgs) Handles btnFind.Click
        Dim port As Integer
        If Not Integer.TryParse(txtPort.Text.Trim, port) OrElse port < 1 OrElse port > 65535 Then Exit Sub
        Dim sNet As String = txtNet.Text.Trim.TrimEnd("."c)

        btnFind.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        lsw.Items.Clear()
        lblRes.Text = ""

        Dim ips As New List(Of String)
        Dim tasks As New List(Of Task(Of Boolean))
        For i As Integer = 1 To 254
            ips.Add(sNet & "." & i.ToString)
            tasks.Add(Probe(ips(i - 1), port))
        Next
        Dim res() As Boolean = Await Task.WhenAll(tasks)
        If IsDisposed Then Exit Sub

        For i As Integer = 0 To res.Length - 1
            If res(i) Then lsw.Items.Add(ips(i)).SubItems.Add(port.ToString)
        Next
        lblRes.Text = lsw.Items.Count.ToString
        btnFind.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, lsw.DoubleClick
        If lsw.SelectedItems.Count = 0 OrElse Not TypeOf fcaller Is fRecEdit Then Exit Sub
        Dim f As fRecEdit = CType(fcaller, fRecEdit)
        f.txtIp.Text = lsw.SelectedItems(0).Text
        f.txtPort.Text = lsw.SelectedItems(0).SubItems(1).Text
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class
