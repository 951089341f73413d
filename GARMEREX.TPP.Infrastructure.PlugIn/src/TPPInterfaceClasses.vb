Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Plug-in interface namespace is meant to be included in all plug-ins. This interface 
''' should be used to support native plug-ins.
''' 
''' Please Note: The Naming format for native (and managed) plug-ins should be "ABC.n.dll" 
''' where ABC is the plug-in name and n is the number of the plug-in and dll is the 
''' windows EntLib file type. Ex: "RoundRobin.44.dll" is version 44 of the RoundRobin plug-in.
''' 
''' 
''' </summary>
Public Class TPPPlugInServices

  ''' <summary>
  ''' Structure used to define and instantiate available plugins
  ''' </summary>
  Public Structure AvailablePlugin
    Public AssemblyPath As String
    Public ClassName As String
    Public Plugin As ITPPPlugIn

    ' Return the namespace for the plugin
    Public Function [Namespace]() As String
      If Not Plugin Is Nothing Then
        ' This is only available after instantiation. Plugins found without a host return
        ' Nothing.
        Return Plugin.GetType.Namespace
      End If
      Return Nothing
    End Function

    ' Return the ITPPReport Interface for an IPlug In
    Public Function PluginReport() As ITPPPlugInReport
      If IsTPPPluginReport() Then
        Return CType(Plugin, ITPPPlugInReport)
      End If
      Return Nothing
    End Function

    ' Return whether the plugin implements the report interface
    Public Function IsTPPPluginReport() As Boolean
      If Not Plugin Is Nothing Then
        Dim objPlugin As Type = Plugin.GetType()
        ' The interface is matched by its full name, ignoring case, not by type identity.
        Dim objTPPPlugin As Type = objPlugin.GetInterface(GetType(ITPPPlugInReport).ToString(), True)
        Return Not (objTPPPlugin Is Nothing)
      End If
      ' Nothing in a Boolean function returns False, so a structure with no instance reports
      ' that it is not a report plugin.
      Return Nothing
    End Function

  End Structure

  ''' <summary>
  ''' Search the specified path for any DLL's that contain a class that 
  ''' implements the given interface.
  ''' </summary>
  ''' <param name="szPath">The path to search.</param>
  ''' <param name="objHostInitialize">Pass an object if you want plugins instantiated, else null value</param>
  ''' <returns>an array of available plugins that implement the given interface, or Nothing if none are found</returns>
  Public Shared Function FindPlugins(ByVal szPath As String, Optional ByVal objHostInitialize As ITPPHost = Nothing) As AvailablePlugin()

    Dim objArrayPlugins As New ArrayList
    Dim szFiles() As String
    Dim szIF As String = GetType(ITPPPlugIn).ToString()
    Dim objAssembly As System.Reflection.Assembly
    Dim nIndex As Integer

    ' This searches only the top level of the folder. Directories named like a DLL also match,
    ' fail to load and are skipped.
    szFiles = System.IO.Directory.GetFileSystemEntries(szPath, "*.dll")
    For nIndex = 0 To szFiles.Length - 1
      Try
        'Make sure not to Examine any Active Report PlugIn DLLs
        Dim fName As String = System.IO.Path.GetFileName(szFiles(nIndex))
        ' This comparison is case-sensitive, so differently cased names are still loaded.
        If Not fName.StartsWith("ActiveReports") Then
          objAssembly = System.Reflection.Assembly.LoadFrom(szFiles(nIndex))
          ExamineAssembly(objAssembly, szIF, objArrayPlugins, objHostInitialize)
        End If
      Catch e As Exception
        ' Ignore DLL not a Plugin
      End Try
    Next

    ' With no matches this declares an empty array, but the function still returns Nothing, so
    ' callers must test for Nothing rather than for zero length.
    Dim objResults(objArrayPlugins.Count - 1) As AvailablePlugin
    If objArrayPlugins.Count <> 0 Then
      objArrayPlugins.CopyTo(objResults)
      Return objResults
    End If
    Return Nothing
  End Function

  Private Shared Sub ExamineAssembly(ByVal objDLL As Assembly, ByVal szInterface As String, ByVal objArrayPlugins As ArrayList, ByVal objHost As ITPPHost)
    Try
      Dim objType As Type
      Dim objIF As Type
      Dim objAV As AvailablePlugin
      For Each objType In objDLL.GetTypes()
        ' IsPublic is False for nested types, so public classes nested inside another class are
        ' never found.
        If Not objType.IsPublic Then Continue For                         ' skip NON PUBLIC classes
        ' Interfaces carry the Abstract attribute too, so this also skips interface types.
        If ((objType.Attributes And TypeAttributes.Abstract) = TypeAttributes.Abstract) Then Continue For    ' skip ABSTRACT classes
        objIF = objType.GetInterface(szInterface, True)
        If Not objIF Is Nothing Then                                      ' does class implement IPlugin interface?
          ' This resets all fields because the same structure variable is reused for every
          ' matching type.
          objAV = Nothing
          With objAV
            .AssemblyPath = objDLL.Location
            .ClassName = objType.FullName
            If Not objHost Is Nothing Then
              ' AssemblyPath and ClassName must be set before this call because CreateInstance
              ' reads them. Plugin can still be Nothing when creation fails.
              .Plugin = CreateInstance(objAV, objHost)
            End If
          End With

          ' Adding a structure to an ArrayList boxes a copy, so later changes to objAV do not
          ' reach the list.
          objArrayPlugins.Add(objAV)
        End If
      Next
    Catch ex As Exception
      ' Any failure here, usually from GetTypes, goes back to FindPlugins, which then skips the
      ' whole file.
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Create an instance of the specified plugin
  ''' </summary>
  ''' <param name="objAP">Available Plugin structure</param>
  ''' <param name="objHost">Plugin Host</param>
  Public Shared Function CreateInstance(ByVal objAP As AvailablePlugin, ByVal objHost As ITPPHost) As ITPPPlugIn
    Try
      Dim objAssembly As Assembly = System.Reflection.Assembly.LoadFrom(objAP.AssemblyPath)
      ' This returns Nothing when the class is not found, and Initialize on Nothing then throws.
      Dim objPlugin As Object = objAssembly.CreateInstance(objAP.ClassName)
      Dim oTPPPlugIn As ITPPPlugIn = CType(objPlugin, ITPPPlugIn)
      oTPPPlugIn.Initialize(objHost)
      Return oTPPPlugIn
    Catch e As Exception
      ' Any failure, including one thrown by the plugin's own Initialize, yields Nothing instead
      ' of an exception.
      Return Nothing
    End Try
  End Function

End Class

''' <summary>
''' These menus are exported to the Plugin Host by the Tournament Play Processor.
''' </summary>
Public Enum TPPHostMenu
  ''' <summary>
  ''' Values are implicit, from 0 up to 13, so inserting or reordering members changes the number
  ''' of every member after it.
  ''' </summary>
  Tournament
  Course
  Player
  MasterPlayer
  Team
  Flight
  Pairing
  Scoring
  Reports
  Help
  PlayerAdvancedAdd
  PlayerAdvancedMgmt
  PlayerUpdateHandicapIndexes
  OtherPlugins
