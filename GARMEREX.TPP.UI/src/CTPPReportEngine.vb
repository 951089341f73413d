' Connects the shared report engine to the tournament program and runs its reports. The
' constructor finds the template databases and builds the CReportEngine. It then routes the
' engine's dynamic and static run events to RunReport and its progress event to the progress bar.
' RunReport gets criteria from a built-in or plug-in form, runs or takes the finished report, and
' shows it in a viewer. The scoring helpers look at a report's fields to see whether scoring is
' needed and for which rounds, then run post-process scoring on the global tournament with
' progress messages hooked only for the duration of the call. SetupLogos and
' SetupOptionalConditions push logos and plug-in criteria into the same engine that Dispose
' releases.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Scoring.PostProcess
Imports GARMEREX.Infrastructure.ErrorHandling

Public Class CTPPReportEngine
    Implements IDisposable
    ''' <summary>
    ''' Created in the constructor and used by every other member; Dispose releases it and sets it
    ''' to Nothing, so no member may be used afterwards.
    ''' </summary>
    Private m_objRE As CReportEngine
#Region "Constants"
    ''' <summary>
    ''' Scoring data table names. The checks below upper-case a field's DataTable before the Select
    ''' Case comparison, so these values must stay upper case or they will never match.
    ''' </summary>
    Public Const ScoringTablePlayerGross As String = "PLAYERGROSS"
    Public Const ScoringTablePlayerNet As String = "PLAYERNET"
    Public Const ScoringTablePlayerHBH As String = "PLAYERHBH"
    Public Const ScoringTablePlayerESC As String = "PLAYERESC"
    Public Const ScoringTableTeamGross As String = "TEAMGROSS"
    Public Const ScoringTableTeamNet As String = "TEAMNET"
    Public Const ScoringTableTeamHBH As String = "TEAMHBH"
    Public Const ScoringTablePlayerGrossStableford As String = "PLAYERGROSSSTABLEFORD"
    Public Const ScoringTablePlayerNetStableford As String = "PLAYERNETSTABLEFORD"
    Public Const ScoringTableTeamGrossStableford As String = "TEAMGROSSSTABLEFORD"
    Public Const ScoringTableTeamNetStableford As String = "TEAMNETSTABLEFORD"

    ''' <summary>
    ''' Per-round tables count as player or team scoring in the checks below, just like their
    ''' whole-event counterparts.
    ''' </summary>
    Public Const ScoringTablePlayerGrossRound As String = "PLAYERGROSSROUND"
    Public Const ScoringTablePlayerNetRound As String = "PLAYERNETROUND"
    Public Const ScoringTableTeamGrossRound As String = "TEAMGROSSROUND"
    Public Const ScoringTableTeamNetRound As String = "TEAMNETROUND"
