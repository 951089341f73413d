' Shared helpers for the player and match-play screens: a player filter test, combo loaders, entry
' checks that talk to the user through message boxes, and import of players from the EO
' interface's array rows into the master list and the tournament. The two public validators run
' ValidateNameExistence first, then ValidateGARMEREXNumberUnique against the master list, then
' (except in tournament add mode) a full-name clash check, and return False as soon as a step
' fails or the user answers No. AddPlayerFromEO calls BuildMasterPlayerFromEO and then
' GetHandicapIndexesFromEO before adding the tournament entry. The second module stores
' per-tournament match-group settings as preferences and builds and writes qualifying scores for a
' match group's first round. The validators rely on the global g_objTPP, and the preference
' properties rely on g_objTournament.
#Region " Option Statements "

Option Strict On
Option Explicit On 

#End Region

#Region " Imports Statements "

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.CALSAVIAInterface

#End Region

#Region " GlobalModule "

Friend Module modMasterPlayer

#Region " TPPPlayerFilter Enumeration "

    ''' <summary>
    ''' Player-list filter choices; the Description attributes hold the text for each choice, and
    ''' PlayerFilterIsOK defines what each value matches.
    ''' </summary>
    Public Enum TPPPlayerFilter

        <ComponentModel.Description("<All Active Players>")> All
        <ComponentModel.Description("Members Only")> Members
        <ComponentModel.Description("Male Members Only")> MembersMale
        <ComponentModel.Description("Female Members Only")> MembersFemale
        <ComponentModel.Description("Guests Only")> Guests
        <ComponentModel.Description("Male Guests Only")> GuestsMale
        <ComponentModel.Description("Female Guests Only")> GuestsFemale
        ''' <summary>
        ''' Deleted is the only value that selects deleted players; every other value excludes them.
        ''' </summary>
        <ComponentModel.Description("Deleted / In Other Tournaments")> Deleted

    End Enum

#End Region

#Region " TPPRapidEntryMode Enumeration "

    ''' <summary>
    ''' Which number the member rapid-entry path uses; persisted by name through MemberRapidEntry.
    ''' </summary>
    Public Enum TPPRapidEntryMode
        GARMEREXNumber
        LocalNumber
    End Enum

#End Region