End Enum

''' <summary>
''' This interface is used to define the available functions hosted by the
''' Tournament Play Processor. This interface is used by a Plugin to retrieve information
''' from the host.
''' 
''' Possible Reports outputs:
'''   CPV.Viewer        Crystal Reports
'''   AVV.Viewer        Active Reports
'''   TABLETGRID.Viewer Tablet Scoring
'''   TPREPORT.Viewer   
''' </summary>
Public Interface ITPPHost

  ' Properties
  ReadOnly Property MainForm() As Form
  ReadOnly Property MainMenu() As Menu.MenuItemCollection
  ReadOnly Property Tournament() As Object
  ReadOnly Property TPPEngine() As Object
  ReadOnly Property ReportEngine() As Object
  ReadOnly Property ApplicationPath() As String
  ReadOnly Property ApplicationName() As String

  ' Universal Events
  Function AddGuest(Optional ByVal objTPlayers As Object = Nothing) As Object
  Sub SetupTournamentDisplay()
  Sub SetupShowUpdate(ByVal bShow As Boolean)
  Sub SetupPlayerTeamFlightMenu(ByVal bEnablePlayer As Boolean, ByVal bEnableFlight As Boolean, ByVal bEnableTeam As Boolean, ByVal bEnablePairing As Boolean)
  Sub SetProgressBar(ByVal Text As String, ByVal Value As Integer)
  Function FindMenu(ByVal nItem As TPPHostMenu) As MenuItem

  ' Preferences 
  '   Load From Databsae
  Sub LoadPreferences(ByVal frm As Form, Optional ByVal objReport As Object = Nothing)
  Sub LoadPreferences(ByVal frm As Form, ByVal nTournamentID As Integer, Optional ByVal objReport As Object = Nothing)
  Sub LoadPreferences(ByVal frm As Form, ByVal nTournamentID As Integer, ByVal szGroupName As String)
  Sub LoadPreferences(ByVal frm As Form, ByVal szGroupName As String)
  '   Save to Database
  Sub SavePreferences(ByVal frm As Form, Optional ByVal objReport As Object = Nothing, Optional ByVal objTPPPrefList As Object = Nothing)
  Sub SavePreferences(ByVal frm As Form, ByVal nTournamentID As Integer, Optional ByVal objReport As Object = Nothing, Optional ByVal objTPPPrefList As Object = Nothing)
  Sub SavePreferences(ByVal frm As Form, ByVal nTournamentID As Integer, ByVal szGroupName As String, Optional ByVal objTPPPrefList As Object = Nothing)
  Sub SavePreferences(ByVal frm As Form, ByVal szGroupName As String, Optional ByVal objTPPPrefList As Object = Nothing)

  ' Reports 
  Sub DisplayReport(ByVal objReport As Object, ByVal szTitle As String)
  Function ReportRoundList(ByVal objReport As Object) As Integer()

  ' Shutdown the Host.
  Function ShutdownApplication() As Boolean
  Function CloseAllWindows() As Boolean

End Interface

''' <summary>
''' This interface is used to define the available functions for designed Plugins.
''' </summary>
Public Interface ITPPPlugIn

  ' Properties
  ReadOnly Property Name() As String

  ' Plugin Interface public functions
  Sub Initialize(ByVal objHost As ITPPHost)
  Function Close() As Boolean
  Function Show() As System.Windows.Forms.DialogResult
  Sub TournamentChange()

End Interface

''' <summary>
''' If a plug in is a report plugin, it will provide several additional functions not
''' used by other types of plugins.
''' </summary>
Public Interface ITPPPlugInReport
  Inherits ITPPPlugIn

  ' Properties
  ReadOnly Property ReportGroupCriteria() As String

  ' Plugin Interface public functions
  Function ReportForm(ByVal szFormName As String) As Form

End Interface
