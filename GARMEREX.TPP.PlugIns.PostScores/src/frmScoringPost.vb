Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.TPP.Infrastructure.TPPGlobalString
Imports ini = GARMEREX.Infrastructure.Ini
Imports GARMEREX.TPP.Infrastructure.TPPGlobalPreferences
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.Infrastructure.Utilities.Forms
Imports GARMEREX.TPP.Infrastructure.CALSAVIAInterface

Imports System.Text

''' <summary>
''' Form that posts the adjusted (ESC) scores of the selected tournament rounds either through the
''' handicap-program interface or by HTTP to the enterprise server, depending on the mode passed to
''' the constructor, and then shows a dialog listing every player-round that could not be posted.
''' </summary>
Public Class frmScoringPost
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region "Types"

    ''' <summary>
    ''' Outcome of one HTTP post, read from the server's response text by PostHTTPToES; Score18Into9
    ''' is the case that makes PostScores retry the round as separate front and back nine scores.
    ''' </summary>
    Private Enum PostToESError
        OK
        Score18Into9
        NoGARMEREXNumber
        WebError
    End Enum

    ''' <summary>
    ''' Choices shown in cboType; the Description text is what the user sees, while the member name
    ''' is what GetScorePostingType parses back.
    ''' </summary>
    Private Enum PostingScoreType
        <ComponentModel.Description("Post as Tournament")> Tournament
        <ComponentModel.Description("Post as Non-Tournament")> Regular
    End Enum
    ''' <summary>
    ''' One player-round that was not posted, with the score, rating, slope, course and date in
    ''' effect at the time, passed in a list to the errors dialog.
    ''' </summary>
    Public Class PostError
        ''' <summary>
        ''' The Description strings are the text shown for each failure, and PostErrorSort orders
        ''' entries alphabetically by that text, not by numeric enum value.
        ''' </summary>
        Public Enum ErrorTypes
            OK
            <ComponentModel.Description("Score Rejected by Server")> Webservice
            <ComponentModel.Description("GARMEREX Number Missing")> GARMEREXNumber
            <ComponentModel.Description("CR/Slope Missing")> Rating
            <ComponentModel.Description("Score Missing")> NoScore
            <ComponentModel.Description("Already Posted")> AlreadyPosted
        End Enum
        Public ScoreX As Boolean
        Public Score As Integer
        Public Slope As Integer
        Public Round As CTournamentRound
        Public CourseName As String
        Public Player As CTournamentPlayer
        Public DatePlayed As Date
        Public Rating As Decimal
        Public ErrorType As ErrorTypes
        Public Sub New(ByVal nErrorType As ErrorTypes, ByVal objTPlayer As CTournamentPlayer, ByVal objRound As CTournamentRound, ByVal nScore As Integer, ByVal bScoreX As Boolean, ByVal dtPlayed As Date, ByVal decRating As Decimal, ByVal nSlope As Integer, ByVal nRoundLength As Integer, ByVal szCourseName As String)
            Me.Score = nScore
            Me.ScoreX = bScoreX
            Me.Slope = nSlope
            Me.Player = objTPlayer
            Me.Round = objRound
            Me.CourseName = szCourseName
            Me.DatePlayed = dtPlayed
            Me.Rating = decRating
            Me.ErrorType = nErrorType
        End Sub
    End Class
    ''' <summary>
    ''' Orders PostError entries by error description, then by round number, then by the player's
    ''' full name, so errors of one kind appear together, e.g. "Already Posted" before "CR/Slope
    ''' Missing".
    ''' </summary>
    Public Class PostErrorSort
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim objX As PostError = x
            Dim objY As PostError = y
            Dim nResult As Integer
            nResult = [String].Compare(EnumeratedTypeGetDescription(objX.ErrorType), EnumeratedTypeGetDescription(objY.ErrorType))
            If nResult = 0 Then nResult = objX.Round.Round.CompareTo(objY.Round.Round)
            If nResult = 0 Then nResult = String.Compare(objX.Player.NameFull, objY.Player.NameFull)
            Return nResult
        End Function
    End Class

    ''' <summary>
    ''' Selects the posting path; the Description of the chosen member becomes the form's title in
    ''' SetupForm.
    ''' </summary>
    Public Enum PostingMode
        <ComponentModel.Description("Post Scores to GARMEREX Handicap Program")> CALSAVIA
        <ComponentModel.Description("Post Scores to GARMEREX Enterprise Server")> ES
    End Enum

