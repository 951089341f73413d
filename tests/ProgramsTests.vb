Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports NUnit.Framework
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI.DataPath
Imports GARMEREX.TPP.UI.TPPCopy

''' <summary>
''' 009 DataPath: what frmDataPath saves is what the main program reads through 010's
''' TPPGenericFunctions. The machine's own settings are put back after each test.
''' </summary>
<TestFixture>
Public Class DataPathTests

  Private Const mc_szProfileA As String = "NUnit 009 A"
  Private Const mc_szProfileB As String = "NUnit 009 B"

  Private m_objSaved As Hashtable
  Private m_objSavedCurrent As Object

  <SetUp>
  Public Sub KeepSettings()
    Dim objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsKey)
    m_objSaved = New Hashtable
    For Each szName As String In objKey.GetValueNames()
      m_objSaved(szName) = objKey.GetValue(szName)
    Next
    objKey.Close()
    objKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsDataPathKey)
    m_objSavedCurrent = objKey.GetValue("CurrentDataPath")
    objKey.Close()
  End Sub

  <TearDown>
  Public Sub RestoreSettings()
    Dim objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsKey)
    For Each szName As String In objKey.GetValueNames()
      If Not m_objSaved.ContainsKey(szName) Then objKey.DeleteValue(szName)
    Next
    For Each szName As String In m_objSaved.Keys
      objKey.SetValue(szName, m_objSaved(szName))
    Next
    objKey.Close()
    objKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsDataPathKey)
    objKey.DeleteSubKeyTree(mc_szProfileA, False)
    objKey.DeleteSubKeyTree(mc_szProfileB, False)
    If m_objSavedCurrent Is Nothing Then
      objKey.DeleteValue("CurrentDataPath", False)
    Else
      objKey.SetValue("CurrentDataPath", m_objSavedCurrent)
    End If
    objKey.Close()
  End Sub

  Private Shared Sub SetText(ByVal frm As Form, ByVal szControl As String, ByVal szText As String)
    Dim objControl As Control = CType(frm.GetType().GetProperty(szControl, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm, Nothing), Control)
    objControl.Text = szText
  End Sub

  Private Shared Function Save(ByVal frm As frmDataPath) As Boolean
    Return CBool(GetType(frmDataPath).GetMethod("Save", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing))
  End Function

  Private Shared Sub EnterProfile(ByVal frm As frmDataPath, ByVal szName As String, ByVal szServer As String, ByVal szInstance As String)
    SetText(frm, "txtName", szName)
    SetText(frm, "txtServer", szServer)
    SetText(frm, "txtInstance", szInstance)
    SetText(frm, "txtUsername", "tpp")
    SetText(frm, "txtPW", "secret")
    SetText(frm, "txtDataPath", "/srv/" & szInstance)
    SetText(frm, "txtReports", "/srv/" & szInstance & "/reports")
  End Sub

  <Test>
  Public Sub SavedSettingIsWhatTheProgramReads()
    Using frm As New frmDataPath
      EnterProfile(frm, mc_szProfileA, "127.0.0.1,1433", "TPPNUnitA")
      Assert.IsTrue(Save(frm))
    End Using

    Assert.AreEqual("127.0.0.1,1433", TPPGenericFunctions.DatabaseServer)
    Assert.AreEqual("TPPNUnitA", TPPGenericFunctions.DatabaseInstance)
    Assert.AreEqual("tpp", TPPGenericFunctions.DatabaseUser)
    Assert.AreEqual("secret", TPPGenericFunctions.DatabasePW)
    Assert.AreEqual("/srv/TPPNUnitA", TPPGenericFunctions.DatabasePath)
    Assert.AreEqual("/srv/TPPNUnitA/reports", TPPGenericFunctions.ReportDatabasePath)
    ' The named profile is kept too, under the key the program's functions read with a key given.
    Dim objKey As RegistryKey = Registry.LocalMachine.OpenSubKey(TPPGenericFunctions.SettingsDataPathKey & "\" & mc_szProfileA)
    Assert.AreEqual("TPPNUnitA", TPPGenericFunctions.DatabaseInstance(objKey))
    objKey.Close()
  End Sub

  <Test>
  Public Sub ChoosingASavedSettingAndSavingMakesItCurrent()
    Using frm As New frmDataPath
      EnterProfile(frm, mc_szProfileA, "127.0.0.1", "TPPNUnitA")
      Assert.IsTrue(Save(frm))
      EnterProfile(frm, mc_szProfileB, "127.0.0.2", "TPPNUnitB")
      Assert.IsTrue(Save(frm))
    End Using
    Assert.AreEqual("TPPNUnitB", TPPGenericFunctions.DatabaseInstance)

    ' A new form opens on the current one (B); picking A fills the boxes with A's values.
    Using frm As New frmDataPath
      Dim lstPath As GARMEREX.Infrastructure.Controls.GARMEREXListbox = CType(GetType(frmDataPath).GetProperty("lstPath", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm, Nothing), GARMEREX.Infrastructure.Controls.GARMEREXListbox)
      ' Mono's registry gives key names back in lower case, so the name is compared ignoring case.
      Assert.That(lstPath.Value, [Is].EqualTo(mc_szProfileB).IgnoreCase)
      lstPath.Value = mc_szProfileA
      Assert.IsTrue(Save(frm))
    End Using
    Assert.AreEqual("TPPNUnitA", TPPGenericFunctions.DatabaseInstance)
    Assert.AreEqual("127.0.0.1", TPPGenericFunctions.DatabaseServer)
  End Sub

End Class

''' <summary>
''' 007 TPPCopy: the copy choices are kept between runs by DBCopySettings.
''' </summary>
<TestFixture>
Public Class TPPCopySettingsTests

  Private m_objSaved As DBCopySettings

  <SetUp>
  Public Sub KeepSettings()
    m_objSaved = DBCopySettings.Load()
  End Sub

  <TearDown>
  Public Sub RestoreSettings()
    If m_objSaved Is Nothing Then
      m_objSaved = New DBCopySettings
    End If
    m_objSaved.Save()
  End Sub

  <Test>
  Public Sub SavedChoicesLoadBack()
    Dim objSettings As New DBCopySettings
    With objSettings
      .CopyMode = CopyOptions.FTPOther
      .FileNameCopy = "/tmp/tpp-backup.zip"
      .FTPAddress = "127.0.0.1"
      .FTPUser = "tpp"
      .FTPPassword = "secret"
      .FTPFolder = "backups"
      .FTPPort = 2121
      .FTPMode = GARMEREX.Infrastructure.Internet.CGHINFTPWindows.GHINFTPPassiveType.Active
    End With
    objSettings.Save()

    Dim objLoaded As DBCopySettings = DBCopySettings.Load()
    Assert.IsNotNull(objLoaded)
    Assert.AreEqual(CopyOptions.FTPOther, objLoaded.CopyMode)
    Assert.AreEqual("/tmp/tpp-backup.zip", objLoaded.FileNameCopy)
    Assert.IsNull(objLoaded.FileNameRestore)
    Assert.AreEqual("127.0.0.1", objLoaded.FTPAddress)
    Assert.AreEqual("tpp", objLoaded.FTPUser)
    Assert.AreEqual("secret", objLoaded.FTPPassword)
    Assert.AreEqual("backups", objLoaded.FTPFolder)
    Assert.AreEqual(2121, objLoaded.FTPPort)
    Assert.AreEqual(GARMEREX.Infrastructure.Internet.CGHINFTPWindows.GHINFTPPassiveType.Active, objLoaded.FTPMode)
  End Sub

End Class