#End Region

    Private Const mc_nScoreNull As Integer = 9999

    ''' <summary>
    ''' Disposes the wrapped engine and drops the reference.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_objRE.Dispose()
        m_objRE = Nothing
    End Sub

    Public Sub New()
        Dim szReportTemplateDatabase As String
        Dim szTemplateDatabase As String
        Dim szDatabase As String
        Dim szConnectionString As String
        Dim szZipFilename As String

        ' Each support file is looked for first in the report database folder and then, if it is
        ' not there, in the application folder. This lets a per-installation copy take precedence.
        szDatabase = TPPGenericFunctions.ReportDatabasePath(Nothing)
        szConnectionString = TPPGenericFunctions.ConnectionString
        szTemplateDatabase = System.IO.Path.Combine(szDatabase, "RPT_TPP2004_TEMPLATE.MDB")

        If Not System.IO.File.Exists(szTemplateDatabase) Then
            szTemplateDatabase = System.IO.Path.Combine(g_szAppPath, "RPT_TPP2004_TEMPLATE.MDB")
        End If

        szReportTemplateDatabase = System.IO.Path.Combine(szDatabase, "GARMEREX.SDB")

        If Not System.IO.File.Exists(szReportTemplateDatabase) Then
            szReportTemplateDatabase = System.IO.Path.Combine(g_szAppPath, "GARMEREX.SDB")
        End If

        'Test to see if the reports have been optained yet.
        szZipFilename = System.IO.Path.Combine(szDatabase, "RPT_TPP2004.MDB")

        ' The connection string, both template databases and the program title are fixed at
        ' construction. A CTPPReportEngine therefore has to be rebuilt to pick up a new database
        ' path.
        m_objRE = New CReportEngine(szConnectionString, szZipFilename, szReportTemplateDatabase, "Tournament Pairing Program", True, szTemplateDatabase)
        ' An empty or missing update path falls back to a fixed default, so the engine always has
        ' somewhere to fetch reports from.
        If m_objRE.UpdatePath Is Nothing OrElse m_objRE.UpdatePath.Length = 0 Then
            m_objRE.UpdatePath = "HTTP://reports.example/TPP/Reports"
        End If

        ' Dynamic and static reports share one handler; RunReport tells them apart through
        ' e.Report.Static.
        AddHandler m_objRE.RunDynamic, AddressOf RunReport
        AddHandler m_objRE.RunStatic, AddressOf RunReport
        AddHandler m_objRE.RunReportProgress, AddressOf RunReportProgress

    End Sub
    Public ReadOnly Property ReportEngine() As CReportEngine
        Get
            ReportEngine = m_objRE
        End Get
    End Property
    ''' <summary>
    ''' True when the field reads a team gross, net or hole-by-hole table, including the per-round
    ''' forms.
    ''' </summary>
    Private Function TeamScoringRequired(ByVal objAField As CAvailableField) As Boolean
        With objAField
            Select Case .DataTable.ToUpper
                Case ScoringTableTeamGross, ScoringTableTeamNet, ScoringTableTeamHBH, ScoringTableTeamGrossRound, ScoringTableTeamNetRound
                    Return True
            End Select
        End With
        Return False
    End Function
    ''' <summary>
    ''' True when the field reads one of the player gross, net or hole-by-hole tables, including the
    ''' per-round forms.
    ''' </summary>
    Private Function PlayerScoringRequired(ByVal objAField As CAvailableField) As Boolean
        With objAField
            Select Case .DataTable.ToUpper
                Case ScoringTablePlayerGross, ScoringTablePlayerNet, ScoringTablePlayerHBH, ScoringTablePlayerGrossRound, ScoringTablePlayerNetRound
                    Return True
            End Select
        End With
        Return False
    End Function
    ''' <summary>
    ''' The ESC table is kept apart from the other player tables, so check types can include or
    ''' exclude it on its own.
    ''' </summary>
    Private Function PlayerESCScoringRequired(ByVal objAField As CAvailableField) As Boolean
        Return String.Compare(objAField.DataTable.ToUpper, ScoringTablePlayerESC, True) = 0
    End Function
    ''' <summary>
    ''' Combines the three table checks according to nCheckType. A Nothing field, or a check type
    ''' with no matching Case, falls through and returns the Boolean default, False.
    ''' </summary>
    Private Function ScoringRequired(ByVal objAField As CAvailableField, ByVal nCheckType As TPPReportEngineScoringType) As Boolean
        If Not objAField Is Nothing Then
            Select Case nCheckType
                Case TPPReportEngineScoringType.All
                    Return PlayerScoringRequired(objAField) OrElse TeamScoringRequired(objAField) OrElse PlayerESCScoringRequired(objAField)
                Case TPPReportEngineScoringType.ESC
                    Return PlayerESCScoringRequired(objAField)
                Case TPPReportEngineScoringType.Player
                    Return PlayerScoringRequired(objAField)
                Case TPPReportEngineScoringType.PlayerOrESC
                    Return PlayerScoringRequired(objAField) OrElse PlayerESCScoringRequired(objAField)
                Case TPPReportEngineScoringType.PlayerOrTeam
                    Return PlayerScoringRequired(objAField) OrElse TeamScoringRequired(objAField)
                Case TPPReportEngineScoringType.Team
                    Return TeamScoringRequired(objAField)
                Case TPPReportEngineScoringType.TeamOrESC
                    Return TeamScoringRequired(objAField) OrElse PlayerESCScoringRequired(objAField)
            End Select
        End If
    End Function
    ''' <summary>
    ''' Stops at the first section whose group-header field or database field matches nCheckType, so
    ''' later sections are never examined. Only Database fields are tested; other field types, such
    ''' as concatenations, never trigger scoring here. A report with no sections returns False.
    ''' </summary>
    Public Function ScoringRequired(ByVal objReport As CReport, ByVal nCheckType As TPPReportEngineScoringType) As Boolean
        Dim objSection As CSection
        Dim objFField As CField
        Dim bRunScoring As Boolean = False

        For Each objSection In objReport.Sections
            ' A group header's own grouping field is tested first. Its fields are tested only if
            ' the header does not already require scoring.
            If objSection.Section = ReportSectionType.GroupHeader Then
                bRunScoring = ScoringRequired(CType(objSection, CSectionGroupHeader).AvailableField, nCheckType)
            End If

            If Not bRunScoring Then
                For Each objFField In objSection.Fields
                    Select Case objFField.FieldType
                        Case ReportFieldTypes.Database
                            bRunScoring = ScoringRequired(CType(objFField, CFieldDatabase).AvailableField, nCheckType)
                    End Select

                    If bRunScoring Then
                        Exit For
                    End If
                Next objFField
            End If

            If bRunScoring Then
                Exit For
            End If
        Next

        Return bRunScoring
    End Function

    ''' <summary>
    ''' Collects the distinct round numbers that the report's fields pivot on, through either a
    ''' "Round" or a "Round Position" pivot column (matched case-insensitively). Values keep the
    ''' order of first appearance. For example, fields pivoted on 2, 1 and 2 give {2, 1}. A report
    ''' with no such fields gives an empty array.
    ''' </summary>
    Public Function ReportRoundList(ByVal objReport As CReport) As Integer()
        Dim objAField As CAvailableField
        Dim objFDatabase As CFieldDatabase
        Dim objFConcat As CFieldConcat
        Dim objFConcatItem As CFieldConcatItem
        Dim objFField As CField
        Dim nRound As Integer
        Dim arRounds As ArrayList = New ArrayList
        Dim objSection As CSection

        For Each objSection In objReport.Sections
            For Each objFField In objSection.Fields
                Select Case objFField.FieldType
                    Case ReportFieldTypes.Database
                        objFDatabase = CType(objFField, CFieldDatabase)
                        objAField = objFDatabase.AvailableField
                        ' Unlike the concatenation branch below, this branch assumes a database
                        ' field always has an AvailableField.
                        If objAField.PivotValue Then
                            If String.Compare(objAField.PivotColumnName, "Round", True) = 0 OrElse String.Compare(objAField.PivotColumnName, "Round Position", True) = 0 Then
                                ' The pivot value is stored on the report field, not on the
                                ' available field. CInt will throw if it cannot be converted to a
                                ' number.
                                nRound = CInt(objFDatabase.PivotValue)
                                If Not arRounds.Contains(nRound) Then arRounds.Add(nRound)
                            End If
                        End If
                    Case ReportFieldTypes.Concatenation
                        objFConcat = CType(objFField, CFieldConcat)
                        ' Each item of a concatenated field can pivot on its own round, so every
                        ' item is checked; items with no available field are skipped.
                        For Each objFConcatItem In objFConcat.Items
                            objAField = objFConcatItem.AvailableField
                            If Not objAField Is Nothing AndAlso objAField.PivotValue Then
                                If String.Compare(objAField.PivotColumnName, "Round", True) = 0 OrElse String.Compare(objAField.PivotColumnName, "Round Position", True) = 0 Then
                                    nRound = CInt(objFConcatItem.PivotValue)
                                    If Not arRounds.Contains(nRound) Then arRounds.Add(nRound)
                                End If
                            End If
                        Next
                End Select
            Next
        Next

        Return CType(arRounds.ToArray(GetType(Int32)), Integer())
    End Function

    ''' <summary>
    ''' Ringer scoring over the global tournament. Progress handlers are attached before the
    ''' post-process run and detached after it, so progress only shows while this call is in
    ''' progress.
    ''' </summary>
    Public Function RunScoringRinger(ByVal objReport As CReport, ByVal bFlighted As Boolean, ByVal nScoring As TPPRingerValues, ByVal nBalls As Integer, ByVal nTieBreak As Scoring.PostProcess.TPPTieBreakMethod, ByVal nSide As TPPSide, ByVal nLeaderboard As TPPScoringLeaderboard, ByVal objRounds As CRounds, Optional ByVal nLeaderboardValue As Integer = 0, Optional ByVal nFlightGroupID As Integer = 0) As DataSet
        Dim objScoringPostProcess As New CScoringPostProcess
        Dim objDataSet As DataSet
        Dim eCrit As TPPReportEngineRGConstants

        'Hook into the progress events.  This is so the user gets feedback while
        'TPP does the scoring.
        ScoringPostHookProgressMessages(objScoringPostProcess)

        eCrit = GetRGConstant(objReport.Parent.ReportGroupID)

        objDataSet = objScoringPostProcess.RunScoringWithRinger(g_objTournament, bFlighted, nTieBreak, nLeaderboard, objRounds, nScoring, nBalls, nSide, nLeaderboardValue, nFlightGroupID, False)

        ScoringPostUnhookProgressMessages(objScoringPostProcess)
        objScoringPostProcess = Nothing

        Return objDataSet
    End Function
    ''' <summary>
    ''' Newspaper report groups, flighted or not, for players or teams, go to the newspaper scoring
    ''' run. That run does not take bMultiple. Every other group goes to the general run. For
    ''' example, a report in ScoringTeamNewspaperFlighted takes the first branch no matter what
    ''' bMultiple is.
    ''' </summary>
    Public Function RunScoring(ByVal bTeam As Boolean, ByVal bFlighted As Boolean, ByVal bMultiple As Boolean, ByVal objReport As CReport, ByVal nHandicapMethod As TPPHandicapMethod, ByVal nScoreType As TPPScoreType, ByVal nTieBreak As Scoring.PostProcess.TPPTieBreakMethod, ByVal nLeaderboard As TPPScoringLeaderboard, ByVal objRounds As CRounds, Optional ByVal nTeamGroupID As Integer = 0, Optional ByVal nLeaderboardValue As Integer = 0, Optional ByVal nFlightGroupID As Integer = 0, Optional ByVal bPairing As Boolean = False, Optional ByVal bIncludeStatusedPlayers As Boolean = False) As DataSet
        Dim objScoringPostProcess As New CScoringPostProcess
        Dim objDataSet As DataSet

        ScoringPostHookProgressMessages(objScoringPostProcess)

        Select Case GetRGConstant(objReport.Parent.ReportGroupID)
            Case TPPReportEngineRGConstants.ScoringPlayerNewspaper, TPPReportEngineRGConstants.ScoringPlayerNewspaperFlighted, TPPReportEngineRGConstants.ScoringTeamNewspaper, TPPReportEngineRGConstants.ScoringTeamNewspaperFlighted
                objDataSet = objScoringPostProcess.RunScoringWithNewspaper(g_objTournament, bTeam, bFlighted, nHandicapMethod, nScoreType, nTieBreak, nLeaderboard, objRounds, nTeamGroupID, nLeaderboardValue, nFlightGroupID, bPairing, False, False, bIncludeStatusedPlayers)
            Case Else
                objDataSet = objScoringPostProcess.RunScoring(g_objTournament, bTeam, bFlighted, bMultiple, nHandicapMethod, nScoreType, nTieBreak, nLeaderboard, objRounds, nTeamGroupID, nLeaderboardValue, nFlightGroupID, bPairing, True, False, bIncludeStatusedPlayers)
        End Select

        ScoringPostUnhookProgressMessages(objScoringPostProcess)
        objScoringPostProcess = Nothing
        Return objDataSet
    End Function
    ''' <summary>
    ''' Skins scoring takes no tournament argument and no report-group check. Only the team flag,
    ''' rounds and group IDs are passed on.
    ''' </summary>
    Public Function RunScoringSkins(ByVal bTeam As Boolean, ByVal objReport As CReport, ByVal objRounds As CRounds, Optional ByVal nTeamGroupID As Integer = 0, Optional ByVal nFlightGroupID As Integer = 0) As DataSet
        Dim objScoringPostProcess As New CScoringPostProcess
        Dim objDataSet As DataSet

        ScoringPostHookProgressMessages(objScoringPostProcess)

        objDataSet = objScoringPostProcess.RunScoringSkins(bTeam, objRounds, nTeamGroupID, nFlightGroupID)

        ScoringPostUnhookProgressMessages(objScoringPostProcess)
        objScoringPostProcess = Nothing
        Return objDataSet
    End Function
    ''' <summary>
    ''' Handles both run events. First it gathers criteria: tournament-group reports need no form,
    ''' and every other group needs a criteria form. Then, if the report is to run, the finished
    ''' ActiveReport is shown modally. The progress bar is cleared at the end, whichever way the
    ''' method went.
    ''' </summary>
    Public Sub RunReport(ByVal sender As Object, ByVal e As CReportEngine.RunReportEventArgs)
        SetWaitCursor(True)
        Dim bRunReport As Boolean
        Dim objFReportCriteria As frmReportCriteria
        Dim szWhereClause As String
        Dim objDataSet As DataSet
        Dim nRepeatCount As Integer
        Dim objParams As Specialized.NameValueCollection
        Dim objARReport As DataDynamics.ActiveReports.ActiveReport
        Dim szPrinter As String
        Dim szSkipPositions As Integer
        Dim szOptionFormNamespace As String
        Dim szAssembly As String = Me.GetType.Namespace
        Dim szTypeName As String
        Dim objPluginHost As TPPPlugInServices.AvailablePlugin
        Dim objFViewer As frmViewer

        ' Only static reports can carry their own plug-in namespace. Dynamic reports, and static
        ' ones without a namespace, use the namespace of their report group.
        If e.Report.Static Then szOptionFormNamespace = e.Report.OptionFormNamespace
        If szOptionFormNamespace Is Nothing Then szOptionFormNamespace = e.Report.Parent.OptionFormNamespace

        Select Case GetRGConstant(e.Report.Parent.ReportGroupID)
            ' Tournament reports are filtered only to the current tournament, so they run
            ' immediately and never show a criteria form.
            Case TPPReportEngineRGConstants.Tournament
                szWhereClause = String.Format("TournamentID = {0}", g_objTournament.TournamentID)
                objParams = New Specialized.NameValueCollection
                objParams.Add("TournamentID", g_objTournament.TournamentID.ToString)
                bRunReport = True
            Case Else
                ' The form type name follows the same static/group rule as the namespace above.
                If e.Report.Static Then
                    szTypeName = e.Report.OptionForm
                Else
                    szTypeName = e.Report.Parent.OptionForm
                End If

                ' With no plug-in namespace, the form is created by reflection from a type in this
                ' class's namespace. The name given to Type.GetType carries no assembly, so the
                ' form type must live in an assembly that Type.GetType can resolve without one.
                If szOptionFormNamespace Is Nothing OrElse szOptionFormNamespace.Length = 0 Then
                    szTypeName = String.Format("{0}.{1}", szAssembly, szTypeName)
                    objFReportCriteria = CType(Activator.CreateInstance(Type.GetType(szTypeName)), frmReportCriteria)
                Else
                    ' A plug-in report supplies its own criteria form, chosen by name.
                    objPluginHost = g_objPlugInHost.FindPluginByNamespace(szOptionFormNamespace)
                    If objPluginHost.IsTPPPluginReport Then
                        objFReportCriteria = objPluginHost.PluginReport.ReportForm(szTypeName)
                    End If
                End If
                ' A namespace of no loaded report plugin gives no criteria form: the report is not run.
                If objFReportCriteria Is Nothing Then
                    MessageBox.Show("The plug-in for this report is not loaded.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Select
                End If

                objFReportCriteria.SetupForm(e.Report)
                ' OK shows the form modally and runs only if the user accepts. RunReport runs with
                ' no dialog. NoData never runs and shows the message below.
                Select Case objFReportCriteria.LoadStatus
                    Case frmReportCriteria.GARMEREXReportLoadStatus.OK
                        bRunReport = SetupModalDialog(objFReportCriteria, False) = DialogResult.OK
                    Case frmReportCriteria.GARMEREXReportLoadStatus.RunReport
                        bRunReport = True
                    Case frmReportCriteria.GARMEREXReportLoadStatus.NoData
                        bRunReport = False
                End Select

                ' Lets the UI repaint after the dialog closes, before the possibly long report run
                ' starts.
                Application.DoEvents()
                If bRunReport Then
                    ' A static report is built entirely by its criteria form. For a dynamic
                    ' report, the form only supplies the filter, parameters, data, repeat count,
                    ' skip positions and printer, and the report is run later.
                    If e.Report.Static Then
                        objARReport = objFReportCriteria.RunReport
                    Else
                        szWhereClause = objFReportCriteria.WhereClause
                        objParams = objFReportCriteria.Parameters
                        objDataSet = objFReportCriteria.Data
                        nRepeatCount = objFReportCriteria.RepeatCount
                        szSkipPositions = objFReportCriteria.SkipPositions
                        szPrinter = objFReportCriteria.Printer
                    End If
                ElseIf objFReportCriteria.LoadStatus = frmReportCriteria.GARMEREXReportLoadStatus.NoData Then
                    MessageBox.Show("No data exists for this report.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                ' The criteria form is closed and disposed on every path that got a form. The
                ' missing-plug-in path leaves the Select before this point.
                objFReportCriteria.Close()
                objFReportCriteria.Dispose()
                objFReportCriteria = Nothing
        End Select

        ' The wait cursor is cleared before the viewer opens, because the dynamic report run below
        ' reports through the progress bar instead.
        SetWaitCursor(False)
        If bRunReport Then
            Dim objR As Rectangle
            Dim szLocation As Point
            Dim szSize As Size
            Application.DoEvents()
            ' Static reports already have objARReport from their criteria form; only dynamic
            ' reports are run here, with the collected criteria.
            If Not e.Report.Static Then objARReport = e.Report.RunReport(szWhereClause, objParams, objDataSet, True, szPrinter, szSkipPositions, nRepeatCount)
            objFViewer = New frmViewer(m_objRE, objARReport, e.Report.Name, False)

            ' On NT-family platforms the viewer is simply maximised; elsewhere it is sized and
            ' placed by hand to fill the primary screen's working area.
            If System.Environment.OSVersion.Platform = PlatformID.Win32NT Then
                objFViewer.WindowState = FormWindowState.Maximized
            Else
                objFViewer.WindowState = FormWindowState.Normal

                objR = Screen.PrimaryScreen.WorkingArea
                szLocation = New Point(objR.Left, objR.Top)
                objFViewer.Location = szLocation
                szSize = New Size(objR.Width, objR.Height)
                objFViewer.Size = szSize
            End If

            ' Shown modally, so RunReport does not return until the viewer is closed.
            SetupModalDialog(objFViewer, True)
            objFViewer = Nothing
        End If
        ' Resets the progress bar after every run, whether it succeeded, was cancelled or had no
        ' data.
        SetProgressBar(Nothing, 0)

    End Sub
    ''' <summary>
    ''' Passes report engine progress text and value straight to the application's progress bar.
    ''' </summary>
    Public Sub RunReportProgress(ByVal sender As Object, ByVal e As CReportEngine.RunReportProgressEventArgs)
        SetProgressBar(e.Text, e.Value)
    End Sub

    ''' <summary>
    ''' Same forwarding as RunReportProgress, for scoring progress events.
    ''' </summary>
    Public Sub ScoringProgress(ByVal sender As Object, ByVal e As TPP.Scoring.TPPScoringProgressEventArgs)
        SetProgressBar(e.Text, e.Value)
    End Sub
    ''' <summary>
    ''' Copies the application's logos into the engine. When there is no second association logo,
    ''' the first is used in its place, so the Association2 slot is always filled from a logo
    ''' object.
    ''' </summary>
    Public Sub SetupLogos()
        m_objRE.AssociationLogos.Logo(ReportAssociationLogo.Combined) = g_objLogo.AssociationCombined
        m_objRE.AssociationLogos.Logo(ReportAssociationLogo.Association1) = g_objLogo.Association1
        If g_objLogo.Association2 Is Nothing Then
            m_objRE.AssociationLogos.Logo(ReportAssociationLogo.Association2) = g_objLogo.Association1
        Else
            m_objRE.AssociationLogos.Logo(ReportAssociationLogo.Association2) = g_objLogo.Association2
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the engine's optional conditions from scratch. Each loaded plug-in that is a report
    ''' plug-in adds its report-group criteria, and entries with no plug-in object are skipped. With
    ''' no such plug-ins the engine gets an empty collection.
    ''' </summary>
    Public Sub SetupOptionalConditions()
        Dim objCol As Specialized.StringCollection
        Dim objP As TPPPlugInServices.AvailablePlugin

        objCol = New Specialized.StringCollection
        For Each objP In g_objPlugInList
            If Not objP.Plugin Is Nothing Then
                If objP.IsTPPPluginReport Then
                    objCol.Add(objP.PluginReport.ReportGroupCriteria)
                End If
            End If
        Next
        m_objRE.OptionalConditions = objCol
    End Sub
    ''' <summary>
    ''' A plain cast with no range check: an ID with no matching enum member still converts, and
    ''' falls into the Case Else branches of the callers.
    ''' </summary>
    Public Function GetRGConstant(ByVal nValue As Integer) As TPPReportEngineRGConstants
        Return CType(nValue, TPPReportEngineRGConstants)
    End Function
End Class
