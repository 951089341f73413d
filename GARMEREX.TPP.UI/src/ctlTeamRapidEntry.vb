Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.CALSAVIAInterface
Imports GARMEREX.Infrastructure.Utilities

Public Class ctlTeamRapidEntry


    'members to hold preference object of this control
    Private m_objPref As CPreferencesTeamRapidEntry
    Private m_objPrefGeneral As CPreferencesTeamRapidEntryGeneral 'this is the general preferences of the rapid entry program
    Private m_objPlayer As CPlayer
    'Members to hold Player object
    Private m_objPlayers As CPlayers
    Private m_objEO As CTPPGHPInterface
    'Hold indexes to player list array of event organizer data
    Private m_objEOArray As Object(,)
    ''' <summary>
    ''' -1 means no event organizer record is matched; 0 or more is a column in m_objEOArray.
    ''' </summary>
    Private m_nEOIndex As Integer = -1

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupControl()

    End Sub
    Private Sub SetupControl()
        LoadGenderCombo(cboGender)
    End Sub
    ''' <summary>
    ''' Returns the index within the player array passed in SetEO function of the currently 
    ''' selected player in the control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property EOIndex() As Integer
        Get
            Return m_nEOIndex
        End Get
    End Property
    ''' <summary>
    ''' This must be called before any number lookup, since FindPlayerEO and LoadPlayerInfo read
    ''' both values without checks.
    ''' </summary>
    Public Sub SetupEO(ByVal objEO As CTPPGHPInterface, ByVal objArray As Object(,))
        m_objEOArray = objArray
        m_objEO = objEO
    End Sub
    ''' <summary>
    ''' Easy way to get Players Collection
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' This property will help in handling emplements
    ''' </remarks>
    <System.ComponentModel.Browsable(False)> Public Property PlayerList() As CPlayers
        Get
            Return m_objPlayers
        End Get
        Set(ByVal Value As CPlayers)
            m_objPlayers = Value
        End Set
    End Property
    ''' <summary>
    ''' Player is the CPlayer object of the currently selected player
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' This property may be self set when we search a player using Ready Set Go feature 
    ''' of Team Rapid Entry, and load into the row of the new flexgrid
    ''' 
    ''' Set will load Info according to current preferences
    ''' </remarks>
    <System.ComponentModel.Browsable(False)> Public Property Player() As CPlayer
        Get
            Return m_objPlayer
        End Get
        Set(ByVal Value As CPlayer)
            m_objPlayer = Value
            If Value Is Nothing Then
                txtLocalGARMEREX.Text = Nothing
            Else
                'set textbox according to the current entry mode
                txtLocalGARMEREX.Text = Nothing
                ' Preference must be set before a non-null Player is assigned, because m_objPref
                ' is read without a null check; IsValid, IsEmpty, Save and the HI key handler have
                ' the same requirement.
                Select Case m_objPref.EntryMode
                    Case CPreferencesTeamRapidEntry.EntryModes.Name
                        'Do nothing
                    Case CPreferencesTeamRapidEntry.EntryModes.LocalNumber

                        'we still want to show the local number to make it easier for the person whose duty it is to assign numbers to players
                        If m_objPlayer.LocalNumber > 0 Then
                            txtLocalGARMEREX.Text = m_objPlayer.LocalNumber.ToString
                        Else
                        End If

                    Case CPreferencesTeamRapidEntry.EntryModes.GARMEREXNumber
                        If m_objPlayer.GARMEREXNumber > 0 Then
                            txtLocalGARMEREX.Text = m_objPlayer.GARMEREXNumber.ToString

                        End If

                End Select
                ' LoadPlayerInfo overwrites m_objPlayer. In name mode it resets it to Nothing. In
                ' number modes it replaces it with the club-list lookup of the number just
                ' written; a number of 0 or less leaves the box empty and keeps the assigned player.
                If m_objPref.EntryMode = CPreferencesTeamRapidEntry.EntryModes.Name OrElse _
                        Not General.StringEmpty(txtLocalGARMEREX.Text) Then
                    LoadPlayerInfo()
                Else
                    m_nEOIndex = -1
                    Prefix = m_objPlayer.Prefix
                    FirstName = m_objPlayer.FirstName
                    MiddleName = m_objPlayer.MiddleName
                    LastName = m_objPlayer.LastName
                    Suffix = m_objPlayer.Suffix
                    Gender = m_objPlayer.Gender
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Easy way to get and set preference assigned to this control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> Public Property PreferenceGeneral() As CPreferencesTeamRapidEntryGeneral
        Get
            Return m_objPrefGeneral
        End Get
        Set(ByVal Value As CPreferencesTeamRapidEntryGeneral)

            m_objPrefGeneral = Value
            'After setting the preference, the controls must be adjusted according to the 
            'preference selected
            SetupDisplay()
        End Set
    End Property
    ''' <summary>
    ''' Easy way to get and set preference assigned to this control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> Public Property Preference() As CPreferencesTeamRapidEntry
        Get
            Return m_objPref
        End Get
        Set(ByVal Value As CPreferencesTeamRapidEntry)
            m_objPref = Value
            'After setting the preference, the controls must be adjusted according to the 
            'preference selected
            SetupDisplay()
        End Set
    End Property
    Private _nameStartPositionOffset As Integer = 0
    ''' <summary>
    ''' Returns or sets the offset of the start of the name from the begging of the control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Property NameStartPosition() As Integer
        Get
            ' Returns the actual Left of the first visible name part, while the setter stores an
            ' offset. In number modes this includes the 108 pixels of number label and box.
            If Not m_objPrefGeneral Is Nothing Then
                With m_objPrefGeneral

                    'need to figure out where the name starts
                    If .ShowPrefix Then
                        Return txtPrefix.Left
                    ElseIf .ShowFirstName Then
                        Return txtFirst.Left
                    ElseIf .ShowMiddleName Then
                        Return txtMiddle.Left
                    ElseIf .ShowLastName Then
                        Return txtLast.Left
                    ElseIf .ShowSuffix Then
                        Return txtSuffix.Left
                    End If
                End With
            End If
            'if we get this far, that means that we have not block the gender box and the rest of the control on the left
            Return cboGender.Left

        End Get
        Set(ByVal Value As Integer)
            ' Layout reruns only when the offset actually changes.
            If Value <> _nameStartPositionOffset Then
                _nameStartPositionOffset = Value
                SetupDisplay()
            End If
        End Set
    End Property
    ''' <summary>
    ''' This procesure displays the control accordding to the current preferences
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupDisplay()
        'adjust the handicap controls according to the entry mode
        Dim bIsNamIsControlMode As Boolean = True
        Dim bIsNameEntryMode As Boolean

        If Not m_objPref Is Nothing Then
            Select Case m_objPref.HandicapEntryMode
                Case CPreferencesTeamRapidEntry.HandicapEntryModes.CH
                    lblHI.Text = "C.H.:"
                    lblHI.Visible = True
                    txtHI.Visible = True

                Case CPreferencesTeamRapidEntry.HandicapEntryModes.HI
                    'NOT SUPPORTING THIS ANYMORE
                    lblHI.Text = "H.I..:"
                    lblHI.Visible = True
                    txtHI.Visible = True
                Case CPreferencesTeamRapidEntry.HandicapEntryModes.None
                    lblHI.Visible = False
                    txtHI.Visible = False
            End Select
            '***********************************************************
            '*** DEACTIVATE CONTROLS IF ENTRY MODE IS NOT NAME ONLY
            bIsNameEntryMode = (m_objPref.EntryMode = CPreferencesTeamRapidEntry.EntryModes.Name)
            ' In number modes the name fields and gender are locked because they are filled from
            ' the lookup.
            bIsNamIsControlMode = Not bIsNameEntryMode
            txtPrefix.Enabled = bIsNameEntryMode
            txtFirst.Enabled = bIsNameEntryMode
            txtMiddle.Enabled = bIsNameEntryMode
            txtLast.Enabled = bIsNameEntryMode
            txtSuffix.Enabled = bIsNameEntryMode
            cboGender.Enabled = bIsNameEntryMode
            'SET UP THE NUMBER BOX BASED ON THE PREFERENCES
            Select Case m_objPref.EntryMode
                Case CPreferencesTeamRapidEntry.EntryModes.GARMEREXNumber
                    txtLocalGARMEREX.Visible = True
                    ' 7 digits for the network number and 6 for the local number.
                    txtLocalGARMEREX.MaxLength = 7
                    lblLocalGARMEREX.Text = "GARMEREX #:"
                    lblLocalGARMEREX.Visible = True
                Case CPreferencesTeamRapidEntry.EntryModes.LocalNumber
                    txtLocalGARMEREX.Visible = True
                    txtLocalGARMEREX.MaxLength = 6
                    lblLocalGARMEREX.Text = "Local #:"
                    lblLocalGARMEREX.Visible = True


                Case CPreferencesTeamRapidEntry.EntryModes.Name
                    lblLocalGARMEREX.Visible = False
                    txtLocalGARMEREX.Visible = False
            End Select
        End If
        '-----------------------------------------------------
        'ACCORDING TO PREFERENCES OPTIONS, HIDE TEXTBOXES
        '-----------------------------------------------------
        If Not m_objPrefGeneral Is Nothing Then
            ''LEFT OF EVERYTHING
            Dim nApoint As Integer = 0
            'this is the general preference so we can display the name info
            With m_objPrefGeneral

                ' Name mode starts the name boxes at the caller's offset. Number modes start at 0
                ' with the number label and box first, so those two are positioned only in number
                ' modes.
                If Not bIsNamIsControlMode Then nApoint = _nameStartPositionOffset
                If bIsNamIsControlMode Then
                    'these boxes always go first, so the cursor location does not need
                    'to be initialized here
                    lblLocalGARMEREX.Left = nApoint
                    nApoint = nApoint + lblLocalGARMEREX.Width
                    txtLocalGARMEREX.Left = nApoint
                    nApoint = nApoint + txtLocalGARMEREX.Width

                End If

                ' Hidden boxes still get a Left value but do not advance the position. Their text
                ' is cleared so a hidden field cannot make the row non-empty or reach Save.
                txtPrefix.Visible = .ShowPrefix
                txtPrefix.Left = nApoint
                If .ShowPrefix Then
                    nApoint = nApoint + txtPrefix.Width
                Else
                    txtPrefix.Text = Nothing
                End If

                txtFirst.Visible = .ShowFirstName
                txtFirst.Left = nApoint
                If .ShowFirstName Then
                    nApoint = nApoint + txtFirst.Width
                Else
                    txtFirst.Text = Nothing

                End If

                txtMiddle.Visible = .ShowMiddleName
                txtMiddle.Left = nApoint
                If .ShowMiddleName Then
                    nApoint = nApoint + txtMiddle.Width
                Else
                    txtMiddle.Text = Nothing
                End If

                txtLast.Visible = .ShowLastName
                txtLast.Left = nApoint
                If .ShowLastName Then
                    nApoint = nApoint + txtLast.Width
                Else
                    txtLast.Text = Nothing
                End If

                txtSuffix.Visible = .ShowSuffix
                txtSuffix.Left = nApoint
                If .ShowSuffix Then
                    nApoint = nApoint + txtSuffix.Width
                Else
                    txtSuffix.Text = Nothing
                End If
                ''now adjust with the gender box
                cboGender.Left = nApoint
                nApoint = nApoint + cboGender.Width
                ' The handicap label and box are placed and counted in the width even when None
                ' mode hides them.
                lblHI.Left = nApoint

                nApoint = nApoint + lblHI.Width
                txtHI.Left = nApoint

                nApoint = nApoint + txtHI.Width
            End With

            ' Example with number mode and every part shown: 52+56 places the prefix at 108, the
            ' first name at 148, the middle name at 240, the last name at 332, the suffix at 424,
            ' gender at 464, the label at 532 and the box at 568, for a width of 608.
            Me.Width = nApoint
        End If

    End Sub
    ''' <summary>
    ''' This properties represent the information in the named text boxes of this control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Prefix() As String
        Get
            Return txtPrefix.Text.Trim

        End Get
        Set(ByVal Value As String)
            txtPrefix.Text = Value

        End Set
    End Property
    Public Property FirstName() As String
        Get
            Return txtFirst.Text.Trim

        End Get
        Set(ByVal Value As String)
            txtFirst.Text = Value

        End Set
    End Property
    Public Property MiddleName() As String
        Get
            Return txtMiddle.Text.Trim

        End Get
        Set(ByVal Value As String)
            txtMiddle.Text = Value

        End Set
    End Property
    Public Property LastName() As String
        Get
            Return txtLast.Text.Trim

        End Get
        Set(ByVal Value As String)
            txtLast.Text = Value

        End Set
    End Property
    Public Property Suffix() As String
        Get
            Return txtSuffix.Text.Trim

        End Get
        Set(ByVal Value As String)
            txtSuffix.Text = Value

        End Set
    End Property
    Public Property HI() As Decimal
        Get
            Return txtHI.Value

        End Get
        Set(ByVal Value As Decimal)
            txtHI.Value = Value

        End Set
    End Property
    Public Property Gender() As TPPGender
        Get

            If cboGender.SelectedIndex >= 0 Then
                ' The getter and setter both go through the enum name, so the round trip holds
                ' only while the combo's keys are TPPGender names. When nothing is selected, the
                ' getter returns Male.
                Return System.Enum.Parse(GetType(TPPGender), cboGender.Value.ToString)
            Else
                Return TPPGender.Male
            End If
        End Get
        Set(ByVal Value As TPPGender)
            cboGender.Value = Value.ToString

        End Set
    End Property

    ''' <summary>
    ''' Checks if Control has Player Sufficient Info 
    ''' </summary>
    ''' <param name="objTPlayers"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' For Name Entry mode, Returns TRUE if Complete info of a new valid PLayer is set. 
    ''' For number Entry mode, Returns TRUE if (1)PLayerAlreadyloaded (not necessarily meaning a complete set)
    '''                                         (2)Validated player loaded from Player Collection.
    ''' When dataentry mode is change from a previous mode that was set to ready view or change player to view, then all old data
    ''' must be removed
    ''' </remarks>
    Public Function IsValid(ByVal objTPlayers As CTournamentPlayers) As Boolean
        'NOTE: Decicions have been made about Missplaced player, if we were trying to add a a player under the wrong team
        'Validation will allow this to go ahead, and allow the program try to rescue this player since it is alco valid in the tournament
        'We still give error notification to the user, for the reason that any program functionality that might depend on the team association of this
        'player after the Rapid Entry call back may be different since we allowed it to be move into this team

        Select Case m_objPref.EntryMode
            Case CPreferencesTeamRapidEntry.EntryModes.GARMEREXNumber, CPreferencesTeamRapidEntry.EntryModes.LocalNumber
                'For number Entry mode, Returns TRUE if a Player was selected from a real or Self-created 
                ' a PLayer object
                'Verify if it is valid
                If m_objPlayer Is Nothing Then
                    'make sure an event organizer record was selected
                    Return (m_nEOIndex >= 0)
                Else
                    ' A number-mode row is valid only if its player is not already in the
                    ' tournament.
                    Return (objTPlayers.Find(m_objPlayer.PlayerID) Is Nothing)
                End If

            Case CPreferencesTeamRapidEntry.EntryModes.Name
                ' For Name entry mode, Returns TRUE if Complete info of a new valid PLayer is set. 
                'let the global object handle validation
                Return ValidateTournamentPlayer(Prefix, FirstName, _
                                                MiddleName, LastName, Suffix, Nothing, _
                                                Nothing, Nothing, Nothing)
        End Select
    End Function
    ''' <summary>
    ''' Verify that control does not contain any information.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' This function ignores local number and GARMEREX number if available.
    ''' </remarks>
    Public Function IsEmpty() As Boolean
        'When dataentry mode is change from a previous mode that was set to ready view or change player to view, then all old data
        'must be removed
        Return (GARMEREX.Infrastructure.Utilities.General.StringEmpty(Prefix) AndAlso _
                    GARMEREX.Infrastructure.Utilities.General.StringEmpty(FirstName) AndAlso _
                    GARMEREX.Infrastructure.Utilities.General.StringEmpty(MiddleName) AndAlso _
                    GARMEREX.Infrastructure.Utilities.General.StringEmpty(LastName) AndAlso _
                    GARMEREX.Infrastructure.Utilities.General.StringEmpty(Suffix) AndAlso _
                    Not (((m_objPref.HandicapEntryMode <> CPreferencesTeamRapidEntry.HandicapEntryModes.None) AndAlso _
                    (txtHI.Value <> 999D)) OrElse _
                    ((Not m_objPlayer Is Nothing) OrElse _
                     ((m_objPref.EntryMode <> CPreferencesTeamRapidEntry.EntryModes.Name) AndAlso _
                        (Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(txtLocalGARMEREX.Text))))))

    End Function


    Public Sub Clear()
        Prefix = Nothing
        FirstName = Nothing
        MiddleName = Nothing
        Suffix = Nothing
        LastName = Nothing
        ' 999 is the "no handicap" value that IsEmpty and Save test for; the box starts as "NH".
        HI = 999D
        ' This also clears the number box through the Player setter.
        Player = Nothing
        m_nEOIndex = -1
        'int gender should be moved to player object
        If g_objTournament.Gender = TPPGender.Female Then
            Gender = TPPGender.Female
        Else
            Gender = TPPGender.Male

        End If
    End Sub
    ''' <summary>
    ''' Save player/Tournament Player
    ''' </summary>
    ''' <param name="objTPlayers"></param>
    ''' <returns></returns>
    ''' <remarks>This function will add a player to database and tournament
    ''' Player must be checked to be valid player object before calling this function
    ''' First the function checks if player is playing the tournament. If so no other action is needed
    ''' if player is not playing it will verify entry mode(by autoadding player, EntryMode is changed to name).
    ''' in the case of player entry(name entry mode) it will ask the database to add the player and return
    ''' a Player object which is them set as the ctl.Player object.
    ''' </remarks>
    Public Function Save(Optional ByVal objTPlayers As CTournamentPlayers = Nothing) As CTournamentPlayer
        'We do not check validity here but we do check if a control is empty
        'we save by obtaining a valid Player object
        'This function returns a valid tournament player
        ' Add Player function handles name formating
        If IsEmpty() Then Return Nothing
        'TOURNAMENT PLAYER LIST HAS TO BE PASSED OR MUST BE STORED AS MEMBER VARIABLE
        'ROLLING BACK AND BUILDING TOURNAMENT PLAYER OBJECT IF TOURNAMENT PLAYERS IS NOT LOADED
        'TAKES QUIT A WHILE DUE TO HIGH NUMBER OF DATABASE HITS
        If objTPlayers Is Nothing Then objTPlayers = g_objTournament.Players
        'if in name entry mode then we should add the player and set the control player value to the 
        'updated player object - Local Number and GARMEREX Number are set there if able
        Select Case m_objPref.EntryMode
            Case CPreferencesTeamRapidEntry.EntryModes.Name
                'also, add the Player Object  to the PlayerList that we handle in this class
                m_objPlayer = m_objPlayers.Add(Prefix, FirstName, MiddleName, LastName, Suffix, _
                                                Gender, m_objPref.MemberGuestEntryMode = CPreferencesTeamRapidEntry.MemberGuestEntryModes.Member)

            Case CPreferencesTeamRapidEntry.EntryModes.GARMEREXNumber, CPreferencesTeamRapidEntry.EntryModes.LocalNumber
                ' In number modes, a number that matched neither the club list nor the event
                ' organizer data saves nothing.
                If m_objPlayer Is Nothing AndAlso m_nEOIndex = -1 Then Return Nothing
                ''at this point we should have the m_player value loaded


        End Select
        ' An event organizer match takes precedence over a club player found by the same number,
        ' so the club player is then ignored here.
        If m_nEOIndex > -1 Then

            'the player was pulled real from EO so we need to create a new player

            Return AddPlayerFromEO(m_objEO, m_objPlayers, objTPlayers, _
                                        m_nEOIndex, m_objEO.ClubName, m_objEOArray)

        End If

        'if we get this far then the m_objPlayer object was created on the spot
        'we don't want to add the player to the database because we don't know for what club to load him
        'we don't want to mess with prefixes and stuff, so we just simply wanto move the player to the tournament
        If objTPlayers.Find(m_objPlayer.PlayerID) Is Nothing Then
            Dim objTP As CTournamentPlayer = _
                        objTPlayers.Add(m_objPlayer, , , , , , , _
                                        999D, 999D, 9999D, 9999D, 999D, _
                                        Nothing)

            Select Case m_objPref.HandicapEntryMode
                Case CPreferencesTeamRapidEntry.HandicapEntryModes.CH
                    ' In CH mode the box value is passed as a course handicap with the flag True,
                    ' and the index is left at 999.
                    objTP.UpdateHandicapIndex(999D, 9999D, True, HI, Nothing)
                    'Updating tournament player usings a CH differntial entry, get the CH and convert to differential
                Case CPreferencesTeamRapidEntry.HandicapEntryModes.HI
                    ' In HI mode the box value is the index, and the total differential is derived
                    ' from it.
                    objTP.UpdateHandicapIndex(HI, General.TotalDifferentialFromIndex(HI), False, 999)
                Case CPreferencesTeamRapidEntry.HandicapEntryModes.None
                    'nothing to do
            End Select
            Return objTP
        End If


    End Function

    Private Function FindPlayerEO() As Integer

        Dim nUboundCol As Integer
        Dim rowIndex As CTPPGHPInterface.PlayerListFields
        Dim nValue As Integer = 0

        If m_objPref.EntryMode = CPreferencesTeamRapidEntry.EntryModes.LocalNumber Then
            rowIndex = CTPPGHPInterface.PlayerListFields.Local
        ElseIf m_objPref.EntryMode = CPreferencesTeamRapidEntry.EntryModes.GARMEREXNumber Then
            rowIndex = CTPPGHPInterface.PlayerListFields.GARMEREX
        Else
            ' LoadPlayerInfo calls this only in the two number modes, so it never reaches this
            ' branch.
            Return 0
        End If
        ' The number box allows no decimal point or minus sign, and its MaxLength of 6 or 7 digits
        ' keeps the value under 9,999,999, well inside Int32.
        nValue = Convert.ToInt32(txtLocalGARMEREX.Text)
        nUboundCol = m_objEOArray.GetUpperBound(1)
        Dim nValueTemp As Integer
        For i As Integer = 0 To nUboundCol
            ' Every cell in the searched row must hold integer text; an empty or non-numeric cell
            ' makes Convert.ToInt32 throw before the rest of the players are checked.
            nValueTemp = Convert.ToInt32(m_objEOArray(rowIndex, i).ToString)
            If nValueTemp = nValue Then Return i

        Next

        'if we get this far then the player is not there
        Return -1
    End Function
    ''' <summary>
    ''' Load player information into text box if information is available.
    ''' </summary>
    ''' <remarks>
    ''' It searches the player according to textbox entry (if player number). It uses the global player
    ''' list. It is ok to use the global.playerlist to avoid unnecessary database hit.
    ''' If the GARMEREX number is read into the control but is not in the global player list ,we call this fucntion from the 
    ''' player control and add the player accordingly
    ''' when the player is not found in the global player list, being in name-entry mode, don't move player info to split info.
    ''' When the player is not found in the global player list, and the control is being used in number-entry mode, 
    ''' empty the txtLocalGARMEREX box, because it really doesn't matter at that point (as of TPP version 5.8)
    ''' Because the player might not be found in the global player list, we should not use the FindEO() function to load 
    ''' information taken from the Event Organizer database.
    ''' </remarks>
    Private Sub LoadPlayerInfo()
        If Not m_objPref Is Nothing Then

            'load information based on the entry mode
            Select Case m_objPref.EntryMode
                Case CPreferencesTeamRapidEntry.EntryModes.Name
                    'update the player object in the control
                    m_objPlayer = Nothing
                    ' Name mode never keeps a looked-up player or event organizer record, so Save
                    ' always creates a new player.
                    m_nEOIndex = -1
                    Exit Sub
                Case CPreferencesTeamRapidEntry.EntryModes.GARMEREXNumber
                    'if the GARMEREX number text was not entered, then exit
                    If Not General.StringEmpty(txtLocalGARMEREX.Text) Then
                        'load the player into the control but search for who
                        'the player is via the player list - we don't want to search the database for every
                        'player that is loaded
                        m_objPlayer = _
                                m_objPlayers.Find(Convert.ToInt32(txtLocalGARMEREX.Text), _
                                                  TPPPlayerFindMethod.GARMEREXNumber)

                        m_nEOIndex = FindPlayerEO()

                    Else
                        m_objPlayer = Nothing
                        m_nEOIndex = -1
                    End If

                Case CPreferencesTeamRapidEntry.EntryModes.LocalNumber
                    If Not General.StringEmpty(txtLocalGARMEREX.Text) Then
                        m_objPlayer = _
                                    m_objPlayers.Find(Convert.ToInt32(txtLocalGARMEREX.Text), _
                                                    TPPPlayerFindMethod.LocalNumber)

                        m_nEOIndex = FindPlayerEO()
                    Else

                        m_objPlayer = Nothing
                        m_nEOIndex = -1

                    End If

            End Select
            'the control only displays whatever info is passed to it
            'so we don't want to search for the player in the database
            'and update the player object on the control
            'load the record information if it was pulled from the EO interface
            Dim lSuccess As Boolean = False


            If m_nEOIndex > -1 Then
                ' Row 0 of the event organizer array holds the record id passed to
                ' PlayerInformationID, while FindPlayerEO returns a column index, so the array is
                ' read as (field, player).
                Dim nRedEOIndex As Integer = Convert.ToInt32(m_objEOArray(0, m_nEOIndex))
                'we need a hook to the database to extract the information
                Dim objPInfo As CALSAVIAInterface.PlayerInformation
                objPInfo = m_objEO.PlayerInformationID(nRedEOIndex)
                'so we load the info into the fields
                If objPInfo.IsLoaded Then
                    'load the physical information
                    Prefix = objPInfo.Prefix
                    FirstName = objPInfo.FirstName
                    MiddleName = objPInfo.MiddleName
                    LastName = objPInfo.LastName
                    Suffix = objPInfo.Suffix
                    Gender = objPInfo.Gender

                    lSuccess = True
                End If
            End If
            ' Event organizer details win over the club player. The club player is used only when
            ' no event organizer record was loaded.
            If Not lSuccess Then

                If m_objPlayer Is Nothing Then
                    'if neither one of these two things happens, then we need to leave
                    'Prefix, first name, middle name, and Last name null so we can 
                    'enter this info into the player object

                    ''SAVE EO NUMBER
                    Dim bEmpty As String
                    ' Clear empties the number box, so the typed number is kept here and put back
                    ' in number modes. This lets the user still see and correct a number that
                    ' found nobody.
                    bEmpty = txtLocalGARMEREX.Text
                    Dim nEOKeep As Integer = m_nEOIndex
                    'Clear the control if we got this far
                    Clear()
                    m_nEOIndex = nEOKeep
                    'WE SHOULD NEVER CLEAR THIS CONTROL UNLESS THE PLAYER IS CHANGE IN NAME EM
                    If m_objPref.EntryMode <> CPreferencesTeamRapidEntry.EntryModes.Name Then
                        txtLocalGARMEREX.Text = bEmpty
                    End If
                Else
                    'the control is only displaying other information so update the control
                    Prefix = m_objPlayer.Prefix
                    FirstName = m_objPlayer.FirstName
                    MiddleName = m_objPlayer.MiddleName
                    LastName = m_objPlayer.LastName
                    Suffix = m_objPlayer.Suffix
                    Gender = m_objPlayer.Gender
                    lSuccess = True

                End If
            End If
            'if we got the player, then we can load the HI or CH if applicable
            If m_nEOIndex > -1 Then

                If m_objPref.HandicapEntryMode = CPreferencesTeamRapidEntry.HandicapEntryModes.HI Then
                    ' Only HI mode preloads the handicap from the event organizer array; a null in
                    ' row 10 becomes the 999 "no handicap" value before conversion.
                    Dim HI As Decimal = Convert.ToDecimal(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(m_objEOArray(10, m_nEOIndex), 999D).ToString)
                    Dim chDec As Integer = Convert.ToInt32(m_objEOArray(9, m_nEOIndex).ToString)
                    ' When row 9 holds 9, the value goes through HandicapIndex9to18 before it is
                    ' shown.
                    If chDec = 9 Then HI = General.HandicapIndex9to18(HI)
                    txtHI.Value = HI

                End If
            End If

        End If


    End Sub
    'load info when a player is found in the database
    'if there is no player found, it clears the record if loading 
    'by GARMEREX number or local number, else it shows the info as entered
    'in the pID object.


    Private Sub txtCH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHI.KeyPress
        'this part of code only limits the ability to enter a decimal point which
        'sets the number of decimal places for the box
        If m_objPref.HandicapEntryMode = CPreferencesTeamRapidEntry.HandicapEntryModes.CH Then
            'disable the use of the decimal
            If e.KeyChar = Chr(46) Then e.Handled = True

        End If
    End Sub


    Private Sub txtLocalGARMEREX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLocalGARMEREX.KeyDown
        'if we hit the plus key in the control then we want to look for the player
        If e.KeyCode = System.Windows.Forms.Keys.Add Then LoadPlayerInfo()
    End Sub


    Private Sub txtLocalGARMEREX_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLocalGARMEREX.Validating
        ' Leave and Validating both run the lookup. It depends only on the box text, so running it
        ' twice gives the same result.
        LoadPlayerInfo()
    End Sub

    Private Sub txtLocalGARMEREX_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocalGARMEREX.Leave
        LoadPlayerInfo()
    End Sub
End Class
