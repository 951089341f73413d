' Manages a tournament's teams and their per-round team results. CTeams loads the teams of one
' team group together with that group's member rows and the tournament's player list, so each
' CTeam built from a row can attach its members without further queries. Adding or removing a team
' also writes to the database. CTeamSort orders teams by name or number. CTeamRounds holds team
' round results keyed by team and round and sends all changed results in one XML batch to a stored
' procedure, retrying item by item if the batch fails.
Option Strict Off
Option Explicit On

Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.ADO.SQLServer

Public Class CTeams
    Inherits GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection

    ''' <summary>
    ''' Team group whose ID scopes both load queries; LoadDataTable loads nothing while this is
    ''' Nothing.
    ''' </summary>
    Private m_objTeamGroup As CTeamGroup
    ''' <summary>
    ''' Member rows for every team in the group, loaded once and handed whole to each
    ''' CTeam.LoadMembers call.
    ''' </summary>
    Private m_dtMembers As DataTable
    ''' <summary>
    ''' Tournament player list taken during LoadDataTable and passed to each team's LoadMembers.
    ''' </summary>
    Private m_objPlayers As CTournamentPlayers

    Friend Sub SetTeamGroup(ByVal obj As CTeamGroup)
        m_objTeamGroup = obj
    End Sub

    Public Function TeamGroup() As CTeamGroup
        Return m_objTeamGroup
    End Function

    ''' <summary>
    ''' Checks "TeamMember" alongside the collection's own table, so a change to either table counts
    ''' as a reason to reload the teams.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As DateTime) As Boolean
        Return modTPPEngine.IsUpdateRequired(New String() {szTableName, "TeamMember"}, dtLastLoad)
    End Function

    Protected Overrides Function LoadDataTable() As DataTable
        Try
            ' Without a team group there is nothing to scope the queries, so Nothing is returned
            ' and no database call is made.
            If Not (m_objTeamGroup Is Nothing) Then
                Dim dt As DataTable
                Dim SQL As String
                SQL = _
                    "SELECT *  " & _
                    " FROM dbo.TeamList(" & m_objTeamGroup.ID & ") " & _
                    "ORDER BY TeamNumber, [Name]"
                ' Team rows come back ordered by TeamNumber and then Name, which fixes the order
                ' in which LoadDataObject sees them.
                dt = TPPDatabase.PopulateDataTable(SQL)

                'Team Members
                SQL = _
                    "SELECT *  " & _
                    " FROM dbo.TeamMemberList(0," & TeamGroup.ID & ") " & _
                    "ORDER BY Position, TeamMemberID"
                m_dtMembers = TPPDatabase.PopulateDataTable(SQL)

                'Load all the Players so we don't have to repeatedly hit the database
                m_objPlayers = m_objTeamGroup.Tournament.Players

                Return dt
            End If

            Return Nothing
        Catch Ex As Exception
            Throw New TPPBusinessLayerException(Ex)
        End Try
    End Function

    ''' <summary>
    ''' Refills the CTeam passed in, or creates one for the current group when objObject is Nothing.
    ''' Null SortSequence and Paid become 0 and False, and a null Photo stays Nothing. TeamID, Name
    ''' and TeamNumber go through CInt and CStr, so a null in any of them throws and is wrapped in
    ''' TPPBusinessLayerException.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            Dim objTeam As CTeam
            Dim Photo As Object = Nothing
            If Not IsDBNull(dr("Photo")) Then
                Photo = dr("Photo")
            End If

            objTeam = CType(objObject, CTeam)
            If objTeam Is Nothing Then
                objTeam = New CTeam(m_objTeamGroup)
            End If
            objTeam.LoadValues(CInt(dr("TeamID")), CStr(dr("Name")), _
             NullToValue(dr("SortSequence"), 0), CInt(dr("TeamNumber")), _
             dr("SortSequenceAlpha").ToString, _
             NullToValue(dr("Paid"), False), Photo)
            'Load the Members
            If Not m_dtMembers Is Nothing Then
                ' Members are attached only if LoadDataTable filled m_dtMembers; otherwise the
                ' team is returned without members.
                objTeam.LoadMembers(m_dtMembers, m_objPlayers)
            End If

            Return objTeam
        Catch ex As Exception

            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Team"
        End Get

    End Property

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "TeamID"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Creates a team, saves it, then adds it to the collection. When CreateUniqueName is False, a
    ''' team that already has the same name causes a UniqueIndexException, which the catch wraps
    ''' like any other error. When it is True, the flag is passed on to CTeam.Update. MyBase.Add
    ''' runs after Update so the key is the ID the team has after saving, not the 0 it was loaded
    ''' with.
    ''' </summary>
    Public Function Add(ByVal TeamName As String, _
                        ByVal SortSequence As Integer, _
                        ByVal TeamNumber As Integer, _
                        ByVal SortSequenceAlpha As String, _
                        ByVal Paid As Boolean, _
                        Optional ByVal Photo As Object = Nothing, _
                        Optional ByVal CreateUniqueName As Boolean = True) As CTeam

        Try

            If CreateUniqueName = False Then
                If Not Find(TeamName) Is Nothing Then
                    Throw (New UniqueIndexException(Me.TableName))
                End If
            End If

            Dim obj As New CTeam(m_objTeamGroup)
            obj.LoadValues(0, TeamName, SortSequence, TeamNumber, SortSequenceAlpha, Paid, Photo)
            obj.Update(CreateUniqueName)
            MyBase.Add(obj, obj.ID)
            Return obj

        Catch ex As Exception

            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Adopts an existing team object: it rebinds it to this collection's group and keys it by its
    ''' current ID, with no database write.
    ''' </summary>
    Protected Friend Function Add(ByVal objTeam As CTeam) As CTeam
        objTeam.SetTeamGroup(m_objTeamGroup)
        MyBase.Add(objTeam, objTeam.ID)
        Return objTeam
    End Function

    ''' <summary>
    ''' Imports a team from a row, matched by Name. If a team with that name already exists, it is
    ''' returned unchanged. Otherwise the team is built from the row, including members from
    ''' m_dtMembers, and its ID is reset to 0 (the value the public Add starts with) before
    ''' Update(True) saves it.
    ''' </summary>
    Friend Function Add(ByVal dr As DataRow) As CTeam
        Dim objTeam As CTeam
        Dim TeamName As String
        TeamName = dr("Name").ToString()
        objTeam = Find(TeamName)
        If (objTeam Is Nothing) Then
            objTeam = CType(LoadDataObject(Nothing, dr), CTeam)
            objTeam.ID = 0
            objTeam.Update(True)
            MyBase.Add(objTeam, objTeam.ID)
        End If
        Return objTeam
    End Function

    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CTeam
        Get
            Return CType(MyBase.Item(Index), CTeam)
        End Get
    End Property

    Default Public Shadows ReadOnly Property Item(ByVal Key As String) As CTeam
        Get
            Return CType(MyBase.Item(Key), CTeam)
        End Get
    End Property

    Public Function IndexOf(ByVal TeamID As Integer) As Integer
        Return MyBase.IndexOf(TeamID)
    End Function

    Public Function Find(ByVal nID As Integer) As CTeam
        Return CType(MyBase.Find(nID), CTeam)
    End Function

    Public Function Find(ByVal TeamName As String) As CTeam
        Return CType(MyBase.FindByProperty(TeamName, "Name", CallType.Get), CTeam)
    End Function

    ''' <summary>
    ''' Resolves the name to the team's ID and removes it through the integer overload, which
    ''' converts the ID to its string key.
    ''' </summary>
    Public Overloads Sub Remove(ByVal TeamName As String)
        Dim objRemove As CTeam
        Dim nKey As Integer
        objRemove = Find(TeamName)
        nKey = objRemove.ID
        objRemove = Nothing
        Remove(nKey)
    End Sub

    ''' <summary>
    ''' The ID is read before Dispose because the object is not used afterwards. The TeamDelete
    ''' stored procedure then deletes the team by that ID; a CommandTimeout of 0 lets it run without
    ''' a time limit.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        If Not obj Is Nothing Then
            Dim objTeam As CTeam
            objTeam = CType(obj, CTeam)
            Dim nKey As Integer
            nKey = objTeam.ID
            objTeam.Dispose()
            objTeam = Nothing

            Dim cmdTeamDelete As New SqlClient.SqlCommand("TeamDelete")
            With cmdTeamDelete
                .Parameters.Add("@nTeamID", nKey)
                .CommandTimeout = 0
                TPPDatabase.ExecuteStoredProc(cmdTeamDelete)
            End With

            cmdTeamDelete.Dispose()
            cmdTeamDelete = Nothing
        End If
    End Sub

    Public Overloads Sub Remove(ByVal nID As Integer)
        MyBase.Remove(CStr(nID))
    End Sub

    ''' <summary>
    ''' The group must be set before MyBase.Load, because LoadDataTable returns Nothing when
    ''' m_objTeamGroup is unset.
    ''' </summary>
    Friend Sub New(ByVal objTeamGroup As CTeamGroup)
        m_objTeamGroup = objTeamGroup
        MyBase.Load()
    End Sub

    Public Overloads Sub Dispose()
        m_objTeamGroup = Nothing
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Collects team IDs in the collection's enumeration order.
    ''' </summary>
    Public Function GetIDList() As Infrastructure.CGHINIDArrayList
        Dim objList As New Infrastructure.CGHINIDArrayList
        Dim objTeam As CTeam
        Dim objEnum As IEnumerator
        objEnum = GetEnumerator()
        Do While objEnum.MoveNext()
            objTeam = CType(objEnum.Current, CTeam)
            objList.Add(objTeam.ID)
        Loop

        Return objList
    End Function

    ''' <summary>
    ''' A Nothing player skips the search, and the function returns its default value, Nothing.
    ''' </summary>
    Public Function FindByMember(ByVal objTournamentPlayer As CTournamentPlayer) As CTeam
        If Not objTournamentPlayer Is Nothing Then
            Return Me.FindByMember(objTournamentPlayer.ID)
        End If
    End Function

    ''' <summary>
    ''' Scans the teams in order and returns the first whose Members contains the tournament player
    ''' ID. If the loop finishes without a match, the function returns its default, Nothing.
    ''' </summary>
    Public Function FindByMember(ByVal TournamentPlayerID As Integer) As CTeam
        Dim objTeam As CTeam
        Dim objTeamMember As CTeamMember
        Dim objTeamMembers As CTeamMembers
        Dim objEnum As IEnumerator
        objEnum = GetEnumerator()

        'Iterate through the teams to see if the member is in any of the groups
        'If not nothing is returned
        Do While objEnum.MoveNext()
            objTeam = CType(objEnum.Current, CTeam)
            objTeamMembers = objTeam.Members
            objTeamMember = objTeamMembers.Find(TournamentPlayerID, TPPTeamMemberFind.TournamentPlayerID)
            If Not objTeamMember Is Nothing Then
                Return objTeam
            End If

        Loop


    End Function

