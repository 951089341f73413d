' Stand-in for the GARMEREX Handicap Program (a host program of the maker, not rebuilt): how it
' shows a handicap index.
Imports GARMEREX.CALSAVIA.Infrastructure

Namespace GARMEREX.CALSAVIA.BusinessLayer

    Public NotInheritable Class Constants

        Private Const HandicapIndexNull As Decimal = 999D

        Private Sub New()
        End Sub

        ''' <summary>
        ''' "12.4", "+1.2" for a plus index, "NH" for none, followed by the index type's letter (L
        ''' local, R reduced) and N for a nine-hole index; with bFormatOnly only those letters.
        ''' </summary>
        Public Shared Function HandicapIndexDisplay(ByVal decIndex As Decimal, ByVal nType As CALSAVIAHandicapType, ByVal nHoles As CALSAVIAHoles, ByVal nGender As CALSAVIAGender, ByVal bTrend As Boolean, ByVal bFormatOnly As Boolean) As String
            Dim szSuffix As String = ""
            If decIndex <> HandicapIndexNull Then
                Select Case nType
                    Case CALSAVIAHandicapType.Local : szSuffix = "L"
                    Case CALSAVIAHandicapType.Reduced : szSuffix = "R"
                End Select
                If nHoles = CALSAVIAHoles.Holes9 Then szSuffix &= "N"
            End If
            If bFormatOnly Then Return szSuffix
            If decIndex = HandicapIndexNull Then Return "NH"
            Dim szIndex As String = Math.Abs(decIndex).ToString("0.0")
            If decIndex < 0 Then szIndex = "+" & szIndex
            Return szIndex & szSuffix
        End Function

    End Class

End Namespace
