' Manages season points setups: a keyed collection of setups and the setup object itself, each
' persisted through stored procedures. The collection builds on GARMEREXDataCollection. It loads
' rows from SeasonPointsSettingsList ordered by name and turns each row into a CSeasonPointsSetup
' through LoadDataObject. Its Add overloads save a new setup first, then key it by the database ID
' that Update returns, and removal deletes the row by ID. Each setup carries scoring defaults, a
' uniquely named record, a bonus table sent to the database as XML, and a lazily created
' collection of per-tournament entries.
Option Explicit On
Option Strict On
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Utilities.GARMEREXDateTime
Imports GARMEREX.TPP.Infrastructure

#Region "CSeasonPointsSetups"
Public Class CSeasonPointsSetups
    Inherits GARMEREXDataCollection
#Region "Private Data Members"
    ''' <summary>
    ''' The prize engine is given to every setup this collection creates. LoadDataTable returns
    ''' Nothing while it is unset.
    ''' </summary>
    Private m_objTPP As CTPPPrizeEngine
#End Region

#Region "Public Properties"
    Public ReadOnly Property TPPPrizeEngine() As CTPPPrizeEngine
        Get
            Return m_objTPP
        End Get
    End Property
#End Region

#Region "Internal Routines"
    Friend Sub SetPrizeEngine(ByVal objTPP As CTPPPrizeEngine)
        m_objTPP = objTPP
    End Sub
#End Region

#Region "Constructors"
    ''' <summary>
    ''' The engine is assigned before Load because the loading overrides read it, both to decide
    ''' whether to query and to construct each setup.
    ''' </summary>
    Friend Sub New(ByVal objEngine As CTPPPrizeEngine)
        m_objTPP = objEngine
        Load()
    End Sub
#End Region

