Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D

Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing

Module mPrint

    Public Const cHL = 10                   'Altezza Linea

    Public Const cVB = 113.2                    'Distanza compensatoria mm Body PrintDocument verticale
    Public Const cHB = 56.6                     'Distanza compensatoria mm Body PrintDocument orizzntale

    ' Set before the fonts below: off Windows PDFsharp finds no font file through GDI.
    Private ReadOnly FontResolverSet As Boolean = SetFontResolver()

    Public fHdr As New XFont("AxFt01", 14, XFontStyle.Bold)
    Public fFtr As New XFont("AxFt01", 7, XFontStyle.Regular)
    Public fBody As New XFont("AxFt01", 9, XFontStyle.Regular)

    Private Function SetFontResolver() As Boolean
        If Environment.OSVersion.Platform <> PlatformID.Win32NT AndAlso PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then
            PdfSharp.Fonts.GlobalFontSettings.FontResolver = New cFontResolver
        End If
        Return True
    End Function

    Public Sub PDF_SetLayout(ByRef cfglayout As mCfg.tCfgLayout, ByVal sDirImg As String)

        'Formato A4
        cfglayout.p.Width = 827
        cfglayout.p.Height = 1169

        cfglayout.p.MarginL = 40                                        'Margine Sinistro
        cfglayout.p.MarginT = 40                                        'Margine Alto
        cfglayout.p.MarginR = 40                                        'Margine Destro
        cfglayout.p.MarginB = 40                                        'Margine Basso

        ' With A4 at 827 and 40 on each side, the body is 827 - 40 - 40 = 747 wide.
        cfglayout.p.BodyW = cfglayout.p.Width - cfglayout.p.MarginL - cfglayout.p.MarginR       'Larghezza utile
        cfglayout.p.BodyT = cfglayout.p.MarginT                         'Ordinata Inizio documento


        'Se presente , HDR PDF
        Dim sfile As String = System.IO.Path.Combine(sDirImg, cfglayout.imgHdr)

        If System.IO.File.Exists(sfile) Then
            Dim img As XImage = XImage.FromFile(sfile)
            ' The header image is scaled to the body width while keeping its aspect ratio. For
            ' example, a 1000x200 px image on a 747 wide body is 149.4 high, so BodyT becomes 40 +
            ' 149.4 + 5 = 194.4.
            cfglayout.p.BodyT += Val(cfglayout.p.BodyW * img.PixelHeight / img.PixelWidth) + 5
        End If

        Dim doc As New PdfSharp.Pdf.PdfDocument

        Dim pg As PdfPage = doc.AddPage
        Dim gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(pg)

        ' BodyB is the y of the footer rule. The page number is drawn below it, so body content
        ' must stop above it. The throwaway document exists only to measure the footer font.
        cfglayout.p.BodyB = (cfglayout.p.Height - cfglayout.p.MarginB) - gfx.MeasureString("pg", fFtr).Height - 5          'Ordinata Inizio Piè di pagina

        gfx = Nothing
        pg = Nothing
        doc.Dispose()

    End Sub

    Public Function PDF_NewDocument(sTitle As String, sSubject As String, sAuthor As String) As PdfSharp.Pdf.PdfDocument

        Dim doc As New PdfSharp.Pdf.PdfDocument

        ' An empty title or author is replaced by a default, so the PDF properties are never
        ' blank.
        If sTitle.Length = 0 Then sTitle = "Sample Document"
        doc.Info.Title = sTitle

        doc.Info.Subject = sSubject

        If sAuthor.Length = 0 Then sAuthor = "Sample Company - www.company.example"
        doc.Info.Author = sAuthor

        Return doc

    End Function

    Public Function PDF_AddPage(ByRef doc As PdfSharp.Pdf.PdfDocument, cfgLayout As mCfg.tCfgLayout) As PdfSharp.Pdf.PdfPage

        Dim pg As PdfSharp.Pdf.PdfPage = doc.AddPage

        ' Width and Height are set after Size, so the layout values win over the A4 preset.
        pg.Size = PageSize.A4
        pg.Height = cfglayout.p.Height
        pg.Width = cfglayout.p.Width

        Return pg

    End Function

    Public Function PDF_GetStringHeight(ByRef gfx As PdfSharp.Drawing.XGraphics, f As XFont, s As String) As Double

        Dim n As Double = 0
        Dim k() As String

        If s.Length = 0 Then Return n
        GetKeyWords(s, k, "")

        'Lista
        For l = 0 To UBound(k)
            ' The result is the sum of the heights of all entries GetKeyWords returns.
            n += gfx.MeasureString(k(l), f).Height
        Next
        Return n

    End Function

    Public Sub PDF_DrawTitle(ByRef gfx As PdfSharp.Drawing.XGraphics, ByRef pg As PdfSharp.Pdf.PdfPage, cfglayout As mCfg.tCfgLayout, ByRef cY As Double, sTitle As String, sFilepath As String, Optional row3 As String = "")

        Dim h = gfx.MeasureString(sTitle, fHdr).Height
        ' The title always starts cHL below BodyT, whatever cY is passed in.
        cY = cfglayout.p.BodyT + cHL
        ' The rectangle spans the full page width, so titles are centred on the page, not on the
        ' body.
        gfx.DrawString(sTitle, fHdr, XBrushes.Black, New XRect(0, cY, pg.Width.Point, h), XStringFormats.Center)

        cY = cY + h
        h = gfx.MeasureString(sFilepath, fBody).Height
        gfx.DrawString(sFilepath, fBody, XBrushes.Black, New XRect(0, cY, pg.Width.Point, h), XStringFormats.Center)

        cY = cY + h

        Dim k() As String
        If row3.Length > 0 Then
            GetKeyWords(row3, k, "")
            For i As Integer = 0 To UBound(k)
                h = gfx.MeasureString(k(i), fFtr).Height
                gfx.DrawString(k(i), fFtr, XBrushes.Black, New XRect(0, cY, pg.Width.Point, h), XStringFormats.Center)
                cY = cY + h
            Next
        End If
        ' Leaves a gap of 30 between the title block and the first grid.
        cY = cY + 30

    End Sub

    Public Sub PDF_DrawHdrFtr(ByRef doc As PdfSharp.Pdf.PdfDocument, ByVal cfgLayout As mCfg.tCfgLayout, ByVal sDirImg As String)

        Dim y As Double                                                      'Coordinata y

        'Immagine
        Dim img As XImage = Nothing
        Dim sfile As String = System.IO.Path.Combine(sDirImg, cfgLayout.imgHdr)
        ' The image is loaded once and drawn on every page.
        If System.IO.File.Exists(sfile) Then img = XImage.FromFile(sfile)

        'Linea
        Dim ln = New XPen(XColor.FromArgb(140, 140, 140), 0.5)

        ' Must run after every page has been added, because each footer shows the total page
        ' count, for example "- 2/5 -". Running it twice on the same document draws the header and
        ' footer twice on earlier pages.
        For I = 0 To doc.Pages.Count - 1

            Dim gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(doc.Pages(I))

            'HEADER

            y = cfgLayout.p.MarginT

            ' Each page gets either the header image or a grey rule at the top margin, never both.
            If Not IsNothing(img) Then
                'rettangolo di disegno
                Dim w As Double = cfgLayout.p.BodyW * img.PixelHeight / img.PixelWidth
                Dim rc = New XRect(cfgLayout.p.MarginL, cfgLayout.p.MarginT, cfgLayout.p.BodyW, w)
                gfx.DrawImage(img, rc)
                y += w + 5
            Else
                'Linea sotto l'HEADER
                gfx.DrawLine(ln, cfgLayout.p.MarginL, y, cfgLayout.p.MarginL + cfgLayout.p.BodyW, y)
            End If

            'PIE' DI PAGINA
            y = cfgLayout.p.BodyB

            gfx.DrawLine(ln, cfgLayout.p.MarginL, y, cfgLayout.p.MarginL + cfgLayout.p.BodyW, y)
            y += 5
            Dim s As String = "- " & (I + 1).ToString & "/" & doc.Pages.Count.ToString & " -"
            Dim rc2 = New XRect(cfgLayout.p.MarginL, y, CSng(cfgLayout.p.BodyW), gfx.MeasureString(s, fFtr).Height)
            gfx.DrawString(s, fFtr, XBrushes.Black, rc2, XStringFormats.TopCenter)

            gfx.Dispose()

        Next

        img = Nothing
        ln = Nothing

    End Sub

    Public Sub PDF_DrawSignature(cX As Double, cY As Double, ByRef doc As PdfSharp.Pdf.PdfDocument, ByVal cfgLayout As mCfg.tCfgLayout, ByVal sDirImg As String)

        'Signature
        'Se non è specificata , esce
        Dim sfile As String = System.IO.Path.Combine(sDirImg, cfgLayout.imgLogo)
        ' Returns only when there is no signature text and no logo file. Either one alone is
        ' enough to print the block.
        If myCfglayout.signature.Length = 0 And Not System.IO.File.Exists(sfile) Then Return

        Dim s As String = Replace(myCfglayout.signature, vbCrLf, "|")
        Dim k() As String
        GetKeyWords(s, k, "")

        Dim pg As PdfPage = doc.Pages(doc.PageCount - 1)
        Dim gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(pg)

        'Calcolo spazio occupato dalla FIRMA ( immagine + righe)
        Dim n As Double = 0
        For i As Integer = 0 To UBound(k)
            n += gfx.MeasureString(k(i), fBody).Height
        Next
        Dim img As XImage
        sfile = System.IO.Path.Combine(sDirImg, cfgLayout.imgLogo)
        If System.IO.File.Exists(sfile) Then
            img = XImage.FromFile(sfile)
            ' The logo height is counted in pixels on top of the text lines.
            n += img.PixelHeight
        End If
        ' If the text and logo do not fit above BodyB, the whole block moves to a new page rather
        ' than being split.
        If cY + n >= cfgLayout.p.BodyB Then
            gfx.Dispose()
            pg = PDF_AddPage(doc, cfgLayout)
            gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(pg)
            cY = cfgLayout.p.BodyT + cHL
        End If

        'Sezioni presenti
        For i As Integer = 0 To UBound(k)
            gfx.DrawString(k(i), fBody, XBrushes.Black, New XPoint(cX, cY))
            cY += gfx.MeasureString(k(i), fBody).Height
        Next

        sfile = System.IO.Path.Combine(sDirImg, cfgLayout.imgLogo)
        If System.IO.File.Exists(sfile) Then
            img = XImage.FromFile(sfile)
            gfx.DrawImage(img, New XPoint(cX, cY))
        End If

        gfx.Dispose()

    End Sub

    'PDF
    Private Sub PDF_DrawGrdHeader(sTitle As String, x As Single, ByRef grd As DataGridView, ByRef cY As Single, ByRef gfx As PdfSharp.Drawing.XGraphics, ByRef pg As PdfSharp.Pdf.PdfPage, ByRef doc As PdfSharp.Pdf.PdfDocument, ByRef cfglayout As mCfg.tCfgLayout)

        Dim w As Single
        ' Zero means no scaling, and values above 1 are capped, so the scale stays within (0, 1].
        If x = 0 Then x = 1
        If x > 1 Then x = 1

        'Titolo
        Dim h As Single = gfx.MeasureString(sTitle, fHdr).Height
        If cY + h + 5 >= cfglayout.p.BodyB Then
            gfx.Dispose()
            pg = PDF_AddPage(doc, cfglayout)
            gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(pg)
            cY = cfglayout.p.BodyT
        End If

        Dim rc As XRect = New XRect(cfglayout.p.MarginL, cY, CSng(cfglayout.p.Width - cfglayout.p.MarginR - cfglayout.p.MarginL), h)
        gfx.DrawString(sTitle, fHdr, XBrushes.Black, rc, XStringFormats.TopLeft)

        cY += h + 5

        'Se non è prevista la stampa delle colonne, a seconda se ci sono delle colonne visibili, riporto una testata
        If grd.Tag <> CStr(2) Then Return

        Dim bPrtHdr As Boolean = False

        ' Rows whose ForeColor is GrayText count as hidden. If every row is hidden, text 398 is
        ' printed in place of the column header.
        For r As Integer = 0 To grd.Rows.Count - 1
            If grd.Rows(r).DefaultCellStyle.ForeColor <> SystemColors.GrayText Then
                bPrtHdr = True
                Exit For
            End If
        Next
        If Not bPrtHdr Then
            ' The message is pulled up 5 so it sits closer to the title.
            cY -= 5
            sTitle = GetTXT(398, cnMain)
            h = gfx.MeasureString(sTitle, fBody).Height
            rc = New XRect(cfglayout.p.MarginL, cY, CSng(cfglayout.p.Width - cfglayout.p.MarginR - cfglayout.p.MarginL), h)
            gfx.DrawString(sTitle, fBody, XBrushes.Black, rc, XStringFormats.TopLeft)
            cY += h + 5
            Return
        End If

        'HEADER Colonne
        'Calcolo dell'altezza testata
        h = 0
        For c As Integer = 0 To grd.Columns.Count - 1
            If Not grd.Columns(c).Visible Then Continue For
            Dim fc As XFont
            If IsNothing(grd.Columns(c).HeaderCell.Style.Font) Then
                fc = New XFont(fHdr.Name, fHdr.Size)
            Else
                fc = New XFont(grd.Columns(c).HeaderCell.Style.Font.Name, grd.Columns(c).HeaderCell.Style.Font.Size)
            End If
            If gfx.MeasureString(grd.Columns(c).HeaderText, fc).Height > h Then
                h = gfx.MeasureString(grd.Columns(c).HeaderText, fc).Height
            End If
            fc = Nothing
        Next
        ' One extra point keeps the text clear of the cell border.
        h += 1

        Dim x1 As Single = cfglayout.p.MarginL
        Dim c1 As Integer = 0
        Dim brsh As Brush
        Dim f As XFont
        Dim s As String
        Dim clr As System.Drawing.Color
        Dim ln = New XPen(XColor.FromArgb(grd.GridColor.ToArgb), 0.1)


        For c As Integer = 0 To grd.Columns.Count - 1

            If Not grd.Columns(c).Visible Then Continue For

            w = grd.Columns(c).Width * x

            rc = New XRect(CSng(x1), cY, CSng(w), CSng(h))
            clr = grd.ColumnHeadersDefaultCellStyle.BackColor
            If clr.IsEmpty Then clr = grd.DefaultCellStyle.BackColor
            brsh = New SolidBrush(clr)

            Dim xbrsh As XBrush = New XSolidBrush(XColor.FromArgb(clr.ToArgb))
            gfx.DrawRectangle(xbrsh, rc)
            If grd.CellBorderStyle <> DataGridViewCellBorderStyle.None Then gfx.DrawRectangle(ln, rc)

            If IsNothing(grd.Columns(c).HeaderCell.Style.Font) Then
                f = New XFont(fHdr.Name, fHdr.Size)
            Else
                f = New XFont(grd.Columns(c).HeaderCell.Style.Font.Name, grd.Columns(c).HeaderCell.Style.Font.Size)
            End If

            s = grd.Columns(c).HeaderText
            clr = grd.ColumnHeadersDefaultCellStyle.ForeColor
            If clr.IsEmpty Then clr = grd.DefaultCellStyle.ForeColor
            brsh = New SolidBrush(clr)
            xbrsh = New XSolidBrush(XColor.FromArgb(clr.ToArgb))
            If grd.Columns(c).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                ' Centred header text wider than its column is drawn left-aligned, so its start
                ' stays visible.
                If gfx.MeasureString(s, f).Width >= w Then
                    gfx.DrawString(s, f, xbrsh, rc, XStringFormats.TopLeft)
                Else
                    gfx.DrawString(s, f, xbrsh, rc, XStringFormats.TopCenter)
                End If
            Else
                gfx.DrawString(s, f, xbrsh, rc, XStringFormats.TopLeft)
            End If
            x1 += w

            f = Nothing
            rc = Nothing
        Next

        ln = Nothing
        cY += h

    End Sub

    Private Sub PDF_DrawGrd(sTitle As String, ByRef grd As DataGridView, ByRef cY As Single, ByRef pg As PdfSharp.Pdf.PdfPage, ByRef doc As PdfSharp.Pdf.PdfDocument, ByRef cfglayout As mCfg.tCfgLayout)

        Dim bRow As Boolean = False
        Dim s As String
        Dim h, w, td As Integer
        Dim i As Integer = 0
        Dim xC As Single
        Dim clr As System.Drawing.Color
        Dim brsh As XBrush
        Dim ln = New XPen(XColor.FromArgb(grd.GridColor.ToArgb), 0.1)
        Dim f As XFont

        Dim rc As XRect
        Dim gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(pg)

        'Calcolaol'ampiezza della griglia
        td = 0
        For c As Integer = 0 To grd.ColumnCount - 1
            If Not grd.Columns(c).Visible Then Continue For
            ' Columns with a non-empty Tag are switched to AllCells autosize before their widths
            ' are summed, so their content sets the printed width.
            If grd.Columns(c).Tag <> "" Then grd.Columns(c).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            td = td + grd.Columns(c).Width
        Next
        ' The scale factor makes all visible columns fit the body width. For example, 1000 px of
        ' columns on a 747 body gives 0.747. It is capped at 1, so narrow grids are never
        ' enlarged. With no visible columns, the division gives infinity and is then capped to 1.
        Dim rto As Single = cfglayout.p.BodyW / td
        If rto > 1 Then rto = 1

        'Disegno header Colonne
        PDF_DrawGrdHeader(sTitle, rto, grd, cY, gfx, pg, doc, cfglayout)

        'Calcolo delle altezza iniziale
        If IsNothing(grd.Rows(i).Cells(0).Style.Font) Then
            f = New XFont(fBody.Name, fBody.Size)
        Else
            If grd.Rows(i).Cells(0).Style.Font.Bold Then
                f = New XFont(grd.Rows(i).Cells(0).Style.Font.Name, grd.Rows(i).Cells(0).Style.Font.Size, XFontStyle.Bold)
            Else
                f = New XFont(grd.Rows(i).Cells(0).Style.Font.Name, grd.Rows(i).Cells(0).Style.Font.Size)
            End If
        End If
        ' One extra point keeps the text clear of the cell border.
        h = gfx.MeasureString(CStr(grd.Rows(i).Cells(0).Value), f).Height + 1
        f = Nothing

        'Cicla su tutte le righe
        Do Until i >= grd.Rows.Count

            bRow = True

            'Se non è prevista la stampa delle colonne, a seconda se ci sono delle colonne visibili verifico se stampare
            If grd.Tag = CStr(2) And grd.Rows(i).DefaultCellStyle.ForeColor = SystemColors.GrayText Then bRow = False

            If bRow Then
                'Cambio di pagina
                If cY + grd.Rows(i).Height >= cfglayout.p.BodyB Then
                    ' The current page's XGraphics is disposed before the new page is added and a
                    ' new one is opened for it.
                    gfx.Dispose()
                    pg = PDF_AddPage(doc, cfglayout)
                    gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(pg)
                    cY = cfglayout.p.BodyT
                    ' The title and column header are repeated at the top of each new page.
                    PDF_DrawGrdHeader(sTitle, rto, grd, cY, gfx, pg, doc, cfglayout)
                End If

                xC = cfglayout.p.MarginL
                For c As Integer = 0 To grd.Columns.Count - 1
                    If Not grd.Columns(c).Visible Then Continue For                             'Colonna nascosta exit
                    w = grd.Columns(c).Width * rto

                    rc = New XRect(xC, cY, w, h)
                    ' The first column takes the column-header colours, so it looks like a row
                    ' header.
                    If c = 0 Then
                        clr = grd.ColumnHeadersDefaultCellStyle.BackColor
                    Else
                        clr = grd.Rows(i).Cells(c).Style.BackColor
                    End If
                    If clr.IsEmpty Then clr = grd.DefaultCellStyle.BackColor
                    brsh = New XSolidBrush(XColor.FromArgb(clr.ToArgb))
                    gfx.DrawRectangle(brsh, rc)

                    If grd.CellBorderStyle <> DataGridViewCellBorderStyle.None Then gfx.DrawRectangle(ln, rc)

                    If IsNothing(grd.Rows(i).Cells(c).Style.Font) Then
                        f = New XFont(fBody.Name, fBody.Size)
                    Else
                        If grd.Rows(i).Cells(c).Style.Font.Bold Then
                            f = New XFont(grd.Rows(i).Cells(c).Style.Font.Name, grd.Rows(i).Cells(c).Style.Font.Size, XFontStyle.Bold)
                        Else
                            f = New XFont(grd.Rows(i).Cells(c).Style.Font.Name, grd.Rows(i).Cells(c).Style.Font.Size)
                        End If
                    End If

                    s = ""
                    ' Null and DBNull cells print as empty text.
                    If Not (IsDBNull(grd.Rows(i).Cells(c).Value) Or IsNothing(grd.Rows(i).Cells(c).Value)) Then
                        s = grd.Rows(i).Cells(c).FormattedValue
                    End If

                    If c = 0 Then
                        clr = grd.ColumnHeadersDefaultCellStyle.ForeColor
                    Else
                        clr = grd.Rows(i).Cells(c).Style.ForeColor
                    End If

                    If clr.IsEmpty = True Then clr = grd.DefaultCellStyle.ForeColor
                    brsh = New XSolidBrush(XColor.FromArgb(clr.ToArgb))

                    If grd.Columns(c).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                        gfx.DrawString(s, f, brsh, rc, XStringFormats.TopCenter)
                    Else
                        gfx.DrawString(s, f, brsh, rc, XStringFormats.TopLeft)
                    End If
                    xC = xC + w

                    f = Nothing
                    rc = Nothing
                Next
                cY += h
            End If
            i += 1
        Loop

        cY += 5
        gfx.Dispose()

    End Sub

    'PrintPrg STAMPA PERSONALIZZATA CON ALBERO CheckedTreeToolstrip
    Private Function GetNextNode(n As TreeNode) As TreeNode

        Dim c As TreeNode

        ' Pre-order depth-first walk: go to the first child, else the next sibling, else the next
        ' sibling of the nearest ancestor that has one. Returns Nothing after the last node.
        Dim nextOne As TreeNode = Nothing
        If n.Nodes.Count > 0 Then

            'If first node has children
            nextOne = n.FirstNode
            'if it has visible siblings
        ElseIf Not IsNothing(n.NextNode) Then

            nextOne = n.NextNode

        Else
            nextOne = Nothing
            c = n
            Do
                c = c.Parent
                'If parent has no parent  
                If IsNothing(c) Then Exit Do
                'If parent has visible sibilings
                If Not IsNothing(c.NextNode) Then
                    nextOne = c.NextNode
                    Exit Do
                End If

            Loop
        End If
        Return nextOne
    End Function
    Public Function GetCheckedNodeList(tw As TreeView) As ArrayList

        Dim lst As New ArrayList

        Dim xTree As TreeNode
        ' The walk starts at the first root node, so the tree must have at least one node.
        xTree = tw.Nodes(0)
        While Not IsNothing(xTree)
            If xTree.Checked Then lst.Add(xTree)
            xTree = GetNextNode(xTree)
        End While

        Return lst

    End Function
    Public Function GetColoredNodeList(tw As TreeView) As ArrayList

        Dim lst As New ArrayList

        Dim xTree As TreeNode
        xTree = tw.Nodes(0)
        Dim n As Boolean
        While Not IsNothing(xTree)
            ' Root nodes are judged by their own colour and all other nodes by their parent's
            ' colour only. A grandchild follows its parent, not the root.
            If IsNothing(xTree.Parent) Then
                n = xTree.ForeColor <> SystemColors.GrayText
            Else
                n = xTree.Parent.ForeColor <> SystemColors.GrayText
            End If
            If n Then lst.Add(xTree)
            xTree = GetNextNode(xTree)
        End While

        Return lst

    End Function

    Public Sub PDF_PrintPrg(ByRef doc As PdfSharp.Pdf.PdfDocument, tw1 As TreeView, tw2 As TreeView, lbl As Label, grd As DataGridView, sPrgTitle As String, sPrgFile As String, ByRef cfglayout As mCfg.tCfgLayout, sDirImg As String)

        Dim pg As PdfSharp.Pdf.PdfPage = PDF_AddPage(doc, cfglayout)
        Dim gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(pg)

        Dim y As Double = cfglayout.p.BodyT + cHL
        PDF_DrawTitle(gfx, pg, cfglayout, y, sPrgTitle, "file: " & sPrgFile.ToLower, "")

        ' PdfSharp allows only one XGraphics per page at a time. This one must be disposed before
        ' PDF_DrawGrd opens its own on the same page.
        gfx.Dispose()

        'STAMPA PERSONALIZZATA
        Try

            'Estraggo la lista di tutte le Prg/Script/FrontEnd che hanno una  colonna flaggata
            Dim lstPrg As New ArrayList                                                     'lista dei Nodi
            lstPrg = GetCheckedNodeList(tw1)

            If Not IsNothing(lstPrg) Then

                For i = 0 To lstPrg.Count - 1

                    ' The same grd and lbl are printed once per checked node. Nothing here changes
                    ' them except setting SelectedNode.
                    tw1.SelectedNode = lstPrg(i)

                    'Prima stampa
                    If tw2.Nodes.Count = 0 Then
                        ' With no nodes in tw2, the grid is printed once per checked tw1 node.
                        If grd.Rows.Count > 0 Then PDF_DrawGrd(lbl.Text, grd, y, pg, doc, cfglayout)

                    Else
                        Dim lstCol As New ArrayList
                        lstCol = GetColoredNodeList(tw2)                                            'Elenco di tutti i colonne non colorate

                        If Not IsNothing(lstCol) Then

                            For z = 0 To lstCol.Count - 1
                                tw2.SelectedNode = lstCol(z)
                                If grd.Rows.Count > 0 Then PDF_DrawGrd(lbl.Text, grd, y, pg, doc, cfglayout)
                            Next

                        End If

                        lstCol = Nothing

                    End If

                Next

            End If

            lstPrg = Nothing


            'SIGNATURE
            PDF_DrawSignature(cfglayout.p.MarginL, y + 40, doc, cfglayout, sDirImg)


            'Header Footer
            PDF_DrawHdrFtr(doc, cfglayout, sDirImg)


        Catch ex As Exception
            ' On error, the pages already added stay in doc.
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, GetSoftwareName(myCpy), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    'PrintPdf from GrdCfg
    Public Sub PDF_PringAnag(ByRef doc As PdfSharp.Pdf.PdfDocument, sTitle As String, grd As DataGridView, ByRef cfglayout As mCfg.tCfgLayout, cfg As mEnvironment.tCfg)

        Dim y As Single

        Dim pg As PdfSharp.Pdf.PdfPage = PDF_AddPage(doc, cfglayout)

        y = cfglayout.p.BodyT

        'Stampa della griglia
        If grd.Rows.Count > 0 Then PDF_DrawGrd(sTitle, grd, y, pg, doc, cfglayout)

        'Header Footer
        PDF_DrawHdrFtr(doc, cfglayout, cfg.DirImg)

    End Sub



End Module
