' Form code that merges "|"-delimited keyword strings, validates range lists of numbers or times,
' sets menu and toolbar state from the selected tab, and fills a ListView from the impianti table.
' MergeValues and LoadPnl handle values in the same "|"-separated form, and LoadPnl reads through
' the shared connection cnMain. MenuHandler and LoadPnl both use the tab control tbs; LoadPnl
' writes the entry count into the caption of the panel tab that MenuHandler checks.
Imports System.Data.OleDb

Partial Public Class fAtt
    Inherits System.Windows.Forms.Form

    ' Fa il merge tra due stringhe
    Public Function MergeValues(ByVal s1 As String, ByVal s2 As String) As String
        Dim sOrig() As String
        Dim sSeq() As String

        ' An empty s2 returns s1 unchanged, without the leading and trailing "|" added below.
        If s2 = "" Then
            MergeValues = s1
            Exit Function
        End If

        ' prendo le keywords originali
        GetKeyWords(s1, sOrig, "")
        GetKeyWords(s2, sSeq, "")

        ' MergeValues collects only the s2 entries that match no s1 entry exactly, each followed
        ' by "|"; sOrig is not updated in the loop, so an entry repeated in s2 but absent from s1
        ' is added once per occurrence.
        MergeValues = ""
        ' scorro la sequenza
        For i As Integer = 0 To UBound(sSeq)
            Dim pos As Integer = Array.FindIndex(sOrig, Function(x) x = sSeq(i))
            If pos < 0 Then
                ' se non esiste lo aggiungo
                MergeValues = MergeValues & sSeq(i) & "|"
            End If
        Next
        ' New entries go after s1 as it stands, and the checks below then make sure the result
        ' starts and ends with "|".
        s1 = s1 + MergeValues

        ' aggiungo eventuali separatori
        If Not s1.StartsWith("|") Then
            s1 = "|" + s1
        End If
        If Not s1.EndsWith("|") Then
            s1 = s1 + "|"
        End If

        Return s1
    End Function

    Private Function CheckFormat(ByVal s As String, ByVal tipo As Integer) As Boolean
        ' 0 => data
        ' 1 => orario
        ' 2 => intero
        ' 3 => decimale
        Dim ret As Boolean = True
        Dim ar() As String

        ' An empty string is valid for every tipo, and "*" is valid for dates. Tipo 2 and 3 have
        ' no case below, so after the separator checks they return True.
        If s.Length = 0 Then
            CheckFormat = ret
            Exit Function
        End If
        If tipo = 0 And s = "*" Then
            CheckFormat = ret
            Exit Function
        End If

        ' From here every early exit returns False, and a leading or trailing ";", "-" or ":"
        ' rejects the string.
        ret = False

        ' controllo singoli
        If s.StartsWith(";") Or s.EndsWith(";") Then
            CheckFormat = ret
            Exit Function
        End If
        If s.StartsWith("-") Or s.EndsWith("-") Then
            CheckFormat = ret
            Exit Function
        End If
        If s.StartsWith(":") Or s.EndsWith(":") Then
            CheckFormat = ret
            Exit Function
        End If
        Select Case tipo
            ' Each ";" entry is one number or a pair "a-b". Every number must be numeric and at
            ' most 1024, and the flattened list must strictly ascend: "1-5;8" gives 1,5,8 and
            ' passes, while "5-3" fails because 3 is not greater than 5.
            Case = 0
                Dim ari As New List(Of Integer)
                GetKeyWords(s, ar, ";")
                For i As Integer = 0 To ar.Count - 1
                    Dim ar2() As String
                    GetKeyWords(ar(i), ar2, "-")
                    If ar2.Count > 2 Then
                        CheckFormat = False
                        Exit Function
                    End If
                    For i2 As Integer = 0 To ar2.Count - 1
                        If Not IsNumeric(ar2(i2)) Then
                            CheckFormat = ret
                            Exit Function
                        ElseIf CDbl(ar2(i2)) > 1024 Then
                            CheckFormat = ret
                            Exit Function
                        End If
                        ari.Add(CInt(ar2(i2)))
                    Next
                Next

                ' controllo le sequenze
                For i As Integer = 1 To ari.Count - 1
                    ' Because the whole flattened list is compared, ranges that overlap or come
                    ' out of order across entries are also rejected.
                    If Not ari(i - 1) < ari(i) Then
                        CheckFormat = ret
                        Exit Function
                    End If
                Next
            ' Each entry must split on "-" into exactly two times, parsed with CDate under the
            ' current culture. All times must strictly ascend, so "08:00-12:00;14:00-18:00" passes
            ' and "14:00-12:00" fails.
            Case = 1
                Dim ari As New List(Of Date)
                GetKeyWords(s, ar, ";")
                For i As Integer = 0 To ar.Count - 1
                    Dim ar2() As String
                    GetKeyWords(ar(i), ar2, "-")
                    If ar2.Count <> 2 Then
                        CheckFormat = False
                        Exit Function
                    End If
                    Try
                        ari.Add(CDate(ar2(0)))
                        ari.Add(CDate(ar2(1)))
                    Catch ex As Exception
                        CheckFormat = ret
                        Exit Function
                    End Try
                Next

                ' controllo le sequenze
                For i As Integer = 1 To ari.Count - 1
                    If Not ari(i - 1) < ari(i) Then
                        CheckFormat = ret
                        Exit Function
                    End If
                Next

        End Select

        ' OK
        ret = True

        CheckFormat = ret
    End Function

    ''' <summary>
    ''' Disables every toolbar item except save and undo. Only the panel tab re-enables all items
    ''' except save and swaps the Edit dropdown. The toolbar is the form's own when mdi is 0,
    ''' otherwise the one on fMain.
    ''' </summary>
    Private Sub MenuHandler()
        mnuView1.Checked = False
        mnuView2.Checked = False
        Dim tlb As ToolStrip
        If myCfgGeneral.mdi = 0 Then tlb = Me.tlb Else tlb = fMain.tlb

        For i As Integer = 0 To tlb.Items.Count - 1
            If tlb.Items(i).Name <> Me.btnSave.Name _
                And tlb.Items(i).Name <> Me.btnUndo.Name Then tlb.Items(i).Enabled = False
        Next

        If tbs.SelectedTab Is tbs.TabPages("tabdata") Then
            mnuView1.Checked = True
        ElseIf tbs.SelectedTab Is tbs.TabPages("tabpnl") Then
            mnuEdit.DropDown = cmnuPnl
            mnuView2.Checked = True
            For i As Integer = 0 To tlb.Items.Count - 1
                If tlb.Items(i).Name <> Me.btnSave.Name Then tlb.Items(i).Enabled = True
            Next
        End If
    End Sub

    Private Sub LoadPnl(ByVal sPnl As String, ByRef lsw As ListView)
        lsw.Items.Clear()
        If sPnl.Length = 0 Then Exit Sub

        Dim ar() As String
        GetKeyWords(sPnl, ar, "")
        ' The caption becomes the tab's Tag plus the entry count, e.g. "(3)" for three ids.
        tbs.TabPages("tabpnl").Text = tbs.TabPages("tabpnl").Tag + " (" + (UBound(ar) + 1).ToString + ")"

        ' Turns the pipe list into a comma list and trims one outer comma, so "|4|7|" becomes
        ' "4,7".
        Dim s As String = sPnl.Replace("|", ",")
        If s.StartsWith(",") Then s = s.Remove(0, 1)
        If s.EndsWith(",") Then s = s.Remove(s.Length - 1)
        Dim sIn As String = ""
        Dim cmd As New OleDbCommand()
        For Each sId As String In s.Split(","c)
            Dim nId As Integer
            ' Tokens that are not integers are skipped. Each id gets a positional "?", because
            ' OleDb binds parameters in order, not by name.
            If Integer.TryParse(sId, nId) Then
                If sIn.Length > 0 Then sIn = sIn + ","
                sIn = sIn + "?"
                cmd.Parameters.AddWithValue("@p" + cmd.Parameters.Count.ToString, nId)
            End If
        Next
        cmd.CommandText = "SELECT * FROM impianti WHERE id IN (" + sIn + ") ORDER BY name"
        ' cnMain must already be open; this method neither opens nor closes it.
        cmd.Connection = cnMain
        Dim rs As OleDbDataReader = cmd.ExecuteReader
        If rs.HasRows Then
            s = ""
            While rs.Read
                ' Each item's key is the id, its text is the name, and it uses image index 0.
                Dim itm As ListViewItem = lsw.Items.Add(rs.Item("id").ToString, rs.Item("name"), 0)

                ' A null or empty code or gsm is shown as "---", so every row gets both subitems.
                If Not IsDBNull(rs.Item("code")) Then s = rs.Item("code") Else s = ""
                If s.Length = 0 Then s = "---"
                itm.SubItems.Add(s)

                If Not IsDBNull(rs.Item("gsm")) Then s = rs.Item("gsm") Else s = ""
                If s.Length = 0 Then s = "---"
                itm.SubItems.Add(s)
            End While
        End If
        ' Only the reader and the command are released; the connection stays open.
        rs.Close()
        cmd.Dispose()
    End Sub

End Class
