Module mCrypto
Public Const dbCryptoKey As Integer = 170
Public Const netCryptoKey As Integer = 195

'********************************************************************************************************************************************************
'* convertit un byte en une chaine hex de deux caractères
'* charbase permet de choisir les digits de base. L'usage usuel dans DrataRex est A=65=Asc("A")
'* mais on la bien définir. Certains digits ne sont pas affectés.
'********************************************************************************************************************************************************
Public Function ByteToHex(b As Byte, charbase As Byte) As String
   Dim c As Byte
   Dim s As String

   Select Case charbase
      Case Asc("Q")
         c = b \ 16
         Select Case c
            Case 0 To 9
               s = CStr(c)
            Case Else
               s = CStr(Chr(Asc("G") + c))
         End Select
         c = b Mod 16
         Select Case c
            Case 0 To 9
               s = s + CStr(c)
            Case Else
               s = s + Chr(Asc("B") + c)
         End Select
      Case Else
         s = Hex(b)
         If Len(s) = 1 Then
            s = "0" & s
         End If
   End Select

Return s
End Function

'********************************************************************************************************************************************************
'* convertit une chaine hex de deux caractères en un byte
'* charbase permet de choisir les digits de base. L'usage usuel dans DrataRex est A=65=Asc("A")
'* mais on la bien définir. Certains digits ne sont pas affectés.
'********************************************************************************************************************************************************
Public Function HexToByte(s As String, charbase As Byte) As Byte
   Dim c As String
   Dim v As Integer
   Dim b As Byte

   HexToByte = 0
   If Len(s) <> 2 Then Exit Function

   Select Case charbase
      Case Asc("Q")
         c = Mid(s, 1, 1)
         Select Case Asc(c)
            Case Asc("Q") To Asc("V")
               b = 10 + Asc(c) - Asc("Q")
            Case Asc("0") To Asc("9")
               b = Asc(c) - Asc("0")
            Case Else
               ' affectation non possible
               Exit Function
         End Select
         HexToByte = b * 16
         c = Mid(s, 2, 1)
         Select Case Asc(c)
            Case Asc("L") To Asc("Q")
               b = 10 + Asc(c) - Asc("L")
            Case Asc("0") To Asc("9")
               b = Asc(c) - Asc("0")
            Case Else
               ' affectation non possible
               Exit Function
         End Select
         HexToByte = HexToByte + b
      Case Else
         For v = 1 To 2
            c = Mid(s, v, 1)
            Select Case Asc(c)
               Case Asc("A") To Asc("F")
                  b = 10 + Asc(c) - Asc("A")
               Case Asc("0") To Asc("9")
                  b = Asc(c) - Asc("0")
               Case Else
                  ' affectation non possible
                  Exit For
            End Select

            If v = 1 Then
               HexToByte = b * 16
            Else
               HexToByte = HexToByte + b
            End If
         Next v
   End Select
End Function

'*********************************************************************************************************************************
'* protocole crypto basé sur un ou exclusif et une permutation qui annule les zéros du message clair
'*********************************************************************************************************************************
Public Function Taltavio_Crypto(bIn As List(Of Byte), Optional chiave As Byte = 0) As List(Of Byte)
   Dim i As Integer
   Dim c As Byte
   Dim h As Byte
   Dim b As Byte
   Dim bOut As List(Of Byte)

   bOut = New List(Of Byte)
   If chiave = 0 Then chiave = netCryptoKey

   For i = 0 To bIn.Count - 1
      ' permuter les nibbles
      c = bIn(i) Mod 16
      h = bIn(i) \ 16
      b = c * 16 + h
      ' faire un ou exclusif avec la clé
      b = b Xor chiave
      bOut.Add(b)
      ' permuter les nibbles
      c = b Mod 16
      h = b \ 16
      chiave = c * 16 + h
   Next

   Return bOut
End Function

'*********************************************************************************************************************************
'* procole decrypto basé sur un ou exclusif et une permutation qui annule les zéros du message clair
'*********************************************************************************************************************************
Public Function Taltavio_Decrypto(bIn As List(Of Byte), Optional chiave As Byte = 0) As List(Of Byte)
   Dim i As Integer
   Dim c As Byte
   Dim h As Byte
   Dim b As Byte
   Dim t As Byte
   Dim bOut As List(Of Byte)

   bOut = New List(Of Byte)
   If chiave = 0 Then chiave = netCryptoKey

   For i = 0 To bIn.Count - 1
      ' permuter les nibbles
      c = bIn(i) Mod 16
      h = bIn(i) \ 16
      t = c * 16 + h
      ' faire un ou exclusif avec la clé
      b = bIn(i) Xor chiave
      ' permuter les nibbles
      c = b Mod 16
      h = b \ 16
      b = c * 16 + h
      bOut.Add(b)
      chiave = t
   Next

   Return bOut
End Function

'************************************************************************************************************************************************************
'* crypto back utilisé par DrataRex pour chiffrer les chaînes
'************************************************************************************************************************************************************
Public Function DB_Crypto(s As String) As String
   Dim bIn As List(Of Byte)
   Dim bOut As List(Of Byte)
   Dim i As Integer

If s <> "" Then
   bIn = New List(Of Byte)
   For i = 1 To s.Length
      bIn.Add(Asc(Mid(s, i, 1)))
   Next
   bOut = New List(Of Byte)
   bOut = Taltavio_Crypto(bIn, dbCryptoKey)
   s = ""
   For i = 0 To bOut.Count - 1
      If Len(Hex(bOut(i))) = 1 Then s = s & "0"
      s = s & Hex(bOut(i))
   Next
End If
Return s
End Function

'************************************************************************************************************************************************************
'* crypto back utilisé par DrataRex pour déchiffrer les chaînes
'************************************************************************************************************************************************************
Public Function DB_Decrypto(s As String) As String
   Dim bIn As List(Of Byte)
   Dim bOut As List(Of Byte)
   Dim i As Integer
   Dim c As Integer

   If s <> "" Then
    If (s.Length Mod 2) = 0 Then
      c = 0
      bIn = New List(Of Byte)
      For c = 0 To (s.Length \ 2) - 1
         bIn.Add(HexToByte(Mid(s, 2 * c + 1, 2), Asc("A")))
      Next
      bOut = New List(Of Byte)
      bOut = Taltavio_Decrypto(bIn, dbCryptoKey)
      s = ""
      For c = 0 To bOut.Count - 1
         s = s & Chr(bOut(c))
      Next
   End If
   End If
Return s
End Function

End Module
