' Lets the user split a flight group's flights between an available list and a selected list in a
' two-pane grid, then returns the selection as a new flight list. The constructor stores the group
' and the optional current list, then fills the grid. Flights already in the given list go to the
' selected side, and every other flight in the group goes to the available side. FlightList
' rebuilds a list from the selected rows by looking up each hidden ID in the group's flights.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.GenericFunctions.MiscFunctions
Imports GARMEREX.GARMEREXFlexGridFunctions
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Controls.Grid


Public Class frmPairingFlights

	Public Sub New(ByVal objFlightGroup As CFlightGroup, ByVal objFlightList As CFlightList)

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
        SetupForm(objFlightGroup, objFlightList)

	End Sub

	'Class variables
	Private m_objFlightGroup As CFlightGroup
	Private m_objFlights As CFlights
	Private m_objFlightList As CFlightList

	''' <summary>
	''' Arrays are sized columns by rows and indexed with the enum below, where FlightID is 0 and
	''' FlightName is 1.
	''' </summary>
	Private Const mc_nCols As Int32 = 2

	Private Enum GARMEREXGridColumns
		FlightID
		FlightName
    End Enum

#Region " Implementation Routines"

    'SetupForm
    Private Sub SetupForm(ByVal objFlightGroup As CFlightGroup, ByVal objFlightList As CFlightList)
        SetupGrid()
        m_objFlightGroup = objFlightGroup
        m_objFlightList = objFlightList
        m_objFlights = objFlightGroup.Flights

        lblFlightGroup.Text = objFlightGroup.Name
        PopulateList()

    End Sub

    'SetupGrid
    Private Sub SetupGrid()
		With gsFlight
			.Redraw = False

			Dim col As SelectionColumn
			' The hidden integer ID column is what FlightList reads to map a row back to a flight.
			col = .Columns.Add(GetType(System.Int32))
			col.Visible = False
			col = .Columns.Add(GetType(System.String))
			col.Caption = "Flight"

			.Redraw = True
		End With

		End Sub

	Private Sub PopulateList()
		Dim objFlightListItem As CFlightListItem
		Dim objFlight As CFlight
		Dim i, nAvail As Int32
		Dim arrAvail(,), arrCurrent(,) As Object

		If Not (m_objFlightList Is Nothing) Then
			' One row per list item, so a list of 3 gives bounds (1, 2).
			ReDim arrCurrent(mc_nCols - 1, m_objFlightList.Count - 1)
		End If

		With gsFlight
			.Redraw = False
			.Available.Clear()
			.Selected.Clear()

			'Put all Current Flights in the Grid
			If Not (m_objFlightList Is Nothing) Then
				For Each objFlightListItem In m_objFlightList
					arrCurrent(GARMEREXGridColumns.FlightID, i) = objFlightListItem.FlightID
					arrCurrent(GARMEREXGridColumns.FlightName, i) = objFlightListItem.Flight.Name
					i += 1
				Next
			End If

			'find all available flights and put in grid
			For Each objFlight In m_objFlights
				' A flight is available only when there is no list or the list lacks its ID, so no
				' flight shows on both sides.
				If (m_objFlightList Is Nothing) OrElse (m_objFlightList.Find(objFlight.FlightID, TPPFlightListFind.FlightID) Is Nothing) Then
					' Preserve can only grow the last dimension, which is why rows are the second
					' index.
					ReDim Preserve arrAvail(mc_nCols - 1, nAvail)

					arrAvail(GARMEREXGridColumns.FlightID, nAvail) = objFlight.FlightID
					arrAvail(GARMEREXGridColumns.FlightName, nAvail) = objFlight.Name
					nAvail += 1
				End If
			Next

			' arrAvail stays Nothing when no flight is available, hence the count checks.
			If nAvail > 0 Then .Available.Add(arrAvail, False)
			If i > 0 Then .Selected.Add(arrCurrent, False)

			.Redraw = True
		End With
    End Sub

#End Region

#Region " Properties"

    'Property:  FlightList
    Public ReadOnly Property FlightList() As CFlightList
        Get
            Dim objFlightList As New CFlightList(m_objFlightGroup)
            Dim i, nFlightID As Int32

            For i = 0 To gsFlight.Selected.Count - 1
                nFlightID = CType(gsFlight.Selected.Item(i, GARMEREXGridColumns.FlightID), Int32)
                objFlightList.Add(m_objFlights.Find(nFlightID))
            Next

            Return objFlightList
        End Get
    End Property

#End Region

End Class
