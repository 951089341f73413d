Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports NUnit.Framework
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.ScoreCards

''' <summary>
''' Rules of the scorecard engine of GARMEREX.TPP.ScoreCards that need no database: the scorecard catalogue and its
''' template, the layout files, the logos, the row layout per side and the printed pages. The
''' engine finds its files in the report database path, which each test points at a folder of its
''' own. Most scorecard classes are Friend: they are made and read through reflection and late
''' binding.
''' </summary>
<TestFixture>
Public Class ScorecardsTests

  Private m_szPath As String
  Private m_objSaved As Object

  <SetUp>
  Public Sub PointReportPathAtNewFolder()
    m_szPath = Path.Combine(Path.GetTempPath(), "Scorecards" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(m_szPath)
    Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsKey)
      m_objSaved = objKey.GetValue(TPPGenericFunctions.ReportDB)
    End Using
    TPPGenericFunctions.ReportDatabasePath = m_szPath
  End Sub

  <TearDown>
  Public Sub RestoreReportPath()
    Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsKey)
      If m_objSaved Is Nothing Then
        objKey.DeleteValue(TPPGenericFunctions.ReportDB, False)
      Else
        objKey.SetValue(TPPGenericFunctions.ReportDB, m_objSaved)
      End If
    End Using
    Directory.Delete(m_szPath, True)
  End Sub

#Region "Helpers"

  ''' <summary>The template and its layout as GARMEREX.TPP.ScoreCards ships them beside the program.</summary>
  Private Sub CopyShippedTemplate()
    Dim szDir As String = TestContext.CurrentContext.TestDirectory
    While Not Directory.Exists(Path.Combine(szDir, "GARMEREX.TPP.ScoreCards/src"))
      szDir = Path.GetDirectoryName(szDir)
    End While
    szDir = Path.Combine(szDir, "GARMEREX.TPP.ScoreCards/src")
    For Each szFile As String In New String() {"ScorecardsTemplate.xml", "scorecard_Standard.xml"}
      File.Copy(Path.Combine(szDir, szFile), Path.Combine(m_szPath, szFile))
    Next
  End Sub

  ''' <summary>A catalogue file: each card is "Name|Description|ReadOnly".</summary>
  Private Sub WriteCatalogue(ByVal szFile As String, ByVal nVersion As Integer, ByVal ParamArray aszCards() As String)
    Dim sb As New System.Text.StringBuilder()
    sb.AppendFormat("<Scorecards><Version><VersionNumber>{0}</VersionNumber></Version>", nVersion)
    For Each szCard As String In aszCards
      Dim asz() As String = szCard.Split("|"c)
      sb.AppendFormat("<Card><Name>{0}</Name><File>scorecard_{0}.xml</File><Description>{1}</Description>", asz(0), asz(1))
      sb.Append("<ValidIndividual>true</ValidIndividual><ValidPairingGroup>true</ValidPairingGroup><ValidTeam>true</ValidTeam>")
      sb.AppendFormat("<ValidMatch>true</ValidMatch><ValidBlank>true</ValidBlank><AllowScoring>true</AllowScoring><ReadOnly>{0}</ReadOnly></Card>", asz(2))
    Next
    sb.Append("</Scorecards>")
    File.WriteAllText(Path.Combine(m_szPath, szFile), sb.ToString())
  End Sub

  Private Shared Function NewItem(ByVal szClass As String, ByVal ParamArray aobjArgs() As Object) As Object
    Dim objType As Type = GetType(CTppScoreCardEngine).Assembly.GetType("GARMEREX.TPP.ScoreCards." & szClass, True)
    Return Activator.CreateInstance(objType, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, aobjArgs, Nothing)
  End Function

  ''' <summary>A Friend property of a scorecard object.</summary>
  Private Shared Function FriendProperty(ByVal obj As Object, ByVal szName As String) As PropertyInfo
    Return obj.GetType().GetProperty(szName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
  End Function

  Private Shared Function Catalogue(ByVal objEngine As CTppScoreCardEngine) As Object
    Return FriendProperty(objEngine, "ScorecardTypes").GetValue(objEngine, Nothing)
  End Function

  ''' <summary>A card type named szName whose layout file lies in the test folder.</summary>
  Private Function CardType(ByVal szName As String) As Object
    Dim objType As Object = NewItem("CScorecardType")
    objType.Name = szName
    objType.GetType().GetMethod("SetPath", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objType, New Object() {m_szPath})
    Return objType
  End Function

  ''' <summary>The grid item of a changed property, as the property grid hands it to PropertyValueChanged.</summary>
  Private Class CChangedItem
    Inherits GridItem
    Private ReadOnly m_objDescriptor As System.ComponentModel.PropertyDescriptor
    Private ReadOnly m_objValue As Object
    Public Sub New(ByVal objDescriptor As System.ComponentModel.PropertyDescriptor, ByVal objValue As Object)
      m_objDescriptor = objDescriptor
      m_objValue = objValue
    End Sub
    Public Overrides ReadOnly Property GridItems() As GridItemCollection
      Get
        Return Nothing
      End Get
    End Property
    Public Overrides ReadOnly Property GridItemType() As GridItemType
      Get
        Return GridItemType.Property
      End Get
    End Property
    Public Overrides ReadOnly Property Label() As String
      Get
        Return m_objDescriptor.Name
      End Get
    End Property
    Public Overrides ReadOnly Property Parent() As GridItem
      Get
        Return Nothing
      End Get
    End Property
    Public Overrides ReadOnly Property PropertyDescriptor() As System.ComponentModel.PropertyDescriptor
      Get
        Return m_objDescriptor
      End Get
    End Property
    Public Overrides ReadOnly Property Value() As Object
      Get
        Return m_objValue
      End Get
    End Property
    Public Overrides Function [Select]() As Boolean
      Return True
    End Function
  End Class

#End Region

  <Test>
  Public Sub FirstStartCopiesTheTemplateAndLoadsItsStandardCard()
    CopyShippedTemplate()

    Dim objEngine As New CTppScoreCardEngine(Nothing)
    Dim objCard As Object = Catalogue(objEngine).Item("Standard")

    Assert.IsTrue(File.Exists(Path.Combine(m_szPath, "Scorecards.xml")))
    Assert.IsNotNull(objCard)
    Assert.IsTrue(objCard.ReadOnly)
    ' Course name, the hole, tee, handicap and par rows and four players.
    Assert.AreEqual(9, FriendProperty(objCard.GetScorecard(), "ScoreCardItems").GetValue(objCard.GetScorecard(), Nothing).Count)
  End Sub

  <Test>
  Public Sub NewerTemplateReplacesItsCardsAndKeepsTheUsersOwn()
    WriteCatalogue("ScorecardsTemplate.xml", 2, "Standard|Template 2|true")
    WriteCatalogue("Scorecards.xml", 1, "Standard|Template 1|true", "Mine|My card|false")

    Dim objTypes As Object = Catalogue(New CTppScoreCardEngine(Nothing))

    Assert.AreEqual(2, objTypes.Version)
    Assert.AreEqual("Template 2", objTypes.Item("Standard").Description)
    Assert.AreEqual("My card", objTypes.Item("Mine").Description)
    StringAssert.Contains("<VersionNumber>2</VersionNumber>", File.ReadAllText(Path.Combine(m_szPath, "Scorecards.xml")))
  End Sub

  <Test>
  Public Sub AddNewLeavesACardOfTheSameNameAsItIs()
    CopyShippedTemplate()
    Dim objTypes As Object = Catalogue(New CTppScoreCardEngine(Nothing))
    Dim objCopy As Object = NewItem("CScorecardType")
    objCopy.Name = "Standard"
    objCopy.Description = "Copy"

    objTypes.AddNew(objCopy)

    Assert.AreEqual(1, objTypes.Count)
    Assert.AreNotEqual("Copy", objTypes.Item("Standard").Description)
  End Sub

  <Test>
  Public Sub CardNameGivesItsLayoutFileWithSeparatorsReplaced()
    Dim objType As Object = NewItem("CScorecardType")

    objType.Name = "Club" & Path.DirectorySeparatorChar & "Member" & Path.PathSeparator & "Guest"

    Assert.AreEqual("scorecard_Club_Member_Guest.xml", objType.File)
  End Sub

  <Test>
  Public Sub CardNameWithSlashesOrWildcardsIsSavedInTheFolder()
    Dim objType As Object = CardType("Men/Women\Seniors? *")

    objType.SaveScorecard(NewItem("CScoreCard"))

    Assert.AreEqual("scorecard_Men_Women_Seniors_ _.xml", objType.File)
    Assert.IsTrue(File.Exists(Path.Combine(m_szPath, objType.File)))
  End Sub

  <Test>
  Public Sub LayoutFileHoldsOnlyChangedPropertiesAndReadsBack()
    Dim objType As Object = CardType("Saved")
    Dim objCard As Object = NewItem("CScoreCard")
    Dim objPlayer As Object = NewItem("ScorecardPlayer")
    objPlayer.Instance = 2
    objPlayer.Top = 1.5F
    objPlayer.Caption.Text = "Pro"
    FriendProperty(objCard, "ScoreCardItems").GetValue(objCard, Nothing).Add(objPlayer, 0)

    objType.SaveScorecard(objCard)
    Dim szXML As String = File.ReadAllText(Path.Combine(m_szPath, "scorecard_Saved.xml"))
    Dim objBack As Object = objType.GetScorecard()
    Dim objRow As Object = FriendProperty(objBack, "ScoreCardItems").GetValue(objBack, Nothing).Item(0)

    StringAssert.Contains("<Instance>2</Instance>", szXML)
    StringAssert.DoesNotContain("<LineWidth>", szXML)
    Assert.AreEqual("ScorecardPlayer", objRow.GetType().Name)
    Assert.AreEqual(2, objRow.Instance)
    Assert.AreEqual(1.5F, objRow.Top)
    Assert.AreEqual("Pro", objRow.Caption.Text)
  End Sub

  <Test>
  Public Sub LayoutOfACardWithNoItemsGivesNoItemBack()
    Dim objType As Object = CardType("Empty")
    objType.SaveScorecard(NewItem("CScoreCard"))
    Dim szXML As String = File.ReadAllText(Path.Combine(m_szPath, "scorecard_Empty.xml"))

    Assert.IsNull(objType.GetType().GetMethod("GetScorecardBaseFromString", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objType, New Object() {szXML}))
  End Sub

  <Test>
  Public Sub FontSizeAloneKeepsTheRowsFontFamilyAndStyle()
    Dim objType As Object = CardType("Font")
    File.WriteAllText(Path.Combine(m_szPath, "scorecard_Font.xml"), _
      "<Scorecard><ScorecardPlayer><Font_FontSize>12</Font_FontSize></ScorecardPlayer><ScorecardPlayer><Top>1</Top></ScorecardPlayer></Scorecard>")
    Dim objDefault As Font = NewItem("ScorecardPlayer").Font

    Dim objCard As Object = objType.GetScorecard()
    Dim objFont As Font = FriendProperty(objCard, "ScoreCardItems").GetValue(objCard, Nothing).Item(0).Font

    Assert.AreEqual(12.0F, objFont.Size)
    Assert.AreEqual(objDefault.FontFamily.Name, objFont.FontFamily.Name)
    Assert.AreEqual(objDefault.Style, objFont.Style)
  End Sub

  <Test>
  Public Sub EighteenHoleRowShowsEveryHoleWithOutAndIn()
    Dim objRow As Object = NewItem("ScorecardHole")

    objRow.SetupLayout(TPPSide.Side18)

    Assert.IsTrue(objRow.Holes(18).Visible)
    Assert.AreEqual("18", objRow.Holes(18).Text)
    Assert.IsTrue(objRow.Out.Visible)
    Assert.IsTrue(objRow.In.Visible)
    Assert.Less(objRow.Holes(18).Left + objRow.Holes(18).Width, 10.0F)
  End Sub

  <Test>
  Public Sub EighteenHoleRowAfterANineIsLaidOutAsAFreshOne()
    Dim objFresh As Object = NewItem("ScorecardHole")
    objFresh.SetupLayout(TPPSide.Side18)
    Dim objRow As Object = NewItem("ScorecardHole")

    objRow.SetupLayout(TPPSide.Front)
    objRow.SetupLayout(TPPSide.Side18)

    Assert.IsTrue(objRow.Holes(10).Visible)
    Assert.AreEqual(objFresh.Net.Left, objRow.Net.Left)
  End Sub

  <Test>
  Public Sub BackNineRowNumbersItsNineCellsTenToEighteen()
    Dim objRow As Object = NewItem("ScorecardHole")

    objRow.SetupLayout(TPPSide.Back)

    Assert.AreEqual("10", objRow.Holes(1).Text)
    Assert.AreEqual("18", objRow.Holes(9).Text)
    Assert.IsFalse(objRow.Holes(10).Visible)
    Assert.IsFalse(objRow.Out.Visible)
  End Sub

  <Test>
  Public Sub BackNineRowWithNetAndESCHiddenWidensItsTotal()
    Dim objRow As Object = NewItem("ScorecardHole")
    objRow.Net.Visible = False
    objRow.ESC.Visible = False

    objRow.SetupLayout(TPPSide.Back)

    Assert.AreEqual(0.627F + 0.15675F, objRow.Total.Width, 0.0001F)
  End Sub

  <Test>
  Public Sub LogosSavedByUpdateAreReadByTheNextEngine()
    Dim szPicture As String = Path.Combine(m_szPath, "logo.png")
    Using bmp As New Bitmap(4, 3)
      bmp.Save(szPicture, System.Drawing.Imaging.ImageFormat.Png)
    End Using
    Dim objEngine As New CTppScoreCardEngine(Nothing)
    objEngine.Logo.Item(TPPScorecardLogo.Logo2).SetLogo(szPicture, True)
    objEngine.Logo.Update()

    Dim objLogo As CLogo = New CTppScoreCardEngine(Nothing).Logo

    Assert.AreEqual(1, objLogo.Count)
    Assert.AreEqual(4, objLogo.Item(TPPScorecardLogo.Logo2).Logo.Width)
    Assert.IsTrue(objLogo.Item(TPPScorecardLogo.Logo2).MakeTransparent)
    Assert.IsNull(objLogo.Item(TPPScorecardLogo.Logo1).Logo)
  End Sub

  <Test>
  Public Sub ClearLogoAfterAPictureIsShownLetsTheFormPaintAgain()
    Dim szPicture As String = Path.Combine(m_szPath, "logo.png")
    Using bmp As New Bitmap(4, 3)
      bmp.Save(szPicture, System.Drawing.Imaging.ImageFormat.Png)
    End Using
    Dim objLogo As CLogo = New CTppScoreCardEngine(Nothing).Logo
    objLogo.Item(TPPScorecardLogo.Logo1).SetLogo(szPicture, False)

    Using frm As Form = CType(NewItem("frmLogo", objLogo), Form)
      Dim pic As PictureBox = CType(frm.Controls.Find("picLogo", True)(0), PictureBox)
      ' What Set Logo leaves after picking a file: the slot's picture shown in the box.
      pic.Image = objLogo.Item(TPPScorecardLogo.Logo1).Logo
      frm.GetType().GetMethod("cmdClear_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {Nothing, EventArgs.Empty})

      Using bmp As New Bitmap(pic.Width, pic.Height)
        pic.DrawToBitmap(bmp, New Rectangle(0, 0, pic.Width, pic.Height))
      End Using
    End Using
  End Sub

  <Test>
  Public Sub ThreeCardsPrintTwoToALandscapePage()
    CopyShippedTemplate()
    Dim objEngine As New CTppScoreCardEngine(Nothing)
    Dim objCard As Object = Catalogue(objEngine).Item("Standard").GetScorecard()
    Dim objJob As Object = NewItem("CScoreCardPrintJob")
    Dim objCards As Object = FriendProperty(objJob, "ScoreCards").GetValue(objJob, Nothing)
    For i As Integer = 0 To 2
      objCards.Add(objCard.Clone(), i)
    Next

    Dim rpt As DataDynamics.ActiveReports.ActiveReport = CType(NewItem("rptScoreCard", objEngine, objJob), DataDynamics.ActiveReports.ActiveReport)

    Assert.AreEqual(2, rpt.Document.Pages.Count)
    Assert.AreEqual(DataDynamics.ActiveReports.Document.PageOrientation.Landscape, rpt.Document.Pages(1).Orientation)
  End Sub

  ''' <summary>
  ''' The designer on the Standard card with a row and the course name selected together: a height typed into
  ''' the property grid reaches each one's own control.
  ''' </summary>
  <Test>
  Public Sub HeightOfARowAndATextSelectedTogetherReachesBothControls()
    CopyShippedTemplate()
    Dim objEngine As New CTppScoreCardEngine(Nothing)
    Using frm As Form = CType(NewItem("frmDesigner", objEngine, Catalogue(objEngine).Item("Standard")), Form)
      Dim dsgn As Object = frm.GetType().GetProperty("dsgnAR", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm, Nothing)
      Dim objRow, objText As DataDynamics.ActiveReports.ARControl
      For Each ctl As DataDynamics.ActiveReports.ARControl In dsgn.Report.Sections(0).Controls
        If ctl.Tag IsNot Nothing AndAlso ctl.Tag.GetType().Name = "ScorecardHole" Then objRow = ctl
        If ctl.Tag IsNot Nothing AndAlso ctl.Tag.GetType().Name = "ScorecardTextItem" Then objText = ctl
      Next
      Dim pg As PropertyGrid = CType(frm.Controls.Find("pgProperty", True)(0), PropertyGrid)
      pg.SelectedObjects = New Object() {objRow.Tag, objText.Tag}
      objRow.Tag.Height = 0.5F
      objText.Tag.Height = 0.5F

      frm.GetType().GetMethod("pgProperty_PropertyValueChanged", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, _
        New Object() {pg, New PropertyValueChangedEventArgs(New CChangedItem(System.ComponentModel.TypeDescriptor.GetProperties(objText.Tag)("Height"), 0.5F), 0.3F)})

      Assert.AreEqual(0.5F, objRow.Height)
      Assert.AreEqual(0.5F, objText.Height)
    End Using
  End Sub

End Class
