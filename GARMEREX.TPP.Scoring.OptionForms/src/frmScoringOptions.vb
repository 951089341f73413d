Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Data
Imports GARMEREX.Infrastructure.Utilities

Public Class frmScoringOptions
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'used by Post Process - Report - Inc/Exc men
    Public Sub New(ByVal objTournament As BusinessLayer.CTournament, ByVal szApplicationName As String, ByVal objTeamGroup As BusinessLayer.CTeamGroup, ByVal objFlightGroup As BusinessLayer.CFlightGroup, ByVal objRoundList As Infrastructure.CRounds, ByVal nScoreType As Infrastructure.TPPScoreType, ByVal nTieBreakMethod As Infrastructure.TPPTieBreakMethod, ByVal objTieBreakRanges As CTieBreakRanges, Optional ByVal objMaxRound As BusinessLayer.CTournamentRound = Nothing, Optional ByVal nGrossNetInfo As GroupScoringGrossNetInfo = GroupScoringGrossNetInfo.GrossAndNet)
        Me.InitializeComponent()
        Dim bUseTieBreakMethodEnum As Boolean = True

        ' Ranges are read only when the method is Ranges. A single range of 1 to 1 using
        ' CardMatch is treated as CardMatch over the entire field, so those earlier setups still
        ' produce the same reports.
        If nTieBreakMethod = Infrastructure.TPPTieBreakMethod.Ranges AndAlso objTieBreakRanges.Count = 1 Then
            'Also, if the  tie break method is count back ranges AND it is only one, check to see if it is 1,1,count back all (to determine if this was initially set up from
            'option 3)
            'This allows people who set up inc/exc men in a previous version to continue getting their reports properly.
            Dim objRange As CTieBreakRange
            objRange = CType(objTieBreakRanges.Item(0), CTieBreakRange)

            'old client 3 assumed that when using option 1 with tiebreak method of count back all, this used the count back ranges and only one entry
            'that was the count back all.  Thus, check to make sure this is trying to mimic insidecaddie 3
            bUseTieBreakMethodEnum = Not (objRange.EndPosition = 1 And objRange.StartPosition = 1 And objRange.TieBreakMethod = Infrastructure.TPPTieBreakMethod.CardMatch)
            objRange = Nothing
        End If

        If Not bUseTieBreakMethodEnum Then
            'Assumes this is a Count back all
            SetupForm(objTournament, szApplicationName, objTeamGroup, objFlightGroup, objRoundList, nScoreType, PostProcess.TPPTieBreakMethod.CardMatch, objMaxRound, nGrossNetInfo)
        Else
            ' This cast keeps the numeric value, so both TPPTieBreakMethod enums must give each
            ' method the same underlying value.
            SetupForm(objTournament, szApplicationName, objTeamGroup, objFlightGroup, objRoundList, nScoreType, CType(nTieBreakMethod, PostProcess.TPPTieBreakMethod), objMaxRound, nGrossNetInfo)
        End If

    End Sub

    'used by Chk Man's
    Public Sub New(ByVal objTournament As BusinessLayer.CTournament, ByVal szApplicationName As String, ByVal objTeamGroup As BusinessLayer.CTeamGroup, ByVal objFlightGroup As BusinessLayer.CFlightGroup, ByVal objRoundList As Infrastructure.CRounds, ByVal nScoreType As Infrastructure.TPPScoreType, ByVal nTieBreakMethod As PostProcess.TPPTieBreakMethod, Optional ByVal objMaxRound As BusinessLayer.CTournamentRound = Nothing, Optional ByVal nGrossNetInfo As GroupScoringGrossNetInfo = GroupScoringGrossNetInfo.GrossAndNet)
        Me.InitializeComponent()
        SetupForm(objTournament, szApplicationName, objTeamGroup, objFlightGroup, objRoundList, nScoreType, nTieBreakMethod, objMaxRound, nGrossNetInfo)
    End Sub

