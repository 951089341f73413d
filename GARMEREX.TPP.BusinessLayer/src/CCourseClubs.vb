' Keeps an in-memory collection of golf course clubs backed by the CourseClub table and its stored
' procedures, and defines the club object it holds. CCourseClubs relies on its base collection for
' caching and lookup, and supplies the table name, key field, bulk loader and row-to-object
' mapping that base needs. New clubs are built through Add, written to the database with
' CCourseClub.Update so they receive a database ID, and only then cached under that ID.
' CCourseClub carries the club's fields and address IDs, creates its address objects and course
' list on demand, and calls the database directly to save, check name uniqueness and test
' tournament use.
Option Strict On

Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure.TPPDatabase
''' <summary>
''' Every Add overload caches a CCourseClub keyed by its ID, so the ID has to be final before the
''' club enters the collection.
''' </summary>
Public Class CCourseClubs
    Inherits GARMEREXDataCollection

    ''' <summary>
    ''' Parent engine handed in by the Friend constructor and released in Dispose.
    ''' </summary>
    Private m_objTPP As CTPPEngine

    ' These methods enable the design to support properly versioned data

    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As DateTime) As Boolean

        ' Delegates the versioning check to the engine module; dtLastLoad is ByRef, so the callee
        ' is able to change the caller's last-load time.
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)

    End Function

    ''' <summary>
    ''' Supplies the rows for the base collection's bulk load of the whole table.
    ''' </summary>
    Protected Overrides Function LoadDataTable() As DataTable

        ' Bulk load of the GolfCourses.CourseClub base table
        Return GetCourseClubDataTable(0)

    End Function

    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        ' Purpose: Given a DataRow object with properly selected fields
        '          from the GolfCourses.CourseClub base table, return a
        '          completed instance of a CCourseClub object.

        Dim objClub As CCourseClub

        Try

            ' A club passed in is refilled in place, so a cached instance keeps its identity; with
            ' Nothing a fresh CCourseClub is created instead.
            objClub = CType(objObject, CCourseClub)

            If objClub Is Nothing Then
                objClub = New CCourseClub()
            End If

            LoadCourseClubObject(objClub, dr)

            Return objClub

        Catch ex As Exception
            ' Any failure, including an invalid cast of objObject, reaches the caller as a
            ' TPPBusinessLayerException wrapping the original.
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function
    ''' <summary>
    ''' Key column for the cache; it matches the ID that every Add overload uses as the key.
    ''' </summary>
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "CourseClubID"
        End Get
    End Property

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "CourseClub"
        End Get
    End Property

    ''' <summary>
    ''' The collection is its own collection object for the base class.
    ''' </summary>
    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property


    ''' <summary>
    ''' Creates, saves and caches a new club, in that order, because the cache key is the database
    ''' ID that exists only after Update. Missing address objects become address ID 0, and an
    ''' omitted nARCDBID arrives as 0 because Nothing for an Integer is 0. With CreateUniqueName
    ''' True, the default, the name may be replaced by CourseClubGetUniqueName before saving, so
    ''' callers should read Name from the returned club rather than assume szName was kept.
    ''' </summary>
    Public Overloads Function Add(ByVal szName As String, _
                Optional ByVal szShortName As String = Nothing, _
                Optional ByVal szProName As String = Nothing, _
                Optional ByVal szTournamentChair As String = Nothing, _
                Optional ByVal CourseAddressObj As CAddress = Nothing, _
                Optional ByVal TournamentChairAddressObj As CAddress = Nothing, _
                Optional ByVal nARCDBID As Integer = Nothing, _
                Optional ByVal CreateUniqueName As Boolean = True) As CCourseClub

        Dim objCourseClub As New CCourseClub
        Dim nAddressID As Integer
        Dim nTournamentChairAddressID As Integer

        With objCourseClub
            If CourseAddressObj Is Nothing Then nAddressID = 0 Else nAddressID = CourseAddressObj.AddressID
            If TournamentChairAddressObj Is Nothing Then nTournamentChairAddressID = 0 Else nTournamentChairAddressID = TournamentChairAddressObj.AddressID
            ' The club starts with ID 0; Update replaces it with the value the procedure returns.
            .LoadValues(0, szName, szShortName, szProName, szTournamentChair, nAddressID, nTournamentChairAddressID, nARCDBID)
            .Update(CreateUniqueName)
        End With
        MyBase.Add(objCourseClub, objCourseClub.ID)

        Return objCourseClub

    End Function

    ''' <summary>
    ''' Caches an already built club under whatever ID it currently holds, without any database
    ''' call.
    ''' </summary>
    Friend Overloads Function Add(ByVal objCourseClub As CCourseClub) As CCourseClub

        MyBase.Add(objCourseClub, objCourseClub.ID)

        Return objCourseClub

    End Function

    Friend Overloads Function Add(ByVal dr As DataRow) As CCourseClub
        ' For loading from a database result set.
        Dim objClub As CCourseClub
        ' Name decides identity here: if a club with this name is already cached, it is returned
        ' as is and the row's values are ignored.
        Dim szName As String = dr("Name").ToString
        objClub = Find(szName)

        If objClub Is Nothing Then
            ' Create the club and force the update to allow ID assignment
            objClub = CType(LoadDataObject(Nothing, dr), CCourseClub)
            ' The row's own ID is discarded, so the saved club takes the ID the procedure returns,
            ' and Update(True) may also adjust the name to a unique one.
            objClub.ID = 0
            objClub.Update(True)
            MyBase.Add(objClub, objClub.ID)
        End If

        Return objClub
    End Function

    ' Defined these methods and properties so that the 
    ' compiler will give us strongly typed information.
    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CCourseClub
        Get
            Return CType(MyBase.Item(Index), CCourseClub)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CCourseClub
        Get
            Return CType(MyBase.Item(Key), CCourseClub)
        End Get
    End Property

    Public Function IndexOf(ByVal nCourseClubID As Integer) As Integer
        Return MyBase.IndexOf(nCourseClubID)
    End Function
    Public Function Find(ByVal nID As Integer) As CCourseClub
        Return CType(MyBase.Find(nID), CCourseClub)
    End Function
    Public Function Find(ByVal szName As String) As CCourseClub
        ' Matches on the Name property through the base collection; Nothing means no match, which
        ' both Add(DataRow) and Remove(String) test for.
        Return CType(MyBase.FindByProperty(szName, "Name", CallType.Get), CCourseClub)
    End Function

    ''' <summary>
    ''' Removal override: it disposes the club's object, then deletes its row through
    ''' CourseClubDelete. Any failure is rethrown wrapped in TPPBusinessLayerException.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        Dim objClub As CCourseClub
        Dim cm As SqlCommand
        Dim nID As Integer

        Try

            objClub = CType(obj, CCourseClub)

            If objClub IsNot Nothing Then
                ' The ID is captured first because the object reference is released before the
                ' delete command is built.
                nID = objClub.ID

                ' Before clearing the cache, delete this club from the database
                objClub.Dispose()
                objClub = Nothing

                ' First delete this CourseClub from the database
                cm = New SqlCommand("CourseClubDelete")

                With cm
                    .Parameters.Add("@nCourseClubID", nID)
                    ' The ID parameter's type is taken from the Integer value passed in.
                    GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(cm)
                End With
                cm = Nothing

            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Sub

    Public Overloads Sub Remove(ByVal nID As Integer)
        MyBase.Remove(nID)
    End Sub
    ''' <summary>
    ''' Resolves the name to an ID and goes through the ID overload, so both removal paths end in
    ''' the same base call.
    ''' </summary>
    Public Overloads Sub Remove(ByVal szName As String)
        Dim nID As Integer
        Dim objObject As CCourseClub

        ' A name that is not in the collection is ignored.
        objObject = Find(szName)
        If objObject Is Nothing Then Exit Sub
        nID = objObject.ID
        objObject = Nothing

        Remove(nID)
    End Sub
    ''' <summary>
    ''' Friend, so only code in this assembly can create the collection and attach it to its engine.
    ''' </summary>
    Friend Sub New(ByVal objParent As CTPPEngine)
        MyBase.New()
        m_objTPP = objParent
    End Sub

    ''' <summary>
    ''' Releases the engine reference before the base collection disposes itself.
    ''' </summary>
    Public Overrides Sub Dispose()
        m_objTPP = Nothing
        MyBase.Dispose()
    End Sub

