#Region "Imports"
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Runtime.Serialization
Imports System.Reflection
#End Region

#Region "Report Menu Settings Class"
''' <summary>Class to maintain settings for the report menu during an
''' application.</summary>
<Serializable()> _
Friend Class ReportMenuSettings

#Region "Public Member Variables"
    ''' <summary>Member variable indicating if we should show a preview.</summary>
    Public ShowPreview As Boolean = True
#End Region

#Region "Public Methods and Functions"
    ''' <summary>Method to generate the report settings filename.</summary>
    ''' <returns>Name of the settings file.</returns>
    Private Shared Function FileName() As String
        ' Get the name of the executing application.
        Dim sz As String = System.Reflection.Assembly.GetEntryAssembly().Location

        ' The name comes from the entry executable, so each application keeps its own file;
        ' "Sales.exe" gives "Sales_RM.dat".
        sz = Path.GetFileNameWithoutExtension(sz)
        ' Give it an rm.dat extension.
        sz = String.Format("{0}_RM.dat", sz)

        ' Return the file name.
        Return sz
    End Function

    ''' <summary>Method to load the settings from isolated storage.</summary>
    ''' <returns>New report menu settings with the loaded settings.</returns>
    Public Shared Function Load() As ReportMenuSettings
        ' This stays Nothing if the file holds a null table, and Load then returns Nothing
        ' rather than defaults.
        Dim rms As ReportMenuSettings = Nothing

        ' Load and Save must use the same store scope and FileName, or saved settings are
        ' never found. Any failure, such as a missing file on first run, falls through to the
        ' defaults.
        Dim isoFile As IsolatedStorageFile = Nothing
        Dim stream As IsolatedStorageFileStream = Nothing
        Try
            ' Get the isolated storage object.
            isoFile = IsolatedStorageFile.GetStore( _
              IsolatedStorageScope.Assembly Or IsolatedStorageScope.Domain Or _
              IsolatedStorageScope.User, Nothing, Nothing)

            ' Create the input stream for the file.
            stream = New IsolatedStorageFileStream(FileName(), _
              FileMode.Open, FileAccess.Read, isoFile)
            ' A name-to-value table is stored instead of the class itself, so a file from a
            ' class with more or fewer fields still loads.
            Dim serializer As New DataContractSerializer(GetType(Hashtable))

            ' Read the hash table.
            Dim table As Hashtable = CType(serializer.ReadObject(stream), Hashtable)

            ' Close the streams.
            stream.Close()
            isoFile.Close()

            ' Create settings object.
            If table IsNot Nothing Then
                rms = New ReportMenuSettings()

                ' Read each field back.
                Dim fi As FieldInfo() = GetType(ReportMenuSettings).GetFields()
                ' Only public fields are restored; a field missing from the file keeps its
                ' initializer value, such as ShowPreview = True.
                For Each f As FieldInfo In fi
                    If table.ContainsKey(f.Name) Then
                        ' A stored value whose type does not match the field makes SetValue
                        ' throw, and the catch below returns defaults.
                        f.SetValue(rms, table(f.Name))
                    End If
                Next
            End If

            ' Return the new settings.
            Return rms
        Catch ex As Exception
            ' Any settings already read are discarded here; the caller gets a fresh default
            ' object.
            Return New ReportMenuSettings()
        Finally
            If stream IsNot Nothing Then stream.Close()
            If isoFile IsNot Nothing Then isoFile.Close()
        End Try
    End Function

    ''' <summary>Method to save the settings to isolated storage.</summary>
    Public Sub Save()
        ' Get the isolated storage object.
        Dim isoFile As IsolatedStorageFile = IsolatedStorageFile.GetStore( _
          IsolatedStorageScope.Assembly Or IsolatedStorageScope.Domain Or _
          IsolatedStorageScope.User, Nothing, Nothing)

        Dim stream As IsolatedStorageFileStream = Nothing
        Try
        Dim serializer As New DataContractSerializer(GetType(Hashtable))
        ' FileMode.Create truncates any older file, so a shorter table leaves no stale bytes
        ' behind.
        stream = New IsolatedStorageFileStream(FileName(), _
            FileMode.Create, FileAccess.Write, isoFile)
        Dim table As New Hashtable()

        ' Get the fields.
        Dim fi As FieldInfo() = GetType(ReportMenuSettings).GetFields()

        ' Save each field.
        For Each f As FieldInfo In fi
            ' Every public field is written; a new public field must hold a value
            ' DataContractSerializer can write inside a Hashtable.
            table.Add(f.Name, f.GetValue(Me))
        Next
        serializer.WriteObject(stream, table)

        ' Close the streams.
        stream.Close()
        isoFile.Close()
        Finally
            If stream IsNot Nothing Then stream.Close()
            isoFile.Close()
        End Try
    End Sub
