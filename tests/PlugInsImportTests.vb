Imports System.IO
Imports System.Reflection
Imports NUnit.Framework
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.PlugIns.ImportExport

''' <summary>
''' The plug-ins eClubhouse, ImportExport and CourseStatistics: FindPlugins finds them beside the program, and the rules of their own
''' code that need no screen or database (eClubhouse gender codes, import line splitting, the player
''' import fields that the master field list resolves).
''' </summary>
<TestFixture>
Public Class PlugInsImportTests

  <Test>
  Public Sub FindPluginsListsThePlugInsBesideTheProgram()
    Dim szPath As String = Path.GetDirectoryName(GetType(TPPPlayerImportExport).Assembly.Location)
    Dim objNames As New List(Of String)
    For Each objPlugIn As TPPPlugInServices.AvailablePlugin In TPPPlugInServices.FindPlugins(szPath)
      objNames.Add(objPlugIn.ClassName)
    Next
    For Each szClass As String In New String() {"GARMEREX.TPP.Plugins.eClubhouse.TPPeClubhouse", _
        "GARMEREX.TPP.PlugIns.ImportExport.TPPPlayerImportExport", "GARMEREX.TPP.Plugins.CourseStatistics.TPPCourseStatistics"}
      Assert.Contains(szClass, objNames)
    Next
  End Sub

  <Test>
  Public Sub EClubhouseGenderCodeIsReadInAnyCaseAndBlankIsMale()
    Dim tp As Type = GetType(GARMEREX.TPP.Plugins.eClubhouse.TPPeClubhouse)
    Assert.AreEqual(TPPGender.Female, CallModule(tp, "modTPPeClubhouse", "ConvertGender", "female"))
    Assert.AreEqual(TPPGender.Mixed, CallModule(tp, "modTPPeClubhouse", "ConvertGender", "x"))
    Assert.AreEqual(TPPGender.Male, CallModule(tp, "modTPPeClubhouse", "ConvertGender", ""))
  End Sub

  <Test>
  Public Sub DelimitedLineRejoinsAQuotedFieldHoldingTheDelimiter()
    Dim aszColumns() As String = DirectCast(CallModule(GetType(TPPPlayerImportExport), "modPlayerImportExport", "DelimitText", """Smith, John"",72,""say """"hi""""""", ","c), String())
    Assert.AreEqual(New String() {"Smith, John", "72", "say ""hi"""}, aszColumns)
  End Sub

  <Test>
  Public Sub FixedLengthLineSplitsAtEndOffsetsAndTheLastColumnTakesTheRest()
    Dim aszColumns() As String = DirectCast(CallModule(GetType(TPPPlayerImportExport), "modPlayerImportExport", "FixedLengthText", "AAAAABBBBBCCCC", New Integer() {5, 10}, 3), String())
    Assert.AreEqual(New String() {"AAAAA", "BBBBB", "CCCC"}, aszColumns)
    aszColumns = DirectCast(CallModule(GetType(TPPPlayerImportExport), "modPlayerImportExport", "FixedLengthText", "AAAAABB", New Integer() {5, 10}, 3), String())
    Assert.AreEqual(New String() {"AAAAA", "BB", Nothing}, aszColumns)
  End Sub

  <Test>
  Public Sub EClubhouseCloseLeavesTheHostsTournamentMenuInPlace()
    Dim objHost As New PlugInsMenuTests.CTestHost()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.eClubhouse.TPPeClubhouse()

    objHost.PlugInMenu.MenuItems.Add("Start Tournament")
    objPlugIn.Initialize(objHost)
    Assert.AreEqual(3, objHost.PlugInMenu.MenuItems.Count)
    objPlugIn.Close()
    Assert.IsTrue(objHost.MainMenu.Contains(objHost.PlugInMenu))
    Assert.AreEqual(1, objHost.PlugInMenu.MenuItems.Count)
    Assert.AreEqual("Start Tournament", objHost.PlugInMenu.MenuItems(0).Text)
  End Sub

  <Test>
  Public Sub FixedLengthImportLineShorterThanItsFieldsKeepsTheWholeFields()
    Dim tpLine As Type = GetType(CImportExport).Assembly.GetType("GARMEREX.TPP.PlugIns.ImportExport.ImportLine", True)
    Dim objFields As New ArrayList()
    For Each nSize As Integer In New Integer() {5, 5, 4}
      Dim objField As New PlayerImportExportField()
      objField.Size = nSize
      objFields.Add(objField)
    Next
    Dim objLine As Object = Activator.CreateInstance(tpLine, New Object() {objFields, CImportExport.FormatTypes.FixedLength, New String() {"AAAAABBB"}})
    Assert.AreEqual(New String() {"AAAAA"}, tpLine.GetMethod("GetData").Invoke(objLine, New Object() {0}))
  End Sub

  ''' <summary>
  ''' The import formats live in the data path's PlayerImport folder beside the master field list that
  ''' the build ships; the test points the data path at a folder of its own through a settings file
  ''' there, so the machine's settings stay as they are.
  ''' </summary>
  Private Shared Sub WithDataPath(ByVal objTest As Action(Of CImportExport))
    Dim szData As String = Path.Combine(Path.GetTempPath(), "PlugInsC" & Guid.NewGuid().ToString("N"))
    Dim szINIPath As String = TPPGenericFunctions.INIPath
    Directory.CreateDirectory(Path.Combine(szData, CImportExport.FolderNamePlayer))
    File.Copy(Path.Combine(Path.GetDirectoryName(GetType(CImportExport).Assembly.Location), "PlayerImport/MasterFieldList.xml"), _
      Path.Combine(szData, CImportExport.FolderNamePlayer, "MasterFieldList.xml"))
    File.WriteAllText(Path.Combine(szData, "tppsettings.ini"), "[Settings]" & vbCrLf & TPPGenericFunctions.DataPath & "=" & szData & vbCrLf)
    Try
      TPPGenericFunctions.INIPath = szData
      Assert.AreEqual(szData, TPPGenericFunctions.DatabasePath)
      objTest(New CImportExport(CImportExport.FormatMethods.Players))
    Finally
      TPPGenericFunctions.INIPath = szINIPath
      Directory.Delete(szData, True)
    End Try
  End Sub

  <Test>
  Public Sub NewCustomInputHasTheDefaultFieldsEachReadFromItsObject()
    WithDataPath(Sub(objIE)
                   Dim objFields As ArrayList = objIE.PlayerImportExportFieldsCustomInput()
                   Dim aszNames As New List(Of String)
                   For Each objField As PlayerImportExportField In objFields
                     aszNames.Add(objField.Fieldname)
                     Assert.IsNotNull(objField.PropInfo, objField.Fieldname)
                   Next
                   Assert.AreEqual(New String() {"First Name", "Last Name", "Gender", "GARMEREX Number"}, aszNames.ToArray())
                   Assert.AreEqual(PlayerImportExportField.CallingObjectTypes.Root, DirectCast(objFields(0), PlayerImportExportField).CallingObject)
                   Assert.AreEqual(PlayerImportExportField.CallingObjectTypes.Player, DirectCast(objFields(2), PlayerImportExportField).CallingObject)
                 End Sub)
  End Sub

  <Test>
  Public Sub DelimitedExportKeepsTheSeparatorAfterAnEmptyFirstField()
    WithDataPath(Sub(objIE)
                   Dim objData As New ArrayList()
                   objData.Add(New ExportData(Nothing, 7, "GARMEREX Number", CImportExport.ReturnTypes.NumericValue))
                   objData.Add(New ExportData("Smith", 20, "Last Name", CImportExport.ReturnTypes.StringValue))
                   objData.Add(New ExportData("72", 3, "Score", CImportExport.ReturnTypes.NumericValue))
                   Assert.AreEqual(",""Smith"",72", objIE.ExportGetLine(CImportExport.FormatTypes.CommaDelimited, objData))
                   Assert.AreEqual(vbTab & """Smith""" & vbTab & "72", objIE.ExportGetLine(CImportExport.FormatTypes.TabDelimited, objData))
                 End Sub)
  End Sub

  <Test>
  Public Sub OnlyACourseHandicapColumnIsRequiredToTakeOverTheIndex()
    WithDataPath(Sub(objIE)
                   Dim ds As DataSet = objIE.CreateNew("Handicaps")
                   For Each szField As String In New String() {"Last Name", "Handicap Index", "Course Handicap"}
                     Dim dr As DataRow = ds.Tables(CImportExport.TableNameFieldInfo).NewRow()
                     dr(CImportExport.FieldNameFieldName) = szField
                     ds.Tables(CImportExport.TableNameFieldInfo).Rows.Add(dr)
                   Next
                   Assert.IsTrue(objIE.SaveFormat("Handicaps", ds))
                   Dim objFields As ArrayList = objIE.PlayerImportExportFields("Handicaps")
                   Assert.AreEqual(3, objFields.Count)
                   Assert.IsFalse(DirectCast(objFields(1), PlayerImportExportField).Required)
                   Dim objCH As PlayerImportExportField = DirectCast(objFields(2), PlayerImportExportField)
                   Assert.IsTrue(objCH.Required)
                   Assert.AreEqual(CImportExport.DataFormatMethod.CourseHandicap, objCH.FormatMethod)
                   Assert.AreEqual("CourseHandicap", objCH.MethInfo.Name)
                 End Sub)
  End Sub

End Class
