' Moves data between the form's controls and the database connection cnMain. LoadEol fills a
' ListView from the eol and eol_pro tables for a set of codes taken from a string. ClearFields
' blanks the text boxes. FillFields copies one att row into the controls, using each control's Tag
' as the column name. Because ClearFields and FillFields walk the same first tab page and the same
' four panels, a control that should be cleared and filled must sit directly in one of those
' containers.
Partial Public Class fAtt
    Inherits System.Windows.Forms.Form

    Private Sub LoadEol(ByVal sEol As String, ByRef lsw As ListView)
        Dim sf() As String
        Dim myCmd As OleDb.OleDbCommand
        Dim myRd As OleDb.OleDbDataReader
        Dim myCmd2 As OleDb.OleDbCommand
        Dim myRd2 As OleDb.OleDbDataReader
        Dim i As Integer
        Dim q As String

        lsw.Items.Clear()
        If sEol.Length = 0 Then Exit Sub

        ' GetKeyWords fills sf from sEol, and each element becomes one value in the IN list.
        GetKeyWords(sEol, sf, "")
        q = ""
        ' One placeholder per element, trimmed below. For example, three elements give "?,?,?,"
        ' and then "?,?,?".
        For i = 0 To UBound(sf) : q &= "?," : Next
        If q.Length > 0 Then q = Microsoft.VisualBasic.Left(q, q.Length - 1)
        myCmd = New OleDb.OleDbCommand("SELECT eol.*, eol_pro.txt FROM (eol INNER JOIN eol_pro ON eol.prot=eol_pro.id) WHERE code IN (" & q & ") ORDER BY eol.txt", cnMain)
        ' OleDb binds parameters by position, not by name, so they must be added in the same order
        ' as the placeholders.
        For i = 0 To UBound(sf) : myCmd.Parameters.AddWithValue("@p" & i, sf(i)) : Next
        myRd = myCmd.ExecuteReader()
        If myRd.HasRows = True Then
            q = ""
            While (myRd.Read())
                ' The item key is the code. The text reads as the eol text, then the code and the
                ' lower-cased protocol text in parentheses. Every item uses image index 0.
                lsw.Items.Add(myRd("code"), myRd("eol.txt") + " (" + myRd("code") + ", " + LCase(myRd("eol_pro.txt")) + ")", 0)
                ' Runs a second query for each listed row, collecting the codes whose code_att
                ' points at that row, each followed by "|".
                myCmd2 = New OleDb.OleDbCommand("SELECT eol.code FROM eol WHERE code_att=?", cnMain)
                myCmd2.Parameters.AddWithValue("@code", myRd("code"))
                myRd2 = myCmd2.ExecuteReader()
                If myRd2.HasRows = True Then
                    While (myRd2.Read())
                        q = q + myRd2(0) + "|"
                    End While
                End If
                myRd2.Close()
                myCmd2.Dispose()
            End While
        End If
        myRd.Close()
        myCmd.Dispose()
    End Sub

    Private Sub ClearFields()
        ' c is untyped, so Text, Tag and Checked are resolved at run time for each control.
        Dim c
        For Each c In tbs.TabPages(0).Controls
            ' The type name must be exactly "textbox", ignoring case, so controls derived from
            ' TextBox are left untouched.
            If c.GetType.Name.ToLower = "textbox" Then c.text = ""
        Next

        For Each c In pnlEOL.Controls
            If c.GetType.Name.ToLower = "textbox" Then c.text = ""
        Next

        For Each c In pnlEOL2.Controls
            If c.GetType.Name.ToLower = "textbox" Then c.text = ""
        Next

        For Each c In pnlPeriod.Controls
            If c.GetType.Name.ToLower = "textbox" Then c.text = ""
        Next

        For Each c In pnlCalendar.Controls
            If c.GetType.Name.ToLower = "textbox" Then c.text = ""
        Next

        ' After the blanking, the date box is refilled from the picker so it does not stay empty.
        txtDT0.Text = GetDbDate(dt0.Value)
    End Sub

    Private Sub FillFields()
        Dim c
        Dim myCmd As OleDb.OleDbCommand
        Dim myRd As OleDb.OleDbDataReader

        ' Reads the att row whose id is myid. Only the first returned row is used, and if there is
        ' none every control keeps its current value.
        myCmd = New OleDb.OleDbCommand("SELECT * FROM att WHERE id=" & myid, cnMain)
        myRd = myCmd.ExecuteReader()
        If myRd.HasRows = True Then
            myRd.Read()
            For Each c In tbs.TabPages(0).Controls
                If c.GetType.Name.ToLower = "textbox" Then
                    ' The Tag holds the column name; controls with no Tag or an empty Tag are
                    ' skipped.
                    If Not (c.tag Is Nothing) Then
                        If c.tag.ToString.Length > 0 Then
                            ' A NULL column leaves the control's existing text as it was, rather
                            ' than clearing it.
                            If Not IsDBNull(myRd.Item(c.tag)) Then
                                c.text = myRd.Item(c.tag)
                            End If
                        End If
                    End If
                End If
            Next

            For Each c In pnlEOL.Controls
                If c.GetType.Name.ToLower = "textbox" Then
                    If Not (c.tag Is Nothing) Then
                        If c.tag.ToString.Length > 0 Then
                            If Not IsDBNull(myRd.Item(c.tag)) Then
                                c.text = myRd.Item(c.tag)
                            End If
                        End If
                    End If
                End If
            Next

            For Each c In pnlEOL2.Controls
                If c.GetType.Name.ToLower = "textbox" Then
                    If Not (c.tag Is Nothing) Then
                        If c.tag.ToString.Length > 0 Then
                            If Not IsDBNull(myRd.Item(c.tag)) Then
                                c.text = myRd.Item(c.tag)
                            End If
                        End If
                    End If
                End If
            Next

            For Each c In pnlPeriod.Controls
                If c.GetType.Name.ToLower = "textbox" Then
                    If Not (c.tag Is Nothing) Then
                        If c.tag.ToString.Length > 0 Then
                            If Not IsDBNull(myRd.Item(c.tag)) Then
                                c.text = myRd.Item(c.tag)
                            End If
                        End If
                    End If
                ElseIf c.GetType.Name.ToLower = "checkbox" Then
                    If Not (c.tag Is Nothing) Then
                        If c.tag.ToString.Length > 0 Then
                            If Not IsDBNull(myRd.Item(c.tag)) Then
                                ' Any non-zero stored value checks the box, and zero unchecks it.
                                c.checked = CBool(myRd.Item(c.tag) <> 0)
                            End If
                        End If
                    End If
                End If
            Next

            ' The calendar panel follows the same rules as the period panel, handling both text
            ' boxes and check boxes.
            For Each c In pnlCalendar.Controls
                If c.GetType.Name.ToLower = "textbox" Then
                    If Not (c.tag Is Nothing) Then
                        If c.tag.ToString.Length > 0 Then
                            If Not IsDBNull(myRd.Item(c.tag)) Then
                                c.text = myRd.Item(c.tag)
                            End If
                        End If
                    End If
                ElseIf c.GetType.Name.ToLower = "checkbox" Then
                    If Not (c.tag Is Nothing) Then
                        If c.tag.ToString.Length > 0 Then
                            If Not IsDBNull(myRd.Item(c.tag)) Then
                                c.checked = CBool(myRd.Item(c.tag) <> 0)
                            End If
                        End If
                    End If
                End If
            Next
        End If

        myRd.Close()
        myCmd.Dispose()
    End Sub

End Class
