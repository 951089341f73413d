' Keeps the in-memory collection of prize distributions, read from the PrizeDistribution table in
' Name order and keyed by PrizeDistributionID, and writes creations and deletions back to the
' database. The overrides give the base GARMEREXDataCollection its table, key field, row query and
' row-to-object conversion; LoadDataObject fills in defaults for missing or null columns. Every
' distribution this collection builds or adopts is tied to the CTPPPrizeEngine held in m_objTPP.
' Add saves a new distribution together with its detail values before storing it, and RemoveItem
' disposes a distribution and deletes its record.
Option Strict On
Option Explicit On 

Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPPScoringPostProcess

Public Class CPrizeDistributions
    Inherits GARMEREXDataCollection

    ' Properties
    Private m_objTPP As CTPPPrizeEngine
    Public ReadOnly Property TPPPrizeEngine() As CTPPPrizeEngine
        Get
            Return m_objTPP
        End Get
    End Property
    Friend Sub SetPrizeEngine(ByVal objTPP As CTPPPrizeEngine)
        m_objTPP = objTPP
    End Sub
    ' Constructor
    Friend Sub New(ByVal objEngine As CTPPPrizeEngine)
        MyBase.New()
        ' m_objTPP is set before MyBase.Load because LoadDataTable returns Nothing without an
        ' engine and LoadDataObject hands the engine to each new distribution.
        m_objTPP = objEngine
        MyBase.Load()
    End Sub

#Region "Implements GARMEREXDataCollection"
    ' GARMEREXDataCollection
    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoaded As Date) As Boolean
        Return modTPP2004Merchandise.IsUpdateRequired(szTableName, dtLastLoaded)
    End Function
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "PrizeDistributionID"
        End Get
    End Property
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Dim objPD As CPrizeDistribution
        ' An object passed in is refilled in place; only Nothing gets a new instance tied to this
        ' collection's engine.
        If objObject Is Nothing Then
            objPD = New CPrizeDistribution(m_objTPP)
        Else
            objPD = CType(objObject, CPrizeDistribution)
        End If

        ' DecimalPlaces defaults to 3 when its column is missing or null; a null CutValue or
        ' RoundValue reads as 0.
        Dim bUseCutValue As Boolean, bUseRoundValue As Boolean, cCutValue As Decimal, cRoundValue As Decimal, nDecimalPlaces As Integer = 3
        cCutValue = Convert.ToDecimal(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr("CutValue"), 0D))
        cRoundValue = Convert.ToDecimal(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr("RoundValue"), 0D))

        With dr.Table.Columns
            If .Contains("DecimalPlaces") Then
                nDecimalPlaces = Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr("DecimalPlaces"), 3))
            End If
            ' Without an explicit flag the cut is used only for a positive value: CutValue 5 with
            ' UseCutValue null or absent gives True, and CutValue 0 gives False. RoundValue
            ' follows the same rule below.
            If .Contains("UseCutValue") Then
                If dr("UseCutValue") Is DBNull.Value Then
                    bUseCutValue = (cCutValue > 0)
                Else
                    bUseCutValue = Convert.ToBoolean(dr("UseCutValue"))
                End If
            Else
                bUseCutValue = (cCutValue > 0)
            End If
            If .Contains("UseRoundValue") Then
                If dr("UseRoundValue") Is DBNull.Value Then
                    bUseRoundValue = (cRoundValue > 0)
                Else
                    bUseRoundValue = Convert.ToBoolean(dr("UseRoundValue"))
                End If
            Else
                bUseRoundValue = (cRoundValue > 0)
            End If
        End With
        With objPD
            ' Never Update while loading objects from the database
            .LoadValues(Convert.ToInt32(dr("PrizeDistributionID")), dr("Name").ToString, _
                            CType(Convert.ToInt32(dr("Type")), TPPPrizeTypes), _
                            cCutValue, bUseCutValue, _
                            cRoundValue, bUseRoundValue, _
                            Convert.ToBoolean(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr("AwardFull"), False)), _
                            nDecimalPlaces)
        End With

        ' Return object
        Return objPD
    End Function
    Protected Overrides Function LoadDataTable() As System.Data.DataTable
        ' Returns Nothing until an engine is attached; otherwise it returns every
        ' PrizeDistribution row, ordered by Name.
        If m_objTPP IsNot Nothing Then

            Dim dr As System.Data.DataTable
            Dim sb As New System.Text.StringBuilder

            With sb
                .Append("SELECT * ")
                .Append("  FROM PrizeDistribution")
                .Append(" ORDER BY [Name]")
            End With

            dr = GARMEREX.TPP.Infrastructure.TPPDatabase.PopulateDataTable(sb.ToString)
            Return dr
        End If
        Return Nothing
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "PrizeDistribution"
        End Get
    End Property
#End Region

