Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Controls.Grid

Partial Public Class frmDistributionRunFlight

    Public Sub New(objFlightGroup As CFlightGroup, objFlightList As CFlightList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Call SetupForm(objFlightGroup, objFlightList)

    End Sub

    ' Member variables
    Private m_objFlightGroup As CFlightGroup
    Private m_objFlights As CFlights
    Private m_objFlightList As CFlightList
    Private Const mc_nCols As Integer = 2

    ''' <summary>
    ''' The member order must match the column order added in SetupGrid: FlightID is column 0 and
    ''' FlightName is column 1. These values index the grid columns and the first dimension of the
    ''' row arrays.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        FlightID
        FlightName
    End Enum

    Private Sub SetupForm(objFlightGroup As CFlightGroup, objFlightList As CFlightList)

        ' Setup the Grid
        Call SetupGrid()

        ' Save the Flight Group and Flight List
        m_objFlightGroup = objFlightGroup
        m_objFlightList = objFlightList
        m_objFlights = objFlightGroup.Flights()

        ' Display the Flight Group
        lblFlightGroup.Text = objFlightGroup.Name

        ' Populate the List
        Call PopulateList()

    End Sub

    Private Sub SetupGrid()

        ' Temp Vars
        Dim g As GARMEREXSelection = gsFlight
        Dim l_SelColumn As SelectionColumn

        With g

            .Redraw = False

            ' Flight ID
            l_SelColumn = .Columns.Add(GetType(System.Int32))
            ' The hidden ID column carries the key that FlightList uses to find each selected
            ' flight.
            l_SelColumn.Visible = False

            ' Flight
            l_SelColumn = .Columns.Add(GetType(System.String))
            l_SelColumn.Caption = "Flight"

            .Redraw = True

        End With

        ' Destroy the Temp Vars
        g = Nothing

    End Sub

    Private Sub PopulateList()

        ' Temp Vars
        Dim g As GARMEREXSelection = gsFlight
        Dim nRow As Integer
        Dim avAvailable(,) As Object
        Dim nAvailable As Integer
        Dim avSelected(,) As Object
        Dim nSelected As Integer
        Dim objFlightListItem As CFlightListItem
        Dim objFlight As CFlight

        ' Redimension the arrays
        If m_objFlightList IsNot Nothing Then ReDim avSelected(1, m_objFlightList.Count - 1)

        With g

            ' Prevent Screen updates
            .Redraw = False

            ' Clear all
            .Available.Clear()
            .Selected.Clear()

            ' Populate the Selected flight list
            If m_objFlightList IsNot Nothing Then
                For Each objFlightListItem In m_objFlightList
                    ' The arrays are indexed (column, row). ReDim Preserve can only grow the last
                    ' dimension, so rows must be the last index.
                    avSelected(GARMEREXGridColumns.FlightID, nSelected) = objFlightListItem.FlightID
                    avSelected(GARMEREXGridColumns.FlightName, nSelected) = objFlightListItem.Flight.Name
                    nSelected += 1
                Next
            End If

            ' Populate the available flight list.  If a flight was found
            ' in the selected flight list then don't add it to the available list.
            ' We've already added it
            For Each objFlight In m_objFlights
                ' A flight already in the list goes only to the Selected side, so no flight
                ' appears in both lists.
                If m_objFlightList Is Nothing OrElse m_objFlightList.Find(objFlight.FlightID, TPPFlightListFind.FlightID) Is Nothing Then
                    ' Grows the array by one row per kept flight. For example, 3 kept flights end
                    ' at bounds (1, 2).
                    ReDim Preserve avAvailable(1, nAvailable)
                    avAvailable(GARMEREXGridColumns.FlightID, nAvailable) = objFlight.FlightID
                    avAvailable(GARMEREXGridColumns.FlightName, nAvailable) = objFlight.Name
                    nAvailable += 1
                End If
            Next

            ' Update the grid
            If nAvailable > 0 Then .Available.Add(avAvailable, False)

            ' avAvailable stays Nothing when no flight is kept, so each side is added only when it
            ' has rows.
            If nSelected > 0 Then .Selected.Add(avSelected, False)

            ' Allow the Grid to repaint
            .Redraw = True

        End With

        ' Destroy the temp vars
        g = Nothing

    End Sub

    Public ReadOnly Property FlightList() As CFlightList
        Get

            ' A new list is built on every read, in the grid's Selected row order.
            Dim l_objFlightList As CFlightList = New CFlightList(m_objFlightGroup)
            Dim nRow As Integer
            Dim nFlightID As Integer

            With gsFlight

                ' Add all selected rows to the list
                For nRow = 0 To .Selected.Count - 1
                    ' Get the id
                    nFlightID = CInt(.Selected(nRow, GARMEREXGridColumns.FlightID))
                    ' Add the Flight
                    l_objFlightList.Add(m_objFlights.Find(nFlightID))
                Next

            End With

            Return l_objFlightList

        End Get
    End Property

    Private Sub gsFlight_Change(sender As Object, e As EventArgs) Handles gsFlight.Change
        cmdOK.Enabled = (gsFlight.Selected.Count() > 0)
    End Sub

End Class
