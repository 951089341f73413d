' Keeps one flight's ID, number and name in step with the database through stored procedures run
' by TPPDatabase.ExecuteStoredProc. Update either asks the database for a free name through
' SetUniqueName or checks the current name with IsUnique, then saves and reads back the ID, number
' and name the procedure returns. The owning CFlightGroup, set by the constructor or
' SetFlightGroup, supplies the group ID for those calls and the tournament whose match groups
' SetAllMembers walks. Members builds the member list on first use and reloads it on later calls,
' and Dispose releases the list and drops the group link.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure
Public Class CFlight

    Private m_nID As Integer
    Private m_nFlightNumber As Integer
    Private m_szName As String
    ''' <summary>
    ''' Created on the first Members call and reused afterwards; Dispose disposes it.
    ''' </summary>
    Private m_objFlightMembers As CFlightMembers

    ''' <summary>
    ''' Read by SetUniqueName, IsUnique, Update and SetAllMembers; if it is Nothing there, the error
    ''' surfaces wrapped in TPPBusinessLayerException.
    ''' </summary>
    Private m_objFlightGroup As CFlightGroup

    Friend Sub SetFlightGroup(ByVal obj As CFlightGroup)
        m_objFlightGroup = obj
    End Sub

    Public Function FlightGroup() As CFlightGroup
        Return m_objFlightGroup
    End Function

#Region "Properties"
    ''' <summary>
    ''' Writable only inside the assembly; outside callers read the same value through FlightID.
    ''' </summary>
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    Public ReadOnly Property FlightID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    Public Property Number() As Integer
        Get
            Return m_nFlightNumber
        End Get
        Set(ByVal Value As Integer)
            m_nFlightNumber = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_szName
        End Get
        Set(ByVal Value As String)
            m_szName = Value
        End Set
    End Property

#End Region

#Region "Constructor / Destructor"
    Friend Sub New(ByVal objFlightGroup As CFlightGroup)
        MyBase.New()
        m_objFlightGroup = objFlightGroup
    End Sub

    Public Shadows Sub Dispose()
        If Not m_objFlightMembers Is Nothing Then
            m_objFlightMembers.Dispose()
        End If
        m_objFlightMembers = Nothing
        m_objFlightGroup = Nothing
    End Sub

#End Region

