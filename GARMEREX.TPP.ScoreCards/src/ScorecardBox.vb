''' <summary>
''' Box
''' </summary>
<Serializable()> _
Friend Class ScorecardBox
    Inherits ScorecardSingleItem

    ''' <summary>
    ''' These initial values are the baseline that ToXML compares against, so a box left with black
    ''' lines, white fill, solid style and width 1 writes none of these four properties; changing a
    ''' default here changes which values get written.
    ''' </summary>
    Private m_objLineColor As Color = Color.Black
    Private m_objBackColor As Color = Color.White
    Private m_nLineStyle As DataDynamics.ActiveReports.Document.PenStyles = DataDynamics.ActiveReports.Document.PenStyles.Solid
    Private m_sLineWidth As Short = 1

    <System.ComponentModel.Category("Appearance")> _
    Public Property LineColor() As Color
        Get
            Return m_objLineColor
        End Get
        Set(ByVal objColor As Color)
            m_objLineColor = objColor
        End Set
    End Property

    ''' <summary>
    ''' BackColor is a Color property, so it is saved by ARGB comparison, and Transparent is always
    ''' written.
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    Public Property BackColor() As Color
        Get
            Return m_objBackColor
        End Get
        Set(ByVal objColor As Color)
            m_objBackColor = objColor
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property LineStyle() As DataDynamics.ActiveReports.Document.PenStyles
        Get
            Return m_nLineStyle
        End Get
        Set(ByVal nVal As DataDynamics.ActiveReports.Document.PenStyles)
            m_nLineStyle = nVal
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property LineWidth() As Short
        Get
            Return m_sLineWidth
        End Get
        Set(ByVal nVal As Short)
            ' No range check is made; any Short, including zero or a negative width, is stored as
            ' given.
            m_sLineWidth = nVal
        End Set
    End Property

End Class
