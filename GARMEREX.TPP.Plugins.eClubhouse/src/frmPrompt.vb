''' <summary>
''' Shows the result of an import: the constructor builds the designer controls, then fills labels
''' with the total, per-status record counts and a team count, and OK returns DialogResult.OK.
''' </summary>
Public Class frmPrompt : Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Nested Objects/Enumerations/Constants "

#End Region

#Region " Public Objects/Enumerations/Constants "

#End Region

#Region " Public Events "

#End Region

#Region " Shared Methods "

#End Region

#Region " Private Methods "

    Private Sub SetupForm(ByVal nCounts() As Integer, ByVal nTeamCount As Integer)

        FormSizeChanged(Me, Nothing)

        Dim s As frmImport.ImportStatus
        Dim nTotalRecords As Integer
        ' nCounts is indexed by each ImportStatus value's integer, so it needs an element for
        ' every such value or an IndexOutOfRangeException follows; the total sums all statuses,
        ' not only those labelled below.
        For Each s In [Enum].GetValues(GetType(frmImport.ImportStatus))
            nTotalRecords += nCounts(s)
        Next
        lblRecords.Text = nTotalRecords.ToString
        lblAdded.Text = nCounts(frmImport.ImportStatus.OK)
        lblErrors.Text = nCounts(frmImport.ImportStatus.Error)
        lblExisted.Text = nCounts(frmImport.ImportStatus.Exists)
        lblSkipped.Text = nCounts(frmImport.ImportStatus.Skip)
        lblTeams.Text = nTeamCount.ToString()

    End Sub

#End Region

#Region " Protected Methods "

#End Region

#Region " Public Methods "

    Public Sub New(ByVal nCounts() As Integer, ByVal nTeamCount As Integer)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(nCounts, nTeamCount)

    End Sub

#End Region

#Region " Event Handlers "
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' On a form shown with ShowDialog, setting DialogResult closes it and hands OK back to the
        ' caller.
        Me.DialogResult = DialogResult.OK

    End Sub

#End Region

End Class
