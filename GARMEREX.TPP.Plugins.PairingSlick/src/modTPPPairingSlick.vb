' Shared helpers for the report forms. They keep a nesting-aware wait cursor and turn a set of
' tournament rounds into one date-range string. They also build the player label printed on a
' pairing sheet: a chosen name format, an optional "(a)" amateur mark and an optional location or
' club detail joined to the name. PairingSlickNumber picks which number is shown beside each
' player.
Imports GARMEREX.TPP.BusinessLayer

Module modTPPPairingSlick

    Public Const gc_szMessage As String = "Building Report"

    ''' <summary>
    ''' Counts SetWaitCursor(True) calls that have not yet been matched by a False call. For
    ''' example, On, On, Off leaves 1 and the wait cursor stays; the next Off brings it to 0 and
    ''' restores the default. Extra Off calls are clamped at 0.
    ''' </summary>
    Private m_nWaitCount As Integer
    Public Sub SetWaitCursor(ByVal bOn As Boolean)
        If bOn Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            m_nWaitCount += 1
        Else
            m_nWaitCount -= 1
            If m_nWaitCount <= 0 Then
                m_nWaitCount = 0
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End If
        End If

    End Sub

    Public Function TournamentDateRange(ByVal objRounds As CTournamentRounds) As String
        ' Both bounds start from the first round, so the collection must hold at least one round.
        Dim objRoundBegin As CTournamentRound = objRounds(0)
        Dim objRoundEnd As CTournamentRound = objRounds(0)
        Dim objTournamentRound As CTournamentRound
        ' The earliest start and the latest finish may come from different rounds. For example,
        ' with begin days 3, 1, 2 and end days 4, 2, 5, the begin comes from the second round and
        ' the end from the third. Because the comparisons are strict, ties keep the earlier round.
        For Each objTournamentRound In objRounds
            If objRoundBegin.DatePlayedBegin > objTournamentRound.DatePlayedBegin Then
                objRoundBegin = objTournamentRound
            End If
            If objRoundEnd.DatePlayedEnd < objTournamentRound.DatePlayedEnd Then
                objRoundEnd = objTournamentRound
            End If
        Next
        Return TournamentDateRange(objRoundBegin, objRoundEnd)
    End Function

    Public Function TournamentDateRange(ByVal objRoundBegin As CTournamentRound, ByVal objRoundEnd As CTournamentRound) As String
        Dim dtDateBegin As Date = objRoundBegin.DatePlayedBegin
        Dim dtDateEnd As Date = objRoundEnd.DatePlayedEnd
        TournamentDateRange = GARMEREX.Infrastructure.Utilities.General.DateRangeDisplay(dtDateBegin, dtDateEnd)
    End Function

    Public Function PairingSlickName(ByVal objPlayer As CTournamentPlayer, _
        ByVal nName As TPPPairingSlickName, _
        ByVal bMarkAmateur As Boolean) As String

        ' Each option maps to a player property exactly as coded here. A value not listed leaves
        ' the result as Nothing.
        Select Case nName
            Case TPPPairingSlickName.FirstLast
                PairingSlickName = objPlayer.NameReverse
            Case TPPPairingSlickName.LastFirst
                PairingSlickName = objPlayer.NameFull
            Case TPPPairingSlickName.LastFirstInitial
                PairingSlickName = objPlayer.NameLastFirstInitial
            Case TPPPairingSlickName.LastOnly
                PairingSlickName = objPlayer.LastName
        End Select

        ' For example, an amateur "Smith" becomes "(a) Smith". A Nothing name becomes "(a) ".
        If bMarkAmateur AndAlso objPlayer.Pro = TPPPro.Amateur Then
            PairingSlickName = String.Format("(a) {0}", PairingSlickName)
        End If

        Return PairingSlickName
    End Function

    Public Function PairingSlickNameWithDetail(ByVal objPlayer As CTournamentPlayer, _
        ByVal nName As TPPPairingSlickName, _
        ByVal nDetail As TPPPairingSlickDetail, _
        ByVal bMarkAmateur As Boolean) As String

        Dim szDetail As String
        Dim szName As String = PairingSlickName(objPlayer, nName, bMarkAmateur)
        ' objPlayer.Player must be set. A missing Address is allowed, and every address-based case
        ' below then yields Nothing.
        Dim objAddress As CAddress = objPlayer.Player.Address

        Select Case nDetail
            Case TPPPairingSlickDetail.City
                szDetail = If(objAddress Is Nothing, Nothing, objAddress.City)
            Case TPPPairingSlickDetail.CityState
                szDetail = If(objAddress Is Nothing, Nothing, objAddress.CityState)
            Case TPPPairingSlickDetail.ClubName
                szDetail = objPlayer.ClubName
            Case TPPPairingSlickDetail.None
                szDetail = Nothing
            Case TPPPairingSlickDetail.State
                szDetail = If(objAddress Is Nothing, Nothing, objAddress.State)
            Case TPPPairingSlickDetail.StateAP
                szDetail = If(objAddress Is Nothing, Nothing, objAddress.StateAP)
            Case TPPPairingSlickDetail.CityStateAP
                szDetail = If(objAddress Is Nothing, Nothing, objAddress.CityStateAP)
        End Select

        ' An empty name returns the detail alone, which may be Nothing, and an empty detail
        ' returns the name alone. Otherwise both are joined, for example "Smith, Dallas".
        If szName Is Nothing OrElse szName.Length = 0 Then
            Return szDetail
        ElseIf szDetail Is Nothing OrElse szDetail.Length = 0 Then
            Return szName
        Else
            Return String.Format("{0}, {1}", szName, szDetail)
        End If

    End Function

    Public Function PairingSlickNumber(ByVal objPlayer As CPairingSlickPlayer, _
        ByVal nNumber As TPPPairingSlickNumber) As Integer
        ' SortSequence is read at indexes 1 to 4. An option not listed falls through, and the
        ' function returns 0, the Integer default.
        Select Case nNumber
            Case TPPPairingSlickNumber.EntryNumber
                Return objPlayer.Player.EntryNumber
            Case TPPPairingSlickNumber.PairingPosition
                Return objPlayer.PairingPosition
            Case TPPPairingSlickNumber.SortSequence1
                Return objPlayer.Player.SortSequence(1)
            Case TPPPairingSlickNumber.SortSequence2
                Return objPlayer.Player.SortSequence(2)
            Case TPPPairingSlickNumber.SortSequence3
                Return objPlayer.Player.SortSequence(3)
            Case TPPPairingSlickNumber.SortSequence4
                Return objPlayer.Player.SortSequence(4)
        End Select
    End Function

End Module