End Class

''' <summary>
''' IComparer for sorting CTeam objects by name or by number, chosen when the comparer is
''' constructed.
''' </summary>
Public Class CTeamSort
    Implements IComparer

    Enum SortOptions
        Name
        Number
    End Enum

    ''' <summary>
    ''' Name is the default, but the only constructor always replaces it.
    ''' </summary>
    Dim m_nSort As SortOptions = SortOptions.Name

    Public Sub New(ByVal nSortOption As SortOptions)
        m_nSort = nSortOption
    End Sub

    ''' <summary>
    ''' Nothing sorts after any team: comparing Nothing with a team returns 1, and comparing two
    ''' Nothing values returns 0. Name comparison ignores case, so "alpha" and "Alpha" compare
    ''' equal. Number uses Integer ordering, so 2 comes before 10.
    ''' </summary>
    Public Overridable Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim score1 As CTeam

        Dim score2 As CTeam


        score1 = CType(x, CTeam)
        score2 = CType(y, CTeam)

        If score1 Is Nothing AndAlso score2 Is Nothing Then
            Return 0
        End If
        If score1 Is Nothing Then
            Return 1
        End If
        If score2 Is Nothing Then
            Return -1
        End If

        Select Case m_nSort
            Case SortOptions.Name
                Return String.Compare(score1.Name, score2.Name, True)

            Case SortOptions.Number
                Return score1.Number.CompareTo(score2.Number)


        End Select

    End Function



