Imports NUnit.Framework
Imports GARMEREX.TPP.BusinessLayer

''' <summary>
''' Rules of GARMEREX.TPP.BusinessLayer that need no database: player name forms and hole scores of a
''' match.
''' </summary>
<TestFixture>
Public Class BusinessRulesTests

  <Test>
  Public Sub FullNamePutsTheLastNameFirst()
    Assert.AreEqual("Smith Jr, Dr John Q", CPlayer.BuildNameFull("Dr", "John", "Q", "Smith", "Jr"))
    Assert.AreEqual("Smith, John", CPlayer.BuildNameFull(Nothing, "John", "", "Smith", Nothing))
  End Sub

  <Test>
  Public Sub ReverseNameReadsInSpeakingOrder()
    Assert.AreEqual("Dr J Smith Jr", CPlayer.BuildNameReverse("Dr", "", "J", "Smith", "Jr"))
  End Sub

  <Test>
  Public Sub ShortNameKeepsOnlyTheFirstInitial()
    Assert.AreEqual("Smith, J.", CPlayer.BuildNameLastFirstInitial("John", "Smith"))
    Assert.AreEqual("J.", CPlayer.BuildNameLastFirstInitial("John", ""))
  End Sub

  <Test>
  Public Sub PickedUpMatchHoleScoresNoScore()
    Dim objHoles As New CHoleScores()
    objHoles.Add(1, 4, False)
    objHoles.Add(2, 6, 5, False)
    objHoles.ScoreX(2) = True
    Assert.AreEqual(9999, objHoles(2))
    Assert.AreEqual(5, objHoles.NetScore(2))
    objHoles(1) = 9999
    Assert.IsTrue(objHoles.ScoreX(1))
  End Sub

End Class