#Region "Collection Logic"
    ' Collection Properties
    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CPrizeDistribution
        Get
            Return CType(MyBase.Item(Index), CPrizeDistribution)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CPrizeDistribution
        Get
            Return CType(MyBase.Item(Key), CPrizeDistribution)
        End Get
    End Property
    Public Overloads Function IndexOf(ByVal PrizeDistributionID As Integer) As Integer
        Return MyBase.IndexOf(PrizeDistributionID)
    End Function

    Public Function Find(ByVal nID As Integer) As CPrizeDistribution
        Return CType(MyBase.Find(nID), CPrizeDistribution)
    End Function
    Public Function Find(ByVal Name As String) As CPrizeDistribution
        ' Matches on each item's Name property; Remove(Name) uses it, and so does Add when a
        ' unique name is not requested.
        Return CType(MyBase.FindByProperty(Name, "Name", CallType.Get), CPrizeDistribution)
    End Function
    Public Overloads Sub Remove(ByVal Name As String)
        Dim objPD As CPrizeDistribution = CType(Find(Name), CPrizeDistribution)

        ' An unknown name is ignored; a match is removed by ID, the key the collection stores it
        ' under.
        If objPD IsNot Nothing Then
            Dim nID As Integer = objPD.ID
            objPD = Nothing
            Remove(nID)
        End If
    End Sub

    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        If obj IsNot Nothing Then
            Dim n As Integer
            Dim objCmd As System.Data.SqlClient.SqlCommand

            ' Do Work
            With CType(obj, CPrizeDistribution)
                ' The ID is read before Dispose so that the stored procedure below still gets it
                ' after the object is released.
                n = .ID
                ' Dispose of Object
                .Dispose()
            End With
            obj = Nothing
            ' Delete Detail Values
            objCmd = New System.Data.SqlClient.SqlCommand("PrizeDistributionDelete")
            ' PrizeDistributionDelete removes the record by ID; the in-memory object is already
            ' disposed at this point.
            With objCmd
                .Parameters.Add("@nPrizeDistributionID", n)
            End With
            GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCmd)
            objCmd.Dispose()
            objCmd = Nothing
        End If
    End Sub
    Public Overloads Sub Remove(ByVal nID As Integer)
        ' The integer ID is passed to the base removal as text.
        MyBase.Remove(nID.ToString)
    End Sub
#End Region

#Region "Create New Prize Distribution"
    Public Function Add(ByVal Name As String, ByVal AwardFull As Boolean, ByVal objPrizeDetail As CPrizeDistributionDetail, Optional ByVal CreateUniqueName As Boolean = True) As CPrizeDistribution
        ' Short form: no cut or round value and 0 decimal places, unlike the default of 3 given to
        ' loaded rows that lack DecimalPlaces.
        Return Add(Name, AwardFull, 0D, False, 0D, False, objPrizeDetail, 0, CreateUniqueName)
    End Function
    Public Function Add(ByVal Name As String, ByVal AwardFull As Boolean, _
                        ByVal CutValue As Decimal, ByVal UseCutValue As Boolean, _
                        ByVal RoundValue As Decimal, ByVal UseRoundValue As Boolean, _
                        ByVal objPrizeDetail As CPrizeDistributionDetail, _
                        Optional ByVal DecimalPlaces As Integer = 0, _
                        Optional ByVal CreateUniqueName As Boolean = True) As CPrizeDistribution

        Dim objPD As CPrizeDistribution
        Try

            ' With CreateUniqueName False, an existing distribution with the same name blocks
            ' creation; with True no lookup is made, and the flag is passed to Update instead.
            If Not CreateUniqueName Then
                objPD = Find(Name)
            End If
            If objPD Is Nothing Then
                Dim t As CPrizeDistribution

                ' Create Instance of Object
                t = New CPrizeDistribution(m_objTPP)
                ' The type comes from the detail, and ID 0 marks the object as new before Update
                ' saves it together with objPrizeDetail.
                With t
                    ' Populate Object
                    .LoadValues(0, Name, objPrizeDetail.GetPrizeType, CutValue, UseCutValue, RoundValue, UseRoundValue, AwardFull, DecimalPlaces)
                    ' Update the object within this transaction
                    .Update(objPrizeDetail, CreateUniqueName)
                End With
                ' Add New object to the collection
                MyBase.Add(t, t.ID)

                ' return Object to user
                Return t
            Else
                ' This exception is caught just below, so callers see it wrapped inside a
                ' TPPBusinessLayerException.
                Throw New UniqueIndexException(TableName)
            End If
        Catch exp As System.Exception
            Throw New TPPBusinessLayerException(exp)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Adopts an already built distribution: attaches this collection's engine and stores it under
    ''' its current ID without writing to the database.
    ''' </summary>
    Protected Friend Function Add(ByVal objPD As CPrizeDistribution) As CPrizeDistribution
        objPD.SetPrizeEngine(m_objTPP)
        MyBase.Add(objPD, objPD.ID)
        Return objPD
    End Function
    Friend Function Add(ByVal dr As System.Data.DataRow) As CPrizeDistribution
        Dim objPD As CPrizeDistribution = CType(LoadDataObject(Nothing, dr), CPrizeDistribution)
        ' We want to clear out the ID and magically create it into the data log
        objPD.ID = 0
        objPD.Update(True)
        ' Keyed by the ID as it stands after Update, not by the PrizeDistributionID the row
        ' carried.
        MyBase.Add(objPD, objPD.ID)
        Return objPD
    End Function
#End Region
End Class
