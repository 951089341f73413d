' Holds a per-hole ball count for one tournament's best-ball setup in an 18-slot array, read and
' written through the default Balls property using holes 1 to 18. The constructor stores the
' tournament and calls Load. Load fills the array from the TournamentBestBallList function, but
' only when modTPPEngine.IsUpdateRequired reports the cached data as needing an update. Update
' writes every hole back by running the TournamentBestBallUpdate procedure once per hole.
Option Strict Off
Option Explicit On

Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure

Public Class CTournamentBestBall

    '----------------------------------------------------------------------------
    ' Members
    '----------------------------------------------------------------------------
    Private m_nBalls(17) As Integer
    Private m_objTournament As CTournament
    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub
    Public Function Tournament() As CTournament
        Return (m_objTournament)
    End Function
    ''' <summary>
    ''' Last-load timestamp passed to modTPPEngine.IsUpdateRequired to decide whether Load must read
    ''' the database; it starts at the default Date value.
    ''' </summary>
    Private m_dtLoad As Date

    Private mc_nHoleMin As Integer = 1
    Private mc_nHoleMax As Integer = 18

    '----------------------------------------------------------------------------
    'Name: Balls
    'Parameters: Hole (int)
    'Returns: integer 
    'Description: Gets/Sets the Number of balls at a hole
    '----------------------------------------------------------------------------
    Default Public Property Balls(ByVal Hole As Integer) As Integer
        Get

            Select Case Hole

                ' Hole 18 reads index 17, while hole 0 or hole 19 falls through to Case Else and
                ' reads as 0.
                Case mc_nHoleMin To mc_nHoleMax

                    Return (m_nBalls(Hole - mc_nHoleMin))

                Case Else

                    Return (0)

            End Select


        End Get
        Set(ByVal Value As Integer)

            Select Case Hole

                Case mc_nHoleMin To mc_nHoleMax

                    ' Holes outside 1 to 18 are dropped silently; no exception is raised and the
                    ' array is unchanged.
                    m_nBalls(Hole - mc_nHoleMin) = Value

                    ' Otherwise ignore

            End Select

        End Set
    End Property

    '----------------------------------------------------------------------------
    'Name: Update()
    'Parameters: void
    'Returns: void
    'Description: Updates the best ball
    '----------------------------------------------------------------------------
    Public Sub Update()

        ' Declare variables
        Dim nH As Integer
        Dim Command As New SqlClient.SqlCommand("TournamentBestBallUpdate")

        With Command
            Try

            With .Parameters

                ' One command object serves all 18 calls: the parameters are added once here, and
                ' only their values change inside the loop.
                .Add("@nTournamentID", m_objTournament.ID)
                .Add("@nHole", SqlDbType.Int)
                .Add("@nBalls", SqlDbType.Int)

            End With

            ' Loop
            For nH = mc_nHoleMin To mc_nHoleMax Step 1

                ' Set the values
                .Parameters("@nHole").Value = nH
                .Parameters("@nBalls").Value = m_nBalls(nH - mc_nHoleMin)

                ' Update
                TPPDatabase.ExecuteStoredProc(Command)

            Next nH

            Finally
            ' Clean memory
            .Dispose()
            End Try

        End With

    End Sub

    '----------------------------------------------------------------------------
    'Name: Load()
    'Parameters: void
    'Returns: void
    'Description: Loads the best ball
    '----------------------------------------------------------------------------
    Friend Sub Load()

        ' Declare variables
        Dim drRow As DataRow
        Dim dtAll As DataTable
        Dim szSQL As String

        ' Build the SQL
        szSQL = "SELECT *  " & _
                " FROM dbo.TournamentBestBallList(" & m_objTournament.ID & ") " & _
                "ORDER BY [TournamentID], [Hole]"

        ' See if any update is required
        If (modTPPEngine.IsUpdateRequired("TournamentBestBall", m_dtLoad)) Then

            ' Get the data
            dtAll = TPPDatabase.PopulateDataTable(szSQL)

            ' Loop through the rows
            For Each drRow In dtAll.Rows

                ' A null Hole becomes index -1, and a Hole outside 1 to 18 lands outside the
                ' array; either case throws, is skipped, and leaves that slot's earlier value. A
                ' null Balls value loads as 0. Holes with no row also keep their earlier values,
                ' because the array is not cleared first.
                Try
                    m_nBalls(CType(NullToValue(drRow("Hole"), 0), Integer) - mc_nHoleMin) = CType(NullToValue(drRow("Balls"), 0), Integer)
                Catch
                    ' Ignore errors
                End Try

            Next
        End If

    End Sub

    '----------------------------------------------------------------------------
    ' New Sub
    '----------------------------------------------------------------------------
    Friend Sub New(ByVal objTournament As CTournament)
        m_objTournament = objTournament
        ' Load runs during construction, so the counts are filled as soon as the object exists,
        ' subject to the update check.
        Load()
    End Sub

    Public Sub Dispose()
        m_objTournament = Nothing
    End Sub

End Class