#Region "LoadValues"

    ''' <summary>
    ''' Sends the current ID, group ID and name to FlightGetUniqueName and replaces m_szName with
    ''' the name the procedure returns.
    ''' </summary>
    Public Sub SetUniqueName()
        Try
            Dim objSQLCommand As New SqlCommand
            With objSQLCommand
                .CommandText = "FlightGetUniqueName"
                With .Parameters
                    .Add("@nFlightID", m_nID)
                    .Add("@nFlightGroupID", m_objFlightGroup.ID)
                    .Add("@szName", m_szName)
                    ' The declared size of 100 caps the returned name at 100 characters.
                    .Add("@szNewName", SqlDbType.VarChar, 100)
                End With
                .Parameters("@szNewName").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(objSQLCommand)
                m_szName = CStr(.Parameters("@szNewName").Value)
            End With

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the whole member list to FlightUpdateEntire as one comma-separated string. For IDs {4,
    ''' 9, 12} the value is "4,9,12". An empty array has an upper bound of -1, so the loop is
    ''' skipped and an empty string is sent.
    ''' </summary>
    Public Sub SetAllMembers(ByVal nMemberIDs() As Integer)
        Try
            Dim objSQLCommand As New SqlCommand("FlightUpdateEntire")
            With objSQLCommand
                With .Parameters
                    .Add("@nFlightID", m_nID)
                    .Add("@szMemberIDs", SqlDbType.Text)
                End With

                Dim nID As Integer
                ' Sized to the input's upper bound, so each ID keeps its index.
                Dim szMemberIDs(nMemberIDs.GetUpperBound(0)) As String
                For nID = 0 To szMemberIDs.GetUpperBound(0)
                    szMemberIDs(nID) = nMemberIDs(nID).ToString
                Next nID
                .Parameters("@szMemberIDs").Value = Join(szMemberIDs, ",")

                ' A database failure is wrapped here and then wrapped again by the outer handler.
                Try
                    TPPDatabase.ExecuteStoredProc(objSQLCommand)
                Catch ex As Exception
                    Throw New TPPBusinessLayerException(ex)
                End Try

                Dim objMatchGroups As CMatchGroups
                objMatchGroups = m_objFlightGroup.Tournament().MatchGroups()
                Dim objMatchGroup As CMatchGroup
                For Each objMatchGroup In objMatchGroups
                    If objMatchGroup.FlightID = m_nID Then
                        Dim objMatchGroupRounds As CMatchGroupRounds
                        objMatchGroupRounds = objMatchGroup.Rounds()
                        Dim objMatchGroupRound As CMatchGroupRound
                        For Each objMatchGroupRound In objMatchGroupRounds
                            Dim objMatches As CMatches
                            objMatches = objMatchGroupRound.Matches()
                        Next objMatchGroupRound
                    End If
                Next objMatchGroup

                .Dispose()
            End With
            objSQLCommand = Nothing
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When GetUniqueName is True, the name is replaced by one from the database and the save goes
    ''' ahead. Otherwise IsUnique checks the name, and a clash raises UniqueIndexException, which
    ''' the outer handler wraps in TPPBusinessLayerException like any other error.
    ''' </summary>
    Public Sub Update(Optional ByVal GetUniqueName As Boolean = False)
        Try
            Dim bUpdateOK As Boolean
            If GetUniqueName Then
                SetUniqueName()
                bUpdateOK = True
            Else
                bUpdateOK = IsUnique()
            End If
            If bUpdateOK Then
                Dim objSQLCommand As New SqlCommand("FlightUpdate")
                With objSQLCommand
                    With .Parameters
                        .Add("@nFlightID", m_nID)
                        .Add("@nFlightGroupID", m_objFlightGroup.ID)
                        .Add("@szName", SqlDbType.VarChar, 100)
                        .Add("@nFlightNumber", m_nFlightNumber)
                    End With
                    ' A Nothing name is sent as an empty string.
                    If m_szName Is Nothing Then
                        .Parameters("@szName").Value = ""
                    Else
                        .Parameters("@szName").Value = m_szName.ToString()
                    End If

                    ' After the call the object holds whatever ID, number and name the procedure
                    ' returns in these three parameters.
                    .Parameters("@nFlightID").Direction = ParameterDirection.InputOutput
                    .Parameters("@nFlightNumber").Direction = ParameterDirection.InputOutput
                    .Parameters("@szName").Direction = ParameterDirection.InputOutput
                End With
                Try
                    TPPDatabase.ExecuteStoredProc(objSQLCommand)
                    m_nID = CInt(objSQLCommand.Parameters("@nFlightID").Value)
                    m_nFlightNumber = CInt(objSQLCommand.Parameters("@nFlightNumber").Value)
                    m_szName = Convert.ToString(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(objSQLCommand.Parameters("@szName").Value, Nothing))
                Catch ex As Exception
                    Throw New TPPBusinessLayerException(ex)
                End Try
                objSQLCommand.Dispose()
                objSQLCommand = Nothing
            Else
                Throw New UniqueIndexException("Flight")
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    Public Function IsUnique() As Boolean
        Try
            Dim bUnique As Boolean
            Dim objSQLCommand As New SqlCommand("FlightIsUnique")
            With objSQLCommand
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Add("@nFlightID", m_nID)
                    .Add("@nFlightGroupID", m_objFlightGroup.ID)
                    .Add("@szName", m_szName)
                    .Add("@bUnique", False)
                End With
                .Parameters("@bUnique").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(objSQLCommand)
                bUnique = CBool(.Parameters("@bUnique").Value)
            End With

            Return bUnique

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills the fields from supplied values without touching the database or the group link.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal szName As String, ByVal nFlightNumber As Integer)
        m_nID = nID
        m_szName = szName
        m_nFlightNumber = nFlightNumber
    End Sub

    ''' <summary>
    ''' Course and side of a flight in a tournament round. The Friend constructor means code outside
    ''' the assembly gets only default-valued instances or ones returned by this class.
    ''' </summary>
    Public Structure CourseSideInfo
        Public TournamentCourseID As Integer
        Public Side As TPPSide
        Friend Sub New(ByVal nTournamentCourseID As Integer, ByVal nSide As TPPSide)
            TournamentCourseID = nTournamentCourseID
            Side = nSide
        End Sub
    End Structure

    ''' <summary>
    ''' Reads the course and side for this flight in the given round from two output parameters. A
    ''' null in either one fails its conversion and surfaces as TPPBusinessLayerException. The
    ''' Finally block disposes the command in both cases.
    ''' </summary>
    Public Function UniqueTournamentCourseInfo(ByVal nTournamentRoundID As Integer) As CourseSideInfo
        Dim objSQLCommand As New SqlCommand("FlightTournamentCourseInfo")
        With objSQLCommand
            With .Parameters
                .Add("@nFlightID", m_nID)
                .Add("@nTournamentRoundID", nTournamentRoundID)
                .Add("@nTournamentCourseID", SqlDbType.Int)
                .Add("@nSide", SqlDbType.Int)
            End With
            .Parameters("@nTournamentCourseID").Direction = ParameterDirection.InputOutput
            .Parameters("@nSide").Direction = ParameterDirection.InputOutput
            Try
                TPPDatabase.ExecuteStoredProc(objSQLCommand)
                Dim nTournamentCourseID As Integer = Convert.ToInt32(.Parameters("@nTournamentCourseID").Value)
                Dim nSide As TPPSide = CType(.Parameters("@nSide").Value, TPPSide)
                Dim objSide As New CourseSideInfo(nTournamentCourseID, nSide)
                Return objSide
            Catch ex As Exception
                Throw New TPPBusinessLayerException(ex)
            Finally
                .Dispose()
            End Try
            Return Nothing
        End With
    End Function

    ''' <summary>
    ''' Same lookup, keyed by the round object's ID.
    ''' </summary>
    Public Function UniqueTournamentCourseInfo(ByVal TournamentRound As CTournamentRound) As CourseSideInfo
        Return UniqueTournamentCourseInfo(TournamentRound.ID)
    End Function

    ''' <summary>
    ''' The first call creates the member list with this flight as its owner. Later calls reuse that
    ''' instance and call its Load again, so every caller shares one object.
    ''' </summary>
    Public Function Members() As CFlightMembers
        If m_objFlightMembers Is Nothing Then
            m_objFlightMembers = New CFlightMembers(Me)
        Else
            m_objFlightMembers.Load()
        End If
        Return m_objFlightMembers
    End Function

#End Region


End Class
