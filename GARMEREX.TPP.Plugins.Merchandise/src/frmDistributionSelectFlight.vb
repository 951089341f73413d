' Dialog that lets the user pick one flight by first choosing one of the tournament's flight
' groups. The constructor fills the group combo and preselects the passed flight's group and
' flight, or the none entry when no flight is passed. Each group change reloads m_objFlights from
' the chosen group and refills the flight combo. Flight then reads the final choice back from
' m_objFlights.
Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.BusinessLayer.CFlightGroups
Imports GARMEREX.TPP.BusinessLayer.CFlightGroup
Imports GARMEREX.TPP.BusinessLayer.CFlights
Imports GARMEREX.TPP.BusinessLayer.CFlight

Public Class frmDistributionSelectFlight

    Private m_objTournament As CTournament
    Private m_objFlightGroups As CFlightGroups
    ''' <summary>
    ''' Flights of the currently selected group. This is Nothing when no group resolves, which
    ''' disables cboFlight and makes Flight return Nothing.
    ''' </summary>
    Private m_objFlights As CFlights

    Public Sub New(ByVal objTournament As CTournament, ByVal objFlight As CFlight)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTournament, objFlight)

    End Sub

    Private Sub SetupForm(ByVal objTournament As CTournament, ByVal objFlight As CFlight)

        Dim objFlightGroup As CFlightGroup

        Call SetWaitCursor(True)

        m_objFlightGroups = objTournament.FlightGroups()
        With cboFlightGroup
            .AddItem(gc_szNone, gc_nNone.ToString)
            For Each objFlightGroup In m_objFlightGroups
                .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
            Next
            If objFlight Is Nothing Then
                .Value = gc_nNone.ToString
            Else
                ' Order matters here: the flight id can only match an item once cboFlight holds
                ' that group's flights.
                .Value = objFlight.FlightGroup().FlightGroupID.ToString
                cboFlight.Value = objFlight.FlightID.ToString
            End If
        End With

        Call SetWaitCursor(False)

    End Sub

    Private Function GetFlightGroup() As CFlightGroup

        Dim nFlightGroupID As Integer

        ' With no selection the function ends without a Return and so yields Nothing.
        If cboFlightGroup.SelectedIndex < 0 Then
        Else
            nFlightGroupID = Convert.ToInt32(cboFlightGroup.Value)
            Return m_objFlightGroups.Find(nFlightGroupID)
        End If

    End Function

    Public Function Flight() As CFlight

        Dim nFlightID As Integer

        ' Nothing is returned when no flight item is chosen or no group's flights are loaded.
        If cboFlight.SelectedIndex < 0 OrElse m_objFlights Is Nothing Then
        Else
            nFlightID = Convert.ToInt32(cboFlight.Value)
            Return m_objFlights.Find(nFlightID)
        End If

    End Function

    Private Sub PopulateFlights()

        Dim sText As String
        Dim sValue As String
        Dim objFlight As CFlight

        ' Text and value are saved before clearing so that a choice survives a group change. If
        ' the old flight id is also in the new list, it stays selected. Otherwise the old text is
        ' put back, and if that leaves nothing selected, the first flight is chosen. For example,
        ' if id 7 was chosen and the new group lacks 7 but has flights 4 and 5, flight 4 becomes
        ' selected.
        With cboFlight
            .BeginUpdate()
            sText = .Text
            sValue = .Value
            .Items.Clear()

            If m_objFlights Is Nothing Then
            Else
                For Each objFlight In m_objFlights
                    .AddItem(objFlight.Name, objFlight.FlightID.ToString)
                Next
                If .FindItem(sValue) Is Nothing Then
                    .Text = sText
                Else
                    .Value = sValue
                End If
                If .SelectedIndex < 0 AndAlso .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
            End If

            .Enabled = Not m_objFlights Is Nothing
            .EndUpdate()
        End With

    End Sub

    Private Sub cboFlightGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFlightGroup.SelectedIndexChanged
        Dim objFlightGroup As CFlightGroup

        objFlightGroup = GetFlightGroup()
        If objFlightGroup Is Nothing Then
            m_objFlights = Nothing
        Else
            m_objFlights = objFlightGroup.Flights
        End If

        PopulateFlights()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
