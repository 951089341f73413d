Imports GARMEREX.TPP.Infrastructure.PlugIn

''' <summary>
''' Adds three import commands to the host's Utilities menu and works out where the older database
''' lives when the plug-in is initialized.
''' </summary>
Public Class TppCourseImport
    Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn

    Private m_objMenuRoot As System.Windows.Forms.MenuItem
    Private m_objMenuItem As System.Windows.Forms.MenuItem
    Private m_objMenuItems As New System.Collections.ArrayList

    Public Sub Initialize(ByVal objHost As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost) Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Initialize

        ' The host is stored first because FindMenu below and every click handler read it through
        ' Variables.g_objHost; Close sets it back to Nothing.
        Variables.g_objHost = objHost

        ' Add our menu to the Plugins menu
        m_objMenuRoot = Variables.g_objHost.FindMenu(TPPHostMenu.OtherPlugins)

        ' Add a separator between our plugins and the base menu (If we are the first)
        m_objMenuItem = New System.Windows.Forms.MenuItem("-")
        m_objMenuRoot.MenuItems.Add(m_objMenuItem)
        m_objMenuItems.Add(m_objMenuItem)

        m_objMenuItem = New System.Windows.Forms.MenuItem("Import Courses from TPP 2002", New System.EventHandler(AddressOf Me.mnuImportTpp2002_Click))
        m_objMenuRoot.MenuItems.Add(m_objMenuItem)
        m_objMenuItems.Add(m_objMenuItem)

        ' Localized from TPPPlugIn_2002
        m_objMenuItem = New System.Windows.Forms.MenuItem("Import Courses from Association Course Rating and Slope Database", New System.EventHandler(AddressOf Me.mnuImportAreaCourseRatings_Click))
        m_objMenuRoot.MenuItems.Add(m_objMenuItem)
        m_objMenuItems.Add(m_objMenuItem)

        m_objMenuItem = New System.Windows.Forms.MenuItem("Import Courses from GARMEREX Handicap Program", New System.EventHandler(AddressOf Me.mnuImportGarmerexHandicap_Click))
        m_objMenuRoot.MenuItems.Add(m_objMenuItem)
        m_objMenuItems.Add(m_objMenuItem)

        FindTpp2002()

    End Sub

    Public Function Show() As System.Windows.Forms.DialogResult Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Show

    End Function

    Public Function Close() As Boolean Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Close

        ' Remove our menu
        For Each objItem As System.Windows.Forms.MenuItem In m_objMenuItems
            m_objMenuRoot.MenuItems.Remove(objItem)
        Next
        m_objMenuItems.Clear()
        m_objMenuItem = Nothing

        Variables.g_objHost = Nothing

        Return True

    End Function

    Public Sub TournamentChange() Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.TournamentChange

    End Sub

    Private Sub FindTpp2002()
        Dim objTppGenericFunctions As New GARMEREX.TPP.Infrastructure.TPPGenericFunctions

        Variables.g_strNewDatabasePath = GARMEREX.TPP.Infrastructure.TPPGenericFunctions.DatabasePath(Nothing)
        Dim regTpp As Microsoft.Win32.RegistryKey

        Dim strOldDatabasePath As String

        strOldDatabasePath = GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.CourseMigrationDB)

        ' A stored preference is used as it stands; it is not checked for existence here.
        If Not IsNothing(strOldDatabasePath) Then
            'Set datapath if it exists in global preferences.  (Will be running on 2003 or later version from this viewpoint.)
            Variables.g_strOldDatabasePath = strOldDatabasePath
        Else
            'If not, set it and save the value if the database path is a valid path.
            'First:  Determine TPP 2002 database path.
            regTpp = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\TPP\Settings", False)
            If Not regTpp Is Nothing Then
                ' Get the string that was written to the registry
                Dim strValue As String
                ' Convert.ToString turns a missing value into an empty string, so the Trim below
                ' does not fail when DataPath is absent.
                strValue = Convert.ToString(regTpp.GetValue("DataPath", Nothing))
                ' If a path was stored, use it when the directory exists
                If strValue.Trim.Length > 0 Then
                    Dim strDirectory As String
                    strDirectory = strValue
                    ' If the stored directory no longer exists, g_strOldDatabasePath is not
                    ' assigned in this branch.
                    If System.IO.Directory.Exists(strDirectory) Then
                        Variables.g_strOldDatabasePath = strDirectory
                    End If
                Else
                    ' Confirm old database path is correct if tried new location.
                    Variables.g_strOldDatabasePath = GARMEREX.TPP.Infrastructure.TPPGenericFunctions.DatabasePath(Nothing)
                End If
                ' Release the registry keys
                regTpp.Close()
                regTpp = Nothing

            Else
                ' Confirm old database path is correct if tried new location.
                Variables.g_strOldDatabasePath = GARMEREX.TPP.Infrastructure.TPPGenericFunctions.DatabasePath(Nothing)

                ' The comparison is case-insensitive through ToUpper. The path is kept only if it
                ' names an existing .mdb file; otherwise it becomes an empty string, which the
                ' import form treats as having no database to load.
                If Not (Variables.g_strOldDatabasePath.ToUpper.EndsWith("MDB") _
                AndAlso System.IO.File.Exists(Variables.g_strOldDatabasePath)) Then
                    Variables.g_strOldDatabasePath = ""
                End If
            End If
        End If

    End Sub

    Public ReadOnly Property Name() As String Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Name
        Get
            Return "Course Import Utility"
        End Get
    End Property

    Private Sub mnuImportTpp2002_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim frmImportForm As New frmImportTpp2002()
        GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(frmImportForm, Variables.g_objHost.MainForm)

    End Sub

    ' Localized from TPPPlugIn_2002
    Private Sub mnuImportAreaCourseRatings_Click(ByVal sender As Object, _
    ByVal e As System.EventArgs)
        ' The same form serves both sources; the SourceData value passed in picks which one it
        ' reads.
        Dim frmImportForm As New frmImportAreaCourseRatingsOrHandicap(StructureImport.SourceData.ACRDB)
        GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(frmImportForm, Variables.g_objHost.MainForm)

    End Sub

    Private Sub mnuImportGarmerexHandicap_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frmImportForm As New frmImportAreaCourseRatingsOrHandicap(StructureImport.SourceData.HANDICAP)
        GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(frmImportForm, Variables.g_objHost.MainForm)

    End Sub

End Class
