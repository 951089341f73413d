' Keeps the hole-by-hole scores of one match and recomputes the match result from them.
' CMatchHoles loads rows from dbo.MatchHoleList, keys each CMatchHole by hole number, and adds new
' holes in memory only. Its Update saves every hole through CMatchHole.Update, then runs
' MatchRefreshResults and copies the result text, holes played and winner back onto the CMatch.
' Removing a hole deletes it from the database at once. CMatchHole holds both sides' scores with
' their X and C flags, and CMatchHolesSort orders holes by number.
Option Strict On
Option Explicit On 

Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' clsMatchHoles.vb - Holds the CMatchHoles collection.
''' </summary>
Public Class CMatchHoles
    Inherits GARMEREXDataCollection

#Region "Simple Properties"
    ''' <summary>
    ''' Supplies the match ID for the load query and for deletes, and the owner for each CMatchHole.
    ''' The constructor sets it before MyBase.Load.
    ''' </summary>
    Private m_objM As CMatch
    Friend Sub SetMatch(ByVal obj As CMatch)
        m_objM = obj
    End Sub
    Public Function Match() As CMatch
        Return m_objM
    End Function
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function
#End Region

#Region "Fill Collection"
    ''' <summary>
    ''' Used by GARMEREXDataCollection.Load function...
    ''' </summary>
    Protected Overrides Function LoadDataTable() As DataTable
        Try
            ' With no match there is nothing to query, so Nothing is returned.
            If Not (m_objM Is Nothing) Then
                Dim szSQL As String
                ' Rows are sorted by Hole and then by MatchID.
                szSQL = "SELECT *  " & _
                        " FROM dbo.MatchHoleList(" & CStr(m_objM.ID) & ")" & _
                        " ORDER BY Hole, MatchID"
                Return TPPDatabase.PopulateDataTable(szSQL)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    ''' <summary>
    ''' Null scores load as 9999, null X and C flags as False, and null ResultAtTime and
    ''' ResultOffset as 0. Hole is cast directly, so a null there throws. Because LoadValues
    ''' bypasses the AScore and BScore setters, a 9999 loaded here does not set the X flag by
    ''' itself.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            Dim objC As CMatchHole = CType(objObject, CMatchHole)
            If (objC Is Nothing) Then
                objC = New CMatchHole(m_objM)
            End If
            objC.LoadValues(CType(dr("Hole"), Integer), CType(SQLServer.NullToValue(dr("ResultAtTime"), 0), Integer), CType(SQLServer.NullToValue(dr("AScore"), 9999), Integer), CType(SQLServer.NullToValue(dr("AScoreX"), False), Boolean), CType(SQLServer.NullToValue(dr("AScoreC"), False), Boolean), CType(SQLServer.NullToValue(dr("BScore"), 9999), Integer), CType(SQLServer.NullToValue(dr("BScoreX"), False), Boolean), CType(SQLServer.NullToValue(dr("BScoreC"), False), Boolean), CType(SQLServer.NullToValue(dr("ResultOffset"), 0), Integer))
            Return objC
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "MatchHole"
        End Get
    End Property
    ''' <summary>
    ''' Keying by Hole allows each hole number at most once per match.
    ''' </summary>
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "Hole"
        End Get
    End Property
    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property
#End Region