#Region " Filtering Functions "

    ''' <summary>
    ''' The membership and gender test runs first, then the deleted flag overrides it. For example,
    ''' a deleted male member under MembersMale gets True from the Select and is then forced to
    ''' False. Under Deleted, any deleted player passes whatever its gender or membership.
    ''' </summary>
    Public Function PlayerFilterIsOK(ByVal bMember As Boolean, ByVal nGender As TPPGender, ByVal bDeleted As Boolean, ByVal nFilter As modMasterPlayer.TPPPlayerFilter) As Boolean

        ' Starts False, so Deleted, which has no Case below, stays False until the deleted check
        ' sets it.
        Dim bRet As Boolean

        Select Case nFilter

            Case TPPPlayerFilter.All
                bRet = True

            Case TPPPlayerFilter.Guests
                bRet = Not bMember

            Case TPPPlayerFilter.GuestsFemale
                bRet = (Not bMember And nGender = TPPGender.Female)

            Case TPPPlayerFilter.GuestsMale
                bRet = (Not bMember And nGender = TPPGender.Male)

            Case TPPPlayerFilter.Members
                bRet = bMember

            Case TPPPlayerFilter.MembersFemale
                bRet = (bMember And nGender = TPPGender.Female)

            Case TPPPlayerFilter.MembersMale
                bRet = (bMember And nGender = TPPGender.Male)

        End Select

        If nFilter = TPPPlayerFilter.Deleted Then
            bRet = bDeleted
        Else
            If bDeleted Then bRet = False
        End If

        Return bRet

    End Function

#End Region

    ''' <summary>
    ''' Matches the four optional fields that BuildMasterPlayerFromEO fills through OptionalField 1
    ''' to 4.
    ''' </summary>
    Public Const gc_nPlayerOptionalFields As Integer = 4

    ''' <summary>
    ''' The value is stored as the enum member name in the global string preferences, so the
    ''' setter's ToString and the getter's Enum.Parse must stay in step; stored text that is not a
    ''' member name makes Enum.Parse throw.
    ''' </summary>
    Public Property MemberRapidEntry() As TPPRapidEntryMode
        Get
            Dim szVAlue As String

            ' Nothing means never set, so the default is GARMEREX number entry.
            szVAlue = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.MemberRapidEntry)
            If szVAlue Is Nothing Then Return TPPRapidEntryMode.GARMEREXNumber

            Return CType(System.Enum.Parse(GetType(TPPRapidEntryMode), szVAlue), TPPRapidEntryMode)
        End Get
        Set(ByVal Value As TPPRapidEntryMode)
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.MemberRapidEntry) = Value.ToString
        End Set
    End Property

    ''' <summary>
    ''' Appends the four caddie-request choices and selects the first, Walk. The combined option
    ''' gets readable first-argument text while its second argument keeps the enum name CartCaddie;
    ''' the other three items pass the enum name for both arguments. Items are appended to whatever
    ''' the combo already holds.
    ''' </summary>
    Public Sub LoadCartCombo(ByVal cboCart As GARMEREX.Infrastructure.Controls.GARMEREXComboBox)

        With cboCart
            .AddItem(TPPCaddieRequest.Walk.ToString, TPPCaddieRequest.Walk.ToString)
            .AddItem(TPPCaddieRequest.Cart.ToString, TPPCaddieRequest.Cart.ToString)
            .AddItem(TPPCaddieRequest.Caddie.ToString, TPPCaddieRequest.Caddie.ToString)
            .AddItem("Cart & Caddie", TPPCaddieRequest.CartCaddie.ToString)
            .SelectedIndex = 0
        End With

    End Sub

    ''' <summary>
    ''' Offers only the genders the current tournament allows. A Female tournament gets only Female
    ''' and a Male one only Male. No tournament, or any other gender value, gets both with Male
    ''' first, so index 0 is the only or the first allowed choice.
    ''' </summary>
    Public Sub LoadGenderCombo(ByVal cboGender As GARMEREX.Infrastructure.Controls.GARMEREXComboBox)

        With cboGender
            If g_objTournament Is Nothing OrElse g_objTournament.Gender <> TPPGender.Female Then
                .AddItem(TPPGender.Male.ToString, TPPGender.Male.ToString)
            End If
            If g_objTournament Is Nothing OrElse g_objTournament.Gender <> TPPGender.Male Then
                .AddItem(TPPGender.Female.ToString, TPPGender.Female.ToString)
            End If
            .SelectedIndex = 0
        End With

    End Sub

    ''' <summary>
    ''' Trims each part in place through ByRef, so the caller's variables hold the trimmed text
    ''' afterwards. The public validators depend on this because they build the full name from those
    ''' same variables. Nothing parts stay Nothing. The check passes when any part is non-empty
    ''' after trimming; for example, first name "  " with every other part Nothing fails and shows
    ''' the warning.
    ''' </summary>
    Private Function ValidateNameExistence(ByRef szPrefix As String, ByRef szFirst As String, ByRef szMiddle As String, ByRef szLast As String, ByRef szSuffix As String) As Boolean

        Dim bRet As Boolean = True

        If Not szPrefix Is Nothing Then szPrefix = szPrefix.Trim
        If Not szFirst Is Nothing Then szFirst = szFirst.Trim
        If Not szMiddle Is Nothing Then szMiddle = szMiddle.Trim
        If Not szLast Is Nothing Then szLast = szLast.Trim
        If Not szSuffix Is Nothing Then szSuffix = szSuffix.Trim

        If (Not szPrefix Is Nothing AndAlso szPrefix.Length > 0) OrElse _
            (Not szFirst Is Nothing AndAlso szFirst.Length > 0) OrElse _
            (Not szMiddle Is Nothing AndAlso szMiddle.Length > 0) OrElse _
            (Not szLast Is Nothing AndAlso szLast.Length > 0) OrElse _
            (Not szSuffix Is Nothing AndAlso szSuffix.Length > 0) Then
            'a name part was entered
        Else
            MessageBox.Show("Each player is required to have a name.  Please enter the player's name and try again.", _
                "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            bRet = False
        End If

        Return bRet

    End Function

    ''' <summary>
    ''' Empty, Nothing, zero or negative numbers skip the lookup and pass. A match passes only when
    ''' it is objPlayer itself (same PlayerID); when objPlayer is Nothing, any match counts as a
    ''' duplicate. With bPromptAllowDup the user may accept the existing player, and Yes returns
    ''' True; otherwise a warning is shown and False is returned.
    ''' </summary>
    Private Function ValidateGARMEREXNumberUnique(ByVal szGARMEREX As String, ByVal objPlayer As CPlayer, ByVal objPlayers As CPlayers, ByVal bPromptAllowDup As Boolean) As Boolean

        Dim bRet As Boolean = True
        Dim nGARMEREX As Integer
        Dim szTemp As String
        Dim objPlayerExist As CPlayer

        If szGARMEREX Is Nothing OrElse szGARMEREX.Length = 0 Then
            nGARMEREX = 0
        Else
            ' Integer.Parse throws on text that is not a whole number, so callers must pass digits
            ' only.
            nGARMEREX = Integer.Parse(szGARMEREX)
        End If
        If nGARMEREX > 0 Then
            objPlayerExist = objPlayers.Find(nGARMEREX, TPPPlayerFindMethod.GARMEREXNumber)
            If Not objPlayerExist Is Nothing Then
                If objPlayer Is Nothing OrElse objPlayer.PlayerID <> objPlayerExist.PlayerID Then
                    'not the same player, it's a duplicate GARMEREX
                    If bPromptAllowDup Then
                        szTemp = String.Format("{0} ({1}) already exists in the master player database.  Would you like to add this player to the tournament?", objPlayerExist.NameFull, objPlayerExist.GARMEREXNumber)
                        bRet = MessageBox.Show(szTemp, _
                            "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                    Else
                        MessageBox.Show("A player with this GARMEREX Number already exists in the Master Player List.  Please update the GARMEREX Number and try again.", _
                          "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        bRet = False
                    End If
                End If
            End If
        End If

        Return bRet

    End Function

    ''' <summary>
    ''' With neither objPlayer nor objMaster this runs in add mode: a number already in the
    ''' tournament is rejected, otherwise the user may accept a master-list duplicate. In modify
    ''' mode the number must be unique in the master list with no prompt. The master player must not
    ''' already be a different tournament entry, and a full-name clash with another entry needs the
    ''' user's Yes.
    ''' </summary>
    Public Function ValidateTournamentPlayer(ByVal szPrefix As String, ByVal szFirst As String, ByVal szMiddle As String, ByVal szLast As String, ByVal szSuffix As String, ByVal szGARMEREX As String, ByVal objPlayer As CTournamentPlayer, ByVal objPlayers As CTournamentPlayers, Optional ByVal objMaster As CPlayer = Nothing) As Boolean

        ' Starting False matters: in modify mode, the path where the master player is already
        ' another tournament entry returns False without any message.
        Dim bRet As Boolean = False
        Dim objPlayerExist As CTournamentPlayer
        Dim objMasterPlayers As CPlayers

        If ValidateNameExistence(szPrefix, szFirst, szMiddle, szLast, szSuffix) Then
            objMasterPlayers = g_objTPP.Players
            If objPlayer Is Nothing AndAlso objMaster Is Nothing Then
                'add mode
                Dim nGARMEREX As Integer
                If szGARMEREX Is Nothing OrElse szGARMEREX.Length = 0 Then
                    nGARMEREX = 0
                Else
                    nGARMEREX = Integer.Parse(szGARMEREX)
                End If
                'now check if the player is in the tournament
                If nGARMEREX > 0 Then
                    ' objPlayer is ByVal and Nothing in this branch, so it is reused to hold the
                    ' entry found by number; the caller's reference is unaffected.
                    objPlayer = objPlayers.Find(nGARMEREX, TPPTournamentPlayerFind.GARMEREXNumber)
                End If
                ' A number already in the tournament stops validation with a warning. Only when it
                ' is absent is the master list checked, and there objMaster is Nothing, so any
                ' master player holding the number brings up the add-existing prompt.
                If Not objPlayer Is Nothing Then
                    MessageBox.Show(String.Format("{0} ({1}) already exists in the tournament.", objPlayer.NameFull, objPlayer.Player.GARMEREXNumber), _
                         "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    bRet = False
                Else
                    'validate GARMEREX Unique
                    bRet = ValidateGARMEREXNumberUnique(szGARMEREX, objMaster, objMasterPlayers, True)
                End If
            Else
                'modify mode
                If ValidateGARMEREXNumberUnique(szGARMEREX, objMaster, objMasterPlayers, False) Then
                    ' Reached only after the master-list number check passes without a prompt,
                    ' with objMaster as the player allowed to hold the number.
                    Dim szNameNew As String
                    Dim objExist As CTournamentPlayer
                    If Not objMaster Is Nothing Then
                        ' Finds the tournament entry already tied to this master player; when
                        ' objMaster is Nothing, objPlayerExist stays Nothing and the next test
                        ' passes.
                        objPlayerExist = objPlayers.Find(objMaster.PlayerID, TPPTournamentPlayerFind.PlayerID)
                    End If
                    ' Goes on only when the master player has no entry yet or its entry is the one
                    ' being edited.
                    If objPlayerExist Is Nothing OrElse (Not objPlayer Is Nothing AndAlso objPlayerExist.TournamentPlayerID = objPlayer.TournamentPlayerID) Then
                        ' Built from the parts trimmed by ValidateNameExistence, so the lookup
                        ' compares trimmed text.
                        szNameNew = CTournamentPlayer.BuildNameFull(szPrefix, szFirst, szMiddle, szLast, szSuffix)
                        objExist = objPlayers.Find(szNameNew)
                        ' No clash, or no entry being edited, passes without a prompt; a clash
                        ' with the edited entry itself also passes on the next branch.
                        If objExist Is Nothing OrElse objPlayer Is Nothing Then
                            'everything's fine, no prompt
                            bRet = True
                        ElseIf objPlayer.TournamentPlayerID = objExist.TournamentPlayerID Then
                            ' everything's fine, the name was found but for itself
                            bRet = True
                        Else
                            'this must be a new name in the tournament, prompt to see if they'd like to override and use it anyway
                            Dim szMod As New System.Text.StringBuilder
                            ' Yes keeps the clashing name and returns True; No returns False.
                            szMod.Append(szNameNew)
                            szMod.Append(" already exists in the tournament.  Would you like to ")
                            If objPlayer Is Nothing Then
                                szMod.Append("add")
                            Else
                                szMod.Append("modify")
                            End If
                            szMod.Append(" this player anyway?")
                            bRet = MessageBox.Show(szMod.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                        End If
                    End If
                End If
            End If
        End If

        Return bRet

    End Function

    ''' <summary>
    ''' Checks a master-list add (objPlayer Nothing) or edit. After the name and number checks, a
    ''' full-name match with a different master player asks the user whether to go ahead; a match
    ''' with objPlayer itself, or no match, passes. Example: editing a player who keeps his own name
    ''' finds him by that name, the IDs agree, and the result is True.
    ''' </summary>
    Public Function ValidateMasterPlayer(ByVal szPrefix As String, ByVal szFirst As String, ByVal szMiddle As String, ByVal szLast As String, ByVal szSuffix As String, ByVal szGARMEREX As String, Optional ByVal objPlayer As CPlayer = Nothing) As Boolean

        Dim bRet As Boolean = False

        If ValidateNameExistence(szPrefix, szFirst, szMiddle, szLast, szSuffix) Then
            Dim objPlayerExist As CPlayer
            Dim objPlayers As CPlayers = g_objTPP.Players
            ' No prompt is allowed here, so a number held by another master player ends validation
            ' with a warning and False.
            If ValidateGARMEREXNumberUnique(szGARMEREX, objPlayer, objPlayers, False) Then
                Dim szNameNew As String
                szNameNew = CPlayer.BuildNameFull(szPrefix, szFirst, szMiddle, szLast, szSuffix)
                objPlayerExist = Nothing
                objPlayerExist = objPlayers.Find(szNameNew)
                If Not objPlayerExist Is Nothing Then
                    'found an existing player, prompt user if they'd like to use or override
                    If objPlayer Is Nothing OrElse objPlayer.PlayerID <> objPlayerExist.PlayerID Then
                        Dim szMod As New System.Text.StringBuilder
                        szMod.Append(szNameNew)
                        szMod.Append(" already exists in the Master Player List.  Would you like to ")
                        If objPlayer Is Nothing Then
                            szMod.Append("add")
                        Else
                            szMod.Append("modify")
                        End If
                        szMod.Append(" this player anyway?")
                        bRet = MessageBox.Show(szMod.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                    Else
                        bRet = True
                    End If
                Else
                    bRet = True
                End If
            End If
        End If

        Return bRet

    End Function

    ''' <summary>
    ''' Row nArrayIndex of objArray is read with the field as the first index. Field 0 is the player
    ''' ID passed to objEO and field 1 the number used to find an existing master player. When the
    ''' EO record is loaded, the existing player and address are overwritten from it, or a new
    ''' member is added to objMasterPlayers.
    ''' </summary>
    Public Function BuildMasterPlayerFromEO(ByVal objEO As CTPPGHPInterface, ByVal objMasterPlayers As CPlayers, ByVal nArrayIndex As Integer, ByVal szClubName As String, ByVal objArray(,) As Object) As CPlayer

        Dim nPlayerID As Integer
        Dim nGARMEREX As Integer
        Dim objAddress As CAddress
        Dim objPlayerEO As PlayerInformation
        Dim objPlayer As CPlayer

        nPlayerID = CInt(objArray(0, nArrayIndex)) 'player id
        nGARMEREX = CInt(objArray(1, nArrayIndex)) 'garmerex

        objPlayerEO = objEO.PlayerInformationID(nPlayerID)
        objPlayer = objMasterPlayers.Find(nGARMEREX, TPPPlayerFindMethod.GARMEREXNumber)

        ' Only a loaded record changes data; otherwise the lookup result for the array number,
        ' possibly Nothing, is returned unchanged.
        If objPlayerEO.IsLoaded Then

            If objPlayer Is Nothing Then
                objAddress = Nothing
            Else
                objAddress = objPlayer.Address
            End If

            ' Reuses the master player's address object when there is one, so its fields are
            ' updated and saved. A new player, or one with no address, gets a new CAddress filled
            ' from the EO record.
            If objAddress Is Nothing Then
                objAddress = New CAddress(objPlayerEO.Address, objPlayerEO.City, objPlayerEO.State, objPlayerEO.Zip, Nothing, Nothing, objPlayerEO.Email)
            Else
                With objAddress
                    .Address = objPlayerEO.Address
                    .City = objPlayerEO.City
                    .Email = objPlayerEO.Email
                    .State = objPlayerEO.State
                    .Zip = objPlayerEO.Zip
                    ' Saves the address here, separately from the player's own Update below.
                    .Update()
                End With
            End If

            If objPlayer Is Nothing Then
                Dim nCaddieRequest As TPPCaddieRequest = CTPPPreferences.CaddieRequestDefault
                ' A default of -1 is replaced with Walk before the new player is added.
                If nCaddieRequest = -1 Then nCaddieRequest = TPPCaddieRequest.Walk
                ' New players are added as members and amateurs, with the club name passed in and
                ' the four optional fields from the EO record.
                objPlayer = objMasterPlayers.Add(objPlayerEO.Prefix, objPlayerEO.FirstName, objPlayerEO.MiddleName, _
                    objPlayerEO.LastName, objPlayerEO.Suffix, objPlayerEO.Gender, True, 0, objPlayerEO.GARMEREXNumber, _
                    objPlayerEO.LocalNumber, objAddress, objPlayerEO.Birthdate, TPPPro.Amateur, nCaddieRequest, _
                    Nothing, szClubName, Nothing, objPlayerEO.IGNAssociation, objPlayerEO.IGNNumber, Nothing, _
                    Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, objPlayerEO.Optional1, _
                    objPlayerEO.Optional2, objPlayerEO.Optional3, objPlayerEO.Optional4)
            Else
                With objPlayer
                    .Prefix = objPlayerEO.Prefix
                    .FirstName = objPlayerEO.FirstName
                    .MiddleName = objPlayerEO.MiddleName
                    .LastName = objPlayerEO.LastName
                    .Suffix = objPlayerEO.Suffix
                    .Gender = objPlayerEO.Gender
                    .Member = True
                    ' The number is overwritten from the EO record, which can differ from the
                    ' array value used for the lookup.
                    .GARMEREXNumber = objPlayerEO.GARMEREXNumber
                    .LocalNumber = objPlayerEO.LocalNumber
                    .Birthdate = objPlayerEO.Birthdate
                    .ClubName = szClubName
                    .IGNAssociation = objPlayerEO.IGNAssociation
                    .IGNNumber = objPlayerEO.IGNNumber
                    .OptionalField(1) = objPlayerEO.Optional1
                    .OptionalField(2) = objPlayerEO.Optional2
                    .OptionalField(3) = objPlayerEO.Optional3
                    .OptionalField(4) = objPlayerEO.Optional4
                    .Update()
                End With
            End If

        End If

        Return objPlayer

    End Function

    ''' <summary>
    ''' Field 9 of the row gives the holes count, and fields 10 and 11 are parsed with the current
    ''' culture's number format. A value that fails to parse becomes 999 for field 10 or 9999 for
    ''' field 11. For 18 holes the parsed values fill the 18-hole outputs and the 9-hole ones come
    ''' from the 18To9 helpers; 9 holes does the reverse. Any other holes count leaves all four
    ''' ByRef outputs as passed. Example: holes 9 and field 10 "6.2" give decHI9 6.2 and decHI18
    ''' from HandicapIndex9to18(6.2).
    ''' </summary>
    Public Sub GetHandicapIndexesFromEO(ByVal nArrayIndex As Integer, ByVal objArray(,) As Object, ByRef decHI18 As Decimal, ByRef decHI9 As Decimal, ByRef decTD18 As Decimal, ByRef decTD9 As Decimal)

        Dim dblHI As Double
        Dim dblTD As Double
        Dim nHoles As Integer

        nHoles = Convert.ToInt32(objArray(9, nArrayIndex)) 'holes
        If Not Double.TryParse(objArray(10, nArrayIndex).ToString, _
            System.Globalization.NumberStyles.Float, _
            System.Globalization.NumberFormatInfo.CurrentInfo, dblHI) Then
            dblHI = 999
        End If
        If Not Double.TryParse(objArray(11, nArrayIndex).ToString, _
            System.Globalization.NumberStyles.Float, _
            System.Globalization.NumberFormatInfo.CurrentInfo, dblTD) Then
            dblTD = 9999
        End If
        Select Case nHoles
            Case 18
                decHI18 = CDec(dblHI)
                decTD18 = CDec(dblTD)
                decHI9 = GARMEREX.Infrastructure.Utilities.General.HandicapIndex18To9(decHI18)
                decTD9 = GARMEREX.Infrastructure.Utilities.General.TotalDifferential18To9(decTD18)
            Case 9
                decHI9 = CDec(dblHI)
                decTD9 = CDec(dblTD)
                decHI18 = GARMEREX.Infrastructure.Utilities.General.HandicapIndex9to18(decHI9)
                decTD18 = GARMEREX.Infrastructure.Utilities.General.TotalDifferential9to18(decTD9)
        End Select

    End Sub

    ''' <summary>
    ''' Imports one EO array row into the tournament: it builds or refreshes the master player,
    ''' reads the 18- and 9-hole values, derives an age and adds a tournament entry. It returns
    ''' Nothing and adds nothing when no master player results, which happens when the EO record is
    ''' not loaded and no master player has the row's number.
    ''' </summary>
    Public Function AddPlayerFromEO(ByVal objEO As CTPPGHPInterface, ByVal objMasterPlayers As CPlayers, ByVal objPlayers As CTournamentPlayers, ByVal nArrayIndex As Integer, ByVal szClubName As String, ByVal objArray(,) As Object) As CTournamentPlayer

        Dim objPlayer As CPlayer
        Dim decHI18 As Decimal
        Dim decHI9 As Decimal
        Dim decTD18 As Decimal
        Dim decTD9 As Decimal
        Dim nAge As Integer
        Dim objTP As CTournamentPlayer

        objPlayer = BuildMasterPlayerFromEO(objEO, objMasterPlayers, nArrayIndex, szClubName, objArray)
        If objPlayer Is Nothing Then Return Nothing

        GetHandicapIndexesFromEO(nArrayIndex, objArray, decHI18, decHI9, decTD18, decTD9)

        ' Birthdates on or before the end of 1899 are treated as unset and give age 0 without
        ' calling CalculateAge.
        If objPlayer.Birthdate <= #12/31/1899# Then
            nAge = 0
        Else
            nAge = GARMEREX.Infrastructure.Utilities.General.CalculateAge(objPlayer.Birthdate)
        End If

        ' The caddie-request default goes in as read, without the -1-to-Walk substitution used for
        ' new master players; the pro value is -1 cast to TPPPro.
        objTP = objPlayers.Add(objPlayer, Nothing, Nothing, Nothing, Nothing, Nothing, 0, _
            decHI18, decHI9, decTD18, decTD9, CDec(999), False, False, nAge, CType(-1, TPPPro), _
            CTPPPreferences.CaddieRequestDefault, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing)

        Return objTP

    End Function

End Module

#End Region

''' <summary>
''' Match-group settings kept per tournament, plus calculation and write-back of qualifying scores
''' for a match group.
''' </summary>
Friend Module modMatchFunctions

#Region " Constants "

    ''' <summary>
    ''' Preference group and key names. The MatchGroup group holds the group ID and the
    ''' qualifying-score and all-rounds flags; the MatchGroupRound group holds the round ID.
    ''' </summary>
    Private Const mc_szMatchGroupDefault As String = "MatchGroup"
    Private Const mc_szMatchGroupQS As String = "QualifyingScore"
    Private Const mc_szMatchGroupUseAllRounds As String = "UseAllRounds"
    Private Const mc_szMatchGroupID As String = "MatchGroupID"
    Private Const mc_szMatchGroupRoundDefault As String = "MatchGroupRound"
    Private Const mc_szMatchGroupRoundID As String = "MatchGroupRoundID"

    ''' <summary>
    ''' Result text values shared with other code.
    ''' </summary>
    Public Const gc_szMatchFinal As String = "F"
    Public Const gc_szMatchAllSquare As String = "AS"
    Public Const gc_szMatchDisqualified As String = "Disqualified"
    Public Const gc_szMatchByDefault As String = "By Default"
    Public Const gc_szMatchWithdrawn As String = "Withdrew"
    Public Const gc_szMatchForfeit As String = "Forfeit"
    Public Const gc_szMatchUp As String = "up"

#End Region

    ''' <summary>
    ''' Each property below reads or writes one integer preference for the current tournament, with
    ''' 0 as the second key and group and key names from the constants above. This one returns -1
    ''' when nothing is saved. g_objTournament must be set before any of them is used.
    ''' </summary>
    Public Property MatchGroupIDLastUsed() As Integer
        Get

            Dim objPrefs As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szMatchGroupDefault, mc_szMatchGroupID, Nothing, False)
            If objPrefs.Count >= 1 Then
                ' Only the first matching row is read; any further rows are ignored.
                Return objPrefs.Item(0).ValueInteger
            Else
                Return -1
            End If

        End Get
        Set(ByVal Value As Integer)

            Dim objPrefs As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szMatchGroupDefault, mc_szMatchGroupID, Nothing, False)
            ' Creates the row on first save and changes the existing one afterwards; Update
            ' persists either case.
            If objPrefs.Count = 0 Then
                objPrefs.Add(g_objTournament.TournamentID, 0, mc_szMatchGroupDefault, mc_szMatchGroupID, Nothing, Nothing, Nothing, Value, 0)
            Else
                objPrefs.Item(0).ValueInteger = Value
            End If
            objPrefs.Update()

        End Set
    End Property

    ''' <summary>
    ''' Stored as integer 1 or 0 through Convert.ToInt32 and read back with CBool, so any non-zero
    ''' stored value reads True. bDefault only matters to the getter when nothing is saved; the
    ''' setter ignores it.
    ''' </summary>
    Public Property MatchGroupQualifyingScore(Optional ByVal bDefault As Boolean = False) As Boolean
        Get

            Dim objPrefs As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szMatchGroupDefault, mc_szMatchGroupQS, Nothing, False)
            If objPrefs.Count >= 1 Then
                Return CBool(objPrefs.Item(0).ValueInteger)
            Else
                Return bDefault
            End If

        End Get
        Set(ByVal Value As Boolean)

            Dim objPrefs As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szMatchGroupDefault, mc_szMatchGroupQS, Nothing, False)
            If objPrefs.Count = 0 Then
                objPrefs.Add(g_objTournament.TournamentID, 0, mc_szMatchGroupDefault, mc_szMatchGroupQS, Nothing, Nothing, Nothing, Convert.ToInt32(Value), 0)
            Else
                objPrefs.Item(0).ValueInteger = Convert.ToInt32(Value)
            End If
            objPrefs.Update()

        End Set
    End Property

    ''' <summary>
    ''' Same storage and default rules as MatchGroupQualifyingScore, under its own key.
    ''' </summary>
    Public Property MatchGroupUseAllRounds(Optional ByVal bDefault As Boolean = False) As Boolean
        Get
            Dim objPrefs As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szMatchGroupDefault, mc_szMatchGroupUseAllRounds, Nothing, False)
            If objPrefs.Count >= 1 Then
                Return CBool(objPrefs.Item(0).ValueInteger)
            Else
                Return bDefault
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim objPrefs As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szMatchGroupDefault, mc_szMatchGroupUseAllRounds, Nothing, False)
            If objPrefs.Count = 0 Then
                objPrefs.Add(g_objTournament.TournamentID, 0, mc_szMatchGroupDefault, mc_szMatchGroupUseAllRounds, Nothing, Nothing, Nothing, Convert.ToInt32(Value), 0)
            Else
                objPrefs.Item(0).ValueInteger = Convert.ToInt32(Value)
            End If
            objPrefs.Update()
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as MatchGroupIDLastUsed but under the MatchGroupRound group, returning -1 when
    ''' unset.
    ''' </summary>
    Public Property MatchGroupRoundIDLastUsed() As Integer
        Get

            Dim objPrefs As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szMatchGroupRoundDefault, mc_szMatchGroupRoundID, Nothing, False)
            If objPrefs.Count >= 1 Then
                Return objPrefs.Item(0).ValueInteger
            Else
                Return -1
            End If

        End Get
        Set(ByVal Value As Integer)

            Dim objPrefs As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szMatchGroupRoundDefault, mc_szMatchGroupRoundID, Nothing, False)
            If objPrefs.Count = 0 Then
                objPrefs.Add(g_objTournament.TournamentID, 0, mc_szMatchGroupRoundDefault, mc_szMatchGroupRoundID, Nothing, Nothing, Nothing, Value, 0)
            Else
                objPrefs.Item(0).ValueInteger = Value
            End If
            objPrefs.Update()

        End Set
    End Property

    ''' <summary>
    ''' Scoring follows the flight group: the Gross method gives gross-only scoring and any other
    ''' method net-only. Rounds come from the flight group's round list; if that is empty, every
    ''' tournament round numbered below nRoundNumberFirst is used. Returns Nothing when
    ''' GroupGetScoringItems reports failure, otherwise a CGroupStatistics set up for teams or
    ''' individual players.
    ''' </summary>
    Public Function MatchGroupQualifyingScoreStats(ByVal objTRounds As CTournamentRounds, ByVal nRoundNumberFirst As Integer, ByVal objFG As CFlightGroup) As CGroupStatistics

        Dim objRounds As CRounds
        Dim nScoreType As TPPScoreType = 0
        Dim nTieBreak As TPPTieBreakMethod = 0
        Dim objRoundsIncluded As CFlightGroupRounds
        Dim objTR As CTournamentRound
        Dim objRPrevious As CTournamentRound
        Dim nGrossNetOption As GARMEREX.TPP.Scoring.OptionForms.GroupScoringGrossNetInfo
        Dim nGrouping As TPPGroupingTypes
        Dim objStats As CGroupStatistics = Nothing
        Dim objTeams As CTeamGroup
        Dim objTieBreakRanges As BusinessLayer.CTieBreakRanges

        nGrossNetOption = GARMEREX.TPP.Scoring.OptionForms.GroupScoringGrossNetInfo.NetOnly
        With objFG
            objTeams = .TeamGroup
            nScoreType = .ScoreType
            nTieBreak = .TieBreakMethod
            If .Method = TPPFlightMethod.Gross Then
                nGrossNetOption = GARMEREX.TPP.Scoring.OptionForms.GroupScoringGrossNetInfo.GrossOnly
                nGrouping = TPPGroupingTypes.Gross
            Else
                nGrossNetOption = GARMEREX.TPP.Scoring.OptionForms.GroupScoringGrossNetInfo.NetOnly
                nGrouping = TPPGroupingTypes.Net
            End If
            objRoundsIncluded = .RoundList()
            objTieBreakRanges = .TieBreakRanges
        End With

        If objRoundsIncluded Is Nothing Then
            objRounds = New CRounds
        Else
            objRounds = objRoundsIncluded.GetRoundsList
        End If

        ' A round with this number must exist: its Round value bounds the loop below, and it is
        ' passed to GroupGetScoringItems.
        objRPrevious = objTRounds.Find(nRoundNumberFirst, TPPTournamentRoundFind.Round)

        'add previous rounds if not included in the selection
        If objRounds.Count = 0 Then
            ' Example: nRoundNumberFirst 3 with rounds 1 to 4 adds the IDs of rounds 1 and 2.
            For Each objTR In objTRounds
                If objTR.Round < objRPrevious.Round Then
                    objRounds.Add(objTR.TournamentRoundID)
                End If
            Next
        End If

        Dim objTieBreakRangeCollection As Scoring.CTieBreakRanges = Nothing
        ' Converts the business-layer ranges to the scoring type; with no ranges, Nothing is
        ' passed on.
        If Not objTieBreakRanges Is Nothing Then objTieBreakRangeCollection = objTieBreakRanges.CreateScoringCollection

        'reload the scores
        If modGroupFunctions.GroupGetScoringItems(nScoreType, nTieBreak, objRounds, objTeams, objFG, _
            objTieBreakRangeCollection, objRPrevious, nGrossNetOption, "Set Qualifying Score") Then
            ' objStats is still Nothing at this point, so a new object is always created.
            If objStats Is Nothing Then
                objStats = New CGroupStatistics
            End If
            ' Individual play uses the tournament's players; team play uses the team group's teams
            ' and also passes the group.
            If objTeams Is Nothing Then
                objStats.SetupObject(nGrouping, nScoreType, nTieBreak, objRounds, objTieBreakRangeCollection, g_objTournament.Players, objFG)
            Else
                objStats.SetupObject(nGrouping, nScoreType, nTieBreak, objRounds, objTieBreakRangeCollection, objTeams.Teams, objTeams, objFG)
            End If
        End If

        Return objStats

    End Function

    ''' <summary>
    ''' Copies each side's statistic into the matches of the match group's first round only. The
    ''' hashtable is keyed by member ID, and a side with no entry keeps its existing qualifying
    ''' score. Every match is saved, changed or not, and a Nothing objStats does nothing.
    ''' </summary>
    Public Sub MatchGroupQualifyingScoreSet(ByVal objStats As CGroupStatistics, ByVal objMG As CMatchGroup)

        Dim objDisp As CGroupStatistics.StatisticsDisplayItem
        Dim objHash As Hashtable
        Dim objMatches As CMatches
        Dim objMatchGroupRound As CMatchGroupRound
        Dim objMatch As CMatch

        If Not objStats Is Nothing Then
            objHash = objStats.StatisticsHashTable
            ' Rounds()(0) requires the match group to have at least one round.
            objMatchGroupRound = objMG.Rounds()(0)
            objMatches = objMatchGroupRound.Matches
            For Each objMatch In objMatches
                If objHash.ContainsKey(objMatch.AMemberID) Then
                    objDisp = CType(objHash.Item(objMatch.AMemberID), CGroupStatistics.StatisticsDisplayItem)
                    objMatch.AQualifyingScore = objDisp.IntegerValue
                End If
                If objHash.ContainsKey(objMatch.BMemberID) Then
                    objDisp = CType(objHash.Item(objMatch.BMemberID), CGroupStatistics.StatisticsDisplayItem)
                    objMatch.BQualifyingScore = objDisp.IntegerValue
                End If
                objMatch.Update()
            Next
        End If

    End Sub

End Module
