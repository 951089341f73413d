' Holds the business-layer collections and entities for tournaments: a tournament's player waiting
' list, the tees chosen for a tournament course, a tournament's Stableford points table, and the
' engine's set of tournaments. Each collection inherits GARMEREXDataCollection and supplies the
' SQL that fills it (LoadDataTable), the mapping from a row to an object (LoadDataObject), and the
' table and key names. Each constructor stores its parent before calling Load, because the loading
' SQL reads the parent's ID. Public Add methods save the new entry through its Update before
' keying it into the collection by ID. RemoveItem overrides delete the database row through a
' stored procedure, and failures are rethrown wrapped in TPPBusinessLayerException.
Option Strict On
Option Explicit On 
Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' Waiting-list entries for one tournament, keyed by PlayerID and loaded from
''' dbo.TournamentWaitingList ordered by Position, then PlayerID.
''' </summary>
Public Class CTournamentWaitingList
    Inherits GARMEREXDataCollection

    ''' <summary>
    ''' Owning tournament. Its ID feeds the load SQL and the delete procedure, and every entry
    ''' created here is bound to it; while it is Nothing, LoadDataTable returns Nothing.
    ''' </summary>
    Private m_objTournament As CTournament

    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub

    Public Function Tournament() As CTournament
        Return m_objTournament
    End Function

    ''' <summary>
    ''' Passes the table name and last-load date to the shared engine check; the date is ByRef, so
    ''' that check can change the caller's value.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    Protected Overrides Function LoadDataTable() As DataTable
        Try

            ' The tournament ID is concatenated as integer text, so ID 17 produces "FROM
            ' dbo.TournamentWaitingList(17) ORDER BY Position, PlayerID".
            If m_objTournament IsNot Nothing Then
                Return TPPDatabase.PopulateDataTable( _
                    "SELECT * " & _
                    "  FROM dbo.TournamentWaitingList(" & m_objTournament.ID.ToString & _
                    ") ORDER BY Position, PlayerID")
            End If

            Return Nothing
        Catch objException As Exception
            Throw New TPPBusinessLayerException(objException)
        End Try
    End Function

    ''' <summary>
    ''' Refills the object passed in when there is one. DirectCast of Nothing yields Nothing, so
    ''' Add(dr) passing Nothing gets a new entry bound to this tournament; only the PlayerID and
    ''' Position columns are read.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim objWaitingListP As CTournamentWaitingListPlayer

            objWaitingListP = DirectCast(objObject, CTournamentWaitingListPlayer)
            If objWaitingListP Is Nothing Then
                objWaitingListP = New CTournamentWaitingListPlayer(m_objTournament)
            End If
            objWaitingListP.LoadValues(CInt(dr("PlayerID")), _
                CInt(dr("Position")))

            Return objWaitingListP
        Catch objException As Exception
            Throw New TPPBusinessLayerException(objException)
        End Try
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "TournamentPlayerWaiting"
        End Get
    End Property

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "PlayerID"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' The duplicate check runs against the in-memory list by PlayerID, and a duplicate raises
    ''' UniqueIndexException naming "TournamentPlayerWaiting". Update runs before MyBase.Add, so an
    ''' entry whose save throws never reaches the collection.
    ''' </summary>
    Public Overloads Function Add(ByVal PlayerID As Integer, ByVal Position As Integer) As CTournamentWaitingListPlayer

        Dim obj As CTournamentWaitingListPlayer
        Dim objWLP As CTournamentWaitingListPlayer

        obj = Find(PlayerID, TPPTournamentWLFind.PlayerID)
        If obj Is Nothing Then
            objWLP = New CTournamentWaitingListPlayer(m_objTournament)
            With objWLP
                .LoadValues(PlayerID, Position)
                .Update()
            End With
            MyBase.Add(objWLP, objWLP.ID)
            Return objWLP
        Else
            obj = Nothing
            Throw New UniqueIndexException(TableName)
        End If

    End Function

    ''' <summary>
    ''' Same flow as the ID overload, but the player object is attached so name and number lookups
    ''' can read it. If PlayerObject is Nothing, nothing is written and the function returns
    ''' Nothing.
    ''' </summary>
    Public Overloads Function Add(ByVal PlayerObject As CPlayer, ByVal Position As Integer) As CTournamentWaitingListPlayer

        If PlayerObject IsNot Nothing Then

            Dim nPlayerID As Integer
            Dim obj As CTournamentWaitingListPlayer
            Dim objWLP As CTournamentWaitingListPlayer

            nPlayerID = PlayerObject.ID
            obj = Find(nPlayerID, TPPTournamentWLFind.PlayerID)
            If obj Is Nothing Then
                objWLP = New CTournamentWaitingListPlayer(m_objTournament)
                With objWLP
                    .LoadValues(nPlayerID, Position)
                    .SetPlayerObject(PlayerObject)
                    .Update()
                End With
                MyBase.Add(objWLP, objWLP.ID)
                Return objWLP
            Else
                obj = Nothing
                Throw New UniqueIndexException(TableName)
            End If

        End If

    End Function

    ''' <summary>
    ''' Returns the existing entry or the newly saved copy alike, so the result does not show
    ''' whether a write happened.
    ''' </summary>
    Friend Overloads Function Add(ByVal dr As DataRow) As CTournamentWaitingListPlayer
        Dim nPlayerID As Integer
        Dim objTeam As CTournamentWaitingListPlayer

        nPlayerID = Convert.ToInt32(dr("PlayerID"))
        ' If the player is already listed, that entry is returned and nothing is written.
        ' Otherwise a copy of the row is saved for the same player in this tournament.
        objTeam = Find(nPlayerID, TPPTournamentWLFind.PlayerID)
        If objTeam Is Nothing Then
            objTeam = DirectCast(LoadDataObject(Nothing, dr), CTournamentWaitingListPlayer)
            ' The key is set from the row's PlayerID before saving, so the saved copy belongs to
            ' the same player.
            objTeam.ID = nPlayerID
            objTeam.Update()
            'Do not add it to the table; don't want to preload it
        End If
        Add = objTeam
    End Function

    ''' <summary>
    ''' Attaches an already-built entry and rebinds it to this tournament, with no database write
    ''' and no duplicate check.
    ''' </summary>
    Protected Friend Overloads Function Add(ByVal objWLP As CTournamentWaitingListPlayer) As CTournamentWaitingListPlayer
        objWLP.SetTournament(m_objTournament)
        MyBase.Add(objWLP, objWLP.ID)
        Return objWLP
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CTournamentWaitingListPlayer
        Get
            Return DirectCast(MyBase.Item(Index), CTournamentWaitingListPlayer)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CTournamentWaitingListPlayer
        Get
            Return DirectCast(MyBase.Item(Key), CTournamentWaitingListPlayer)
        End Get
    End Property

    ''' <summary>
    ''' Position in the collection of the entry keyed by this PlayerID.
    ''' </summary>
    Public Overloads Function IndexOf(ByVal PlayerID As Integer) As Integer
        Return MyBase.IndexOf(PlayerID)
    End Function

    ''' <summary>
    ''' Matches szFind against NameFull, reached through each entry's PlayerObject, so entries whose
    ''' player object is unavailable cannot match by name.
    ''' </summary>
    Public Overloads Function Find(ByVal szFind As String) As CTournamentWaitingListPlayer
        Return DirectCast(FindByProperty(szFind, "NameFull", "PlayerObject", CallType.Method, CallType.Get), CTournamentWaitingListPlayer)
    End Function

    ''' <summary>
    ''' PlayerID uses the base key lookup, Position compares each entry's own Position property, and
    ''' the remaining choices compare a number held on the entry's player.
    ''' </summary>
    Public Overloads Function Find(ByVal nID As Integer, ByVal nMethod As TPPTournamentWLFind) As CTournamentWaitingListPlayer
        Dim ct As Microsoft.VisualBasic.CallType
        Dim szID As String
        Select Case nMethod
            Case TPPTournamentWLFind.PlayerID
                Return DirectCast(MyBase.Find(nID), CTournamentWaitingListPlayer)

            Case TPPTournamentWLFind.Position
                Return DirectCast(FindByProperty(nID, "Position", CallType.Get), CTournamentWaitingListPlayer)

            Case Else
                ct = CallType.Get
                Dim szPlayer As String = "PlayerObject"

                Select Case nMethod
                    Case TPPTournamentWLFind.EntryNumber
                        szID = "EntryNumber"

                    Case TPPTournamentWLFind.GARMEREXNumber
                        szID = "GARMEREXNumber"

                    Case TPPTournamentWLFind.LocalNumber
                        szID = "LocalNumber"

                End Select
                ' EntryNumber, GARMEREXNumber and LocalNumber are read from the entry's
                ' PlayerObject, not from the entry itself.
                Return DirectCast(FindByProperty(nID, szID, szPlayer, ct, CallType.Get), CTournamentWaitingListPlayer)
        End Select
    End Function

    ''' <summary>
    ''' A Nothing argument does nothing. Otherwise the player ID is kept before the entry is
    ''' disposed, and the row is deleted by the pair of tournament ID and player ID.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        Dim cmd As SqlCommand
        Dim objWLP As CTournamentWaitingListPlayer
        Dim nPlayerID As Integer
        Dim objException As Exception

        Try
            If obj IsNot Nothing Then
                objWLP = DirectCast(obj, CTournamentWaitingListPlayer)
                nPlayerID = objWLP.ID
                objWLP.Dispose()
                objWLP = Nothing

                cmd = New SqlCommand("TournamentPlayerWaitingDelete")
                Try
                    With cmd
                        .Parameters.Add("@nTournamentID", m_objTournament.ID)
                        .Parameters.Add("@nPlayerID", nPlayerID)
                        TPPDatabase.ExecuteStoredProc(cmd)
                    End With
                Finally
                    ' Finally releases the command even when the procedure throws; the outer Catch
                    ' then wraps the error.
                    cmd.Dispose()
                End Try
                cmd = Nothing

            End If
        Catch objException
            Throw New TPPBusinessLayerException(objException)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the entry by any search method, then removes it by its PlayerID key. For example,
    ''' Remove(3, Position) finding player 42 removes key "42"; if no entry matches, nothing
    ''' happens.
    ''' </summary>
    Public Overloads Sub Remove(ByVal nID As Integer, ByVal nMethod As TPPTournamentWLFind)
        Dim objWLP As CTournamentWaitingListPlayer
        objWLP = Find(nID, nMethod)
        If objWLP IsNot Nothing Then
            nID = objWLP.ID
            objWLP = Nothing
            MyBase.Remove(nID.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Looks up by full name through Find(String), then removes by the found entry's ID key.
    ''' </summary>
    Public Overloads Sub Remove(ByVal szName As String)

        Dim objWLP As CTournamentWaitingListPlayer
        Dim nID As Integer

        objWLP = Find(szName)
        If objWLP IsNot Nothing Then
            nID = objWLP.ID
            objWLP = Nothing
            MyBase.Remove(nID.ToString)
        End If

    End Sub

    ''' <summary>
    ''' The tournament must be stored before Load, because LoadDataTable reads it.
    ''' </summary>
    Friend Sub New(ByVal objTournament As CTournament)
        m_objTournament = objTournament
        Load()
    End Sub

    ''' <summary>
    ''' Drops the tournament reference before the base collection disposes its contents.
    ''' </summary>
    Public Sub Dispose()
        m_objTournament = Nothing
        MyBase.Dispose()
    End Sub


End Class

''' <summary>
''' Tees selected for one tournament course, keyed by TournamentTeeID and loaded from
''' dbo.TournamentTeeList ordered by Name, then TournamentTeeID.
''' </summary>
Public Class CTournamentTees
    Inherits GARMEREXDataCollection

    ''' <summary>
    ''' Owning tournament course. Its ID drives the load SQL and is given to each tee created here;
    ''' while it is Nothing, loading returns Nothing.
    ''' </summary>
    Private m_objTournamentCourse As CTournamentCourse

    Friend Sub SetTournamentCourse(ByVal obj As CTournamentCourse)
        m_objTournamentCourse = obj
    End Sub

    Public Function TournamentCourse() As CTournamentCourse
        Return m_objTournamentCourse
    End Function

    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    Protected Overrides Function LoadDataTable() As DataTable
        Try

            If m_objTournamentCourse IsNot Nothing Then
                Return TPPDatabase.PopulateDataTable( _
                    "SELECT * " & _
                    "  FROM dbo.TournamentTeeList(" & m_objTournamentCourse.ID.ToString & _
                    ") ORDER BY [Name], TournamentTeeID")
            End If

            Return Nothing
        Catch objException As Exception
            Throw New TPPBusinessLayerException(objException)
        End Try
    End Function

    ''' <summary>
    ''' Uses the CourseTeeID overload of LoadValues, which resolves the course tee through the
    ''' engine's CourseClubs, so the course, its tournament and the engine must all be set.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim objTournamentCourseTee As CTournamentTee

            objTournamentCourseTee = DirectCast(objObject, CTournamentTee)
            If objTournamentCourseTee Is Nothing Then
                objTournamentCourseTee = New CTournamentTee(m_objTournamentCourse)
            End If
            objTournamentCourseTee.LoadValues(CInt(dr("TournamentTeeID")), _
                CInt(dr("CourseTeeID")))

            Return objTournamentCourseTee
        Catch objException As Exception
            Throw New TPPBusinessLayerException(objException)
        End Try
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "TournamentTee"
        End Get
    End Property

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "TournamentTeeID"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Starts with ID 0; Update fills in the database key, which then becomes the collection key. A
    ''' tee already used on this course fails Update's uniqueness check, and that
    ''' UniqueIndexException reaches the caller wrapped in TPPBusinessLayerException, with nothing
    ''' added.
    ''' </summary>
    Public Overloads Function Add(ByVal TeeObject As CCourseTee) As CTournamentTee

        Dim objTeam As CTournamentTee
        Dim objException As Exception

        Try
            objTeam = New CTournamentTee(m_objTournamentCourse)
            With objTeam
                .LoadValues(0, TeeObject)
                .Update()
            End With
            MyBase.Add(objTeam, objTeam.ID)
            Return objTeam
        Catch objException
            Throw New TPPBusinessLayerException(objException)
        End Try

    End Function

    ''' <summary>
    ''' Attaches an already-built tee and rebinds it to this course, with no save.
    ''' </summary>
    Protected Friend Overloads Function Add(ByVal objTournamentTee As CTournamentTee) As CTournamentTee
        objTournamentTee.SetTournamentCourse(m_objTournamentCourse)
        MyBase.Add(objTournamentTee, objTournamentTee.ID)
        Return objTournamentTee
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CTournamentTee
        Get
            Return DirectCast(MyBase.Item(Index), CTournamentTee)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CTournamentTee
        Get
            Return DirectCast(MyBase.Item(Key), CTournamentTee)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal TournamentTeeID As Integer) As Integer
        Return MyBase.IndexOf(TournamentTeeID)
    End Function

    ''' <summary>
    ''' ID uses the base key lookup; CourseTeeID compares the CourseTeeID property read from each
    ''' entry's TeeObject.
    ''' </summary>
    Public Overloads Function Find(ByVal nID As Integer, ByVal nMethod As TPPTournamentTeeFind) As CTournamentTee
        Dim szProperty As String
        Dim szID As String

        Select Case nMethod
            Case TPPTournamentTeeFind.ID
                Return DirectCast(MyBase.Find(nID), CTournamentTee)

            Case Else
                szID = "TeeObject"

                Select Case nMethod
                    Case TPPTournamentTeeFind.CourseTeeID
                        szProperty = "CourseTeeID"
                End Select
                Return DirectCast(FindByProperty(nID, szProperty, szID, CallType.Get, CallType.Get), CTournamentTee)
        End Select
    End Function

    ''' <summary>
    ''' Deletes by tournament tee ID alone, with CommandTimeout 0, which lets SqlCommand wait
    ''' without limit. The entry is disposed only after the procedure returns, so a failed delete
    ''' leaves it undisposed.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        Dim objTourneyTee As CTournamentTee
        Dim cmd As SqlCommand
        Dim nID As Integer
        Dim objException As Exception

        Try
            objTourneyTee = DirectCast(obj, CTournamentTee)
            If objTourneyTee IsNot Nothing Then
                nID = objTourneyTee.ID

                cmd = New SqlCommand("TournamentTeeDelete")
                Try
                    With cmd
                        .Parameters.Add("@nTournamentTeeID", nID)
                        .CommandTimeout = 0
                        TPPDatabase.ExecuteStoredProc(cmd)
                    End With
                Finally
                    cmd.Dispose()
                End Try
                objTourneyTee.Dispose()
                cmd = Nothing
            End If
        Catch objException
            Throw New TPPBusinessLayerException(objException)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the tee by ID or course tee ID, then removes it by its TournamentTeeID key; if
    ''' nothing is found, nothing happens.
    ''' </summary>
    Public Overloads Sub Remove(ByVal nID As Integer, ByVal nMethod As TPPTournamentTeeFind)
        Dim objTourneyTee As CTournamentTee
        objTourneyTee = Find(nID, nMethod)
        If objTourneyTee IsNot Nothing Then
            nID = objTourneyTee.ID
            MyBase.Remove(nID.ToString)
        End If
    End Sub

    ''' <summary>
    ''' The course must be stored before Load, since the load SQL and LoadDataObject both use it.
    ''' </summary>
    Friend Sub New(ByVal objTournamentCourse As CTournamentCourse)
        m_objTournamentCourse = objTournamentCourse
        Call Load()
    End Sub

    Public Sub Dispose()
        m_objTournamentCourse = Nothing
        MyBase.Dispose()
    End Sub

End Class

''' <summary>
''' One tee chosen for a tournament course: the database key (0 until first saved), the course tee
''' it refers to and the owning course.
''' </summary>
Public Class CTournamentTee

#Region " Private Instance Variables "

    Private m_nID As Integer
    Private m_objCourseTee As CCourseTee
    Private m_objTournamentCourse As CTournamentCourse

#End Region

#Region " Setters/Getters & Public Properties "

    Friend Sub SetTournamentCourse(ByVal obj As CTournamentCourse)
        m_objTournamentCourse = obj
    End Sub

    Public Function TournamentCourse() As CTournamentCourse
        Return m_objTournamentCourse
    End Function

    ''' <summary>
    ''' Internal, writable view of the key; TournamentTeeID exposes the same value read-only.
    ''' </summary>
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    Public ReadOnly Property TournamentTeeID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    Public Property TeeObject() As CCourseTee
        Get
            Return m_objCourseTee
        End Get
        Set(ByVal Value As CCourseTee)
            m_objCourseTee = Value
        End Set
    End Property

#End Region

#Region " Constructors and Destructors "

    Friend Sub New(ByVal objTournamentCourse As CTournamentCourse)
        m_objTournamentCourse = objTournamentCourse
    End Sub

    Public Sub Dispose()
        m_objTournamentCourse = Nothing
        m_objCourseTee = Nothing
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Checks uniqueness first, so a duplicate throws UniqueIndexException and nothing is written.
    ''' Update uses the owning course ID and the tee's ID, so both must be set beforehand.
    ''' </summary>
    Friend Sub Update()
        Dim cmd As SqlCommand
        Dim objException As Exception

        Try
            If IsUnique() Then
                cmd = New SqlCommand("TournamentTeeUpdate")
                With cmd
                    With .Parameters
                        .Add("@nTournamentTeeID", m_nID)
                        .Add("@nTournamentCourseID", m_objTournamentCourse.ID)
                        .Add("@nCourseTeeID", m_objCourseTee.ID)
                    End With
                    ' InputOutput lets the procedure both receive the current key and send one
                    ' back.
                    .Parameters("@nTournamentTeeID").Direction = ParameterDirection.InputOutput
                    TPPDatabase.ExecuteStoredProc(cmd)

                    ' The returned key replaces m_nID; this is how Add(CCourseTee) learns the key
                    ' it files the new tee under.
                    m_nID = CInt(.Parameters("@nTournamentTeeID").Value)
                    cmd.Dispose()
                    cmd = Nothing
                End With

            Else
                Throw New UniqueIndexException("TournamentTee")
            End If

        Catch objException
            Throw New TPPBusinessLayerException(objException)
        End Try
    End Sub

    Friend Function IsUnique() As Boolean
        Dim cmd As SqlCommand
        Dim bUnique As Boolean
        Dim objException As Exception

        Try
            cmd = New SqlCommand("TournamentTeeIsUnique")
            With cmd
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Add("@nTournamentTeeID", m_nID)
                    .Add("@nTournamentCourseID", m_objTournamentCourse.ID)
                    .Add("@nCourseTeeID", m_objCourseTee.ID)
                    ' The False value given here is only the parameter's initial value. Once the
                    ' direction is set to Output, the result read back comes from the procedure.
                    .Add("@bUnique", False)
                End With
                .Parameters("@bUnique").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(cmd)

                bUnique = CBool(.Parameters("@bUnique").Value)
                IsUnique = bUnique
            End With

        Catch objException
            Throw New TPPBusinessLayerException(objException)
        End Try
    End Function

#End Region

#Region " Friend Helper Methods "

    ''' <summary>
    ''' Resolves the tee through FindTee over the engine's CourseClubs, so TournamentCourse, its
    ''' Tournament and that tournament's TPPEngine must already be set.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal nCourseTeeID As Integer)
        m_nID = nID
        m_objCourseTee = FindTee(m_objTournamentCourse.Tournament().TPPEngine.CourseClubs(), nCourseTeeID)
    End Sub

    ''' <summary>
    ''' Takes the tee object directly; no lookup is made.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal TeeObject As CCourseTee)
        m_nID = nID
        m_objCourseTee = TeeObject
    End Sub

