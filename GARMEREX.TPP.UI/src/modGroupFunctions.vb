' Fills scoring combo boxes with fixed or enum-derived choices, runs the team and general scoring
' option dialogs and hands their choices back, and builds names not yet in a group cache. Each
' dialog function creates its form, shows it through SetupModalDialog, copies results out only
' when that returns OK, and then closes and disposes the form itself, so results must be read
' before that point. GroupGetScoringItems returns its choices through ByRef arguments and reports
' a cancel as False.
Imports System.Collections.ArrayList
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring.PostProcess
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.Scoring.OptionForms
Imports GARMEREX.TPP.ReportEngine
Imports GARMEREX.TPP.CALSAVIA
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.BusinessLayer

Module modGroupFunctions


    Public Sub PopulateComboScoreType(ByVal cbo As GARMEREXComboBox)
        With cbo
            .AddItem("Gross/Net", TPPScoreType.GrossNet.ToString)
            .AddItem("Stableford", TPPScoreType.stableford.ToString)
            .AddItem("Chicago", TPPScoreType.chicago.ToString)
            ' Makes the first added item the default choice; the same holds in
            ' PopulateTieBreakMethod and PopulateHandicapMethod.
            .SelectedIndex = 0
        End With
    End Sub

    '***********************************************************************************************
    Public Sub PopulateTieBreakMethod(ByVal cbo As GARMEREXComboBox)
        With cbo
            .LoadFromEnum(GetType(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod), True)
            ' Every member of the enum is loaded first, then c1 and total18 are removed, so these
            ' two are never offered.
            .RemoveItem(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod.c1.ToString)
            .RemoveItem(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod.total18.ToString)
            .SelectedIndex = 0
        End With
    End Sub

    Public Sub PopulateLeaderboard(ByVal cbo As GARMEREXComboBox)
        With cbo
            ' Unlike the other fillers, no item is selected here.
            .LoadFromEnum(GetType(TPPScoringLeaderboard), True)
        End With
    End Sub

    Public Sub PopulateHandicapMethod(ByVal cbo As GARMEREXComboBox)
        With cbo
            .AddItem("USGA", TPPHandicapMethod.usga.ToString)
            .AddItem("Scheid", TPPHandicapMethod.scheid.ToString)
            .SelectedIndex = 0
        End With
    End Sub

    Public Function ScoringTeamOptions(ByVal nTournamentRoundID() As Integer, _
                                       ByVal objTG As BusinessLayer.CTeamGroup, _
                                       Optional ByVal bHBHOnly As Boolean = False) As CRounds
        Dim frmForm As New frmScoringOptionsTeam(g_objTournament, "Tournament Pairing Program", nTournamentRoundID, objTG, bHBHOnly)
        Dim objRounds As CRounds = Nothing

        ' Any result other than OK leaves objRounds as Nothing, which is what the caller receives.
        If SetupModalDialog(frmForm, False) = DialogResult.OK Then
            objRounds = frmForm.RoundsObject
        End If

        frmForm.Close()
        frmForm.Dispose()
        frmForm = Nothing

        Return objRounds
    End Function
    '***********************************************************************************************
    Public Function GroupGetScoringItems(ByRef nScoreType As TPPScoreType, _
                                         ByRef nTieBreakMethod As GARMEREX.TPP.Infrastructure.TPPTieBreakMethod, _
                                         ByRef objRounds As CRounds, _
                                         ByRef objTeamGroup As BusinessLayer.CTeamGroup, _
                                         ByRef objFlightGroup As BusinessLayer.CFlightGroup, _
                                         ByRef objTieBreakRanges As Scoring.CTieBreakRanges, _
                                         Optional ByRef objMaxRound As BusinessLayer.CTournamentRound = Nothing, _
                                         Optional ByRef nGrossAndNet As GroupScoringGrossNetInfo = GroupScoringGrossNetInfo.GrossAndNet, _
                                         Optional ByVal szFormTitle As String = Nothing) As Boolean
        Dim bReturn As Boolean = True
        ' The ByRef arguments seed the dialog; on cancel they come back unchanged.
        Dim frmForm As New frmScoringOptions(g_objTournament, "Tournament Pairing Program", objTeamGroup, objFlightGroup, _
                         objRounds, nScoreType, nTieBreakMethod, objTieBreakRanges, objMaxRound, nGrossAndNet)
        Dim nTieBreak As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod

        If Not szFormTitle Is Nothing Then frmForm.Text = szFormTitle

        If SetupModalDialog(frmForm, False) = DialogResult.OK Then
            System.Windows.Forms.Application.DoEvents()

            With frmForm
                nScoreType = .ScoreType
                nTieBreak = .TieBreakMethod
                objRounds = .RoundList
                nGrossAndNet = .GrossAndNet
            End With

            ' bestBase18 also replaces the caller's tie-break ranges with a fresh set holding one
            ' range, 1 to 1, using total18.
            If (nTieBreak = GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod.bestBase18) Then
                nTieBreakMethod = GARMEREX.TPP.Infrastructure.TPPTieBreakMethod.bestBase18
                objTieBreakRanges = New Scoring.CTieBreakRanges
                objTieBreakRanges.Add(1, 1, GARMEREX.TPP.Infrastructure.TPPTieBreakMethod.total18)
            Else
                ' CType between the two enums keeps the underlying number, so every other member
                ' must have matching values in both enums.
                nTieBreakMethod = CType(nTieBreak, GARMEREX.TPP.Infrastructure.TPPTieBreakMethod)
            End If
        Else
            bReturn = False
        End If

        frmForm.Close()
        frmForm.Dispose()
        frmForm = Nothing
        ' Lets pending window messages run after the dialog is gone, on both the OK and the cancel
        ' path.
        System.Windows.Forms.Application.DoEvents()

        Return bReturn
    End Function


    Public Function GenerateUniqueName(ByVal nPosition As Integer, ByVal objCache As CGroupCache, ByVal szPrefix As String) As String
        Dim szControlName As String = szPrefix & nPosition.ToString

        ' Counts upward from nPosition until the name is free: prefix cbo, position 2, and a cache
        ' holding cbo2 and cbo3 gives cbo4.
        Do While objCache.Contains(szControlName)
            nPosition = nPosition + 1
            szControlName = szPrefix & nPosition.ToString
        Loop

        GenerateUniqueName = szControlName
    End Function

End Module
