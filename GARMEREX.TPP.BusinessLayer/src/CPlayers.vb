' Keeps the engine's in-memory set of player objects, keyed by player ID, on top of the GARMEREX
' data collection base. LoadDataTable and LoadDataObject are the overrides through which the base
' turns player rows into CPlayer objects, with TableName and KeyFieldName naming the table and
' key. IsUpdateRequired hands the freshness check to the engine module. New players come either
' from raw values or from an imported row; they are saved with Update and only then added under
' the ID they hold. Lookups go by ID, by full name, or by entry, GARMEREX or local number.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.TPP.Infrastructure

Public Class CPlayers : Inherits GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection

    ''' <summary>
    ''' Owning engine. LoadDataTable reads nothing while it is unset, and Dispose clears it.
    ''' </summary>
    Private m_objTPP As CTPPEngine

    Friend Property TPPEngine() As CTPPEngine
        Get
            Return m_objTPP
        End Get
        Set(ByVal Value As CTPPEngine)
            m_objTPP = Value
        End Set
    End Property

    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As System.DateTime) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    ''' <summary>
    ''' With no engine set, the function falls through and returns Nothing; otherwise it returns the
    ''' table from GetPlayerDataTable(0).
    ''' </summary>
    Protected Overrides Function LoadDataTable() As DataTable
        If m_objTPP Is Nothing Then
        Else
            Return GetPlayerDataTable(0)
        End If
    End Function

    ''' <summary>
    ''' Reuses the passed object when one is given, or else creates a new CPlayer. In both cases the
    ''' row's fields are copied in by LoadPlayerObject.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Dim objPlay As CPlayer

        If (objObject Is Nothing) Then
            objPlay = New CPlayer()

        Else
            objPlay = CType(objObject, CPlayer)

        End If

        LoadPlayerObject(objPlay, dr)
        LoadDataObject = objPlay

    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Player"
        End Get
    End Property

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "PlayerID"
        End Get
    End Property

    ''' <summary>
    ''' Returns itself, so the base works on this same collection.
    ''' </summary>
    Protected Overrides ReadOnly Property CollectionObject() As GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    ' This is called to create and return a player object
    Public Overloads Function Add( _
            ByVal Prefix As String, ByVal FirstName As String, _
            ByVal MiddleName As String, ByVal LastName As String, _
            ByVal Suffix As String, ByVal Gender As TPPGender, ByVal Member As Boolean, _
            Optional ByVal EntryNumber As Integer = 0, _
            Optional ByVal GARMEREXNumber As Integer = 0, _
            Optional ByVal LocalNumber As Integer = 0, _
            Optional ByVal AddressObj As CAddress = Nothing, _
            Optional ByVal Birthdate As Date = #12/30/1899#, _
            Optional ByVal Pro As TPPPro = TPPPro.Amateur, Optional ByVal CaddieRequest As TPPCaddieRequest = TPPCaddieRequest.Walk, _
            Optional ByVal NamePhonics As String = Nothing, _
            Optional ByVal ClubName As String = Nothing, Optional ByVal LockerNumber As String = Nothing, _
            Optional ByVal IGNAssociation As Integer = Nothing, Optional ByVal IGNNumber As String = Nothing, _
            Optional ByVal Hometown As String = Nothing, Optional ByVal School As String = Nothing, _
            Optional ByVal TeeTimePref As String = Nothing, Optional ByVal TeamPref As String = Nothing, _
            Optional ByVal FlightPref As String = Nothing, Optional ByVal PairingPref As String = Nothing, _
            Optional ByVal Photo As Object = Nothing, _
            Optional ByVal OptionalField1 As String = Nothing, Optional ByVal OptionalField2 As String = Nothing, _
            Optional ByVal OptionalField3 As String = Nothing, Optional ByVal OptionalField4 As String = Nothing _
        ) As Global.GARMEREX.TPP.BusinessLayer.CPlayer

        Dim objPlay As CPlayer
        objPlay = New CPlayer()
        ' The new player starts with ID 0, and a missing address is stored as address ID 0.
        objPlay.LoadValues(0, Prefix, FirstName, MiddleName, LastName, Suffix, Gender, Member, _
             EntryNumber, GARMEREXNumber, LocalNumber, _
             If(AddressObj Is Nothing, 0, AddressObj.AddressID), _
             Birthdate, Pro, CaddieRequest, NamePhonics, ClubName, _
             LockerNumber, IGNAssociation, IGNNumber, Hometown, School, TeeTimePref, TeamPref, _
             FlightPref, PairingPref, Photo, _
             OptionalField1, OptionalField2, OptionalField3, OptionalField4, False)
        ' Update runs before the item is keyed, and the key is the ID the player holds afterwards.
        ' If the collection add then fails, the error is rethrown wrapped in
        ' TPPBusinessLayerException after Update has already run.
        objPlay.Update()

        Try
            MyBase.Add(objPlay, objPlay.ID)
        Catch e As Exception
            Throw New TPPBusinessLayerException(e)
        End Try
        Return objPlay
    End Function

    ' This adds an item to the collection
    Protected Friend Overloads Function Add(ByVal objPlayer As CPlayer) As Global.GARMEREX.TPP.BusinessLayer.CPlayer
        ' Keys an already built player by its current ID without saving it.
        MyBase.Add(objPlayer, objPlayer.ID)
        Add = objPlayer
    End Function

    ''' <summary>
    ''' Rows are matched on GARMEREXNumber, not PlayerID. A null or non-positive number never
    ''' matches, so every such row becomes a new player.
    ''' </summary>
    Friend Overloads Function Add(ByVal dr As DataRow) As Global.GARMEREX.TPP.BusinessLayer.CPlayer
        Dim nKey As Integer
        Dim nPlayer As CPlayer
        ' A DBNull number becomes 0, which Find treats as unset.
        nKey = Convert.ToInt32(NullToValue(dr("GARMEREXNumber"), 0))
        nPlayer = Find(nKey, TPPPlayerFindMethod.GARMEREXNumber)
        If (nPlayer Is Nothing) Then
            nPlayer = CType(LoadDataObject(Nothing, dr), CPlayer)
            ' Discards whatever PlayerID the row carried before saving, so the collection key
            ' comes from the ID present after Update.
            nPlayer.ID = 0
            nPlayer.Update()
            MyBase.Add(nPlayer, nPlayer.ID)
        End If
        Return nPlayer
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As Global.GARMEREX.TPP.BusinessLayer.CPlayer
        Get
            Return CType(MyBase.Item(Index), CPlayer)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As Global.GARMEREX.TPP.BusinessLayer.CPlayer
        Get
            Return CType(MyBase.Item(Key), CPlayer)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal PlayerID As Integer) As Integer
        ' This function returns the relative Item of the passed PlayerID in the collection.
        IndexOf = MyBase.IndexOf(PlayerID)
    End Function

    Public Overloads Function Find(ByVal szFind As String) As Global.GARMEREX.TPP.BusinessLayer.CPlayer
        ' Looks up by the NameFull property value rather than by key.
        Return CType(MyBase.FindByProperty(szFind, "NameFull", CallType.Get), CPlayer)
    End Function

    ' 20061129 add overload
    Public Overloads Function Find(ByVal nID As Integer, ByVal nMethod As TPPPlayerFindMethod) As Global.GARMEREX.TPP.BusinessLayer.CPlayer
        Dim bFound As Boolean
        Dim szProperty As String
        Select Case nMethod
            Case TPPPlayerFindMethod.ID ' 20061205
                ' ID lookups go straight to the base key search and accept any value, including 0.
                Return CType(MyBase.Find(nID), CPlayer)
            Case Else
                ' Entry, GARMEREX and local numbers of 0 or below are treated as unset and return
                ' Nothing.
                bFound = (nID > 0)

                Select Case nMethod
                    Case TPPPlayerFindMethod.EntryNumber
                        szProperty = "EntryNumber"
                    Case TPPPlayerFindMethod.GARMEREXNumber
                        szProperty = "GARMEREXNumber"
                    Case TPPPlayerFindMethod.LocalNumber
                        szProperty = "LocalNumber"
                End Select
                If bFound Then
                    ' The number is compared against the chosen property of each player through
                    ' the base's property search.
                    Return CType(MyBase.FindByProperty(nID, szProperty, CallType.Get), CPlayer)
                Else
                    Return Nothing
                End If
        End Select

    End Function

    ''' <summary>
    ''' Called with an item being removed. A null item is ignored, and the player is disposed only
    ''' when its own Remove reports success.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        Dim objPlay As CPlayer
        If (obj Is Nothing) Then
        Else
            objPlay = CType(obj, CPlayer)
            If objPlay.Remove() Then objPlay.Dispose()
            objPlay = Nothing
        End If
    End Sub

    ' 20040314 This simply removes the object from the collection not its group 
    Public Overloads Sub Remove(ByVal szName As String)

        Dim objPlay As CPlayer
        Dim nID As Integer

        ' Only the collection entry is dropped: the match is by full name, and removal is by the
        ' player's ID as a string key.
        objPlay = Find(szName)
        If (objPlay Is Nothing) Then
        Else
            nID = objPlay.ID
            objPlay = Nothing
            MyBase.Remove(CStr(nID))
        End If

    End Sub

    ' 20061129
    Public Overloads Sub Remove(ByVal nID As Integer, ByVal nMethod As TPPPlayerFindMethod)
        Dim objPlay As CPlayer

        ' Resolves the player by any Find method, then removes it by its ID key. So Remove(7,
        ' EntryNumber) removes the player whose EntryNumber is 7, whatever its PlayerID.
        objPlay = Find(nID, nMethod)
        If objPlay Is Nothing Then
        Else
            nID = objPlay.ID
            objPlay = Nothing
            MyBase.Remove(CStr(nID))
        End If
    End Sub

    Friend Sub New(ByVal objParent As CTPPEngine)

        ' The engine is assigned before the base load runs, since LoadDataTable reads nothing
        ' while it is unset.
        m_objTPP = objParent

        MyBase.Load()

    End Sub


    Public Overrides Sub Dispose()
        ' Drops the engine reference before the base disposal.
        m_objTPP = Nothing
        MyBase.Dispose()
    End Sub


End Class