#End Region

End Class

''' <summary>
''' Stableford points for one tournament, one value for each score-to-par from -4 to +4.
''' </summary>
Public Class CTournamentStableford

#Region " Private Instance Variables "

    ''' <summary>
    ''' Nine slots, 0 to 8; the slot is ToPar minus mc_nStablefordMin. For example, ToPar -2 maps to
    ''' slot 2 and +4 to slot 8.
    ''' </summary>
    Private m_nPoints(8) As Integer 'indexed by score to par, from -4 to +4
    Private m_objTournament As CTournament
    Private m_dtLoad As Date

    ''' <summary>
    ''' These bounds are both the Select Case range and the array offset, and Update loops over
    ''' them; changing them means resizing m_nPoints to match.
    ''' </summary>
    Private mc_nStablefordMin As Integer = -4
    Private mc_nStablefordMax As Integer = 4

#End Region

#Region " Getters/Setters & Public Functions "

    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub

    Public Function Tournament() As CTournament
        Return m_objTournament
    End Function


    ''' <summary>
    ''' Out-of-range ToPar reads return 0 and writes are ignored. For example, Points(-5) gives 0,
    ''' while setting Points(1) = 2 stores into slot 5.
    ''' </summary>
    Default Public Property Points(ByVal ToPar As Integer) As Integer
        Get
            Select Case ToPar
                Case mc_nStablefordMin To mc_nStablefordMax
                    Return m_nPoints(ToPar - Me.mc_nStablefordMin)
                Case Else
                    Return 0
            End Select
        End Get
        Set(ByVal Value As Integer)
            Select Case ToPar
                Case mc_nStablefordMin To mc_nStablefordMax
                    m_nPoints(ToPar - Me.mc_nStablefordMin) = Value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Makes nine calls to the procedure, one for each ToPar from -4 to +4, reusing one command and
    ''' changing only its two values between calls.
    ''' </summary>
    Public Sub Update()
        Dim cmd As New SqlCommand("TournamentStablefordUpdate")
        Dim nIndex As Integer

        With cmd
            With .Parameters
                .Add("@nTournamentID", m_objTournament.ID)
                ' These two parameters get only a type here; each loop pass assigns their values
                ' before executing.
                .Add("@nToPar", SqlDbType.Int)
                .Add("@nPoints", SqlDbType.Int)
            End With
            For nIndex = mc_nStablefordMin To mc_nStablefordMax
                .Parameters("@nToPar").Value = nIndex
                .Parameters("@nPoints").Value = m_nPoints(nIndex - Me.mc_nStablefordMin)
                TPPDatabase.ExecuteStoredProc(cmd)
            Next
        End With

        cmd.Dispose()
        cmd = Nothing

    End Sub

#End Region

#Region " Loaders "

    ''' <summary>
    ''' Queries only when the shared check reports TournamentStableford changed since m_dtLoad.
    ''' Slots missing from the result keep their current values, which start at 0.
    ''' </summary>
    Friend Sub Load()
        Dim szSQL As String
        Dim dr As DataRow
        Dim dt As DataTable
        Dim objException As Exception

        'not to get too complicated with this let's just load the list
        'we can always create the list because it is not heavily dependent
        'on changing dates, etc.
        szSQL = "SELECT * " & _
            "  FROM dbo.TournamentStablefordList(" & m_objTournament.ID.ToString & _
            ") ORDER BY [TournamentID], [ToPar]"

        If IsUpdateRequired("TournamentStableford", m_dtLoad) Then
            dt = TPPDatabase.PopulateDataTable(szSQL)
            For Each dr In dt.Rows
                Try
                    ' NullToValue maps a null ToPar to 0, which lands in slot 4. A ToPar outside
                    ' -4..+4, such as 5, gives index 9, and the exception is caught so the row is
                    ' skipped with no error.
                    m_nPoints(CInt(NullToValue(dr("ToPar"), 0)) - Me.mc_nStablefordMin) = _
                        CInt(NullToValue(dr("Points"), 0))
                Catch objException
                End Try
            Next
        End If
    End Sub

#End Region

#Region " Constructors and Destructors "

    ''' <summary>
    ''' The tournament must be stored before Load, because the SQL embeds its ID.
    ''' </summary>
    Friend Sub New(ByVal objTournament As CTournament)
        MyBase.New()
        m_objTournament = objTournament
        Call Load()
    End Sub


    Public Sub Dispose()
        m_objTournament = Nothing
    End Sub

