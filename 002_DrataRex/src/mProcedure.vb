''' <summary>
''' Reads, writes and formats the fields of a programme held as a byte buffer (List(Of Byte)), and
''' provides UI and file helpers around it. OleDb rows from tables such as pnl_obj, tbl, tblcalc and
''' pnl_protocolli say where each field sits in the buffer. Prg_GetValue and Prg_SetValue share one
''' addressing scheme (start byte sb, per-item offset, nibble or bit modes, parent offset, mask mb)
''' and must stay mirror images; Prg_GetValueCalc and Prg_SetValueCalc do the same over tblcalc
''' rows. Prg_GetFormattedValue, Prg_GetObjTxt2, GetItemLabel and Prg_GetInfoDestinatario turn raw
''' values into labelled text, and several use buf(0) as the panel number in their queries. Callers
''' pass 1-based item indexes, which the accessors shift to 0-based. The other helpers size files,
''' pick free file names, convert colours to and from hex, fill ImageLists and ListViews, escape
''' XML, format event dates, and load, save or resize data.
''' </summary>
Module mProcedure
    ''' <summary>
    ''' Packs a two-character digit string into one byte, the first digit in the low nibble and the
    ''' second in the high nibble. It is the inverse of Prg_GetFormattedCifraByte: "37" gives 3 Or
    ''' 7*16 = 115, which reads back as "37". Any length other than 2 returns 0. A non-digit
    ''' character contributes 0 because Val yields 0 for it.
    ''' </summary>
    Private Function Prg_SetFormattedCifraByte(s As String) As Byte
        Dim b As Byte = 0, t As String

        If Len(s) <> 2 Then Return b

        t = Left(s, 1)
        ' Val returns a Double, so the range test only lets single digits through before the
        ' narrowing to Byte.
        If Val(t) >= 0 And Val(t) <= 9 Then
            b = CType(Val(t), Byte)
        End If

        t = Right(s, 1)
        If Val(t) >= 0 And Val(t) <= 9 Then
            ' The Or keeps the low nibble set above; 9*16 = 144 is the largest high-nibble value,
            ' so the byte cannot overflow.
            b = (b Or CType(Val(t) * 16, Byte))
        End If

        Return b
    End Function

    ''' <summary>
    ''' Encodes one or two dialling characters into the nibbles of a byte, the first character low
    ''' and the second high. Digits 1..9 map to themselves, "0" to 10, "w" to 11, "p" to 12, "g" to
    ''' 13 and "*" to 15. Any other character leaves its nibble at 0. Example: "0w" gives 10 Or
    ''' 11*16 = 186. An empty string, or one longer than two characters, returns 0.
    ''' </summary>
    Private Function Prg_SetFormattedNumTelByte(s As String) As Byte
        '      #f0     ' Nullo
        '      #fw     ' PAUSE
        '      #fp     ' Separatore intestazione e lista telefoni (P)
        '      #fg     ' Separatore lista telefoni (G)
        '      #ff     ' Fine
        '#f1..#f9
        '       Len(s) = 2   -> 1..9
        Dim iNum As Integer
        Dim b As Byte = 0
        Dim t As String

        If s.Length = 0 Or s.Length > 2 Then Return b

        'First char
        t = Left(s, 1)
        Select Case t
            Case "1" To "9"
                ' t holds one digit here, so CType turns "5" into the number 5, not its character
                ' code.
                b = CType(t, Byte)
            Case "0"
                b = 10
            Case "w"
                b = 11
            Case "p"
                b = 12
            Case "g"
                b = 13
            Case "*"
                b = 15
        End Select

        'Second char if present
        If s.Length > 1 Then
            t = Right(s, 1)
            Select Case t
                Case "1" To "9"
                    ' Only the low nibble is set at this point, so the Or cannot collide; 9*16 =
                    ' 144 still fits a Byte.
                    b = CType((b Or CType(Val(t) * 16, Byte)), Byte)
                Case "0"
                    ' The largest high-nibble code used, 15*16 = 240, still fits a Byte, so none
                    ' of these casts overflow.
                    b = CType((b Or (10 * 16)), Byte)
                Case "w"
                    b = CType((b Or (11 * 16)), Byte)
                Case "p"
                    b = CType((b Or (12 * 16)), Byte)
                Case "g"
                    b = CType((b Or (13 * 16)), Byte)
                Case "*"
                    b = CType((b Or (15 * 16)), Byte)
            End Select
        End If

        Return b
    End Function

    ''' <summary>
    ''' Decodes a byte packed by Prg_SetFormattedCifraByte: low nibble first, then high nibble. A
    ''' nibble above 9 is left out of the text. Example: 115 (0x73) gives "37", 0xF3 gives just "3",
    ''' and 0xFF gives "". Prg_GetValue appends this per byte, so a field of nb bytes yields up to
    ''' 2*nb digits.
    ''' </summary>
    Public Function Prg_GetFormattedCifraByte(b As Byte) As String
        Dim s As String = "", bHex As String = ""
        Dim c As Integer = 0

        '1^ 2^
        c = b And 15
        If (c >= 0 And c <= 9) Then
            s += c.ToString
        End If
        ' Masking with 240 and dividing by 16 moves the high nibble down to 0..15.
        c = (b And 240) \ 16
        If (c >= 0 And c <= 9) Then
            s += c.ToString
        End If

        Return s
    End Function

    ''' <summary>
    ''' Writes s into a fixed-width text slot of nb bytes inside buf. The slot for item ix (1-based)
    ''' starts at sb + (ix-1)*offset. Text longer than nb is cut off, and shorter text is padded
    ''' with spaces. Example: sb=100, offset=20, ix=3, nb=8 fills bytes 140..147, and "ABC" becomes
    ''' A, B, C plus five spaces. Bytes past the end of buf are skipped without error. It returns
    ''' False only for ix = 0.
    ''' </summary>
    Public Function Prg_SetObjTxt(ByVal s As String, ByVal ix As Integer, ByVal t As Integer, ByVal nb As Integer, ByVal sb As Long, ByVal offset As Integer,
                    ByRef buf As List(Of Byte)) As Boolean
        Dim Ok As Boolean = False
        Dim j As Integer = 0, ixT As Integer = 0, p As Integer = 1
        Dim q As Integer = 0
        Dim ss As String = "", cod As String = ""
        Dim ord As Integer = 0, pz As Integer = 0, pzs As Integer = 0
        Dim nrcc As String = ""
        Dim addrcd As String = ""
        Dim addrff As String = ""
        Dim z As Integer = 0
        Dim iSizeTxtAreaComune As Integer = 4096
        Dim x As Long, a As Long, b As Long, d As Long
        Dim sd As Long
        Dim idL2 As Long
        Dim sLabelOfMessage As String = "", sCode As String = ""
        Dim t_day As Integer, t_tx As Integer, chiave As Integer
        Dim sd_cnt As Long

        Dim AreaFreeStart As Long = 0, AreaFreeEnd As Long

        ' ix = 0 means no item is selected, so nothing is written.
        If ix = 0 Then Return False

        For a = 0 To nb - 1 'Prelevo codice 
            ' The absolute buffer position of the a-th character of item ix.
            b = sb + (ix - 1) * offset + a
            ' Positions beyond the buffer are ignored, so a slot near the end is written only in
            ' part.
            If b <= buf.Count - 1 Then

                ' Beyond the shorter of the text length and nb, the slot is filled with spaces so
                ' old characters do not remain.
                If a <= Math.Min(s.Length, nb) - 1 Then
                    buf(b) = Asc(Mid(s, a + 1, 1))
                Else
                    buf(b) = Asc(" ")
                End If
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Escapes the five XML predefined characters, or decodes the entities again when reverse is
    ''' True. Text goes through this before being put into XML and comes back the other way after
    ''' reading.
    ''' </summary>
    Public Function ReplaceSpecialCharForXML(s As String, Optional reverse As Boolean = False) As String
        Dim x As Integer

        If reverse Then
            'Da stringa xml riporto ai caratteri ingressati nella stringa descrittiva
            x = InStr(s, "&amp;", CompareMethod.Text)
            ' CompareMethod.Text makes entity names case-insensitive, so "&AMP;" is decoded as
            ' well.
            s = Replace(s, "&amp;", "&", , , CompareMethod.Text)
            s = Replace(s, "&lt;", "<", , , CompareMethod.Text)
            s = Replace(s, "&gt;", ">", , , CompareMethod.Text)
            s = Replace(s, "&quot;", Chr(34), , , CompareMethod.Text)
            s = Replace(s, "&apos;", "'", , , CompareMethod.Text)

        Else
            s = Replace(s, "&", "&amp;", , , CompareMethod.Text)          ' & -> &amp; E' fondamentale sia il primo
            s = Replace(s, "<", "&lt;", , , CompareMethod.Text)           ' < -> &lt;
            s = Replace(s, ">", "&gt;", , , CompareMethod.Text)           ' > -> &gt;
            s = Replace(s, Chr(34), "&quot;", , , CompareMethod.Text)     ' " -> &quot;
            s = Replace(s, "'", "&apos;", , , CompareMethod.Text)         ' ' -> &apos;           

        End If

        Return s
    End Function

    ''' <summary>
    ''' Returns the companion folder for a programme file and creates it if needed, so callers can
    ''' write into it at once. The folder sits beside the file and is named after the file, with the
    ''' extension's dot turned into an underscore: C:\p\demo.prg maps to C:\p\demo_prg.
    ''' </summary>
    Public Function GetAudioDir(sPrgFile As String) As String
        Dim sPrgDir As String, sAudioDir As String

        ' GetExtension includes the leading dot, so Replace makes ".prg" into "_prg" before it is
        ' joined to the bare name.
        sAudioDir = IO.Path.GetFileNameWithoutExtension(sPrgFile) & Replace(IO.Path.GetExtension(sPrgFile), ".", "_")
        sAudioDir = IO.Path.Combine(IO.Path.GetDirectoryName(sPrgFile), sAudioDir)
        ' CreateDirectory also creates any missing parent folders.
        If Not IO.Directory.Exists(sAudioDir) Then IO.Directory.CreateDirectory(sAudioDir)

        Return sAudioDir
    End Function

    ''' <summary>
    ''' Returns the last three characters of the file name without its extension, or "" when the
    ''' file does not exist. Example: "report_log.txt" gives "log". A name shorter than three
    ''' characters is returned whole.
    ''' </summary>
    Public Function GetFileType(sPath As String, Optional checkdate As Boolean = False) As String
        Dim tp As String = ""

        If Not IO.File.Exists(sPath) Then Return tp
        tp = IO.Path.GetFileNameWithoutExtension(sPath)
        tp = Microsoft.VisualBasic.Strings.Right(tp, 3)

        Return tp
    End Function
    ''' <summary>
    ''' Returns a file's length as text, or "---" when the file is missing. Up to 1023 bytes it
    ''' reports "n bytes". From 1024 to 1048576 it reports Kb to two decimals, and above that Mb.
    ''' Example: 1536 bytes gives "1.5 Kb", 3145728 gives "3 Mb". The decimal separator follows the
    ''' current culture.
    ''' </summary>
    Public Function GetFileSize(s As String) As String
        Dim ris As String = "---"
        If Not IO.File.Exists(s) Then Return ris

        Dim fi As New IO.FileInfo(s)
        Dim l As Long = fi.Length
        Select Case l
            ' 2 ^ 10 is a Double, and the Long length is compared against these bounds as a
            ' number.
            Case 0 To 2 ^ 10 - 1
                ris = l.ToString & " bytes"
            Case 2 ^ 10 To 2 ^ 20
                ris = Math.Round(CDec(l / (2 ^ 10)), 2).ToString & " Kb"
            Case Else
                ris = Math.Round(CDec(l / (2 ^ 10) / (2 ^ 10)), 2).ToString & " Mb"
        End Select

        Return ris
    End Function
    ''' <summary>
    ''' Same thresholds and wording as GetFileSize, applied to a byte count that is passed in
    ''' instead of read from disk.
    ''' </summary>
    Public Function GetSizeAsString(sz As Long) As String
        Dim ris As String = "---"

        Select Case sz
            Case 0 To 2 ^ 10 - 1
                ris = sz.ToString & " bytes"
            Case 2 ^ 10 To 2 ^ 20
                ris = Math.Round(CDec(sz / (2 ^ 10)), 2).ToString & " Kb"
            Case Else
                ris = Math.Round(CDec(sz / (2 ^ 10) / (2 ^ 10)), 2).ToString & " Mb"
        End Select

        Return ris
    End Function
    ''' <summary>
    ''' Builds a full path from sDir and sFileName that does not yet name an existing file. If the
    ''' plain name is free, it is returned unchanged. Otherwise numbering starts at 2 and stops at
    ''' the first free number, so a gap such as a free "(2)" before an existing "(3)" is used first.
    ''' Only files are checked, not folders.
    ''' </summary>
    Public Function GetFirstFileName(sDir As String, sFileName As String) As String
        '  -> es: GetFirstFileName(dir, "pippo.prg")  ->  "pippo (i).prg      'i=seq >1

        Dim i As Integer = 1
        Dim s As String
        Dim ext As String
        Dim nome As String

        s = IO.Path.Combine(sDir, sFileName)

        ext = IO.Path.GetExtension(s)
        nome = IO.Path.GetFileNameWithoutExtension(s)
        ' Each pass re-tests the newly built candidate, so the loop ends at the first name not
        ' found on disk.
        While IO.File.Exists(s)
            i += 1
            s = IO.Path.Combine(sDir, nome & " (" & i & ")" & ext)
        End While

        Return s
    End Function

    ''' <summary>
    ''' Formats a packed colour value as "#" plus three two-digit hex pairs, taken from the lowest
    ''' byte upward. Bytes above the third are ignored. Examples: 255 gives "#FF0000" and 16711680
    ''' gives "#0000FF". Prg_GetValue builds c from buffer bytes with the first byte lowest, so the
    ''' pairs come out in buffer order, the order Prg_SetValue writes them back.
    ''' </summary>
    Public Function GetColorAsHex(c As Long) As String
        'Converte RGB in HEX

        Dim s As String = ""
        Dim bHex As String = "", BB As Byte

        ' Mod 256 isolates the lowest byte. Hex drops leading zeros, so one-digit results are
        ' padded to keep every pair two characters wide.
        BB = c Mod 256
        bHex = Hex(BB)
        If Len(bHex) = 1 Then bHex = "0" & bHex
        s += bHex
        ' Integer division by 256 shifts the second byte down before masking it.
        BB = (c \ 256) Mod 256
        bHex = Hex(BB)
        If Len(bHex) = 1 Then bHex = "0" & bHex
        s += bHex
        ' Dividing by 65536 brings the third byte into the lowest position.
        BB = (c \ 65536) Mod 256
        bHex = Hex(BB)
        If Len(bHex) = 1 Then bHex = "0" & bHex
        s += bHex

        s = "#" & s

        Return s
    End Function
    ''' <summary>
    ''' Formats a Color as "#RRGGBB", dropping the alpha channel. Example: Color.FromArgb(255, 128,
    ''' 0) gives "#FF8000". LoadIcoFromColor and GetColor use this same layout.
    ''' </summary>
    Public Function GetColorAsHex2(c As Color) As String
        'Converte RGB in HEX
        Dim s As String = ""
        Dim bHex As String = ""

        bHex = Hex(c.R)
        If Len(bHex) = 1 Then bHex = "0" & bHex
        s += bHex
        bHex = Hex(c.G)
        If Len(bHex) = 1 Then bHex = "0" & bHex
        s += bHex
        bHex = Hex(c.B)
        If Len(bHex) = 1 Then bHex = "0" & bHex
        s += bHex

        s = "#" & s

        Return s
    End Function
    ''' <summary>
    ''' Parses a "#RRGGBB"-style string by passing the slices at character positions 2, 4 and 6 to
    ''' mCrypto.HexToByte, so the first character is skipped whatever it is. Color.FromArgb with
    ''' three arguments gives a fully opaque colour.
    ''' </summary>
    Public Function GetColor(sHex As String) As Color
        Dim c As Color
        Dim r As Integer, g As Integer, b As Integer

        ' Mid is 1-based, so position 2 is the first character after the leading "#".
        r = mCrypto.HexToByte(Mid(sHex, 2, 2), 65)
        g = mCrypto.HexToByte(Mid(sHex, 4, 2), 65)
        b = mCrypto.HexToByte(Mid(sHex, 6, 2), 65)
        ' FromArgb throws ArgumentException if a component is outside 0..255.
        c = Color.FromArgb(r, g, b)

        Return c
    End Function
    ''' <summary>
    ''' Builds the display label of item ix from a reader row describing a field. The text comes
    ''' from the row's txt column, or from the txt table for "txtday" rows. The code comes from buf
    ''' through mEnvironment.Prg_GetObjTxt. The zero-padded index uses as many digits as maxi (or
    ''' maxir) has. When lng2 is positive the layout is "text index code". Otherwise ix = 0 gives
    ''' the text alone, and any other ix gives "index code", with the code falling back to the text.
    ''' Any "&lt;br&gt;" becomes a line break.
    ''' </summary>
    Public Function GetItemLabel(ix As Integer, dr As OleDb.OleDbDataReader, buf As List(Of Byte)) As String
        Dim maxiRIP As Integer = 0
        'read DB whith right affected item
        Dim sIx As String
        Dim sCodeC As String, sTextC As String
        Dim s As String = ""

        ' maxiRIP only sets the width of the padded index; 0 means no padding.
        If Not IsDBNull(dr("maxi")) Then maxiRIP = CType(dr("maxi"), Integer)

        If Not IsDBNull(dr("lng2")) Then
            ' When no index is given and the row names a default item through lng2, that item and
            ' its own width from maxir are used.
            If ix = 0 And (dr("lng2") > 0) Then
                ix = dr("lng2")
                If Not IsDBNull(dr("maxir")) Then maxiRIP = CType(dr("maxir"), Integer)
            End If
        End If

        sIx = ix.ToString
        If Not IsDBNull(dr("maxi")) Then
            If maxiRIP > 0 And ix > 0 Then
                ' Pads ix with zeros to the digit count of maxiRIP: maxiRIP = 250 and ix = 7 give
                ' "007".
                sIx = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.StrDup(Microsoft.VisualBasic.Len(maxiRIP.ToString), "0") & ix.ToString, Microsoft.VisualBasic.Len(maxiRIP.ToString))
            End If
        End If

        sCodeC = ""
        If Not IsDBNull(dr("sbr")) Then
            ' The code text is read only when the row gives a positive start byte sbr. Otherwise
            ' sCodeC stays empty, and the text is used as the code further down.
            If dr("sbr") > 0 Then sCodeC = mEnvironment.Prg_GetObjTxt(ix, dr("tblr"), dr("nbr"), dr("sbr"), dr("offsetr"), buf)
        End If
        sTextC = ""
        If Not IsDBNull(dr("txt")) Then sTextC = dr("txt")
        ' AndAlso makes sure LCase never sees a DBNull.
        If Not IsDBNull(dr("idh")) AndAlso LCase(dr("idh")) = "txtday" Then
            ' Each item has its own txt row, numbered on from lng: lng = 500 and ix = 3 read the
            ' row with id 502.
            sTextC = mEnvironment.GetFieldValue("SELECT * FROM txt WHERE id=" & (dr("lng") + ix - 1).ToString, "txt", mEnvironment.cnMain)
        End If

        If Not IsDBNull(dr("indent")) Then
            ' indent is a count of leading spaces, used to show nesting in lists.
            sTextC = Space(dr("indent")) & sTextC
        End If
        s = ""
        ' A positive lng2 selects the three-part layout, which takes precedence over the ix-based
        ' layouts below.
        If Not IsDBNull(dr("lng2")) Then
            If dr("lng2") > 0 Then
                s = sTextC & " " & sIx & " " & sCodeC
            End If
        End If

        ' This branch runs only when the lng2 layout produced nothing.
        If s = "" Then
            If ix = 0 Then
                s = sTextC
            Else
                If sCodeC = "" Then
                    sCodeC = sTextC
                End If
                s = sIx & " " & sCodeC
            End If
        End If

        ' Stored texts use "<br>" for line breaks, which are turned into CR/LF for display.
        s = Replace(s, "<br>", vbCrLf)

        Return s
    End Function

    ''' <summary>
    ''' Returns the txt of protocol row id for panel pnl. If the panel has any rows in
    ''' pnl_protocolli, only its own rows are searched. Otherwise the shared rows stored under pnl =
    ''' 0 are used. A panel that has rows but lacks this id therefore gives "", without falling back
    ''' to pnl = 0. A missing row or a null txt also gives "".
    ''' </summary>
    Public Function Get_PnlProtocol(pnl As Long, id As Integer, cn As OleDb.OleDbConnection) As String
        Dim sSQL As String = ""
        Dim dr As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        Dim f As Boolean = False

        ' A first query only checks whether the panel has any protocol rows at all.
        sSQL = "SELECT pnl FROM pnl_protocolli WHERE pnl=" & pnl.ToString
        cmd = New OleDb.OleDbCommand(sSQL, cn)
        dr = cmd.ExecuteReader
        ' HasRows is read before the reader is closed, because the command is replaced next.
        f = dr.HasRows
        dr.Close()
        cmd.Dispose()
        If f Then
            sSQL = "SELECT txt FROM pnl_protocolli WHERE pnl=" & pnl.ToString & " AND id=" & id.ToString
        Else
            ' Panel 0 holds the default protocol texts.
            sSQL = "SELECT txt FROM pnl_protocolli WHERE pnl=0 AND id=" & id.ToString
        End If

        cmd = New OleDb.OleDbCommand(sSQL, cn)
        dr = cmd.ExecuteReader
        ' sSQL is reused to hold the result and is cleared so that a missing row returns "".
        sSQL = ""
        If dr.HasRows Then
            dr.Read()
            If Not IsDBNull(dr("txt")) Then sSQL = dr("txt")
        End If
        dr.Close()
        cmd.Dispose()

        Return sSQL
    End Function

    ''' <summary>
    ''' Adds the Windows icon linked to file s to the ImageList, keyed by the file's extension. The
    ''' icon is then loaded once per extension, and LoadFiles can set ImageKey to that extension.
    ''' </summary>
    Public Sub LoadFileIco(s As String, ByRef iml As ImageList)
        Dim ico As Icon = SystemIcons.WinLogo

        ' If the extension already has an icon, the call does nothing.
        If iml.Images.ContainsKey(IO.Path.GetExtension(s)) Then Return

        Try
            ' ExtractAssociatedIcon throws for a missing or invalid path. The empty Catch keeps
            ' the WinLogo system icon as the fallback, so the key is still added.
            ico = Icon.ExtractAssociatedIcon(s)
        Catch ex As Exception

        End Try

        iml.Images.Add(IO.Path.GetExtension(s), ico)
    End Sub

    ''' <summary>
    ''' Renders image file sFileName from sDir into a thumbnail the size of the ImageList's images
    ''' and stores it under the file name. A hidden PictureBox in Zoom mode keeps the aspect ratio
    ''' and fills the margins with the system Window colour. If the file does not exist, a plain
    ''' tile of that colour is added instead.
    ''' </summary>
    Public Sub LoadIcoFileName(sFileName As String, sDir As String, ByRef iml As ImageList, Optional lvl As Integer = 0)
        ' Keyed by file name, so repeat calls for the same name keep the first thumbnail.
        If iml.Images.ContainsKey(sFileName) Then Return

        Dim sPath As String = IO.Path.Combine(sDir, sFileName)
        Dim c As Color = Color.FromKnownColor(KnownColor.Window)
        Dim pb As New PictureBox
        pb.BackColor = c
        pb.Size = iml.ImageSize
        ' Zoom scales the whole image to fit inside the box without cropping.
        pb.SizeMode = PictureBoxSizeMode.Zoom
        ' Image.FromFile throws OutOfMemoryException for a file that is not a supported image.
        If IO.File.Exists(sPath) Then pb.Image = Image.FromFile(sPath)

        Dim bmp As New Bitmap(pb.Width, pb.Height)
        ' DrawToBitmap paints the control into the bitmap even though it is never shown on a form.
        pb.DrawToBitmap(bmp, pb.DisplayRectangle)
        iml.Images.Add(sFileName, bmp)
    End Sub

    ''' <summary>
    ''' Adds a solid colour swatch for a "#RRGGBB" string (parsed by GetColor) to the ImageList,
    ''' keyed by that string so each colour is drawn once.
    ''' </summary>
    Public Sub LoadIcoFromColor(sColor As String, ByRef iml As ImageList, Optional lvl As Integer = 0)
        If iml.Images.ContainsKey(sColor) Then Return

        Dim c As Color = GetColor(sColor)
        Dim pb As New PictureBox
        pb.BackColor = c
        pb.Size = iml.ImageSize
        pb.SizeMode = PictureBoxSizeMode.Zoom

        Dim bmp As New Bitmap(pb.Width, pb.Height)
        pb.DrawToBitmap(bmp, pb.DisplayRectangle)
        iml.Images.Add(sColor, bmp)
    End Sub

    ''' <summary>
    ''' Adds or updates one ListView item per path, keyed and labelled by the lower-cased file name.
    ''' Paths with the same file name in different folders therefore share one item, whose Tag ends
    ''' up holding the last path given. Programme files get fixed image keys. Any other extension
    ''' has its associated icon loaded first and uses the extension as its key.
    ''' </summary>
    Public Sub LoadFiles(s() As String, ByRef lsw As ListView)
        Dim sName As String = ""
        Dim lvi As ListViewItem

        For i As Integer = 0 To UBound(s)
            sName = LCase(IO.Path.GetFileName(s(i)))
            ' Reusing an item with the same key keeps the list free of duplicate names across
            ' repeated loads.
            If lsw.Items.ContainsKey(sName) Then
                lvi = lsw.Items(sName)
            Else
                lvi = lsw.Items.Add(sName, sName, 0)
            End If
            ' Tag keeps the full path so later actions can find the file from the item.
            lvi.Tag = s(i)

            ' GetExtension keeps the dot and the original case, and that string is the key
            ' LoadFileIco stored.
            Select Case IO.Path.GetExtension(s(i))
                Case ".prg"
                    lvi.ImageKey = "prg"
                Case ".mem"
                    lvi.ImageKey = "mem"
                Case ".mw"
                    lvi.ImageKey = "mw"
                Case Else
                    LoadFileIco(s(i), lsw.SmallImageList)
                    lvi.ImageKey = IO.Path.GetExtension(s(i))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Builds a recipient label such as "[05] name: office" for item ix of object
    ''' mEnvironment.GetObj(8) on panel buf(0). A first query reads maxi, the highest valid index,
    ''' which also sets the padding width. Only when ix &lt;= maxi does a second query read the
    ''' layout columns, so that name and office can be read from buf through
    ''' mEnvironment.Prg_GetObjTxt. If there is no pnl_obj row, maxi stays 0, the width is one
    ''' digit, and ix = 5 gives just "[5]".
    ''' </summary>
    Public Function Prg_GetInfoDestinatario(ix As Integer, cn As OleDb.OleDbConnection, buf As List(Of Byte)) As String
        Dim maxi As Integer = 0
        Dim info As String = "", sCmd As String
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim nome As String, ufficio As String

        ' buf(0), the first byte of the programme, serves as the panel number in the query, so buf
        ' must not be empty.
        sCmd = "SELECT maxi FROM pnl_obj WHERE pnl=" & buf(0).ToString & " AND obj=?"
        cmd = New OleDb.OleDbCommand(sCmd, cn)
        ' OleDb matches "?" placeholders by position, so the parameter name here is only a label.
        cmd.Parameters.AddWithValue("@obj", mEnvironment.GetObj(8))
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            maxi = dr(0)
        End If
        dr.Close()
        cmd.Dispose()

        nome = ""
        ufficio = ""
        ' Indexes beyond maxi leave name and office empty, so only the bracketed index is
        ' returned.
        If Not ix > maxi Then
            sCmd = "SELECT * FROM pnl_obj WHERE pnl=" & buf(0).ToString & " AND obj=?"
            cmd = New OleDb.OleDbCommand(sCmd, cn)
            cmd.Parameters.AddWithValue("@obj", mEnvironment.GetObj(8))
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                nome = mEnvironment.Prg_GetObjTxt(ix, dr("tbl"), dr("nb"), dr("sb"), dr("offset"), buf)
                ' The office columns tbl_2, nb_2, sb_2 and offset_2 may be missing or null for
                ' some objects. Any failure reading them leaves ufficio empty.
                Try
                    ufficio = mEnvironment.Prg_GetObjTxt(ix, dr("tbl_2"), dr("nb_2"), dr("sb_2"), dr("offset_2"), buf)
                Catch ex As Exception

                End Try
            End If
            dr.Close()
            cmd.Dispose()
        End If

        ' Pads ix to the digit count of maxi: maxi = 32 and ix = 5 give "[05]". Trim drops the
        ' trailing space when the name is empty.
        info = Trim("[" & Right(StrDup(Len(maxi.ToString), "0") & ix.ToString, Len(maxi.ToString)) & "] " & nome)
        ' The office part, with its ": " separator, is appended only when it has text.
        If ufficio.Length > 0 Then info = Trim(info & ": " & ufficio)
        Return info
    End Function
    ''' <summary>
    ''' Returns display text for object obj (or, for addpx = "cmd", for command id obj) on panel
    ''' buf(0), read from the buffer at the layout stored in pnl_obj. With "" it returns the raw
    ''' text of item ix. With "obj2" it prefixes the zero-padded index and " - ", and with "obj3" it
    ''' appends " [index]". With "cmd" it returns the command text, followed by the index and item
    ''' text unless the object is GetObj(16). An index above the object's maxi is replaced by 1
    ''' before the buffer is read.
    ''' </summary>
    Public Function Prg_GetObjTxt2(obj As String, ix As Integer, buf As List(Of Byte), Optional addpx As String = "") As String
        Dim sSQL As String = ""
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim s As String

        ' Each addpx value selects its own query, and the matching branch below reads the columns
        ' that query returns.
        Select Case addpx
            Case "" 'ok per get comando
                sSQL = "SELECT * FROM pnl_obj WHERE pnl_obj.obj=? AND pnl=" & buf(0).ToString
            Case "obj", "obj2", "obj3"
                sSQL = "(obj INNER JOIN txt ON obj.lng1=txt.id)"
                sSQL = "SELECT pnl_obj.*, txt.txt AS objtxt FROM (pnl_obj INNER JOIN " & sSQL & " ON pnl_obj.obj=obj.obj) WHERE pnl_obj.obj=? AND pnl=" & buf(0).ToString
            Case "cmd"
                sSQL = "(pnl_cmd INNER JOIN pnl_obj ON pnl_cmd.pnl=pnl_obj.pnl AND  pnl_cmd.obj=pnl_obj.obj)"
                sSQL = "SELECT obj_cmd.txt, pnl_obj.*  FROM (" & sSQL & " INNER JOIN obj_cmd ON pnl_cmd.obj=obj_cmd.obj AND pnl_cmd.obj_ord=obj_cmd.obj_ord) WHERE pnl_obj.pnl=" & buf(0).ToString & " AND obj_cmd.id=" & obj
        End Select

        cmd = New OleDb.OleDbCommand(sSQL, mEnvironment.cnMain)
        ' The "cmd" query puts obj into the SQL text directly and has no placeholder, so a
        ' parameter is bound only for the other forms.
        If addpx <> "cmd" Then cmd.Parameters.AddWithValue("@obj", obj)
        dr = cmd.ExecuteReader
        sSQL = ""
        If dr.HasRows Then
            dr.Read()
            Select Case addpx
                Case "" 'ok for get comando
                    sSQL = mEnvironment.Prg_GetObjTxt(ix, dr("tbl"), dr("nb"), dr("sb"), dr("offset"), buf)
                Case "obj", "obj2", "obj3"
                    ' An index above the object's maxi is clamped to the first item, so the buffer
                    ' read stays within the object's slots.
                    If ix > dr("maxi") Then ix = 1
                    s = ""
                    ' Select Case passes only "obj", "obj2" and "obj3" here, so with "obj" neither
                    ' prefix branch runs and only the buffer text remains.
                    If addpx = "obj1" Then
                        s = dr("objtxt") & " " & Microsoft.VisualBasic.Right(Microsoft.VisualBasic.StrDup(dr("maxi").ToString.Length, "0") & ix.ToString, dr("maxi").ToString.Length) & " - "
                    ElseIf addpx = "obj2" Then
                        s = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.StrDup(dr("maxi").ToString.Length, "0") & ix.ToString, dr("maxi").ToString.Length) & " - "
                    End If
                    sSQL = s & mEnvironment.Prg_GetObjTxt(ix, dr("tbl"), dr("nb"), dr("sb"), dr("offset"), buf)
                    If addpx = "obj3" Then
                        sSQL = sSQL & " [" & Microsoft.VisualBasic.Right(Microsoft.VisualBasic.StrDup(dr("maxi").ToString.Length, "0") & ix.ToString, dr("maxi").ToString.Length) & "]"
                    End If
                Case "cmd"
                    sSQL = dr("txt")
                    ' Commands on object GetObj(16) show their text alone, without an index or
                    ' item text.
                    If dr("obj") <> mEnvironment.GetObj(16) Then
                        sSQL &= " " & Microsoft.VisualBasic.Right(Microsoft.VisualBasic.StrDup(dr("maxi").ToString.Length, "0") & ix.ToString, dr("maxi").ToString.Length)
                        If ix > dr("maxi") Then ix = 1
                        sSQL &= " - " & mEnvironment.Prg_GetObjTxt(ix, dr("tbl"), dr("nb"), dr("sb"), dr("offset"), buf)
                    End If
            End Select
        End If
        dr.Close()
        cmd.Dispose()
        ' Buffer texts are space-padded to their fixed width, so Trim removes that padding from
        ' the end.
        sSQL = Trim(sSQL)
        Return sSQL
    End Function
    ''' <summary>
    ''' Turns raw value v, read from the buffer by Prg_GetValue, into display text according to the
    ''' field row dr. Text fields in tables 3 or 5 are masked. Types 3 and 4 look v up in tbl rows
    ''' under the field's table to name an item or a numbered container slot. Type 5 does the same
    ''' using the table and value held in sObjData. Other types, and any lookup that finds nothing
    ''' for type 5, return v unchanged.
    ''' </summary>
    Public Function Prg_GetFormattedValue(v As String, sObjData As String, buf As List(Of Byte), dr As OleDb.OleDbDataReader, cn As OleDb.OleDbConnection) As String
        Dim sSQL As String = v
        Dim cmd As OleDb.OleDbCommand
        Dim dr2 As OleDb.OleDbDataReader
        'Formatto valore letto
        '----------------------------------------------------------------
        Select Case dr("type")
            Case 0
            Case 1  'txt
                ' Text fields in tables 3 and 5 are shown as maxl asterisks, whatever their
                ' content: maxl = 4 gives "****".
                If dr("tbl") = 3 Or (dr("tbl") = 5) Then
                    sSQL = StrDup(dr("maxl"), "*")
                End If
            Case 2
            Case 3, 4   'Get Campo dT (tbl) [], Valori calcolati()
                ' Finds either the row whose map equals v, or a container row (rip > 0) starting
                ' below v. Sorting map DESC makes the nearest start win. Example: containers at
                ' map 10 and 20; v = 13 picks map 10, so slot n = 13 - 10 + 1 = 4.
                cmd = New OleDb.OleDbCommand("SELECT * FROM tbl WHERE idP=" & dr("tbl").ToString & " AND ((map=" & Val(v).ToString & ") OR (map<" & Val(v).ToString & " AND rip>0)) ORDER BY map DESC, ord ASC", cn)
                dr2 = cmd.ExecuteReader
                If dr2.HasRows Then
                    dr2.Read()
                    ' A type 8 row is a computed range: v becomes a 1-based index into it. With
                    ' maxi = 120, map = 50 and v = 57, the result is "008 - " followed by the text
                    ' of item 8.
                    If dr2("type") = 8 Then        'Calcolabile
                        sSQL = Microsoft.VisualBasic.Right(StrDup(dr2("maxi").ToString.Length, "0") & (Val(v) - dr2("map") + 1).ToString, dr2("maxi").ToString.Length)
                        sSQL &= " - " & mEnvironment.Prg_GetObjTxt(Val(v) - dr2("map") + 1, dr2("tblr"), dr2("nbr"), dr2("sbr"), dr2("offsetr"), buf)
                    Else
                        sSQL = dr2("txt")
                        ' For containers the slot number follows the row text, and objrip, when
                        ' set, adds the text of that slot's object through Prg_GetObjTxt2.
                        If dr2("rip") > 0 Then  'è contenitore
                            Dim n As Integer = Val(v) - dr2("map") + 1
                            sSQL &= " " & n.ToString
                            If Not IsDBNull(dr2("objrip")) Then
                                If dr2("objrip").ToString.Length > 0 Then
                                    sSQL = sSQL & " - " & Prg_GetObjTxt2(dr2("objrip"), n, buf)
                                End If
                            End If
                        End If
                    End If
                    dr2.Close()
                    cmd.Dispose()
                Else            'Range principale
                    dr2.Close()
                    cmd.Dispose()
                    ' When no exact or container row matches, the nearest type 8 range starting at
                    ' or below v is used. Unlike the first query, this one skips rows with del
                    ' set.
                    cmd = New OleDb.OleDbCommand("SELECT * FROM tbl WHERE del=0 AND idP=" & dr("tbl").ToString & " AND type=" & 8 & " AND map<=" & Val(v).ToString & " ORDER BY map DESC, ord ASC", cn)
                    dr2 = cmd.ExecuteReader
                    If dr2.HasRows Then
                        dr2.Read()
                        sSQL = Microsoft.VisualBasic.Right(StrDup(dr2("maxi").ToString.Length, "0") & (Val(v) - dr2("map") + 1).ToString, dr2("maxi").ToString.Length)
                        sSQL &= " - " & mEnvironment.Prg_GetObjTxt(Val(v) - dr2("map") + 1, dr2("tblr"), dr2("nbr"), dr2("sbr"), dr2("offsetr"), buf)
                    Else
                        ' Nothing could be matched, so the raw value is shown in brackets behind
                        ' "???".
                        sSQL = "??? (" & v.ToString & ")"
                    End If
                    dr2.Close()
                    cmd.Dispose()
                End If
            Case 5  'get campo
                ' With no object data the value is returned as read.
                If sObjData <> "" Then
                    sSQL = v.ToString
                    ' sObjData carries "key:value" parameters. "tbl:" selects the table and
                    ' "value:" the map to look up, while v itself is what gets formatted.
                    Dim addrcd As String = mEnvironment.GetParameter(sObjData, "id:")
                    Dim nrcc As String = mEnvironment.GetParameter(sObjData, "tbl:")
                    Dim sValue As String = mEnvironment.GetParameter(sObjData, "value:")
                    'Valore ricalcolato va formattato in base a tabella convertita... campo, calcolo, ricerca rip (2,,5)
                    cmd = New OleDb.OleDbCommand("SELECT * FROM tbl WHERE del=0 AND idP=" & nrcc & " AND ((map=" & Val(sValue).ToString & ") OR (map<" & Val(sValue).ToString & " AND rip>0)) ORDER BY map DESC, ord ASC", cn)
                    ' The same exact-or-container lookup as for types 3 and 4, but in the table
                    ' named by sObjData.
                    dr2 = cmd.ExecuteReader
                    If dr2.HasRows Then
                        dr2.Read()
                        Select Case dr2("type")
                            Case 3
                                ' A type 3 match formats v only when it lies in 1..maxi; otherwise
                                ' v is returned unchanged.
                                If Val(v) <= dr2("maxi") Then
                                    If Val(v) > 0 Then
                                        sSQL = Microsoft.VisualBasic.Right(StrDup(dr2("maxi").ToString.Length, "0") & v, dr2("maxi").ToString.Length)
                                        sSQL &= " - " & mEnvironment.Prg_GetObjTxt(Val(v), dr2("tblr"), dr2("nbr"), dr2("sbr"), dr2("offsetr"), buf)
                                    End If
                                End If
                            Case 9
                                ' Type 9 rows take their text from the table tblsup, using the row
                                ' whose map equals v.
                                sSQL = mEnvironment.GetFieldValue("SELECT * FROM tbl WHERE del=0 AND idp=" & dr2("tblsup").ToString & " AND map=" & v.ToString, "txt", cn)

                                ' If tblsup has no row for v, the value is shown as an index into
                                ' that table's type 8 range.
                                If sSQL = "" Then
                                    Dim cmd3 As New OleDb.OleDbCommand("SELECT * FROM tbl WHERE del=0 AND idp=" & dr2("tblsup").ToString & " AND type=" & 8.ToString, cn)
                                    Dim dr3 As OleDb.OleDbDataReader = cmd3.ExecuteReader
                                    If dr3.HasRows Then
                                        dr3.Read()
                                        If Val(v) > 0 Then
                                            sSQL = Microsoft.VisualBasic.Right(StrDup(dr3("maxi").ToString.Length, "0") & v, dr3("maxi").ToString.Length)
                                            sSQL &= " - " & mEnvironment.Prg_GetObjTxt(Val(v), dr3("tblr"), dr3("nbr"), dr3("sbr"), dr3("offsetr"), buf)
                                        End If
                                    End If
                                    dr3.Close()
                                    cmd3.Dispose()
                                End If
                        End Select
                    End If
                    dr2.Close()
                    cmd.Dispose()
                End If
            ' Type 6 values are left as read, like types 0 and 2.
            Case 6      'Codice 16 bit per PLC       'Formattazione campi particolari
        End Select

        Return sSQL
    End Function
    ''' <summary>
    ''' Assembles an integer from bit fragments spread over the buffer, one fragment per tblcalc
    ''' row, taken in ord order. Each row gives a byte position (sb + ix*offset, adjusted by
    ''' offset2) and a mask mb. The masked bits are packed from the lowest mask bit upward and
    ''' placed above the bits already collected, so the first row supplies the least significant
    ''' bits. Example: row 1 mask 0x0C reads bits 2..3 as 01, and row 2 mask 0x01 reads 1, placed at
    ''' bit 2: the result is 5.
    ''' </summary>
    Public Function Prg_GetValueCalc(ix As Integer, idTblCalc As Long, cn As OleDb.OleDbConnection, buf As List(Of Byte)) As String
        Dim sSQL As String = ""
        Dim k As Integer = -1
        Dim jx As Integer = 0
        Dim ord As Integer = 0
        Dim pzc As Long = 0
        Dim p1 As Integer = 0, nb As Integer = 0, nb2 As Integer = 0
        Dim j As Integer = 0, jj As Integer, iBP As Integer = 0, ixBP As Integer = 0
        Dim sEvnt As String = ""
        Dim i As Integer = 0, sDec As String = "", sCode As String = ""
        Dim nValue As Integer = 0, sValcar As String = ""
        Dim sd_cnt As Long = 0, ns As Long

        Dim Vlmin As Long = 0
        Dim Off As Integer = 0
        Dim nbb As Integer = 0


        k = 0
        ' Callers pass 1-based indexes. 0 is left at 0, so 0 and 1 both address the first item.
        If ix > 0 Then ix -= 1  'Index from (0)

        ' ORDER BY ord fixes which row supplies the low bits, so changing ord changes the
        ' assembled value.
        Dim cmd3 As New OleDb.OleDbCommand("SELECT * FROM tblcalc WHERE idp=" & idTblCalc.ToString & " ORDER BY ord", cn)

        Dim dr3 As OleDb.OleDbDataReader = cmd3.ExecuteReader
        Do While dr3.Read
            'SE è LETTO
            If dr3("nb") <> 0 And dr3("mb") <> 0 And dr3("mb") <> -2 Then

                Vlmin = CType(dr3("sb"), Long)
                nbb = CType(dr3("mb"), Integer)

                ' Each item occupies offset bytes after the row's start byte.
                Vlmin = Vlmin + ix * dr3("offset")

                ' Modes 1 and 2 add a further byte shift from ix. In modes 3 and 4 two items share
                ' one byte, the item selecting the nibble: mode 3 with ix = 5 moves 2 bytes on
                ' and, ix being odd, shifts a low-nibble mask such as 0x0F to 0xF0.
                Select Case dr3("offset2")
                    Case 1
                        Vlmin += ix \ 8         '1 Bit
                    Case 2
                        Vlmin += ix Mod 8       '2 Bit
                    Case 3
                        Vlmin += ix \ 2           '4 Bit
                        If ix Mod 2 <> 0 And nbb < 16 Then
                            nbb *= 16
                        End If
                        Off = 1
                    Case 4
                        Vlmin += (ix + 1) \ 2             '4 Bit
                        If ix Mod 2 = 0 And nbb < 16 Then
                            nbb *= 16
                        End If
                        Off = 2
                End Select

                ' Mask -1 selects one bit by item number: ix = 10 uses bit 2, mask 4.
                If nbb = -1 Then nbb = 2 ^ (ix Mod 8)
                If Off And ix Mod 2 <> 0 And nbb < 16 Then nbb *= 16

                'Leggo e faccio shift
                Dim n As Integer, b As Integer

                iBP = -1
                b = 0
                ' Walks bits 0..7 of the mask. Each selected bit is copied from the buffer byte to
                ' the next free position iBP of b, so scattered mask bits become one compact
                ' number.
                For n = 0 To 7
                    If (nbb And (2 ^ n)) <> 0 Then
                        iBP = iBP + 1
                        If ((buf(Vlmin) And (2 ^ n))) = 0 Then
                            b = b And Not (2 ^ iBP)
                        Else
                            b = b Or (2 ^ iBP)
                        End If
                    End If
                Next
                iBP = iBP + 1    'Num bit se piu' di 1 blocco ak
                ' Shifts this fragment above the k bits collected from earlier rows.
                b = b * 2 ^ (k)
                nValue = b Or nValue
                ' k grows by the number of mask bits in this row, where the next row's fragment
                ' will start.
                k = k + iBP

            End If
        Loop
        dr3.Close()
        cmd3.Dispose()

        If nValue >= 0 Then sSQL = nValue.ToString

        Return sSQL

    End Function


    ''' <summary>
    ''' Reads one field from the buffer and renders it as text. dr gives the byte count nb, the mask
    ''' mb, the start sb, the item spacing offset/offset2 for index ix, the parent spacing
    ''' offsetp/offsetp2 for index ixP, and type/tbl, which pick the rendering. Each of the nb
    ''' consecutive bytes is masked, moved down from the high nibble when needed, then appended or
    ''' accumulated per type. Prg_SetValue uses the same addressing and the reverse encodings, so
    ''' the two must change together.
    ''' </summary>
    Public Function Prg_GetValue(ix As Integer, ixP As Integer, dr As OleDb.OleDbDataReader, cn As OleDb.OleDbConnection, buf As List(Of Byte)) As String
        Dim sSQL As String = ""
        Dim cmd As OleDb.OleDbCommand
        Dim i As Object, i1 As Long, i0 As Integer
        Dim dr2 As OleDb.OleDbDataReader
        Dim VBit As Long, B As Long, delta_Ix_p1 As Integer, delta_Ix_p0 As Integer, Vlmin As Long = 0, nbb As Integer = 0


        ' A field with no bytes or no mask is not stored in the buffer and reads as "".
        If dr("nb") = 0 Or dr("mb") = 0 Then Return sSQL

        If ix > 0 Then ix -= 1  'Index from (0)
        If ixP > 0 Then ixP -= 1  'Index from (0)

        ' Shifting both indexes to 0-based first lets item 1 of parent 1 land exactly on sb.
        Vlmin = CType(dr("sb"), Long)

        nbb = CType(dr("mb"), Integer)

        ' Example: sb = 200, offset = 4 and 1-based ix = 3 give byte 208 before any mode
        ' adjustment.
        Vlmin += ix * dr("offset")
        Select Case dr("offset2")
            Case 1
                Vlmin += ix \ 8         '1 Bit
            Case 2
                Vlmin += ix Mod 8       '2 Bit
            Case 3
                Vlmin += ix \ 2           '4 Bit
                If ix Mod 2 <> 0 And nbb < 16 Then
                    nbb *= 16
                End If
                ' delta_Ix_p1 remembers the nibble mode, so each byte read below is moved down
                ' when the item sits in the high nibble.
                delta_Ix_p1 = 1
            Case 4
                Vlmin += (ix + 1) \ 2             '4 Bit
                If ix Mod 2 = 0 And nbb < 16 Then
                    nbb *= 16
                End If
                delta_Ix_p1 = 2
        End Select

        'adjust position p 1 whith aff var
        Vlmin += ixP * dr("offsetp")

        ' The parent index adds its own spacing and mode, with the same rules as the item index
        ' above.
        Select Case dr("offsetp2")
            Case 1
                Vlmin += ixP \ 8         '1 Bit
            Case 2
                Vlmin += ixP Mod 8       '2 Bit
            Case 3
                Vlmin += ixP \ 2           '4 Bit
                If ixP Mod 2 <> 0 And nbb < 16 Then
                    nbb *= 16
                End If
                delta_Ix_p0 = 1
            Case 4
                Vlmin += (ixP + 1) \ 2             '4 Bit
                If ixP Mod 2 = 0 And nbb < 16 Then
                    nbb *= 16
                End If
                delta_Ix_p0 = 2
        End Select


        ' A field starting past the end of the buffer reads as "".
        If Vlmin > buf.Count - 1 Then Return sSQL

        ' i counts the bytes of the field; the type branches below use it to know which byte they
        ' are handling.
        For i = 0 To dr("nb") - 1

            'Aggiungo shift dopo lettura dislocando bits

            Select Case nbb
                ' mb from 1 to 255 is a fixed mask; -1 and -2 select bit ix Mod 8 or bit ixP Mod
                ' 8, so ix = 10 reads bit 2.
                Case 1 To 255
                    B = buf(Vlmin) And nbb
                Case -1   'Si riferisce a iX
                    B = buf(Vlmin) And (2 ^ (ix Mod 8))
                Case -2
                    B = buf(Vlmin) And (2 ^ (ixP Mod 8))
            End Select

            ' In nibble modes the high nibble is moved down: byte 0x5A with mask 0xF0 gives 0x50,
            ' then 5.
            Select Case delta_Ix_p1     '1=Low, 2 = High
                Case 1
                    If ix Mod 2 <> 0 Then B \= 16
                Case 2
                    If ix Mod 2 = 0 Then B \= 16
            End Select

            Select Case delta_Ix_p0     '1=Low, 2 = High
                Case 1
                    If ixP Mod 2 <> 0 Then B \= 16
                Case 2
                    If ixP Mod 2 = 0 Then B \= 16
            End Select

            Select Case dr("type")
                Case 1      'txt
                    Select Case dr("tbl")
                        ' Little-endian integer: bytes 0x34 then 0x12 give 52, then 18*256 + 52 =
                        ' 4660.
                        Case 2, 3     '(buffer intero dec)  
                            If i = 0 Then
                                sSQL = B
                            Else
                                sSQL = (B * 256 + Val(sSQL))
                            End If
                        Case 4, 5   '(24:24) ' Get (cifre decimali)     *****
                            ' Each byte contributes its two packed digits, so the digits follow
                            ' buffer order.
                            sSQL &= Prg_GetFormattedCifraByte(B)
                        Case 7, 12  'PAUSA '<pause>, WAIT   
                            ' Bytes are joined with "." (character 46): 1 and 30 give "1.30".
                            ' Prg_SetValue splits on the same dot.
                            sSQL &= B.ToString
                            If i < (dr("nb") - 1) Then sSQL &= Chr(46)
                        Case 8, 13  '(12:34)    '(hh:mm)  ' Get ore:minuti
                            ' Byte pairs form one big-endian 16-bit number each, high byte first:
                            ' 0x02, 0x1C give 540.
                            If i Mod 2 = 0 Then
                                i0 = (B * 256)
                            Else
                                i0 = i0 + B
                                sSQL &= i0.ToString
                            End If

                        Case 9      '12/34
                            ' Two-digit values joined by "/": 5 and 12 give "05/12". Prg_SetValue
                            ' reads them back from positions 1 and 4.
                            sSQL &= Format(B, "00")
                            If i < (dr("nb") - 1) Then sSQL &= "/"
                        Case 10     '(12:34)    '(hh:mm)  ' Get ore:minuti
                            sSQL &= Format(B, "00")
                            If i < (dr("nb") - 1) Then sSQL &= ":"
                        Case 6  '(1234567813)   'Get numeri di telefono set campo num tel 
                            ' Dialling characters are decoded per byte by
                            ' mEnvironment.Prg_GetFormattedNumTelByte; Prg_SetFormattedNumTelByte
                            ' in this module encodes them.
                            sSQL &= mEnvironment.Prg_GetFormattedNumTelByte(B)
                        Case 11 '(digital positionner proportional) <9923....>
                            'Converto valore /2
                            If (CByte(B) And 128) = 0 Then
                                sSQL = sSQL & Math.Round((CByte(B) And 127) / 2, 1) & "°"
                            Else
                                sSQL = sSQL & "-" & Math.Round((CByte(B) And 127) / 2, 1) & "°"
                            End If
                        Case 14
                            ' Codice colore in RGB       11111111 (es. 23-45-200) (##00AA0033)
                            i1 = i1 + (B * (256 ^ i))
                            ' Bytes are summed little-endian into i1 and converted once the last
                            ' one is in: 0xFF, 0x80, 0x00 give i1 = 0x80FF, shown as "#FF8000".
                            If i = dr("nb") - 1 Then
                                sSQL = GetColorAsHex(i1)
                            End If
                        Case 15 'Byte con 2 cifre Hex 0.0 (es. 4.25)
                            ' The two nibbles are shown as "high.low": 0x42 gives "4.2".
                            sSQL = ((CByte(B) And 240) \ 16).ToString & "." & (CByte(B) And 15).ToString
                        Case 16
                            '16 bit
                            Select Case i
                                ' Three bytes: bytes 0 and 1 give a five-digit little-endian
                                ' number. Byte 2 then prefixes its top three bits and low five
                                ' bits: 0x39, 0x30, 0x45 give "2-05-12345".
                                Case 0
                                    sSQL = B
                                Case 1
                                    sSQL = Microsoft.VisualBasic.Right("00000" & (B * 256 + Val(sSQL)).ToString, 5)
                                Case 2
                                    sSQL = ((B And 224) \ 32).ToString & "-" & Microsoft.VisualBasic.Right("00" & (B And 31).ToString, 2) & "-" & sSQL
                            End Select
                        Case 17  'Conversione byte in stringa esadecimale
                            ' Each byte is appended as hex text produced by mCrypto.ByteToHex.
                            sSQL &= mCrypto.ByteToHex(B, 65)
                        Case Else   'Testo
                            ' Plain text: zero bytes are skipped, so zero padding in a fixed-width
                            ' slot does not show.
                            If B <> 0 Then sSQL &= Chr(B)
                    End Select
                ' Flag fields render a zero or non-zero masked value as one of two fixed strings
                ' chosen by tbl. Prg_SetValue writes 0 when it sees the "zero" string and 255
                ' otherwise.
                Case 2      '<Bit dT (8:ich | 4:off | -:off)>
                    Select Case dr("tbl")
                        Case 1
                            '<Bit dt (4:remote) >
                            '<Bit dt (8:onsite) >
                            If B = 0 Then
                                ' Table 1 shows "8" for a clear bit and "4" for a set bit;
                                ' Prg_SetValue maps "8" back to 0.
                                sSQL &= "8"
                            Else
                                sSQL &= "4"
                            End If
                        Case 7      'Buzzer
                            If B = 0 Then
                                sSQL &= "0"
                            Else
                                sSQL &= "1"
                            End If
                        Case 2
                            '<Bit dI (stb:off | - | O) >                     'Bit Integ Prog 7
                            '<Bit dI (opV begin:off | - | O) >               'Bit Integ Prog 7
                            '< > Prog stb  = Ó Off Ë   - Hr
                            '< > Prog stb  = Ó On Ë    - Hr
                            '< > Prog stb  = Ó Off Ë   - Weekday
                            '< > Prog stb  = Ó On Ë    - Weekday
                            '< > Prog stb  = Ó Off Ë   - Day
                            '< > Prog stb  = Ó On Ë    - Day
                            '< > Step prog = Ó Hr Ë    - Increm step
                            '< > Step prog = Ó Weekday Ë - Increm step
                            '< > Step prog = Ó Day Ë   - Increm step
                            If B = 0 Then
                                sSQL &= "-"
                            Else
                                If dr("nb") = 3 Then
                                    Select Case i
                                        Case 0
                                            sSQL &= "O"
                                        Case 1
                                            sSQL &= "I"
                                        Case 2
                                            sSQL &= "P"
                                        Case Else
                                            sSQL &= Chr(164)
                                    End Select
                                Else
                                    Select Case i
                                        Case 0, 1
                                            sSQL &= "O"
                                        Case 2, 3
                                            sSQL &= "I"
                                        Case 4, 5
                                            sSQL &= "P"
                                        Case Else
                                            sSQL &= Chr(164)
                                    End Select
                                End If
                            End If
                        Case 3
                            '< > Ingress to stop prog before next Step              'Init Data time and max nb of prog
                            If B = 0 Then
                                ' In table 3 a clear bit shows nothing, so only set bits leave a
                                ' "T".
                                sSQL &= ""
                            Else
                                sSQL &= "T"
                            End If
                        Case 4
                            '< > min day tension
                            If B = 0 Then
                                sSQL &= "High"
                            Else
                                sSQL &= "Low"
                            End If
                        Case 5
                            If B = 0 Then
                                sSQL &= "OR"
                            Else
                                sSQL &= "AND"
                            End If
                        Case 6
                            If B = 0 Then
                                sSQL &= "min"
                            Else
                                sSQL &= "s"
                            End If
                        Case 8
                            'Bit dT(10:NC)
                            'Bit dT(10:NO)
                            If B = 0 Then
                                sSQL &= "NC"
                            Else
                                sSQL &= "NO"
                            End If

                        Case 9 'Connect to TCP/IP = 1, Connect to UDP=0 
                            If B = 0 Then
                                sSQL &= "TCP-IP"
                            Else
                                sSQL &= "UDP"
                            End If

                        Case Else
                            '< > stb = Ó Off Ë                          'Bit Integ Prog 7
                            If B = 0 Then
                                sSQL &= "-"
                            Else
                                sSQL &= Chr(164)
                            End If
                    End Select
                ' A whole byte used as one flag: zero shows "-", anything else Chr(164).
                ' Prg_SetValue compares with the same character.
                Case 7      'BIT su byte pieno (255 o 0)
                    If B = 0 Then
                        sSQL &= "-"
                    Else
                        sSQL &= Chr(164)
                    End If
                Case 3, 4, 6   'Get Campo dt (2,,4) [], Valori calcolati()
                    ' Lookup and calculated values are little-endian numbers like tables 2 and 3.
                    ' Prg_GetFormattedValue gives them their text.
                    If i = 0 Then
                        sSQL = B
                    Else
                        sSQL = (B * 256 + Val(sSQL))
                    End If
                Case 5  'get campo
                    If i = 0 Then
                        sSQL = B
                    Else
                        sSQL = (B * 256 + Val(sSQL))
                    End If
                Case Else
                    ' Any other type appends the masked byte as a decimal number.
                    sSQL &= B
            End Select

            ' The next byte of the field is read from the following address.
            Vlmin += 1

            ' Flag table 2 with more than three bytes skips every second byte, both in the counter
            ' and in the address, so one flag is read per pair.
            If dr("type") = 2 Then
                If dr("tbl") = 2 Then
                    If dr("nb") > 3 Then
                        i += 1
                        Vlmin += 1
                    End If
                End If
            End If


        Next


        Return sSQL
    End Function

    ''' <summary>
    ''' Stores value across the tblcalc rows of idTblCalc, one bit per row in ord order, starting
    ''' with the least significant bit. Each row's mask is cleared and then filled entirely when its
    ''' bit is 1. Example: value 5 (binary 101) over three rows writes 1, 0, 1. With single-bit
    ''' masks this matches how Prg_GetValueCalc reads. ix must be 1-based; here 0 would give a
    ''' negative offset.
    ''' </summary>
    Public Sub Prg_SetValueCalc(value As Integer, ix As Integer, idTblCalc As Long, cn As OleDb.OleDbConnection, buf As List(Of Byte))
        Dim b As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim Vlmin As Long = 0, nbb As Integer = 0

        ' Unlike the getters, the shift is applied even to 0.
        ix -= 1  'Index from 0

        ' The same ord ordering as Prg_GetValueCalc, so bit 0 goes to the row that supplies the
        ' low bits when reading.
        cmd = New OleDb.OleDbCommand("SELECT * FROM tblcalc WHERE idp=" & idTblCalc.ToString & " ORDER BY ord", cn)
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            Do While dr.Read
                ' A mask of -1 is resolved below to bit ix Mod 8.
                nbb = dr("mb")

                Vlmin = CType(dr("sb"), Long)

                Vlmin += ix * dr("offset")
                Select Case dr("offset2")
                    Case 1
                        Vlmin += ix \ 8         '1 Bit
                    Case 2
                        Vlmin += ix Mod 8       '2 Bit
                End Select

                If nbb = -1 Then
                    nbb = 2 ^ (ix Mod 8)
                End If

                'Prelevo codice (bit)
                b = (value And 1)

                'Setto bit in byte datagramma
                buf(Vlmin) = buf(Vlmin) And Not nbb   'Azzero bit
                ' The masked bits are cleared and then set all together if the current bit is 1;
                ' other bits in the byte are kept. value is then halved so the next row receives
                ' the next bit.
                buf(Vlmin) = buf(Vlmin) Or (b * nbb)  'Setto bit

                'Prossimo bit da sx
                value = value \ 2  'Prossimo bit

            Loop
        End If
        dr.Close()
        cmd.Dispose()

    End Sub
    ''' <summary>
    ''' Writes sValue into a field of the buffer, the reverse of Prg_GetValue. The address comes
    ''' from sb, the item index ix, the parent index ixP and their modes, computed exactly as when
    ''' reading. For each of the nb bytes an encoded byte b is derived from sValue per type/tbl and
    ''' moved into the high nibble when needed. It is then merged under the mask so that bits
    ''' outside the mask keep their values.
    ''' </summary>
    Public Sub Prg_SetValue(sValue As String, ix As Integer, ixP As Integer, dr As OleDb.OleDbDataReader, cn As OleDb.OleDbConnection, buf As List(Of Byte))
        Dim b As Byte
        Dim value As String = "", n As Object
        Dim p As Integer
        Dim k As Integer = 0, k2 As Integer = 0
        Dim Vlmin As Long = 0, nbb As Integer = 0
        Dim delta_Ix_p1 As Integer = 0        '1=Low, 2 = High    'Prendo mezzo di lettura 4 bit 1 oppure liv bassi
        Dim delta_Ix_p0 As Integer = 0

        ' Fields with no bytes or no mask are not stored, matching Prg_GetValue.
        If dr("nb") = 0 Or dr("mb") = 0 Then Exit Sub

        If ix > 0 Then ix -= 1  'Index from (0)
        If ixP > 0 Then ixP -= 1  'Index from (0)


        ' From here to the byte loop, the address and mask are computed exactly as in
        ' Prg_GetValue.
        Vlmin = CType(dr("sb"), Long)

        nbb = CType(dr("mb"), Integer)

        Vlmin += ix * dr("offset")
        Select Case dr("offset2")
            Case 1
                Vlmin += ix \ 8         '1 Bit
            Case 2
                Vlmin += ix Mod 8       '2 Bit
            Case 3
                Vlmin += ix \ 2           '4 Bit
                If ix Mod 2 <> 0 And nbb < 16 Then
                    nbb *= 16
                End If
                delta_Ix_p1 = 1
            Case 4
                Vlmin += (ix + 1) \ 2             '4 Bit
                If ix Mod 2 = 0 And nbb < 16 Then
                    nbb *= 16
                End If
                delta_Ix_p1 = 2
        End Select

        'adjust position p 1 whith aff var
        '-------------------------
        Vlmin += ixP * dr("offsetp")

        Select Case dr("offsetp2")
            Case 1
                Vlmin += ixP \ 8         '1 Bit
            Case 2
                Vlmin += ixP Mod 8       '2 Bit
            Case 3
                Vlmin += ixP \ 2           '4 Bit
                If ixP Mod 2 <> 0 And nbb < 16 Then
                    nbb *= 16
                End If
                delta_Ix_p0 = 1
            Case 4
                Vlmin += (ixP + 1) \ 2             '4 Bit
                If ixP Mod 2 = 0 And nbb < 16 Then
                    nbb *= 16
                End If
                delta_Ix_p0 = 2
        End Select


        ' n counts the field's bytes and Vlmin moves one byte forward each pass.
        For n = 0 To dr("nb") - 1
            'Prelevo codice 
            Select Case dr("type")
                Case 1
                    Select Case dr("tbl")
                        Case 2, 3     '(buffer intero dec)   
                            If n = 0 Then
                                ' Little-endian: 4660 is written as 4660 Mod 256 = 52, then 4660 \
                                ' 256 = 18.
                                b = (Val(sValue) Mod 256)
                            Else
                                b = (Val(sValue) \ 256)
                            End If
                        Case 4   '(24:24) ' Get (cifre decimali)     *****
                            ' Two digits per byte: "123456" over three bytes takes "12", "34",
                            ' "56". A missing pair gives "", which Prg_SetFormattedCifraByte turns
                            ' into 0.
                            b = Prg_SetFormattedCifraByte(Mid(sValue, n * 2 + 1, 2))
                        Case 5
                            b = Prg_SetFormattedCifraByte(Mid(sValue, n * 2 + 1, 2))
                            If n = 0 And dr("nb") = 3 Then
                                ' For three-byte fields, the low three bits of the byte after the
                                ' field store the digit count, e.g. 5 for "12345". This is done
                                ' once, on the first byte.
                                buf(Vlmin + 3) = (buf(Vlmin + 3) And Not 7) Or (Len(sValue) And 7)      'Cancella pos (7 x=111)
                            End If
                        Case 7, 12  'PAUSA '<pause>, WAIT   
                            ' Dot-separated values are used up one part per byte: "1.30" writes 1,
                            ' and the remaining "30" is written next pass.
                            p = InStr(sValue, ".", CompareMethod.Text)
                            If p > 0 Then
                                b = CByte(Microsoft.VisualBasic.Left(sValue, p - 1))
                                sValue = Mid(sValue, p + 1)
                            Else
                                b = CByte(Val(sValue))
                            End If
                        Case 8, 13  '(12:34)    '(hh:mm)  ' Get ore:minuti
                            If n Mod 2 = 0 Then
                                ' Big-endian pair, matching the reader: 540 writes 2, then 28.
                                b = (CLng(sValue) \ 256)
                            Else
                                b = (CLng(sValue) Mod 256)
                            End If
                        Case 9      '12/34
                            ' Expects "dd/dd": byte n reads two characters from position n*3+1, so
                            ' "05/12" gives 5 and 12.
                            b = CByte(Mid(sValue, n * 3 + 1, 2))
                        Case 10     '(12:34)    '(hh:mm)  ' Get ore:minuti
                            b = Mid(sValue, n * 3 + 1, 2)
                        Case 6  '(1234567813)   'Get numeri di telefono set campo num tel 
                            ' Two dialling characters per byte: "0123" is encoded as "01" then
                            ' "23".
                            b = Prg_SetFormattedNumTelByte(Mid(sValue, n * 2 + 1, 2))
                        Case 14     'Codice colore
                            ' Position n*2+2 skips the leading "#", so byte n takes hex pair n,
                            ' the order in which GetColorAsHex prints them.
                            b = mCrypto.HexToByte(Mid(sValue, n * 2 + 2, 2), 65)
                        Case 15
                        Case 16
                            Select Case n
                                Case 0
                                    ' Mirrors the reader: the last five characters form the
                                    ' little-endian number. The third byte packs the first
                                    ' character times 32 with the two characters from position 3,
                                    ' so "2-05-12345" writes 0x39, 0x30, 0x45.
                                    b = (Val(Microsoft.VisualBasic.Right(sValue, 5)) Mod 256)
                                Case 1
                                    b = (Val(Microsoft.VisualBasic.Right(sValue, 5)) \ 256)
                                Case 2
                                    b = (CByte(Val(Microsoft.VisualBasic.Left(sValue, 1)) * 32) Or CByte(Val(Mid(sValue, 3, 2))))
                            End Select
                        Case 17  'Conversione stringa esadecimale in byte
                            ' sValue must hold at least 2*nb characters, since Substring throws
                            ' ArgumentOutOfRangeException past its end.
                            b = mCrypto.HexToByte(sValue.Substring(n * 2, 2), 65)   '17
                        Case Else   'Testo
                            ' One character per byte, padded with spaces once sValue runs out.
                            If Mid(sValue, n + 1, 1) = "" Then
                                b = Asc(" ")
                            Else
                                b = Asc(Mid(sValue, n + 1, 1))
                            End If
                    End Select
                Case 2
                    ' A flag defaults to 255, all bits set before masking. Only the string the
                    ' reader shows for a clear bit writes 0.
                    b = 255
                    Select Case dr("tbl")
                        Case 1
                            '< > Segnalazione ritorno (8) da current detector
                            If sValue = "8" Then
                                b = 0
                            End If
                        Case 4
                            '< > min day tension
                            If sValue = "High" Then
                                b = 0
                            End If
                        Case 5
                            If sValue = "OR" Then
                                b = 0
                            End If
                        Case 6
                            If sValue = "min" Then
                                b = 0
                            End If
                        Case 8
                            If sValue = "NC" Then
                                b = 0
                            End If

                        Case 9  '"TCP-IP
                            If sValue = "TCP-IP" Then
                                b = 0
                            End If

                        Case Else
                            If sValue <> Chr(164) Then 'ATTENZIONE SE CAMBIO CODICE CAMBIA IL CARATTERE !!!
                                b = 0
                            End If
                    End Select

                Case 7      'BIT su byte pieno (255 o 0) in sValue deve essere "-" o simbolo ON
                    ' Whole-byte flag: only Chr(164) writes 255; any other text writes 0.
                    b = 255
                    If sValue <> Chr(164) Then
                        b = 0
                    End If

                Case 3, 4   'Get Campo dT (tbl) [], Valori calcolati()
                    If n = 0 Then
                        ' CLng throws InvalidCastException for text that is not numeric.
                        b = (CLng(sValue) Mod 256)
                    Else
                        b = (CLng(sValue) \ 256)
                    End If

                Case 5  'get campo
                    If n = 0 Then
                        b = (CLng(sValue) Mod 256)
                    Else
                        b = (CLng(sValue) \ 256)
                    End If

                Case Else
                    ' Other types convert sValue directly to a Byte, so it must be a number from 0
                    ' to 255.
                    b = sValue
            End Select

            'Parte appoggiata su 1 solo byte
            Select Case delta_Ix_p1     '1=Low, 2 = High
                ' A nibble value below 16 is raised into the high nibble when the item sits there:
                ' mode 1 with 0-based ix = 3 turns 7 into 112, matching the mask already shifted
                ' above.
                Case 1
                    If ix Mod 2 <> 0 And b < 16 Then b *= 16
                Case 2
                    If ix Mod 2 = 0 And b < 16 Then b *= 16
            End Select

            Select Case delta_Ix_p0     '1=Low, 2 = High
                Case 1
                    If ixP Mod 2 <> 0 And b < 16 Then b *= 16
                Case 2
                    If ixP Mod 2 = 0 And b < 16 Then b *= 16
            End Select

            '--------------------------------
            Select Case nbb
                ' Merge under the mask: byte 0xA5, mask 0x0F and b = 0x03 give 0xA3, leaving the
                ' high nibble unchanged.
                Case 1 To 255
                    b = b And nbb
                    buf(Vlmin) = (buf(Vlmin) And Not nbb) Or b
                Case -1   'Si riferisce a iX
                    'Setto intensità pixel
                    b = b And (2 ^ (ix Mod 8))
                    ' Single-bit masks chosen by ix or ixP, like -1 and -2 in Prg_GetValue.
                    buf(Vlmin) = (buf(Vlmin) And Not (2 ^ (ix Mod 8))) Or b
                Case -2
                    'Setto intensità pixel
                    b = b And (2 ^ (ixP Mod 8))
                    buf(Vlmin) = (buf(Vlmin) And Not (2 ^ (ixP Mod 8))) Or b
            End Select

            ' The next byte of the field is written at the following address.
            Vlmin += 1

        Next

    End Sub
    ''' <summary>
    ''' Formats an event's "d/m" date and "h:m[:s]" time as "dd/mm hh:mm[:ss]", replacing an invalid
    ''' part with "--". A bad month keeps the day if it is 1..31. A day longer than its month keeps
    ''' the month. Example: "31/4" and "25:10:70" give "--/04 --:10:--". Seconds are shown only when
    ''' the time has a second colon.
    ''' </summary>
    Public Function GetEvent_FormatDateTime(sDT As String, sTM As String) As String
        Dim p As Integer = 0
        Dim gg As Integer = 0, mm As Integer = 0, aa As Integer = 0
        Dim hh As Integer = 0, Mi As Integer = 0, ss As Integer = 0
        Dim s As String = ""


        ' Without a slash, day and month stay 0, and the month test below yields "--/--".
        p = InStr(sDT, "/")
        If p > 0 Then
            gg = Math.Abs(Val(Microsoft.VisualBasic.Left(sDT, p - 1)))
            ' Val stops at the first non-numeric character, so anything after the month is
            ' ignored. Math.Abs turns a leading minus into a positive number.
            mm = Math.Abs(Val(Microsoft.VisualBasic.Mid(sDT, p + 1)))
            s = Microsoft.VisualBasic.Right("00" & gg.ToString, 2) & "/" & Microsoft.VisualBasic.Right("00" & mm.ToString, 2)
        Else
            s = "--/--"
        End If
        ' A month outside 1..12 still keeps a plausible day: "5/13" becomes "05/--".
        If mm <= 0 Or mm > 12 Then
            If (gg > 0 And gg <= 31) Then
                s = Microsoft.VisualBasic.Right("00" & gg.ToString, 2) & "/--"
            Else
                s = "--/--"
            End If
        Else
            ' Days are checked against each month's length without a year, so February accepts up
            ' to 29.
            Select Case mm
                Case 2
                    If (gg > 29) Then s = "--/" & Microsoft.VisualBasic.Right("00" & mm.ToString, 2)
                Case 4, 6, 9, 11
                    If (gg > 30) Then s = "--/" & Microsoft.VisualBasic.Right("00" & mm.ToString, 2)
                Case Else
                    If (gg > 31) Then s = "--/" & Microsoft.VisualBasic.Right("00" & mm.ToString, 2)
            End Select
            If Not (InStr(s, "--") > 0) Then
                ' data è ok
                s = Microsoft.VisualBasic.Right("00" & gg.ToString, 2) & "/" & Microsoft.VisualBasic.Right("00" & mm.ToString, 2)
            End If
        End If


        hh = -1
        Mi = -1
        ss = -1
        p = InStr(sTM, ":")
        ' p > 1 requires at least one character before the colon. Otherwise hh and Mi stay -1 and
        ' the time shows " --:--".
        If p > 1 Then
            hh = Math.Abs(Val(Microsoft.VisualBasic.Left(sTM, p - 1)))
            sTM = Microsoft.VisualBasic.Mid(sTM, p + 1)
            p = InStr(sTM, ":")
            If p > 1 Then
                ' With a second colon the rest splits into minutes and seconds. Without it, the
                ' rest is all minutes and seconds stay -1, so they are left out.
                Mi = Math.Abs(Val(Microsoft.VisualBasic.Left(sTM, p - 1)))
                ss = Math.Abs(Val(Microsoft.VisualBasic.Mid(sTM, p + 1)))
            Else
                Mi = Math.Abs(Val(sTM))
            End If
        End If
        ' Hours are valid in 0..23 and minutes in 0..59. A value out of range shows "--" but keeps
        ' its place in the string.
        If hh < 0 Or hh > 23 Then
            s &= " --"
        Else
            s &= " " & Microsoft.VisualBasic.Right("00" & hh.ToString, 2)
        End If
        If Mi < 0 Or Mi > 59 Then
            s &= ":--"
        Else
            s &= ":" & Microsoft.VisualBasic.Right("00" & Mi.ToString, 2)
        End If
        ' ss = -1 means there were no seconds, so nothing is added. A value above 59 shows ":--".
        If ss > 59 Then
            s &= ":--"
        ElseIf ss > -1 Then
            s &= ":" & Microsoft.VisualBasic.Right("00" & ss.ToString, 2)
        End If

        Return s

    End Function
    ''' <summary>
    ''' Reads the whole file into an ArrayList of Byte values; IO.File.ReadAllBytes throws
    ''' FileNotFoundException if the file is missing. SaveBuffer writes such a list back out.
    ''' </summary>
    Public Function LoadBuffer(sPath As String) As ArrayList
        Dim c() As Byte, a1 As ArrayList

        ' The file is read at once in full, so memory use grows with its size.
        c = IO.File.ReadAllBytes(sPath)
        a1 = New ArrayList
        a1.AddRange(c)

        Return a1
    End Function
    ''' <summary>
    ''' Writes every element of al as one byte, replacing any existing file. An empty list creates
    ''' an empty file.
    ''' </summary>
    Public Sub SaveBuffer(al As ArrayList, sPath As String)
        ' c(al.Count - 1) sizes the array to the list, so an empty list gives c(-1), an array of
        ' length zero.
        Dim c(al.Count - 1) As Byte, i As Integer

        For i = 0 To al.Count - 1
            c(i) = al(i)
        Next

        ' Each element is converted to Byte implicitly, so a non-byte value such as 300 throws
        ' before the file is written.
        IO.File.WriteAllBytes(sPath, c)

    End Sub

    ''' <summary>
    ''' Resize the image to the specified size.
    ''' </summary>
    ''' <param name="image">The image to resize.</param>
    ''' <param name="size">The size to resize to.</param>
    ''' <param name="preserveAspectRatio">Keep the proportions of the original image.</param>
    ''' <returns>The resized image.</returns>
    Public Function ResizeImage(ByVal image As Image, ByVal size As Size, Optional preserveAspectRatio As Boolean = True) As Image

        Dim width As Integer
        Dim height As Integer
        ' Scales by the smaller of the two ratios so the result fits inside size: 800x600 into
        ' 200x200 uses 0.25 (not 0.333) and gives 200x150.
        If preserveAspectRatio Then
            Dim originalWidth As Integer = image.Width
            Dim originalHeight As Integer = image.Height
            Dim percentWidth As Single = CType(size.Width, Single) / CType(originalWidth, Single)
            Dim percentHeight As Single = CType(size.Height, Single) / CType(originalHeight, Single)
            ' Picking the smaller ratio means at most one dimension matches size, and the other
            ' falls short.
            Dim percent As Single = If(percentHeight < percentWidth, percentHeight, percentWidth)
            ' CType from Single to Integer rounds to the nearest whole pixel, with halves going to
            ' the even number.
            width = CType(originalWidth * percent, Integer)
            height = CType(originalHeight * percent, Integer)
        Else
            width = size.Width
            height = size.Height
        End If
        ' The new bitmap has the computed size, not necessarily size itself. The caller owns it
        ' and should dispose it.
        Dim newImage As Image = New Bitmap(width, height)
        Using graphicsHandle As Graphics = Graphics.FromImage(newImage)
            ' HighQualityBicubic gives smoother results when shrinking, at some cost in speed.
            graphicsHandle.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            graphicsHandle.DrawImage(image, 0, 0, width, height)
        End Using
        Return newImage
    End Function
End Module
