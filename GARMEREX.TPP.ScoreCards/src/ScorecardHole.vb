' Defines the hole header row, whose cells start out holding their own numbers plus fixed column
' labels. SetupHoles supplies the course hole names and the quota caption ahead of SetupLayout;
' without it, only numbers are shown. SetupLayout then rewrites each numbered cell whose text
' still matches its position with the hole's name, or with its number shifted for the back nine.
' Cells whose text has been changed are left alone because that text no longer parses to their
' index.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
''' <summary>
''' Scorecard Hole Row
''' </summary>
<Serializable()> _
Friend Class ScorecardHole
    Inherits ScoreCardRow

    Public Sub New()
        ' Default Values
        For nHole As Integer = 1 To 18
            Me(nHole).Text = nHole.ToString
        Next
        Out.Text = "OUT"
        [In].Text = "IN"
        Total.Text = "TOT"
        HCP.Text = "HCP"
        Net.Text = "NET"
        ESC.Text = "ESC"
        Caption.Text = "Hole"
        Caption.TextAlignment = DataDynamics.ActiveReports.TextAlignment.Left
    End Sub


#Region "Properties"

    Public Enum HoleDisplayValues
        <System.ComponentModel.Description("Hole Name")> [Name]
        <System.ComponentModel.Description("Hole Number")> Number
    End Enum
    ''' <summary>
    ''' Names are the default display, but they appear only when SetupHoles has supplied a name list
    ''' and the hole has a nonblank name.
    ''' </summary>
    Private m_nHoleDisplay As HoleDisplayValues = HoleDisplayValues.Name
    <System.ComponentModel.Category("(Data Setup)")> _
    Public Property HoleDisplay() As HoleDisplayValues
        Get
            Return m_nHoleDisplay
        End Get
        Set(ByVal value As HoleDisplayValues)
            m_nHoleDisplay = value
        End Set
    End Property

#End Region

    Private m_objNames As CCourseHoleNames

    <IntelligentName("Scorecard Row"), _
    System.ComponentModel.Category("(Description)"), _
            ScorecardSave(False)> _
    Public Overrides ReadOnly Property RowType() As String
        Get
            Return "Holes"
        End Get
    End Property

    Public Sub SetupHoles(ByVal objNames As CCourseHoleNames, ByVal bQuota As Boolean)
        m_objNames = objNames

        ' Change HCP to PTS for quota
        If bQuota AndAlso (HCP.Text = "HCP") Then
            HCP.Text = "PTS"
        End If

    End Sub

    ''' <summary>
    ''' Fills 18 cells for Side18 and 9 otherwise. Back adds 9, so cell 3 shows hole 12.
    ''' </summary>
    Public Overrides Sub SetupLayout(ByVal nSide As Infrastructure.TPPSide)
        MyBase.SetupLayout(nSide)
        Dim nStartIndex As Integer
        If nSide = Infrastructure.TPPSide.Side18 Then
            nStartIndex = 18
        Else
            nStartIndex = 9
        End If
        Dim nOffset As Integer
        If nSide = Infrastructure.TPPSide.Back Then
            nOffset = 9
        Else
            nOffset = 0
        End If
        With Me
            For nHole As Integer = 1 To nStartIndex
                Dim iHole As Double
                ' Parses under the current culture with integer style; for Back, cell 5 still
                ' reading 5 becomes hole 14 and takes that hole's name if one exists. Once a cell
                ' has been rewritten to a name or an offset number, it no longer matches its
                ' index, so a later call keeps its text.
                If Double.TryParse(Me(nHole).Text, Globalization.NumberStyles.Integer, _
                   System.Globalization.CultureInfo.CurrentCulture, iHole) Then
                    If CInt(iHole) = nHole Then

                        ' Select hole number or name
                        Dim nTargetHole As Integer = nHole + nOffset
                        Dim strHoleName As String = nTargetHole.ToString
                        If (m_nHoleDisplay = HoleDisplayValues.Name) AndAlso (m_objNames IsNot Nothing) Then
                            ' Find the hole name
                            Dim objName As CCourseHoleName
                            objName = m_objNames.Find(nHole + nOffset)
                            If (objName IsNot Nothing) AndAlso (Not General.StringEmpty(objName.Name)) Then
                                strHoleName = objName.Name
                            End If
                        End If
                        Me(nHole).Text = strHoleName
                    End If
                End If
            Next
        End With
    End Sub

End Class
