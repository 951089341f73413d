' Holds the round-robin scoring defaults for one tournament: points for a winner, a loser and a
' halved match, and whether scoring runs automatically. The constructor reads any stored values
' from the tournament's preferences under one form name. Update writes all four values back under
' the same form and control names. The properties only change fields in memory, so changes are
' stored only once Update is called.
Imports GARMEREX.TPP.Infrastructure

Public Class CScoringDefaults
    ''' <summary>
    ''' These initializers are the fallback when no stored preference matches; with nothing saved, a
    ''' halved match scores 0.5.
    ''' </summary>
    Private m_decWinner As Decimal = 1
    Private m_decLoser As Decimal = 0
    Private m_decHalved As Decimal = 0.5D
    Private m_bScoreAutomatically As Boolean = True
    Private m_nTournamentID As Integer

    Private Const mc_szScoreDefaultWinner As String = "Winner"
    Private Const mc_szScoreDefaultLoser As String = "Loser"
    Private Const mc_szScoreDefaultHalved As String = "Halved"
    Private Const mc_szScoreDefaultAutomatic As String = "ScoreAutomatic"
    ''' <summary>
    ''' LoadValues and Update must use the same names, because a value is found again only by its
    ''' form and control name.
    ''' </summary>
    Private Const mc_szScoreDefaultForm As String = "RoundRobinScoringDefaults"

    Sub New(ByVal nTournamentID As Integer)
        m_nTournamentID = nTournamentID

        LoadValues()
    End Sub

    Private Sub LoadValues()
        Dim tpPreferences As TPPPreference
        Dim colPreferences As TPPPreferences
        Dim szControlName As String

        colPreferences = New TPPPreferences(m_nTournamentID, 0, mc_szScoreDefaultForm, Nothing, Nothing, False)

        For Each tpPreferences In colPreferences
            szControlName = tpPreferences.ControlName

            ' Control names other than the four constants are ignored, and a name that is missing
            ' leaves its field at the default.
            Select Case szControlName
                Case mc_szScoreDefaultWinner
                    m_decWinner = tpPreferences.ValueDecimal

                Case mc_szScoreDefaultLoser
                    m_decLoser = tpPreferences.ValueDecimal

                Case mc_szScoreDefaultHalved
                    m_decHalved = tpPreferences.ValueDecimal

                Case mc_szScoreDefaultAutomatic
                    ' Any nonzero stored integer counts as True, while Update stores 1 or 0.
                    m_bScoreAutomatically = tpPreferences.ValueInteger <> 0
            End Select
        Next
    End Sub

    Public Sub Update()
        Dim colPreferences As TPPPreferences
        Dim nValue As Integer

        colPreferences = New TPPPreferences(m_nTournamentID, 0, mc_szScoreDefaultForm, Nothing, Nothing, False)

        ' The loaded entries are emptied first, then all four current values are added before the
        ' collection is updated.
        colPreferences.Clear()

        colPreferences.Add(m_nTournamentID, 0, mc_szScoreDefaultForm, mc_szScoreDefaultWinner, _
            Nothing, Nothing, Nothing, 0, m_decWinner)
        colPreferences.Add(m_nTournamentID, 0, mc_szScoreDefaultForm, mc_szScoreDefaultLoser, _
            Nothing, Nothing, Nothing, 0, m_decLoser)
        colPreferences.Add(m_nTournamentID, 0, mc_szScoreDefaultForm, mc_szScoreDefaultHalved, _
            Nothing, Nothing, Nothing, 0, m_decHalved)

        nValue = 0
        If (m_bScoreAutomatically) Then
            nValue = 1
        End If
        ' The flag goes in the integer slot with 0D in the decimal slot, the reverse of the three
        ' scores above.
        colPreferences.Add(m_nTournamentID, 0, mc_szScoreDefaultForm, mc_szScoreDefaultAutomatic, _
            Nothing, Nothing, Nothing, nValue, 0D)

        colPreferences.Update()
    End Sub

#Region "Properties"

    Public Property ScoreAutomatic() As Boolean
        Get
            Return m_bScoreAutomatically
        End Get
        Set(ByVal Value As Boolean)
            m_bScoreAutomatically = Value
        End Set
    End Property

    Public Property Winner() As Decimal
        Get
            Return m_decWinner
        End Get
        Set(ByVal Value As Decimal)
            m_decWinner = Value
        End Set
    End Property

    Public Property Loser() As Decimal
        Get
            Return m_decLoser
        End Get
        Set(ByVal Value As Decimal)
            m_decLoser = Value
        End Set
    End Property

    Public Property Halved() As Decimal
        Get
            Return m_decHalved
        End Get
        Set(ByVal Value As Decimal)
            m_decHalved = Value
        End Set
    End Property

#End Region

End Class
