''' <summary>
''' Summary of ctlTeamRapidEntrySettings.
''' </summary>
Partial Public Class ctlTeamRapidEntrySettings
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Signature of the Change event, matching the standard sender and EventArgs pattern.
    ''' </summary>
    Public Delegate Sub ChangeEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
	''' <summary>
	''' Raised after any of the three combo boxes changes its selection, once the member field has
	''' been adjusted.
	''' </summary>
	Public Event Change As ChangeEventHandler

	''' <summary>
	''' Together with _teamGroupID, picks which preferences LoadPreferences reads, so both must be
	''' set before calling it.
	''' </summary>
	Private _position As Integer
	Private _teamGroupID As Integer

	''' <summary>
	''' Stays Nothing until LoadPreferences runs, and SavePreferences does nothing while it is
	''' Nothing.
	''' </summary>
	Private _prefs As CPreferencesTeamRapidEntry

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		'setup controls and grid upon instantiation
		Call SetupControl()
	End Sub

	''' <summary>
	''' The setter writes the enum name into the combo, and the getter parses the combo's Value back
	''' into the enum. With no selection, the getter returns the enum's zero value.
	''' </summary>
	Private Property EntryMode() As CPreferencesTeamRapidEntry.EntryModes
		Get
			If cboEntry.SelectedIndex >= 0 Then
				Return CType(System.Enum.Parse(GetType(CPreferencesTeamRapidEntry.EntryModes), cboEntry.Value), CPreferencesTeamRapidEntry.EntryModes)
			End If
		End Get

		Set(ByVal Value As CPreferencesTeamRapidEntry.EntryModes)
			cboEntry.Value = Value.ToString
		End Set
	End Property

	''' <summary>
	''' Uses the same name round trip through cboHandicap as EntryMode does.
	''' </summary>
	Private Property HandicapEntryMode() As CPreferencesTeamRapidEntry.HandicapEntryModes
		Get
			If cboHandicap.SelectedIndex >= 0 Then
				Return CType(System.Enum.Parse(GetType(CPreferencesTeamRapidEntry.HandicapEntryModes), cboHandicap.Value), _
				  CPreferencesTeamRapidEntry.HandicapEntryModes)
			End If
		End Get

		Set(ByVal Value As CPreferencesTeamRapidEntry.HandicapEntryModes)
			cboHandicap.Value = Value.ToString
		End Set
	End Property

	''' <summary>
	''' Uses the same name round trip through cboMember. SetupMemberField may overwrite it.
	''' </summary>
	Private Property MemberGuestEntryMode() As CPreferencesTeamRapidEntry.MemberGuestEntryModes
		Get
			If cboMember.SelectedIndex >= 0 Then
				Return CType(System.Enum.Parse(GetType(CPreferencesTeamRapidEntry.MemberGuestEntryModes), cboMember.Value), _
				  CPreferencesTeamRapidEntry.MemberGuestEntryModes)
			End If
		End Get
		Set(ByVal Value As CPreferencesTeamRapidEntry.MemberGuestEntryModes)
			cboMember.Value = Value.ToString
		End Set
	End Property

	Public Property TeamGroupID() As Integer
		Get
			Return _teamGroupID
		End Get
		Set(ByVal Value As Integer)
			_teamGroupID = Value
		End Set
	End Property

	Public Property position() As Integer
		Get
			Return _position
		End Get
		Set(ByVal Value As Integer)
			_position = Value
		End Set
	End Property

	''' <summary>
	''' Fills each combo from its enum, so the names the property setters write can be found in the
	''' lists.
	''' </summary>
	Private Sub SetupControl()

		Call cboMember.LoadFromEnum(GetType(CPreferencesTeamRapidEntry.MemberGuestEntryModes), True)
		Call cboHandicap.LoadFromEnum(GetType(CPreferencesTeamRapidEntry.HandicapEntryModes), True)
		Call cboEntry.LoadFromEnum(GetType(CPreferencesTeamRapidEntry.EntryModes), True)
	End Sub

	Public Sub LoadPreferences()
		_prefs = New CPreferencesTeamRapidEntry(_teamGroupID, _position)

		EntryMode = _prefs.EntryMode
		HandicapEntryMode = _prefs.HandicapEntryMode
		MemberGuestEntryMode = _prefs.MemberGuestEntryMode
		' Runs after all three modes are set, so a loaded entry mode other than Name replaces the
		' loaded member/guest choice with Member.
		Call SetupMemberField()
	End Sub

	Public Sub SavePreferences(ByVal bSaveDefault As Boolean)
		Dim defaultPreferences As CPreferencesTeamRapidEntry

		If Not _prefs Is Nothing Then
			_prefs.EntryMode = EntryMode
			_prefs.HandicapEntryMode = HandicapEntryMode
			_prefs.MemberGuestEntryMode = MemberGuestEntryMode
			_prefs.Save()

			' Also saves a second copy built from the position alone, without the team group ID.
			If bSaveDefault Then
				defaultPreferences = _
				  New CPreferencesTeamRapidEntry(_prefs.Position())
				defaultPreferences.EntryMode = EntryMode
				defaultPreferences.MemberGuestEntryMode = MemberGuestEntryMode
				defaultPreferences.HandicapEntryMode = HandicapEntryMode
				' saves preferences to database
				defaultPreferences.Save()
			End If
		End If
	End Sub

	''' <summary>
	''' Resets the combos to Name, HI and Guest without saving. SavePreferences must be called to
	''' persist them.
	''' </summary>
	Public Sub Restore()
		EntryMode = CPreferencesTeamRapidEntry.EntryModes.Name
		HandicapEntryMode = CPreferencesTeamRapidEntry.HandicapEntryModes.HI
		MemberGuestEntryMode = CPreferencesTeamRapidEntry.MemberGuestEntryModes.Guest

		Call SetupMemberField()
	End Sub

	''' <summary>
	''' The member combo is enabled only in Name entry mode. In any other mode it is disabled and
	''' set to Member.
	''' </summary>
	Private Sub SetupMemberField()
		cboMember.Enabled = (EntryMode = CPreferencesTeamRapidEntry.EntryModes.Name)
		If EntryMode <> CPreferencesTeamRapidEntry.EntryModes.Name Then
			MemberGuestEntryMode = CPreferencesTeamRapidEntry.MemberGuestEntryModes.Member
		End If
	End Sub

	Private Sub SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMember.SelectedIndexChanged, cboHandicap.SelectedIndexChanged, cboEntry.SelectedIndexChanged
		Call SetupMemberField()
		RaiseEvent Change(Me, System.EventArgs.Empty)
	End Sub
End Class
