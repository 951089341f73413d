' Binds a master player record and its address to this edit control and writes them back.
' LoadFromPlayer copies a CPlayer and an optional CAddress into the control's fields and then
' clears the Changes flag. SaveToPlayer trims the name parts and validates them. If validation
' passes, it either creates the address and player through a CPlayers collection or updates the
' existing objects in place. Preference and optional values live in two sub-controls, poPreference
' and poOptional, addressed by slot numbers 1 to 4, and a Change event from either one sets
' Changes.
Option Strict On
Option Explicit On
Imports TPPClientControls
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREXMiscUtilities
Imports GARMEREXUserControls
Imports GARMEREX.TPP.Scoring


Partial Public Class ctlMasterPlayer

    ''' <summary>
    ''' Slot numbers within poPreference. The Pref properties below use the same numbers as
    ''' literals, so both must stay in step if the slots are renumbered.
    ''' </summary>
    Private Enum PreferenceFields
        Team = 1
        Flight = 2
        Pairing = 3
        TeeTime = 4
    End Enum

#Region " Public properties "
    ''' <summary>
    ''' This is the default indexed property, so ctl(n) reads or writes optional slot n of
    ''' poOptional. Hidden keeps the designer from serializing it.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Default Public Overloads Property OptionalField(ByVal nField As Integer) As String
        Get
            Return poOptional.OptionalField(nField)
        End Get
        Set(ByVal Value As String)
            poOptional.OptionalField(nField) = Value
        End Set
    End Property

    ''' <summary>
    ''' Passes the label for slot nField straight through to poOptional. Unlike the value
    ''' properties, it carries no Hidden attribute.
    ''' </summary>
    Public Overloads Property OptionalFieldLabel(ByVal nField As Integer) As String
        Get
            Return poOptional.OptionalFieldLabel(nField)
        End Get
        Set(ByVal Value As String)
            poOptional.OptionalFieldLabel(nField) = Value
        End Set
    End Property

    ''' <summary>
    ''' Slot 1 is the same slot as PreferenceFields.Team.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property TeamPref() As String
        Get
            Return poPreference.OptionalField(1)
        End Get
        Set(ByVal Value As String)
            poPreference.OptionalField(1) = Value
        End Set
    End Property

    ''' <summary>
    ''' Slot 2 is the same slot as PreferenceFields.Flight.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property FlightPref() As String
        Get
            Return poPreference.OptionalField(2)
        End Get
        Set(ByVal Value As String)
            poPreference.OptionalField(2) = Value
        End Set
    End Property

    ''' <summary>
    ''' Slot 3 is the same slot as PreferenceFields.Pairing.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property PairingPref() As String
        Get
            Return poPreference.OptionalField(3)
        End Get
        Set(ByVal Value As String)
            poPreference.OptionalField(3) = Value
        End Set
    End Property

    ''' <summary>
    ''' Slot 4 is the same slot as PreferenceFields.TeeTime.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property TeeTimePref() As String
        Get
            Return poPreference.OptionalField(4)
        End Get
        Set(ByVal Value As String)
            poPreference.OptionalField(4) = Value
        End Set
    End Property
#End Region

    Public Sub LoadFromPlayer(ByVal objPlayer As CPlayer, ByVal objAddress As CAddress)

        With objPlayer
            Me.Prefix = .Prefix
            Me.Suffix = .Suffix
            Me.FirstName = .FirstName
            Me.MiddleName = .MiddleName
            Me.LastName = .LastName
            Me.GARMEREXNumber = .GARMEREXNumber
            Me.LocalNumber = .LocalNumber
            Me.Gender = .Gender
            Me.Club = .ClubName
            Me.School = .School
            Me.Birthdate = .Birthdate
            Me.Hometown = .Hometown
            Me.Locker = .LockerNumber
            Me.CaddieRequest = .CaddieRequest
            Me.Member = .Member
            Me.Pro = .Pro
            Me.EntryNumber = .EntryNumber
            Me.Phonics = .NamePhonics
            ' Preferences are written into the poPreference slots named by the enum, which are the
            ' same slots the Pref properties use.
            poPreference.OptionalField(PreferenceFields.Team) = .TeamPreference
            poPreference.OptionalField(PreferenceFields.Flight) = .FlightPreference
            poPreference.OptionalField(PreferenceFields.Pairing) = .PairingPreference
            poPreference.OptionalField(PreferenceFields.TeeTime) = .TeeTimePreference
            ' Optional values are copied slot by slot for slots 1 through 4.
            For nIndex As Integer = 1 To 4
                poOptional.OptionalField(nIndex) = .OptionalField(nIndex)
            Next
        End With

        ' With no address, every address field is set to Nothing, so values from a previously
        ' loaded player do not linger.
        If objAddress Is Nothing Then
            Me.Address = Nothing
            Me.City = Nothing
            Me.State = Nothing
            Me.Phone = Nothing
            Me.Email = Nothing
            Me.Fax = Nothing
            Me.Zip = Nothing
        Else
            With objAddress
                Me.Address = .Address
                Me.City = .City
                Me.State = .State
                Me.Phone = .Phone
                Me.Email = .Email
                Me.Fax = .Fax
                Me.Zip = .Zip
            End With
        End If

        ' Reset after every assignment, so Change events raised while loading do not leave the
        ' control marked as edited.
        Me.Changes = False
    End Sub

    ''' <summary>
    ''' Returns False when validation fails, without touching the ByRef arguments. On success,
    ''' objPlayer and objAddress refer to the saved objects, which may be newly created, and
    ''' objPlayers may have been filled in.
    ''' </summary>
    Public Function SaveToPlayer(ByRef objPlayer As CPlayer, ByRef objAddress As CAddress, ByRef objPlayers As CPlayers) As Boolean

        ' Each name part is trimmed only when present; Nothing passes through unchanged.
        Dim sPrefix As String = Me.Prefix
        If Not sPrefix Is Nothing Then
            sPrefix = sPrefix.Trim()
        End If
        Dim sFirst As String = Me.FirstName
        If Not sFirst Is Nothing Then
            sFirst = sFirst.Trim()
        End If
        Dim sMiddle As String = Me.MiddleName
        If Not sMiddle Is Nothing Then
            sMiddle = sMiddle.Trim()
        End If
        Dim sLast As String = Me.LastName
        If Not sLast Is Nothing Then
            sLast = sLast.Trim()
        End If
        Dim sSuffix As String = Me.Suffix
        If Not sSuffix Is Nothing Then
            sSuffix = sSuffix.Trim()
        End If

        ' Validation sees the trimmed name parts and the current objPlayer, which is Nothing when
        ' a new player is being added.
        If ValidateMasterPlayer(sPrefix, sFirst, sMiddle, sLast, sSuffix, Me.GARMEREXNumber.ToString(), objPlayer) Then
            ' Captured before objPlayer can be replaced by the Add result, so the Update step
            ' below can tell a created player from an edited one.
            Dim bNew As Boolean = (objPlayer Is Nothing)
            ' A new player, or an existing one without an address, gets a fresh CAddress. Only an
            ' existing address is modified and updated in place.
            If bNew OrElse objAddress Is Nothing Then
                objAddress = New CAddress(Me.Address, Me.City, Me.State, Me.Zip, Me.Phone, Me.Fax, Me.Email)
            Else
                With objAddress
                    .Address = Me.Address
                    .City = Me.City
                    .Email = Me.Email
                    .Phone = Me.Phone
                    .State = Me.State
                    .Zip = Me.Zip
                    .Fax = Me.Fax
                    .Update()
                End With
            End If

            If objPlayer Is Nothing Then
                If objPlayers Is Nothing Then
                    ' Falls back to the global player collection when the caller passes none.
                    objPlayers = g_objTPP.Players()
                End If
                ' Arguments are positional. The preferences go in TeeTime, Team, Flight, Pairing
                ' order, and the optional values come from TextField1 to TextField4 rather than
                ' the indexed slots used on the edit path.
                objPlayer = objPlayers.Add(sPrefix, sFirst, sMiddle, sLast, sSuffix, Me.Gender, Me.Member, 0, Me.GARMEREXNumber, Me.LocalNumber, objAddress, Me.Birthdate, Me.Pro, Me.CaddieRequest, Me.Phonics, Me.Club, _
                                        Me.Locker, 0, Nothing, Me.Hometown, Me.School, poPreference.OptionalField(PreferenceFields.TeeTime), poPreference.OptionalField(PreferenceFields.Team), poPreference.OptionalField(PreferenceFields.Flight), poPreference.OptionalField(PreferenceFields.Pairing), _
                                        Nothing, poOptional.TextField1, poOptional.TextField2, poOptional.TextField3, poOptional.TextField4)
            Else
                With objPlayer
                    .Prefix = sPrefix
                    .FirstName = sFirst
                    .MiddleName = sMiddle
                    .LastName = sLast
                    .Suffix = sSuffix
                    .GARMEREXNumber = GARMEREXNumber
                    .LocalNumber = LocalNumber
                    .EntryNumber = EntryNumber
                    .School = Me.School
                    .ClubName = Me.Club
                    .Birthdate = Me.Birthdate
                    .Gender = Me.Gender
                    .Hometown = Me.Hometown
                    .LockerNumber = Me.Locker
                    ' The caddie request is parsed from the cart combo's value as a
                    ' TPPCaddieRequest name or number. A value matching neither makes Enum.Parse
                    ' throw.
                    .CaddieRequest = CType([Enum].Parse(GetType(TPPCaddieRequest), cboCart.Value), TPPCaddieRequest)
                    .NamePhonics = Phonics
                    .Member = Member
                    .Pro = Pro
                    .FlightPreference = poPreference.OptionalField(PreferenceFields.Flight)
                    .TeamPreference = poPreference.OptionalField(PreferenceFields.Team)
                    .TeeTimePreference = poPreference.OptionalField(PreferenceFields.TeeTime)
                    .PairingPreference = poPreference.OptionalField(PreferenceFields.Pairing)
                    For nIndex As Integer = 1 To 4
                        .OptionalField(nIndex) = poOptional.OptionalField(nIndex)
                    Next
                    .Address = objAddress ' Added to have the address shown on lookup.
                End With
            End If
            ' Update is called here only for an existing player; a player created through Add is
            ' not updated here.
            If Not bNew Then
                objPlayer.Update()
            End If
            ' Copies the entry number back so the control shows the number held by the saved
            ' player, including one that Add has just assigned.
            Me.EntryNumber = objPlayer.EntryNumber
            Me.Changes = False
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Edits in the preference panel mark the control as changed.
    ''' </summary>
    Private Sub poPreference_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles poPreference.Change
        Changes = True
    End Sub

    ''' <summary>
    ''' Edits in the optional-field panel mark the control as changed.
    ''' </summary>
    Private Sub poOptional_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles poOptional.Change
        Changes = True
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        If Me.DesignMode = False Then
            ' SetupOptional reports whether optional fields are in use. When they are not, both
            ' the label and the panel are hidden.
            Dim bOptional As Boolean = poOptional.SetupOptional()
            lblOptionalFields.Visible = bOptional
            poOptional.Visible = bOptional
            If bOptional = False Then
                ' Stretches the preference panel across the space freed by the hidden optional
                ' panel. For example, a Left of 10 and an optional Right of 400 give a width of
                ' 390.
                Me.poPreference.Width = Me.poOptional.Right - Me.poPreference.Left
            End If
        End If

    End Sub

End Class
