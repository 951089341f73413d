Imports System.IO
Imports System.Windows.Forms
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' Project code that calls the Windows API, run under Mono through the stand-in in stubs/Win32:
''' the settings INI file (TPPGenericFunctions, GHININI) and the button template's
''' layout (frmTemplateButtonsOnBottom).
''' </summary>
<TestFixture>
Public Class Win32StandInTests

  Private m_szFolder As String
  Private m_szINIPath As String

  <SetUp>
  Public Sub MakeFolder()
    m_szFolder = Path.Combine(Path.GetTempPath(), "GARMEREXWin32" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(m_szFolder)
    m_szINIPath = TPPGenericFunctions.INIPath
  End Sub

  <TearDown>
  Public Sub RemoveFolder()
    TPPGenericFunctions.INIPath = m_szINIPath
    Directory.Delete(m_szFolder, True)
  End Sub

  <Test>
  Public Sub SettingsComeFromTppsettingsIniAndAreWrittenBackThere()
    Dim szFile As String = Path.Combine(m_szFolder, "tppsettings.ini")
    File.WriteAllLines(szFile, {"; written at install", "[settings]", "SQLServerServer = 127.0.0.1", "SQLServerInstance=""TPPTEST"""})
    TPPGenericFunctions.INIPath = m_szFolder

    Assert.AreEqual("127.0.0.1", TPPGenericFunctions.DatabaseServer)
    Assert.AreEqual("TPPTEST", TPPGenericFunctions.DatabaseInstance)
    TPPGenericFunctions.DatabaseUser = "scorer"
    Assert.AreEqual("scorer", TPPGenericFunctions.DatabaseUser)

    ' The new key joins the section; the comment and the other keys stay as they were.
    Assert.AreEqual({"; written at install", "[settings]", "SQLServerServer = 127.0.0.1", "SQLServerInstance=""TPPTEST""", "SQLServerUser=scorer"},
                    File.ReadAllLines(szFile))
  End Sub

  <Test>
  Public Sub EntryMissingFromTheIniIsReadFromTheRegistry()
    TPPGenericFunctions.INIPath = m_szFolder
    ' With no INI file the registry answers.
    Dim szFromRegistry As String = TPPGenericFunctions.DatabasePW
    File.WriteAllLines(Path.Combine(m_szFolder, "tppsettings.ini"), {"[Settings]", "SQLServerServer=127.0.0.1"})

    Assert.AreEqual(szFromRegistry, TPPGenericFunctions.DatabasePW)
  End Sub

  <Test>
  Public Sub IniValuesReadBackAsWrittenAndMissingOnesAsTheDefault()
    Dim szFile As String = Path.Combine(m_szFolder, "prefs.ini")

    Assert.IsTrue(GHININI.Write(szFile, "LastUpdate", "Year", 2024))
    Assert.IsTrue(GHININI.Write(szFile, "Favorites", "Expand", False))
    Assert.IsTrue(GHININI.Write(szFile, "LastUpdate", "Ticks", 5000000000L))

    Assert.AreEqual(2024, GHININI.ReadInteger(szFile, "lastupdate", "YEAR"))
    Assert.AreEqual(5000000000L, GHININI.ReadLong(szFile, "LastUpdate", "Ticks"))
    Assert.IsFalse(GHININI.ReadBoolean(szFile, "Favorites", "Expand", True))
    Assert.AreEqual(0, GHININI.ReadInteger(szFile, "LastUpdate", "Month"))
    Assert.AreEqual(7L, GHININI.ReadLong(szFile, "LastUpdate", "Day", 7))
    Assert.IsTrue(GHININI.ReadBoolean(szFile, "Favorites", "Collapse", True))
    Assert.AreEqual({"LastUpdate", "Favorites"}, GHININI.GetSectionNames(szFile))
  End Sub

  <Test>
  Public Sub TextWhereANumberIsExpectedThrows()
    Dim szFile As String = Path.Combine(m_szFolder, "prefs.ini")
    File.WriteAllLines(szFile, {"[LastUpdate]", "Ticks=soon"})

    Assert.Throws(Of FormatException)(Sub() GHININI.ReadLong(szFile, "LastUpdate", "Ticks"))
  End Sub

  <Test>
  Public Sub TemplateCentresItsShownButtonsBeforeTheFormAppears()
    Using frm As New frmTemplateButtonsOnBottom()
      Dim cmdHelp As New Button()
      cmdHelp.Tag = "SKIP"
      cmdHelp.Left = 10
      cmdHelp.TabIndex = 2
      frm.pnlButtons.Controls.Add(cmdHelp)

      frm.Width = 500
      ' OK then Cancel, in TabIndex order, 8 pixels apart and centred in the button panel (inside
      ' the form's borders); the Skip button stays where it is.
      Dim nLeft As Integer = (frm.pnlButtons.ClientSize.Width - frm.cmdOK.Width - 8 - frm.cmdCancel.Width) \ 2
      Assert.AreEqual(nLeft, frm.cmdOK.Left)
      Assert.AreEqual(nLeft + frm.cmdOK.Width + 8, frm.cmdCancel.Left)
      Assert.AreEqual(10, cmdHelp.Left)

      ' A hidden button leaves the row.
      frm.cmdCancel.Visible = False
      frm.Width = 400
      Assert.AreEqual((frm.pnlButtons.ClientSize.Width - frm.cmdOK.Width) \ 2, frm.cmdOK.Left)
    End Using
  End Sub

End Class
