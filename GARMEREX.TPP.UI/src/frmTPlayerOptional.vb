' A dialog that shows a tournament player's name and number and lets the user edit four preference
' fields (poPreference) and four optional fields (poOptional). Built from a CTournamentPlayer, it
' loads that player's values and writes any edits back through SaveChanges when OK is clicked.
' Built from loose name parts, it only fills the labels and never saves, so the caller reads the
' edited values through the public properties. Change events from either panel set m_bChanges,
' which SaveChanges checks before writing.
Option Strict Off
Option Explicit On

Imports GARMEREX.TPP.BusinessLayer

Public Class frmTPlayerOptional

	''' <summary>
	''' Loads the player's stored values and turns saving on.
	''' </summary>
	Public Sub New(ByVal objPlayer As CTournamentPlayer)

	  MyBase.New()

	  'This call is required by the Windows Form Designer.
	  InitializeComponent()

	  'Add any initialization after the InitializeComponent() call
	  SetupForm(objPlayer)

	End Sub

	''' <summary>
	''' Leaves m_bSave False, so clicking OK writes nothing and the caller reads the results through
	''' the properties.
	''' </summary>
	Public Sub New(ByVal szPrefix As String, ByVal szFirstName As String, ByVal szMiddleName As String, _
	 ByVal szLastName As String, ByVal szSuffix As String, ByVal nGARMEREX As Integer)

	  MyBase.New()

	  'This call is required by the Windows Form Designer.
	  InitializeComponent()

	  'Add any initialization after the InitializeComponent() call.
	  SetupForm(szPrefix, szFirstName, szMiddleName, szLastName, szSuffix, nGARMEREX)

	End Sub

	''' <summary>
	''' Only set by the player constructor, and SaveChanges reads its Player, so saving needs the
	''' other SetupForm to have run.
	''' </summary>
	Private m_objPlayer As CTournamentPlayer
  ''' <summary>
  ''' True only when built from a player, which is what lets cmdOK_Click call SaveChanges.
  ''' </summary>
  Private m_bSave As Boolean
	''' <summary>
	''' Set by FieldChanged and cleared after loading, so values put into the panels during setup
	''' don't count as edits.
	''' </summary>
	Private m_bChanges As Boolean

  ''' <summary>
  ''' Field indexes inside poPreference; a property and SetupForm use the same index for each field.
  ''' </summary>
  Private Enum PreferenceFields
    Team = 1
    Flight = 2
    Pairing = 3
    TeeTime = 4
  End Enum

  ''' <summary>
  ''' Default property, so the caller can write form(n) to reach optional field n; n goes straight
  ''' to poOptional.
  ''' </summary>
  Default Public Property OptionalField(ByVal nField As Integer) As String
    Get
      Return poOptional.OptionalField(nField)
    End Get
    Set(ByVal Value As String)
      poOptional.OptionalField(nField) = Value
    End Set
  End Property

  Public Property TeamPref() As String
    Get
      Return poPreference.OptionalField(PreferenceFields.Team)
    End Get
    Set(ByVal Value As String)
      poPreference.OptionalField(PreferenceFields.Team) = Value
    End Set
  End Property

  Public Property FlightPref() As String
    Get
      Return poPreference.OptionalField(PreferenceFields.Flight)
    End Get
    Set(ByVal Value As String)
      poPreference.OptionalField(PreferenceFields.Flight) = Value
    End Set
  End Property

  Public Property PairingPref() As String
    Get
      Return poPreference.OptionalField(PreferenceFields.Pairing)
    End Get
    Set(ByVal Value As String)
      poPreference.OptionalField(PreferenceFields.Pairing) = Value
    End Set
  End Property

  Public Property TeeTimePref() As String
    Get
      Return poPreference.OptionalField(PreferenceFields.TeeTime)
    End Get
    Set(ByVal Value As String)
      poPreference.OptionalField(PreferenceFields.TeeTime) = Value
    End Set
  End Property

  Private Sub SetupOptional()

	  Dim bOptional As Boolean

	  bOptional = poOptional.SetupOptional()
    lblOptionalFields.Visible = bOptional
    poOptional.Visible = bOptional
	  ' With the optional panel hidden, the preference panel is stretched to the optional panel's
	  ' right edge to fill the space it left.
	  If Not bOptional Then poPreference.Width = poOptional.Right - poPreference.Left

	End Sub

	Private Sub SetupForm(ByVal szPrefix As String, ByVal szFirstName As String, ByVal szMiddleName As String, _
	 ByVal szLastName As String, ByVal szSuffix As String, ByVal nGARMEREX As Integer)

    lblName.Text = CTournamentPlayer.BuildNameFull(szPrefix, szFirstName, szMiddleName, szLastName, szSuffix)

    ' A number of 0 is shown as a blank label rather than "0".
    If nGARMEREX = 0 Then
      lblGARMEREX.Text = Nothing
    Else
      lblGARMEREX.Text = nGARMEREX.ToString
    End If

    SetupOptional()

	  m_bChanges = False
	  m_bSave = False

	End Sub

	Private Sub SetupForm(ByVal objPlayer As CTournamentPlayer)
		Dim nField As Integer
		Dim objCPlayer As CPlayer

		m_bSave = True
		m_objPlayer = objPlayer
		SetupOptional()

		With m_objPlayer
			lblName.Text = .NameFull

			objCPlayer = .Player
			With objCPlayer
				If .GARMEREXNumber = 0 Then
					lblGARMEREX.Text = Nothing
				Else
					lblGARMEREX.Text = .GARMEREXNumber.ToString
				End If

				poPreference.OptionalField(PreferenceFields.Team) = .TeamPreference
				poPreference.OptionalField(PreferenceFields.Flight) = .FlightPreference
				poPreference.OptionalField(PreferenceFields.Pairing) = .PairingPreference
				poPreference.OptionalField(PreferenceFields.TeeTime) = .TeeTimePreference

				' Copies optional fields 1 to 4, the same range SaveChanges writes back.
				For nField = 1 To 4
					poOptional.OptionalField(nField) = .OptionalField(nField)
				Next nField

			End With

			m_bChanges = False

			objCPlayer = Nothing
		End With

	End Sub

	''' <summary>
	''' Returns True when there are no edits or the user picks No, False on Cancel, and SaveChanges'
	''' result on Yes; the Case Else exit returns the function's default False.
	''' </summary>
	Private Function PromptChanges() As Boolean

	  If m_bChanges Then
      Select Case MessageBox.Show("Would you like to save your changes?", "Tournament Pairing Program", _
       MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        Case Windows.Forms.DialogResult.Yes
          Return SaveChanges()
        
        Case Windows.Forms.DialogResult.No
          Return True
        
        Case Windows.Forms.DialogResult.Cancel
          Return False
        
        Case Else
          ' Return to management selections
          Exit Function

      End Select
    End If
    
    Return True
	End Function

	Private Function SaveChanges() As Boolean

    ' With no edits nothing is written and the result is still True, so callers can go on.
    If m_bChanges Then

      Dim objCPlayer As CPlayer
      Dim objTPlayer As CPlayer
      Dim nField As Integer

      objTPlayer = m_objPlayer.Player
      With objTPlayer

        .TeamPreference = poPreference.OptionalField(PreferenceFields.Team)
        .FlightPreference = poPreference.OptionalField(PreferenceFields.Flight)
        .PairingPreference = poPreference.OptionalField(PreferenceFields.Pairing)
        .TeeTimePreference = poPreference.OptionalField(PreferenceFields.TeeTime)

        For nField = 1 To 4
          .OptionalField(nField) = poOptional.OptionalField(nField)
        Next nField

        ' Update runs only after all four preferences and four optional fields have been copied
        ' onto the player.
        .Update()

        objCPlayer = objTPlayer
        With objCPlayer
          .TeamPreference = objTPlayer.TeamPreference
          .TeeTimePreference = objTPlayer.TeeTimePreference
          .PairingPreference = objTPlayer.PairingPreference
          .FlightPreference = objTPlayer.FlightPreference
          For nField = 1 To 4
            .OptionalField(nField) = objTPlayer.OptionalField(nField)
          Next
        End With

      End With

      SaveChanges = True

    Else
      Return True
    End If

	End Function

	''' <summary>
	''' An edit in either panel marks the form as changed.
	''' </summary>
	Private Sub FieldChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles poPreference.Change, poOptional.Change

	  m_bChanges = True

	End Sub

  Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    ' AndAlso skips SaveChanges when saving is off; either way the dialog closes with OK.
    If m_bSave AndAlso SaveChanges() Then
      Me.DialogResult = DialogResult.OK
    Else
      Me.DialogResult = DialogResult.OK
    End If
  End Sub

End Class
