' Builds the selection dialog for the round robin pairings report and then produces that report.
' SetupForm uses the report group to decide whether player groups are shown, lists the matching
' round robin and segmented match groups, and fills each option combo with display text keyed by
' an enum member name. ValidateForm requires at least one listed group to be selected. RunReport
' turns the combo keys back into enum values and the selected keys back into match groups for
' rptRRPairings. m_objMGList and m_bPlayers carry state from SetupForm into RunReport, so
' SetupForm must run first.
Imports GARMEREX.TPP.BusinessLayer
Imports Infrastructure = GARMEREX.Infrastructure

Public Class frmReportSelectionRoundRobin
    Inherits frmReportSelectionDynamic

    ''' <summary>
    ''' Match groups of the current tournament, kept so RunReport can look up the selected items by
    ''' ID.
    ''' </summary>
    Private m_objMGList As CMatchGroups
    ''' <summary>
    ''' Set from the report group in SetupForm; it filters the list and is passed on to the report.
    ''' </summary>
    Private m_bPlayers As Boolean = False

    Public Overrides Sub SetupForm(ByVal objReport As GARMEREX.Infrastructure.Reports.CReport)
        SetWaitCursor(True)
        m_objMGList = g_objTournament.MatchGroups()

        ' Group 25 selects player flights and group 26 the others. Any other ID leaves m_bPlayers
        ' at its current value, which is False on first use.
        Select Case objReport.Parent.ReportGroupID
            Case 26
                m_bPlayers = False
            Case 25
                m_bPlayers = True

        End Select

        Dim objMG As CMatchGroup

        For Each objMG In m_objMGList
            ' A group is listed only if its flight group's Players flag equals m_bPlayers and its
            ' type is round robin or segmented.
            If objMG.Flight.FlightGroup.Players = m_bPlayers Then
                Select Case objMG.MatchType
                    Case TPPMatchGroupTypes.RoundRobin, TPPMatchGroupTypes.Segmented
                        ' The key is the match group ID as text, which RunReport parses back to
                        ' find the group.
                        lstRR.AddItem(objMG.Name, objMG.MatchGroupID.ToString())
                End Select
            End If
        Next

        ' Each key is the enum member's ToString, so RunReport can rebuild the value with
        ' Enum.Parse. Selecting index 0 ensures a key is always present.
        With cboName
            .AddItem("Last Name, First Name", rptRRPairings.NameDisplay.LastFirst.ToString)
            .AddItem("First Name/Last Name", rptRRPairings.NameDisplay.FirstLast.ToString)
            .AddItem("Last Name, First Initial", rptRRPairings.NameDisplay.LastFirstInitial.ToString)
            .AddItem("Last Name Only", rptRRPairings.NameDisplay.LastOnly.ToString)
            .SelectedIndex = 0
        End With

        With cboSeed
            .AddItem("1, 2, 3, ...", rptRRPairings.SeedMethod.Numeric.ToString)
            .AddItem("A, B, C, ...", rptRRPairings.SeedMethod.Alpha.ToString)
            .SelectedIndex = 0
        End With

        With cboIndex
            .AddItem("Handicap Index", rptRRPairings.HIDisplay.HI.ToString)
            .AddItem("Course Handicap", rptRRPairings.HIDisplay.CH.ToString)
            .SelectedIndex = 0
        End With

        With cboDate
            ' Each caption previews its style on the current date, so the user sees how today
            ' would look in that format.
            .AddItem(rptRRPairings.DateFormat(Now, rptRRPairings.DateDisplay.DayAndFullDate), rptRRPairings.DateDisplay.DayAndFullDate.ToString)
            .AddItem(rptRRPairings.DateFormat(Now, rptRRPairings.DateDisplay.DayAndFullShortDate), rptRRPairings.DateDisplay.DayAndFullShortDate.ToString)
            .AddItem(rptRRPairings.DateFormat(Now, rptRRPairings.DateDisplay.DayAndMonthDay), rptRRPairings.DateDisplay.DayAndMonthDay.ToString)
            .AddItem(rptRRPairings.DateFormat(Now, rptRRPairings.DateDisplay.DayAndMonthDayShort), rptRRPairings.DateDisplay.DayAndMonthDayShort.ToString)
            .AddItem(rptRRPairings.DateFormat(Now, rptRRPairings.DateDisplay.FullDate), rptRRPairings.DateDisplay.FullDate.ToString)
            .AddItem(rptRRPairings.DateFormat(Now, rptRRPairings.DateDisplay.FullShortDate), rptRRPairings.DateDisplay.FullShortDate.ToString)
            .AddItem(rptRRPairings.DateFormat(Now, rptRRPairings.DateDisplay.MonthDay), rptRRPairings.DateDisplay.MonthDay.ToString)
            .AddItem(rptRRPairings.DateFormat(Now, rptRRPairings.DateDisplay.MonthDayShort), rptRRPairings.DateDisplay.MonthDayShort.ToString)
            .AddItem(rptRRPairings.DateFormat(Now, rptRRPairings.DateDisplay.Day), rptRRPairings.DateDisplay.Day.ToString)
            .AddItem("<None>", rptRRPairings.DateDisplay.None.ToString)
            .SelectedIndex = 0
        End With

        With cboCourse
            .AddItem("Full Course Name", rptRRPairings.CourseDisplay.Full.ToString)
            .AddItem("Course Name Only", rptRRPairings.CourseDisplay.CourseOnly.ToString)
            .AddItem("<None>", rptRRPairings.CourseDisplay.None.ToString)
            .SelectedIndex = 0
        End With

        MyBase.SetupForm(objReport)

        SetWaitCursor(False)
    End Sub

    Public Overrides Function ValidateForm() As Boolean
        ' An empty selection makes the form invalid and shows an error box.
        Dim bValid As Boolean = lstRR.SelectedItems.Count > 0

        If Not bValid Then
            MessageBox.Show("Please select at least one Round Robin Match and try again.", _
                "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return bValid
    End Function

    Public Overrides Function RunReport() As DataDynamics.ActiveReports.ActiveReport
        Dim Seed As rptRRPairings.SeedMethod = CType([Enum].Parse(GetType(rptRRPairings.SeedMethod), cboSeed.Value), rptRRPairings.SeedMethod)
        Dim Name As rptRRPairings.NameDisplay = CType([Enum].Parse(GetType(rptRRPairings.NameDisplay), cboName.Value), rptRRPairings.NameDisplay)
        Dim HIDisp As rptRRPairings.HIDisplay = CType([Enum].Parse(GetType(rptRRPairings.HIDisplay), cboIndex.Value), rptRRPairings.HIDisplay)
        Dim DateDisp As rptRRPairings.DateDisplay = CType([Enum].Parse(GetType(rptRRPairings.DateDisplay), cboDate.Value), rptRRPairings.DateDisplay)
        Dim CourseDisp As rptRRPairings.CourseDisplay = CType([Enum].Parse(GetType(rptRRPairings.CourseDisplay), cboCourse.Value), rptRRPairings.CourseDisplay)
        Dim objMGs As New ArrayList
        Dim objItem As GARMEREX.Infrastructure.Controls.CItem

        ' Each selected key is parsed to an integer and resolved in m_objMGList, and the groups
        ' are added in the order SelectedItems returns them.
        For Each objItem In lstRR.SelectedItems
            objMGs.Add(m_objMGList.Find(Integer.Parse(objItem.Key)))
        Next

        Dim rptMatchList As rptRRPairings

        SetWaitCursor(True)
        ' m_bPlayers and the two checkbox states go straight into the report, which is run before
        ' it is returned.
        rptMatchList = New rptRRPairings(objMGs, Name, Seed, HIDisp, CourseDisp, DateDisp, m_bPlayers, chkShowHeader.Checked, chkShowFooter.Checked)
        rptMatchList.Run()
        SetWaitCursor(False)

        Return rptMatchList
    End Function

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        ' Selects every listed group; cmdClear calls the same helper with False to deselect all.
        GARMEREX.Infrastructure.Utilities.Controls.ListboxSelectAll(lstRR, True)
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        GARMEREX.Infrastructure.Utilities.Controls.ListboxSelectAll(lstRR, False)
    End Sub
End Class
