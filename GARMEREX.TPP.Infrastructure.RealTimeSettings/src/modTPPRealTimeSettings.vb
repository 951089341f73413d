' Shared constants, and conversions between Color values and six-digit hex text without a leading
' '#'.
Option Strict On
Option Explicit On

Imports GARMEREX.TPP.DataAccessObject

Module modTPPRealTimeSettings

    Public Const gc_szNone As String = "<None>"
    Public Const gc_nNone As Integer = -1

    Public Function HexToHTMLColor(ByVal szColor As String) As System.Drawing.Color

        ' Prepends '#' so that FromHtml can parse the text; "FF8000" gives R 255, G 128, B 0.
        HexToHTMLColor = System.Drawing.ColorTranslator.FromHtml(String.Format("#{0}", szColor))

    End Function


    Public Function HTMLColorToHex(ByVal c As System.Drawing.Color) As String

        Dim result As String

        ' Padding with "00" and then keeping the last two characters adds a leading zero to single
        ' digits: R 10 gives "a", then "00a", then "0a". The output is lowercase.
        result = String.Format("00{0}", Convert.ToString(c.R, 16))
        result = result.Substring(result.Length - 2, 2)
        HTMLColorToHex = result

        result = String.Format("00{0}", Convert.ToString(c.G, 16))
        result = result.Substring(result.Length - 2, 2)
        HTMLColorToHex &= result

        result = String.Format("00{0}", Convert.ToString(c.B, 16))
        result = result.Substring(result.Length - 2, 2)
        HTMLColorToHex &= result

    End Function

End Module
