' Hooks merchandise/points and gift certificate management into the host application as a report
' plug-in. Initialize stores the host, adds a separator and two menu items under the host's
' other-plugins menu, and builds a prize engine from the host's engine. Close takes those items
' back out and drops both references. The forms receive this object and reach the host,
' tournament, engines and progress bar through the Friend accessors.
Imports GARMEREX.TPP.Plugins.Merchandise.modTPPMerchandise
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.Scoring.PostProcess
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.Utilities
Imports FlexGridFunctions
Imports GARMEREX.TPP.Scoring.OptionForms
Imports System.Windows.Forms
Public Class TPPMerchandise
    Implements ITPPPlugInReport

    ''' <summary>
    ''' Assigned by Initialize and cleared by Close; Tournament, TPPEngine and SetProgressBar
    ''' dereference it, so they only work between those two calls.
    ''' </summary>
    Private m_objHost As ITPPHost
    Private m_objMenuRoot As MenuItem
    Private m_objMenuBuild As MenuItem
    Private m_objMenuSep As MenuItem
    Private m_objMenuGC As MenuItem
    Private m_objTPPPrizeEngine As CTPPPrizeEngine


    ''' <summary>
    ''' Me is passed so the form can call back into the host through the Friend accessors, and the
    ''' form is shown as an MDI child of the host's main window.
    ''' </summary>
    Private Sub MenuItemBuild_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objForm As New frmDistributionBuild(Me)
        SetupMDIChildForm(objForm, m_objHost.MainForm)
    End Sub
    Private Sub MenuItemGC_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objForm As New frmGiftCertificate(Me, False)
        SetupMDIChildForm(objForm, m_objHost.MainForm)
    End Sub
    ''' <summary>
    ''' Removes only the three items Initialize added, so other entries under the same host menu
    ''' stay; the check skips removal when no menu root was stored.
    ''' </summary>
    Public Function Close() As Boolean Implements ITPPPlugInReport.Close
        If m_objMenuRoot IsNot Nothing Then
            m_objMenuRoot.MenuItems.Remove(m_objMenuSep)
            m_objMenuRoot.MenuItems.Remove(m_objMenuBuild)
            m_objMenuRoot.MenuItems.Remove(m_objMenuGC)
        End If
        m_objHost = Nothing
        m_objTPPPrizeEngine = Nothing
        Return True
    End Function
    Public Sub Initialize(ByVal objHost As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost) Implements ITPPPlugInReport.Initialize
        m_objHost = objHost
        m_objMenuRoot = m_objHost.FindMenu(TPPHostMenu.OtherPlugins)
        m_objMenuSep = m_objMenuRoot.MenuItems.Add("-")
        m_objMenuBuild = New MenuItem("Merchandise/Points Management", AddressOf MenuItemBuild_Click)
        m_objMenuRoot.MenuItems.Add(m_objMenuBuild)
        m_objMenuGC = New MenuItem("Gift Certificate Management", AddressOf MenuItemGC_Click)
        m_objMenuRoot.MenuItems.Add(m_objMenuGC)
        ' Created last, because TPPEngine reads m_objHost, which must already be assigned.
        m_objTPPPrizeEngine = New CTPPPrizeEngine(TPPEngine)

    End Sub

    Public ReadOnly Property Name() As String Implements ITPPPlugInReport.Name
        Get
            Return "Merchandise/Points"
        End Get
    End Property
    Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugInReport.Show

    End Function
    Public Sub TournamentChange() Implements ITPPPlugInReport.TournamentChange
        If m_objMenuRoot IsNot Nothing Then
            Dim bEnable As Boolean = (m_objHost.Tournament IsNot Nothing)
        End If
    End Sub

    Friend Function Host() As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost
        Return m_objHost
    End Function
    Friend Sub SetProgressBar(ByVal szText As String, ByVal nValue As Integer)
        m_objHost.SetProgressBar(szText, nValue)
    End Sub
    Friend Function Tournament() As GARMEREX.TPP.BusinessLayer.CTournament
        Return m_objHost.Tournament
    End Function
    Friend Function TPPEngine() As GARMEREX.TPP.BusinessLayer.CTPPEngine
        Return m_objHost.TPPEngine
    End Function
    Friend Function TPPPrizeEngine() As CTPPPrizeEngine
        Return m_objTPPPrizeEngine
    End Function
    Public Sub Test()
        Try

            ' Opens the gift certificate form as the menu would and shows any exception text in a
            ' message box.
            MenuItemGC_Click(Me, Nothing)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' szFormName is a class name relative to this plug-in's namespace. For example,
    ''' "frmGiftCertificate" becomes "GARMEREX.TPP.Plugins.Merchandise.frmGiftCertificate". The form
    ''' needs a constructor taking (TPPMerchandise, Boolean). True is passed here, while the menu
    ''' passes False.
    ''' </summary>
    Public Function ReportForm(ByVal szFormName As String) As System.Windows.Forms.Form Implements ITPPPlugInReport.ReportForm
        szFormName = String.Format("{0}.{1}", Me.GetType.Namespace, szFormName)
        ' Type.GetType gets a namespace-qualified but not assembly-qualified name, so it searches
        ' the executing assembly and the core library, and returns Nothing for a name it cannot
        ' find.
        Dim objType As Type = GetType(String).GetType(szFormName)

        Return Activator.CreateInstance(objType, New Object() {Me, True})


    End Function

    Public ReadOnly Property ReportGroupCriteria() As String Implements ITPPPlugInReport.ReportGroupCriteria
        Get
            ' This is the same namespace that ReportForm puts in front of form names.
            Return Me.GetType.Namespace
        End Get
    End Property

End Class
