' Keeps the team rapid-entry choices for one entry position: the entry mode, whether an entry is a
' member or a guest, and which handicap figure is used. An instance is keyed by form name and
' position, and also by team group and tournament ID when it belongs to the current tournament. A
' tournament instance first copies its values from a tournament-independent default instance for
' the same position, and only then does the base Refresh run.
Option Strict On
Imports Microsoft.VisualBasic
Imports System.ComponentModel

Public Class CPreferencesTeamRapidEntry
    Inherits CPreferencesBase

#Region "Class Attributes"

    ''' <summary>
    ''' Tournament-specific settings use this form name. The default-settings constructor uses the
    ''' second name, so the two sets are kept under separate keys.
    ''' </summary>
    Private Const mc_szFormName As String = "TeamRapidEntry"
    Private Const mc_szFormNameDefault As String = "TeamRapidEntryDefault"

#End Region

    ''' <summary>
    ''' These initial values are the same fallback values that Restore assigns first.
    ''' </summary>
    Private _entryMode As EntryModes = EntryModes.Name
    Private _memberGuestEntryMode As MemberGuestEntryModes = MemberGuestEntryModes.Guest
    Private _handicapEntryMode As HandicapEntryModes = HandicapEntryModes.HI

    Private _prefDefault As CPreferencesTeamRapidEntry
    Private _position As Integer


#Region "Class Properties"

    Public Property EntryMode() As EntryModes
        Get
            Return _entryMode
        End Get
        Set(ByVal Value As EntryModes)
            _entryMode = Value
        End Set
    End Property

    Public Property MemberGuestEntryMode() As MemberGuestEntryModes
        Get
            Return _memberGuestEntryMode
        End Get
        Set(ByVal Value As MemberGuestEntryModes)
            _memberGuestEntryMode = Value
        End Set
    End Property


    Public Property HandicapEntryMode() As HandicapEntryModes
        Get
            Return _handicapEntryMode
        End Get
        Set(ByVal Value As HandicapEntryModes)
            _handicapEntryMode = Value
        End Set
    End Property

    Public Function Position() As Integer
        Return _position
    End Function

#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Builds the settings for one position within a team group of the current tournament. All key
    ''' fields are assigned before Restore, because Restore reads tournamentID to decide whether to
    ''' copy defaults and uses _position to build them.
    ''' </summary>
    Public Sub New(ByVal teamGroupID As Integer, ByVal position As Integer)

        MyBase.new()

        formName = mc_szFormName
        controlName = position.ToString
        tournamentID = g_objTournament.TournamentID
        groupName = teamGroupID.ToString
        _position = position

        ' Restore seeds the three modes first, and the base Refresh then runs with every key field
        ' already in place.
        Restore()

        Refresh()
    End Sub

    ''' <summary>
    ''' Builds the tournament-independent default for a position, with tournamentID 0 and no group,
    ''' so its own Restore stops at the built-in values.
    ''' </summary>
    Public Sub New(ByVal position As Integer)

        MyBase.new()

        formName = mc_szFormNameDefault
        controlName = position.ToString
        groupName = Nothing
        tournamentID = 0
        _position = position

        Restore()

        Refresh()
    End Sub


    ''' <summary>
    ''' Resets the modes to Name, HI and Guest. A tournament instance (tournamentID not 0) then
    ''' builds a default instance for the same position, which runs its own Restore and Refresh, and
    ''' copies its three modes. That nested instance has tournamentID 0, so the chain is only one
    ''' level deep. For example, position 3 in group 7 takes whatever the default for position 3
    ''' holds.
    ''' </summary>
    Public Sub Restore()
        _entryMode = EntryModes.Name
        _handicapEntryMode = HandicapEntryModes.HI
        _memberGuestEntryMode = MemberGuestEntryModes.Guest

        If tournamentID <> 0 Then
            Dim preferenceDefault As New CPreferencesTeamRapidEntry(_position)

            _entryMode = preferenceDefault.EntryMode
            _handicapEntryMode = preferenceDefault.HandicapEntryMode
            _memberGuestEntryMode = preferenceDefault.MemberGuestEntryMode
        End If

    End Sub

#End Region

#Region "Class Enums"

    ''' <summary>
    ''' The Description attributes carry the display text for each choice.
    ''' </summary>
    Public Enum EntryModes
        <Description("GARMEREX Number")> GARMEREXNumber
        <Description("Local Number")> LocalNumber
        <Description("Name")> Name
    End Enum

    Public Enum MemberGuestEntryModes
        Guest
        Member
    End Enum

    Public Enum HandicapEntryModes
        <Description("Handicap Index")> HI
        <Description("Course Handicap")> CH
        <Description("None")> None
    End Enum

#End Region

End Class
