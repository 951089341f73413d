''' <summary>
''' Shared helpers for the plugin's forms: they list the distinct rounds that have pairings and load
''' them into a round combo box, run a nestable wait cursor, pick an unused team group name, and
''' store the last used team group ID as a per-tournament preference. The only mutable state is the
''' wait-cursor counter, which every caller shares, so each SetWaitCursor(True) must be matched by a
''' SetWaitCursor(False).
''' </summary>
Friend Class CGeneralFunctions

    ''' <summary>
    ''' Nesting depth of SetWaitCursor(True) calls that no SetWaitCursor(False) has matched yet.
    ''' </summary>
    Private Shared m_nWaitCursor As Integer

    ''' <summary>
    ''' Returns each round once, in the order it first appears among the tournament's pairings, with
    ''' duplicates judged by ArrayList.Contains. A tournament with no pairings gives an empty list.
    ''' </summary>
    Public Shared Function GetPairedRounds(ByVal objTournament As TPP.BusinessLayer.CTournament) As ArrayList
        Dim objPairings As TPP.BusinessLayer.CPairings = objTournament.Pairings
        Dim objRounds As New ArrayList
        For Each objPairing As TPP.BusinessLayer.CPairing In objPairings
            If Not objRounds.Contains(objPairing.TournamentRound) Then
                objRounds.Add(objPairing.TournamentRound)
            End If
        Next
        Return objRounds
    End Function

    Public Shared Function PopulatePairedRounds(ByVal objTournament As TPP.BusinessLayer.CTournament, ByVal cboRound As TPP.UI.ctlComboboxRound) As Object
        Dim objRounds As ArrayList = GetPairedRounds(objTournament)
        cboRound.PopulateRounds(objTournament, objRounds, True, True, True, True, TPP.UI.TPPScoringExists.AllRounds, Nothing, False, True)
    End Function

    ''' <summary>
    ''' The count lets nested operations keep the wait cursor: On, On, Off still shows it, and only
    ''' the second Off restores the default. Extra Off calls are clamped at zero instead of going
    ''' negative.
    ''' </summary>
    Public Shared Sub SetWaitCursor(ByVal bOn As Boolean)
        If bOn Then
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            m_nWaitCursor += 1
        Else
            m_nWaitCursor -= 1
            If m_nWaitCursor <= 0 Then
                m_nWaitCursor = 0
                Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
        End If
    End Sub

    Private Const mc_szTeamGroupDefaultName As String = "Teams"

    ''' <summary>
    ''' Tries the default name first, then appends 2, 3 and so on until Find returns Nothing. With
    ''' Teams and Teams2 taken, the loop ends on Teams3.
    ''' </summary>
    Public Shared Function TeamGroupUniqueName(ByVal m_objTeamGroups As TPP.BusinessLayer.CTeamGroups) As String
        Dim sz As String, nIndex As Integer

        sz = mc_szTeamGroupDefaultName
        nIndex = 2
        While m_objTeamGroups.Find(sz) IsNot Nothing
            sz = mc_szTeamGroupDefaultName
            sz &= nIndex
            nIndex += 1
        End While
        Return sz
    End Function

    Private Const mc_szTemporaryTeamName As String = "<<TempTeam_{0}_{1}>>"

    Private Const mc_szTeamGroupDefault As String = "TeamGroup"
    Private Const mc_szTeamGroupID As String = "TeamGroupID"

    Public Const gc_szTeamNamePrefix As String = "Team "
    Public Const gc_nNew As Integer = -1
    Public Const gc_szNew As String = "<New>"
    Public Const gc_nNone As Integer = -1
    Public Const gc_szNone As String = "<None>"

    ''' <summary>
    ''' Last used team group ID, stored as a global preference keyed by tournament ID. A read
    ''' returns gc_nNew when nothing is stored. A write adds the entry on first use, updates it
    ''' otherwise, and then persists it with Update.
    ''' </summary>
    Public Shared Property TeamGroupIDLastUsed(ByVal objTournament As TPP.BusinessLayer.CTournament) As Integer
        Get
            Dim objComps As New Infrastructure.TPPPreferences(objTournament.TournamentID, Infrastructure.UsageType.Global, mc_szTeamGroupDefault, mc_szTeamGroupID, Nothing, False)
            If objComps.Count < 1 Then
                TeamGroupIDLastUsed = gc_nNew
            Else
                TeamGroupIDLastUsed = objComps(0).ValueInteger
            End If
        End Get
        Set(ByVal Value As Integer)
            Dim objComps As New Infrastructure.TPPPreferences(objTournament.TournamentID, Infrastructure.UsageType.Global, mc_szTeamGroupDefault, mc_szTeamGroupID, Nothing, False)
            If objComps.Count = 0 Then
                objComps.Add(objTournament.TournamentID, Infrastructure.UsageType.Global, mc_szTeamGroupDefault, mc_szTeamGroupID, Nothing, Nothing, Nothing, Value, 0D)
            Else
                objComps(0).ValueInteger = Value
            End If
            objComps.Update()
        End Set
    End Property
End Class
