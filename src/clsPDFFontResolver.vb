Imports PdfSharp.Fonts

''' <summary>
''' Serves PDFsharp its fonts from TrueType files on disk, where PDFsharp cannot read them through
''' Windows' graphics calls (Mono). Every family the PDFs name is served by DejaVu Sans, in its
''' regular or bold face. Install sets it once, where the program starts.
''' </summary>
Public Class clsPDFFontResolver
    Implements IFontResolver

    Private Const mstrFontPath As String = "/usr/share/fonts/truetype/dejavu/"

    Public Shared Sub Install()
        If GlobalFontSettings.FontResolver Is Nothing AndAlso System.IO.File.Exists(mstrFontPath & "DejaVuSans.ttf") Then
            GlobalFontSettings.FontResolver = New clsPDFFontResolver
        End If
    End Sub

    Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Return New FontResolverInfo(If(isBold, "DejaVuSans-Bold", "DejaVuSans"))
    End Function

    Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
        Return System.IO.File.ReadAllBytes(mstrFontPath & faceName & ".ttf")
    End Function

End Class