#Region "GARMEREXDataCollection Overrides"
    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Delegates the staleness check for this table to the module-level routine, passing the last
    ''' load time.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoaded As System.DateTime) As Boolean
        Return modTPP2004Merchandise.IsUpdateRequired(szTableName, dtLastLoaded)
    End Function

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "SeasonPointsID"
        End Get
    End Property

    ''' <summary>
    ''' Reuses the existing setup when one is passed, so a reload updates it in place; otherwise it
    ''' creates one bound to the engine. Null columns fall back to these defaults: distribution 0,
    ''' bonus prize type Points, and 3 bonus decimal places, which match the shorter Add overload.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Dim objItem As CSeasonPointsSetup
        If objObject Is Nothing Then
            objItem = New CSeasonPointsSetup(m_objTPP)
        Else
            objItem = DirectCast(objObject, CSeasonPointsSetup)
        End If

        With objItem
            .LoadValues(Convert.ToInt32(dr("SeasonPointsID")), dr("Name").ToString(), _
                dr("ScoreType").ToString(), Convert.ToBoolean(dr("Gross")), _
                dr("TieBreakMethod").ToString(), dr("HandicapMethod").ToString(), _
                Convert.ToInt32(SQLServer.NullToValue(dr("PrizeDistributionID"), 0)), _
                Convert.ToString(SQLServer.NullToValue(dr("BonusPrizeType"), TPPPrizeTypes.Points.ToString())), _
                Convert.ToInt32(SQLServer.NullToValue(dr("BonusDecimalPlaces"), 3)))
        End With
        Return objItem
    End Function

    ''' <summary>
    ''' Returns Nothing when no engine is set; otherwise it returns every row of
    ''' SeasonPointsSettingsList ordered by Name.
    ''' </summary>
    Protected Overrides Function LoadDataTable() As System.Data.DataTable
        Dim sb As System.Text.StringBuilder
        Dim dt As DataTable

        'Initialize.
        dt = Nothing

        'Do we have a valid prize engine?.
        If Not (m_objTPP Is Nothing) Then
            'Yes, create a data table that holds the data...
            sb = New System.Text.StringBuilder()
            With sb
                .Append("SELECT * ")
                .Append("  FROM SeasonPointsSettingsList()")
                .Append(" ORDER BY [Name]")
            End With

            dt = TPPDatabase.PopulateDataTable(sb.ToString())

            Return dt

        End If

        Return dt   'Shouldn't happen...
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "SeasonPointsSettings"
        End Get
    End Property

#End Region
#Region "Public Methods"
    ''' <summary>
    ''' Fills in the bonus defaults, Points and 3 decimal places, then calls the full overload.
    ''' </summary>
    Public Function Add(ByVal Name As String, ByVal ScoreType As TPPScoreType, ByVal Gross As Boolean, _
        ByVal TieBreakMethod As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod, _
        ByVal HandicapMethod As TPPHandicapMethod, _
        ByVal Distribution As CPrizeDistribution, _
        Optional ByVal CreateUniqueName As Boolean = True) As CSeasonPointsSetup

        Return Add(Name, ScoreType, Gross, TieBreakMethod, HandicapMethod, Distribution, TPPPrizeTypes.Points, 3, CreateUniqueName)
    End Function

    ''' <summary>
    ''' Saves a new setup, then adds it to the collection. When CreateUniqueName is False, an
    ''' existing setup with the same name raises UniqueIndexException, which the Catch rethrows
    ''' wrapped in TPPBusinessLayerException.
    ''' </summary>
    Public Function Add(ByVal Name As String, ByVal ScoreType As TPPScoreType, ByVal Gross As Boolean, _
        ByVal TieBreakMethod As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod, _
        ByVal HandicapMethod As TPPHandicapMethod, _
        ByVal Distribution As CPrizeDistribution, ByVal BonusPrizeType As TPPPrizeTypes, _
        ByVal BonusDecimalPlaces As Integer, _
        Optional ByVal CreateUniqueName As Boolean = True) As CSeasonPointsSetup

        Dim objSetup As CSeasonPointsSetup

        Try
            'Do we want to create a unique name?
            If (CreateUniqueName = False) Then
                'No, check for uniqueness...
                objSetup = Find(Name)
            End If
            ' When CreateUniqueName is True, no lookup runs and objSetup is still Nothing, so a
            ' new setup is always created and Update replaces its name with the unique one the
            ' database returns.
            If IsNothing(objSetup) Then
                'Yes, add a new member...
                objSetup = New CSeasonPointsSetup(m_objTPP)
                ' The ID starts at 0. Update reads back the ID the procedure returns, and only
                ' then does MyBase.Add key the setup by it, so this order matters.
                objSetup.LoadValues(0, Name, ScoreType, Gross, TieBreakMethod, HandicapMethod, Distribution, BonusPrizeType, _
                    BonusDecimalPlaces)
                objSetup.Update(CreateUniqueName)
                MyBase.Add(objSetup, objSetup.ID)
                Return objSetup
            Else
                Throw New UniqueIndexException(TableName)
            End If
        Catch e As Exception
            Throw New TPPBusinessLayerException(e)
        End Try
    End Function
    ''' <summary>
    ''' Attaches an already built setup without touching the database, rebinding it to this
    ''' collection's engine and keying it by its current ID.
    ''' </summary>
    Protected Friend Function Add(ByVal objSeason As CSeasonPointsSetup) As CSeasonPointsSetup
        objSeason.SetPrizeEngine(m_objTPP)
        MyBase.Add(objSeason, objSeason.ID)
        Return objSeason
    End Function
    ''' <summary>
    ''' Copies a data row as a new setup. The ID is reset to 0 so that Update obtains a fresh ID
    ''' from the procedure. Update(True) also assigns a unique name, so copying an existing row's
    ''' name produces a different name.
    ''' </summary>
    Friend Function Add(ByVal dr As DataRow) As CSeasonPointsSetup
        Dim objItem As CSeasonPointsSetup

        'Create a new item...
        objItem = CType(LoadDataObject(Nothing, dr), CSeasonPointsSetup)
        objItem.ID = 0
        objItem.Update(True)
        MyBase.Add(objItem, objItem.ID)
        Return objItem
    End Function
#End Region

