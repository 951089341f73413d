' Loads, edits and saves a filtered set of TPPPreference records on top of GARMEREXDataCollection.
' The constructor stores the filter (tournament, round, form, control and group) and, unless an
' empty collection is requested, calls the base Load. LoadDataTable supplies the PreferenceList
' query, and LoadDataObject maps each row to a TPPPreference. RemoveItem queues a removed
' preference's ID. Update then runs PreferenceDelete for the queued IDs and PreferenceUpdate for
' every remaining preference, writing back the returned ID so new rows receive their key.
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports System.Text
Imports GARMEREX.Infrastructure.ADO

#Region "Preferences"
Public Class TPPPreferences
    Inherits GARMEREXDataCollection

#Region " Data Members "
    Private Const mc_szColumnPreferenceID As String = "PreferenceID"
    Private Const mc_szColumnTournamentID As String = "TournamentID"
    Private Const mc_szColumnTournamentRoundID As String = "TournamentRoundID"
    Private Const mc_szColumnFormName As String = "FormName"
    Private Const mc_szColumnControlName As String = "ControlName"
    Private Const mc_szColumnGroupName As String = "GroupName"
    Private Const mc_szColumnPropertyName As String = "PropertyName"
    Private Const mc_szColumnValueString As String = "ValueString"
    Private Const mc_szColumnValueInteger As String = "ValueInteger"
    Private Const mc_szColumnValueDecimal As String = "ValueDecimal"

    ''' <summary>
    ''' LoadDataTable returns Nothing while this is False, which lasts until the constructor has
    ''' stored the filter.
    ''' </summary>
    Private m_bLoaded As Boolean = False
    Private m_nTournamentID As Int32

    Private m_nTournamentRoundID As Int32
    Private m_szFormName As String
    Private m_szGroupName As String
    Private m_szControlName As String

    ' list of objects that were removed from the collection and need to be deleted
    Private m_objArrayDeleted As New ArrayList
#End Region
    Private Function ConnectionString() As String
        Dim objFunction As New TPPGenericFunctions
        ConnectionString = TPPGenericFunctions.ConnectionString()
        objFunction = Nothing
    End Function
