Imports System.Globalization
Imports System.Threading
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.CALSAVIA.Interfaces

''' <summary>
''' Rules of 022 Utilities (handicap display, ages) under a fixed en-US culture.
''' </summary>
<TestFixture>
Public Class UtilitiesGeneralTests

  Private m_objCulture As CultureInfo
  Private m_objUICulture As CultureInfo

  <SetUp>
  Public Sub SetCulture()
    m_objCulture = Thread.CurrentThread.CurrentCulture
    m_objUICulture = Thread.CurrentThread.CurrentUICulture
    Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
    Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
  End Sub

  <TearDown>
  Public Sub RestoreCulture()
    Thread.CurrentThread.CurrentCulture = m_objCulture
    Thread.CurrentThread.CurrentUICulture = m_objUICulture
  End Sub

  <Test>
  Public Sub AgeCountsAYearOnlyFromTheBirthday()
    Assert.AreEqual(19, General.CalculateAge(#6/15/2000#, #6/14/2020#))
    Assert.AreEqual(20, General.CalculateAge(#6/15/2000#, #6/15/2020#))
  End Sub

  <Test>
  Public Sub PlusHandicapIsStoredNegativeAndShownWithSign()
    Assert.AreEqual("+2.3", General.HandicapIndexFormat(-2.3D))
    Assert.AreEqual(-2.3D, General.HandicapIndexFromString("+2.3"))
  End Sub

  <Test>
  Public Sub NoIndexShowsNHOrTheSuffix()
    Assert.AreEqual("NH", General.HandicapIndexFormat(999D))
    Assert.AreEqual("R", General.HandicapIndexFormat(999D, "R"))
    Assert.AreEqual(999D, General.HandicapIndexFromString("nh"))
  End Sub

  <Test>
  Public Sub IndexTextAllowsOneDecimalInsidePlus9Point9To99Point9()
    Assert.IsTrue(General.HandicapIndexValid("+9.9"))
    Assert.IsFalse(General.HandicapIndexValid("+10.0"))
    Assert.IsFalse(General.HandicapIndexValid("99.9"))
    Assert.IsFalse(General.HandicapIndexValid("12.45"))
  End Sub

  <Test>
  Public Sub IndexFromDifferentialTruncatesNinetySixPercent()
    Assert.AreEqual(14.4D, General.HandicapIndexFromTotalDifferential(151D))
    Assert.AreEqual(999D, General.HandicapIndexFromTotalDifferential(9999D))
  End Sub

  <Test>
  Public Sub CourseHandicapScalesIndexBySlopeOver113()
    Assert.AreEqual(14, General.CourseHandicapCalculate(12.4D, 130))
  End Sub

End Class

''' <summary>
''' Rules of 045, the handicap program interface, that need no installed handicap program.
''' </summary>
<TestFixture>
Public Class CALSAVIAInterfacesTests

  <Test>
  Public Sub WithoutTheHandicapProgramNoInterfaceAndNoPlayers()
    Assert.IsNull(CyteVex.CreateInstance())
    Assert.IsNull(PlayerInformation.PlayerList(Nothing))
  End Sub

  <Test>
  Public Sub FullNamePutsLastNameAndSuffixBeforeTheComma()
    Assert.AreEqual("Smith Jr, Dr John Q", PlayerInformation.BuildNameFull("Dr", "John", "Q", "Smith", "Jr"))
    Assert.AreEqual("Smith", PlayerInformation.BuildNameFull("", "", "", "Smith", ""))
  End Sub

  <Test>
  Public Sub TeeNameLabelsEveryGenderButFemaleMens()
    Assert.AreEqual("Oak Club - North - Blue (Womens)", TeeInformation.BuildFullName("Oak Club", "North", "Blue", CALSAVIAGender.Female))
    Assert.AreEqual("Blue (Mens)", TeeInformation.BuildFullName("", "", "Blue", CALSAVIAGender.Unknown))
  End Sub

  <Test>
  Public Sub ClubNumberIsPaddedNotCut()
    Assert.AreEqual("07-042", ClubInformation.BuildClubNumberDisplay(7, 42))
    Assert.AreEqual("123-45678", TeeInformation.BuildClubNumberDisplay(123, 45678))
  End Sub

  <Test>
  Public Sub HoleRowWithoutOptionalColumnsLoadsZeros()
    Dim dt As New DataTable()
    dt.Columns.Add(HoleInformation.FieldHoleID, GetType(Integer))
    dt.Columns.Add(HoleInformation.FieldHole, GetType(Integer))
    dt.Columns.Add(HoleInformation.FieldPar, GetType(Integer))
    dt.Rows.Add(31, 7, DBNull.Value)

    Dim objHole As HoleInformation = HoleInformation.Load(dt.Rows(0))
    Assert.AreEqual(7, objHole.Hole)
    Assert.AreEqual(0, objHole.Par)
    Assert.AreEqual(0, objHole.Yards)
  End Sub

End Class
