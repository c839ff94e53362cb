Partial Public Class fAtt
    Inherits System.Windows.Forms.Form

    'mappatura tasti Filtro
    Private Sub myKeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtObj.KeyPress, txtTM0.KeyPress, txtTM1.KeyPress, _
        txtTM2.KeyPress, txtTM3.KeyPress, txtTM4.KeyPress, txtTM5.KeyPress, txtTM6.KeyPress, txtTM7.KeyPress, txtObj2.KeyPress

        Dim f As Integer = 0
        ' Fields whose name starts with txtTM, in any case, get f = 1, and only they accept a
        ' colon.
        If sender.name.ToString.ToLower.StartsWith("txttm") = True Then f = 1

        Select Case Asc(e.KeyChar)
            ' Backspace (8) must stay allowed, or editing in these boxes breaks.
            Case 59, 48 To 57, 45, 8, 12    ' ; e cifre e meno
            Case 32 'spazio
                'se il precedente carattere è un ; allora gestisco spazio, altrimenti lo azzero
                With sender
                    Dim p As Integer = .selectionstart
                    Dim s As String = Strings.Left(.text, p)
                    ' A space passes only right after a semicolon before the caret; Chr(0)
                    ' swallows the key.
                    If s.EndsWith(";") = False Then e.KeyChar = Chr(0)
                End With
            Case 58 ':
                'valido solo per travature
                If f = 0 Then e.KeyChar = Chr(0)
            Case Else
                e.KeyChar = Chr(0)
        End Select
    End Sub

End Class
