' Holds the hole locations of one tournament round on one tournament course, keyed by hole number.
' The constructor stores the round and course and calls Load, and SelectSQL reads
' dbo.TournamentRoundHoleList for that pair in hole order. The Add methods here change only the
' list in memory. Update then deletes every stored row for the round and course through ClearDB
' and writes each hole back through TournamentRoundHoleUpdate. Clear empties both the list and the
' stored rows at once.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.ADO

Public Class CHoleLocations : Inherits TPPList


#Region "Private variables"

    ' Collection object variables.
    Private m_objTcourse As CTournamentCourse
    ''' <summary>
    ''' Both the round and the course must be set: SelectSQL returns Nothing without either, and
    ''' ClearDB and Update read their IDs directly.
    ''' </summary>
    Private m_objRound As CTournamentRound

#End Region

#Region "Protected methods and properties"

    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            Dim objHole As CHoleLocation = CType(objObject, CHoleLocation)

            ' A new object is made when none is passed in, and each null column, the hole number
            ' included, becomes 0.
            If objHole Is Nothing Then objHole = New CHoleLocation()

            ' MOD 5(a)
            objHole.LoadValues(NullToValue(dr("Hole"), 0), NullToValue(dr("FromLeft"), 0), NullToValue(dr("FromRight"), 0), NullToValue(dr("FromCenterWidth"), 0), NullToValue(dr("FromFront"), 0), NullToValue(dr("FromBack"), 0), NullToValue(dr("FromCenterDepth"), 0))


            Return objHole

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Holes are keyed by hole number rather than by a database ID.
    ''' </summary>
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "Hole"
        End Get
    End Property

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "TournamentRoundHole"
        End Get
    End Property

    ''' <summary>
    ''' Holes carry no ID of their own, so no ID parameter name or value is given; the round and
    ''' course IDs are set explicitly in ClearDB and Update.
    ''' </summary>
    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            Return vbNullString
        End Get
    End Property

    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            Return 0
        End Get
    End Property

    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            Return "TournamentRoundHoleUpdate"
        End Get
    End Property

    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            Return vbNullString
        End Get
    End Property

    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            If (m_objTcourse Is Nothing = False And m_objRound Is Nothing = False) Then
                Return "SELECT *   FROM dbo.TournamentRoundHoleList(" & m_objRound.ID & "," & m_objTcourse.ID & ")" & " " & _
                    "ORDER BY [Hole]"
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Public Methods and properties"
    ''' <summary>
    ''' Add a hole.
    ''' </summary>
    Public Function Add(ByVal Hole As Integer, Optional ByVal FromLeft As Integer = 0, Optional ByVal FromRight As Integer = 0, Optional ByVal FromCenterWidth As Integer = 0, Optional ByVal FromFront As Integer = 0, Optional ByVal FromBack As Integer = 0, Optional ByVal FromCenterDepth As Integer = 0) As CHoleLocation
        Try

            ' An existing hole number is left unchanged and no new object is made. Only an unknown
            ' hole is created, with any offset not passed defaulting to 0.
            Dim objHole As CHoleLocation = Find(Hole)

            If objHole Is Nothing Then
                ' Note that the ID is always 0 for holes.
                objHole = New CHoleLocation()
                objHole.LoadValues(Hole, FromLeft, FromRight, FromCenterWidth, FromFront, FromBack, FromCenterDepth)
                ' The hole number, converted to a string, is the key.
                MyBase.Add(objHole, CStr(Hole))

                Return objHole
            End If

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Friend Function Add(ByVal dr As DataRow) As CHoleLocation
        ' Looks up the hole column first, so a hole already in the list is returned as it stands.
        Dim nHole As Integer = Convert.ToInt32(dr("Hole"))
        Dim objHole As CHoleLocation = Find(nHole)

        If objHole Is Nothing Then
            objHole = LoadDataObject(Nothing, dr)
            MyBase.Add(objHole, objHole.Hole)
        End If
        Return objHole

    End Function

    Protected Friend Function Add(ByVal objHole As CHoleLocation) As CHoleLocation
        MyBase.Add(objHole, objHole.Hole)
        Return objHole
    End Function


    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CHoleLocation
        Get
            Return CType(MyBase.Item(Index), CHoleLocation)

        End Get
    End Property

    Default Public Shadows ReadOnly Property Item(ByVal Key As String) As CHoleLocation
        Get
            Return CType(MyBase.Item(Key), CHoleLocation)
        End Get
    End Property

    Public Shadows Function IndexOf(ByVal Hole As Integer) As Integer
        Return MyBase.IndexOf(Hole)
    End Function

    Public Function Find(ByVal Hole As Integer) As CHoleLocation
        Return CType(MyBase.Find(Hole), CHoleLocation)

    End Function

    Public Shadows Sub Remove(ByVal Hole As Integer)
        Dim objHole As CHoleLocation = Find(Hole)

        If objHole Is Nothing = False Then
            MyBase.Remove(objHole.Hole)
        End If
    End Sub

    ''' <summary>
    ''' These update despite the fact that this is all based in the database.
    ''' </summary>
    Public Shadows Sub Clear()

        ' The list is emptied first, and then the stored rows are deleted.
        MyBase.Clear()
        ClearDB()

    End Sub

    Private Sub ClearDB()
        ' Deletes every stored hole row for this round and course pair.
        Dim cmd As New SqlClient.SqlCommand("TournamentRoundHoleDelete")
        With cmd
            With .Parameters
                .Add("@nTournamentRoundID", SqlDbType.Int)
                .Add("@nTournamentCourseID", SqlDbType.Int)

            End With

            .Parameters("@nTournamentRoundID").Value = m_objRound.ID
            .Parameters("@nTournamentCourseID").Value = m_objTcourse.ID

        End With
        TPPDatabase.ExecuteStoredProc(cmd)
    End Sub

    Friend Sub New(ByVal objRound As CTournamentRound, ByVal objCourse As CTournamentCourse)
        m_objRound = objRound
        m_objTcourse = objCourse

        Load()
    End Sub
    Public Sub Dispose()
        m_objRound = Nothing
        m_objTcourse = Nothing
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Save the changes to holes list.
    ''' </summary>
    Public Overridable Sub Update()
        Dim cmd As New SqlClient.SqlCommand("TournamentRoundHoleUpdate")

        ' Clearing first makes the stored rows match the list exactly: holes removed from the list
        ' disappear and the rest are written anew. With three holes in the list, that is one
        ' delete followed by three procedure calls.
        ClearDB() ' Update despite fact this is pure DB.

        Dim objHole As CHoleLocation

        With cmd
            ' The parameters are created once, and only their values change for each hole.
            With .Parameters
                .Add("@nTournamentRoundID", SqlDbType.Int)
                .Add("@nTournamentCourseID", SqlDbType.Int)
                ' Hole is sent as Int and the six offsets as SmallInt, so each offset must fit
                ' between -32768 and 32767 when written.
                .Add("@nHole", SqlDbType.Int)

                ' MOD 5(c)
                .Add("@nFromLeft", SqlDbType.SmallInt)
                .Add("@nFromRight", SqlDbType.SmallInt)
                .Add("@nFromCenterWidth", SqlDbType.SmallInt)
                .Add("@nFromFront", SqlDbType.SmallInt)
                .Add("@nFromBack", SqlDbType.SmallInt)
                .Add("@nFromCenterDepth", SqlDbType.SmallInt)

            End With

            ' Round and course are the same for every row, so they are set once, outside the loop.
            .Parameters("@nTournamentRoundID").Value = m_objRound.ID
            .Parameters("@nTournamentCourseID").Value = m_objTcourse.ID

            For Each objHole In Me
                .Parameters("@nHole").Value = objHole.Hole

                ' MOD 5(c)
                .Parameters("@nFromLeft").Value = objHole.FromLeft
                .Parameters("@nFromRight").Value = objHole.FromRight
                .Parameters("@nFromCenterWidth").Value = objHole.FromCenterWidth
                .Parameters("@nFromFront").Value = objHole.FromFront
                .Parameters("@nFromBack").Value = objHole.FromBack
                .Parameters("@nFromCenterDepth").Value = objHole.FromCenterDepth


                TPPDatabase.ExecuteStoredProc(cmd)
            Next

            ' The command is disposed here, after the last hole is written.
            .Dispose()
        End With

        cmd = Nothing

    End Sub

#End Region

End Class