#Region "Create Collection"
    ''' <summary>
    ''' Throws UniqueIndexException, unwrapped since there is no Try here, if the hole is already
    ''' present. A score type of X sets only the X flag, C sets only the C flag, and Regular sets
    ''' neither. ResultAtTime starts at 0, and nothing is written until CMatchHoles.Update.
    ''' </summary>
    Public Function Add(ByVal Hole As Integer, ByVal AScore As Integer, ByVal AScoreType As TPPMatchHoleScoreType, ByVal BScore As Integer, ByVal BScoreType As TPPMatchHoleScoreType, Optional ByVal ResultOffset As Integer = 0) As CMatchHole
        Dim objC As CMatchHole = Find(Hole)
        If (objC Is Nothing) Then
            objC = New CMatchHole(m_objM)
            objC.LoadValues(Hole, 0, AScore, (AScoreType = TPPMatchHoleScoreType.X), (AScoreType = TPPMatchHoleScoreType.C), BScore, (BScoreType = TPPMatchHoleScoreType.X), (BScoreType = TPPMatchHoleScoreType.C), ResultOffset)
            MyBase.Add(objC, objC.Hole)
            Return objC
        Else
            objC = Nothing
            Throw New UniqueIndexException(TableName)
        End If
    End Function
    ''' <summary>
    ''' Adopts an existing hole: it rebinds the hole to this match and keys it by hole number,
    ''' without touching the database.
    ''' </summary>
    Protected Friend Function Add(ByVal objMHole As CMatchHole) As CMatchHole
        objMHole.SetMatch(m_objM)
        MyBase.Add(objMHole, objMHole.Hole)
        Return objMHole
    End Function
    Default Public ReadOnly Property Item(ByVal Index As Integer) As CMatchHole
        Get
            Return CType(MyBase.Item(Index), CMatchHole)
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Key As String) As CMatchHole
        Get
            Return CType(MyBase.Item(Key), CMatchHole)
        End Get
    End Property
    Public Shadows Function IndexOf(ByVal Hole As Integer) As Integer
        Return MyBase.IndexOf(Hole)
    End Function
    Public Function Find(ByVal nHole As Integer) As CMatchHole
        Return CType(MyBase.Find(nHole), CMatchHole)
    End Function
    ''' <summary>
    ''' Removes under the string form of the hole number, e.g. hole 7 is removed under key "7".
    ''' </summary>
    Public Overloads Sub Remove(ByVal nHole As Integer)
        MyBase.Remove(CStr(nHole))
    End Sub
    ''' <summary>
    ''' Deletes the hole's row by match ID and hole number before disposing the object. A Nothing
    ''' item is skipped.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        Try
            Dim objC As CMatchHole = CType(obj, CMatchHole)
            If Not (objC Is Nothing) Then
                Dim nHole As Integer = objC.Hole
                Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("MatchHoleDelete")
                With cmd.Parameters
                    .Add("@nMatchID", m_objM.ID)
                    .Add("@nHole", nHole)
                End With
                TPPDatabase.ExecuteStoredProc(cmd)
                objC.Dispose()
                cmd.Dispose()
                cmd = Nothing
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub
#End Region

#Region "Constructors/Destructors/Misc Functions"
    ''' <summary>
    ''' Loads straight after storing the match, so the match must already have its ID.
    ''' </summary>
    Friend Sub New(ByVal objM As CMatch)
        MyBase.New()
        m_objM = objM
        MyBase.Load()
    End Sub
    Public Sub Dispose()
        m_objM = Nothing
        MyBase.Dispose()
    End Sub
    ''' <summary>
    ''' The holes must be saved before MatchRefreshResults runs, because the refreshed result is
    ''' computed in the database. A failure on any hole stops the loop before the refresh, and the
    ''' error is wrapped.
    ''' </summary>
    Public Sub Update()
        Try
            'first update all items in collection
            For Each objMH As CMatchHole In MyBase.InnerList
                objMH.Update()
            Next
            'now do the match update
            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("MatchRefreshResults")
            With cmd.Parameters
                .Add("@nMatchID", m_objM.MatchID)
                ' These three parameters are InputOutput and start with no value; the procedure
                ' fills them in.
                .Add("@szResult", SqlDbType.VarChar, 100)
                .Add("@nHolesPlayed", SqlDbType.Int)
                .Add("@nWinner", SqlDbType.Int)
            End With
            cmd.Parameters("@szResult").Direction = ParameterDirection.InputOutput
            cmd.Parameters("@nHolesPlayed").Direction = ParameterDirection.InputOutput
            cmd.Parameters("@nWinner").Direction = ParameterDirection.InputOutput
            TPPDatabase.ExecuteStoredProc(cmd)
            ' A null result becomes an empty string through DBNull's ToString. A null holes played
            ' becomes 0, and a null winner becomes TPPMatchWinner.None.
            m_objM.Result = cmd.Parameters("@szResult").Value.ToString
            m_objM.HolesPlayed = Convert.ToInt32(SQLServer.NullToValue(cmd.Parameters("@nHolesPlayed").Value, 0))
            m_objM.Winner = CType(SQLServer.NullToValue(cmd.Parameters("@nWinner").Value, TPPMatchWinner.None), TPPMatchWinner)
            cmd.Dispose()
            cmd = Nothing
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub
#End Region

End Class

''' <summary>
''' CMatchHolesSort - simple sort class by Hole number.
''' </summary>
Public Class CMatchHolesSort
    Implements IComparer

    ''' <summary>
    ''' Sorts ascending by hole number, e.g. hole 3 against hole 12 gives a negative value. Both
    ''' arguments must be non-null CMatchHole objects.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim cx As CMatchHole = CType(x, CMatchHole)
        Dim cy As CMatchHole = CType(y, CMatchHole)
        Return cx.Hole.CompareTo(cy.Hole)
    End Function
End Class

''' <summary>
''' clsMatchHole.vb - contains the results of a particular hole between two players in a match.
''' </summary>
Public Class CMatchHole

#Region " External Properties "

#Region " Simple Properties "
    ''' <summary>
    ''' Supplies the match ID that Update sends.
    ''' </summary>
    Private m_objM As CMatch
    Friend Sub SetMatch(ByVal obj As CMatch)
        m_objM = obj
    End Sub
    Public Function Match() As CMatch
        Return m_objM
    End Function
    Private m_nHole As Integer
    ''' <summary>
    ''' Changing Hole after the hole has been added does not change its collection key, which is
    ''' taken at Add time.
    ''' </summary>
    Friend Property Hole() As Integer
        Get
            Return m_nHole
        End Get
        Set(ByVal Value As Integer)
            m_nHole = Value
        End Set
    End Property
    ''' <summary>
    ''' Set only by LoadValues or from the output of Update.
    ''' </summary>
    Private m_nResultAtTime As Integer
    Public ReadOnly Property ResultAtTime() As Integer
        Get
            Return m_nResultAtTime
        End Get
    End Property
    Private m_nResultOffset As Integer
    Public Property ResultOffset() As Integer
        Get
            Return m_nResultOffset
        End Get
        Set(ByVal Value As Integer)
            m_nResultOffset = Value
        End Set
    End Property
