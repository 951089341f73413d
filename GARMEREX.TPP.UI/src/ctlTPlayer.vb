Imports GARMEREX.TPP.BusinessLayer

''' <summary>
''' Tournament player entry panel. Names, entry number, Pro, cart, club, hometown and school are
''' the tournament entry's own values; number, gender, member, birthdate, locker, phonics and the
''' address belong to the master player. The handicap box writes the rounds' handicaps from the
''' first round on.
''' </summary>
Partial Public Class ctlTPlayer

    ' Set only by edits of the handicap box or its C.H. flag, so a save rewrites the rounds'
    ' handicaps (and any per-round values set in frmTPlayerHI) only when one was entered here.
    Private m_bHandicapChanges As Boolean

#Region " Public properties "
    ''' <summary>
    ''' True when the handicap box holds a course handicap entered directly instead of an index.
    ''' </summary>
    Public Property CourseHandicapOverride() As Boolean
        Get
            Return chkCHOverride.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkCHOverride.Checked = Value
        End Set
    End Property
#End Region

#Region " Methods - Public "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub LoadFromPlayer(ByVal objPlayer As CTournamentPlayer)

        With objPlayer
            Me.Prefix = .Prefix
            Me.FirstName = .FirstName
            Me.MiddleName = .MiddleName
            Me.LastName = .LastName
            Me.Suffix = .Suffix
            Me.EntryNumber = .EntryNumber
            Me.Pro = .Pro
            Me.CaddieRequest = .CaddieRequest
            Me.Club = .ClubName
            Me.Hometown = .Hometown
            Me.School = .School
        End With
        LoadMasterFields(objPlayer.Player)
        LoadHandicap(objPlayer)
        Me.Changes = False

    End Sub

    ''' <summary>
    ''' A Nothing objPlayer adds a new entry to objPlayers and hands it back. With bSaveToMaster the
    ''' names, Pro, cart, club, hometown and school are also written to the master player. Returns
    ''' False and changes nothing when validation fails.
    ''' </summary>
    Public Function SaveToPlayer(ByRef objPlayer As CTournamentPlayer, ByVal objPlayers As CTournamentPlayers, ByVal objMasterPlayers As CPlayers, ByVal bSaveToMaster As Boolean) As Boolean

        Dim objMaster As CPlayer = Nothing
        Dim szPrefix As String = TrimName(Me.Prefix)
        Dim szFirst As String = TrimName(Me.FirstName)
        Dim szMiddle As String = TrimName(Me.MiddleName)
        Dim szLast As String = TrimName(Me.LastName)
        Dim szSuffix As String = TrimName(Me.Suffix)

        If Not objPlayer Is Nothing Then objMaster = objPlayer.Player
        If Not ValidateTournamentPlayer(szPrefix, szFirst, szMiddle, szLast, szSuffix, Me.GARMEREXNumber.ToString(), objPlayer, objPlayers, objMaster) Then
            Return False
        End If

        If objPlayer Is Nothing Then
            objMaster = MasterPlayerForEntry(szPrefix, szFirst, szMiddle, szLast, szSuffix, objMasterPlayers)
            objPlayer = objPlayers.Add(objMaster, szPrefix, szFirst, szMiddle, szLast, szSuffix, Me.EntryNumber, _
                                       Age:=AgeOf(objMaster), Pro:=Me.Pro, CaddieRequest:=Me.CaddieRequest, _
                                       ClubName:=Me.Club, Hometown:=Me.Hometown, School:=Me.School)
        Else
            ' The master is written first: the entry's setters then drop every value equal to the
            ' master's, so a saved-to-master change leaves no tournament override behind.
            If bSaveToMaster Then
                With objMaster
                    .Prefix = szPrefix
                    .FirstName = szFirst
                    .MiddleName = szMiddle
                    .LastName = szLast
                    .Suffix = szSuffix
                    .Pro = Me.Pro
                    .CaddieRequest = Me.CaddieRequest
                    .ClubName = Me.Club
                    .Hometown = Me.Hometown
                    .School = Me.School
                End With
            End If
            SaveMasterFields(objMaster)
            With objPlayer
                .Prefix = szPrefix
                .FirstName = szFirst
                .MiddleName = szMiddle
                .LastName = szLast
                .Suffix = szSuffix
                .EntryNumber = Me.EntryNumber
                .Pro = Me.Pro
                .CaddieRequest = Me.CaddieRequest
                .ClubName = Me.Club
                .Hometown = Me.Hometown
                .School = Me.School
                .Update()
            End With
        End If

        SaveHandicap(objPlayer)
        ' Read back so the form shows the entry number the procedure gave a new entry.
        Me.EntryNumber = objPlayer.EntryNumber
        Me.Changes = False
        Return True

    End Function

    ''' <summary>
    ''' Shows the entry that a guest is to replace: the guest's fields start empty and keep the
    ''' entry's own number, Pro, cart and handicap, which Substitute carries over.
    ''' </summary>
    Public Sub LoadAsSubstitute(ByVal objSub As CTournamentPlayer)

        Me.Clear()
        Me.EntryNumber = objSub.EntryNumber
        Me.Pro = objSub.Pro
        Me.CaddieRequest = objSub.CaddieRequest
        LoadHandicap(objSub)
        Me.Changes = False

    End Sub

    ''' <summary>
    ''' Puts the guest in objSub's place: the guest must not be in the tournament yet, and becomes
    ''' (or is found as) a master player. Returns False when validation fails.
    ''' </summary>
    Public Function SaveAsSubstitute(ByVal objSub As CTournamentPlayer, ByVal objPlayers As CTournamentPlayers, ByVal objMasterPlayers As CPlayers) As Boolean

        Dim objMaster As CPlayer
        Dim szPrefix As String = TrimName(Me.Prefix)
        Dim szFirst As String = TrimName(Me.FirstName)
        Dim szMiddle As String = TrimName(Me.MiddleName)
        Dim szLast As String = TrimName(Me.LastName)
        Dim szSuffix As String = TrimName(Me.Suffix)

        ' Validated as an addition, so a guest already in the tournament is refused.
        If Not ValidateTournamentPlayer(szPrefix, szFirst, szMiddle, szLast, szSuffix, Me.GARMEREXNumber.ToString(), Nothing, objPlayers) Then
            Return False
        End If

        objMaster = MasterPlayerForEntry(szPrefix, szFirst, szMiddle, szLast, szSuffix, objMasterPlayers)
        With objSub
            .Substitute(objMaster)
            .Pro = Me.Pro
            .CaddieRequest = Me.CaddieRequest
            .EntryNumber = Me.EntryNumber
            .Age = AgeOf(objMaster)
            .Update()
        End With
        SaveHandicap(objSub)
        Me.Changes = False
        Return True

    End Function
