Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.COM.CALSAVIAInterface
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.CALSAVIAInterface
Imports GARMEREX.TPP.UI

''' <summary>
''' GARMEREX.TPP.Infrastructure.CALSAVIAInterface, the handicap-service interface (CTPPGHPInterface), on
''' the GARMEREX Handicap Program stand-in (stubs/HandicapProgram) registered where
''' GARMEREX.CALSAVIA.Interfaces looks for the program, over a store of
''' the test's own. The key is put back as it was after each test.
''' </summary>
<TestFixture>
Public Class HandicapProgramTests

  Private Const mc_szKey As String = "Software\ELDETIA\GARMEREX Handicap Program 2005\Settings"
  Private Const mc_szStore As String = _
    "<HandicapProgram>" & _
    "<Preferences ManagementPassword=""secret"" />" & _
    "<Club ClubID=""1"" AssociationNumber=""7"" ClubNumber=""42"" Name=""Oak Club"" />" & _
    "<Club ClubID=""2"" AssociationNumber=""8"" ClubNumber=""5"" Name=""Elm Club"" />" & _
    "<Player PlayerID=""1"" ClubID=""1"" GARMEREXNumber=""1234567"" LocalNumber=""11"" FirstName=""John"" LastName=""Smith"" Gender=""M"" City=""Springfield"" Index=""12.4"" TotalDifferential=""150.2"" IndexNext=""11.9"" />" & _
    "<Player PlayerID=""2"" ClubID=""1"" GARMEREXNumber=""3456789"" FirstName=""Pat"" LastName=""Nine"" Holes=""9"" Index=""8.1"" />" & _
    "<Course CourseID=""1"" ClubID=""1"" Name=""North"" />" & _
    "<Course CourseID=""2"" ClubID=""2"" Name=""Links"" Selected=""false"" SelectedArea=""true"" />" & _
    "<Tee TeeID=""1"" CourseID=""1"" Name=""Blue"" Gender=""M"" Rating18=""71.2"" Slope18=""125"" />" & _
    "<Tee TeeID=""2"" CourseID=""2"" Name=""White"" Gender=""F"" Rating18=""70.0"" Slope18=""118"" />" & _
    "<Hole TeeID=""1"" Hole=""2"" Par=""3"" Yards=""160"" Handicap=""15"" />" & _
    "<Hole TeeID=""1"" Hole=""1"" Par=""4"" Yards=""380"" Handicap=""7"" />" & _
    "</HandicapProgram>"

  Private m_objSaved As Object
  Private m_szFolder As String

  ''' <summary>
  ''' The stand-in's assemblies in a folder beside the tests, with the store there.
  ''' </summary>
  <SetUp>
  Public Sub RegisterHandicapProgram()
    Dim szSource As String = Path.Combine(ProgramSettingsFixture.ProgramFolder(), "HandicapProgram")
    m_szFolder = Path.Combine(TestContext.CurrentContext.TestDirectory, "HandicapProgram")
    Directory.CreateDirectory(m_szFolder)
    For Each szFile As String In Directory.GetFiles(szSource, "CALSAVIA*.dll")
      Dim szTarget As String = Path.Combine(m_szFolder, Path.GetFileName(szFile))
      If Not File.Exists(szTarget) OrElse File.GetLastWriteTimeUtc(szTarget) < File.GetLastWriteTimeUtc(szFile) Then File.Copy(szFile, szTarget, True)
    Next
    File.WriteAllText(Path.Combine(m_szFolder, "HandicapProgram.xml"), mc_szStore)
    Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(mc_szKey)
      m_objSaved = objKey.GetValue("DataPathInstall")
      objKey.SetValue("DataPathInstall", m_szFolder)
    End Using
  End Sub

  <TearDown>
  Public Sub RestoreKey()
    Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(mc_szKey)
      If m_objSaved Is Nothing Then
        objKey.DeleteValue("DataPathInstall", False)
      Else
        objKey.SetValue("DataPathInstall", m_objSaved)
      End If
    End Using
  End Sub

  Private Function StoreText() As String
    Return File.ReadAllText(Path.Combine(m_szFolder, "HandicapProgram.xml"))
  End Function

  Private Shared Function Row(ByVal objArray(,) As Object, ByVal nGARMEREX As Integer) As Integer
    For i As Integer = 0 To objArray.GetUpperBound(1)
      If CInt(objArray(CTPPGHPInterface.PlayerListFields.GARMEREX, i)) = nGARMEREX Then Return i
    Next
    Return -1
  End Function

  ''' <summary>
  ''' Players from the handicap program, Rapid Member Entry, Substitute Players and Rapid Team
  ''' Entry: the member list with the indexes, then one member read in full by its ID.
  ''' </summary>
  <Test>
  Public Sub MembersComeWithTheirIndexesAndOneIsReadInFull()
    Using objInterface As New CTPPGHPInterface(True, True, True)
      Assert.AreEqual(CTPPGHPInterface.CALSAVIAType.CALSAVIA2005, objInterface.CALSAVIAVersion)
      Dim objArray(,) As Object = objInterface.PlayerArray(0, 0, CTPPGHPInterface.EOGender.Unknown)
      Assert.AreEqual(2, objArray.GetLength(1))
      Dim i As Integer = Row(objArray, 1234567)
      Assert.AreEqual("Smith, John", objArray(CTPPGHPInterface.PlayerListFields.Name, i))
      Assert.AreEqual(12.4D, objArray(CTPPGHPInterface.PlayerListFields.IndexCurrent, i))
      Assert.AreEqual(150.2D, objArray(CTPPGHPInterface.PlayerListFields.TDCurrent, i))
      Assert.AreEqual(11.9D, objArray(CTPPGHPInterface.PlayerListFields.IndexNext, i))
      Assert.AreEqual(11, objArray(CTPPGHPInterface.PlayerListFields.Local, i))
      ' A nine-hole member's index carries its N.
      Assert.AreEqual("N", objArray(CTPPGHPInterface.PlayerListFields.SuffixCurrent, Row(objArray, 3456789)))

      Dim objPlayer As PlayerInformation = objInterface.PlayerInformationID(CInt(objArray(CTPPGHPInterface.PlayerListFields.ID, i)))
      Assert.IsTrue(objPlayer.IsLoaded)
      Assert.AreEqual("John", objPlayer.FirstName)
      Assert.AreEqual("Springfield", objPlayer.City)
      Assert.AreEqual(1234567, objPlayer.GARMEREXNumber)
    End Using
  End Sub

  ''' <summary>
  ''' A member read in full by GARMEREX.CALSAVIA.Interfaces (by number, by ID): his current and next indexes and differential
  ''' come with him, and a nine-hole member's index carries its N.
  ''' </summary>
  <Test>
  Public Sub AMemberReadInFullCarriesHisIndexes()
    Using objInterface As GARMEREX.CALSAVIA.Interfaces.CALSAVIA2005Interface = GARMEREX.CALSAVIA.Interfaces.CALSAVIA2005Interface.CreateInstance()
      Dim objPlayer As GARMEREX.CALSAVIA.Interfaces.PlayerInformation = GARMEREX.CALSAVIA.Interfaces.PlayerInformation.LoadByGARMEREXNumber(objInterface, 1234567)
      Assert.AreEqual("12.4", objPlayer.IndexCurrent)
      Assert.AreEqual(12.4D, objPlayer.IndexCurrentRaw)
      Assert.AreEqual(150.2D, objPlayer.TotalDiffCurrent)
      Assert.AreEqual(11.9D, objPlayer.IndexNextRaw)
      Dim objNine As GARMEREX.CALSAVIA.Interfaces.PlayerInformation = GARMEREX.CALSAVIA.Interfaces.PlayerInformation.LoadByID(objInterface, 2)
      Assert.AreEqual("8.1N", objNine.IndexCurrent)
      Assert.AreEqual("N", objNine.IndexCurrentSuffix)
    End Using
  End Sub

  ''' <summary>
  ''' Update Handicap Indexes via the handicap program: an index changed in the store reaches the
  ''' next interface.
  ''' </summary>
  <Test>
  Public Sub AnIndexChangedInTheStoreReachesTheNextUpdate()
    File.WriteAllText(Path.Combine(m_szFolder, "HandicapProgram.xml"), mc_szStore.Replace("Index=""12.4""", "Index=""10.1"""))
    Using objInterface As New CTPPGHPInterface(True, True, True)
      Dim objArray(,) As Object = objInterface.PlayerArray(0, 0, CTPPGHPInterface.EOGender.Unknown)
      Assert.AreEqual(10.1D, objArray(CTPPGHPInterface.PlayerListFields.IndexCurrent, Row(objArray, 1234567)))
    End Using
  End Sub

  ''' <summary>
  ''' Import Courses from the handicap program (the club's courses) and from the association's
  ''' course rating database (the area's), each with its tees and holes.
  ''' </summary>
  <Test>
  Public Sub ClubAndAreaCoursesComeWithTheirTeesAndHoles()
    Using objInterface As New CTPPGHPInterface(True, True, True)
      Dim objClub() As CALSAVIACourseInformation = objInterface.CourseList(False)
      Assert.AreEqual(1, objClub.Length)
      Assert.AreEqual("Oak Club - North", objClub(0).FullName)
      Assert.AreEqual("07-0042", objClub(0).ClubNumber)
      Dim objTees() As CALSAVIATeeInformation = objInterface.TeeList(objClub(0).CourseClubID, objClub(0).CourseID, False)
      Assert.AreEqual("Blue", objTees(0).TeeName)
      Assert.AreEqual(71.2D, objTees(0).Rating18)
      Assert.AreEqual(2, objTees(0).Holes.Length)
      Assert.AreEqual(1, objTees(0).Holes(0).Hole)
      Assert.AreEqual(380, objTees(0).Holes(0).Length)

      Dim objArea() As CALSAVIACourseInformation = objInterface.CourseList(True)
      Assert.AreEqual("Elm Club - Links", objArea(0).FullName)
      Assert.AreEqual(CALSAVIAGender.Female, objInterface.TeeList(objArea(0).CourseClubID, objArea(0).CourseID, True)(0).Gender)
    End Using
  End Sub

  ''' <summary>
  ''' Post Scores to the handicap program: a member's score and a guest's land in the store; an
  ''' 18-hole score of a nine-hole member is refused.
  ''' </summary>
  <Test>
  Public Sub PostedScoresLandInTheStore()
    Using objInterface As New CTPPGHPInterface(True, True, True)
      Assert.IsTrue(objInterface.PostScore(1234567, 85, 71.2D, 125, CTPPGHPInterface.EOScoreType.Tournament, Date.Today, 18, "Smith", CTPPGHPInterface.EOGender.Male, "Oak Club - North"))
      Assert.IsTrue(objInterface.PostScore(7777777, 90, 71.2D, 125, CTPPGHPInterface.EOScoreType.Away, Date.Today, 18, "Guest", CTPPGHPInterface.EOGender.Female, "Oak Club - North"))
      Assert.IsFalse(objInterface.PostScore(3456789, 88, 71.2D, 125, CTPPGHPInterface.EOScoreType.Tournament, Date.Today, 18, "Nine", CTPPGHPInterface.EOGender.Male, "Oak Club - North"))
    End Using
    StringAssert.Contains("GARMEREXNumber=""1234567"" Name=""Smith, John"" Gender=""M""", StoreText())
    StringAssert.Contains("Score=""85"" Rating=""71.2"" Slope=""125"" Type=""T""", StoreText())
    StringAssert.Contains("GARMEREXNumber=""7777777"" Name=""Guest"" Gender=""F""", StoreText())
    StringAssert.DoesNotContain("GARMEREXNumber=""3456789"" Name", StoreText())
  End Sub

  ''' <summary>
  ''' Setup Association/Club Number, Copy from the handicap program: the clubs' numbers in order
  ''' and the management password.
  ''' </summary>
  <Test>
  Public Sub ClubNumbersAndPasswordAreCopied()
    Dim nAssociation1, nClub1, nAssociation2, nClub2, nAssociation3, nClub3, nAssociation4, nClub4 As Integer
    Dim szPassword As String = Nothing
    Using objInterface As New CTPPGHPInterface(True, True, True)
      objInterface.AssociationAndClubNew(nAssociation1, nClub1, nAssociation2, nClub2, nAssociation3, nClub3, nAssociation4, nClub4, szPassword)
      Assert.AreEqual("Oak Club", objInterface.ClubName())
    End Using
    Assert.AreEqual(7, nAssociation1)
    Assert.AreEqual(42, nClub1)
    Assert.AreEqual(8, nAssociation2)
    Assert.AreEqual(5, nClub2)
    Assert.AreEqual(0, nClub3)
    Assert.AreEqual("secret", szPassword)
  End Sub

  ''' <summary>
  ''' Substitute Players: the club list holds every member of the tournament's gender that is
  ''' not in the tournament, the last one too. grdSub is a WithEvents field, so its property is read.
  ''' </summary>
  <Test>
  Public Sub SubstituteListsEveryClubMemberOutsideTheTournament()
    Dim objDatabase As New TPPTestDatabase("HandicapSubstitute")
    Try
      Using objTPP As New CTPPEngine()
        SetGlobal("g_objTPP", objTPP)
        SetGlobal("g_objTournament", objTPP.Tournaments().Add("Club Day", TPPGender.Male))
        Using frm As New frmTPlayerSubstitute()
          Dim grdSub As C1.Win.C1FlexGrid.C1FlexGrid = CType(GetType(frmTPlayerSubstitute).GetProperty("grdSub", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(frm, Nothing), C1.Win.C1FlexGrid.C1FlexGrid)
          Assert.AreEqual(2, grdSub.Rows.Count - grdSub.Rows.Fixed)
        End Using
      End Using
    Finally
      SetGlobal("g_objTournament", Nothing)
      SetGlobal("g_objTPP", Nothing)
      objDatabase.Restore()
    End Try
  End Sub

End Class