#End Region

#Region " Score Properties "
    Private m_nAScore As Integer
    ''' <summary>
    ''' A value of 9999 turns on the X flag unless C is already set. Any other value leaves the
    ''' flags as they are, e.g. setting 4 after an X keeps the type X.
    ''' </summary>
    Public Property AScore() As Integer
        Get
            Return m_nAScore
        End Get
        Set(ByVal Value As Integer)
            If (Value = 9999) AndAlso Not (m_bAScoreC) Then
                m_bAScoreX = True
            End If
            m_nAScore = Value
        End Set
    End Property
    Private m_bAScoreX As Boolean
    Private m_bAScoreC As Boolean
    ''' <summary>
    ''' C takes priority over X when both flags are true. The setter assigns both flags, so it
    ''' leaves at most one of them on, and Regular clears both.
    ''' </summary>
    Public Property AScoreType() As TPPMatchHoleScoreType
        Get
            If (m_bAScoreC) Then Return TPPMatchHoleScoreType.C
            If (m_bAScoreX) Then Return TPPMatchHoleScoreType.X
            Return TPPMatchHoleScoreType.Regular
        End Get
        Set(ByVal Value As TPPMatchHoleScoreType)
            m_bAScoreC = (Value = TPPMatchHoleScoreType.C)
            m_bAScoreX = (Value = TPPMatchHoleScoreType.X)
        End Set
    End Property
    Private m_nBScore As Integer
    ''' <summary>
    ''' Mirrors AScore: 9999 sets X for side B unless C is set.
    ''' </summary>
    Public Property BScore() As Integer
        Get
            Return m_nBScore
        End Get
        Set(ByVal Value As Integer)
            If (Value = 9999) AndAlso Not (m_bBScoreC) Then
                m_bBScoreX = True
            End If
            m_nBScore = Value
        End Set
    End Property
    Private m_bBScoreX As Boolean
    Private m_bBScoreC As Boolean
    ''' <summary>
    ''' Same precedence as AScoreType: C first, then X, then Regular.
    ''' </summary>
    Public Property BScoreType() As TPPMatchHoleScoreType
        Get
            If (m_bBScoreC) Then Return TPPMatchHoleScoreType.C
            If (m_bBScoreX) Then Return TPPMatchHoleScoreType.X
            Return TPPMatchHoleScoreType.Regular
        End Get
        Set(ByVal Value As TPPMatchHoleScoreType)
            m_bBScoreC = (Value = TPPMatchHoleScoreType.C)
            m_bBScoreX = (Value = TPPMatchHoleScoreType.X)
        End Set
    End Property
#End Region

#End Region

#Region " Constructors/Destructors "

    ''' <summary>
    ''' Only binds the hole to its match; its values come later from LoadValues.
    ''' </summary>
    Friend Sub New(ByVal objM As CMatch)
        MyBase.New()
        m_objM = objM
    End Sub
    ''' <summary>
    ''' Only drops the reference to the match.
    ''' </summary>
    Public Sub Dispose()
        Try
            m_objM = Nothing
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

#End Region

#Region " Update / Misc Functions "

    Friend Sub Update()
        Try
            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("MatchHoleUpdate")
            With cmd.Parameters
                .Add("@nMatchID", m_objM.ID)
                .Add("@nHole", m_nHole)
                .Add("@nAScore", m_nAScore)
                .Add("@bAScoreX", m_bAScoreX)
                .Add("@bAScoreC", m_bAScoreC)
                .Add("@nBScore", m_nBScore)
                .Add("@bBScoreX", m_bBScoreX)
                .Add("@bBScoreC", m_bBScoreC)
                .Add("@nResultOffset", m_nResultOffset)
                With .Add("@nResultAtTime", SqlDbType.Int)
                    .Value = 0
                    .Direction = ParameterDirection.InputOutput
                End With
            End With
            TPPDatabase.ExecuteStoredProc(cmd)
            m_nResultAtTime = CType(cmd.Parameters("@nResultAtTime").Value, Integer)
            cmd.Dispose()
            cmd = Nothing
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Assigns the fields directly, bypassing the property setters, so the score flags are taken
    ''' exactly as given.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nHole As Integer, ByVal nResultAtTime As Integer, ByVal nAScore As Integer, ByVal bAScoreX As Boolean, ByVal bAScoreC As Boolean, ByVal nBScore As Integer, ByVal bBScoreX As Boolean, ByVal bBScoreC As Boolean, ByVal nResultOffset As Integer)
        m_nHole = nHole
        m_nAScore = nAScore
        m_bAScoreX = bAScoreX
        m_bAScoreC = bAScoreC
        m_nBScore = nBScore
        m_bBScoreX = bBScoreX
        m_bBScoreC = bBScoreC
        m_nResultAtTime = nResultAtTime
        m_nResultOffset = nResultOffset
    End Sub

#End Region

End Class
