Imports System.Reflection
Imports NUnit.Framework
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.CALSAVIAInterface

''' <summary>
''' GARMEREX.TPP.Infrastructure.CALSAVIAInterface, the handicap-service interface (CTPPGHPInterface): rules that need no handicap program.
''' </summary>
<TestFixture>
Public Class HandicapInterfaceTests

  ''' <summary>
  ''' A player as the older handicap interface hands it over: read by name at run time.
  ''' </summary>
  Public Class OlderInterfacePlayer
    Public Closed As Boolean
    Public ReadOnly Property GARMEREXNumber As Integer = 1234567
    Public ReadOnly Property LocalNumber As Integer = 42
    Public ReadOnly Property City As String = "SPRINGFIELD"
    Public ReadOnly Property State As String = "IL"
    Public ReadOnly Property Zip As String = "62701"
    Public ReadOnly Property EmailAddress As String = "jsmith@example.org"
    Public ReadOnly Property ID As Integer = 7
    Public ReadOnly Property Address As String = "12 ELM STREET"
    Public ReadOnly Property Prefix As String = ""
    Public ReadOnly Property FirstName As String = "JOHN"
    Public ReadOnly Property MiddleName As String = ""
    Public ReadOnly Property LastName As String = "SMITH"
    Public ReadOnly Property Suffix As String = ""
    Public ReadOnly Property Birthdate As Date = Date.MinValue
    Public ReadOnly Property Gender As String = "Female"
    Public ReadOnly Property IGNNumber As String = "999"
    Public ReadOnly Property IGN As Object = Nothing
    Public ReadOnly Property OptionalField(ByVal nField As Integer) As String
      Get
        Return "Opt" & nField
      End Get
    End Property
    Public Sub CloseObject()
      Closed = True
    End Sub
  End Class

  <Test>
  Public Sub WithoutAHandicapProgramEveryCallAnswersItsDefault()
    Dim nAssociation1, nClub1, nAssociation2, nClub2, nAssociation3, nClub3, nAssociation4, nClub4 As Integer
    Dim szPassword As String = "x"
    Using objInterface As New CTPPGHPInterface()
      Assert.IsFalse(objInterface.LoadedOK)
      Assert.IsNull(objInterface.PlayerArray(0, 0))
      Assert.IsNull(objInterface.ClubName())
      Assert.IsFalse(objInterface.PostScore(1234567, 85, 71.2D, 125, CTPPGHPInterface.EOScoreType.Home, Date.Today, 18, "Smith, John", CTPPGHPInterface.EOGender.Male, "North"))
      Assert.IsNull(objInterface.OptionalField(1))
      Assert.IsFalse(objInterface.OptionalFieldUse(1))
      Assert.IsNull(objInterface.TeeList(1, 1, False))
      Assert.IsNull(objInterface.CourseList(True))
      nClub1 = 5
      objInterface.AssociationAndClubNew(nAssociation1, nClub1, nAssociation2, nClub2, nAssociation3, nClub3, nAssociation4, nClub4, szPassword)
      Assert.AreEqual(0, nClub1)
      Assert.IsNull(szPassword)
    End Using
  End Sub

  <Test>
  Public Sub OlderInterfacePlayerIsProperCasedReSplitAndClosed()
    Dim objPlayer As New OlderInterfacePlayer
    Dim objInfo As PlayerInformation
    Using objInterface As New CTPPGHPInterface(False, False, False)
      objInfo = CType(GetType(CTPPGHPInterface).GetMethod("GetPlayerInformation", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objInterface, New Object() {objPlayer}), PlayerInformation)
    End Using

    Assert.IsTrue(objInfo.IsLoaded)
    Assert.AreEqual(1234567, objInfo.GARMEREXNumber)
    Assert.AreEqual("Springfield", objInfo.City)
    Assert.AreEqual("12 Elm Street", objInfo.Address)
    Assert.AreEqual("John", objInfo.FirstName)
    Assert.AreEqual("Smith", objInfo.LastName)
    Assert.AreEqual("Opt3", objInfo.Optional3)
    ' No birth date reads as 31 Dec 1899, and the gender text names a TPPGender member.
    Assert.AreEqual(New Date(1899, 12, 31), objInfo.Birthdate)
    Assert.AreEqual(TPPGender.Female, objInfo.Gender)
    ' Without an IGN object the IGN number is dropped.
    Assert.IsNull(objInfo.IGNNumber)
    Assert.AreEqual(0, objInfo.IGNAssociation)
    Assert.IsTrue(objPlayer.Closed)
  End Sub

  <Test>
  Public Sub EnumNestedInAClassIsFoundByValueAndName()
    Dim objAssembly As [Assembly] = GetType(CTPPGHPInterface).Assembly
    Assert.AreEqual(CTPPGHPInterface.EOGender.Female, HelperFunctions.GetEnumValue(objAssembly, GetType(CTPPGHPInterface).FullName, "EOGender", 2))
    Assert.AreEqual(CTPPGHPInterface.EOGender.Unknown, HelperFunctions.GetEnumValue(objAssembly, GetType(CTPPGHPInterface).FullName, "EOGender", "Unknown"))
  End Sub

End Class