Private Function ScoringTeamOptions(ByVal nTournamentRoundID() As Integer, ByVal objTG As BusinessLayer.CTeamGroup, Optional ByVal bHBHOnly As Boolean = False) As Infrastructure.CRounds

        Dim fScoringOptionsTeam As frmScoringOptionsTeam

        fScoringOptionsTeam = New frmScoringOptionsTeam(m_objTournament, m_szApplicationName, nTournamentRoundID, objTG, bHBHOnly)

        ' The function result stays Nothing unless the team dialog returns OK, and cmdOK_Click
        ' relies on that to keep this form open.
        If GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(fScoringOptionsTeam, False, Nothing) = DialogResult.OK Then
            ScoringTeamOptions = fScoringOptionsTeam.RoundsObject()
        End If

        ' The team dialog is disposed whatever the result, so its rounds are read above before
        ' this point.
        fScoringOptionsTeam.Close()
        fScoringOptionsTeam.Dispose()
        fScoringOptionsTeam = Nothing
    End Function

    Private Sub GroupScoringEnums(ByVal szValue As String, ByRef nScoreType As Infrastructure.TPPScoreType, Optional ByRef nGrossNet As GroupScoringGrossNetInfo = GroupScoringGrossNetInfo.GrossAndNet)
        Dim nPos As Integer
        Dim szScore As String
        Dim szInfo As String

        ' The value is either "ScoreType" or "ScoreType:GrossNetInfo", for example
        ' "Stableford:NetOnly". It is split at the first colon. With no colon, nGrossNet keeps
        ' whatever the caller passed in.
        nPos = szValue.IndexOf(":"c)
        If nPos >= 0 Then
            szScore = szValue.Substring(0, nPos)
            szInfo = szValue.Substring(nPos + 1)
            nGrossNet = CType(System.Enum.Parse(GetType(GroupScoringGrossNetInfo), szInfo), GroupScoringGrossNetInfo)
        Else
            szInfo = Nothing
            szScore = szValue
        End If
        nScoreType = CType(System.Enum.Parse(GetType(Infrastructure.TPPScoreType), szScore), Infrastructure.TPPScoreType)
    End Sub
    Private Function GroupScoringValue(ByVal nScoreType As Infrastructure.TPPScoreType, Optional ByVal nGrossNet As GroupScoringGrossNetInfo = GroupScoringGrossNetInfo.GrossAndNet) As String
        ' This must stay in step with PopulateComboScoreType. GrossAndNet gives the bare name used
        ' by the three combined items, and other values give the "Type:Info" keys used by the six
        ' split items.
        If nGrossNet = GroupScoringGrossNetInfo.GrossAndNet Then
            Return nScoreType.ToString
        End If

        Return String.Format(mc_szGroupScoringFormat, nScoreType.ToString, nGrossNet.ToString)
    End Function

    Private Sub PopulateComboScoreType(Optional ByRef nGrossNet As GroupScoringGrossNetInfo = GroupScoringGrossNetInfo.GrossAndNet)
        Dim cbo As GARMEREXComboBox

        cbo = Me.cboTypeOfScore
        ' GrossOnly or NetOnly shows six gross/net-specific choices, with keys such as
        ' "GrossNet:GrossOnly". GrossAndNet shows three combined choices.
        If nGrossNet <> GroupScoringGrossNetInfo.GrossAndNet Then
            cbo.AddItem("Gross", String.Format(mc_szGroupScoringFormat, Infrastructure.TPPScoreType.GrossNet.ToString, GroupScoringGrossNetInfo.GrossOnly.ToString))
            cbo.AddItem("Net", String.Format(mc_szGroupScoringFormat, Infrastructure.TPPScoreType.GrossNet.ToString, GroupScoringGrossNetInfo.NetOnly.ToString))
            cbo.AddItem("Stableford - Gross", String.Format(mc_szGroupScoringFormat, Infrastructure.TPPScoreType.Stableford.ToString, GroupScoringGrossNetInfo.GrossOnly.ToString))
            cbo.AddItem("Stableford - Net", String.Format(mc_szGroupScoringFormat, Infrastructure.TPPScoreType.Stableford.ToString, GroupScoringGrossNetInfo.NetOnly.ToString))
            cbo.AddItem("Chicago - Gross", String.Format(mc_szGroupScoringFormat, Infrastructure.TPPScoreType.Chicago.ToString, GroupScoringGrossNetInfo.GrossOnly.ToString))
            cbo.AddItem("Chicago - Net", String.Format(mc_szGroupScoringFormat, Infrastructure.TPPScoreType.Chicago.ToString, GroupScoringGrossNetInfo.NetOnly.ToString))
        Else
            cbo.AddItem("Gross/Net", Infrastructure.TPPScoreType.GrossNet.ToString)
            cbo.AddItem("Stableford", Infrastructure.TPPScoreType.Stableford.ToString)
            cbo.AddItem("Chicago", Infrastructure.TPPScoreType.Chicago.ToString)
        End If

        ' Starts on the first item so a score type is selected even before SetupForm assigns one.
        cbo.SelectedIndex = 0
        cbo = Nothing

    End Sub

