Imports NUnit.Framework
Imports GARMEREX.Infrastructure.SplitNames

<TestFixture>
Public Class SplitNamesTests

  <Test>
  Public Sub FullNameSplitsIntoLastFirstAndMiddle()
    Dim nc As CSplitNames.NameComponents = New CSplitNames().GetNameComponents("smith john paul")
    Assert.AreEqual("Smith", nc.LastName)
    Assert.AreEqual("John", nc.FirstName)
    Assert.AreEqual("Paul", nc.MiddleName)
  End Sub

  <Test>
  Public Sub CompoundLastNameAndSuffixAreKept()
    Dim nc As CSplitNames.NameComponents = New CSplitNames().GetNameComponents("van berg, pieter jr")
    Assert.AreEqual("Van Berg", nc.LastName)
    Assert.AreEqual("Pieter", nc.FirstName)
    Assert.AreEqual("Jr", nc.Suffix)
  End Sub

End Class