#End Region

End Class

''' <summary>
''' All tournaments of one engine, keyed by TournamentID.
''' </summary>
Public Class CTournaments
    Inherits GARMEREXDataCollection

    Private m_objTPP As CTPPEngine
    Private m_bDeletePlayers As Boolean

    Friend Property TPPEngine() As CTPPEngine
        Get
            Return m_objTPP
        End Get
        Set(ByVal Value As CTPPEngine)
            m_objTPP = Value
        End Set
    End Property

    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    ''' <summary>
    ''' Without an engine, dt is never assigned and Nothing is returned; otherwise
    ''' GetTournamentDataTable is called with 0.
    ''' </summary>
    Protected Overrides Function LoadDataTable() As DataTable
        Dim dt As DataTable

        If m_objTPP IsNot Nothing Then
            dt = GetTournamentDataTable(0)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Unlike the other collections, this one creates the object only when none is passed, then
    ''' fills it through LoadTournamentObject.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Dim objTournament As CTournament

        If objObject Is Nothing Then
            objTournament = New CTournament(m_objTPP)
        Else
            objTournament = DirectCast(objObject, CTournament)
        End If

        LoadTournamentObject(objTournament, dr)

        Return objTournament
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Tournament"
        End Get
    End Property

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "TournamentID"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' With CreateUniqueName False, an existing tournament of the same Name raises
    ''' UniqueIndexException; with True, no name check happens here and the flag goes to Update.
    ''' Section35 and the tee are reconciled: Tee without a tee becomes None, and a tee supplied
    ''' with any other setting forces Tee. For example, None plus a tee becomes Tee. The tee and
    ''' side are applied only after the first save, and a second Update(False) then stores them.
    ''' </summary>
    Public Overloads Function Add(ByVal Name As String, Optional ByVal Gender As TPPGender = TPPGender.Mixed, _
        Optional ByVal Section35 As TPPSection35 = TPPSection35.None, _
        Optional ByVal Section35CourseTee As CCourseTee = Nothing, _
        Optional ByVal Section35Side As TPPSide = TPPSide.Side18, _
        Optional ByVal Description As String = Nothing, _
        Optional ByVal Host As String = Nothing, Optional ByVal EntryFeePro As Decimal = 0, _
        Optional ByVal EntryFeeAmateur As Decimal = 0, Optional ByVal ChicagoQuota As Integer = 36, _
        Optional ByVal ShotgunUseA As Boolean = True, Optional ByVal Use18 As Boolean = False, _
        Optional ByVal Sponsor As String = Nothing, _
        Optional ByVal CreateUniqueName As Boolean = True _
        ) As CTournament

        Dim objTournament As CTournament
        Dim objException As Exception

        Try
            'allow for duplicates named tournaments
            If Not CreateUniqueName Then objTournament = Find(Name)
            If objTournament Is Nothing Then
                objTournament = New CTournament(m_objTPP)
                If Section35 = TPPSection35.Tee And Section35CourseTee Is Nothing Then
                    Section35 = TPPSection35.None
                ElseIf Section35 <> TPPSection35.Tee And Section35CourseTee IsNot Nothing Then
                    Section35 = TPPSection35.Tee
                End If

                ' The new tournament starts with ID 0, Now for both date arguments and False as
                ' the last argument.
                objTournament.LoadValues(0, Name, Gender, Section35, Description, Host, EntryFeePro, _
                    EntryFeeAmateur, ChicagoQuota, Now, Now, ShotgunUseA, Use18, Sponsor, False)
                objTournament.Update(CreateUniqueName)
                If Section35 = TPPSection35.Tee Then
                    objTournament.SetSection35(Section35CourseTee, Section35Side)
                    objTournament.Update(False)
                End If
                MyBase.Add(objTournament, objTournament.ID)
                Return objTournament
            Else
                Throw New UniqueIndexException(TableName)
            End If
        Catch objException
            Throw New TPPBusinessLayerException(objException)
        End Try
    End Function


    Protected Friend Overloads Function Add(ByVal objTournament As CTournament) As CTournament
        MyBase.Add(objTournament, objTournament.ID)
        Return objTournament
    End Function

    ''' <summary>
    ''' Copies a row as a new tournament: the ID is reset to 0 before Update(True), and the copy is
    ''' returned without being added to this collection.
    ''' </summary>
    Friend Overloads Function Add(ByVal dr As DataRow) As CTournament
        Dim objTournament As CTournament

        objTournament = DirectCast(LoadDataObject(Nothing, dr), CTournament)
        objTournament.ID = 0
        objTournament.Update(True)

        Return objTournament
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CTournament
        Get
            Return DirectCast(MyBase.Item(Index), CTournament)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CTournament
        Get
            Return DirectCast(MyBase.Item(Key), CTournament)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal TournamentID As Integer) As Integer
        Return MyBase.IndexOf(TournamentID)
    End Function

    ''' <summary>
    ''' Matches on the Name property; with duplicate names allowed, more than one tournament may
    ''' qualify.
    ''' </summary>
    Public Overloads Function Find(ByVal szName As String) As CTournament
        Return DirectCast(FindByProperty(szName, "Name", CallType.Get), CTournament)
    End Function


    Public Overloads Function Find(ByVal nID As Integer) As CTournament
        Return DirectCast(MyBase.Find(nID), CTournament)
    End Function

    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        Dim nID As Integer
        Dim objTournament As CTournament
        Dim cmd As SqlCommand
        Dim objException As Exception

        Try
            If obj IsNot Nothing Then
                objTournament = DirectCast(obj, CTournament)
                nID = objTournament.ID
                objTournament.Dispose()
                objTournament = Nothing

                cmd = New SqlCommand("TournamentDelete")
                Try
                    With cmd
                        .Parameters.Add("@nTournamentID", nID)
                        .Parameters.Add("@bDeleteMaster", m_bDeletePlayers)
                        .CommandTimeout = 0
                        TPPDatabase.ExecuteStoredProc(cmd)
                    End With
                Finally
                    cmd.Dispose()
                End Try
                cmd = Nothing

            End If
        Catch objException
            Throw New TPPBusinessLayerException(objException)
        End Try
    End Sub


    ''' <summary>
    ''' The flag must be stored before MyBase.Remove, because RemoveItem reads it during that call.
    ''' </summary>
    Public Overloads Sub Remove(ByVal nID As Integer, Optional ByVal bRemovePlayersFromMaster As Boolean = False)
        m_bDeletePlayers = bRemovePlayersFromMaster
        MyBase.Remove(nID.ToString())
    End Sub

    ''' <summary>
    ''' Resolves the name to an ID and delegates, so the flag is set the same way; an unknown name
    ''' does nothing.
    ''' </summary>
    Public Overloads Sub Remove(ByVal szName As String, Optional ByVal bRemovePlayersFromMaster As Boolean = False)

        Dim objTournament As CTournament
        Dim nID As Integer

        objTournament = Find(szName)
        If objTournament IsNot Nothing Then
            nID = objTournament.ID
            Remove(nID, bRemovePlayersFromMaster)
        End If

    End Sub

    ''' <summary>
    ''' The engine must be stored before Load, since LoadDataTable returns Nothing without it.
    ''' </summary>
    Friend Sub New(ByVal objParent As CTPPEngine)
        MyBase.New()
        m_objTPP = objParent
        Call Load()
    End Sub

    Public Overrides Sub Dispose()
        m_objTPP = Nothing
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' One query computes, for each tournament, the earliest round start, the latest round end and
    ''' a player count from a correlated subquery. The inner join leaves out tournaments without
    ''' rounds, and those are not updated. For example, rounds spanning days 1–2 and 3–4 give
    ''' BeginDate day 1 and EndDate day 4.
    ''' </summary>
    Public Sub SetDatesAndCounts()
        Dim sbSql As New System.Text.StringBuilder
        Dim drStartStop As DataRow
        Dim dt As DataTable
        Dim obj As CTournament

        With sbSql
            .Append("SELECT T.TournamentID, MIN(TR.PlayDateBegin) as BeginDate, MAX(TR.PlayDateEnd) as EndDate," & _
                " (SELECT COUNT(1) FROM TournamentPlayer TP WHERE TP.TournamentID = T.TournamentID) PlayerCount")
            .Append("  FROM Tournament T INNER JOIN TournamentRound TR")
            .Append("    ON T.TournamentID = TR.TournamentID")
            .Append(" GROUP BY T.TournamentID")
        End With
        dt = TPPDatabase.PopulateDataTable(sbSql.ToString)
        ' DataRowCollection.Find needs a primary key on the table, so TournamentID is declared as
        ' one before the lookups.
        dt.PrimaryKey = New DataColumn() {dt.Columns("TournamentID")}
        For Each obj In Me
            drStartStop = dt.Rows.Find(New Object() {obj.TournamentID})
            If drStartStop IsNot Nothing Then
                ' Each matched tournament receives its begin date, end date and player count from
                ' its row.
                obj.SetDatesAndCounts(Convert.ToDateTime(drStartStop("BeginDate")), _
                    Convert.ToDateTime(drStartStop("EndDate")), _
                    Convert.ToInt32(drStartStop("PlayerCount")))
            End If
        Next
    End Sub


End Class
