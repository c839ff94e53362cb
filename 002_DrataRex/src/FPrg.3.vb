' Builds a color table for the fPrg form: first the RTB default pair, then one pair per eol_cat
' row read in id order. It also maps a counter index to an audio-related object string.
Imports System.Speech.Synthesis

Partial Public Class fPrg
    Inherits System.Windows.Forms.Form


  'CLASSI 
  Dim WithEvents grd As cGRD
  Dim WithEvents trw1, trw2 As cTRW


  Private Sub LoadColorsControls()
    'MEMORIZZO IN aColors TUTTI I COLORI FORECOLOR E BACKCOLOR
    Dim stm As String = ""

    Dim rsColors As OleDb.OleDbDataReader
    Dim c As tColor

    'ELEMENTO COLOR A 0 = DEFAULT RTB
    c.backcolor = RTB.BackColor
    c.forecolor = RTB.ForeColor
    ' The default pair sits at index 0, so the k-th category row read below lands at index k.
    aColors.Add(c)

    Dim cCat As New OleDb.OleDbCommand("SELECT * FROM eol_cat ORDER BY id", cnMain)

    rsColors = cCat.ExecuteReader

    While rsColors.Read
      ' FromHtml parses HTML-style color text such as "#FF0000" or named colors into a Color.
      c.backcolor = ColorTranslator.FromHtml(rsColors!backcolor)
      c.forecolor = ColorTranslator.FromHtml(rsColors!forecolor)
      aColors.Add(c)
    End While

  End Sub

  Private Function GetAudioObjByIndex(ByVal i As Integer) As String
    'GET OBJ UTILI PER L'AUDIO NEI CONTATORI 
    Dim sTmp As String = ""

    Select Case i
      Case 1
        sTmp = GetObj(52)
      Case 2
        sTmp = GetObj(61)

      Case 3
        sTmp = GetObj(50)

      Case 4
        sTmp = GetObj(53)

      Case 5
        sTmp = "VOXIA"

      Case 6
        sTmp = "RFA"

      Case 7
        sTmp = "VOCABOLARIO"

      ' Any index outside 1–7, including 0 or negatives, falls back to "WS".
      Case Else
        sTmp = "WS"

    End Select
    Return sTmp
  End Function

End Class
