' A row type that adds nothing to ScoreCardRow except a fixed RowType label.
Imports System
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
Imports System.ComponentModel
''' <summary>
''' A Blank Row
''' </summary>
<Serializable()> Friend Class ScorecardStatistic
    Inherits ScoreCardRow

    ''' <summary>
    ''' RowType is read-only and always returns "Blank Row". Its attributes mark it as not saved and
    ''' put it in the Description category.
    ''' </summary>
    <ScorecardSave(False), IntelligentName("Scorecard Row"), CategoryAttribute("(Description)")> _
    Public Overrides ReadOnly Property RowType() As String
        Get
            Return "Blank Row"
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub
End Class
