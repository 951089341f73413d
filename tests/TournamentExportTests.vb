Imports System.IO
Imports NUnit.Framework
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' Tournament > Export Tournament: CTournamentImportExport fills a data set from procedure TournamentExport
''' (database/TPP_0870_Export.sql, one result set a table) and writes it, with its schema, zipped into the file.
''' </summary>
<TestFixture>
Public Class TournamentExportTests

  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine
  Private m_objTournament As CTournament
  Private m_objPlayer As CPlayer

  <OneTimeSetUp>
  Public Sub MakeTournament()
    Dim objTee As CCourseTee

    m_objDatabase = New TPPTestDatabase("GarmerexExportTests")
    m_objTPP = New CTPPEngine()
    objTee = m_objTPP.CourseClubs().Add("Harbour Club").Courses().Add("Harbour").Tees().Add("White", TPPGender.Male, 70.4D, 124)
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 350, 12, 4, nHole)
    Next
    m_objPlayer = m_objTPP.Players().Add(Nothing, "Sam", Nothing, "Sutton", Nothing, TPPGender.Male, True)
    m_objTournament = m_objTPP.Tournaments().Add("Harbour Open", TPPGender.Male)
    m_objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, _
                                 objTee, CType(Nothing, CCourseTee), #7/6/2024#)
    m_objTournament.Players().Add(m_objPlayer, EntryNumber:=1, HandicapIndex:=9.6D)
    ' Another tournament, whose rows stay out of the export.
    m_objTPP.Tournaments().Add("Harbour Winter League").Players().Add(m_objTPP.Players().Add(Nothing, "Lee", Nothing, "Lowe", Nothing, TPPGender.Male, True))
  End Sub

  <OneTimeTearDown>
  Public Sub RestoreSettings()
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
  End Sub

  <Test>
  Public Sub ExportWritesEveryTableOfTheTournamentIntoTheZipFile()
    Dim szFile As String = Path.Combine(m_objDatabase.ScriptPath, "Harbour Open.tpz")
    Dim objZip As New C1.C1Zip.C1ZipFile()
    Dim dsRead As New DataSet()

    Using objExport As New CTournamentImportExport(m_objTPP)
      Assert.IsTrue(objExport.Export(szFile, m_objTournament.TournamentID))
    End Using

    objZip.Open(szFile)
    Using stXml As Stream = objZip.Entries("Harbour Open.xml").OpenReader()
      dsRead.ReadXml(stXml, XmlReadMode.ReadSchema)
    End Using
    objZip.Close()

    Assert.AreEqual(62, dsRead.Tables.Count)
    Assert.AreEqual("Tournament", dsRead.Tables(0).TableName)
    Assert.AreEqual("Version", dsRead.Tables(61).TableName)
    Assert.AreEqual(1, dsRead.Tables("Tournament").Rows.Count, "only the exported tournament")
    Assert.AreEqual("Harbour Open", dsRead.Tables("Tournament").Rows(0)("Name"))
    Assert.AreEqual(1, dsRead.Tables("TournamentPlayer").Rows.Count)
    Assert.AreEqual(m_objPlayer.PlayerID, Convert.ToInt32(dsRead.Tables("TournamentPlayer").Rows(0)("PlayerID")))
    Assert.AreEqual("Sutton", dsRead.Tables("Player").Rows(0)("LastName"))
    Assert.AreEqual(18, dsRead.Tables("CourseHole").Rows.Count)
    Assert.AreEqual(m_objDatabase.ScriptsVersion(), Convert.ToDecimal(dsRead.Tables("Version").Rows(0)("Version")))
    Assert.IsTrue(dsRead.Relations.Count > 0, "the foreign keys go along as relations")
  End Sub

  <Test>
  Public Sub SchemaWithoutATournamentHasEveryTableAndNoRows()
    Dim dsSchema As DataSet

    Using objExport As New CTournamentImportExport(m_objTPP)
      dsSchema = objExport.TournamentDatasetSchema(0)
    End Using

    Assert.AreEqual(62, dsSchema.Tables.Count)
    Assert.AreEqual("TournamentTeamMemberRound", dsSchema.Tables(37).TableName)
    Assert.IsTrue(dsSchema.Tables("TournamentPlayer").Columns.Contains("HandicapIndex"))
    For Each dt As DataTable In dsSchema.Tables
      Assert.AreEqual(0, dt.Rows.Count, dt.TableName)
    Next
  End Sub

End Class
