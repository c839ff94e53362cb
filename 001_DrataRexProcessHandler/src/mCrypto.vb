''' <summary>
''' Reversible byte scrambling for stored text: Taltavio_Crypto swaps each byte's nibbles, XORs the
''' result with a rolling key and feeds its nibble-swapped output back as the next key, and
''' Taltavio_Decrypto undoes this in the same order. DB_Crypto and DB_Decrypto wrap the pair for
''' strings with dbCryptoKey, writing each byte as two uppercase hex digits and reading them back;
''' ByteToHex and HexToByte also offer a shifted letter alphabet.
''' </summary>
Module mCrypto
    Public Const dbCryptoKey = 170      'aa
    Public Const netCryptoKey = 195     'blocco criptatura dati nella comunicazione in rete ==> c3

    Public Function ByteToHex(b As Byte, charbase As Byte) As String
        Const cFCBase = 71      '"G"
        Const cNBase = 66       '"B"

        Dim sHex As String
        Dim i As Byte

        Select Case charbase
            ' Digits stay 0-9, while high nibbles 10-15 map to Q-V and low nibbles 10-15 to L-Q,
            ' so 171 (0xAB) gives "QM".
            Case Asc("Q")       ' 81
                i = b \ 16
                Select Case i
                    Case 0 To 9
                        sHex = i
                    Case Else
                        sHex = Chr(cFCBase + i)
                End Select

                i = b Mod 16
                Select Case i
                    Case 0 To 9
                        sHex &= i
                    Case Else
                        sHex += Chr(cNBase + i)
                End Select
            Case Else
                sHex = Hex(b)
                If Len(sHex) = 1 Then sHex = "0" & sHex
        End Select
        Return sHex
    End Function
    Public Function HexToByte(s As String, charbase As Byte) As Byte
        HexToByte = 0
        ' Anything other than exactly two characters yields 0.
        If Len(s) <> 2 Then Exit Function

        Dim c As String
        Dim i As Integer
        Dim b As Byte

        Select Case charbase
            Case Asc("Q")       ' CHR(81)
                c = Mid(s, 1, 1)
                Select Case Asc(c)
                    Case Asc("Q") To Asc("V")
                        b = 10 + Asc(c) - Asc("Q")
                    Case 48 To 57
                        b = Asc(c) - Asc("0")
                    Case Else
                        Exit Function
                End Select
                HexToByte = b * 16

                c = Mid(s, 2, 1)
                Select Case Asc(c)
                    Case Asc("L") To Asc("Q")
                        b = 10 + Asc(c) - Asc("L")
                    Case 48 To 57
                        b = Asc(c) - Asc("0")
                    Case Else
                        Exit Function
                End Select
                HexToByte = HexToByte + b
            Case Else
                For i = 1 To 2
                    c = Mid(s, i, 1)
                    Select Case Asc(c)
                        Case Asc("A") To Asc("F")
                            b = 10 + Asc(c) - Asc("A")
                        Case Asc("0") To Asc("9")
                            b = Asc(c) - Asc("0")
                        ' An unrecognised character, lowercase a-f included, ends the loop and
                        ' keeps what was built: 0 if the first is bad, the high nibble times 16 if
                        ' the second is.
                        Case Else
                            Exit For
                    End Select
                    If i = 1 Then
                        HexToByte = b * 16
                    Else
                        HexToByte = HexToByte + b
                    End If
                Next i
        End Select
    End Function

    Public Function Taltavio_Crypto(bIn As List(Of Byte), Optional chiave As Byte = 0) As List(Of Byte)
        Taltavio_Crypto = New List(Of Byte)

        ' A key of 0 cannot be used and falls back to netCryptoKey; decryption applies the same
        ' rule.
        If chiave = 0 Then chiave = netCryptoKey

        Dim b, l, h As Byte
        For i As Integer = 0 To bIn.Count - 1
            l = bIn(i) Mod 16
            h = bIn(i) \ 16

            ' Example: byte 0x12 with key 0xAA is swapped to 0x21, XOR gives 0x8B, and the next
            ' key becomes 0xB8.
            b = (l * 16 + h)
            b = b Xor chiave
            Taltavio_Crypto.Add(b)

            l = b Mod 16
            h = b \ 16
            chiave = l * 16 + h
        Next
    End Function
    Public Function Taltavio_Decrypto(bIn As List(Of Byte), Optional chiave As Byte = 0) As List(Of Byte)
        Taltavio_Decrypto = New List(Of Byte)

        If chiave = 0 Then chiave = netCryptoKey

        Dim b, l, h, c As Byte
        For i As Integer = 0 To bIn.Count - 1
            l = bIn(i) Mod 16
            h = bIn(i) \ 16

            ' The next key is the nibble swap of this ciphertext byte, matching what encryption
            ' derived from its output.
            c = l * 16 + h

            ' XOR then swap reverses encryption's swap then XOR: 0x8B XOR 0xAA is 0x21, swapped
            ' back to 0x12.
            b = bIn(i) Xor chiave

            l = b Mod 16
            h = b \ 16
            b = l * 16 + h

            Taltavio_Decrypto.Add(b)

            chiave = c
        Next
    End Function
    Public Function DB_Crypto(s As String) As String
        If s = "" Then Return s

        Dim bIn As New List(Of Byte)
        For i As Integer = 1 To s.Length
            ' Each character becomes its Asc code as one byte, so the hex output is twice the
            ' string's length.
            bIn.Add(CByte(Asc(Mid(s, i, 1))))
        Next
        Dim bOut As New List(Of Byte)
        bOut = Taltavio_Crypto(bIn, dbCryptoKey)
        s = ""
        For i As Integer = 0 To bOut.Count - 1
            If Len(Hex(bOut(i))) = 1 Then s += "0"
            s += Hex(bOut(i))
        Next
        DB_Crypto = s
    End Function
    Public Function DB_Decrypto(s As String) As String
        If s = "" Then Return s
        ' Odd-length text cannot be hex pairs and is returned unchanged.
        If s.Length Mod 2 <> 0 Then Return s

        Dim i As Integer = 0
        Dim bIn As New List(Of Byte)
        For i = 0 To (s.Length \ 2) - 1
            ' Charbase 65 selects the ordinary hex branch, matching DB_Crypto's Hex output.
            bIn.Add(HexToByte(Mid(s, 2 * i + 1, 2), 65))
        Next

        Dim bOut As New List(Of Byte)
        bOut = Taltavio_Decrypto(bIn, dbCryptoKey)

        s = ""
        For i = 0 To bOut.Count - 1
            s += Chr(bOut(i))
        Next
        DB_Decrypto = s

    End Function
End Module