#Region "Public Properites"
    Public ReadOnly Property ScoreType() As Infrastructure.TPPScoreType
        Get
            Dim nScoreType As Infrastructure.TPPScoreType
            Dim nGrossNet As GroupScoringGrossNetInfo = GroupScoringGrossNetInfo.GrossAndNet

            Me.GroupScoringEnums(Me.cboTypeOfScore.Value, nScoreType, nGrossNet)

            Return nScoreType
        End Get
    End Property

    Public ReadOnly Property GrossAndNet() As GroupScoringGrossNetInfo
        Get
            Dim nScoreType As Infrastructure.TPPScoreType
            Dim nGrossNet As GroupScoringGrossNetInfo

            GroupScoringEnums(Me.cboTypeOfScore.Value, nScoreType, nGrossNet)
            Return nGrossNet
        End Get
    End Property

    Public ReadOnly Property TieBreakMethod() As PostProcess.TPPTieBreakMethod
        Get
            ' Combo keys are enum names, as the RemoveItem calls show, so Enum.Parse turns the
            ' selected key back into the enum.
            TieBreakMethod = CType(System.Enum.Parse(GetType(PostProcess.TPPTieBreakMethod), Me.cboTieBreak.Value), PostProcess.TPPTieBreakMethod)
        End Get
    End Property


    Private m_objTeamGroup As BusinessLayer.CTeamGroup
    Private m_objFlightGroup As BusinessLayer.CFlightGroup
    Private m_objRounds As Infrastructure.CRounds
    Private m_objTournament As BusinessLayer.CTournament
    ''' <summary>
    ''' This is Nothing until OK succeeds. It holds the rounds from the last successful OK.
    ''' </summary>
    Public ReadOnly Property RoundList() As Infrastructure.CRounds
        Get
            Return m_objRounds
        End Get
    End Property


    Private Const mc_szGroupScoringFormat As String = "{0}:{1}"
    Private m_szApplicationName As String

    Public Sub SetupForm(ByVal objTournament As BusinessLayer.CTournament, ByVal szApplicationName As String, ByVal objTeamGroup As BusinessLayer.CTeamGroup, ByVal objFlightGroup As BusinessLayer.CFlightGroup, ByVal objRoundList As Infrastructure.CRounds, ByVal nScoreType As Infrastructure.TPPScoreType, ByVal nTieBreakMethod As PostProcess.TPPTieBreakMethod, ByVal objMaxRound As BusinessLayer.CTournamentRound, ByVal nGrossNetInfo As GroupScoringGrossNetInfo)
        Dim objRounds As BusinessLayer.CTournamentRounds
        Dim objTournamentRound As BusinessLayer.CTournamentRound
        Dim objTournamentRounds As ArrayList
        Dim nIndex As Integer
        Dim nTournamentRoundIDs() As Integer
        Dim objRound As Infrastructure.CRound

        m_objTournament = objTournament
        m_objTeamGroup = objTeamGroup
        m_objFlightGroup = objFlightGroup
        m_szApplicationName = szApplicationName

        'Get list of rounds    
        objRounds = Me.m_objTournament.Rounds

        If objTeamGroup Is Nothing Then
            ' Hiding a docked panel leaves its space empty, so the form shrinks by the panel
            ' height (28). With neither group shown, it is 56 shorter.
            Me.pnlTeamGroup.Visible = False
            ' If there is no team group defined, then hide pnlTeamGroup 
            ' and reduce the height of the Me control by the height of pnlTeamGroup.
            Me.Height = Me.Height - Me.pnlTeamGroup.Height
        Else
            Me.lblTeamGroup.Text = objTeamGroup.Name
        End If

        If objMaxRound Is Nothing Then
            If objTeamGroup Is Nothing Then
                Me.rssRound.RoundList(m_objTournament, objRounds, True, True, True, True, GARMEREX.TPP.UI.TPPScoringExists.AllRounds, Nothing, True)
            Else
                ' With a team group, the list is limited to rounds scored for that group. Without
                ' one, scoring existence does not matter.
                Me.rssRound.RoundList(m_objTournament, objRounds, True, True, True, True, GARMEREX.TPP.UI.TPPScoringExists.Team, objTeamGroup, True)
            End If
        Else
            'Make arraylist of the tournament rounds before the max round
            objTournamentRounds = New ArrayList
            ' Only rounds strictly before the max round are offered, and the max round itself is
            ' excluded.
            For Each objTournamentRound In objRounds
                If objTournamentRound.Round < objMaxRound.Round Then
                    objTournamentRounds.Add(objTournamentRound)
                End If
            Next

            'Get the round list
            If objTeamGroup Is Nothing Then
                Me.rssRound.RoundList(m_objTournament, objTournamentRounds, True, True, True, True, GARMEREX.TPP.UI.TPPScoringExists.AllRounds, Nothing, True)
            Else
                Me.rssRound.RoundList(m_objTournament, objTournamentRounds, True, True, True, True, GARMEREX.TPP.UI.TPPScoringExists.Team, objTeamGroup, True)
            End If
        End If


        If objFlightGroup Is Nothing Then
            Me.pnlFlightGroup.Visible = False
            ' If there is no flight group defined, then hide pnlFlightGroup 
            ' and reduce the height of the Me control by the height of pnlFlightGroup.
            Me.Height = Me.Height - Me.pnlFlightGroup.Height
        Else
            Me.lblFlightGroup.Text = objFlightGroup.Name
        End If

        ' Rounds are preselected by TournamentRoundID. When the list is Nothing, no round is
        ' preselected.
        If Not objRoundList Is Nothing Then
            'Set selected rounds (options 1 - 7 and checkman)
            ReDim nTournamentRoundIDs(objRoundList.Count - 1)
            For nIndex = 0 To objRoundList.Count - 1
                objRound = CType(objRoundList.Item(nIndex), Infrastructure.CRound)
                nTournamentRoundIDs(nIndex) = objRound.TournamentRoundID
            Next
            Me.rssRound.SetSelectedRounds(nTournamentRoundIDs)
        End If
        ' Items must be loaded before Value is set, because the value selects an existing key.
        Me.PopulateComboScoreType(nGrossNetInfo)
        Me.cboTypeOfScore.Value = GroupScoringValue(nScoreType, nGrossNetInfo)

        PopulateTieBreakMethod(Me.cboTieBreak)
        Me.cboTieBreak.Value = nTieBreakMethod.ToString

    End Sub

    ''' <summary>
    ''' CardMatch1stOnly and Ranges are removed by their enum names. A method passed in as either
    ''' of them has no matching item when SetupForm sets the value, which is why the first
    ''' constructor maps the single legacy range to CardMatch.
    ''' </summary>
    Public Sub PopulateTieBreakMethod(ByVal cbo As GARMEREXComboBox)
        With cbo
            .LoadFromEnum(GetType(PostProcess.TPPTieBreakMethod), True)
            'only allow count back all and count back ranges
            .RemoveItem(PostProcess.TPPTieBreakMethod.CardMatch1stOnly.ToString)
            .RemoveItem(PostProcess.TPPTieBreakMethod.Ranges.ToString)
            .SelectedIndex = 0
        End With

    End Sub

#End Region


    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Dim bOK As Boolean

        ' At least one round is required before anything is built or the dialog closes.
        If Me.rssRound.SelectedCount = 0 Then
            MessageBox.Show("Please select at least one round and try again.", m_szApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            If m_objTeamGroup Is Nothing Then
                bOK = True
                ' Without a team group, the rounds are just the selected IDs in selection order.
                m_objRounds = New Infrastructure.CRounds()
                For Each nTournamentRoundID As Integer In Me.rssRound.SelectedRounds
                    m_objRounds.Add(nTournamentRoundID)
                Next
            Else
                m_objRounds = ScoringTeamOptions(Me.rssRound.SelectedRounds(), m_objTeamGroup)
                ' If the team dialog is cancelled, m_objRounds is Nothing and this form stays
                ' open.
                bOK = Not m_objRounds Is Nothing
            End If

            If bOK Then
                ' DialogResult is set only on success, so an empty selection or a cancelled team
                ' dialog leaves the form open.
                Me.DialogResult = DialogResult.OK
            End If
        End If
    End Sub

End Class
