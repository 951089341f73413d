' Stand-in for the GARMEREX Handicap Program (a host program of the maker, not rebuilt): the
' members of its store.
Imports GARMEREX.CALSAVIA.Infrastructure

Namespace GARMEREX.CALSAVIA.BusinessLayer

    Public Class CPlayer

        Private m_dr As DataRow

        Private Sub New(ByVal dr As DataRow)
            m_dr = dr
        End Sub

        ''' <summary>
        ''' The members of a club and of one of its services (0: any), active and/or inactive, of a
        ''' gender and of a hole count (Unknown: any), or the one with that ID (0: all).
        ''' </summary>
        Public Shared Function Listing(ByVal nClubID As Integer, ByVal nClubServiceID As Integer, ByVal bActive As Boolean, ByVal bInactive As Boolean, ByVal nGender As CALSAVIAGender, ByVal nHoles As CALSAVIAHoles, ByVal nPlayerID As Integer) As CListing
            Return CListing.FromTable("Player", _
                Function(dr) (nClubID = 0 OrElse Object.Equals(dr("ClubID"), nClubID)) _
                    AndAlso (nClubServiceID = 0 OrElse Object.Equals(dr("ClubServiceID"), nClubServiceID)) _
                    AndAlso If(CBool(dr("Active")), bActive, bInactive) _
                    AndAlso (nGender = CALSAVIAGender.Unknown OrElse (String.Compare(dr("Gender").ToString(), "M", True) = 0) = (nGender = CALSAVIAGender.Male)) _
                    AndAlso (nHoles = CALSAVIAHoles.Unknown OrElse Object.Equals(dr("Holes"), CInt(nHoles))) _
                    AndAlso (nPlayerID = 0 OrElse Object.Equals(dr("PlayerID"), nPlayerID)), _
                "LastName, FirstName, PlayerID")
        End Function

        ''' <summary>
        ''' Nothing when the store has no member with that ID.
        ''' </summary>
        Public Shared Function Load(ByVal nID As Integer) As CPlayer
            For Each dr As DataRow In CStore.Table("Player").Rows
                If Object.Equals(dr("PlayerID"), nID) Then Return New CPlayer(dr)
            Next
            Return Nothing
        End Function

        Public Shared Function LoadByGARMEREXNumber(ByVal nGARMEREXNumber As Integer) As CPlayer
            Return LoadBy("GARMEREXNumber", nGARMEREXNumber)
        End Function

        Public Shared Function LoadByLocalNumber(ByVal nLocalNumber As Integer) As CPlayer
            Return LoadBy("LocalNumber", nLocalNumber)
        End Function

        Private Shared Function LoadBy(ByVal szField As String, ByVal nValue As Integer) As CPlayer
            For Each dr As DataRow In CStore.Table("Player").Rows
                If Object.Equals(dr(szField), nValue) Then Return New CPlayer(dr)
            Next
            Return Nothing
        End Function

        Private Function Text(ByVal szField As String) As String
            If m_dr.IsNull(szField) Then Return Nothing
            Return m_dr(szField).ToString()
        End Function

        Private Function Number(ByVal szField As String) As Integer
            If m_dr.IsNull(szField) Then Return 0
            Return CInt(m_dr(szField))
        End Function

        Public ReadOnly Property RecordID() As Integer
            Get
                Return Number("PlayerID")
            End Get
        End Property

        Public ReadOnly Property GARMEREXNumber() As Integer
            Get
                Return Number("GARMEREXNumber")
            End Get
        End Property

        Public ReadOnly Property LocalNumber() As Integer
            Get
                Return Number("LocalNumber")
            End Get
        End Property

        Public ReadOnly Property Prefix() As String
            Get
                Return Text("Prefix")
            End Get
        End Property

        Public ReadOnly Property FirstName() As String
            Get
                Return Text("FirstName")
            End Get
        End Property

        Public ReadOnly Property MiddleName() As String
            Get
                Return Text("MiddleName")
            End Get
        End Property

        Public ReadOnly Property LastName() As String
            Get
                Return Text("LastName")
            End Get
        End Property

        Public ReadOnly Property Suffix() As String
            Get
                Return Text("Suffix")
            End Get
        End Property

        Public ReadOnly Property Address1() As String
            Get
                Return Text("Address1")
            End Get
        End Property

        Public ReadOnly Property Address2() As String
            Get
                Return Text("Address2")
            End Get
        End Property

        Public ReadOnly Property City() As String
            Get
                Return Text("City")
            End Get
        End Property

        Public ReadOnly Property State() As String
            Get
                Return Text("State")
            End Get
        End Property

        Public ReadOnly Property Zip() As String
            Get
                Return Text("Zip")
            End Get
        End Property

        Public ReadOnly Property Email() As String
            Get
                Return Text("Email")
            End Get
        End Property

        ''' <summary>
        ''' Date.MinValue when the store has none.
        ''' </summary>
        Public ReadOnly Property Birthdate() As Date
            Get
                If m_dr.IsNull("Birthdate") Then Return Date.MinValue
                Return CDate(m_dr("Birthdate"))
            End Get
        End Property

        Public ReadOnly Property Gender() As CALSAVIAGender
            Get
                If String.Compare(Text("Gender"), "M", True) = 0 Then Return CALSAVIAGender.Male
                Return CALSAVIAGender.Female
            End Get
        End Property

        Public ReadOnly Property Holes() As Integer
            Get
                Return Number("Holes")
            End Get
        End Property

        Public ReadOnly Property IGNID() As Integer
            Get
                Return Number("IGNID")
            End Get
        End Property

        Public ReadOnly Property IGNNumber() As String
            Get
                Return Text("IGNNumber")
            End Get
        End Property

        ''' <summary>
        ''' Fields 0 to 3 (OptionalField1 to OptionalField4 in the store).
        ''' </summary>
        Public ReadOnly Property OptionalField(ByVal nField As Integer) As String
            Get
                Return Text("OptionalField" & (nField + 1))
            End Get
        End Property

    End Class

End Namespace
