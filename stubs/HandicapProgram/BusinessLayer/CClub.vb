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

Namespace GARMEREX.CALSAVIA.BusinessLayer

    ''' <summary>
    ''' A club's handicap services (its groups of members, each with its own number).
    ''' </summary>
    Public Class CClubService

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The services of a club (0: all clubs) for a gender (Unknown: any; a service without a
        ''' gender serves both), with their club's name and numbers, by club and number.
        ''' </summary>
        Public Shared Function Listing(ByVal nClubID As Integer, ByVal nGender As CALSAVIAGender) As CListing
            Dim dtService As DataTable = CStore.Table("ClubService")
            Dim dt As DataTable = dtService.Clone()
            dt.Columns.Add("ClubName", GetType(String))
            dt.Columns.Add("ClubNumber", GetType(Integer))
            dt.Columns.Add("AssociationNumber", GetType(Integer))
            For Each drService As DataRow In dtService.Select("", "ClubID, ServiceNumber")
                If nClubID <> 0 AndAlso Not Object.Equals(drService("ClubID"), nClubID) Then Continue For
                If nGender <> CALSAVIAGender.Unknown AndAlso Not drService.IsNull("Gender") AndAlso (String.Compare(drService("Gender").ToString(), "M", True) = 0) <> (nGender = CALSAVIAGender.Male) Then Continue For
                Dim drNew As DataRow = dt.NewRow()
                For Each dc As DataColumn In dtService.Columns
                    drNew(dc.ColumnName) = drService(dc)
                Next
                For Each drClub As DataRow In CStore.Table("Club").Rows
                    If Object.Equals(drClub("ClubID"), drService("ClubID")) Then
                        drNew("ClubName") = drClub("Name")
                        drNew("ClubNumber") = drClub("ClubNumber")
                        drNew("AssociationNumber") = drClub("AssociationNumber")
                    End If
                Next
                dt.Rows.Add(drNew)
            Next
            Return New CListing(dt)
        End Function

    End Class

End Namespace
