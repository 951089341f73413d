' Team row of a scorecard, filled from tournament data by SetTeam. SetTeam finds the team's round
' record and picks the display name from the chosen naming option. It then passes that name, the
' course handicap, the handicap index, the tee and the tournament settings, together with the
' caller's display options, to the inherited Setup. TeamNumber shows the zero-based Instance as a
' one-based number.
Imports System
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
Imports System.ComponentModel
''' <summary>
''' A Team Row (also used for Individuals but can have up to 4 people in the "Team")
''' </summary>
<Serializable()> Friend Class ScorecardTeam
    Inherits ScorecardParticipant

    <ScorecardSave(False), CategoryAttribute("(Data Setup)")> _
    Public Property TeamNumber() As Integer
        Get
            ' For example, Instance 0 reads as TeamNumber 1, and setting TeamNumber to 4 stores
            ' Instance 3.
            Return (Instance + 1)
        End Get
        Set(ByVal Value As Integer)
            Instance = Value - 1
        End Set
    End Property

    <ScorecardSave(False), IntelligentName("Scorecard Row"), CategoryAttribute("(Description)")> _
    Public Overrides ReadOnly Property RowType() As String
        Get
            Return "Team"
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' objTeamRounds must hold a round for objTeam.TeamID, because the result of Find is read
    ''' without a check when CourseHandicap and HandicapIndex are taken.
    ''' </summary>
    Friend Sub SetTeam(ByVal nTournamentRoundId As Integer, _
                       ByVal nName As TeamNameOptions, _
                       ByVal objTeam As CTeam, _
                       ByVal objTeamRounds As CTeamRounds, _
                       ByVal objCourseTee As CCourseTee, _
                       ByVal bUseFoursome As Boolean, _
                       ByVal nDot As ScoreCardDotOptions, _
                       ByVal nLowHCP As Integer, _
                       ByVal nHandicapOption As ScoreCardHandicapDisplayOptions, _
                       ByVal bShadeStartingHole As Boolean, _
                       ByVal objStartingHoleColor As Color, _
                       ByVal nFirstHole As Integer, _
                       ByVal nSide As TPPSide)

        ' The lookup is by team ID only; nTournamentRoundId is not used here to narrow it.
        Dim objTeamRound As CTeamRound = objTeamRounds.Find(objTeam.TeamID, TPPTeamRoundFind.TeamID)

        ' Use the team name and course handicap here
        Dim szHDCPName As String
        ' UseCard keeps the caption text the card already has. The two surname options join the
        ' members' names with " / ". Any option not listed leaves szHDCPName as Nothing.
        Select Case nName
            Case TeamNameOptions.TeamName
                szHDCPName = objTeam.Name
            Case TeamNameOptions.LastName
                szHDCPName = objTeam.TeamDisplay(CTeam.DisplayOptions.LastNameOnly, " / ")
            Case TeamNameOptions.LastNameFirstInitial
                szHDCPName = objTeam.TeamDisplay(CTeam.DisplayOptions.LastNameFirstInitial, " / ")
            Case TeamNameOptions.UseCard
                szHDCPName = Caption.Text
        End Select

        ' Use18 and ChicagoQuota come from the tournament reached through the team's group. The
        ' last argument is the Decimal 999 converted to the Integer 999.
        Setup(bShadeStartingHole, _
              objStartingHoleColor, _
              nFirstHole, _
              szHDCPName, _
              Nothing, _
              objTeamRound.CourseHandicap, _
              nDot, _
              nLowHCP, _
              nSide, _
              objCourseTee, _
              objTeam.TeamGroup().Tournament().Use18, _
              objTeam.TeamGroup().Tournament().ChicagoQuota, _
              objTeamRound.HandicapIndex, _
              nHandicapOption, _
              System.Convert.ToInt32(999D))

    End Sub

End Class
