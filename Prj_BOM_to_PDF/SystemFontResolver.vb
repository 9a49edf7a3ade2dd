Imports PdfSharp.Fonts

''' <summary>
''' Finds the font files for the watermark where the platform's own resolver knows no fonts: asks
''' fontconfig (fc-match) for the installed face closest to the family and style. On Windows it
''' answers nothing, so the platform resolver is used.
''' </summary>
Public Class SystemFontResolver
    Implements IFontResolver

    Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return Nothing
        Dim pattern As String = familyName & If(bold, ":bold", "") & If(italic, ":italic", "")
        Dim start As New ProcessStartInfo("fc-match", "-f ""%{file}"" """ & pattern & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using match As Process = Process.Start(start)
            Dim file As String = match.StandardOutput.ReadToEnd().Trim()
            match.WaitForExit()
            Return If(IO.File.Exists(file), New FontResolverInfo(file), Nothing)
        End Using
    End Function

    Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
        Return IO.File.ReadAllBytes(faceName)
    End Function
End Class