End Class

''' <summary>
''' Team round results for one team, one team group, or both, optionally narrowed to a round. Items
''' are keyed by a team:round string instead of a database ID.
''' </summary>
Public Class CTeamRounds
    Inherits GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
    Private m_objTeamGroup As CTeamGroup
    Private m_objTeam As CTeam
    Private m_objRound As CTournamentRound

    Public Function Team() As CTeam
        Return m_objTeam
    End Function

    Friend Sub SetTeam(ByVal Value As CTeam)
        m_objTeam = Value
    End Sub

    Public Function TeamGroup() As CTeamGroup
        Return m_objTeamGroup
    End Function

    Friend Sub SetTeamGroup(ByVal Value As CTeamGroup)
        m_objTeamGroup = Value
    End Sub

    ''' <summary>
    ''' Unlike CTeams, only the collection's own table name is checked when deciding whether to
    ''' reload.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As DateTime) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    ''' <summary>
    ''' Each missing owner object becomes ID 0. Rows load only when a team or a team group is set; a
    ''' round alone is not enough. For example, team 5 with no group or round calls
    ''' GetTeamRoundDataTable(5, 0, 0).
    ''' </summary>
    Protected Overrides Function LoadDataTable() As DataTable
        Try
            Dim TournamentRoundID As Integer
            Dim TeamID As Integer
            Dim TeamGroupID As Integer

            If m_objTeamGroup Is Nothing Then
                TeamGroupID = 0
            Else
                TeamGroupID = m_objTeamGroup.ID
            End If
            If m_objTeam Is Nothing Then
                TeamID = 0
            Else
                TeamID = m_objTeam.ID
            End If

            If m_objRound Is Nothing Then
                TournamentRoundID = 0
            Else
                TournamentRoundID = m_objRound.ID
            End If

            If TeamID > 0 Or TeamGroupID > 0 Then

                Return GetTeamRoundDataTable(TeamID, TeamGroupID, TournamentRoundID)

            End If

            Return Nothing

        Catch Ex As Exception
            Throw New TPPBusinessLayerException(Ex)
        End Try
    End Function
    ''' <summary>
    ''' Copies objTTR's ID into the row, refills objTTR from that row, and marks it changed so the
    ''' next Save includes it. LoadDataObject returns the same object it is given when that object
    ''' is not Nothing.
    ''' </summary>
    Public Sub LoadObject(ByVal objTTR As CTeamRound, ByVal dr As DataRow)

        Dim objRt As CTeamRound

        dr("TeamRoundID") = objTTR.ID
        objRt = CType(LoadDataObject(objTTR, dr), CTeamRound)
        objRt.Changes = True

    End Sub

    ''' <summary>
    ''' Builds a new CTeamRound for the current team and group only when no existing object is
    ''' supplied; LoadTeamRoundObject then fills it from the row.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            Dim objTeamRound As CTeamRound
            objTeamRound = CType(objObject, CTeamRound)
            If objTeamRound Is Nothing Then
                objTeamRound = New CTeamRound(m_objTeam, m_objTeamGroup)
            End If
            LoadTeamRoundObject(objTeamRound, dr)


            Return objTeamRound
        Catch ex As Exception

            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return Nothing
        End Get

    End Property

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            'The spoof key that we use
            Return "TournamentTeamRoundKey"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Items are keyed by their Key property. Lookups by team and round go through BuildKey, so
    ''' they find only items whose Key has the same "team:round" form.
    ''' </summary>
    Protected Friend Function Add(ByVal objTTR As CTeamRound) As CTeamRound

        MyBase.Add(objTTR, objTTR.Key)
        Return objTTR

    End Function

    ''' <summary>
    ''' Builds a table with the loaded table's columns that holds only changed items and sends it as
    ''' XML to TournamentTeamRoundsUpdate. If nothing changed, no call is made and no reload
    ''' happens.
    ''' </summary>
    Private Sub Save(ByVal bReload As Boolean)
        Dim dtbl As DataTable
        Dim dcol As DataColumn
        Dim ttr As CTeamRound
        Dim dr As DataRow
        Dim ds As DataSet
        Dim cmdTTRU As SqlClient.SqlCommand
        Try
            ' Clone copies the schema without rows. The table name becomes the element name for
            ' each row in the XML that GetXml produces.
            dtbl = MyBase.GetDataTable().Clone()
            dtbl.TableName = "TTR"

            ' Boolean columns become Int32 to hold the BooleanLiteral values, and DateTime columns
            ' become String.
            For Each dcol In dtbl.Columns
                If dcol.DataType() Is GetType(System.Boolean) Then
                    dcol.DataType() = GetType(System.Int32)
                ElseIf dcol.DataType() Is GetType(System.DateTime) Then
                    dcol.DataType() = GetType(System.String)
                End If
            Next

            For Each ttr In Me.InnerList
                If ttr.Changes Then
                    dr = dtbl.NewRow()
                    With ttr

                        dr("TeamID") = .TeamID
                        dr("TournamentRoundID") = .TournamentRoundID

                        ' Sentinel values (ReturnSequence 0, gc_nNoScore scores, Scheid 999) leave
                        ' their columns DBNull. GetXml omits null columns, so those fields are
                        ' absent from that row's XML.
                        If .ReturnSequence <> 0 Then
                            dr("ReturnSequence") = .ReturnSequence
                        End If

                        If .GrossScore <> gc_nNoScore Then
                            dr("GrossScore") = .GrossScore
                        End If

                        If .GrossScoreFront <> gc_nNoScore Then
                            dr("GrossScoreFront9") = .GrossScoreFront
                        End If

                        If .GrossScoreBack <> gc_nNoScore Then
                            dr("GrossScoreBack9") = .GrossScoreBack
                        End If

                        If .NetScore <> gc_nNoScore Then
                            dr("NetScore") = .NetScore
                        End If
                        If .NetScoreFront <> gc_nNoScore Then
                            dr("NetScoreFront9") = .NetScoreFront
                        End If
                        If .NetScoreBack <> gc_nNoScore Then
                            dr("NetScoreBack9") = .NetScoreBack
                        End If

                        If .Scheid <> 999 Then
                            dr("Scheid") = .Scheid
                        End If

                        ' StatusID and the three flags are always written, unlike the score
                        ' columns above.
                        dr("StatusID") = .Status

                        dr("GrossSkins") = BooleanLiteral(.GrossSkins)
                        dr("NetSkins") = BooleanLiteral(.NetSkins)
                        dr("Cut") = BooleanLiteral(.Cut)
                    End With

                    dtbl.Rows.Add(dr)
                End If
            Next

            ' The DataSet is named "Update", so that name is the root element of the XML.
            If dtbl.Rows.Count > 0 Then
                ds = New DataSet("Update")
                ds.Tables.Add(dtbl)

                cmdTTRU = New SqlClient.SqlCommand("TournamentTeamRoundsUpdate")
                With cmdTTRU
                    .Parameters.Add("@data", SqlDbType.NText)
                    .Parameters("@data").Value = ds.GetXml()
                    .CommandTimeout = 0
                    TPPDatabase.ExecuteStoredProc(cmdTTRU)
                    .Dispose()
                End With

                cmdTTRU = Nothing

                ' Reloading rebuilds the items from the database after the batch write;
                ' UpdateWithoutReload skips this.
                If bReload Then
                    MyBase.Load()
                End If

            End If
        Catch ex As Exception
            ' If anything in the batch path fails, every item is saved individually through
            ' CTeamRound.Update, changed or not. The first exception is not rethrown; only a
            ' failure in this fallback surfaces, wrapped in TPPBusinessLayerException.
            Try
                For Each ttr In Me.InnerList
                    ttr.Update()
                Next


            Catch ex2 As Exception
                Throw New TPPBusinessLayerException(ex2)
            End Try

        End Try

    End Sub

    Public Sub Update()
        Save(True)
    End Sub

    Public Sub UpdateWithoutReload()
        Save(False)
    End Sub

    ''' <summary>
    ''' Produces the collection key, for example team 12 and round 3 give "12:3".
    ''' </summary>
    Private Function BuildKey(ByVal nTeamID As Integer, ByVal nTournamentRoundID As Integer) As String
        Return CStr(nTeamID) & ":" & CStr(nTournamentRoundID)
    End Function

    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CTeamRound
        Get
            Return CType(MyBase.Item(Index), CTeamRound)
        End Get
    End Property

    Default Public Shadows ReadOnly Property Item(ByVal TeamID As Integer, ByVal TournamentRoundID As Integer) As CTeamRound
        Get
            Return CType(MyBase.Item(BuildKey(TeamID, TournamentRoundID)), CTeamRound)
        End Get
    End Property

    Public Function IndexOf(ByVal TeamID As Integer, ByVal TournamentRoundID As Integer) As Integer
        Return MyBase.IndexOf(CStr(BuildKey(TeamID, TournamentRoundID)))
    End Function

    ''' <summary>
    ''' Maps the enum to the property name that FindByProperty searches on, either TeamID or
    ''' TournamentRoundID.
    ''' </summary>
    Public Function Find(ByVal nID As Integer, ByVal nMethod As TPPTeamRoundFind) As CTeamRound
        Dim sPropertyName As String
        Select Case nMethod
            Case TPPTeamRoundFind.TeamID
                sPropertyName = "TeamID"
            Case TPPTeamRoundFind.TournamentRoundID
                sPropertyName = "TournamentRoundID"
        End Select
        Return CType(FindByProperty(nID, sPropertyName, CallType.Get), CTeamRound)
    End Function

    ''' <summary>
    ''' Any owner may be omitted. Load runs immediately, so at least a team or a group must be given
    ''' for rows to load.
    ''' </summary>
    Friend Sub New(Optional ByVal objTeam As CTeam = Nothing, Optional ByVal objTeamGroup As CTeamGroup = Nothing, Optional ByVal objRound As CTournamentRound = Nothing)
        m_objTeam = objTeam
        m_objTeamGroup = objTeamGroup
        m_objRound = objRound
        MyBase.Load()
    End Sub

    Public Overloads Sub Dispose()
        m_objTeam = Nothing
        m_objTeamGroup = Nothing
        m_objRound = Nothing
        MyBase.Dispose()
    End Sub

    Friend Sub Remove()
    End Sub
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
    End Sub
    Friend Sub RemoveAt()
    End Sub


End Class