End Class

''' <summary>
''' One club record. A new instance has ID 0 until Update stores the value returned by the database,
''' and CourseClubID exposes that same value read-only.
''' </summary>
Public Class CCourseClub

    Private m_nID As Integer
    Private m_nACRDBID As Integer
    ''' <summary>
    ''' The stored address links; 0 means no address. The CAddress fields below are built from these
    ''' IDs on first read.
    ''' </summary>
    Private m_nCourseAddressID As Integer
    Private m_nTournamentChairAddressID As Integer
    Private m_szName As String
    Private m_szShortName As String
    Private m_szProName As String
    Private m_szTournamentChair As String

    Private m_CourseAddress As CAddress
    Private m_TournamentChairAddress As CAddress


    ' Child objects.
    Private m_objCCourses As CCourses


    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    Public Property ACRDBID() As Integer
        Get
            Return m_nACRDBID
        End Get
        Set(ByVal Value As Integer)
            m_nACRDBID = Value
        End Set
    End Property

    Friend Property CourseAddressID() As Integer
        Get
            Return m_nCourseAddressID
        End Get
        Set(ByVal Value As Integer)
            m_nCourseAddressID = Value
        End Set
    End Property

    Friend Property TournamentChairAddressID() As Integer
        Get
            Return m_nTournamentChairAddressID
        End Get
        Set(ByVal Value As Integer)
            m_nTournamentChairAddressID = Value
        End Set
    End Property


    Public ReadOnly Property CourseClubID() As Integer
        Get
            Return m_nID
        End Get

    End Property

    Public Property Name() As String
        Get
            Return m_szName
        End Get
        Set(ByVal Value As String)
            m_szName = Value
        End Set
    End Property

    Public Property ShortName() As String
        Get
            Return m_szShortName
        End Get
        Set(ByVal Value As String)
            m_szShortName = Value
        End Set
    End Property


    Public Property ProName() As String
        Get
            Return m_szProName
        End Get
        Set(ByVal Value As String)
            m_szProName = Value
        End Set
    End Property


    Public Property TournamentChair() As String
        Get
            Return m_szTournamentChair
        End Get
        Set(ByVal Value As String)
            m_szTournamentChair = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing while the ID is 0; otherwise it builds the CAddress from the ID on first
    ''' read and reuses it afterwards. The setter keeps the ID and the cached object in step.
    ''' Changing CourseAddressID through the Friend property does not clear an address that is
    ''' already cached.
    ''' </summary>
    Public Property CourseAddress() As CAddress
        Get
            If m_nCourseAddressID = 0 Then Return Nothing
            If m_CourseAddress Is Nothing Then
                m_CourseAddress = New CAddress(m_nCourseAddressID)
            End If
            Return m_CourseAddress
        End Get
        Set(ByVal Value As CAddress)
            If Value Is Nothing Then
                m_nCourseAddressID = 0
                m_CourseAddress = Nothing
            Else
                m_nCourseAddressID = Value.AddressID
                m_CourseAddress = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same on-demand pattern as CourseAddress, for the tournament chair's address.
    ''' </summary>
    Public Property TournamentChairAddress() As CAddress
        Get
            If m_nTournamentChairAddressID = 0 Then Return Nothing
            If m_TournamentChairAddress Is Nothing Then
                m_TournamentChairAddress = New CAddress(m_nTournamentChairAddressID)
            End If
            Return m_TournamentChairAddress
        End Get
        Set(ByVal Value As CAddress)
            If Value Is Nothing Then
                m_nTournamentChairAddressID = 0
                m_TournamentChairAddress = Nothing
            Else
                m_nTournamentChairAddressID = Value.AddressID
                m_TournamentChairAddress = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The first call constructs the child collection with this club as parent. Each later call
    ''' runs Load on the existing collection again before returning it.
    ''' </summary>
    Public Function Courses() As CCourses

        If m_objCCourses Is Nothing Then
            m_objCCourses = New CCourses(Me)
        Else
            m_objCCourses.Load()
        End If

        Return m_objCCourses

    End Function

    ''' <summary>
    ''' Releases only the course list; cached address objects stay in place.
    ''' </summary>
    Public Overloads Sub Dispose()
        m_objCCourses = Nothing
    End Sub

    ''' <summary>
    ''' With GetUniqueName True, the name is first replaced by the database's unique version and the
    ''' uniqueness query is skipped. Otherwise IsUnique decides, and a duplicate raises
    ''' UniqueIndexException. The outer Catch wraps that exception, like any other failure, in
    ''' TPPBusinessLayerException.
    ''' </summary>
    Public Overloads Sub Update(Optional ByVal GetUniqueName As Boolean = False)

        Try

            Dim IsUnique As Boolean

            If GetUniqueName Then
                SetUniqueName()
                IsUnique = True
            Else
                IsUnique = Me.IsUnique
            End If

            If IsUnique Then

                ' Update a record in the database for this club
                Dim cmInsert As New SqlCommand
                Dim parameters As SqlParameterCollection

                With cmInsert
                    ' Prepare insert command
                    .CommandText = "CourseClubUpdate"
                    .CommandType = CommandType.StoredProcedure
                    parameters = .Parameters
                    ' m_nID is both sent and read back once the parameter is switched to
                    ' InputOutput, which is how the database-assigned ID reaches this object.
                    parameters.Add("@nCourseClubID", m_nID)
                    parameters.Add("@szName", m_szName)
                    parameters.Add("@szShortName", m_szShortName)
                    parameters.Add("@szProName", m_szProName)
                    parameters.Add("@szTournamentChair", m_szTournamentChair)
                    parameters.Add("@nCourseAddressID", m_nCourseAddressID)
                    parameters.Add("@nTournamentChairAddressID", m_nTournamentChairAddressID)
                    parameters.Add("@nACRDBID", m_nACRDBID)


                    ' The ID is calculated by the database
                    .Parameters("@nCourseClubID").Direction() = ParameterDirection.InputOutput
                    Try
                        GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(cmInsert)

                        ' This must follow the call, because the collection's Add reads ID right
                        ' after Update to pick the cache key.
                        m_nID = CInt(.Parameters("@nCourseClubID").Value)

                    Catch ex As Exception
                        Throw

                    End Try

                    .Dispose()
                End With

                cmInsert = Nothing
                Exit Sub

            Else
                Throw New UniqueIndexException("Club Name must be unique", "CourseClub")
            End If

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Sub

    Public Function IsUnique() As Boolean

        Try
            Dim cmSelect As New SqlCommand("CourseClubNameIsUnique")
            Dim parameters As SqlParameterCollection

            With cmSelect
                .CommandType = CommandType.StoredProcedure
                parameters = .Parameters

                parameters.Add("@szName", m_szName)
                parameters.Add("@nCourseClubID", SqlDbType.Int)
                cmSelect.Parameters("@nCourseClubID").Value = m_nID
                ' Adding the parameter with a False value makes its type Bit before it is switched
                ' to Output.
                parameters.Add("@bUnique", False)


                .Parameters("@bUnique").Direction() = ParameterDirection.Output
                GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(cmSelect)

                Return CBool(.Parameters("@bUnique").Value)
            End With

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    Public Sub SetUniqueName()

        Try
            Dim cmSelect As New SqlCommand
            Dim parameters As SqlParameterCollection

            With cmSelect
                .CommandText = "CourseClubGetUniqueName"
                parameters = .Parameters
                parameters.Add("@szName", m_szName)
                parameters.Add("@nCourseClubID", SqlDbType.Int)
                cmSelect.Parameters("@nCourseClubID").Value = m_nID
                parameters.Add("@szNewName", SqlDbType.VarChar, 100)
                .Parameters("@szNewName").Direction() = ParameterDirection.Output
                GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(cmSelect)

                m_szName = CStr(.Parameters("@szNewName").Value)

            End With

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites every stored field at once, with no database call and no change to the cached
    ''' address objects. Omitted Integer arguments arrive as 0 and omitted strings as Nothing.
    ''' </summary>
    Friend Sub LoadValues(ByVal nID As Integer, _
                ByVal szName As String, _
                Optional ByVal szShortName As String = Nothing, _
                Optional ByVal szProName As String = Nothing, _
                Optional ByVal szTournamentChair As String = Nothing, _
                Optional ByVal nCourseAddressID As Integer = Nothing, _
                Optional ByVal nTournamentChairAddressID As Integer = Nothing, _
                Optional ByVal nACRDBID As Integer = Nothing)

        m_nID = nID
        m_szName = szName
        m_szShortName = szShortName
        m_szProName = szProName
        m_szTournamentChair = szTournamentChair
        m_nCourseAddressID = nCourseAddressID
        m_nTournamentChairAddressID = nTournamentChairAddressID
        m_nACRDBID = nACRDBID

    End Sub

    ''' <summary>
    ''' The query uses only m_nID; the name and the other fields play no part in the answer.
    ''' </summary>
    Public Function IsInTournament() As Boolean

        Try
            Dim cmSelect As New SqlCommand("CourseClubIsInTournament")
            Dim parameters As SqlParameterCollection

            With cmSelect
                .CommandType = CommandType.StoredProcedure
                parameters = .Parameters
                parameters.Add("@nCourseClubID", SqlDbType.Int)
                cmSelect.Parameters("@nCourseClubID").Value = m_nID
                parameters.Add("@bUsed", False)

                ' Returns True if in a tournament, false if not.
                ' Registration might depend on this fact.
                .Parameters("@bUsed").Direction() = ParameterDirection.Output
                GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(cmSelect)

                Return CBool(.Parameters("@bUsed").Value)
            End With

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function
End Class