#Region "Public Calculation Properties"
    Default Public ReadOnly Property Item(ByVal Index As Integer) As CSeasonPointsSetup
        Get
            Return DirectCast(MyBase.Item(Index), CSeasonPointsSetup)
        End Get
    End Property
    ''' <summary>
    ''' Looks up by key string; Remove(Integer) passes the ID as text to the base class.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Key As String) As CSeasonPointsSetup
        Get
            Return CType(MyBase.Item(Key), CSeasonPointsSetup)
        End Get
    End Property
    Public Function IndexOf(ByVal SeasonPointsID As Integer) As Integer
        Return MyBase.IndexOf(SeasonPointsID)
    End Function
    Public Function Find(ByVal nID As Integer) As CSeasonPointsSetup
        Return DirectCast(MyBase.Find(nID), CSeasonPointsSetup)
    End Function
    ''' <summary>
    ''' Searches by the Name property through FindByProperty.
    ''' </summary>
    Public Function Find(ByVal Name As String) As CSeasonPointsSetup
        Return DirectCast(FindByProperty(Name, "Name", CallType.Get), CSeasonPointsSetup)
    End Function
    ''' <summary>
    ''' Does nothing when no setup has that name; otherwise it resolves the name to an ID and
    ''' removes by ID.
    ''' </summary>
    Public Overloads Sub Remove(ByVal Name As String)
        'Find the item that has the specified name
        Dim objItem As CSeasonPointsSetup
        objItem = Find(Name)
        If Not objItem Is Nothing Then
            Dim nID As Integer = objItem.ID
            objItem = Nothing
            Remove(nID)
        End If
    End Sub
#End Region
#Region "Private Calculation Properties"
    ''' <summary>
    ''' Does nothing for Nothing. The ID is read before Dispose, which clears only the engine and
    ''' distribution references, then SeasonPointsSettingsDelete removes the row for that ID.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        If Not obj Is Nothing Then
            Dim nID As Integer
            '''''''''''''''''''''''''''''''''''''''
            'First, get the object...
            With DirectCast(obj, CSeasonPointsSetup)
                nID = .ID
                .Dispose()
            End With
            '''''''''''''''''''''''''''''''''''''''
            'Create the database command...
            Dim cmd As SqlClient.SqlCommand
            cmd = New SqlClient.SqlCommand("SeasonPointsSettingsDelete")
            With cmd
                .Parameters.Add("@nSeasonPointsID", nID)
                TPPDatabase.ExecuteStoredProc(cmd)
            End With
            cmd.Dispose()
            cmd = Nothing
        End If
    End Sub
    Public Overloads Sub Remove(ByVal nID As Integer)
        MyBase.Remove(nID.ToString())
    End Sub
#End Region
End Class
#End Region

#Region "CSeasonPointsSetup"

''' <summary>
''' A setup whose score type, gross flag, tie-break and distribution act as defaults that its
''' tournament entries compare against when they are saved.
''' </summary>
Public Class CSeasonPointsSetup : Implements IDisposable
#Region "Private Const Structures"
    ''' <summary>
    ''' Names the bonus DataTable, and through XML serialization its element names. It is also the
    ''' table name checked for staleness before the bonus list is re-queried.
    ''' </summary>
    Private Const mc_szBonusTableName As String = "SeasonPointsSettingsBonus"
