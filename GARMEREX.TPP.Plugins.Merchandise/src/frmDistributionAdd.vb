' A dialog for adding a prize distribution that delegates editing to the embedded mdDist control,
' either blank or pre-filled from a template. Each constructor runs the designer setup and then
' SetupForm. The OK button is enabled only while the control's Change event reports IsOK. Callers
' read the edited result through Distribution.
Imports GARMEREX.TPP.BusinessLayer
Partial Public Class frmDistributionAdd

	Public Sub New(ByVal objTPP As GARMEREX.TPP.Plugins.Merchandise.TPPMerchandise, ByVal objDistList As CPrizeDistributions)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

		SetupForm(objTPP, objDistList)

    End Sub
    Public Sub New(ByVal objTPP As GARMEREX.TPP.Plugins.Merchandise.TPPMerchandise, ByVal objDistList As CPrizeDistributions, ByVal objTemplate As GARMEREX.TPP.BusinessLayer.CPrizeDistribution)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

		SetupForm(objTPP, objDistList, objTemplate)

    End Sub

    Private m_objDistList As CPrizeDistributions
    Private m_objTPP As TPPMerchandise

	''' <summary>
	''' A non-Nothing objDist seeds the control from that template; otherwise the control starts
	''' blank.
	''' </summary>
	Private Sub SetupForm(ByVal objTPP As GARMEREX.TPP.Plugins.Merchandise.TPPMerchandise, ByVal objDistList As CPrizeDistributions, Optional ByVal objDist As CPrizeDistribution = Nothing)
        SetWaitCursor(True)

        m_objTPP = objTPP
        m_objDistList = objDistList

        If objDist Is Nothing Then
            mdDist.LoadControl(objTPP, objDistList)
        Else
            mdDist.LoadControlFromTemplate(objTPP, objDistList, objDist)
        End If

        ' OK starts disabled until the first Change event finds the control's content acceptable.
        cmdOK.Enabled = False

		SetWaitCursor(False)
	End Sub

    Private Function Save() As Boolean
        Return mdDist.Save()
    End Function

    ''' <summary>
    ''' Returns the control's current distribution, which is meaningful once OK has closed the
    ''' dialog.
    ''' </summary>
    Public Function Distribution() As CPrizeDistribution
        Return mdDist.Distribution
    End Function

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' If the save fails, DialogResult stays unset, so the dialog remains open for correction.
        If Save() Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub mdDist_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mdDist.Change
        cmdOK.Enabled = mdDist.IsOK()
    End Sub
End Class
