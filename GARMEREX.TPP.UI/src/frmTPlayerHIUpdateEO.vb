' A form that lets the user pick a tournament round and a handicap index type, then copies that
' index and its total differential from a player array into each tournament player whose number
' matches. SetupForm creates the interface object and fills both combos. If loading fails, it
' disposes that object at once. Save walks the tournament players, looks each one up in the array
' and calls UpdateHandicapIndex for the chosen round. The main menu's player, team and flight
' items are set with all False only after a successful load, and with all True when the form
' closes.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure.CALSAVIAInterface
Imports GARMEREX.TPP.Utilities
Imports GARMEREX.TPP.Utilities.modGenericFunctions
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Dialogs
Imports System.ComponentModel
Imports System.Collections.Specialized

Public Class frmTPlayerHIUpdateEO
	Inherits frmTemplateButtonsOnBottom
#Region " Local Declarations "
	''' <summary>
	''' Round list taken from the global tournament, used to fill cboRound and to resolve the
	''' selected round in Save.
	''' </summary>
	Private m_objRounds As CTournamentRounds
	''' <summary>
	''' Source of the player array; Nothing before SetupForm runs and after CloseEOOM.
	''' </summary>
	Private m_objEO As CTPPGHPInterface
#End Region
#Region " Constructor "
	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

    SetupForm()
  End Sub

#End Region
#Region " Public Functions "
	''' <summary>
	''' False when the interface object was never created or has already been disposed, otherwise
	''' whatever the object itself reports.
	''' </summary>
	Function LoadedOK() As Boolean
		If m_objEO Is Nothing Then
			Return False
		Else
			Return m_objEO.LoadedOK
		End If
	End Function
  Public Sub SetupForm()
    SetWaitCursor(True)
    m_objEO = New CTPPGHPInterface(True, True, True)
    m_objRounds = g_objTournament.Rounds
    Me.cboRound.PopulateRounds(g_objTournament, m_objRounds, True, True, True, True, TPPScoringExists.AllRounds, Nothing, False, True)
		cboHI.LoadFromEnum(GetType(HandicapType), True)

		If LoadedOK() Then
      SetupDefaultsLoad(Me)
      g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
    Else
			CloseEOOM()
		End If
		SetWaitCursor(False)
  End Sub
  ''' <summary>
  ''' Clearing the field after Dispose makes a second call harmless, for example when Closing
  ''' follows a failed setup.
  ''' </summary>
  Private Sub CloseEOOM()
    If m_objEO IsNot Nothing Then m_objEO.Dispose()
    m_objEO = Nothing
  End Sub

#End Region
#Region " Private Functions "
  Function Save() As Boolean
    Dim eHI As Decimal
    Dim eTD As Decimal
    Dim iGARMEREXNumber As Integer
    Dim i9HoleFlag As Integer
    Dim iProgressCount As Integer
    Dim objRound As CTournamentRound

    Dim objArray(,) As Object
    Dim colFields As ListDictionary
    Dim objPlayer As CTournamentPlayer
    Dim objPlayers As CTournamentPlayers

    Dim eType As HandicapType

    objRound = cboRound.GetRound(m_objRounds)

    objPlayers = g_objTournament.Players
    colFields = New ListDictionary
    'choose the appropriate HI type
    eType = CType(System.Enum.Parse(GetType(HandicapType), Me.cboHI.Value), HandicapType)
    Dim strMessage As String = "Saving..."
    Try
      Dim HIFields As CTPPGHPInterface.PlayerListFields
      Dim TDFields As CTPPGHPInterface.PlayerListFields
      Me.pnlButtons.Enabled = False

      SetWaitCursor(True)
      SetProgressBar(strMessage, 0)

      'Get the appropriate field
			Select Case eType
				Case HandicapType.Current
          TDFields = CTPPGHPInterface.PlayerListFields.TDCurrent
					HIFields = CTPPGHPInterface.PlayerListFields.IndexCurrent
				Case HandicapType.Next
          TDFields = CTPPGHPInterface.PlayerListFields.TDNext
					HIFields = CTPPGHPInterface.PlayerListFields.IndexNext
        Case HandicapType.Trend
          TDFields = CTPPGHPInterface.PlayerListFields.TDTrend
          HIFields = CTPPGHPInterface.PlayerListFields.IndexTrend
			End Select

      ' Row 1 of each column is matched against the player number, row 9 holds a nine-hole flag,
      ' and the HIFields and TDFields values are used directly as row indexes.
      objArray = m_objEO.PlayerArray(0, 0, CTPPGHPInterface.EOGender.Unknown)

      If objArray IsNot Nothing Then
        Dim iUB As Integer
        Dim iUBPlayer As Integer
        iUB = objArray.GetUpperBound(1)

        iUBPlayer = objPlayers.Count

        'update player handicap information for current search criteria
        For Each objPlayer In objPlayers
          iProgressCount = iProgressCount + 1
          iGARMEREXNumber = objPlayer.Player.GARMEREXNumber

          If iGARMEREXNumber > 0 Then
            Dim i As Integer
            Dim iIndex As Integer = -1

            ' Linear search per player; the first column whose number matches wins.
            For i = 0 To iUB
              If iGARMEREXNumber = Convert.ToInt32(objArray(1, i).ToString) Then
                iIndex = i
                Exit For
              End If
            Next

            If iIndex >= 0 Then
              ' Null cells become 999 for the index and 9999 for the differential before
              ' conversion.
              eHI = Convert.ToDecimal(SQLServer.NullToValue(objArray(HIFields, iIndex), 999D).ToString)
              eTD = Convert.ToDecimal(SQLServer.NullToValue(objArray(TDFields, iIndex), 9999D).ToString)
              i9HoleFlag = Convert.ToInt32(objArray(9, iIndex).ToString)
              ' A flag of 9 means the values are converted with the General nine-to-eighteen
              ' helpers before they are stored.
              If i9HoleFlag = 9 Then
                eHI = General.HandicapIndex9to18(eHI)
                eTD = General.TotalDifferential9to18(eTD)
              End If
              objPlayer.UpdateHandicapIndex(eHI, eTD, False, 999, objRound, True)
            End If
          End If
          ' Integer division, so with 8 players the third one gives 100 * 3 \ 8 = 37 percent.
          SetProgressBar(strMessage, 100 * iProgressCount \ iUBPlayer)
        Next
      End If
      SetupDefaultsSave(Me)
      Return True
    Catch ex As Exception
      Throw ex
    Finally
      ' Runs even when an exception propagates, so the buttons are re-enabled and the progress bar
      ' and wait cursor are cleared.
      Me.pnlButtons.Enabled = True
      SetProgressBar(Nothing, 0)
      SetWaitCursor(False)
    End Try
  End Function
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		If Save() Then Me.Close()
	End Sub
	''' <summary>
	''' Disposes the interface before the form goes away; Closed then sets the main menu items with
	''' all True.
	''' </summary>
	Private Sub frmTPlayerHIUpdateEO_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		CloseEOOM()
	End Sub

	Private Sub frmTPlayerHIUpdateEO_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
	End Sub

#End Region

  Private Enum HandicapType
		<Description("Current Handicap Index")> Current
		<Description("Upcoming Handicap Index")> [Next]
		<Description("Trend")> Trend
	End Enum
End Class
