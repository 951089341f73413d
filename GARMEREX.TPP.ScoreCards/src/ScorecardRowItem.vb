' Holds the look and placement of one cell in a scorecard row: fore, back and border colors, font,
' text, horizontal and vertical alignment, and visibility. For color and font there is also a flag
' that marks whether the cell takes that setting from its row instead. Row, HoleValue, Ignore,
' Width and Left are plain public fields set at runtime. Clone makes a shallow copy but gives the
' copy its own Font.
Imports System
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
Imports System.ComponentModel

''' <summary>
''' The TypeConverter and Editor attributes set how a property grid shows and edits the item as a
''' whole.
''' </summary>
<Serializable()> <TypeConverter(GetType(CScorecardRowTypeConverter))> <System.ComponentModel.Editor(GetType(CScorecardRowItemEditor), GetType(System.Drawing.Design.UITypeEditor))> Friend Class ScorecardRowItem
    Inherits ScorecardBase


    ''' <summary>
    ''' The defaults are black text on white with a black border.
    ''' </summary>
    Private m_objForeColor As Color = Color.Black
    Private m_objBackColor As Color = Color.White
    Private m_objBorderColor As Color = Color.Black
    Private m_szText As String
    ''' <summary>
    ''' Each instance creates its own 9-point Arial font, so no two new items share a Font object.
    ''' </summary>
    Private m_objFont As New System.Drawing.Font("Arial", 9)
    ''' <summary>
    ''' A new item is right-aligned and vertically centred unless the three-argument constructor
    ''' passes another alignment.
    ''' </summary>
    Private m_nTextAlignment As DataDynamics.ActiveReports.TextAlignment = DataDynamics.ActiveReports.TextAlignment.Right
    Private m_nVerticalTextAlignment As DataDynamics.ActiveReports.VerticalTextAlignment = DataDynamics.ActiveReports.VerticalTextAlignment.Middle

    Private m_bVisible As Boolean = True

    ''' <summary>
    ''' All four Use flags start True, so a new item is first marked to take its colors and font
    ''' from the row.
    ''' </summary>
    Private m_bUseRowForeColor As Boolean = True
    Private m_bUseRowBackColor As Boolean = True
    Private m_bUseRowBorderColor As Boolean = True
    Private m_bUseRowFont As Boolean = True

    ' Transient value not saved
    Public Row As ScoreCardRow
    ''' <summary>
    ''' Only the three-argument constructor can set HoleValue to True when the item is built; Ignore
    ''' starts False by language default.
    ''' </summary>
    Friend HoleValue As Boolean = False
    Friend Ignore As Boolean

    ''' <summary>
    ''' Width starts at 0.345 and Left at 0 until the caller places the item.
    ''' </summary>
    Public Width As Single = 0.345F
    Public Left As Single

    ''' <summary>
    ''' Returns the same fixed label for every item, whatever its content.
    ''' </summary>
    Public Function Description() As String

        Return "(Scorecard Row Item)"

    End Function

    Public Property ForeColor() As Color
        Get
            Return m_objForeColor
        End Get
        Set(ByVal Value As Color)
            m_objForeColor = Value
        End Set
    End Property

    Public Property BackColor() As Color
        Get
            Return m_objBackColor
        End Get
        Set(ByVal Value As Color)
            m_objBackColor = Value
        End Set
    End Property

    Public Property BorderColor() As Color
        Get
            Return m_objBorderColor
        End Get
        Set(ByVal Value As Color)
            m_objBorderColor = Value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return m_szText
        End Get
        Set(ByVal Value As String)
            m_szText = Value
        End Set
    End Property

    Public Property Font() As Font
        Get
            Return m_objFont
        End Get
        Set(ByVal Value As Font)
            m_objFont = Value
        End Set
    End Property

    Public Property TextAlignment() As DataDynamics.ActiveReports.TextAlignment
        Get
            Return m_nTextAlignment
        End Get
        Set(ByVal Value As DataDynamics.ActiveReports.TextAlignment)
            m_nTextAlignment = Value
        End Set
    End Property

    Public Property VerticalTextAlignment() As DataDynamics.ActiveReports.VerticalTextAlignment
        Get
            Return m_nVerticalTextAlignment
        End Get
        Set(ByVal Value As DataDynamics.ActiveReports.VerticalTextAlignment)
            m_nVerticalTextAlignment = Value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return m_bVisible
        End Get
        Set(ByVal Value As Boolean)
            m_bVisible = Value
        End Set
    End Property


    Public Property UseRowForeColor() As Boolean
        Get
            Return m_bUseRowForeColor
        End Get
        Set(ByVal Value As Boolean)
            m_bUseRowForeColor = Value
        End Set
    End Property

    Public Property UseRowBackColor() As Boolean
        Get
            Return m_bUseRowBackColor
        End Get
        Set(ByVal Value As Boolean)
            m_bUseRowBackColor = Value
        End Set
    End Property


    Public Property UseRowBorderColor() As Boolean
        Get
            Return m_bUseRowBorderColor
        End Get
        Set(ByVal Value As Boolean)
            m_bUseRowBorderColor = Value
        End Set
    End Property

    Public Property UseRowFont() As Boolean
        Get
            Return m_bUseRowFont
        End Get
        Set(ByVal Value As Boolean)
            m_bUseRowFont = Value
        End Set
    End Property

    Public Overrides Function Clone() As Object

        ' MemberwiseClone copies every field as is, so the copy and the source still point to the
        ' same Row.
        Dim objNew As ScorecardRowItem = MyBase.MemberwiseClone()

        ' Only Font gets its own instance, so disposing one item's font does not affect the other
        ' item.
        objNew.Font = Font.Clone()
        Return objNew

    End Function

    ''' <summary>
    ''' Leaves Row as Nothing and every field at its declared default.
    ''' </summary>
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' If both optional arguments are left out, the item is right-aligned and not a hole value,
    ''' which matches the field defaults.
    ''' </summary>
    Public Sub New(ByVal objRow As ScoreCardRow, Optional ByVal nAlign As DataDynamics.ActiveReports.TextAlignment = DataDynamics.ActiveReports.TextAlignment.Right, Optional ByVal bHoleValue As Boolean = False)
        MyBase.New()
        Row = objRow
        TextAlignment = nAlign
        HoleValue = bHoleValue
    End Sub

End Class
