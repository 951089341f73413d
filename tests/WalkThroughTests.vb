Imports System.IO
Imports NUnit.Framework
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' Jobs of the walk-through that failed when tried together on one database.
''' </summary>
<TestFixture>
Public Class WalkThroughTests

  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine

  <OneTimeSetUp>
  Public Sub OpenDatabase()
    m_objDatabase = New TPPTestDatabase("GarmerexWalkThroughTests")
    m_objTPP = New CTPPEngine()
  End Sub

  <OneTimeTearDown>
  Public Sub RestoreSettings()
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
  End Sub

  ''' <summary>Export Tournament then Import Tournament of a tournament with teams: the team rounds load into the copy, and its players keep their names.</summary>
  <Test>
  Public Sub ImportedTournamentKeepsItsTeams()
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Walk Club").Courses().Add("Walk").Tees().Add("Blue", TPPGender.Male, 71.2D, 126)
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 380, nHole, 4, nHole)
    Next
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Walk Open", TPPGender.Male)
    objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #7/6/2024#)
    For nPlayer As Integer = 1 To 4
      objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Ray", Nothing, "Rowe" & nPlayer, Nothing, TPPGender.Male, True), EntryNumber:=nPlayer)
    Next
    objTournament.TeamGroups().Add("Two Ball", 2, TPPTeamMethod.EntryNumber).BuildTeams()
    Dim szFile As String = Path.Combine(m_objDatabase.ScriptPath, "Walk Open.tpz")
    Dim nNewID As Integer

    Using objImport As New CTournamentImportExport(m_objTPP)
      Assert.IsTrue(objImport.Export(szFile, objTournament.TournamentID))
      nNewID = objImport.Import(szFile, TPPTournamentImportResolution.GARMEREX, False)
    End Using

    Dim objCopy As CTournament = m_objTPP.Tournaments().Find(nNewID)
    Assert.AreEqual(4, objCopy.Players().Count)
    Assert.AreEqual("Rowe1", objCopy.Players().Find(1, TPPTournamentPlayerFind.EntryNumber).LastName)
    Assert.AreEqual(2, objCopy.TeamGroups()(0).Teams().Count)
  End Sub

End Class
