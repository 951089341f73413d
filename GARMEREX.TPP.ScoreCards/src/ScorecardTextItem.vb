' A free-standing text element with its own placement and appearance: colors, font, line style,
' both alignments, a TextMethod choice and a static text. Its position comes from
' ScorecardSingleItem. The category attributes group these properties under Data Setup and
' Appearance in a property grid. Text is Friend, so it is not one of the public properties a grid
' lists.
Imports System
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
Imports System.ComponentModel
''' <summary>
''' Text Item (appears under design tab). When inserted in scorcard row you must define the location.
''' When inserted as a cell on the header, the location will be defined by the header.
''' </summary>
<Serializable()> Friend Class ScorecardTextItem
    Inherits ScorecardSingleItem

    ''' <summary>
    ''' TextStatic and Text are both Nothing until they are set.
    ''' </summary>
    Private m_szTextStatic As String
    Private m_objForeColor As Color = Color.Black
    Private m_objBackColor As Color = Color.White
    ''' <summary>
    ''' Unlike a row item, the default border is white, which matches the white default background.
    ''' </summary>
    Private m_objBorderColor As Color = Color.White
    Private m_objFont As New Font("Arial", 9)
    ''' <summary>
    ''' The default pen style is Transparent, so no border line is drawn unless LineStyle is
    ''' changed.
    ''' </summary>
    Private m_nLineStyle As DataDynamics.ActiveReports.Document.PenStyles = DataDynamics.ActiveReports.Document.PenStyles.Transparent
    Private m_nTextAlignment As DataDynamics.ActiveReports.TextAlignment = DataDynamics.ActiveReports.TextAlignment.Right
    Private m_nVerticalTextAlignment As DataDynamics.ActiveReports.VerticalTextAlignment = DataDynamics.ActiveReports.VerticalTextAlignment.Middle
    ''' <summary>
    ''' TextMethod starts as None.
    ''' </summary>
    Private m_nTextMethod As ScorecardTextMethod = ScorecardTextMethod.None

    <CategoryAttribute("(Data Setup)")> _
    Public Property TextMethod() As ScorecardTextMethod
        Get
            Return m_nTextMethod
        End Get
        Set(ByVal Value As ScorecardTextMethod)
            m_nTextMethod = Value
        End Set
    End Property

    ' Static text is only editable for this item type - software adjusts this text for other types
    <CategoryAttribute("(Data Setup)")> _
    Public Property TextStatic() As String
        Get
            Return m_szTextStatic
        End Get
        Set(ByVal Value As String)
            m_szTextStatic = Value
        End Set
    End Property


    <CategoryAttribute("Appearance")> _
    Public Property ForeColor() As Color
        Get
            Return m_objForeColor
        End Get
        Set(ByVal Value As Color)
            m_objForeColor = Value
        End Set
    End Property


    <CategoryAttribute("Appearance")> _
    Public Property BackColor() As Color
        Get
            Return m_objBackColor
        End Get
        Set(ByVal Value As Color)
            m_objBackColor = Value
        End Set
    End Property

    <CategoryAttribute("Appearance")> _
    Public Property BorderColor() As Color
        Get
            Return m_objBorderColor
        End Get
        Set(ByVal Value As Color)
            m_objBorderColor = Value
        End Set
    End Property

    ''' <summary>
    ''' The grid shows and edits the font through CFontConverter instead of the standard font
    ''' converter.
    ''' </summary>
    <CategoryAttribute("Appearance")> _
    <TypeConverter(GetType(CFontConverter))> _
    Public Property Font() As Font
        Get
            Return m_objFont
        End Get
        Set(ByVal Value As Font)
            m_objFont = Value
        End Set
    End Property

    <CategoryAttribute("Appearance")> _
     Public Property LineStyle() As DataDynamics.ActiveReports.Document.PenStyles
        Get
            Return m_nLineStyle
        End Get
        Set(ByVal Value As DataDynamics.ActiveReports.Document.PenStyles)
            m_nLineStyle = Value
        End Set
    End Property

    <CategoryAttribute("Appearance")> _
     Public Property TextAlignment() As DataDynamics.ActiveReports.TextAlignment
        Get
            Return m_nTextAlignment
        End Get
        Set(ByVal Value As DataDynamics.ActiveReports.TextAlignment)
            m_nTextAlignment = Value
        End Set
    End Property

    <CategoryAttribute("Appearance")> _
     Public Property VerticalTextAlignment() As DataDynamics.ActiveReports.VerticalTextAlignment
        Get
            Return m_nVerticalTextAlignment
        End Get
        Set(ByVal Value As DataDynamics.ActiveReports.VerticalTextAlignment)
            m_nVerticalTextAlignment = Value
        End Set
    End Property

    ' This is a text computed for each item and is not saved.
    Friend Property Text() As String
        Get
            Return m_szText
        End Get
        Set(ByVal Value As String)
            m_szText = Value
        End Set
    End Property
    ''' <summary>
    ''' A field declared with Dim at class level is Private, so only the Text property can reach it.
    ''' </summary>
    Dim m_szText As String

End Class
