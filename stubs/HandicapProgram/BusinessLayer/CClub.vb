' Stand-in for the GARMEREX Handicap Program (a host program of the maker, not rebuilt): the clubs
' and the golf associations (IGN) of its store.
Imports GARMEREX.CALSAVIA.Infrastructure

Namespace GARMEREX.CALSAVIA.BusinessLayer

    Public Class CClub

        Private Sub New()
        End Sub

        Public Shared Function Listing() As CListing
            Return CListing.FromTable("Club", Function(dr) True, "ClubID")
        End Function

    End Class

    Public Class CIGN

        Private m_dr As DataRow

        Private Sub New(ByVal dr As DataRow)
            m_dr = dr
        End Sub

        ''' <summary>
        ''' Nothing when the store has no such association.
        ''' </summary>
        Public Shared Function Load(ByVal nIGNID As Integer) As CIGN
            For Each dr As DataRow In CStore.Table("IGN").Rows
                If Object.Equals(dr("IGNID"), nIGNID) Then Return New CIGN(dr)
            Next
            Return Nothing
        End Function

        Public ReadOnly Property Number() As Integer
            Get
                Return If(m_dr.IsNull("Number"), 0, CInt(m_dr("Number")))
            End Get
        End Property

    End Class

End Namespace