#End Region

#Region "Member Variables"
    ''' <summary>
    ''' The tournament's rounds, used to turn the round IDs selected in rssRound back into round
    ''' objects.
    ''' </summary>
    Private m_objRounds As CTournamentRounds
    Private m_objPref As TPPPreferences
    ''' <summary>
    ''' Handicap-program interface; created only in CALSAVIA mode, so it stays Nothing in ES mode
    ''' and is disposed when the form closes.
    ''' </summary>
    Private m_objEO As CTPPGHPInterface
    ''' <summary>
    ''' False only when the CALSAVIA interface failed to load; ES mode always sets it to True.
    ''' </summary>
    Private m_bLoadedOK As Boolean

    ''' <summary>
    ''' Plug-in host object that supplies the tournament, the club numbers, the progress bar and
    ''' preference storage.
    ''' </summary>
    Private m_objTPP As TPPPostScoresCALSAVIA
    Private m_nMode As PostingMode
#End Region

#Region "Constants"
    Private Const mc_szProgress As String = "Posting Scores..."

    ''' <summary>
    ''' PostHTTPToES looks for this text anywhere in the server response to count a post as
    ''' successful.
    ''' </summary>
    Private Const mc_szPostedOK As String = "SCORE ADDED"
    ''' <summary>
    ''' Response text meaning an 18-hole score was refused, which triggers the split front/back
    ''' retry.
    ''' </summary>
    Private Const mc_szPosted18Score9Member As String = "ERROR - 18HOLE SCORE/9HOLE"
    ''' <summary>
    ''' The constants from here down are the query-string parameter names sent to the server, one
    ''' per value in PostHTTPToES.
    ''' </summary>
    Private Const mc_szQueryGARMEREX As String = "playno"
    Private Const mc_szQueryClub As String = "clubno"
    Private Const mc_szQueryDate As String = "datein"
    Private Const mc_szQueryType As String = "typein"
    Private Const mc_szQueryHole As String = "holin"
    Private Const mc_szQueryRating As String = "ratein"
    Private Const mc_szQuerySlope As String = "slpin"
    Private Const mc_szQueryScore As String = "scrin"
    Private Const mc_szQueryPostClub As String = "PostClub"
    Private Const mc_szQueryPostAssoc As String = "PostAssoc"
    Private Const mc_szQueryPostPassword As String = "Password"
    Private Const mc_szQueryCourseName As String = "Course"
#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Setup runs after InitializeComponent because it fills controls (round list, type combo) that
    ''' must already exist.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPPostScoresCALSAVIA, ByVal nPostingMode As PostingMode)
        MyBase.new()
        InitializeComponent()
        SetupForm(objTPP, nPostingMode)
    End Sub

    ''' <summary>
    ''' Callers should check this before showing the form; when False the round list and type combo
    ''' were never filled.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        Return m_bLoadedOK
    End Function

#End Region
#Region " Private Functions"

    ''' <summary>
    ''' With nothing selected the default is a tournament posting; otherwise the combo's Value is
    ''' parsed as a PostingScoreType member name, so it must match one exactly.
    ''' </summary>
    Private Function GetScorePostingType() As PostingScoreType
        If Me.cboType.SelectedIndex < 0 Then Return PostingScoreType.Tournament
        Return [Enum].Parse(GetType(PostingScoreType), cboType.Value)
    End Function

    ''' <summary>
    ''' Stores the host and mode, then in CALSAVIA mode creates the interface and takes its load
    ''' result; the round list, type combo, saved preferences and OK button are set up only when
    ''' loading succeeded.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As TPPPostScoresCALSAVIA, ByVal nPostingMode As PostingMode)
        m_objTPP = objTPP
        m_nMode = nPostingMode
        SetWaitCursor(True)
        Me.Text = EnumeratedTypeGetDescription(m_nMode)
        If (nPostingMode = PostingMode.CALSAVIA) Then
            m_objEO = New GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface(True, True, True)
            m_bLoadedOK = m_objEO.LoadedOK
        Else
            m_bLoadedOK = True
        End If

        If m_bLoadedOK Then
            m_objRounds = m_objTPP.Tournament.Rounds
            rssRound.RoundList(m_objTPP.Tournament, m_objRounds, True, True, True, True, 0, Nothing, True)

            cboType.LoadFromEnum(GetType(PostingScoreType), True)
            ' Preferences are loaded after the combo is filled so a saved selection has an item to
            ' select.
            m_objTPP.Host.LoadPreferences(Me)
            EnableOK()
        End If
        SetWaitCursor(False)
    End Sub
    ''' <summary>
    ''' OK stays disabled until at least one round is selected; rssRound_SelectionChanged calls this
    ''' again on each change.
    ''' </summary>
    Private Sub EnableOK()
        cmdOK.Enabled = (rssRound.SelectedCount > 0)
    End Sub

    ''' <summary>
    ''' Builds the query string for one score and posts it, mapping the response text to a
    ''' PostToESError; a non-positive number returns NoGARMEREXNumber without any request being
    ''' made.
    ''' </summary>
    Private Function PostHTTPToES(ByVal objPost As CGHINWeb, ByVal nGARMEREXNumber As Integer, ByVal szName As String, ByVal dtPlayed As Date, ByVal decRating As Decimal, ByVal nScore As Integer, ByVal nSlope As Integer, ByVal nScoreType As CTPPGHPInterface.EOScoreType, ByVal nHoles As TPPRoundLengths, ByVal nPostAssoc As Integer, ByVal nPostClub As Integer, ByVal szPassword As String, ByVal szCourseName As String) As PostToESError
        If nGARMEREXNumber > 0 Then
            Dim szResult As String
            Dim nIN As Integer
            With objPost
                With .QueryString
                    ' Keeps only letters of the name, up to five, e.g. "O'Brien-Smith" gives
                    ' "OBrie"; this prefix is sent under the mc_szQueryClub parameter.
                    Dim c() As Char = szName.ToCharArray
                    Dim sb As New StringBuilder
                    For Each ch As Char In c
                        If Char.IsLetter(ch) Then sb.Append(ch)
                        'we are only looking for the first 5 letters
                        If sb.Length >= 5 Then Exit For
                    Next
                    ' The hole parameter is 2 for a nine-hole posting and 1 for anything else.
                    If nHoles = TPPRoundLengths.Holes9 Then
                        nIN = 2
                    Else
                        nIN = 1
                    End If
                    .Add(mc_szQueryGARMEREX, nGARMEREXNumber.ToString)
                    ' Date goes as eight digits year-month-day; rating is padded and rounded to
                    ' one decimal, e.g. 70.14 becomes "70.1" and 9.5 becomes "09.5".
                    .Add(mc_szQueryDate, dtPlayed.ToString("yyyyMMdd"))
                    .Add(mc_szQueryRating, decRating.ToString("00.0"))
                    .Add(mc_szQueryScore, nScore.ToString)
                    .Add(mc_szQuerySlope, nSlope.ToString)
                    ' The score type is sent as the first letter of its enum member name, e.g.
                    ' Tournament becomes "T" and Home becomes "H".
                    .Add(mc_szQueryType, nScoreType.ToString.Substring(0, 1))
                    .Add(mc_szQueryHole, nIN.ToString)
                    .Add(mc_szQueryClub, sb.ToString)
                    .Add(mc_szQueryPostAssoc, nPostAssoc.ToString)
                    .Add(mc_szQueryPostClub, nPostClub.ToString)
                    .Add(mc_szQueryPostPassword, szPassword)
                    .Add(mc_szQueryCourseName, szCourseName)
                End With
                szResult = .GetPageAPI(True, 60000)
                ' Success is checked before the 18-into-9 text, so a response containing both
                ' counts as OK; any other response, including an empty one, is WebError.
                If szResult.IndexOf(mc_szPostedOK) >= 0 Then
                    Return PostToESError.OK
                ElseIf szResult.IndexOf(mc_szPosted18Score9Member) >= 0 Then
                    Return PostToESError.Score18Into9
                Else
                    Return PostToESError.WebError
                End If
            End With
        End If
        Return PostToESError.NoGARMEREXNumber
    End Function

    ''' <summary>
    ''' Reads the ESC score and its X flag for one side from a PlayerESC row; the column pair is
    ''' chosen by side (ESCBack, ESCFront or ESCTotal with an X suffix).
    ''' </summary>
    Private Sub GetScoreValues(ByVal nSide As TPPSide, ByVal drScore As DataRow, ByRef nScore As Integer, ByRef bScoreX As Boolean)
        Dim szPrefix, szPrefixX As String
        Select Case nSide
            Case TPPSide.Back
                szPrefix = "ESCBack"
                szPrefixX = "ESCBackX"
            Case TPPSide.Front
                szPrefix = "ESCFront"
                szPrefixX = "ESCFrontX"
            Case TPPSide.Side18
                szPrefix = "ESCTotal"
                szPrefixX = "ESCTotalX"
        End Select
        ' A null X column means no X mark.
        If drScore(szPrefixX) Is DBNull.Value Then
            bScoreX = False
        Else
            bScoreX = Convert.ToBoolean(drScore(szPrefixX))
        End If
        ' A null score becomes 9999, which the final check below treats as unplayed.
        If drScore(szPrefix) Is DBNull.Value Then
            nScore = 9999
        Else
            nScore = Convert.ToInt32(drScore(szPrefix))
        End If

        'an unplayed or non-positive score counts as no score
        If (bScoreX = False) Then bScoreX = ((nScore > 0) AndAlso (nScore <> 9999)) = False
    End Sub

    ''' <summary>
    ''' Posts every player-round of the selected rounds and records which succeeded; returns False
    ''' when no round is selected or there is no internet connection in ES mode, True once the
    ''' errors dialog has been shown.
    ''' </summary>
    Private Function PostScores() As Boolean
        Dim nOK As Integer 'the number of scores posted
        Dim objPost As CGHINWeb

        ' Association number, club number and password from this object go with every ES post.
        Dim objClubNumber As CClubNumber = m_objTPP.TPPEngine.ClubNumber
        Dim nScoringType As PostingScoreType = GetScorePostingType()
        Dim aryErrors As New ArrayList

        Dim bIs9Hole As Boolean
        'are 9 hole rounds posted as tournament scores
        Dim s9Hole As String = System.Configuration.ConfigurationSettings.AppSettings.Item(String.Format("{0}.9HoleT", Me.GetType.Namespace))
        ' Only the value "1", compared case-insensitively, turns the setting on; a missing setting
        ' compares unequal and leaves nine-hole rounds posted by membership.
        bIs9Hole = (String.Compare(s9Hole, "1", True) = 0)

        Dim szCourseName As String

        'verify that one or more rounds have been selected
        If (rssRound.SelectedCount > 0) Then
            Dim drScore As DataRow
            Dim dtPlayer As DataTable
            Dim dcPrimaryKey() As DataColumn

            Dim decFrontRating As [Decimal]
            Dim decBackRating As [Decimal]
            Dim nFrontSlope As Integer
            Dim nBackSlope As Integer

            Dim objError As frmScoringPost.PostError
            Dim bOK As Boolean
            Dim objRound As CTournamentRound
            Dim objTournamentScores As GARMEREX.TPP.Scoring.CTournamentScores
            Dim dsScores As DataSet
            Dim nPlayer As Integer
            Dim nPlayerCount As Integer
            Dim objPlayerRounds As CTournamentPlayerRounds
            Dim objTournamentPlayer As CTournamentPlayer
            Dim objPlayerRound As CTournamentPlayerRound
            Dim objTee As CTournamentTee = Nothing
            Dim objPlayer As CPlayer
            Dim decRating As Decimal
            Dim nSlope As Integer
            Dim bPostedOK As Boolean

            Dim nRoundLength As Integer
            Dim nPreviousID As Integer
            Dim nStartProgress As Integer
            Dim nIncrementProgress As Integer
            Dim nRoundLengthN As TPPRoundLengths
            Dim nRoundID As Integer
            Dim bScoreX As Boolean 'flag that the score has an X by it
            Dim nScore As Integer
            Dim objInternet As CInternetConnection = Nothing
            Dim nPostingMethod As GARMEREXConnectionMethod
            Dim nErrorType As PostError.ErrorTypes
            Dim bFrontX As Boolean 'flag that the front score has an X by it
            Dim bBackX As Boolean 'flag that the back score has an X by it
            Dim objClubNumberCurrent As CClubNumber

            Dim nFrontScore As Integer 'front 9 score
            Dim nBackScore As Integer 'back 9 score


            Try
                SetWaitCursor(True)
                ' The button panel is disabled during posting so OK or Cancel cannot be clicked
                ' again mid-run; Finally re-enables it.
                Me.pnlButtons.Enabled = False
                objClubNumberCurrent = m_objTPP.TPPEngine.ClubNumber
                Dim aryRounds() As Integer = rssRound.SelectedRounds
                Dim objRounds As New CRounds
                Dim al As New ArrayList
                ' Selected IDs that are not found among the tournament rounds are skipped, so
                ' objRounds and al hold only rounds that exist, in selection order.
                For Each nRoundID In aryRounds
                    objRound = m_objRounds.Find(nRoundID, TPPTournamentRoundFind.ID)
                    If Not objRound Is Nothing Then
                        objRounds.Add(nRoundID)
                        al.Add(objRound)
                    End If
                Next
                ' ESC scores for all chosen rounds are computed at once; the progress handler is
                ' attached only for the duration of GetESCScores and the scorer is disposed right
                ' after.
                objTournamentScores = New GARMEREX.TPP.Scoring.CTournamentScores(objRounds, TPPScoreType.ESCScore)
                AddHandler objTournamentScores.ProgressChanged, AddressOf ScoringProgress
                dsScores = objTournamentScores.GetESCScores
                RemoveHandler objTournamentScores.ProgressChanged, AddressOf ScoringProgress
                objTournamentScores.Dispose()
                objTournamentScores = Nothing

                dtPlayer = dsScores.Tables("PlayerESC")
                'verify that the posting method is setup correctly
                If m_nMode = PostingMode.ES Then
                    nPostingMethod = ConnectMethod
                    objInternet = New GARMEREX.Infrastructure.Internet.CInternetConnection(nPostingMethod, PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection))
                    'verify that we have a connection to the internet
                    If objInternet.CheckConnection() Then
                        'establish the web object
                        objPost = New CGHINWeb
                        'the posting address is a setting (<namespace>.PostURL), so it can point at this machine
                        objPost.URL = System.Configuration.ConfigurationSettings.AppSettings.Item(String.Format("{0}.PostURL", Me.GetType.Namespace))
                    Else
                        MessageBox.Show("A connection to the internet could not be established.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Function
                    End If
                End If

                ' From here the bar is driven by player-rounds; each round gets an equal share of
                ' 0 to 100.
                m_objTPP.Host.SetProgressBar(mc_szProgress, 0)
                ' Rows are keyed on the (TournamentPlayerID, TournamentRoundID) pair so Rows.Find
                ' can fetch one player's row for one round; setting the key requires each pair to
                ' be unique in the table.
                dcPrimaryKey = New DataColumn(1) {}
                dcPrimaryKey(0) = dtPlayer.Columns("TournamentPlayerID")
                dcPrimaryKey(1) = dtPlayer.Columns("TournamentRoundID")
                dtPlayer.PrimaryKey = dcPrimaryKey
                Dim aryKey(1) As Object

                Dim nProgressIndex As Integer
                Dim nProgressRoundCount As Integer = al.Count
                For Each objRound In al
                    ' Round share: with 3 rounds, the second round (index 1) starts at 33 (33.3
                    ' rounded) and ends at 67 (66.7 rounded), an increment of 34.
                    nStartProgress = Convert.ToInt32((nProgressIndex * 100) / nProgressRoundCount)
                    nIncrementProgress = Convert.ToInt32(((nProgressIndex + 1) * 100) / nProgressRoundCount)
                    nIncrementProgress = nIncrementProgress - nStartProgress
                    objPlayerRounds = objRound.PlayerRounds
                    nRoundLength = objRound.RoundLength
                    nRoundLengthN = objRound.RoundLength
                    nPlayerCount = objPlayerRounds.Count
                    nPlayer = 0
                    ' The round part of the lookup key is set once per round; the player part is
                    ' set for each player below.
                    aryKey(1) = objRound.TournamentRoundID
                    For Each objPlayerRound In objPlayerRounds
                        nErrorType = PostError.ErrorTypes.OK
                        objTournamentPlayer = objPlayerRound.TournamentPlayer
                        objPlayer = objTournamentPlayer.Player
                        aryKey(0) = objPlayerRound.TournamentPlayerID
                        drScore = dtPlayer.Rows.Find(aryKey)
                        ' A player without a row in the ESC table is treated as having no score,
                        ' which leads to a NoScore error unless an earlier check matches first.
                        If drScore Is Nothing Then
                            'no score was found for the player
                            bScoreX = True
                            nScore = 0
                        Else
                            GetScoreValues(TPPSide.Side18, drScore, nScore, bScoreX)
                            ' Front and back scores are read only for rounds that are not nine
                            ' holes; nine-hole rounds mark both halves as X so the split retry
                            ' never runs for them.
                            If nRoundLengthN <> TPPRoundLengths.Holes9 Then
                                GetScoreValues(TPPSide.Front, drScore, nFrontScore, bFrontX)
                                GetScoreValues(TPPSide.Back, drScore, nBackScore, bBackX)
                            Else
                                bFrontX = True
                                bBackX = True
                            End If

                        End If

                        'get the ratings and slopes of the player's tee
                        If (objTee Is Nothing OrElse objPlayerRound.TournamentTeeID <> nPreviousID) Then
                            objTee = objPlayerRound.TournamentTee
                            Dim objCourseTee As CCourseTee = objTee.TeeObject()

                            ' The whole-round rating and slope come from the side the player
                            ' played; the front and back pairs are kept for the split retry.
                            decRating = objCourseTee.Rating(objPlayerRound.Side)
                            nSlope = objCourseTee.Slope(objPlayerRound.Side)
                            decFrontRating = objCourseTee.Rating(TPPSide.Front)
                            nFrontSlope = objCourseTee.Slope(TPPSide.Front)
                            decBackRating = objCourseTee.Rating(TPPSide.Back)
                            nBackSlope = objCourseTee.Slope(TPPSide.Back)
                            szCourseName = objCourseTee.Course.FullName()
                        End If

                        ' Checks run in this order, so a round already posted reports
                        ' AlreadyPosted even if it also lacks a number, score or rating.
                        If objPlayerRound.PostedToCALSAVIA Then
                            'do nothing
                            nErrorType = PostError.ErrorTypes.AlreadyPosted
                        ElseIf objPlayer.GARMEREXNumber = 0 Then
                            'log the GARMEREX number error because we have no GARMEREX number
                            nErrorType = PostError.ErrorTypes.GARMEREXNumber
                        ElseIf bScoreX Then
                            nErrorType = PostError.ErrorTypes.NoScore
                        ElseIf (decRating <= 0 OrElse nSlope <= 0) Then
                            nErrorType = PostError.ErrorTypes.Rating
                        End If

                        ' Score types: Regular posts as Home for members and Away for others;
                        ' Tournament posts an 18-hole round (or any round when 9HoleT is on) as
                        ' Tournament, while the split halves in nTypeFull are Tournament only when
                        ' 9HoleT is on, e.g. an 18-hole tournament round with the setting off
                        ' posts whole as Tournament but its halves as Home or Away.
                        If nErrorType = PostError.ErrorTypes.OK Then
                            Dim bIsMember As Boolean = objPlayerRound.TournamentPlayer.Player.Member
                            Dim nType As GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOScoreType
                            Dim nTypeFull As GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOScoreType
                            If nScoringType = PostingScoreType.Regular Then
                                If bIsMember Then
                                    nType = GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOScoreType.Home
                                Else
                                    nType = GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOScoreType.Away
                                End If
                                nTypeFull = nType

                            Else
                                If (nRoundLengthN = TPPRoundLengths.Holes18 OrElse bIs9Hole) Then
                                    nType = GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOScoreType.Tournament
                                ElseIf bIsMember Then
                                    nType = GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOScoreType.Home
                                Else
                                    nType = GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOScoreType.Away
                                End If
                                If bIs9Hole Then
                                    nTypeFull = GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOScoreType.Tournament
                                ElseIf bIsMember Then
                                    nTypeFull = GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOScoreType.Home
                                Else
                                    nTypeFull = GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOScoreType.Away
                                End If
                            End If


                            If decRating > 0 AndAlso nSlope > 0 Then
                                If m_nMode = PostingMode.ES Then
                                    ' The name argument is the player's last name, which
                                    ' PostHTTPToES reduces to its first five letters.
                                    Dim nResults As PostToESError = PostHTTPToES(objPost, objPlayer.GARMEREXNumber, objTournamentPlayer.LastName, objPlayerRound.DatePlayed, decRating, nScore, nSlope, nType, nRoundLengthN, objClubNumber.AssociationNumber1, objClubNumber.ClubNumber1, objClubNumber.Password, szCourseName)
                                    bOK = False
                                    Select Case nResults
                                        Case PostToESError.OK
                                            bOK = True
                                        Case PostToESError.WebError
                                            nErrorType = PostError.ErrorTypes.Webservice
                                        Case PostToESError.NoGARMEREXNumber
                                            nErrorType = PostError.ErrorTypes.GARMEREXNumber
                                        ' When the server refuses an 18-hole score, the round is
                                        ' posted as two nine-hole scores, but only if both halves
                                        ' have positive rating and slope and neither half is
                                        ' marked X.
                                        Case PostToESError.Score18Into9

                                            'if both front and back ratings are valid
                                            If decFrontRating > 0 AndAlso nFrontSlope > 0 AndAlso decBackRating > 0 AndAlso nBackSlope > 0 Then
                                                'if both the front and back scores are valid
                                                If bFrontX = False AndAlso bBackX = False Then
                                                    ' The back nine is sent only after the front nine
                                                    ' reports OK, and the final outcome is taken from
                                                    ' the last post that was made.
                                                    nResults = PostHTTPToES(objPost, objPlayer.GARMEREXNumber, objTournamentPlayer.LastName, objPlayerRound.DatePlayed, decFrontRating, nFrontScore, nFrontSlope, nTypeFull, TPPRoundLengths.Holes9, objClubNumber.AssociationNumber1, objClubNumber.ClubNumber1, objClubNumber.Password, szCourseName)
                                                    If nResults = PostToESError.OK Then
                                                        nResults = PostHTTPToES(objPost, objPlayer.GARMEREXNumber, objTournamentPlayer.LastName, objPlayerRound.DatePlayed, decBackRating, nBackScore, nBackSlope, nTypeFull, TPPRoundLengths.Holes9, objClubNumber.AssociationNumber1, objClubNumber.ClubNumber1, objClubNumber.Password, szCourseName)
                                                    End If

                                                    Select Case nResults
                                                        Case PostToESError.OK
                                                            bOK = True
                                                        Case PostToESError.WebError
                                                            nErrorType = PostError.ErrorTypes.Webservice
                                                        Case PostToESError.NoGARMEREXNumber
                                                            nErrorType = PostError.ErrorTypes.GARMEREXNumber
                                                        Case PostToESError.Score18Into9
                                                            'we dont do anything
                                                    End Select
                                                Else 'we have no score
                                                    nErrorType = PostError.ErrorTypes.NoScore
                                                End If
                                            Else
                                                nErrorType = PostError.ErrorTypes.Rating
                                            End If

                                    End Select

                                Else

                                    ' The handicap interface takes its own gender enum; any gender
                                    ' other than Female is sent as Male.
                                    Dim nEOGender As GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOGender
                                    If objPlayer.Gender = Infrastructure.TPPGender.Female Then
                                        nEOGender = GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOGender.Female
                                    Else
                                        nEOGender = GARMEREX.TPP.Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOGender.Male
                                    End If

                                    bPostedOK = m_objEO.PostScore( _
                                        objPlayer.GARMEREXNumber, _
                                        nScore, _
                                        decRating, _
                                        nSlope, _
                                        nType, _
                                        objPlayerRound.DatePlayed, _
                                        nRoundLength, _
                                        objTournamentPlayer.LastName, _
                                        nEOGender, _
                                        szCourseName _
                                    )

                                    ' A failed whole-round post in CALSAVIA mode gets the same
                                    ' split front/back retry as the ES path, under the same rating
                                    ' and X checks.
                                    If bPostedOK = False Then
                                        'if both front and back ratings are valid
                                        If decFrontRating > 0 AndAlso nFrontSlope > 0 AndAlso decBackRating > 0 AndAlso nBackSlope > 0 Then
                                            'if both the front and back scores are valid
                                            If bFrontX = False AndAlso bBackX = False Then
                                                bPostedOK = m_objEO.PostScore( _
                                                    objPlayer.GARMEREXNumber, _
                                                    nFrontScore, _
                                                    decFrontRating, _
                                                    nFrontSlope, _
                                                    nTypeFull, _
                                                    objPlayerRound.DatePlayed, _
                                                    TPPRoundLengths.Holes9, _
                                                    objTournamentPlayer.LastName, _
                                                    nEOGender, _
                                                    szCourseName _
                                                    )

                                                If bPostedOK Then bPostedOK = m_objEO.PostScore( _
                                                    objPlayer.GARMEREXNumber, _
                                                    nBackScore, _
                                                    decBackRating, _
                                                    nBackSlope, _
                                                    nTypeFull, _
                                                    objPlayerRound.DatePlayed, _
                                                    TPPRoundLengths.Holes9, _
                                                    objTournamentPlayer.LastName, _
                                                    nEOGender, _
                                                    szCourseName _
                                                    )
                                                ' Any failure in the split posts is recorded as a
                                                ' server rejection.
                                                If bPostedOK = False Then nErrorType = PostError.ErrorTypes.Webservice
                                            Else 'we have no score
                                                nErrorType = PostError.ErrorTypes.NoScore
                                            End If
                                        Else
                                            nErrorType = PostError.ErrorTypes.Rating
                                        End If
                                    End If
                                    bOK = bPostedOK

                                End If
                                ' The posted flag is written for every round that reached a
                                ' posting attempt, True or False; rounds stopped by an earlier
                                ' check keep their flag untouched.
                                objPlayerRound.PostedToCALSAVIA = bOK
                                If bOK Then
                                    nOK += 1
                                End If

                            Else
                                nErrorType = PostError.ErrorTypes.Rating
                            End If
                        End If
                        nPlayer += 1
                        ' Per-player progress within the round's share, e.g. start 33, increment
                        ' 34, 17 players: after the first player the bar is at 33 + 34/17 = 35.
                        m_objTPP.Host.SetProgressBar(mc_szProgress, Convert.ToInt32(nStartProgress + (nIncrementProgress * nPlayer) / nPlayerCount))
                        If nErrorType <> PostError.ErrorTypes.OK Then
                            ' The error keeps the score, X flag, rating and slope as they were at
                            ' this point, which after a split retry are still the whole-round
                            ' values.
                            objError = New frmScoringPost.PostError(nErrorType, objTournamentPlayer, objRound, nScore, bScoreX, objPlayerRound.DatePlayed, decRating, nSlope, nRoundLengthN, szCourseName)
                            aryErrors.Add(objError)
                        End If
                    Next
                    ' Saves the posted flags for this round's players before moving on, so rounds
                    ' finished earlier stay saved even if a later round throws.
                    objPlayerRounds.Update()
                    nProgressIndex += 1
                    m_objTPP.Host.SetProgressBar(mc_szProgress, nStartProgress + nIncrementProgress)
                Next


            Catch ex As Exception
                ' Any failure is rethrown wrapped, with the original exception as InnerException;
                ' the Finally block still runs first.
                Throw New Exception(Nothing, ex)
            Finally
                ' Runs on success, on exception and on Exit Function: releases the internet
                ' connection, clears the progress bar and restores the cursor and buttons.
                If m_nMode = PostingMode.ES AndAlso Not objInternet Is Nothing Then
                    objInternet.Dispose()
                    objInternet = Nothing
                End If
                m_objTPP.Host.SetProgressBar(Nothing, 0)

                SetWaitCursor(False)

                Me.pnlButtons.Enabled = True

            End Try

            ' The errors dialog is shown even when every score posted, with the count of successes
            ' and the possibly empty error list.
            Dim dlg As New frmErrors(m_objTPP, nOK, aryErrors)

            GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(dlg, True, Me)
            Return True

        Else
            MessageBox.Show("Please select one or more rounds and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Relays scoring progress from CTournamentScores to the host's progress bar while ESC scores
    ''' are computed.
    ''' </summary>
    Private Sub ScoringProgress(ByVal sender As Object, ByVal e As GARMEREX.TPP.Scoring.TPPScoringProgressEventArgs)
        m_objTPP.Host.SetProgressBar(e.Text, e.Value)
    End Sub
    Private Sub rssRound_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rssRound.SelectionChanged
        EnableOK()
    End Sub
    ''' <summary>
    ''' Releases the handicap interface when the form closes; in ES mode it was never created, so
    ''' the Nothing check skips it.
    ''' </summary>
    Private Sub frmScoringPostToCALSAVIA_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not m_objEO Is Nothing Then m_objEO.Dispose()
        m_objEO = Nothing
    End Sub

#End Region

#Region "Form Action Events"

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Preferences are saved and the form closed only when PostScores returns True; after a missing
    ''' selection or a failed connection check the form stays open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If PostScores() Then

            m_objTPP.Host.SavePreferences(Me, Nothing, Nothing)
            Me.Close()
        End If
    End Sub

#End Region

End Class
