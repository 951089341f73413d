Imports System
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
Imports System.ComponentModel
''' <summary>
''' Tee Row (appears in the left corner of Player name row, displayed as "YDS" if the option to show it is checked on the design tab
''' </summary>
<Serializable()> Friend Class ScorecardTee
    Inherits ScorecardRowTeeBase

    Private m_bUseTeeName As Boolean = True

    <CategoryAttribute("(Data Setup)")> _
    Public Property UseTeeName() As Boolean
        Get
            Return m_bUseTeeName
        End Get
        Set(ByVal Value As Boolean)
            m_bUseTeeName = Value
        End Set
    End Property

    Friend Overloads Sub SetTee(ByVal objCourseTee As CCourseTee, ByVal nSide As TPPSide)

        ' When UseTeeName is off, the caption keeps its existing text, which is "Yards" from
        ' the constructor.
        If UseTeeName Then
            ' The tee label is renamed to the tee name (White, Gold, etc)
            Caption.Text = objCourseTee.Name
        End If

        ' This runs after the caption rename. The third argument is the length of the shared
        ' ScorecardRowData array.
        MyBase.SetTee(objCourseTee, nSide, ScoreCardRow.ScorecardRowData.Length)

    End Sub


    ''' <summary>
    ''' RowType is a fixed per-class label for the designer and is marked not to be saved.
    ''' </summary>
    <ScorecardSave(False), IntelligentName("Scorecard Row"), CategoryAttribute("(Description)")> _
    Public Overrides ReadOnly Property RowType() As String
        Get
            Return "Tee and Yardage"
        End Get
    End Property

    Public Sub New()
        MyBase.New()

        Caption.Text = "Yards"

    End Sub

End Class
