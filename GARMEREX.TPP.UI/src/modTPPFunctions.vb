' Shared helpers for the main UI: converting gender codes, sending scoring progress events to the
' main form's progress bar, keeping timestamps in INI files to decide when to prompt for updates
' or show the what's-new help, opening tournaments, computing player ages and finding which rounds
' have scores. Most helpers work on the global application object, the current tournament and the
' main form, so a tournament must be open before the round and age helpers are called. Timestamps
' are stored as seven integer keys. An unset timestamp is the date 12/30/1899, which readers and
' callers test for.
Option Strict On
Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer
Imports System.IO
Imports GARMEREX.TPP.Scoring.PostProcess
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.CALSAVIAInterface
Imports GARMEREX.Infrastructure.Internet
Imports System.Windows.Forms
Imports System.Threading

Module modTPPFunctions
    Public g_objMutex As Mutex
    ''' <summary>
    ''' Section and key names for the INI timestamp files; each timestamp is split over the Year
    ''' through Millisecond keys so ReadPreferenceDate and WritePreferenceDate can rebuild it.
    ''' </summary>
    Private Const mc_szINISectionMgmt As String = "Management"
    Private Const mc_szINISettingMgmtPW As String = "ManagementPassword"
    Private Const mc_szINISectionLastUpdated As String = "LastUpdated"
    Private Const mc_szINISectionLastHelp As String = "LastHelp"
    Private Const mc_szINISetting As String = "LastUpdatedDate"
    Private Const mc_szINISettingYear As String = "Year"
    Private Const mc_szINISettingMonth As String = "Month"
    Private Const mc_szINISettingDay As String = "Day"
    Private Const mc_szINISettingHour As String = "Hour"
    Private Const mc_szINISettingMinute As String = "Minute"
    Private Const mc_szINISettingSecond As String = "Second"
    Private Const mc_szINISettingMillisecond As String = "Millisecond"
    Private Const mc_szINIFileNameUpdate As String = "TPPLastUpdate.ini"
    Private Const mc_szINIFileNameHelp As String = "TPPLastHelpRead.ini"
    
    ''' <summary>
    ''' Maps the enum to its one-letter code; a value outside the three cases leaves the result as
    ''' Nothing.
    ''' </summary>
    Public Function ConvertGender(ByVal nGender As TPPGender) As String
		Select Case nGender
			Case TPPGender.Female : ConvertGender = "F"
			Case TPPGender.Male : ConvertGender = "M"
			Case TPPGender.Mixed : ConvertGender = "X"
		End Select
	End Function	

	''' <summary>
	''' The input is uppercased first, so "m" and "f" match the same as "M" and "F"; text that
	''' matches no case returns the enum's zero value.
	''' </summary>
	Public Function ConvertGender(ByVal szGender As String) As TPPGender
        Select Case szGender.ToUpper
            Case "M" : ConvertGender = TPPGender.Male
            Case "F" : ConvertGender = TPPGender.Female
            Case "Mixed" : ConvertGender = TPPGender.Mixed
        End Select
	End Function	

	''' <summary>
	''' Stops at the first group whose Players flag equals bPlayer; an empty collection gives False.
	''' </summary>
	Public Function FlightsExist(ByVal objFlightGroups As CFlightGroups, ByVal bPlayer As Boolean) As Boolean
		Dim objFlightGroup As CFlightGroup
		
		FlightsExist = False
        For Each objFlightGroup In objFlightGroups
            If objFlightGroup.Players = bPlayer Then
                FlightsExist = True
                Exit For
            End If
        Next
    End Function

    Public Sub SetProgressBar(Optional ByVal szText As String = Nothing, Optional ByVal nPct As Integer = 0)
        g_frmMain.SetProgressBar(szText, nPct)
    End Sub

    ''' <summary>
    ''' Hook and unhook calls must be paired for each object: every AddHandler adds one more
    ''' subscription, so hooking twice would update the bar twice per event. Unhooking also clears
    ''' the bar.
    ''' </summary>
    Public Sub ScoringHookProgressMessages(ByVal objScoring As Scoring.CTournamentScores)
        AddHandler objScoring.ProgressChanged, AddressOf ScoringProgressChanged
    End Sub

    Public Sub ScoringUnhookProgressMessages(ByVal objScoring As Scoring.CTournamentScores)
        RemoveHandler objScoring.ProgressChanged, AddressOf ScoringProgressChanged
        SetProgressBar(Nothing, 0)
    End Sub

    ''' <summary>
    ''' Post-processing progress goes to the same handler as scoring progress, so both drive the one
    ''' progress bar on the main form.
    ''' </summary>
    Public Sub ScoringPostHookProgressMessages(ByVal objScoringPost As Scoring.PostProcess.CScoringPostProcess)
        AddHandler objScoringPost.ProgressChanged, AddressOf ScoringProgressChanged
    End Sub

    Public Sub ScoringPostUnhookProgressMessages(ByVal objScoringPost As Scoring.PostProcess.CScoringPostProcess)
        RemoveHandler objScoringPost.ProgressChanged, AddressOf ScoringProgressChanged
        SetProgressBar(Nothing, 0)
    End Sub

    Public Sub ScoringProgressChanged(ByVal sender As Object, ByVal e As TPPScoringProgressEventArgs)
        SetProgressBar(e.Text, e.Value)
    End Sub

	Public Sub GetAssociationAndClubFromCALSAVIA(ByRef nAssociation1 As Integer, ByRef nClub1 As Integer, ByRef nAssociation2 As Integer, ByRef nClub2 As Integer, ByRef nAssociation3 As Integer, ByRef nClub3 As Integer, ByRef nAssociation4 As Integer, ByRef nClub4 As Integer, ByRef szPassword As String)
        ' The interface fills all nine ByRef outputs and is disposed right after, so the object is
        ' released before the values are used.
        Dim objTPPGHPInterface As New CTPPGHPInterface(True, True, True)

        objTPPGHPInterface.AssociationAndClubNew(nAssociation1, nClub1, nAssociation2, nClub2, nAssociation3, nClub3, nAssociation4, nClub4, szPassword)
        objTPPGHPInterface.Dispose()
        objTPPGHPInterface = Nothing
	End Sub
	
	Private Function SetAssociationAndClub() As Boolean
		Dim nAssociation1 As Integer
		Dim nClub1 As Integer
		Dim nAssociation2 As Integer
		Dim nClub2 As Integer
		Dim nAssociation3 As Integer
		Dim nClub3 As Integer
		Dim nAssociation4 As Integer
		Dim nClub4 As Integer
		Dim szPassword As String
		
		GetAssociationAndClubFromCALSAVIA(nAssociation1, nClub1, nAssociation2, nClub2, nAssociation3, nClub3, nAssociation4, nClub4, szPassword)
		
		' Values are stored only when the first association and club are both positive; otherwise
		' nothing changes and False is returned.
		If nAssociation1 > 0 AndAlso nClub1 > 0 Then
			' A missing or blank password is replaced by a fixed default before saving.
			If szPassword Is Nothing OrElse szPassword.Length = 0 Then szPassword = "<DEFAULT_CLUB_PASSWORD>"
			With g_objTPP.ClubNumber
				.AssociationNumber1 = nAssociation1
				.AssociationNumber2 = nAssociation2
				.AssociationNumber3 = nAssociation3
				.AssociationNumber4 = nAssociation4
	
				.ClubNumber1 = nClub1
				.ClubNumber2 = nClub2
				.ClubNumber3 = nClub3
				.ClubNumber4 = nClub4
	
				.Password = szPassword
	
				' Update saves the assigned association, club and password values together.
				.Update()
			End With
			Return True
		End If
	
		Return False
	End Function
	
	''' <summary>
	''' Each character is XORed with the next key character and with 128, which flips the high bit.
	''' The key index wraps to the start when it runs out, so with a three-character key the fourth
	''' input character uses key character 0 again. Trailing whitespace is trimmed from the result,
	''' and null or empty input returns Nothing.
	''' </summary>
	Private Function Decrypt(ByVal szEncryptPW As String) As String
		Dim LETTER As Integer
		Dim NUMBER As Integer
		Dim TOTAL As Integer
		Dim intIndex As Integer
		Dim arrPassword() As Char
		Dim szRC As String
		
		If Not szEncryptPW Is Nothing AndAlso szEncryptPW.Length > 0 Then
			arrPassword = "<XOR_KEY_PLACEHOLDER>".ToCharArray
		
			szRC = ""
			intIndex = 0
            Dim [cChar] As Char

            For Each [cChar] In szEncryptPW.ToCharArray
                NUMBER = Asc([cChar])
                LETTER = Asc(arrPassword(intIndex))
                TOTAL = (NUMBER Xor LETTER Xor 128)
                szRC = szRC & Convert.ToChar(TOTAL)
                intIndex = intIndex + 1
                'After scanning through the password reset the index
                'To recycle the password.
                If intIndex >= arrPassword.Length Then
                    intIndex = 0
                End If
            Next
            Decrypt = szRC.TrimEnd
        End If
    End Function
	
	Public Function HandleSoftwareUpdatePrompt() As Boolean
		Dim dtLastUpdate As Date = ReadPreferenceDate(LastUpdatedINIFile, mc_szINISectionLastUpdated)
		
		' True when no update was ever recorded (the sentinel date) or the last one is more than
		' 60 days old. For example, a last update on 1 March gives True once Now passes 30 April
		' at the same time of day.
		HandleSoftwareUpdatePrompt = (dtLastUpdate = #12/30/1899# OrElse dtLastUpdate.AddDays(60) < Date.Now)
	End Function
	
	Private Function WhatsNewHelpFile() As String
		WhatsNewHelpFile = Path.Combine(g_szAppPath, "WhatsNew.chm")
	End Function
	
	Public Sub HandleShowWhatsNewHelp()
		Dim dtLastHelpRead As Date = ReadPreferenceDate(LastHelpINIFile, mc_szINISectionLastHelp)
		Dim szHelpFile As String = WhatsNewHelpFile()
		
		' Without the help file nothing is shown or recorded.
		If File.Exists(szHelpFile) Then
			Dim fiHelpFile As New FileInfo(szHelpFile)
			Dim tsDiff As TimeSpan = fiHelpFile.LastWriteTime().Subtract(dtLastHelpRead)
			' The file must be at least one second newer than the stored time, so a stored
			' 10:00:00.000 against a file time of 10:00:00.400 shows nothing.
			If tsDiff.TotalSeconds >= 1 Then
				' The new time is recorded before the help opens, so each revision of the file is
				' shown only once.
				WritePreferenceDate(LastHelpINIFile, mc_szINISectionLastHelp, fiHelpFile.LastWriteTime())
				Help.ShowHelp(g_frmMain, szHelpFile, HelpNavigator.Index)
			End If
		End If
	End Sub
	
	Private Function LastUpdatedINIFile() As String
		' The update timestamp is kept beside the database, while the help timestamp is kept in
		' the application folder.
		LastUpdatedINIFile = Path.Combine(TPPGenericFunctions.DatabasePath(Nothing), mc_szINIFileNameUpdate)
	End Function
	
	Private Function LastHelpINIFile() As String
		LastHelpINIFile = Path.Combine(g_szAppPath, mc_szINIFileNameHelp)
	End Function
	
	''' <summary>
	''' Each key defaults to 0 when absent. If year, month or day is not positive, the 12/30/1899
	''' sentinel is returned; out-of-range values such as month 13 make the Date constructor throw.
	''' </summary>
	Private Function ReadPreferenceDate(ByVal szFile As String, ByVal szSection As String) As Date
		Dim nYear As Integer = GARMEREX.Infrastructure.Utilities.GHININI.ReadInteger(szFile, szSection, mc_szINISettingYear, 0)
		Dim nMonth As Integer = GARMEREX.Infrastructure.Utilities.GHININI.ReadInteger(szFile, szSection, mc_szINISettingMonth, 0)
		Dim nDay As Integer = GARMEREX.Infrastructure.Utilities.GHININI.ReadInteger(szFile, szSection, mc_szINISettingDay, 0)
		Dim nSecond As Integer = GARMEREX.Infrastructure.Utilities.GHININI.ReadInteger(szFile, szSection, mc_szINISettingSecond, 0)
		Dim nHour As Integer = GARMEREX.Infrastructure.Utilities.GHININI.ReadInteger(szFile, szSection, mc_szINISettingHour, 0)
		Dim nMinute As Integer = GARMEREX.Infrastructure.Utilities.GHININI.ReadInteger(szFile, szSection, mc_szINISettingMinute, 0)
		Dim nMillisecond As Integer = GARMEREX.Infrastructure.Utilities.GHININI.ReadInteger(szFile, szSection, mc_szINISettingMillisecond, 0)
		
		If nYear > 0 AndAlso nMonth > 0 AndAlso nDay > 0 Then
			ReadPreferenceDate = New Date(nYear, nMonth, nDay, nHour, nMinute, nSecond, nMillisecond)
		Else
			ReadPreferenceDate = #12/30/1899#
		End If
	End Function
	
	''' <summary>
	''' Writes every component as its own key, so ReadPreferenceDate can rebuild the exact value
	''' down to milliseconds.
	''' </summary>
	Private Function WritePreferenceDate(ByVal szFile As String, ByVal szSection As String, ByVal dtValue As Date) As Date
		GARMEREX.Infrastructure.Utilities.GHININI.Write(szFile, szSection, mc_szINISettingYear, dtValue.Year.ToString)
		GARMEREX.Infrastructure.Utilities.GHININI.Write(szFile, szSection, mc_szINISettingMonth, dtValue.Month.ToString)
		GARMEREX.Infrastructure.Utilities.GHININI.Write(szFile, szSection, mc_szINISettingDay, dtValue.Day.ToString)
		GARMEREX.Infrastructure.Utilities.GHININI.Write(szFile, szSection, mc_szINISettingSecond, dtValue.Second.ToString)
		GARMEREX.Infrastructure.Utilities.GHININI.Write(szFile, szSection, mc_szINISettingHour, dtValue.Hour.ToString)
		GARMEREX.Infrastructure.Utilities.GHININI.Write(szFile, szSection, mc_szINISettingMinute, dtValue.Minute.ToString)
		GARMEREX.Infrastructure.Utilities.GHININI.Write(szFile, szSection, mc_szINISettingMillisecond, dtValue.Millisecond.ToString)
	End Function
	
	Public Sub SetupMDIChildForm(ByVal frm As Form)
		' The wait cursor is shown only while the shared MDI setup runs with the main form passed
		' in.
		SetWaitCursor(True)
		GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(frm, g_frmMain)
		SetWaitCursor(False)
	End Sub
	
	Public Function SetupModalDialog(ByVal frm As Form, Optional ByVal bCloseAndDispose As Boolean = True) As DialogResult
		SetupModalDialog = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, bCloseAndDispose, g_frmMain)
	End Function
	
	''' <summary>
	''' Without a round, reports whether any round is scored for the team group or, when no group is
	''' given, for the whole tournament. With a round, it reports True only when a scored round has
	''' a lower Round number: for round 3, a scored round 2 gives True, while a scored round 3 alone
	''' gives False.
	''' </summary>
	Public Function RoundsDoesScoringExist(Optional ByVal objTeamGroup As CTeamGroup = Nothing, Optional ByVal objRound As CTournamentRound = Nothing, Optional ByVal objRounds As CTournamentRounds = Nothing) As Boolean
        Dim objScoredRounds As CScoredRounds = RoundsGetScoredList(objTeamGroup)
        If objScoredRounds Is Nothing Then
            RoundsDoesScoringExist = False
        ElseIf objRound Is Nothing Then
            RoundsDoesScoringExist = (objScoredRounds.Count > 0)
        Else
            ' Each scored round is looked up by ID in these rounds, which default to the open
            ' tournament's.
            If objRounds Is Nothing Then objRounds = g_objTournament.Rounds
            Dim objRoundScored As CTournamentRound
            Dim objScoredRound As CScoredRound
            For Each objScoredRound In objScoredRounds
                objRoundScored = objRounds.Find(objScoredRound.TournamentRoundID, TPPTournamentRoundFind.ID)
                If objRoundScored.Round < objRound.Round Then
                    RoundsDoesScoringExist = True
                    Exit Function
                End If
            Next
            RoundsDoesScoringExist = False
        End If
	End Function
	
	''' <summary>
	''' Falls back to the computed description when the stored one is null or empty.
	''' </summary>
	Public Function RoundDescription(ByVal objTR As CTournamentRound) As String
        RoundDescription = objTR.Description
        If RoundDescription Is Nothing OrElse RoundDescription.Length = 0 Then
            RoundDescription = objTR.DescriptionComputed
        End If
	End Function
	
	''' <summary>
	''' With no team group, delegates to the tournament-wide overload. Otherwise it fetches this
	''' group's scored rounds and filters them with the first two flags left at None and the other
	''' four set to No; the tournament-wide overload uses the reverse pattern.
	''' </summary>
	Public Function RoundsGetScoredList(ByVal objTeamGroup As CTeamGroup) As CScoredRounds
		If objTeamGroup Is Nothing Then
			RoundsGetScoredList = RoundsGetScoredList()
			Exit Function
		End If
		
		Dim objTournamentScores As New CTournamentScores
		Dim objScores As CScoredRounds = objTournamentScores.GetScoredRounds(g_objTournament.TournamentID, objTeamGroup.TeamGroupID)
		
		RoundsGetScoredList = objScores.GetScoredRoundsExclusive(Scoring.YesNo.None, Scoring.YesNo.None, Scoring.YesNo.No, Scoring.YesNo.No, Scoring.YesNo.No, Scoring.YesNo.No)
	End Function
	
	Public Function RoundsGetScoredList() As CScoredRounds
		Dim objTournamentScores As New CTournamentScores
		' Passes 0 as the team group ID, unlike the team-group overload.
		Dim objScores As CScoredRounds = objTournamentScores.GetScoredRounds(g_objTournament.TournamentID, 0)
		
		RoundsGetScoredList = objScores.GetScoredRoundsExclusive(Scoring.YesNo.No, Scoring.YesNo.No, Scoring.YesNo.None, Scoring.YesNo.None, Scoring.YesNo.None, Scoring.YesNo.None)
	End Function
	
	''' <summary>
	''' Returns True only when the ID is found; an unknown ID sets the current tournament to Nothing
	''' and returns False. The Finally block resets the progress bar and cursor whether the call
	''' succeeds, fails or throws.
	''' </summary>
	Public Function OpenTournament(ByVal nTournamentID As Integer) As Boolean
		Try
			SetWaitCursor(True)
			SetProgressBar("Opening Tournament...", 0)
			
			g_objTournament = g_objTPP.Tournaments.Find(nTournamentID)
			If Not g_objTournament Is Nothing Then
				' The ID is saved in the global LastTournamentID preference before the main form
				' rebuilds its display.
				TPPGlobalPreferences.PreferenceGlobal(TPPGlobalIntegerPreferences.LastTournamentID) = g_objTournament.TournamentID
				g_frmMain.SetupTournamentDisplay()
				Return True
			End If
		Catch ex As Exception
			Throw ex
		Finally
			SetProgressBar(Nothing, 0)
			SetWaitCursor(False)
		End Try
	End Function
	
	Public Enum CalculateAge
		TournamentStart = 0
		TournamentEnd = 1
		Today = 2
		ToDate = 3
	End Enum
	
	Public Function CalculatePlayerAge(ByVal dtBirth As Date, ByVal nAge As CalculateAge, Optional ByVal dtStart As Date = #12/31/1899#) As Integer
		' A birth date equal to the sentinel is treated as unknown and gives age 0.
		If dtBirth = #12/30/1899# Then
			CalculatePlayerAge = 0
			Exit Function
		End If
		Select Case nAge
			Case CalculateAge.Today
				CalculatePlayerAge = GARMEREX.Infrastructure.Utilities.General.CalculateAge(dtBirth)
			Case CalculateAge.TournamentStart, CalculateAge.TournamentEnd
				Dim dtTournament As Date = #12/30/1899#
				Dim objTournamentRounds As CTournamentRounds = g_objTournament.Rounds
				Dim objTournamentRound As CTournamentRound
				
				' TournamentEnd takes the latest round end date and TournamentStart the earliest
				' round begin date; rounds beginning 5 June and 3 June give 3 June. With no
				' rounds, the sentinel date is passed on.
				For Each objTournamentRound In objTournamentRounds
					If nAge = CalculateAge.TournamentEnd Then
						If objTournamentRound.DatePlayedEnd > dtTournament Then
							dtTournament = objTournamentRound.DatePlayedEnd
						End If
					Else 'If nAge = CalculateAge.TournamentStart
						' The sentinel test lets the first round seed the minimum, because the
						' sentinel is earlier than any real date.
						If objTournamentRound.DatePlayedBegin < dtTournament OrElse dtTournament = #12/30/1899# Then
							dtTournament = objTournamentRound.DatePlayedBegin
						End If
					End If
				Next
				
				CalculatePlayerAge = GARMEREX.Infrastructure.Utilities.General.CalculateAge(dtBirth, dtTournament)
			Case CalculateAge.ToDate
				' dtStart defaults to 12/31/1899 when the caller omits it.
				CalculatePlayerAge = GARMEREX.Infrastructure.Utilities.General.CalculateAge(dtBirth, dtStart)
		End Select
	End Function
	
	''' <summary>
	''' Stored as the enum name in a global string preference. A missing or unparseable value makes
	''' Enum.Parse throw and reads back as LAN.
	''' </summary>
	Public Property ConnectMethod() As GARMEREXConnectionMethod
		Get
            Dim szMethod As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod)
			
			Try
                Return CType(System.Enum.Parse(GetType(GARMEREXConnectionMethod), szMethod), GARMEREXConnectionMethod)
			Catch ex As Exception
                Return GARMEREXConnectionMethod.LAN
			End Try
		End Get
		Set(ByVal Value As GARMEREXConnectionMethod)
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod) = System.Enum.GetName(GetType(GARMEREXConnectionMethod), Value)
		End Set
	End Property
	
End Module