#End Region
#Region "Private Data Members"
    ' season points setup data members.
    Private m_nScoreType As TPPScoreType
    Private m_bGross As Boolean
    Private m_nTieBreakMethod As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod
    Private m_nHandicapMethod As GARMEREX.TPP.Infrastructure.TPPHandicapMethod
    Private m_objDist As CPrizeDistribution

    Private m_szName As String
    Private m_objParent As CTPPPrizeEngine
    Private m_nBonusPrizeType As TPPPrizeTypes
    Private m_nID As Integer
    Private m_nBonusDecimalPlaces As Integer
    Private m_objTournaments As CSeasonPointsSetupTournaments
    Private m_dtBonus As DataTable
    ''' <summary>
    ''' This is the initial last-load time that the Bonus getter passes to IsUpdateRequired.
    ''' </summary>
    Private m_dtLoad As DateTime = #12/30/1899#
#End Region
#Region "Constructors"
    ''' <summary>
    ''' Starts with an empty bonus table of the expected shape, so Bonus returns a usable table even
    ''' before any query.
    ''' </summary>
    Friend Sub New(ByVal objMerchandise As CTPPPrizeEngine)
        m_objParent = objMerchandise
        m_dtBonus = BonusDataTable()
    End Sub
#End Region
#Region "IDisposable Interface"
    Friend Sub Dispose() Implements System.IDisposable.Dispose
        m_objDist = Nothing
        m_objParent = Nothing
    End Sub
#End Region
#Region "Public Shared Routines - Bonus Data Table"
    ''' <summary>
    ''' Defines the bonus template: an Integer PlayerID column and a Decimal Value column.
    ''' </summary>
    Public Shared Function BonusDataTable() As DataTable
        Dim dt As DataTable
        dt = New DataTable(mc_szBonusTableName)
        With dt.Columns
            .Add("PlayerID", GetType(Integer))
            .Add("Value", GetType(Decimal))
        End With
        Return dt
    End Function
    ''' <summary>
    ''' Returns True only when dtValue is not Nothing and contains a column for every column name in
    ''' the template. Extra columns are allowed and column types are not checked. For example,
    ''' PlayerID, Value and Name gives True, while PlayerID alone gives False.
    ''' </summary>
    Friend Shared Function ValidateBonusStructure(ByVal dtValue As DataTable) As Boolean
        Dim fReturn As Boolean
        Dim objColumn As DataColumn
        Dim dt As DataTable

        dt = BonusDataTable()
        fReturn = Not (dtValue Is Nothing)
        If fReturn = True Then
            For Each objColumn In dt.Columns
                If (dtValue.Columns.Contains(objColumn.ColumnName) = False) Then
                    fReturn = False
                    Exit For
                End If
            Next
        End If
        Return fReturn
    End Function
#End Region
#Region "Public Properties"
    Public Property Bonus() As DataTable
        Get
            Dim sb As System.Text.StringBuilder

            ' Re-queries only when the staleness check says so; otherwise it returns the cached
            ' table, which may still be the empty template.
            If (modTPP2004Merchandise.IsUpdateRequired(mc_szBonusTableName, m_dtLoad) = True) Then
                sb = New System.Text.StringBuilder()
                With sb
                    .Append("SELECT PlayerID, Value")
                    .Append("  FROM SeasonPointsSettingsBonusList(")
                    ' The numeric ID is placed directly into the SQL text as the function
                    ' argument.
                    .Append(m_nID)
                    .Append(") ORDER BY Value DESC, PlayerID")
                    m_dtBonus = TPPDatabase.PopulateDataTable(.ToString())
                End With
                sb = Nothing
            End If

            Return m_dtBonus

        End Get
        Set(ByVal Value As DataTable)
            Dim cmd As SqlClient.SqlCommand
            Dim ds As DataSet

            ' A table without the required columns is ignored without saving. Any extra columns
            ' are copied and end up in the XML.
            If ValidateBonusStructure(Value) = True Then
                ' Copying means later changes to the caller's table do not affect the stored
                ' bonus. Renaming sets the XML element name to the constant.
                m_dtBonus = Value.Copy()
                m_dtBonus.TableName = mc_szBonusTableName
                cmd = New SqlClient.SqlCommand("SeasonPointsSettingsBonusUpdate")
                With cmd
                    With .Parameters
                        .Add("@nSeasonPointsID", SqlDbType.Int)
                        .Add("@data", SqlDbType.NText)
                    End With
                    .Parameters("@nSeasonPointsID").Value = m_nID
                    ' The table is wrapped in a DataSet named ROOT only to produce the XML. It is
                    ' removed again afterwards because a DataTable can belong to only one DataSet
                    ' at a time.
                    ds = New DataSet("ROOT")
                    ds.Tables.Add(m_dtBonus)
                    .Parameters("@data").Value = ds.GetXml()
                    ds.Tables.Remove(m_dtBonus)
                End With   'cmd.
                TPPDatabase.ExecuteStoredProc(cmd)
                cmd.Dispose()
                cmd = Nothing
            End If
        End Set
    End Property

    Public ReadOnly Property TPPPrizeEngine() As CTPPPrizeEngine
        Get
            Return m_objParent
        End Get
    End Property
#End Region
#Region "Internal Properties and Routines"
    Friend Sub SetPrizeEngine(ByVal objTPP As CTPPPrizeEngine)
        m_objParent = objTPP
    End Sub
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

#End Region
#Region "Public Properties"
    Public ReadOnly Property SeasonPointsID() As Integer
        Get
            Return m_nID
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return m_szName
        End Get
    End Property
    Friend Sub SetName(ByVal szName As String)
        m_szName = szName
    End Sub
    Public Property BonusPrizeType() As TPPPrizeTypes
        Get
            Return m_nBonusPrizeType
        End Get
        Set(ByVal Value As TPPPrizeTypes)
            m_nBonusPrizeType = Value
        End Set
    End Property
    Public Property BonusDecimalPlaces() As Integer
        Get
            Return m_nBonusDecimalPlaces
        End Get
        Set(ByVal Value As Integer)
            m_nBonusDecimalPlaces = Value
        End Set
    End Property
    Public Property ScoreType() As TPPScoreType
        Get
            Return m_nScoreType
        End Get
        Set(ByVal Value As TPPScoreType)
            m_nScoreType = Value
        End Set
    End Property

    Public Property Gross() As Boolean
        Get
            Return m_bGross
        End Get
        Set(ByVal Value As Boolean)
            m_bGross = Value
        End Set
    End Property
    Public Property TieBreakMethod() As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod
        Get
            Return m_nTieBreakMethod
        End Get
        Set(ByVal Value As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod)
            m_nTieBreakMethod = Value
        End Set
    End Property
    Public Property HandicapMethod() As TPPHandicapMethod
        Get
            Return m_nHandicapMethod
        End Get
        Set(ByVal Value As TPPHandicapMethod)
            m_nHandicapMethod = Value
        End Set
    End Property

    Public Property Distribution() As CPrizeDistribution
        Get
            Return m_objDist
        End Get
        Set(ByVal Value As CPrizeDistribution)
            If (Value Is Nothing = False) Then
                m_objDist = Value
            End If
        End Set
    End Property
#End Region
#Region "Public Methods"

#Region "Update"
    ''' <summary>
    ''' Sends the current name and ID to SeasonPointsSettingsGetUniqueName and overwrites m_szName
    ''' with the name returned through the 50-character output parameter.
    ''' </summary>
    Public Sub SetUniqueName()
        Dim cmd As SqlClient.SqlCommand

        Try
            cmd = New SqlClient.SqlCommand()
            With cmd
                .CommandText = "SeasonPointsSettingsGetUniqueName"
                With .Parameters
                    .Add("@nSeasonPointsID", m_nID)
                    .Add("@szName", m_szName)      'Initial try at the name.
                    .Add("@szNewName", SqlDbType.VarChar, 50)
                End With
                .Parameters("@szNewName").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(cmd)
                m_szName = CStr(.Parameters("@szNewName").Value)
            End With    'cmd
        Catch e As Exception
            Throw New TPPBusinessLayerException(e)
        End Try
    End Sub
    ''' <summary>
    ''' When bUniqueName is True the stored name may change to the database's unique variant. When
    ''' it is False, a name that IsUnique rejects raises UniqueIndexException, which the outer Catch
    ''' wraps.
    ''' </summary>
    Public Sub Update(Optional ByVal bUniqueName As Boolean = True)
        Dim fUnique As Boolean
        Dim cmd As SqlClient.SqlCommand

        Try
            If (bUniqueName = True) Then
                ' create the unique name...
                SetUniqueName()
                fUnique = True
            Else
                ' is the name unique?
                fUnique = IsUnique()
            End If
            If (fUnique = True) Then
                cmd = New SqlClient.SqlCommand("SeasonPointsSettingsUpdate")
                With cmd
                    With .Parameters
                        .Add("@nSeasonPointsID", m_nID)
                        .Add("@szName", m_szName)
                        .Add("@szScoreType", m_nScoreType.ToString())
                        .Add("@bGross", m_bGross)
                        .Add("@szTieBreakMethod", m_nTieBreakMethod.ToString())
                        .Add("@szHandicapMethod", m_nHandicapMethod.ToString())
                        .Add("@nDistributionID", SqlDbType.Int)
                        .Add("@szBonusPrizeType", SqlDbType.VarChar, 50)
                        .Add("@nBonusDecimalPlaces", SqlDbType.Int)
                        ' A missing distribution is saved as ID 0, and LoadDataObject likewise
                        ' reads a null distribution as 0.
                        If m_objDist Is Nothing = True Then
                            cmd.Parameters("@nDistributionID").Value = 0
                        Else
                            cmd.Parameters("@nDistributionID").Value = m_objDist.PrizeDistributionID
                        End If
                    End With
                    .Parameters("@szBonusPrizeType").Value = m_nBonusPrizeType.ToString()
                    .Parameters("@nBonusDecimalPlaces").Value = m_nBonusDecimalPlaces
                    ' The ID is sent in and read back, so a setup saved with ID 0 takes on
                    ' whatever ID the procedure returns.
                    .Parameters("@nSeasonPointsID").Direction = ParameterDirection.InputOutput
                    Try
                        TPPDatabase.ExecuteStoredProc(cmd)
                        m_nID = CInt(.Parameters("@nSeasonPointsID").Value)
                    Catch e As Exception
                        Throw New TPPBusinessLayerException(e)
                    End Try
                    .Dispose()
                End With
                cmd = Nothing
            Else
                Throw New UniqueIndexException("SeasonPointsSettings")
            End If
        Catch e As Exception
            Throw New TPPBusinessLayerException(e)
        End Try
    End Sub
    Public Function IsUnique() As Boolean
        Dim fReturn As Boolean
        Dim fUnique As Boolean
        Dim cmd As SqlClient.SqlCommand

        Try
            cmd = New SqlClient.SqlCommand("SeasonPointsSettingsIsUnique")
            With cmd
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Add("@nSeasonPointsID", m_nID)
                    .Add("@szName", m_szName)
                    .Add("@bUnique", False)
                End With
                .Parameters("@bUnique").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(cmd)
                fUnique = CBool(.Parameters("@bUnique").Value)
            End With    'cmd
            fReturn = fUnique
        Catch e As Exception
            Throw New TPPBusinessLayerException(e)
        End Try
        Return fReturn
    End Function

