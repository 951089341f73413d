' Implements the host's report plug-in contract: the host passes itself to Initialize, and the
' plug-in keeps that reference until Close clears it. ReportForm builds a form class name inside
' this class's own namespace and creates that form, passing the plug-in to its constructor. The
' form can then reach the tournament, the engine and the progress bar through the Friend helpers,
' which all forward to the stored host.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.PlugIn

#Region "ITPPPlugInReport"
Public Class TPPPairingSlick
    Implements ITPPPlugInReport

    ''' <summary>
    ''' Set by Initialize and cleared by Close, so Host, SetProgressBar, Tournament and TPPEngine
    ''' only work between those two calls.
    ''' </summary>
    Private m_objHost As ITPPHost

    Public Function Close() As Boolean Implements ITPPPlugIn.Close
        m_objHost = Nothing
    End Function

    Public Sub Initialize(ByVal objHost As ITPPHost) Implements ITPPPlugIn.Initialize
        m_objHost = objHost
    End Sub

    ReadOnly Property Name() As String Implements ITPPPlugIn.Name
        Get
            Return "Two Round Pairings with Alphabetical Directory"
        End Get
    End Property

    Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show
    End Function

    Sub TournamentChange() Implements ITPPPlugIn.TournamentChange

    End Sub

    Public Function ReportForm(ByVal szFormName As String) As System.Windows.Forms.Form Implements ITPPPlugInReport.ReportForm
        ' For example, a name of "FormX" becomes "<this namespace>.FormX". Type.GetType with no
        ' assembly qualifier searches only the calling assembly and mscorlib, so the form must be
        ' defined here, and an unknown name gives Nothing.
        szFormName = String.Format("{0}.{1}", [GetType]().[Namespace], szFormName)
        Dim tpForm As Type = System.Type.GetType(szFormName)

        ' The form type needs a constructor that takes one argument accepting this plug-in
        ' instance.
        Return CType(Activator.CreateInstance(tpForm, New Object() {Me}), System.Windows.Forms.Form)
    End Function

    Public ReadOnly Property ReportGroupCriteria() As String Implements ITPPPlugInReport.ReportGroupCriteria
        Get
            ' Uses the same namespace that ReportForm puts in front of form names.
            Return Me.[GetType]().[Namespace]
        End Get
    End Property

    Friend Function Host() As ITPPHost
        Return m_objHost
    End Function

    Friend Sub SetProgressBar(ByVal szText As String, ByVal nValue As Integer)
        m_objHost.SetProgressBar(szText, nValue)
    End Sub

    Friend Function Tournament() As CTournament
        ' CType throws InvalidCastException if the host's tournament is not a CTournament.
        Return CType(m_objHost.Tournament, CTournament)
    End Function

    Friend Function TPPEngine() As CTPPEngine
        Return CType(m_objHost.TPPEngine, CTPPEngine)
    End Function
End Class
#End Region
