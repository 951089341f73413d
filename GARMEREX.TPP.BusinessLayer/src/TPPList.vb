Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities

''' <summary>
''' Base for TPP collections. Derived classes supply the select SQL, the clear and update
''' procedure names, and the ID parameter with its value.
''' </summary>
Public MustInherit Class TPPList
    Inherits GARMEREXDataCollection

#Region "Declarations"

    Protected MustOverride ReadOnly Property IDParameterName() As String
    Protected MustOverride ReadOnly Property SelectSQL() As String
    Protected MustOverride ReadOnly Property UpdateStoredProcedure() As String
    Protected MustOverride ReadOnly Property ClearStoredProcedure() As String
    Protected MustOverride ReadOnly Property IDValue() As Integer

#End Region

#Region "Base Class Overrides"

    ''' <summary>
    ''' Delegates to the module check, which moves dtLastLoad forward whenever it returns True.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean

        ' this method determines if an update is required
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)

    End Function

    ''' <summary>
    ''' An empty SelectSQL returns Nothing instead of a table.
    ''' </summary>
    Protected Overrides Function LoadDataTable() As DataTable

        Dim szSQL As String

        ' get the select sql
        szSQL = Me.SelectSQL

        ' return the table
        If Len(szSQL) > 0 Then Return TPPDatabase.PopulateDataTable(szSQL)

    End Function

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Removal through this override is deliberately ignored.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        ' SORRY; You can't delete the "me" object inside of the "me" object
        ' or it just hangs and doesn't compile the user control calling the delete.
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' The in-memory list is emptied before the database call, so it stays empty even if the
    ''' procedure throws. The procedure runs only when ClearStoredProcedure is non-empty,
    ''' passing IDValue under IDParameterName.
    ''' </summary>
    Public Overridable Overloads Sub Clear()

        Dim szStoredProcedure As String
        Dim cmd As SqlClient.SqlCommand

        ' get the stored procedure
        szStoredProcedure = ClearStoredProcedure

        ' call the object method
        MyBase.Clear()

        If Len(szStoredProcedure) > 0 Then

            ' create the command object
            cmd = New SqlClient.SqlCommand(ClearStoredProcedure)
            ' add the command paramater
            cmd.Parameters.Add(IDParameterName, IDValue)

            ' execute the stored procedure
            TPPDatabase.ExecuteStoredProc(cmd)

        End If

    End Sub

    ''' <summary>
    ''' Empties only the in-memory data and never calls the database.
    ''' </summary>
    Protected Friend Overridable Overloads Sub ClearObject()
        ' this method empties the dataset based object
        MyBase.Clear()
    End Sub

#End Region

#Region "Construction/Destruction"

    ''' <summary>
    ''' Friend, so only types in this assembly can derive from it.
    ''' </summary>
    Friend Sub New()

        ' this is a base class for all TPP collections

    End Sub

    Public Overloads Sub Dispose()

        MyBase.Dispose()

    End Sub

#End Region

End Class
