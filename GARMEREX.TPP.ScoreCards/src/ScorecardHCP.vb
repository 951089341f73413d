' Defines the handicap allocation row: it captions itself Handicap, reports a fixed row type that
' is excluded from saving, and binds to a course tee by passing the HCP data selector to the
' shared tee-row setup.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
''' <summary>
''' Scorecard Handicap Allocation Row
''' </summary>
<Serializable()> _
Friend Class ScorecardHCP
    Inherits ScorecardRowTeeBase

    Sub New()
        ' Default Values
        Caption.Text = "Handicap"
    End Sub

    <IntelligentName("Scorecard Row"), _
        System.ComponentModel.Category("(Description)"), _
        ScorecardSave(False)> _
    Public Overrides ReadOnly Property RowType() As String
        Get
            Return "Handicap Allocation"
        End Get
    End Property

    Friend Overloads Sub SetTee(ByVal objCourseTee As CCourseTee, ByVal nSide As Infrastructure.TPPSide)
        MyBase.SetTee(objCourseTee, nSide, ScorecardRowData.HCP)
    End Sub


End Class
