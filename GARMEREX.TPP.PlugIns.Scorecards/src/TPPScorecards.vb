' Adds a "Score Cards" menu to the host's main menu during Initialize, enables it only while the
' host has a tournament, and removes it again in Close. The menu items open either the custom
' scorecard MDI child form or a modal import/export dialog. Both work against one shared score
' card engine that is built from the host's engine. Engine events send finished reports and
' progress back to the host. Initialize must run before Show or any menu handler, because they
' depend on the host and engine it sets.
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP
Imports GARMEREX.TPP.ScoreCards
Imports GARMEREX.Infrastructure.Utilities
Public Class TPPScorecards
    Implements ITPPPlugIn

    ''' <summary>
    ''' Holds the open scorecard form, or Nothing. Show sets it and m_frmCard_Closed clears it, so
    ''' the import handlers refresh the cards only while a form exists.
    ''' </summary>
    Private WithEvents m_frmCard As GARMEREX.TPP.PlugIns.Scorecards.frmCustomScorecard
    ''' <summary>
    ''' Declared WithEvents so the engine's DisplayScorecard and ProgressChanged events reach the
    ''' handlers below. It is created once in Initialize and shared by every form and dialog this
    ''' class opens.
    ''' </summary>
    Private WithEvents m_objEngine As CTppScoreCardEngine

    Private m_objHost As ITPPHost
    Private m_objMenuRoot As MenuItem
    Private m_objMenuItem As MenuItem
    Private m_objMenuSep As MenuItem
    Private m_objMenuExport As MenuItem
    Private m_objMenuImport As MenuItem
    Private m_objMenuImportWeb As MenuItem

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Show()
    End Sub

    Private Sub MenuItem_Import(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bResult As Boolean

        bResult = ShowImportExport(ImportExportModes.Import)
        ' The cards are reloaded only when the dialog ended with OK and the scorecard form is
        ' still open.
        If bResult = True AndAlso Not m_frmCard Is Nothing Then
            m_frmCard.PopulateCards()
        End If
    End Sub

    Private Sub MenuItem_Export(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowImportExport(ImportExportModes.Export)
    End Sub

    Private Sub MenuItem_ImportWeb(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bResult As Boolean

        bResult = ShowImportExport(ImportExportModes.ImportFromWeb)
        If bResult = True AndAlso Not m_frmCard Is Nothing Then
            m_frmCard.PopulateCards()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog loaded and was closed with OK. If it fails to load, it is
    ''' closed and disposed without being shown, and the same internet-connection message appears
    ''' for every mode, including plain file import and export.
    ''' </summary>
    Private Function ShowImportExport(ByVal nMode As GARMEREX.TPP.ScoreCards.ImportExportModes) As Boolean
        Dim objDlg As GARMEREX.TPP.ScoreCards.frmImportExport
        Dim eResult As DialogResult
        Dim rc As Boolean = False


        objDlg = New GARMEREX.TPP.ScoreCards.frmImportExport(m_objEngine, nMode)

        If objDlg.LoadedOK Then
            ' SetupModalDialog shows the dialog modally, and its DialogResult decides the return
            ' value.
            eResult = SetupModalDialog(objDlg, True, Nothing)
            rc = eResult = DialogResult.OK
        Else
            objDlg.Close()
            objDlg.Dispose()
            MessageBox.Show("A connection to the internet could not be established.", m_objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return rc
    End Function

#Region " ITPPPlugIn Members "
    Public Function Close() As Boolean Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Close
        If Not m_objMenuRoot Is Nothing Then
            If Not m_objMenuItem Is Nothing Then
                m_objMenuRoot.MenuItems.Remove(m_objMenuItem)
            End If
            If Not m_objMenuSep Is Nothing Then
                m_objMenuRoot.MenuItems.Remove(m_objMenuSep)
            End If
            If Not m_objMenuImport Is Nothing Then
                m_objMenuRoot.MenuItems.Remove(m_objMenuImport)
            End If
            If Not m_objMenuExport Is Nothing Then
                m_objMenuRoot.MenuItems.Remove(m_objMenuExport)
            End If
            If Not m_objMenuImportWeb Is Nothing Then
                m_objMenuRoot.MenuItems.Remove(m_objMenuImportWeb)
            End If
            ' The root is detached from the host menu after its children have been removed from
            ' it.
            m_objHost.MainMenu.Remove(m_objMenuRoot)
        End If

        m_objMenuItem = Nothing
        m_objHost = Nothing

        'Return value is ignored.
        Close = True
    End Function

    Public Sub Initialize(ByVal objHost As ITPPHost) Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Initialize
        Dim objToolsMenu As MenuItem

        m_objHost = objHost
        m_objEngine = New CTppScoreCardEngine(TPPEngine())

        ' The root is inserted at the position of the host's other-plugins menu, found through
        ' that menu's Index.
        objToolsMenu = m_objHost.FindMenu(TPPHostMenu.OtherPlugins)

        m_objMenuRoot = New MenuItem("Score Cards")
        ' The root starts disabled, and TournamentChange enables it once the host has a
        ' tournament.
        m_objMenuRoot.Enabled = False
        m_objHost.MainMenu.Add(objToolsMenu.Index, m_objMenuRoot)    'Tools Menu

        m_objMenuItem = New MenuItem("Score Cards", AddressOf MenuItem_Click)
        m_objMenuRoot.MenuItems.Add(m_objMenuItem)
        ' A caption of "-" makes a WinForms MenuItem draw as a separator line.
        m_objMenuSep = New MenuItem("-")
        m_objMenuRoot.MenuItems.Add(m_objMenuSep)
        m_objMenuExport = New MenuItem("Export", AddressOf MenuItem_Export)
        m_objMenuRoot.MenuItems.Add(m_objMenuExport)
        m_objMenuImport = New MenuItem("Import", AddressOf MenuItem_Import)
        m_objMenuRoot.MenuItems.Add(m_objMenuImport)
        m_objMenuImportWeb = New MenuItem("Import from GARMEREX Server", AddressOf MenuItem_ImportWeb)
        m_objMenuRoot.MenuItems.Add(m_objMenuImportWeb)
    End Sub


    Public ReadOnly Property Name() As String Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Name
        Get
            Name = "Score Cards"
        End Get
    End Property

    Public Function Show() As System.Windows.Forms.DialogResult Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Show
        ' Show does nothing when there is no tournament. It assigns no return value, so callers
        ' always get DialogResult.None.
        If Not Tournament() Is Nothing Then
            ' The engine is pointed at the current tournament before the form that uses it is
            ' built.
            m_objEngine.Tournament = Tournament()


            ' Each call creates a new form, and the WithEvents field then handles Closed for the
            ' newest form only.
            m_frmCard = New GARMEREX.TPP.PlugIns.Scorecards.frmCustomScorecard(m_objEngine, Me)

            SetupMDIChildForm(m_frmCard, m_objHost.MainForm)
        End If

    End Function

    Public Sub TournamentChange() Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.TournamentChange
        ' This guard covers calls made before Initialize or after Close, which sets the host to
        ' Nothing.
        If Not m_objMenuRoot Is Nothing AndAlso Not m_objHost Is Nothing Then
            m_objMenuRoot.Enabled = Not (m_objHost.Tournament Is Nothing)
        End If
    End Sub
#End Region

    Friend Function Host() As ITPPHost
        Host = m_objHost
    End Function

    Friend Function Tournament() As CTournament
        Tournament = m_objHost.Tournament
    End Function

    Friend Function TPPEngine() As CTPPEngine
        TPPEngine = m_objHost.TPPEngine
    End Function

    Private Sub m_objEngine_DisplayScorecard(ByVal rpt As Object, ByVal e As System.EventArgs) Handles m_objEngine.DisplayScorecard
        m_objHost.DisplayReport(rpt, "Scorecards")
        ' A finished report clears the progress bar by passing no text and a value of 0.
        m_objHost.SetProgressBar(Nothing, 0)
    End Sub

    Private Sub m_objEngine_ProgressChanged(ByVal sender As Object, ByVal e As GARMEREX.TPP.ScoreCards.TPPScoreCardProgressEventArgs) Handles m_objEngine.ProgressChanged
        m_objHost.SetProgressBar(e.Text, e.Value)
    End Sub

    Private Sub m_frmCard_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_frmCard.Closed
        ' Clearing the field stops later imports from repopulating a form that has already closed.
        m_frmCard = Nothing
    End Sub
End Class