#End Region

#Region " Methods - Private "
    Private Function TrimName(ByVal szName As String) As String
        If szName Is Nothing Then Return Nothing
        Return szName.Trim()
    End Function

    ''' <summary>
    ''' A birthdate on or before 1/1/1900 (the box's value when empty) is unknown and gives age 0.
    ''' </summary>
    Private Function AgeOf(ByVal objMaster As CPlayer) As Integer
        If objMaster.Birthdate <= #1/1/1900# Then Return 0
        Return GARMEREX.Infrastructure.Utilities.General.CalculateAge(objMaster.Birthdate)
    End Function

    ''' <summary>
    ''' The master player with the entered number, which the validation has already offered to add,
    ''' or else a new master player made from the fields.
    ''' </summary>
    Private Function MasterPlayerForEntry(ByVal szPrefix As String, ByVal szFirst As String, ByVal szMiddle As String, ByVal szLast As String, ByVal szSuffix As String, ByVal objMasterPlayers As CPlayers) As CPlayer

        Dim objMaster As CPlayer = Nothing

        If objMasterPlayers Is Nothing Then objMasterPlayers = g_objTPP.Players()
        If Me.GARMEREXNumber > 0 Then
            objMaster = objMasterPlayers.Find(Me.GARMEREXNumber, TPPPlayerFindMethod.GARMEREXNumber)
        End If
        If objMaster Is Nothing Then
            objMaster = objMasterPlayers.Add(szPrefix, szFirst, szMiddle, szLast, szSuffix, Me.Gender, Me.Member, 0, Me.GARMEREXNumber, Me.LocalNumber, _
                                             New CAddress(Me.Address, Me.City, Me.State, Me.Zip, Me.Phone, Me.Fax, Me.Email), Me.Birthdate, Me.Pro, Me.CaddieRequest, _
                                             Me.Phonics, Me.Club, Me.Locker, 0, Nothing, Me.Hometown, Me.School)
        End If
        Return objMaster

    End Function

    ''' <summary>
    ''' The box shows the first round's entry, the round UpdateHandicapIndex starts from.
    ''' </summary>
    Private Sub LoadHandicap(ByVal objPlayer As CTournamentPlayer)

        Dim objPR As CTournamentPlayerRound = objPlayer.PlayerRounds(objPlayer.Tournament.Rounds()(0))

        ' Checked is set before Value, so the box ends up holding the value loaded for its mode.
        If Not objPR Is Nothing AndAlso objPR.CourseHandicapOverride Then
            chkCHOverride.Checked = True
            txtHI.Value = objPR.CourseHandicapOverrideValue
        Else
            chkCHOverride.Checked = False
            txtHI.Value = objPlayer.HandicapIndex
        End If
        m_bHandicapChanges = False

    End Sub

    Private Sub LoadMasterFields(ByVal objMaster As CPlayer)

        Dim objAddress As CAddress = objMaster.Address

        With objMaster
            Me.GARMEREXNumber = .GARMEREXNumber
            Me.LocalNumber = .LocalNumber
            Me.Gender = .Gender
            Me.Member = .Member
            Me.Birthdate = .Birthdate
            Me.Locker = .LockerNumber
            Me.Phonics = .NamePhonics
        End With
        ' Without an address every address field is cleared, so no value of the previous player
        ' remains.
        If objAddress Is Nothing Then
            Me.Address = Nothing
            Me.City = Nothing
            Me.State = Nothing
            Me.Zip = Nothing
            Me.Phone = Nothing
            Me.Fax = Nothing
            Me.Email = Nothing
        Else
            Me.Address = objAddress.Address
            Me.City = objAddress.City
            Me.State = objAddress.State
            Me.Zip = objAddress.Zip
            Me.Phone = objAddress.Phone
            Me.Fax = objAddress.Fax
            Me.Email = objAddress.Email
        End If

    End Sub

    ''' <summary>
    ''' These fields have no tournament value, so they always go to the master player.
    ''' </summary>
    Private Sub SaveMasterFields(ByVal objMaster As CPlayer)

        Dim objAddress As CAddress = objMaster.Address

        With objMaster
            .GARMEREXNumber = Me.GARMEREXNumber
            .LocalNumber = Me.LocalNumber
            .Gender = Me.Gender
            .Member = Me.Member
            .Birthdate = Me.Birthdate
            .LockerNumber = Me.Locker
            .NamePhonics = Me.Phonics
            ' A player with no address gets a new one, saved by its constructor.
            If objAddress Is Nothing Then
                .Address = New CAddress(Me.Address, Me.City, Me.State, Me.Zip, Me.Phone, Me.Fax, Me.Email)
            Else
                objAddress.Address = Me.Address
                objAddress.City = Me.City
                objAddress.State = Me.State
                objAddress.Zip = Me.Zip
                objAddress.Phone = Me.Phone
                objAddress.Fax = Me.Fax
                objAddress.Email = Me.Email
                objAddress.Update()
            End If
            .Update()
        End With

    End Sub

    ''' <summary>
    ''' Writes the box from the first round on, as ctlTeamRapidEntry does: a course handicap with
    ''' the override flag, or an index with its total differential. A new entry left at NH keeps
    ''' the defaults it was added with.
    ''' </summary>
    Private Sub SaveHandicap(ByVal objPlayer As CTournamentPlayer)

        If m_bHandicapChanges Then
            If chkCHOverride.Checked Then
                objPlayer.UpdateHandicapIndex(999D, 9999D, True, CInt(txtHI.Value))
            Else
                objPlayer.UpdateHandicapIndex(txtHI.Value, GARMEREX.Infrastructure.Utilities.General.TotalDifferentialFromIndex(txtHI.Value), False, 999)
            End If
        End If
        m_bHandicapChanges = False

    End Sub

    Private Sub txtHI_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHI.TextChanged, chkCHOverride.CheckedChanged
        m_bHandicapChanges = True
        Changes = True
    End Sub
#End Region

End Class