#Region " GARMEREXDataCollection Inherits "

    ''' <summary>
    ''' Returns True whatever table name or last-load time is passed, so it never reports the data
    ''' as current.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As DateTime) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Calls the PreferenceList function with the stored filter in the order tournament, round,
    ''' form, group, control. An empty or missing name is passed as NULL, and a non-empty one goes
    ''' through SQLServer.StringLiteral. A tournament or round of 0 is passed as 0, not NULL.
    ''' Example: tournament 5, round 0, form "Scoring" and no group or control give
    ''' PreferenceList(5,0,&lt;form literal&gt;,NULL,NULL).
    ''' </summary>
    Protected Overrides Function LoadDataTable() As DataTable
        Try
            If m_bLoaded = False Then
                Return Nothing
            End If
            Dim objSB As New StringBuilder
            With objSB
                .Append("SELECT *")
                .Append("  FROM PreferenceList(")
                .Append(m_nTournamentID)
                .Append(",")
                .Append(m_nTournamentRoundID)
                .Append(",")
                If m_szFormName Is Nothing OrElse m_szFormName.Length = 0 Then
                    .Append("NULL")
                Else
                    .Append(SQLServer.StringLiteral(m_szFormName))
                End If
                .Append(",")
                If m_szGroupName Is Nothing OrElse m_szGroupName.Length = 0 Then
                    .Append("NULL")
                Else
                    .Append(SQLServer.StringLiteral(m_szGroupName))
                End If
                .Append(",")
                If m_szControlName Is Nothing OrElse m_szControlName.Length = 0 Then
                    .Append("NULL")
                Else
                    .Append(SQLServer.StringLiteral(m_szControlName))
                End If
                .Append(")")
                .Append(" ORDER BY TournamentID, TournamentRoundID, FormName, ControlName, GroupName")
            End With
            Return TPPDatabase.PopulateDataTable(objSB.ToString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reuses the object passed in and creates one when it is Nothing. NULL tournament, round,
    ''' integer and decimal columns become 0, and text columns become empty strings through
    ''' ToString. PreferenceID is converted directly, so that column must not be NULL.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim objPreference As TPPPreference = CType(objObject, TPPPreference)
            If (objPreference Is Nothing) Then objPreference = New TPPPreference
            With dr
                objPreference.LoadValues(CInt(dr(mc_szColumnPreferenceID)), CInt(SQLServer.NullToValue(dr(mc_szColumnTournamentID), 0)), CInt(SQLServer.NullToValue(dr(mc_szColumnTournamentRoundID), 0)), dr(mc_szColumnFormName).ToString, dr(mc_szColumnControlName).ToString, dr(mc_szColumnGroupName).ToString, dr(mc_szColumnPropertyName).ToString, dr(mc_szColumnValueString).ToString, CInt(SQLServer.NullToValue(dr(mc_szColumnValueInteger), 0)), CDec(SQLServer.NullToValue(dr(mc_szColumnValueDecimal), 0)))
            End With
            Return objPreference
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' No table name is given; the rows come from the query built in LoadDataTable.
    ''' </summary>
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return Nothing
        End Get
    End Property
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return mc_szColumnPreferenceID
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Creates a preference with ID 0 and appends it to the collection. It is written to the
    ''' database only when Update runs.
    ''' </summary>
    Public Function Add(ByVal TournamentID As Int32, ByVal TournamentRoundID As Int32, ByVal FormName As String, ByVal ControlName As String, ByVal GroupName As String, ByVal PropertyName As String, ByVal ValueString As String, ByVal ValueInteger As Int32, ByVal ValueDecimal As Decimal) As TPPPreference
        Dim objP As New TPPPreference(0, TournamentID, TournamentRoundID, FormName, ControlName, GroupName, PropertyName, ValueString, ValueInteger, ValueDecimal)
        MyBase.Add(objP)
        Return objP
    End Function
    Protected Function Add(ByVal objP As TPPPreference) As TPPPreference
        MyBase.Add(objP)
        Return objP
    End Function

    ''' <summary>
    ''' Deletes run first, then each preference still in the collection is saved in turn with one
    ''' reused command. The pending-delete list is cleared only after every delete has run, so a
    ''' failing delete leaves all queued IDs in place.
    ''' </summary>
    Public Sub Update()
        ' re-synch preferences list with those stored in database
        ' first we delete all from the database that are in our listed of 'removed' or deleted preferences
        Dim objSQLCmd As New SqlClient.SqlCommand("PreferenceUpdate")
        Dim objSQLParams As System.Data.SqlClient.SqlParameterCollection
        Dim objSQLDelete As New SqlClient.SqlCommand("PreferenceDelete")
        Dim nIndex As Int32
        With objSQLDelete
            objSQLParams = .Parameters
            objSQLParams.Add("@nPreferenceID", SqlDbType.Int)
            For nIndex = 0 To (m_objArrayDeleted.Count - 1)
                .Parameters("@nPreferenceID").Value = CInt(m_objArrayDeleted(nIndex))
                TPPDatabase.ExecuteStoredProc(objSQLDelete)
            Next
            m_objArrayDeleted.Clear()
        End With

        With objSQLCmd
            objSQLParams = .Parameters
            objSQLParams.Add("@nPreferenceID", SqlDbType.Int)
            objSQLParams.Add("@nTournamentID", SqlDbType.Int)
            objSQLParams.Add("@nTournamentRoundID", SqlDbType.Int)
            objSQLParams.Add("@szFormName", SqlDbType.VarChar, 100)
            objSQLParams.Add("@szControlName", SqlDbType.VarChar, 100)
            objSQLParams.Add("@szGroupName", SqlDbType.VarChar, 100)
            objSQLParams.Add("@szPropertyName", SqlDbType.VarChar, 100)
            objSQLParams.Add("@szValueString", SqlDbType.VarChar, 5000)
            objSQLParams.Add("@nValueInteger", SqlDbType.Int)
            objSQLParams.Add("@nValueDecimal", SqlDbType.Decimal)
            ' With InputOutput, PreferenceUpdate returns the row's key in the same parameter. The
            ' loop copies that key into objPref.ID, so a preference sent with 0 gets its stored
            ' ID.
            .Parameters("@nPreferenceID").Direction = ParameterDirection.InputOutput
            Dim objPref As TPPPreference
            For Each objPref In Me
                .Parameters("@nPreferenceID").Value = objPref.ID
                ' A tournament or round of 0 is stored as NULL, so a preference with TournamentID
                ' 0 gets a NULL tournament.
                If objPref.TournamentID = 0 Then
                    .Parameters("@nTournamentID").Value = DBNull.Value
                Else
                    .Parameters("@nTournamentID").Value = objPref.TournamentID
                End If
                If objPref.TournamentRoundID = 0 Then
                    .Parameters("@nTournamentRoundID").Value = DBNull.Value
                Else
                    .Parameters("@nTournamentRoundID").Value = objPref.TournamentRoundID
                End If
                .Parameters("@szFormName").Value = StringToNull(objPref.FormName)
                .Parameters("@szControlName").Value = StringToNull(objPref.ControlName)
                .Parameters("@szGroupName").Value = StringToNull(objPref.GroupName)
                .Parameters("@szPropertyName").Value = StringToNull(objPref.PropertyName)
                .Parameters("@szValueString").Value = StringToNull(objPref.ValueString)
                ' Integer and decimal values are sent unchanged, including 0; only the strings and
                ' the two scope IDs can become NULL.
                .Parameters("@nValueInteger").Value = objPref.ValueInteger
                .Parameters("@nValueDecimal").Value = objPref.ValueDecimal
                TPPDatabase.ExecuteStoredProc(objSQLCmd)
                objPref.ID = CType(.Parameters("@nPreferenceID").Value, Int32)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Maps Nothing or "" to DBNull.Value so that empty text is stored as NULL; LoadDataObject
    ''' turns it back into "".
    ''' </summary>
    Private Function StringToNull(ByVal szValue As String) As Object
        If (szValue Is Nothing OrElse szValue.Length = 0) Then
            Return DBNull.Value
        Else
            Return szValue
        End If
    End Function
#Region " Collection Inherits "
    ''' <summary>
    ''' Typed indexer over the base list; CType throws if an element is not a TPPPreference.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As TPPPreference
        Get
            Return CType(MyBase.Item(Index), TPPPreference)
        End Get
    End Property
    Public Overloads Function IndexOf(ByVal Preference As TPPPreference) As Integer
        Return MyBase.IndexOf(Preference)
    End Function
    ''' <summary>
    ''' Omitted IDs default to 0, and LoadDataTable passes them as 0, not NULL. When
    ''' ReturnEmptyCollection is True, no query runs and the collection starts empty, ready for Add
    ''' and Update.
    ''' </summary>
    Public Sub New(Optional ByVal TournamentID As Int32 = Nothing, Optional ByVal TournamentRoundID As Int32 = Nothing, Optional ByVal FormName As String = Nothing, Optional ByVal ControlName As String = Nothing, Optional ByVal GroupName As String = Nothing, Optional ByVal ReturnEmptyCollection As Boolean = False)
        MyBase.New()
        m_nTournamentID = TournamentID
        m_nTournamentRoundID = TournamentRoundID
        m_szFormName = FormName
        m_szControlName = ControlName
        m_szGroupName = GroupName
        m_bLoaded = True
        If ReturnEmptyCollection = False Then
            MyBase.Load()
        End If
    End Sub
    Public Shadows Sub Remove(ByVal objP As TPPPreference)
        Me.RemoveAt(MyBase.IndexOf(objP))
    End Sub
    ''' <summary>
    ''' Queues the removed preference's ID so that the next Update deletes it. A preference that was
    ''' never saved queues ID 0.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        Dim objP As TPPPreference = CType(obj, TPPPreference)
        m_objArrayDeleted.Add(objP.ID)
    End Sub
#End Region
End Class
#End Region
