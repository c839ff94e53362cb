''' <summary>
''' Shows analog zone readings as a voltage ruler with coloured bands and a status label, one boxed
''' panel per zone. SetValue is the entry point: it gets the zone's balancing type from the program
''' database (GetZoneBalancing) and finds or builds the zone's panel (FindBox/AddBox). It then
''' stores the type and voltage in control Tags, which PaintRuler and PaintStato read to colour the
''' bands and pick the status text. SetEnvironment sets the thresholds s0–s6, the resistor values
''' and the ruler metrics once, on Load, from the first byte of the file named by the form's Tag.
''' Closing a panel restacks the rest and closes the form when none remain, and the reload button
''' re-requests every shown zone through Caller.
''' </summary>
Public Class fPrgValAna
    ''' <summary>
    ''' These codes are compared with the balancing value from GetZoneBalancing, which SetValue
    ''' stores as text in the inner panel's Tag and which is read back with Val.
    ''' </summary>
    Private Const SB As Integer = 210 'Stringa bilanciata
    Private Const DB As Integer = 211 'Doppio bilanciamento
    Private Const TB As Integer = 212 'Acustico partizionato (banca temporale)
    Private Const NA As Integer = 246 'Normalmente aperto
    Private Const NC As Integer = 247 'Normalmente chiuso
    '####################################################################################################################################################################################
    Public ix As Integer
    Public v As Single
    Dim s0 As Single '0.2, Valore minimo significativo e rispetto al quale l'elettronica legge uno stato di allarme o di manomissione
    Dim s1 As Single '0.73, Soglia bilanciata
    Dim s2 As Single '1.53, Soglia di allarme su negativo o NC o TB
    Dim s3 As Single '2.45, banda doppia bilanciatura
    Dim s4 As Single '3.83, Soglia di manomissione negativo NC o TB
    Dim s5 As Single '4.75, Soglia di manomissione negativo in DB
    Dim s6 As Single '5, Soglia di tensione di alimentazione e valore massimo alla fine della scala
    ''' <summary>
    ''' Bounds used by GetResistor: below vMin the line is shown as 0 Ohm, above vMax as the lblOhm
    ''' text, and in between the resistance is computed.
    ''' </summary>
    Public vMin, vMax As Single
    ''' <summary>
    ''' Divider resistor values used only by GetResistor's formula; set per panel family in
    ''' SetEnvironment.
    ''' </summary>
    Dim R1, RS, RL As Single
    ''' <summary>
    ''' Layout metrics in pixels: RulerUnit is pixels per volt and RulerBorder is the left offset of
    ''' the 0 V tick inside the box.
    ''' </summary>
    Dim BoxWidth, RulerBorder, RulerWidth, RulerUnit As Integer
    Public Caller As cComm2
    ''' <summary>
    ''' Falls back to the bare zone number when no pnl_obj row matches; otherwise it zero-pads the
    ''' number to the length of the row's maxi value and appends the object text.
    ''' </summary>
    Private Function GetZoneText(ix As Integer) As String
        Dim b As New List(Of Byte)
        GetZoneText = ix.ToString
        ' The first byte of the file named by Me.Tag is used as the panel id in the queries below;
        ' the whole byte list is also passed on to Prg_GetObjTxt.
        b.AddRange(System.IO.File.ReadAllBytes(Me.Tag))
        Dim cm As New OleDb.OleDbCommand("SELECT * FROM pnl_obj WHERE pnl=" & b(0).ToString & " AND obj=?", cnMain)
        cm.Parameters.AddWithValue("@obj", mEnvironment.GetObj(2) & "")
        Dim rd As OleDb.OleDbDataReader = cm.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            'Cerco la descrizione dello zona
            GetZoneText = StrDup(rd("maxi").ToString.Length, "0")
            ' Example: maxi "128" gives the pad "000", and Right("0007", 3) gives "007" for zone
            ' 7.
            GetZoneText = Microsoft.VisualBasic.Right(GetZoneText & ix.ToString, GetZoneText.Length)
            GetZoneText = GetZoneText & " - " & mEnvironment.Prg_GetObjTxt(ix, rd("tbl"), rd("nb"), rd("sb"), rd("offset"), b)
        End If
        rd.Close()
        cm.Dispose()
    End Function
    ''' <summary>
    ''' Returns 0 when the program file does not exist; the result is matched against the
    ''' SB/DB/TB/NA/NC codes by the paint routines.
    ''' </summary>
    Private Function GetZoneBalancing(ix As Integer) As Integer
        Dim ixTyp As Integer
        Dim idProg As Long
        Dim fPrg, PX As String
        Dim b As New List(Of Byte)
        Dim cp As OleDb.OleDbConnection
        'read envienriment variables
        b.AddRange(System.IO.File.ReadAllBytes(Me.Tag))

        'Cerco il programma associato all'oggetto
        PX = mEnvironment.GetFieldValue("SELECT px FROM pnl WHERE id=" & b(0).ToString, "px", cnMain)
        ' A px of "--" or empty means no separate program, so the panel id itself becomes the .mdb
        ' file name.
        If PX = "--" Then PX = ""
        If PX.Length = 0 Then PX = b(0).ToString
        fPrg = System.IO.Path.Combine(mEnvironment.myCfg.DirSys, PX & ".mdb")
        If System.IO.File.Exists(fPrg) Then
            cp = New OleDb.OleDbConnection
            mEnvironment.OpenConnection(fPrg, cp)
            'Verifico se è già presente un allarme globale per lo zona indicata
            Dim cm As New OleDb.OleDbCommand("SELECT * FROM struct WHERE idh='ANALOGICVALUE'", cp)
            Dim rd As OleDb.OleDbDataReader = cm.ExecuteReader()
            If rd.HasRows Then
                rd.Read()
                ' First lookup: the zone's raw value from the ANALOGICVALUE struct row; idProg is
                ' the table that value maps into.
                ixTyp = mProcedure.Prg_GetValue(ix, 0, rd, cp, b)
                idProg = rd("tbl")
            End If
            rd.Close()
            cm.Dispose()
            'get programming properties of zone
            cm = New OleDb.OleDbCommand("SELECT * FROM tbl WHERE del=0 AND idp=" & idProg & " AND map=" & ixTyp, cp)
            rd = cm.ExecuteReader
            If rd.HasRows Then
                rd.Read()
                ixTyp = rd("lng")
            End If
            rd.Close()
            cm.Dispose()
            mEnvironment.EraseConnection(cp, False)
        End If
        Return ixTyp
    End Function
    Private Sub SetEnvironment()
        ' A nonzero RulerUnit means the settings are already computed, so later calls do nothing
        ' and resizing the form does not rescale the ruler.
        If RulerUnit Then Exit Sub
        Dim b() As Byte
        b = System.IO.File.ReadAllBytes(Me.Tag)
        'controllo se la centrale è di tipo 1 oppure 2 di seguito le impostazioni
        If b(0) < 24 Then
            s0 = 0.2 : s1 = 0.73 : s2 = 1.53 : s3 = 2.45 : s4 = 3.83 : s5 = 4.75 : s6 = 5
            R1 = 10000 : RS = 100000 : RL = 1000000
            vMin = 0.0001 : vMax = 4.94
        Else
            s0 = 0.25 : s1 = 0.46 : s2 = 1.11 : s3 = 1.77 : s4 = 2.78 : s5 = 3.1 : s6 = 3.3
            R1 = 10000 : RS = 101200 : RL = 10000000
            vMin = 0.0001 : vMax = 3.26
        End If


        BoxWidth = Me.ClientSize.Width - 24
        RulerBorder = 5
        RulerWidth = BoxWidth - 2 * RulerBorder
        ' RulerUnit is rounded to a multiple of 10 so the tick loop's step RulerUnit \ 10 is a
        ' whole number. Example: ClientSize 384 gives BoxWidth 360 and RulerWidth 350; 350/5/10 =
        ' 7 gives 70 px per volt, and the border becomes (360 - 350) \ 2 = 5.
        RulerUnit = Math.Round((RulerWidth / s6 / 10), 0) * 10
        RulerBorder = (BoxWidth - s6 * RulerUnit) \ 2
    End Sub
    Private Sub PaintTitle(lbl As Label, lbl2 As Label)
        lbl.Parent.BackColor = Color.White
        lbl.Parent.ForeColor = Color.Black

        lbl.BackColor = Color.Transparent
        lbl.ForeColor = Color.Black

        lbl2.BackColor = Color.Transparent
        lbl2.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' x1 and x2 are in volts and are scaled here to pixels without RulerBorder; a band ending at
    ''' s6 is stretched to the picture's right edge.
    ''' </summary>
    Private Sub PaintRulerBand(x1 As Single, x2 As Single, c As Color, g As Graphics, p As PictureBox, Optional selected As Boolean = False)
        Dim r As Rectangle
        Dim b As Drawing2D.HatchBrush
        Dim sb As SolidBrush
        Dim ws As Integer
        x1 *= RulerUnit
        If x2 = s6 Then
            x2 = p.Width
        Else
            x2 *= RulerUnit
        End If
        ' A fifth of the band width, used to inset the solid fill of a selected band so the hatch
        ' still shows at its inner edges.
        ws = (x2 - x1) \ 5
        'Primo giro sfondo con hatch Tenue
        b = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent20, c, Drawing.Color.FromKnownColor(KnownColor.Control))
        r = New Rectangle(x1, 0, x2 - x1, p.Height)
        g.FillRectangle(b, r)
        r = Nothing
        b.Dispose()

        'se selezionato prepara il colore pieno
        If selected Then
            ' The inset is skipped at the ruler's outer ends, so a selected band touching 0 V or
            ' full scale fills to that edge.
            If x1 > 0 Then x1 += ws
            If x2 < s6 * RulerUnit Then x2 -= ws
            sb = New SolidBrush(c)
            r = New Rectangle(x1, 1, x2 - x1, p.Height - 2)
            g.FillRectangle(sb, r)
            r = Nothing
            sb.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Paints a fresh bitmap each call: a brick background, the bands for the type in
    ''' pic.Parent.Tag with the band holding the reading filled solid, a border, and ticks every
    ''' tenth of a volt.
    ''' </summary>
    Private Sub PaintRuler(pic As PictureBox, lbl As Label)
        Dim bm As New Bitmap(pic.Width, pic.Height)
        Dim g As Graphics = Graphics.FromImage(bm)
        Dim b As Drawing2D.HatchBrush
        Dim p As Pen
        Dim r As Rectangle
        Dim s As SolidBrush
        Dim x As Integer
        Dim v As Single

        'costruisco la struttura di base su cui paintare
        b = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.HorizontalBrick, Color.DarkGray, Color.Gray)
        r = New Rectangle(0, 0, pic.Width, pic.Height)
        g.FillRectangle(b, r)
        r = Nothing
        b.Dispose()

        'prendo il valore letto e verifico a che zona di stato corrisponde
        'prendo il valore rilevato memorizzato nella form
        v = lbl.Tag

        ' Band layout by type: NC is green low and red high, NA is the reverse, and SB, DB and TB
        ' add a green balanced band between s1 and s2 over a gold low band. SB has its red alarm
        ' band at the top, while DB and TB have it between s2 and s3 with gold tamper on top, and
        ' TB also has a blue band between s3 and s4.
        Select Case Val(pic.Parent.Tag)
            Case NC
                PaintRulerBand(0, s1, Color.Green, g, pic, v >= 0 And v < s1)
            Case NA
                PaintRulerBand(0, s1, Color.Red, g, pic, v >= 0 And v < s1)
            Case SB, DB, TB
                PaintRulerBand(0, s1, Color.Gold, g, pic, v >= 0 And v < s1)
        End Select
        Select Case Val(pic.Parent.Tag)
            Case SB, DB, TB
                PaintRulerBand(s1, s2, Color.Green, g, pic, v >= s1 And v < s2)
        End Select
        Select Case Val(pic.Parent.Tag)
            Case SB
                PaintRulerBand(s4, s6, Color.Red, g, pic, v >= s4 And v < s6)
            Case DB, TB
                PaintRulerBand(s2, s3, Color.Red, g, pic, v >= s2 And v < s3)
        End Select
        Select Case Val(pic.Parent.Tag)
            Case TB
                PaintRulerBand(s3, s4, Color.DodgerBlue, g, pic, v >= s3 And v < s4)
        End Select
        Select Case Val(pic.Parent.Tag)
            Case DB, TB
                PaintRulerBand(s4, s6, Color.Gold, g, pic, v >= s4 And v < s6)
            Case NC
                PaintRulerBand(s4, s6, Color.Red, g, pic, v >= s4 And v < s6)
            Case NA
                PaintRulerBand(s4, s6, Color.Green, g, pic, v >= s4 And v < s6)
        End Select
        'imposto la basetta con bordo grigio
        p = New Pen(Color.FromKnownColor(KnownColor.ControlDark))
        r = New Rectangle(0, 0, BoxWidth - 1, pic.Height - 1)
        g.DrawRectangle(p, r)
        p = Nothing
        r = Nothing
        x = RulerBorder
        s = New SolidBrush(Drawing.Color.FromKnownColor(KnownColor.ControlDark))
        While x <= BoxWidth
            ' Major ticks land once per volt because x starts at RulerBorder and steps RulerUnit \
            ' 10. Example: unit 70 and border 5 mark 5, 75, 145 as major, with minor ticks 7 px
            ' apart.
            If x Mod RulerUnit = RulerBorder Then
                r = New Rectangle(x - 2, 0, 3, (2 * pic.Height \ 3))
            Else
                r = New Rectangle(x - 1, 0, 2, pic.Height \ 3)
            End If
            g.FillRectangle(s, r)
            r = Nothing
            x += (RulerUnit \ 10)
        End While
        s.Dispose()
        pic.Image = bm
    End Sub
    ''' <summary>
    ''' The reading in lbl.Tag is matched to the same voltage ranges as the ruler bands, and the
    ''' state text is taken from the form's translated labels; gold marks readings outside the
    ''' type's defined bands.
    ''' </summary>
    Private Sub PaintStato(lbl As Label, pic As PictureBox)
        Dim v As Single
        lbl.BackColor = Color.Transparent
        lbl.ForeColor = Color.Black
        'prendo il valore letto e verifico a che zona di stato corrisponde
        'prendo il valore rilevato memorizzato nella form
        v = lbl.Tag

        If v >= 0 And v < s1 Then
            Select Case Val(lbl.Parent.Tag)
                Case NC
                    pic.BackColor = Color.Green
                    lbl.Text = lblB2.Text.ToUpper
                Case NA
                    pic.BackColor = Color.Red
                    lbl.Text = lblA2.Text.ToUpper
                Case SB, DB, TB
                    pic.BackColor = Color.Gold
                    lbl.BackColor = Color.Gold
                    lbl.ForeColor = Color.Black
                    lbl.Text = lblCCTxt.Text.ToUpper
            End Select
        ElseIf v >= s1 And v < s2 Then
            Select Case Val(lbl.Parent.Tag)
                Case SB, DB, TB
                    pic.BackColor = Color.Green
                    lbl.Text = lblB.Text.ToUpper
                Case Else
                    pic.BackColor = Color.Gold
                    lbl.BackColor = Color.Gold
                    lbl.ForeColor = Color.Black
                    lbl.Text = lblW.Text.ToUpper
            End Select
        ElseIf v >= s2 And v < s3 Then
            Select Case (Val(lbl.Parent.Tag))
                Case DB, TB
                    pic.BackColor = Color.Red
                    lbl.Text = lblA.Text.ToUpper
                Case Else
                    pic.BackColor = Color.Gold
                    lbl.BackColor = Color.Gold
                    lbl.ForeColor = Color.Black
                    lbl.Text = lblW.Text.ToUpper
            End Select
        ElseIf v >= s3 And v < s4 Then
            Select Case (Val(lbl.Parent.Tag))
                Case TB
                    pic.BackColor = Color.DodgerBlue
                    lbl.Text = lblM.Text.ToUpper
                Case Else
                    pic.BackColor = Color.Gold
                    lbl.BackColor = Color.Gold
                    lbl.ForeColor = Color.Black
                    lbl.Text = lblW.Text.ToUpper
            End Select
        ElseIf v >= s4 Then
            Select Case (Val(lbl.Parent.Tag))
                Case NC
                    pic.BackColor = Color.Red
                    lbl.Text = lblA2.Text.ToUpper
                Case NA
                    pic.BackColor = Color.Green
                    lbl.Text = lblB2.Text.ToUpper
                Case SB
                    pic.BackColor = Color.Red
                    lbl.Text = lblA.Text.ToUpper
                Case DB, TB
                    pic.BackColor = Color.Gold
                    lbl.BackColor = Color.Gold
                    lbl.ForeColor = Color.Black
                    lbl.Text = lblT.Text.ToUpper
            End Select
        End If
        pic.BackColor = Color.DarkRed
    End Sub
    ''' <summary>
    ''' sender is the close icon, so its parent is the inner panel and that panel's parent is the
    ''' outer box held in Me.pnl.
    ''' </summary>
    Private Sub RemoveBox(sender As Object, e As EventArgs)
        Dim pnl As Control
        Dim c As Integer
        'Leggo il pannello contenitore
        pnl = sender.parent

        'cancello i controlli contenuti
        pnl.Controls.Clear()

        'risalgo al pannello gerarchico superiore
        pnl = pnl.Parent

        'cancello tutti i pannnel contenuti
        pnl.Controls.Clear()

        'cancello il pannello gerarchico superiore
        Me.pnl.Controls.Remove(pnl)

        'aggiorno la posizione di tutti i pannelli
        c = Me.pnl.Controls.Count
        ' The remaining boxes are restacked from the top with a 5 px gap; the form closes once the
        ' last box is removed.
        If c Then
            'Mi posiziono sul pannello
            Me.pnl.Controls(0).Location = New Point(0, 0)
            'Ciclo di posizionamento
            For i As Integer = 1 To Me.pnl.Controls.Count - 1
                Me.pnl.Controls(i).Location = New Point(0, Me.pnl.Controls(i - 1).Top + Me.pnl.Controls(i - 1).Height + 5)
            Next
        Else
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Control names carry the zone number (pbb, pb, pc, pv, lv, lt, lt2, pr, ls plus ix);
    ''' SetValue, FindBox and UpdateAnalogicValue find controls only through these names.
    ''' </summary>
    Private Function AddBox(ix As Integer, b As Integer) As Control
        Dim h As Integer = 0
        Dim pnl, pnl1 As Panel
        Dim pc, pr, pv As PictureBox
        Dim lt, lt2, lv, ls As Label

        'Contenitore padre
        pnl = New Panel
        pnl.Name = "pbb" & ix
        pnl.Visible = True
        Me.pnl.Controls.Add(pnl)

        'Contenitore figlio
        pnl1 = New Panel
        pnl1.Name = "pb" & ix
        pnl1.Visible = True
        pnl.Controls.Add(pnl1)

        'Apri program
        pc = New PictureBox()
        pc.Name = "pc" & ix
        pc.BackColor = Color.Transparent
        pc.Image = My.Resources.ax16_close
        pc.SizeMode = PictureBoxSizeMode.AutoSize
        pnl1.Controls.Add(pc)
        AddHandler pc.Click, AddressOf RemoveBox

        'Box per disegnare il valore rilevato
        pv = New PictureBox
        pv.Name = "pv" & ix
        pv.BorderStyle = BorderStyle.FixedSingle
        pnl1.Controls.Add(pv)

        'Titolo del pannello
        lv = New Label
        lv.Name = "lv" & ix
        lv.Font = New Drawing.Font(myCfgDrawing.Font.Name, 8, FontStyle.Bold)
        lv.TextAlign = ContentAlignment.MiddleLeft
        lv.Text = "VALORE ANALOGICO"
        lv.AutoSize = True
        pnl1.Controls.Add(lv)
        ' h adds up the heights of the parts plus margins to size both panels; the positions are
        ' set further down, once the sizes are known.
        h += (lv.Height + 10)

        'Descrizione punto
        lt = New Label
        lt.Name = "lt" & ix
        lt.Font = New Drawing.Font(myCfgDrawing.Font.Name, 16)
        lt.TextAlign = ContentAlignment.MiddleLeft
        lt.Text = ix.ToString
        lt.AutoSize = True
        pnl1.Controls.Add(lt)
        h += lt.Height

        'Definizione T
        lt2 = New Label
        lt2.Name = "lt2" & ix
        lt2.Font = New Drawing.Font(myCfgDrawing.Font.Name, 8)
        lt2.TextAlign = ContentAlignment.MiddleLeft
        lt2.Text = "BILANCIAMENTO" & ix
        lt2.AutoSize = True
        pnl1.Controls.Add(lt2)
        h += lt2.Height

        'box per visualizzare la picture box
        pr = New PictureBox
        pr.Name = "pr" & ix
        pr.Size = New Size(pnl1.Size.Width, 100)
        pnl1.Controls.Add(pr)
        h += pr.Height

        'Definizione stato
        ls = New Label
        ls.Name = "ls" & ix
        ls.Font = New Drawing.Font(myCfgDrawing.Font.Name, 8, FontStyle.Bold)
        ls.TextAlign = ContentAlignment.MiddleLeft
        ls.Text = "STATO " & ix
        ls.AutoSize = True
        pnl1.Controls.Add(ls)
        h += (2 * ls.Height + 10)

        'Bordo
        h += 1

        'Margine
        h += 30

        'Imposto le dimensioni del pannello
        pnl.Size = New Size(BoxWidth + 10, h + 5)
        'Imposto la posizione dentro forms
        If Me.pnl.Controls.Count = 1 Then
            pnl.Location = New Point(0, 0)
        Else
            ' A new box goes 5 px below the previously added one, which is the second to last
            ' control now that this box has been added.
            pnl.Location = New Point(0, Me.pnl.Controls(Me.pnl.Controls.Count - 2).Top + Me.pnl.Controls(Me.pnl.Controls.Count - 2).Height + 5)
        End If
        'Dimensiono e posiziono il pannello collegato
        pnl1.Size = New Size(BoxWidth, h)
        pnl1.Location = New Point(5, 5)
        pc.Location = New Point(pnl1.ClientSize.Width - pc.Width, 0)
        'posizione del titolo
        lt.Location = New Point(0, 0)
        lt.Visible = True
        'posizione della definizione T
        lt2.Location = New Point(0, lt.Top + lt.Height)
        lt2.Visible = True
        'posizione della pr
        pr.Location = New Point(0, lt2.Top + lt2.Height + lv.Height + 30)
        pr.Size = New Size(pnl1.Width, pr.Height)
        pr.Visible = True
        'posizione dello stato
        ls.Location = New Point(0, pr.Top + pr.Height + 20)
        ls.AutoSize = False
        ls.Size = New Size(pnl1.Width, pnl1.Height - 20 - (pr.Top + pr.Height))
        ls.Visible = True
        'posizione del valore
        pv.Location = New Point(0, pr.Top - 25)
        ' pv is a thin vertical cursor that reaches 25 px above the ruler and 20 px below it;
        ' SetValue moves it horizontally to mark the voltage.
        pv.Size = New Size(5, pr.Height + 45)
        pv.Visible = True
        lv.Location = New Point(pv.Left + pv.Width, pv.Top)
        lv.Visible = True

        Return pnl
    End Function
    ''' <summary>
    ''' The b argument is passed through to AddBox only when the box has to be created.
    ''' </summary>
    Private Function FindBox(ix As Integer, b As Integer) As Control
        Dim pnl As Control = Nothing
        'Controllo se il pannello esiste già
        For Each c As Object In Me.pnl.Controls
            ' Matches on the outer box name "pbb" & ix, so each zone has at most one box.
            If c.name = "pbb" & ix Then
                pnl = c
                Exit For
            End If
        Next

        'se non esiste lo aggiungo
        If pnl Is Nothing Then pnl = AddBox(ix, b)

        Return pnl
    End Function
    ''' <summary>
    ''' The middle branch computes the line resistance from the divider. Example with the first set
    ''' at v = 2.5: 2.5·10000·1100000 / (5·1000000 − 2.5·1110000) = 2.75e10 / 2.225e6 ≈ 12360 Ohm,
    ''' formatted with the current culture's grouping.
    ''' </summary>
    Private Function GetResistor(v As Single) As String
        If v < vMin Then '0V
            'Шорт
            GetResistor = " - 0 Ohm"
        ElseIf v > vMax Then 'GT 5V
            'Infinito
            GetResistor = " (" & lblOhm.Text & ")"
        Else
            GetResistor = " - " & (Math.Round((v * R1 * (RS + RL) / (s6 * RL - v * (R1 + RS + RL))), 0)).ToString("N0", Globalization.CultureInfo.CurrentCulture) & " Ohm"
        End If
    End Function
    ''' <summary>
    ''' The order matters: the Tags must be set before PaintRuler and PaintStato read them, and the
    ''' resistance is put in front of ls.Text only after PaintStato has written the state text.
    ''' </summary>
    Public Sub SetValue(v As Single, ix As Integer)
        Dim b As Integer = GetZoneBalancing(ix)
        'Se non esiste lo aggiungo
        Dim pnl As Control = FindBox(ix, b)

        Dim lt As Label = pnl.Controls("pb" & ix).Controls("lt" & ix)
        Dim lt2 As Label = pnl.Controls("pb" & ix).Controls("lt2" & ix)
        Dim lv As Label = pnl.Controls("pb" & ix).Controls("lv" & ix)
        Dim ls As Label = pnl.Controls("pb" & ix).Controls("ls" & ix)
        Dim pv As Control = pnl.Controls("pb" & ix).Controls("pv" & ix)
        Dim pr As Control = pnl.Controls("pb" & ix).Controls("pr" & ix)
        'imposto la label con il value
        lt.Text = GetZoneText(ix)
        lt2.Text = UCase(" " & lblBil.Text & ": " & mEnvironment.GetTXT(b, cnMain))

        'imposto il valore letto e memorizzato nel controllo
        pv.Parent.Tag = b.ToString
        pv.Tag = v.ToString
        ls.Tag = v.ToString

        ' Example: with 70 px per volt and a 5 px border, 2.5 V puts the cursor at 180.
        pv.Location = New Point((v * RulerUnit + RulerBorder), pv.Top)

        'se sconfina verso sinistra lo sposto un po ' a sinistra
        If pv.Left + pv.Width > pv.Parent.Width Then
            pv.Location = New Point(pv.Left - pv.Width, pv.Top)
        End If

        lv.Text = v.ToString & " Volt"

        'posiziono il testo con la label vicino al cursore. se pero' va a sinistra lo sposto ancora più anche la larghezza della label
        'ponendolo giusto alla sinistra del cursore
        If pv.Left + pv.Width + pv.Width > pv.Parent.Width Then
            lv.Location = New Point(pv.Left - lv.Width, lv.Top)
        Else
            lv.Location = New Point(pv.Left + pv.Width, lv.Top)
        End If
        'dopo aver posizionato il cursore imposto la picture box
        PaintTitle(lt, lt2)
        PaintRuler(pr, ls)
        PaintStato(ls, pv)

        'ora metto il risultato della resistenza nella label di stato
        ls.Text = lv.Text & GetResistor(v) & ": " & ls.Text

        'e visualizzo il form
        Me.Show()
        ' Show alone does not restore a minimized form, so the window state is reset to bring a
        ' new reading into view.
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal

    End Sub

    ''' <summary>
    ''' SetEnvironment runs here after the translated texts are loaded; the maximum size fixes the
    ''' width and lets the form grow only up to the screen height.
    ''' </summary>
    Private Sub fPrgValAna_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        pnl.Dock = DockStyle.Fill
        GetAllTXT(Me, Nothing, cnMain)
        lblCCTxt.Text = UCase(lblCCTxt.Text)
        lblB.Text = UCase(lblB.Text)
        lblA.Text = UCase(lblA.Text)
        lblM.Text = UCase(lblM.Text)
        lblT.Text = UCase(lblT.Text)
        SetEnvironment()
        'carico le gdi e gli oggetti
        SetFormLayout(Me, fMain, myCfgDrawing, 0)
        Me.MaximumSize = New Size(Me.Size.Width, My.Computer.Screen.Bounds.Height)
    End Sub

    Private Sub UpdateAnalogicValue(sender As Object, e As EventArgs) Handles btnRELOAD.Click
        Dim c As Object, n As Integer
        Dim b As New List(Of Byte)
        For Each c In pnl.Controls
            ' The zone number is read back from the outer box name after the "pbb" prefix.
            n = Val(Mid(c.name, 4))
            b.Clear()
            ' The request payload is the byte 1 followed by the zone number split into high and
            ' low bytes; for example, zone 300 gives 1, 1, 44.
            b.Add(1)
            b.Add(n \ 256)
            b.Add(n Mod 256)
            Me.Caller.SetCommand(9, b, sender.text)
        Next
    End Sub


    Private Sub EsciToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
