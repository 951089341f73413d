' Holds one player's entry on a tournament's waiting list, namely the player ID, the list position
' and the owning tournament, and saves it through stored procedures. The player object is either
' built lazily from the ID, in which case this instance owns and disposes it, or handed in through
' SetPlayerObject, in which case it is left to its supplier. Update writes the entry and IsUnique
' asks the database about the ID and position. LoadValues fills both fields from data. The
' tournament must be set before Update or IsUnique runs, since both read its ID.
Imports GARMEREX.TPP.Infrastructure

Public Class CTournamentWaitingListPlayer

    Private m_nPlayerID As Integer

    Private m_nPosition As Integer

    Private m_objPlayer As CPlayer

    Private m_objTournament As CTournament

    ''' <summary>
    ''' True only while m_objPlayer was created by this instance. Dispose and SetPlayerObject use
    ''' this flag to decide whether to dispose that object.
    ''' </summary>
    Private m_bBuilt As Boolean

    Friend Sub SetTournament(obj As CTournament)
        m_objTournament = obj
    End Sub

    Public Function Tournament() As CTournament
        Return m_objTournament
    End Function

    Friend Property ID() As Integer
        Get
            Return m_nPlayerID
        End Get
        Set(ByVal Value As Integer)
            m_nPlayerID = Value
        End Set
    End Property

    Public ReadOnly Property PlayerObject() As CPlayer
        Get
            If m_objPlayer Is Nothing Then
                ' Built from whatever ID is current at first access. Changing the ID afterwards
                ' does not rebuild the cached player.
                m_objPlayer = New CPlayer(m_nPlayerID)
                m_bBuilt = True
            End If
            Return m_objPlayer
        End Get
    End Property

    Friend Sub SetPlayerObject(ByVal Value As CPlayer)
        If Value Is Nothing = False Then
            ' Disposes the old player only when this instance built it and it differs from the new
            ' one, so passing the same object again keeps it alive. A Nothing argument is ignored
            ' entirely.
            If m_bBuilt = True And m_objPlayer Is Nothing = False And m_objPlayer IsNot Value Then
                m_objPlayer.Dispose()
            End If
            m_bBuilt = False
            m_objPlayer = Value
            ' Keeps the stored ID in step with the supplied player, so Update and IsUnique save
            ' that player's ID.
            m_nPlayerID = m_objPlayer.ID
        End If
    End Sub

    Public Property Position() As Integer
        Get
            Return m_nPosition
        End Get
        Set(ByVal Value As Integer)
            m_nPosition = Value
        End Set
    End Property

    Friend Sub New(ByVal objTournament As CTournament)
        m_bBuilt = False
        m_objTournament = objTournament
    End Sub

    Public Sub Dispose()
        Try
            If m_objPlayer Is Nothing = False And m_bBuilt = True Then ' Trying to reduce number of Constructors
                m_objPlayer.Dispose()
            End If
            m_objPlayer = Nothing
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    Public Sub Update()
        Dim cmdStoredProcedure As SqlClient.SqlCommand = Nothing

        Try
            ' Any failure is wrapped in TPPBusinessLayerException, and the Finally block disposes
            ' the command whether or not execution succeeded.
            cmdStoredProcedure = New SqlClient.SqlCommand("TournamentPlayerWaitingUpdate")
            With cmdStoredProcedure
                With .Parameters
                    .Add("@nTournamentID", m_objTournament.ID)
                    .Add("@nPlayerID", m_nPlayerID)
                    .Add("@nPosition", m_nPosition)
                End With
                TPPDatabase.ExecuteStoredProc(cmdStoredProcedure)
            End With
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        Finally
            If cmdStoredProcedure IsNot Nothing Then
                cmdStoredProcedure.Dispose()
            End If
        End Try
    End Sub

    Public Function IsUnique() As Boolean
        Dim cmdStoredProcedure As SqlClient.SqlCommand = Nothing
        Dim bUnique As Boolean

        Try
            cmdStoredProcedure = New SqlClient.SqlCommand("TournamentPlayerWaitingIsUnique")
            With cmdStoredProcedure
                .CommandType = CommandType.StoredProcedure

                With .Parameters
                    .Add("@nTournamentID", m_objTournament.ID)
                    .Add("@nPlayerID", m_nPlayerID)
                    .Add("@nPosition", m_nPosition)
                    ' Added with False as the initial value and then switched to Output, so the
                    ' value read back after execution is the one the procedure sets. A DBNull
                    ' result makes CType throw, and that is wrapped like other errors.
                    .Add("@bUnique", False)
                End With
                .Parameters("@bUnique").Direction = Data.ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(cmdStoredProcedure)
                bUnique = CType(.Parameters("@bUnique").Value, Boolean)
            End With
            Return (bUnique)
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        Finally
            If cmdStoredProcedure IsNot Nothing Then
                cmdStoredProcedure.Dispose()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Sets the ID and position directly and leaves any cached player object as it is.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal nPosition As Integer)
        m_nPlayerID = nID
        m_nPosition = nPosition
    End Sub
End Class
