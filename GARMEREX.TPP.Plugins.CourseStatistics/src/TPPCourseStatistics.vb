Imports System.Windows.Forms

Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.UserProfile
Imports GARMEREX.Infrastructure.PlugIn
Imports GARMEREX.TPP.Infrastructure.PlugIn

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.PluginInterface

''' <summary>
''' Report plug-in for course statistics. The Friend helpers below use m_objHost, so they need
''' Initialize to have run and Close not yet.
''' </summary>
Public Class TPPCourseStatistics
    Implements ITPPPlugInReport

    'keep a reference to the plugin host
    Private m_objHost As ITPPHost

    '****************************************************************
    'sub to close object
    'a close prepares the object for closing
    'it is called when the application is closing (not the object)
    'so there will be calls to send the plugin a close then set it
    'to NOTHING.   Note the destructor for the class should not be
    'used to close because releasing the object reference object may
    'not occur but only be marked for decommissioning
    '****************************************************************
    Public Function Close() As Boolean Implements ITPPPlugIn.Close
        m_objHost = Nothing

    End Function

    '****************************************************************
    'interface sub to initialize
    '****************************************************************
    Public Sub Initialize(ByVal objHost As ITPPHost) Implements ITPPPlugIn.Initialize
        m_objHost = objHost
    End Sub

    Public ReadOnly Property Name() As String Implements ITPPPlugIn.Name
        Get
            Return "Two Round Pairings with Alphabetical Directory"
        End Get
    End Property

    Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show

    End Function

    Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange

    End Sub

    '****************************************************************
    'function to show and return report form
    '****************************************************************
    Public Function ReportForm(ByVal szFormName As String) As System.Windows.Forms.Form Implements ITPPPlugInReport.ReportForm
        Dim szFullFormName As String
        ' The form is looked up in this class's namespace, so szFormName must be a bare class
        ' name, e.g. "frmCourseStatistics" becomes
        ' "GARMEREX.TPP.Plugins.CourseStatistics.frmCourseStatistics".
        szFullFormName = String.Format("{0}.{1}", Me.GetType.Namespace, szFormName)

        Dim objType As Type
        objType = Type.GetType(szFullFormName)
        ' If no such type is found, objType is Nothing and CreateInstance throws. The form must
        ' have a constructor that takes this plug-in.
        Return CType(Activator.CreateInstance(objType, New Object() {Me}), Form)

    End Function
    Public ReadOnly Property ReportGroupCriteria() As String Implements ITPPPlugInReport.ReportGroupCriteria
        Get
            ' The same namespace string that ReportForm puts in front of form names.
            Return Me.GetType.Namespace

        End Get
    End Property

    Friend Function Host() As ITPPHost
        Return m_objHost
    End Function

    Friend Sub SetProgressBar(ByVal szText As String, ByVal nValue As Integer)
        m_objHost.SetProgressBar(szText, nValue)
    End Sub

    Friend Function Tournament() As GARMEREX.TPP.BusinessLayer.CTournament
        ' Throws InvalidCastException if the host's Tournament is not a CTournament.
        Return CType(m_objHost.Tournament, GARMEREX.TPP.BusinessLayer.CTournament)
    End Function

    Friend Function TPPEngine() As GARMEREX.TPP.BusinessLayer.CTPPEngine
        Return CType(m_objHost.TPPEngine, GARMEREX.TPP.BusinessLayer.CTPPEngine)
    End Function

End Class