#End Region

End Class
#End Region

#Region "Report Menu Form Class"
''' <summary>
''' Button clicks forward to base-class actions, and the overrides below apply the base class's
''' visibility, enabled and text requests to this form's buttons.
''' </summary>
Public Class frmReportMenu

    Public Sub New(ByVal objEngine As CReportEngine)
        InitializeComponent()
        ' InitializeComponent must run first because the overrides below use the buttons it
        ' creates.
        SetupForm(objEngine)
    End Sub

    Public Sub New()
        ' The engine passed on is Nothing.
        Me.New(Nothing)
    End Sub

#Region "Protected Control Event Handlers"
#Region "The methods hooked up to the events."
    Private Sub cmdDesign_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDesign.Click
        DesignReport()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDelete.Click
        DeleteReport()
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCopy.Click
        CopyReport()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEdit.Click
        EditReport()
    End Sub

    Private Sub cmdSetLogo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSetLogo.Click
        SetLogo()
    End Sub

    Private Sub cmdFavorites_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFavorites.Click
        FavoriteCreate()
    End Sub

    Private Sub cmdFavoritesManage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFavoritesManage.Click
        FavoritesManage()
    End Sub
#End Region
#End Region

#Region "Protected Overridden Methods Front End Controls"
    ''' <summary>OVERRIDE to set the logo text when needed.</summary>
    ''' <param name="szText">Text to set the logo text to.</param>
    Protected Overrides Sub SetLogoText(ByVal szText As String)
        cmdSetLogo.Text = szText
    End Sub

    ''' <summary>OVERRIDE to set the visibility for the favorites.</summary>
    ''' <param name="bVisible">True if favorites button should be made visible, false if not.</param>
    Protected Overrides Sub FavoritesVisible(ByVal bVisible As Boolean)
        cmdFavorites.Visible = bVisible
    End Sub

    ''' <summary>OVERRIDE to let the derived class set the visibility of the manage favorites button.</summary>
    ''' <param name="bVisible">True if visible, false if not.</param>
    Protected Overrides Sub FavoritesManageVisible(ByVal bVisible As Boolean)
        cmdFavoritesManage.Visible = bVisible
    End Sub

    ''' <summary>OVERRIDE to enable or disable the edit button.</summary>
    ''' <param name="bEnabled">True if enabled, false if not.</param>
    Protected Overrides Sub EditEnabled(ByVal bEnabled As Boolean)
        cmdEdit.Enabled = bEnabled
    End Sub

    ''' <summary>OVERRIDE to enable or disable the copy button.</summary>
    ''' <param name="bEnabled">True if enabled, false if not.</param>
    Protected Overrides Sub CopyEnabled(ByVal bEnabled As Boolean)
        cmdCopy.Enabled = bEnabled
    End Sub

    ''' <summary>OVERRIDE to enable or disable the delete button.</summary>
    ''' <param name="bEnabled">True if enabled, false if not.</param>
    Protected Overrides Sub DeleteEnabled(ByVal bEnabled As Boolean)
        cmdDelete.Enabled = bEnabled
    End Sub

    ''' <summary>OVERRIDE to enable or disable the favorites button.</summary>
    ''' <param name="bEnabled">True if enabled, false if not.</param>
    Protected Overrides Sub FavoritesEnabled(ByVal bEnabled As Boolean)
        cmdFavorites.Enabled = bEnabled
    End Sub

    ''' <summary>OVERRIDE to enable or disable the design button.</summary>
    ''' <param name="bEnabled">True if enabled, false if not.</param>
    Protected Overrides Sub DesignEnabled(ByVal bEnabled As Boolean)
        cmdDesign.Enabled = bEnabled
    End Sub
#End Region

End Class
#End Region