#End Region
#Region "Retrieval"
    ''' <summary>
    ''' Parses each stored enum name with Enum.Parse, which throws on a name outside its enum, and
    ''' resolves the distribution ID through the engine. The engine must therefore be set first.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal szName As String, _
        ByVal szScoreType As String, ByVal bGross As Boolean, _
        ByVal szTieBreak As String, ByVal szHandicapMethod As String, ByVal nDistributionID As Integer, _
        ByVal szBonusPrizeType As String, ByVal nBonusDecimalPlaces As Integer)
        LoadValues(nID, szName, CType([Enum].Parse(GetType(TPPScoreType), szScoreType), TPPScoreType), _
            bGross, CType([Enum].Parse(GetType(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod), szTieBreak), GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod), _
            CType([Enum].Parse(GetType(TPPHandicapMethod), szHandicapMethod), TPPHandicapMethod), _
            m_objParent.Distributions.Find(nDistributionID), _
            CType([Enum].Parse(GetType(TPPPrizeTypes), szBonusPrizeType), TPPPrizeTypes), _
            nBonusDecimalPlaces)
    End Sub
    ''' <summary>
    ''' Assigns fields directly, so a Nothing distribution is stored here even though the
    ''' Distribution setter ignores Nothing.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal szName As String, _
        ByVal nScoreType As TPPScoreType, ByVal bGross As Boolean, _
        ByVal nTieBreak As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod, _
        ByVal nHandicapMethod As TPPHandicapMethod, _
        ByVal objDistribution As CPrizeDistribution, _
        ByVal nBonusPrizeType As TPPPrizeTypes, _
        ByVal nBonusDecimalPlaces As Integer)
        m_nID = nID
        m_szName = szName
        m_nScoreType = nScoreType
        m_nTieBreakMethod = nTieBreak
        m_nHandicapMethod = nHandicapMethod
        m_bGross = bGross
        m_objDist = objDistribution
        m_nBonusPrizeType = nBonusPrizeType
        m_nBonusDecimalPlaces = nBonusDecimalPlaces
    End Sub
#End Region
#End Region
#Region "Public Calculation Properties"
    ''' <summary>
    ''' Created on first access. Every later access calls Load on the existing collection, so each
    ''' read after the first reloads the tournament entries.
    ''' </summary>
    Public ReadOnly Property Tournaments() As CSeasonPointsSetupTournaments
        Get
            If m_objTournaments Is Nothing = True Then
                m_objTournaments = New CSeasonPointsSetupTournaments(Me)
            Else
                m_objTournaments.Load()
            End If
            Return m_objTournaments
        End Get
    End Property
#End Region
#Region "Private Calculation Properties"
#End Region
End Class
#End Region
