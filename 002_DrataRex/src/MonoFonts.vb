Imports PdfSharp.Fonts

''' <summary>
''' Fonts for PDFsharp under Mono (named in the README). PDFsharp reads a font's bytes through the
''' Windows GDI (gdi32 GetDC), which Mono lacks; here each face is resolved through fontconfig
''' (fc-match), which gives the nearest installed font for a family that is not installed.
''' </summary>
Public Class MonoFonts
    Implements IFontResolver

    ''' <summary>
    ''' Sets the resolver off Windows; mPrint calls it before its first font.
    ''' </summary>
    Public Shared Function Register() As Boolean
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return False
        GlobalFontSettings.FontResolver = New MonoFonts
        Return True
    End Function

    Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Dim p As New ProcessStartInfo("fc-match", "-f ""%{file}"" """ & familyName & ":weight=" & If(isBold, "bold", "regular") & ":slant=" & If(isItalic, "italic", "roman") & """")
        p.UseShellExecute = False
        p.RedirectStandardOutput = True
        Using fc As Process = Process.Start(p)
            Return New FontResolverInfo(fc.StandardOutput.ReadToEnd())
        End Using
    End Function

    Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
        Return IO.File.ReadAllBytes(faceName)
    End Function

End Class
