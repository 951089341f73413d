' Represents one team within a team group, holding its number, name, sort keys, paid flag and
' photo, and saving them through stored procedures on TPPDatabase. The owning CTeamGroup is passed
' in at construction and supplies the group ID for the naming, uniqueness and update calls. Update
' either asks the database for a unique name through SetUniqueName or checks IsUnique first, then
' writes the row and reads back the ID, number and name the procedure returns. Members live in a
' lazily created CTeamMembers that LoadMembers, Members and MembersLoad share, and SetAllMembers
' replaces the whole roster in one call before reloading that cache. HandicapDisplay, TeamDisplay
' and CourseHandicapRange derive display text and values from the members and the team's rounds.
Option Explicit On 

Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure
Imports System.Text
Imports GARMEREX.Infrastructure

Public Class CTeam

    Private m_nID As Integer
    Private m_nSortSequence As Integer
    Private m_nTeamNumber As Integer
    Private m_szName As String
    Private m_szSortSequenceAlpha As String
    Private m_bPaid As Boolean
    ''' <summary>
    ''' Raw image data sent as an image parameter; Update writes Nothing as SQL NULL.
    ''' </summary>
    Private m_photo As Object
    ''' <summary>
    ''' Created on first use by Members, MembersLoad or LoadMembers and then reused, so code holding
    ''' the collection sees later reloads.
    ''' </summary>
    Private m_objTeamMembers As CTeamMembers
    ''' <summary>
    ''' Owning group, whose ID goes with the naming, uniqueness and update calls, so those calls
    ''' fail while it is Nothing, as after Dispose.
    ''' </summary>
    Private m_objTeamGroup As CTeamGroup

    Friend Sub SetTeamGroup(ByVal obj As CTeamGroup)
        '=================================================================
        m_objTeamGroup = obj
    End Sub

    Public Function TeamGroup() As CTeamGroup
        '=================================================================
        Return m_objTeamGroup
    End Function

    ''' <summary>
    ''' Writable only inside the assembly; outside code reads the same value through the read-only
    ''' TeamID.
    ''' </summary>
    Friend Property ID() As Integer
        '=================================================================
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    ReadOnly Property TeamID() As Integer
        '=================================================================
        Get
            Return m_nID
        End Get
    End Property

    Public Property SortSequence() As Integer
        '=================================================================
        Get
            Return m_nSortSequence
        End Get
        Set(ByVal Value As Integer)
            m_nSortSequence = Value
        End Set
    End Property

    Public Property Number() As Integer
        '=================================================================
        Get
            Return m_nTeamNumber
        End Get
        Set(ByVal Value As Integer)
            m_nTeamNumber = Value
        End Set
    End Property

    Public Property Name() As String
        '=================================================================
        Get
            Return m_szName
        End Get
        Set(ByVal Value As String)
            m_szName = Value
        End Set
    End Property
    Public Property SortSequenceAlpha() As String
        '=================================================================
        Get
            Return m_szSortSequenceAlpha
        End Get
        Set(ByVal Value As String)
            m_szSortSequenceAlpha = Value
        End Set
    End Property


    Public Property Paid() As Boolean
        '=================================================================
        Get
            Return m_bPaid
        End Get
        Set(ByVal Value As Boolean)
            m_bPaid = Value
        End Set
    End Property

    Public Property Photo() As Object
        '=================================================================
        Get
            Return m_photo
        End Get
        Set(ByVal Value As Object)
            m_photo = Value
        End Set
    End Property

    ''' <summary>
    ''' Teams are created only inside the assembly and are tied to a group from the start; the field
    ''' values stay at their defaults until LoadValues or the setters fill them.
    ''' </summary>
    Friend Sub New(ByVal objTeamGroup As CTeamGroup)
        '=================================================================
        m_objTeamGroup = objTeamGroup
    End Sub

    ''' <summary>
    ''' Only drops the group reference; the cached members collection is left as it is.
    ''' </summary>
    Public Overloads Sub Dispose()
        '=================================================================
        m_objTeamGroup = Nothing
    End Sub


    ''' <summary>
    ''' Sends the team ID, group ID and current name to TeamGetUniqueName and replaces m_szName with
    ''' the 100-character output name, so the in-memory name can change even if Update is never
    ''' called afterwards. Any error, including a missing group, comes back wrapped in
    ''' TPPBusinessLayerException.
    ''' </summary>
    Public Sub SetUniqueName()
        Try
            Dim objCmd As SqlCommand
            objCmd = New SqlCommand()
            With objCmd
                .CommandText = "TeamGetUniqueName"
                '@szNewName VARCHAR(100) OUTPUT
                .Parameters.Add("@nTeamID", m_nID)
                .Parameters.Add("@nTeamGroupID", m_objTeamGroup.ID)
                .Parameters.Add("@szName", m_szName)
                .Parameters.Add("@szNewName", SqlDbType.VarChar, 100)
                .Parameters("@szNewName").Direction = ParameterDirection.Output

            End With

            TPPDatabase.ExecuteStoredProc(objCmd)
            m_szName = CStr((objCmd.Parameters("@szNewName").Value))
            objCmd = Nothing
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Sub



    ''' <summary>
    ''' Replaces the whole roster in one TeamUpdateEntire call, and nPositionOfCaptain is passed
    ''' through unchanged (0 when omitted). The outer Finally reloads the members cache whether the
    ''' call succeeds or throws, so the collection then reflects what the database holds.
    ''' </summary>
    Public Sub SetAllMembers(ByVal nMemberIDs() As Integer, Optional ByVal nPositionOfCaptain As Integer = 0)
        Try
            Dim objCmd As SqlCommand
            Dim i As Integer
            Dim TeamIDsString As String()
            Try
                objCmd = New SqlCommand("TeamUpdateEntire")
                With objCmd
                    .Parameters.Add("@nTeamID", m_nID)
                    .Parameters.Add("@nCaptainPosition", nPositionOfCaptain)
                    .Parameters.Add("@szMemberIDs", SqlDbType.Text)

                End With
                'The TeamUpdateEntire stored procedure requires a string of
                'the members' IDs delimited by a comma. The array passed
                'in must be changed to a delimited string.
                ReDim TeamIDsString(nMemberIDs.GetUpperBound(0))
                ' Example: the IDs {12, 7, 30} become "12,7,30". An empty array gives a
                ' zero-length string array, so the loop is skipped and an empty list is sent.
                For i = 0 To TeamIDsString.GetUpperBound(0)
                    TeamIDsString(i) = nMemberIDs(i).ToString()
                Next i
                objCmd.Parameters("@szMemberIDs").Value = Join(TeamIDsString, ",")

                ' A procedure error is wrapped here and then wrapped again by the outer handler,
                ' so callers receive a TPPBusinessLayerException whose inner exception is another
                ' TPPBusinessLayerException.
                Try
                    TPPDatabase.ExecuteStoredProc(objCmd)
                Catch ex As Exception
                    Throw New TPPBusinessLayerException(ex)
                End Try
                objCmd.Dispose()
                objCmd = Nothing

            Catch ex As Exception
                Throw New TPPBusinessLayerException(ex)
            End Try

        Finally
            MembersLoad()
        End Try
    End Sub


    ''' <summary>
    ''' With GetUniqueName the name is first replaced by one the database chooses. Otherwise
    ''' IsUnique must approve the current name, or a UniqueIndexException is raised, which the outer
    ''' handler wraps in TPPBusinessLayerException like any other failure.
    ''' </summary>
    Public Sub Update(Optional ByVal GetUniqueName As Boolean = False)
        '=================================================================
        Dim objCmd As SqlCommand
        Dim bIsUnique As Boolean

        Try
            If GetUniqueName Then
                SetUniqueName()
                bIsUnique = True
            Else
                bIsUnique = Me.IsUnique()
            End If
            If bIsUnique Then

                ' TeamUpdate receives every field plus the group ID. ID, number and name are
                ' InputOutput, so the values the procedure returns overwrite the local fields
                ' after the call.
                objCmd = New SqlCommand("TeamUpdate")
                With objCmd
                    .Parameters.Add("@nTeamID", m_nID)
                    .Parameters.Add("@nTeamGroupID", m_objTeamGroup.ID)
                    .Parameters.Add("@szName", SqlDbType.VarChar, 100)
                    .Parameters.Add("@nSortSequence", m_nSortSequence)
                    .Parameters.Add("@nTeamNumber", m_nTeamNumber)
                    .Parameters.Add("@szSortSequenceAlpha", m_szSortSequenceAlpha)
                    .Parameters.Add("@bPaid", m_bPaid)
                    .Parameters.Add("@Photo", SqlDbType.Image)
                    ' A Nothing name is sent as an empty string, so the name parameter is never
                    ' null on the way in.
                    If m_szName Is Nothing Then
                        .Parameters("@szName").Value = ""
                    Else
                        .Parameters("@szName").Value = m_szName.ToString()
                    End If
                    ' ADO.NET treats a parameter whose Value is Nothing as not supplied, so
                    ' DBNull.Value is needed to store a SQL NULL photo.
                    If m_photo Is Nothing Then
                        .Parameters("@Photo").Value = System.DBNull.Value
                    Else
                        .Parameters("@Photo").Value = m_photo
                    End If
                    .Parameters("@nTeamID").Direction = ParameterDirection.InputOutput
                    .Parameters("@nTeamNumber").Direction = ParameterDirection.InputOutput
                    .Parameters("@szName").Direction = ParameterDirection.InputOutput

                    Try
                        TPPDatabase.ExecuteStoredProc(objCmd)
                        ' The read-back runs only after a successful call; if the procedure
                        ' throws, the fields keep their earlier values.
                        m_nID = CInt(.Parameters("@nTeamID").Value)
                        m_nTeamNumber = CInt(.Parameters("@nTeamNumber").Value)
                        m_szName = Convert.ToString(NullToValue(.Parameters("@szName").Value, Nothing))

                    Catch e As Exception
                        Throw New TPPBusinessLayerException(e)
                    End Try
                    objCmd.Dispose()

                End With
                objCmd = Nothing

                ' Leaves before the UniqueIndexException below, which is reached only when the
                ' name was not unique.
                Exit Sub
            End If

            Throw New UniqueIndexException("Team")

        Catch e As Exception
            Throw New TPPBusinessLayerException(e)
        End Try

    End Sub

    ''' <summary>
    ''' Asks TeamIsUnique whether the current name is acceptable, passing the team ID, group ID and
    ''' name; the Boolean output parameter carries the answer back.
    ''' </summary>
    Public Function IsUnique() As Boolean
        '=================================================================
        Dim objCmd As SqlCommand
        Dim bUnique As Boolean
        Try
            objCmd = New SqlCommand("TeamIsUnique")
            With objCmd
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add("@nTeamID", m_nID)
                .Parameters.Add("@nTeamGroupID", m_objTeamGroup.ID)
                .Parameters.Add("@szName", m_szName)
                .Parameters.Add("@bUnique", False)
                .Parameters("@bUnique").Direction = ParameterDirection.Output
            End With

            TPPDatabase.ExecuteStoredProc(objCmd)
            bUnique = CBool((objCmd.Parameters("@bUnique").Value))
            objCmd = Nothing

            Return bUnique

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function


    ''' <summary>
    ''' Fills the fields straight from loaded data with no database call. The group and the members
    ''' cache are left untouched, and Photo is Nothing when it is not supplied.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal szName As String, ByVal nSortSequence As Integer, _
                                    ByVal nTeamNumber As Integer, ByVal szSortSequenceAlpha As String, _
                                    ByVal bPaid As Boolean, _
                                    Optional ByVal Photo As Object = Nothing)
        '=================================================================
        m_nID = nID
        m_szName = szName
        m_nSortSequence = nSortSequence
        m_nTeamNumber = nTeamNumber
        m_szSortSequenceAlpha = szSortSequenceAlpha
        m_bPaid = bPaid
        m_photo = Photo
    End Sub

    ''' <summary>
    ''' The Description attributes hold the label shown for each choice; TeamDisplay maps each value
    ''' to a CTournamentPlayer name method.
    ''' </summary>
    Public Enum DisplayOptions
        <System.ComponentModel.Description("Name (Last, First)")> FullName
        <System.ComponentModel.Description("Name (First Last)")> ReverseName
        <System.ComponentModel.Description("Last Name Only")> LastNameOnly
        <System.ComponentModel.Description("Name (Last, First Initial)")> LastNameFirstInitial
    End Enum

    Public Enum HandicapDisplayOptions
        Sum
        Low
        High
        Average
    End Enum

    ''' <summary>
    ''' Works from the cached Members collection, creating it if needed but not reloading it. The
    ''' first member seeds sum, low and high. Later members update low and high, and the sum grows
    ''' until any member lacks an index (a value at or above gc_decNoIndex), after which it stays at
    ''' gc_decNoIndex. Example: indexes 10.2, 5.0 and 8.1 give Sum 23.3, Low 5.0, High 10.2 and
    ''' Average 23.3/3 rounded to 7.8.
    ''' </summary>
    Public Function HandicapDisplay(ByVal nMethod As HandicapDisplayOptions) As Decimal
        '=================================================================
        Dim objTeamMembers As CTeamMembers
        Dim objTeamMember As CTeamMember
        Dim i As Integer
        Dim decHI, decLowHI, decHighHI, decSumHI As Decimal

        objTeamMembers = Members()

        With objTeamMembers
            If .Count > 0 Then
                objTeamMember = .Item(0)
                decSumHI = objTeamMember.Member.HandicapIndex
                decHighHI = decSumHI
                decLowHI = decSumHI
                ' A member without an index still takes part in the low/high comparison, so High
                ' reports a no-index value whenever any member lacks one.
                For i = 1 To .Count - 1
                    objTeamMember = .Item(i)
                    decHI = objTeamMember.Member.HandicapIndex
                    If decLowHI > decHI Then
                        decLowHI = decHI
                    End If
                    If decHighHI < decHI Then
                        decHighHI = decHI
                    End If

                    If decSumHI < gc_decNoIndex AndAlso decSumHI < gc_decNoIndex Then
                        If decHI < gc_decNoIndex Then
                            'if one guy doesn't have an index, no one on the team has a sum
                            decSumHI = decSumHI + decHI
                        Else
                            decSumHI = gc_decNoIndex
                        End If
                    End If
                Next i
                ' Caps the sum, so a total of real indexes that passes gc_decNoIndex is reported
                ' as the no-index marker as well.
                If decSumHI > gc_decNoIndex Then
                    decSumHI = gc_decNoIndex
                End If
            Else
                ' An empty team reports no index for every option; Average then also returns the
                ' marker, so a Count of zero is never divided by.
                decSumHI = gc_decNoIndex
                decHighHI = gc_decNoIndex
                decLowHI = gc_decNoIndex
            End If
        End With

        Select Case nMethod
            Case HandicapDisplayOptions.Sum
                decHI = decSumHI
            Case HandicapDisplayOptions.High
                decHI = decHighHI
            Case HandicapDisplayOptions.Low
                decHI = decLowHI
            Case HandicapDisplayOptions.Average
                ' A team without a full set of indexes keeps the no-index value 999.
                decHI = If(decSumHI >= gc_decNoIndex, gc_decNoIndex, Math.Round(decSumHI / objTeamMembers.Count, 1))
        End Select

        Return decHI
    End Function

    ''' <summary>
    ''' Joins one formatted name for each member that has a player, in collection order, with
    ''' szSeperator placed only between names. Members whose Member is Nothing are skipped without
    ''' leaving an empty slot. Example: two players with the default separator give "A / B".
    ''' </summary>
    Public Function TeamDisplay( _
                ByVal nMethod As CTeam.DisplayOptions, _
                Optional ByVal szSeperator As String = " / ") As String
        '=================================================================
        Dim objTeamMembers As CTeamMembers
        Dim objTeamMember As CTeamMember
        Dim objPlayer As CTournamentPlayer
        Dim sbTeam As New StringBuilder()
        Dim szName As String

        objTeamMembers = Members()

        For Each objTeamMember In objTeamMembers
            objPlayer = objTeamMember.Member
            If Not objPlayer Is Nothing Then
                Select Case nMethod
                    Case DisplayOptions.FullName
                        szName = objPlayer.NameFull()
                    Case DisplayOptions.LastNameFirstInitial
                        szName = objPlayer.NameLastFirstInitial()
                    Case DisplayOptions.LastNameOnly
                        szName = objPlayer.LastName
                    Case DisplayOptions.ReverseName
                        szName = objPlayer.NameReverse()
                End Select

                If sbTeam.Length > 0 Then
                    sbTeam.Append(szSeperator)
                End If
                sbTeam.Append(szName)
            End If
        Next

        Return sbTeam.ToString()

    End Function

    ''' <summary>
    ''' Builds a low/high course handicap label from a freshly built CTeamRounds, since Rounds does
    ''' not cache. Here 999 means not handicapped: no rounds, or a value of 999 or more, prints NH.
    ''' Whole numbers use the format 0;+0;0, so 12 prints "12" and -2 prints "+2", while fractional
    ''' values go to HandicapIndexFormat. Example: low -2 and high 12 give "+2/12".
    ''' </summary>
    Public Function CourseHandicapRange() As String
        '=================================================================
        Dim objTeamRounds As CTeamRounds
        Dim i As Integer
        Dim objTeamRound As CTeamRound
        Dim decCH, decLowCH, decHighCH As Decimal
        Dim sbCH As StringBuilder

        objTeamRounds = Rounds()

        With objTeamRounds
            If .Count = 0 Then
                decLowCH = 999
                decHighCH = 999
            Else
                objTeamRound = .Item(0)
                decLowCH = objTeamRound.CourseHandicap
                decHighCH = decLowCH
                For i = 1 To .Count - 1
                    objTeamRound = .Item(i)
                    decCH = objTeamRound.CourseHandicap
                    If decCH > decHighCH Then
                        decHighCH = decCH
                    End If
                    If decCH < decLowCH Then
                        decLowCH = decCH
                    End If
                Next i
            End If
        End With

        sbCH = New StringBuilder()
        If decLowCH < 999 Then
            If Math.Floor(CDbl(decLowCH)) <> CDbl(decLowCH) Then
                'fractional handicap index
                sbCH.Append(GARMEREX.Infrastructure.Utilities.General.HandicapIndexFormat(decLowCH, Nothing))
            Else
                sbCH.Append(decLowCH.ToString("0;+0;0"))
            End If
        Else
            'not handicapped
            sbCH.Append("NH")
        End If

        ' When low and high are equal, including the case of a single round, only one value is
        ' printed.
        If decLowCH <> decHighCH Then
            sbCH.Append("/")
            If decHighCH < 999 Then
                If Math.Floor(CDbl(decHighCH)) <> CDbl(decHighCH) Then
                    'fraction handicap index
                    sbCH.Append(GARMEREX.Infrastructure.Utilities.General.HandicapIndexFormat(decHighCH, Nothing))
                Else
                    sbCH.Append(decHighCH.ToString("0;+0;0"))
                End If
            Else
                'not handicapped
                sbCH.Append("NH")
            End If
        End If
        Return sbCH.ToString()
    End Function


    ''' <summary>
    ''' Reuses the existing collection when there is one, so objects already holding it see the
    ''' reloaded rows rather than a detached copy.
    ''' </summary>
    Friend Sub LoadMembers(ByVal dtMembers As DataTable, ByVal objPlayers As CTournamentPlayers)
        '=================================================================
        'this is here because we cannot tell a new datarow from an updated
        'datarow
        If m_objTeamMembers Is Nothing Then
            m_objTeamMembers = New CTeamMembers(Me, dtMembers, objPlayers)
        Else
            m_objTeamMembers.Load(dtMembers, objPlayers)
        End If
    End Sub

    ''' <summary>
    ''' Returns the cached collection without reloading it; MembersLoad is the call that refreshes
    ''' it from the database.
    ''' </summary>
    Public Function Members() As CTeamMembers
        '=================================================================
        If m_objTeamMembers Is Nothing Then
            m_objTeamMembers = New CTeamMembers(Me)
        End If
        Return m_objTeamMembers
    End Function

    ''' <summary>
    ''' Reloads an existing collection in place; when none exists yet, a new one is constructed
    ''' instead of calling Load.
    ''' </summary>
    Public Function MembersLoad() As CTeamMembers
        '=================================================================
        If m_objTeamMembers Is Nothing Then
            m_objTeamMembers = New CTeamMembers(Me)
        Else
            m_objTeamMembers.Load()
        End If
        Return m_objTeamMembers
    End Function

    ''' <summary>
    ''' Builds a new CTeamRounds on every call, passing the optional tournament round through;
    ''' nothing is cached on the team.
    ''' </summary>
    Public Function Rounds(Optional ByVal objTournamentRound As CTournamentRound = Nothing) As CTeamRounds
        '=================================================================
        Return New CTeamRounds(Me, Nothing, objTournamentRound)
    End Function

    ''' <summary>
    ''' Both overloads look up a single team round by this team's ID and a round ID through
    ''' modTeamRoundFunctions. This overload takes the ID from the round object, which must not be
    ''' Nothing.
    ''' </summary>
    Public Function TeamRound(ByVal objTournamentRound As CTournamentRound) As CTeamRound
        '=================================================================
        'Not sure if there are any side effects caused by calling this function. This could be difficult because if
        'a CTeamRound already exists but doesn't exist in the database, creating a new CTeamRound will cause problems.
        Return modTeamRoundFunctions.LoadSingleTeamRoundObject(m_nID, objTournamentRound.ID)

    End Function
    Public Function TeamRound(ByVal nRoundID As Integer) As CTeamRound
        '=================================================================
        'Not sure if there are any side effects caused by calling this function. This could be difficult because if
        'a CTeamRound already exists but doesn't exist in the database, creating a new CTeamRound will cause problems.
        Return modTeamRoundFunctions.LoadSingleTeamRoundObject(m_nID, nRoundID)

    End Function
    ''' <summary>
    ''' Returns a new CTeamMemberRounds for this team and the optional tournament round on every
    ''' call.
    ''' </summary>
    Public Function TeamMemberRounds(Optional ByVal objTournamentRound As CTournamentRound = Nothing) As CTeamMemberRounds
        '=================================================================
        Return New CTeamMemberRounds(Nothing, Me, Nothing, objTournamentRound)
    End Function
End Class
