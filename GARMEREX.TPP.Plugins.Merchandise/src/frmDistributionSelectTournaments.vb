' Dialog for choosing tournaments with the gsTournament grid, which holds an Available list and a
' Selected list. SetupGrid defines a hidden integer ID column and a name column, and SetupForm
' fills both lists with rows in that column order. IDs passed in go to Selected. Other tournaments
' go to Available only if they have a round that is not a round robin parent.
' SelectedTournamentIDs reads the Selected list back as integer IDs.
Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.BusinessLayer.CTournaments
Imports GARMEREX.TPP.BusinessLayer.CTournament
Imports GARMEREX.TPP.BusinessLayer.CTournamentRound
Imports GARMEREX.TPP.BusinessLayer.CTournamentRounds
Imports GARMEREX.TPP.BusinessLayer

Public Class frmDistributionSelectTournaments

    Public Sub New(ByVal objTournaments As CTournaments, ByVal nSelectedIDs() As Integer)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTournaments, nSelectedIDs)

    End Sub

    ''' <summary>
    ''' Positions of the ID and Name columns as they are added in SetupGrid.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        ID = 0
        Name
    End Enum

    Private Sub SetupForm(ByVal objTournaments As CTournaments, ByVal nIDs() As Integer)

        Dim oNoItems() As Object
        Dim objTournament As CTournament
        Dim objTRs As CTournamentRounds
        Dim objTR As CTournamentRound
        Dim oItems() As Object
        Dim bAvailable As Boolean
        Dim nLoop As Integer
        Dim nAvailableRow As Integer
        Dim nSelectedRow As Integer

        Call SetWaitCursor(True)

        Call SetupGrid()

        If objTournaments Is Nothing OrElse objTournaments.Count = 0 Then
        Else
            With gsTournament
                .Redraw = False
                ' Both counts start at the tournament total so rows can be assigned by index, then
                ' are cut back to the rows actually filled.
                .Available.Count = objTournaments.Count
                .Selected.Count = objTournaments.Count
                'determine which tournaments are currently distributing
                If nIDs Is Nothing Then nIDs = New Integer() {}
                For Each nLoop In nIDs
                    objTournament = objTournaments.Find(nLoop)
                    ' IDs not found in the collection are skipped. For example, IDs {3, 9} with no
                    ' tournament 9 give a single Selected row.
                    If objTournament Is Nothing Then
                    Else
                        oItems = New Object() {objTournament.TournamentID, objTournament.Name}

                        'add name to selected list
                        .Selected.item(nSelectedRow) = oItems
                        nSelectedRow += 1
                    End If
                Next

                'set row count
                .Selected.Count = nSelectedRow

                'go through all tournaments, determine which can be selected
                For Each objTournament In objTournaments
                    objTRs = objTournament.Rounds
                    ' A tournament with no rounds, or with only round robin parent rounds, stays
                    ' unavailable.
                    bAvailable = False
                    For Each objTR In objTRs
                        If objTR.RoundType <> TPPRoundTypes.RoundRobinParent Then
                            'if tournament has non-RR rounds, add it as available
                            bAvailable = True
                            Exit For
                        End If
                    Next objTR

                    'non-RR tournament is not being distributed, add to list
                    If bAvailable AndAlso Array.IndexOf(nIDs, objTournament.TournamentID) < 0 Then
                        oNoItems = New Object() {objTournament.TournamentID, objTournament.Name}

                        .Available.item(nAvailableRow) = oNoItems
                        nAvailableRow += 1
                    End If
                Next objTournament

                .Available.Count = nAvailableRow

                .Available.AutoResize()
                .Selected.AutoResize()
                .Redraw = True
            End With
        End If

        Call SetWaitCursor(False)

    End Sub

    ''' <summary>
    ''' Configure the Search tournament grid.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupGrid()

        Dim objColumn As Grid.SelectionColumn

        With gsTournament.Columns
            ' Column 0 holds the ID and is hidden; each row's object array puts the ID first to
            ' match.
            objColumn = .Add(GetType(Integer))
            objColumn.Visible = False
            objColumn = .Add(GetType(String), "Tournament Name")
        End With

    End Sub

    Public ReadOnly Property SelectedTournamentIDs() As Integer()
        Get

            Dim oItems() As Object
            Dim nIDs() As Integer
            Dim nLoop As Integer

            ' Values are read from column 0, the hidden ID column, and converted to Integer.
            oItems = gsTournament.Selected.ToArrayID(0)
            ' With no selected rows nIDs is never allocated, so the property returns Nothing
            ' rather than an empty array, and callers must allow for that.
            If oItems Is Nothing OrElse oItems.Length = 0 Then
            Else
                ReDim nIDs(oItems.Length - 1)
                For nLoop = 0 To oItems.Length - 1
                    nIDs(nLoop) = Convert.ToInt32(oItems(nLoop))
                Next nLoop
            End If

            Return nIDs

        End Get
    End Property

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
