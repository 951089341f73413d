' Keeps a flight group's ordered list of flight setups, loading rows from the
' FlightGroupFlightSetupList function and saving them through stored procedures. The TPPList base
' drives loading through the overridden template members, and the constructor loads as soon as the
' owning group is set. Update deletes every stored setup for the group, then inserts the in-memory
' items in order with positions starting at 1.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure
Public Class CFlightGroupFlightSetups
    Inherits GARMEREX.TPP.BusinessLayer.TPPList


    Private m_objFlightGroup As CFlightGroup

#Region "Implementation Details - Template Methods"
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            Dim objFGFS As CFlightGroupFlightSetup = CType(objObject, CFlightGroupFlightSetup)
            If objFGFS Is Nothing Then
                objFGFS = New CFlightGroupFlightSetup(m_objFlightGroup)
            End If
            ' A null FlightMethod becomes EntryNumber and a null FlightSize becomes 0.
            objFGFS.LoadValues(CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr("FlightMethod"), TPPFlightMethod.EntryNumber), TPPFlightMethod), CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr("FlightSize"), 0), Integer))
            Return objFGFS

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
#End Region
#Region "Overridable Requirements - Protected"
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return Nothing
        End Get
    End Property
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "FlightGroupFlightSetup"
        End Get
    End Property
    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            Return "@nFlightGroupID"
        End Get
    End Property
    ''' <summary>
    ''' With no owning group, the property falls through and returns 0.
    ''' </summary>
    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            If Not m_objFlightGroup Is Nothing Then
                Return m_objFlightGroup.ID
            End If
        End Get
    End Property
    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            Return "FlightGroupFlightSetupUpdate"
        End Get
    End Property
    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            Return "FlightGroupFlightSetupDelete"
        End Get
    End Property
    ''' <summary>
    ''' Orders rows by the Position values that Update writes; with no owning group it returns
    ''' Nothing.
    ''' </summary>
    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            If Not m_objFlightGroup Is Nothing Then
                Return "SELECT *  " & _
                 " FROM dbo.FlightGroupFlightSetupList(" & CStr(m_objFlightGroup.ID) & ")" & _
                 " ORDER BY [Position]"
            End If
        End Get
    End Property
#End Region
#Region "List Related"
    ''' <summary>
    ''' Adds the item in memory only; nothing reaches the database until Update.
    ''' </summary>
    Public Function Add(ByVal Method As TPPFlightMethod, ByVal Size As Integer) As CFlightGroupFlightSetup
        Try
            Dim objFlightGroupFlightSetup As New CFlightGroupFlightSetup(m_objFlightGroup)
            objFlightGroupFlightSetup.LoadValues(Method, Size)
            MyBase.Add(objFlightGroupFlightSetup)
            Return objFlightGroupFlightSetup
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Friend Function Add(ByVal objFGFS As CFlightGroupFlightSetup) As CFlightGroupFlightSetup
        MyBase.Add(objFGFS)
        Return objFGFS
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CFlightGroupFlightSetup
        Get
            Return CType(MyBase.Item(Index), CFlightGroupFlightSetup)
        End Get
    End Property

    Private Function IndexOf() As Integer

    End Function

    Private Function Find() As CFlightGroupFlightSetup

    End Function

    Private Overloads Sub Remove()

    End Sub


#End Region
#Region "Constructor / Destructor / Update"

    ''' <summary>
    ''' The group is set before MyBase.Load because SelectSQL and IDValue read it.
    ''' </summary>
    Friend Sub New(ByVal objFlightGroup As CFlightGroup)
        MyBase.New()
        m_objFlightGroup = objFlightGroup
        MyBase.Load()
    End Sub

    Public Shadows Sub Dispose()
        m_objFlightGroup = Nothing
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Clears the stored rows first, then writes each item with its position in list order, so
    ''' three items are stored as positions 1 to 3. An empty list leaves no rows stored for the
    ''' group.
    ''' </summary>
    Public Overloads Sub Update()
        Dim objSQLCommand As New SqlCommand(UpdateStoredProcedure)
        Using objSQLCommandClear As New SqlCommand(ClearStoredProcedure)
            objSQLCommandClear.Parameters.Add(IDParameterName, IDValue)
            TPPDatabase.ExecuteStoredProc(objSQLCommandClear)
        End Using

        With objSQLCommand
            With .Parameters
                .Add(IDParameterName, IDValue)
                .Add("@nPosition", SqlDbType.Int)
                .Add("@nFlightMethod", SqlDbType.Int)
                .Add("@nFlightSize", SqlDbType.Int)
            End With
            Dim objFGFS As CFlightGroupFlightSetup
            Dim nPosition As Integer = 1
            For Each objFGFS In Me
                ' The same command is reused for every item, and only these three values are
                ' rebound each time.
                .Parameters("@nPosition").Value = nPosition
                .Parameters("@nFlightMethod").Value = objFGFS.Method
                .Parameters("@nFlightSize").Value = objFGFS.Size
                TPPDatabase.ExecuteStoredProc(objSQLCommand)
                nPosition += 1
            Next
            .Dispose()
        End With
        objSQLCommand = Nothing
    End Sub
#End Region


End Class
