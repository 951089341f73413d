' Presents the current tournament's pairings in a selection control so the user can pick one,
' optionally preselecting a given default. The constructor loads the control, and callers can then
' check LoadedOK before relying on the Pairing property.
Imports System.Windows.Forms
Imports GARMEREX.TPP.BusinessLayer

Public Class frmPairingSelection
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom
    Private m_objPairings As CPairings

    Public Sub New( _
        Optional ByVal nMode As ctlPairingSelection.RoundTypes = 0, _
        Optional ByVal objPairingDefault As CPairing = Nothing _
    )
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(nMode, objPairingDefault)
    End Sub

    Public Function LoadedOK() As Boolean
        ' Counts as loaded only when the control reports at least one round.
        Return psSelect.RoundCount > 0
    End Function
    Private Sub SetupForm( _
            Optional ByVal nMode As ctlPairingSelection.RoundTypes = 0, _
            Optional ByVal objPairingDefault As CPairing = Nothing _
        )

        m_objPairings = g_objTournament.Pairings()

        psSelect.SetupControl(m_objPairings, nMode, False)
        ' The default is applied only when rounds loaded and a default was supplied.
        If LoadedOK() Then
            If objPairingDefault Is Nothing = False Then
                psSelect.Pairing = objPairingDefault
            End If
        End If
    End Sub
    Public Property Pairing() As CPairing
        Get
            Return psSelect.Pairing
        End Get
        Set(ByVal Value As CPairing)
            psSelect.Pairing = Value
        End Set
    End Property

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' With nothing selected, DialogResult is left unchanged.
        If psSelect.Pairing Is Nothing = False Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
End Class
