Imports PdfSharp.Fonts

''' <summary>
''' The font files of the PDF documents where Windows' GDI is not there (Mono): PDFsharp asks GDI
''' for a font's file, so off Windows mPrint sets this resolver, which takes the TrueType file that
''' fontconfig (fc-match) gives for the family and style; a family that is not installed gets
''' fontconfig's nearest font.
''' </summary>
Friend Class cFontResolver
    Implements IFontResolver

    Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Dim psi As New ProcessStartInfo("fc-match", "-f ""%{file}"" """ & familyName & If(isBold, ":bold", "") & If(isItalic, ":italic", "") & ":fontformat=TrueType""")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Dim sFile As String
        Using p As Process = Process.Start(psi)
            sFile = p.StandardOutput.ReadToEnd.Trim
            p.WaitForExit()
        End Using
        If sFile.Length = 0 Then Return Nothing
        Return New FontResolverInfo(sFile)
    End Function

    Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
        Return IO.File.ReadAllBytes(faceName)
    End Function
End Class
