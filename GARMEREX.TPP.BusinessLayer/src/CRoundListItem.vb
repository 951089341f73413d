' Holds one tournament round's scoring settings (scoring method, number of balls that count, and
' whether the pro handicap is always used) together with a reference to the round itself. The
' round is tracked by ID in m_nTRID and cached in m_objTR. The LoadValues overloads keep the ID
' and the cache in step. Round resolves the ID through the owning tournament only when the cache
' is empty, so a tournament must be supplied through the constructor or SetTournament before that
' lookup is needed.
Option Strict On
Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports GARMEREX.TPP.Infrastructure

Public Class CRoundListItem
#Region " Private member variables "

  Private m_nTRID As Integer
  ''' <summary>
  ''' Cached round; Nothing means Round must look it up again from m_nTRID.
  ''' </summary>
  Private m_objTR As CTournamentRound
  Private m_nScoringMethod As TPPScoringMethod
  Private m_nBallsToInclude As Integer
  Private m_bAlwaysUsePro As Boolean
  Private m_objTournament As CTournament
  ''' <summary>
  ''' Supplies the tournament after the parameterless constructor, which leaves it unset.
  ''' </summary>
  Friend Sub SetTournament(ByVal objTournament As CTournament)
    m_objTournament = objTournament
  End Sub
#End Region
  Public Function Round() As CTournamentRound
    ' The lookup runs once, and later calls return the cached object until a LoadValues call with
    ' a different ID clears it.
    If m_objTR Is Nothing Then
      m_objTR = m_objTournament.Rounds().Find(m_nTRID, TPPTournamentRoundFind.ID)
    End If
    Return m_objTR
  End Function
#Region " Public Properties "

  Friend Property TournamentRoundID() As Integer
    Get
      Return m_nTRID
    End Get
    Set(ByVal Value As Integer)
      m_nTRID = Value
    End Set
  End Property

  Public Property BallsToInclude() As Integer
    Get
      Return m_nBallsToInclude
    End Get
    Set(ByVal Value As Integer)
      m_nBallsToInclude = Value
    End Set
  End Property

  Public Property ScoringMethod() As TPPScoringMethod
    Get
      Return m_nScoringMethod
    End Get
    Set(ByVal Value As TPPScoringMethod)
      m_nScoringMethod = Value
    End Set
  End Property

  ''' <summary>
  ''' If true then use PRO Handicap
  ''' </summary>
  Public Property AlwaysUsePro() As Boolean
    Get
      Return m_bAlwaysUsePro
    End Get
    Set(ByVal Value As Boolean)
      m_bAlwaysUsePro = Value
    End Set
  End Property
#End Region

  Friend Sub New(ByVal objTournament As CTournament)
    MyBase.new()
    m_objTournament = objTournament
  End Sub

  Public Sub Dispose()
    Try
      m_objTR = Nothing
      m_objTournament = Nothing

    Catch ex As Exception
      'noop
    End Try

  End Sub

  Friend Sub New()
  End Sub

#Region " LoadValues "

  Protected Friend Sub LoadValues(ByVal TournamentRoundID As Integer)
    ' The cache is dropped only when the ID changes, so reloading the same ID keeps the resolved
    ' round.
    If m_nTRID <> TournamentRoundID Then
      m_nTRID = TournamentRoundID
      m_objTR = Nothing
    End If
  End Sub

  Protected Friend Sub LoadValues(ByVal TournamentRound As CTournamentRound)
    ' When a round with the same ID is already cached, the existing object is kept and the passed
    ' one is ignored; only an empty cache or a different ID replaces it.
    If m_objTR Is Nothing Then
      m_nTRID = TournamentRound.ID
      m_objTR = TournamentRound
    ElseIf m_nTRID <> TournamentRound.ID Then
      m_objTR = TournamentRound
      m_nTRID = TournamentRound.ID
    End If
  End Sub

  Protected Friend Sub LoadValues(ByVal TournamentRoundID As Integer, ByVal ScoringMethod As TPPScoringMethod, ByVal BallsToInclude As Integer, ByVal AlwaysUsePro As Boolean)
    If m_nTRID <> TournamentRoundID Then
      m_nTRID = TournamentRoundID
      m_objTR = Nothing
    End If
    ' The settings are always overwritten, while the round follows the same change-only rule as
    ' the single-argument overload.
    m_nScoringMethod = ScoringMethod
    m_nBallsToInclude = BallsToInclude
    m_bAlwaysUsePro = AlwaysUsePro
  End Sub

  Protected Friend Sub LoadValues(ByVal TournamentRound As CTournamentRound, ByVal ScoringMethod As TPPScoringMethod, ByVal BallsToInclude As Integer, ByVal AlwaysUsePro As Boolean)
    If m_objTR Is Nothing Then
      m_nTRID = TournamentRound.ID
      m_objTR = TournamentRound
    ElseIf m_nTRID <> TournamentRound.ID Then
      m_objTR = TournamentRound
      m_nTRID = TournamentRound.ID
    End If
    m_nScoringMethod = ScoringMethod
    m_nBallsToInclude = BallsToInclude
    m_bAlwaysUsePro = AlwaysUsePro
  End Sub
#End Region

End Class
