' Declares the field half of a Windows Forms dialog that shows players and scores in two flex
' grids. It has group, round, handicap and show pickers and a context menu of options. The
' constructor builds the controls and then passes the scoring settings to SetupForm. The fields
' below hold state shared by the form's other members, and Dispose releases the component
' container.
Option Explicit On

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.UI.Common
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities

Partial Public Class frmScoring
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    ''' <summary>
    ''' WithEvents on each control lets methods of this class bind to its events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents mnuOptionsPosition As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptionsMostLikely As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptionsSep4 As System.Windows.Forms.MenuItem
    Friend WithEvents lblListOrder As System.Windows.Forms.Label
    Friend WithEvents cboGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblShow As System.Windows.Forms.Label
    Public WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
    Friend WithEvents pnlTools As System.Windows.Forms.Panel
    Friend WithEvents grdScoring As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ddcShow As C1.Win.C1Input.C1DropDownControl
    Friend WithEvents grdPlayers As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents mnuOptions As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuOptionsTimeTee As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptionsTeeTime As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptionsOnlyShowPlayersWithNoScore As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptionsRefreshPlayersWithNoScore As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptionsSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents cboHandicap As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents mnuOptionsAutoSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptionsSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptionsSep3 As System.Windows.Forms.MenuItem
    Public WithEvents cmdAutoScore As System.Windows.Forms.Button

    ''' <summary>
    ''' Stays Nothing unless something assigns it, which is why Dispose checks it before disposing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Private m_bDirty As Boolean
    Private m_bDirtyStatus As Boolean
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Defaults to 18 until code sets another hole count.
    ''' </summary>
    Private m_nHoles As Integer = 18
    Private m_szNameInProgress As String
    Private m_objRounds As GARMEREX.TPP.BusinessLayer.CTournamentRounds
    Private m_objScoringSettings As CTPPScoringSettings
    Private m_objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound
    Private m_objPlayers As GARMEREX.TPP.BusinessLayer.CTournamentPlayers
    Private m_objTeamGroups As GARMEREX.TPP.BusinessLayer.CTeamGroups
    Private m_objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup
    Private m_objPlayerRounds As GARMEREX.TPP.BusinessLayer.CTournamentPlayerRounds
    Private m_objTeamRounds As GARMEREX.TPP.BusinessLayer.CTeamRounds
    ''' <summary>
    ''' Unlike the other object fields, which stay Nothing until assigned, this one and
    ''' m_objTeeHoles are created together with the form.
    ''' </summary>
    Private m_objPostScores As New GARMEREX.TPP.Scoring.CPostScores
    Private m_bSortAscending As Boolean
    Private m_nSortColLast As PlayerGridColumns
    Private m_dsScores As System.Data.DataSet
    Private m_dsESC As System.Data.DataSet
    Private m_dsTeamScores As System.Data.DataSet
    Private m_objTeeHoles As New CTeeHoles
    Private m_SC As GARMEREX.TPP.Scoring.ScoreCalculator
    Private m_SCTeam As GARMEREX.TPP.Scoring.ScoreCalculator
    Private m_nBaseWidth As Integer = 780
    ''' <summary>
    ''' VB array bounds are upper indexes, so this holds 27 widths, indexes 0 to 26, one per
    ''' PlayerGridColumns member.
    ''' </summary>
    Private m_nPlayerColumnWidths(26) As Integer
    ''' <summary>
    ''' An upper bound of 8 gives nine slots, indexes 0 to 8.
    ''' </summary>
    Private m_nPoints(8) As Integer
    Private m_bQuota As Boolean = False
    Private m_bFirstRound As Boolean
    Private m_nSide As GARMEREX.TPP.Infrastructure.TPPSide

    Public Sub New(ByVal objSettings As CTPPScoringSettings)
        MyBase.New()

        InitializeComponent()

        ' InitializeComponent must run first so the controls exist before SetupForm receives the
        ' settings.
        SetupForm(objSettings)
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call, not on the finalizer
        ' path where disposing is False; the base Dispose runs in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
