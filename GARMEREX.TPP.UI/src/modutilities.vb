' Builds and parses pipe-separated ID paths for course clubs, courses and tees, and holds small UI
' helpers for the save prompt and for starting the tournament wizard.
Option Strict On
Option Explicit On 

Imports System.Text

Module modUtilities
	''' <summary>
	''' Tee paths are club|course|tee, course paths club|course, and club paths just the club ID;
	''' GetCourseTeeFromTreeString reads back only the tee form.
	''' </summary>
	Public Function GetCourseTreeString(ByVal objCourseTee As BusinessLayer.CCourseTee) As String
		Dim sb As New StringBuilder
			
		With sb
			.Append(objCourseTee.Course.CourseClubID.ToString)
			.Append("|")
			.Append(objCourseTee.CourseID)
			.Append("|")
			.Append(objCourseTee.CourseTeeID)
		End With
		
		GetCourseTreeString = sb.ToString
	End Function
	
	Public Function GetCourseTreeString(ByVal objCourse As BusinessLayer.CCourse) As String
		Dim sb As New StringBuilder
		
		With sb
			.Append(objCourse.CourseClubID.ToString)
			.Append("|")
			.Append(objCourse.CourseID)
		End With
		
		GetCourseTreeString = sb.ToString
	End Function
	
	Public Function GetCourseTreeString(ByVal objCourseClub As BusinessLayer.CCourseClub) As String
		GetCourseTreeString = objCourseClub.CourseClubID.ToString()
	End Function
	
	''' <summary>
	''' Returns Nothing for fewer than three parts, any zero ID, a non-numeric part, or a club or
	''' course that cannot be found. For example, "12|5|3" finds tee 3 of course 5 of club 12.
	''' </summary>
	Public Function GetCourseTeeFromTreeString(ByVal sz As String) As BusinessLayer.CCourseTee
		Try
			Dim vParts() As String = sz.Split("|"c)
			If vParts Is Nothing OrElse vParts.Length < 3 Then
				Return Nothing
			End If
			
			Dim nClub As Integer = CInt(vParts(0))
			Dim nCourse As Integer = CInt(vParts(1))
			Dim nTee As Integer = CInt(vParts(2))
			If nClub = 0 OrElse nCourse = 0 OrElse nTee = 0 Then
				Return Nothing
			End If
			
			Return g_objTPP.CourseClubs.Find(nClub).Courses.Find(nCourse).Tees.Find(nTee)
		Catch ex As Exception
			Return Nothing
		End Try
	End Function
	
	Public Function PromptToSave(ByVal frm As System.Windows.Forms.Form) As System.Windows.Forms.DialogResult
		PromptToSave = MessageBox.Show("Would you like to save your changes?", "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
	End Function
	
	Public Sub StartTournamentWizard()
		Dim objTournamentWizardForm As New CTournamentWizard(Nothing)
		Dim objTournament As BusinessLayer.CTournament = objTournamentWizardForm.StartWizard()
		
		' The current tournament and display change only when the wizard returns a tournament;
		' when it returns Nothing they stay as they were, and the wizard form is disposed either
		' way.
		If Not objTournament Is Nothing Then
			g_objTournament = objTournament
			g_frmMain.SetupTournamentDisplay()
		End If
			
		objTournamentWizardForm.Dispose()
		objTournamentWizardForm = Nothing
	End Sub
End Module
