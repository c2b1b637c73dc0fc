' Converts text to a string of two hex digits per character, and parses such a string back into
' characters.
Namespace Printer

    Public Class HexTool
        Public Shared Function AsciiToHex(ByVal value As String) As String
            Dim sb As New System.Text.StringBuilder()
            Dim s As String
            For Each s In value
                ' Hex adds no leading zero, so "0" is prefixed and the last two digits are kept:
                ' code 10 gives "A" and then "0A", while code 65 gives "41".
                sb.Append(Right(String.Format("0{0}", Hex(AscW(s)).ToString()), 2))
            Next
            Return sb.ToString()
        End Function

        Public Shared Function HexToAscii(ByVal value As String) As String
            Dim sb As New System.Text.StringBuilder()
            Dim sHex As String = String.Empty
            For i As Integer = 0 To value.Length - 1 Step 2
                sHex = value.Substring(i, 2)
                sb.Append(Chr(Integer.Parse(sHex, Globalization.NumberStyles.HexNumber)))
            Next

            Return sb.ToString()
        End Function
    End Class

End Namespace
