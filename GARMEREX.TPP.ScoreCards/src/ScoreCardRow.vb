' Models one row of a golf scorecard as a set of cells: a caption, holes 1 to 18, Out, a fold gap,
' In, Total, HCP, Net and ESC. Derived rows supply RowType and work through the cell properties,
' which the property grid lists in scorecard order. SetupLayout computes each cell's Left and
' Width in inches for an 18-hole card or a nine-hole side. SetTee fills the hole cells and, for
' length or par, the Out, In and Total sums from a course tee's holes. DrawDesignerBitmap re-runs
' the 18-hole layout and paints every visible cell at 96 pixels per inch. Clone gives the copy its
' own hole cells.
Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports System.Reflection
Imports DataDynamics.ActiveReports

''' <summary>
''' Abstract base row. Its cells are ScorecardRowItem objects that point back to this row, so a cell
''' can take its colors and font from the row when its own are not used.
''' </summary>
<Serializable()> _
Friend MustInherit Class ScoreCardRow
    Inherits ScorecardBase

#Region "Private variables"
    Private m_nInstance As Int32
    ''' <summary>
    ''' Top and Height are in inches. Height is scaled at 96 pixels per inch for the preview bitmap
    ''' and for the height of every cell's rectangle.
    ''' </summary>
    Private m_sTop, m_sHeight As Single
    Private m_objBackColor As Color = Color.White
    Private m_objBorderColor As Color = Color.Black
    Private m_objForeColor As Color = Color.Black
    ''' <summary>
    ''' Each item is built with Me as its row, which Print reads through .Row for fallback colors,
    ''' line settings and font. These eight items pass False as the third argument, while the hole
    ''' items created in New pass True.
    ''' </summary>
    Private m_objRICaption As New ScorecardRowItem(Me, TextAlignment.Left, False)
    Private m_objRIOut As New ScorecardRowItem(Me, TextAlignment.Center, False)
    ''' <summary>
    ''' SetupLayout only reads the fold cell's width and uses it as a gap in the layout. Nothing
    ''' here sets that width, and Print does not draw the fold cell.
    ''' </summary>
    Private m_objRIFold As New ScorecardRowItem(Me, TextAlignment.Center, False)
    Private m_objRIIn As New ScorecardRowItem(Me, TextAlignment.Center, False)
    Private m_objRIESC As New ScorecardRowItem(Me, TextAlignment.Center, False)
    Private m_objRINet As New ScorecardRowItem(Me, TextAlignment.Center, False)
    Private m_objRITotal As New ScorecardRowItem(Me, TextAlignment.Center, False)
    Private m_objRIHCP As New ScorecardRowItem(Me, TextAlignment.Center, False)
    ''' <summary>
    ''' Sized 0 to 18 by New. Slot 0 stays Nothing so that hole n is stored at index n.
    ''' </summary>
    Private m_objRIHoles() As ScorecardRowItem
    ''' <summary>
    ''' Serves both as the border pen width in pixels and as the inset of the background fill inside
    ''' the border.
    ''' </summary>
    Private m_sLineWidth As Int16 = 1
    Private m_nLineStyle As Document.PenStyles = Document.PenStyles.Solid
    ''' <summary>
    ''' Read only by the 18-hole layout. When set, the fold gap sits before the Out cell instead of
    ''' after it.
    ''' </summary>
    Private m_bFoldBeforeOut As Boolean
    ''' <summary>
    ''' Used by any row item whose UseRowFont is set. Because Font implements ICloneable, Clone
    ''' gives the copy its own instance.
    ''' </summary>
    Private m_objFont As New Font("Arial", 9.0F, FontStyle.Regular)
#End Region

#Region "MustOverride Properties"
    <ScorecardSave(False)> _
    Public MustOverride ReadOnly Property RowType() As String
#End Region

#Region "New PropertyGrid stuff"
    ' New PropertyGrid stuff

#Region "Properties PropertyGrid will show"
    Protected Overrides Function GetProperties() As PropertyDescriptorCollection
        Dim arlProperties As New ArrayList

        With arlProperties
            .Add("Caption")
            For i As Int32 = 1 To 9
                ' Convert.ToChar(64 + i) gives "A" for hole 1 through "I" for hole 9. The second
                ' loop gives "J" through "R" for holes 10 to 18, matching the HoleA to HoleR
                ' properties, so Out falls between the two nines.
                .Add(String.Format("Hole{0}", Convert.ToChar(64 + i)))
            Next
            .Add("Out")
            For i As Int32 = 10 To 18
                .Add(String.Format("Hole{0}", Convert.ToChar(64 + i)))
            Next
            .Add("In")
            .Add("Total")
            .Add("HCP")
            .Add("Net")
            .Add("ESC")

            ' These are Properties DrawingSurface handles,
            ' but put them at end anyway
            .Add("Top")
            .Add("Height")
        End With

        'Return sort order back to PropertyGrid
        ' All other Properties get handled by base class
        Dim properties As PropertyDescriptorCollection = MyBase.GetProperties
        ' Sort places the listed names first, in this order. Any other property returned by the
        ' base class follows in the collection's default order.
        Return properties.Sort(CType(arlProperties.ToArray(GetType(String)), String()))
    End Function

#End Region

#End Region

#Region "Properties"
    <Category("Layout")> Public Property Top() As Single
        Get
            Return m_sTop
        End Get
        Set(ByVal Value As Single)
            m_sTop = Value
        End Set
    End Property

    ''' <summary>
    ''' Height in inches. A value of 0.5, for example, gives cells and a preview bitmap 48 pixels
    ''' high.
    ''' </summary>
    <Category("Layout")> Public Property Height() As Single
        Get
            Return m_sHeight
        End Get
        Set(ByVal Value As Single)
            m_sHeight = Value
        End Set
    End Property

    <Category("Appearance")> Public Property BackColor() As Color
        Get
            Return m_objBackColor
        End Get
        Set(ByVal Value As Color)
            m_objBackColor = Value
        End Set
    End Property

    <Category("Appearance")> Public Property ForeColor() As Color
        Get
            Return m_objForeColor
        End Get
        Set(ByVal Value As Color)
            m_objForeColor = Value
        End Set
    End Property

    <Category("Appearance")> Public Property BorderColor() As Color
        Get
            Return m_objBorderColor
        End Get
        Set(ByVal Value As Color)
            m_objBorderColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property grid, so it can only be set in code.
    ''' </summary>
    <Browsable(False)> Public Property Instance() As Int32
        Get
            Return m_nInstance
        End Get
        Set(ByVal Value As Int32)
            m_nInstance = Value
        End Set
    End Property


    ''' <summary>
    ''' HoleA to HoleR map to array slots 1 to 18 and are saved as Hole1 to Hole18. Each setter
    ''' ignores Nothing and any item whose Ignore flag is set, so the current cell stays in place.
    ''' The other cell properties below follow the same rule.
    ''' </summary>
    <Category("Row Item"), IntelligentName("Hole 1"), ScorecardSaveName("Hole1")> _
    Public Property HoleA() As ScorecardRowItem
        Get
            Return m_objRIHoles(1)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(1) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 2"), ScorecardSaveName("Hole2")> _
    Public Property HoleB() As ScorecardRowItem
        Get
            Return m_objRIHoles(2)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(2) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 3"), ScorecardSaveName("Hole3")> _
    Public Property HoleC() As ScorecardRowItem
        Get
            Return m_objRIHoles(3)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(3) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 4"), ScorecardSaveName("Hole4")> _
    Public Property HoleD() As ScorecardRowItem
        Get
            Return m_objRIHoles(4)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(4) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 5"), ScorecardSaveName("Hole5")> _
    Public Property HoleE() As ScorecardRowItem
        Get
            Return m_objRIHoles(5)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(5) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 6"), ScorecardSaveName("Hole6")> _
    Public Property HoleF() As ScorecardRowItem
        Get
            Return m_objRIHoles(6)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(6) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 7"), ScorecardSaveName("Hole7")> _
    Public Property HoleG() As ScorecardRowItem
        Get
            Return m_objRIHoles(7)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(7) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 8"), ScorecardSaveName("Hole8")> _
    Public Property HoleH() As ScorecardRowItem
        Get
            Return m_objRIHoles(8)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(8) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 9"), ScorecardSaveName("Hole9")> _
    Public Property HoleI() As ScorecardRowItem
        Get
            Return m_objRIHoles(9)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(9) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 10"), ScorecardSaveName("Hole10")> _
    Public Property HoleJ() As ScorecardRowItem
        Get
            Return m_objRIHoles(10)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(10) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 11"), ScorecardSaveName("Hole11")> _
    Public Property HoleK() As ScorecardRowItem
        Get
            Return m_objRIHoles(11)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(11) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 12"), ScorecardSaveName("Hole12")> _
    Public Property HoleL() As ScorecardRowItem
        Get
            Return m_objRIHoles(12)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(12) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 13"), ScorecardSaveName("Hole13")> _
    Public Property HoleM() As ScorecardRowItem
        Get
            Return m_objRIHoles(13)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(13) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 14"), ScorecardSaveName("Hole14")> _
    Public Property HoleN() As ScorecardRowItem
        Get
            Return m_objRIHoles(14)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(14) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 15"), ScorecardSaveName("Hole15")> _
    Public Property HoleO() As ScorecardRowItem
        Get
            Return m_objRIHoles(15)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(15) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 16"), ScorecardSaveName("Hole16")> _
    Public Property HoleP() As ScorecardRowItem
        Get
            Return m_objRIHoles(16)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(16) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 17"), ScorecardSaveName("Hole17")> _
    Public Property HoleQ() As ScorecardRowItem
        Get
            Return m_objRIHoles(17)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(17) = Value
            End If
        End Set
    End Property

    <Category("Row Item"), IntelligentName("Hole 18"), ScorecardSaveName("Hole18")> _
    Public Property HoleR() As ScorecardRowItem
        Get
            Return m_objRIHoles(18)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(18) = Value
            End If
        End Set
    End Property

    <Category("Row Item")> _
    Public Property Caption() As ScorecardRowItem
        Get
            Return m_objRICaption
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRICaption = Value
            End If
        End Set
    End Property

    <Category("Row Item")> _
    Public Property Out() As ScorecardRowItem
        Get
            Return m_objRIOut
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIOut = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid and from designer serialization. The layout reads its Width as a gap
    ''' even though the fold cell is never drawn.
    ''' </summary>
    <Browsable(False), ScorecardSave(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Fold() As ScorecardRowItem
        Get
            Return m_objRIFold
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIFold = Value
            End If
        End Set
    End Property

    <Category("Row Item")> _
    Public Property [In]() As ScorecardRowItem
        Get
            Return m_objRIIn
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIIn = Value
            End If
        End Set
    End Property

    <Category("Row Item")> _
    Public Property ESC() As ScorecardRowItem
        Get
            Return m_objRIESC
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIESC = Value
            End If
        End Set
    End Property


    <Category("Row Item")> _
    Public Property Net() As ScorecardRowItem
        Get
            Return m_objRINet
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRINet = Value
            End If
        End Set
    End Property

    <Category("Row Item")> _
    Public Property Total() As ScorecardRowItem
        Get
            Return m_objRITotal
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRITotal = Value
            End If
        End Set
    End Property

    <Category("Row Item")> _
    Public Property HCP() As ScorecardRowItem
        Get
            Return m_objRIHCP
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHCP = Value
            End If
        End Set
    End Property

    <ScorecardSave(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Default Public Property Holes(ByVal nHole As Int32) As ScorecardRowItem
        Get
            Return m_objRIHoles(nHole)
        End Get
        Set(ByVal Value As ScorecardRowItem)
            If Value IsNot Nothing Then
                If Value.Ignore Then Return
                m_objRIHoles(nHole) = Value
            End If
        End Set
    End Property

    <Category("Appearance")> Public Property LineWidth() As Int16
        Get
            Return m_sLineWidth
        End Get
        Set(ByVal Value As Int16)
            m_sLineWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Print maps this value to a GDI+ DashStyle by its name. None suppresses the border entirely.
    ''' </summary>
    <Category("Appearance")> Public Property LineStyle() As Document.PenStyles
        Get
            Return m_nLineStyle
        End Get
        Set(ByVal Value As Document.PenStyles)
            m_nLineStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Affects only the Side18 layout, where it moves the fold gap in front of Out.
    ''' </summary>
    <Category("Appearance")> Public Property FoldBeforeOut() As Boolean
        Get
            Return m_bFoldBeforeOut
        End Get
        Set(ByVal Value As Boolean)
            m_bFoldBeforeOut = Value
        End Set
    End Property

    ''' <summary>
    ''' Edited in the grid through CFontConverter.
    ''' </summary>
    <Category("Appearance"), TypeConverter(GetType(CFontConverter))> Public Property Font() As Font
        Get
            Return m_objFont
        End Get
        Set(ByVal Value As Font)
            m_objFont = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Replaces the hole array with a fresh 19-slot array whose slots are all Nothing, dropping the
    ''' existing hole cells. Slots 1 to 18 must be refilled before SetupLayout or Print, because
    ''' both dereference them.
    ''' </summary>
    Private Sub CreateNewArray()
        Dim m_objRI(18) As ScorecardRowItem
        m_objRIHoles = m_objRI
    End Sub

    ''' <summary>
    ''' MemberwiseClone copies every field, including Color structures and the numeric layout
    ''' values. The loop then replaces reference fields, so the copy and the original do not share
    ''' the hole array or any cloneable field.
    ''' </summary>
    Public Overrides Function Clone() As Object
        ' Shallow copy any value-type fields
        Dim objRow As ScoreCardRow = DirectCast(Me.MemberwiseClone(), ScoreCardRow)
        ' Deep copy the row items
        For Each info As FieldInfo In GetType(ScoreCardRow).GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
            ' Only the hole array matches this type. Single row-item fields, like any other field,
            ' are copied only if their type implements ICloneable.
            If info.FieldType Is GetType(ScorecardRowItem()) Then
                ' Same length as the source array, so slot 0 stays Nothing and slots 1 to 18
                ' receive clones of the original items.
                Dim objArray(m_objRIHoles.Length - 1) As ScorecardRowItem
                For i As Int32 = 0 To m_objRIHoles.Length - 1
                    Dim objRowItem As ScorecardRowItem = m_objRIHoles(i)
                    If objRowItem IsNot Nothing Then
                        objArray(i) = DirectCast(objRowItem.Clone, ScorecardRowItem)
                    End If
                Next

                info.SetValue(objRow, objArray)
            Else
                ' ok, deep copy it according to Microsoft
                If info.FieldType.GetInterface("ICloneable") IsNot Nothing Then
                    ' GetValue reads the reference the copy still shares with the original after
                    ' MemberwiseClone. Storing the clone on the copy leaves the original's
                    ' instance untouched.
                    info.SetValue(objRow, DirectCast(info.GetValue(objRow), ICloneable).Clone)
                End If
            End If
        Next

        ' return new deep object
        Return objRow
    End Function

    ''' <summary>
    ''' Sets Width and Left, in inches, for every cell, and sets Visible on Out, In and the
    ''' back-nine holes. The layout depends on which of ESC, Net and HCP are already hidden. Print
    ''' calls this with Side18 before drawing, so a nine-hole layout does not survive a preview.
    ''' </summary>
    Public Overridable Sub SetupLayout(ByVal nSide As TPPSide)
        Const cnCellWidth18 As Single = 0.345F
        Const cnCellWidth9 As Single = 0.627F

        Dim nNumberOfHoles As Int32
        Dim nHolesToShow As Int32
        Dim sExtra As Single
        Dim sExtraWidth As Single
        Dim nStartPointAdditionalItems As Int32

        ' Caption starts at x = 0 with 1.375 inches. A nine-hole side adds one 18-hole cell,
        ' giving 1.72 inches.
        With m_objRICaption
            .Width = 1.375F
            If nSide <> TPPSide.Side18 Then
                .Width += cnCellWidth18
            End If
            .Left = 0
        End With

        ' 18-hole cells are 0.345 inch wide and nine-hole cells 0.627 inch.
        If nSide = TPPSide.Side18 Then
            sExtra = cnCellWidth18
        Else
            sExtra = cnCellWidth9
        End If

        ' All 18 hole cells get the side's cell width even on a nine-hole side, where holes 10 to
        ' 18 are hidden further down.
        For i As Int32 = 1 To 18
            m_objRIHoles(i).Width = sExtra
        Next

        m_objRIESC.Width = sExtra
        m_objRINet.Width = sExtra
        m_objRIHCP.Width = sExtra
        m_objRITotal.Width = sExtra
        m_objRIOut.Width = sExtra
        m_objRIIn.Width = sExtra

        ' Make sure items are in correct "width-spacing" positions
        If Not m_objRIESC.Visible Then
            nNumberOfHoles += 1
        End If
        If Not m_objRINet.Visible Then
            nNumberOfHoles += 1
        End If
        If Not m_objRIHCP.Visible Then
            nNumberOfHoles += 1
        End If
        ' At this point nNumberOfHoles holds how many of ESC, Net and HCP are hidden, from 0 to 3.
        ' Total's visibility is not counted.
        If nSide = TPPSide.Side18 Then
            nHolesToShow = 18
        Else
            nHolesToShow = 9
        End If

        If nSide = TPPSide.Side18 Then
            If m_bFoldBeforeOut Then
                ' With all three hidden and the fold before Out, the caption grows to 1.72 inches,
                ' and Out, In and Total each grow to 0.575 (0.345 + 0.23).
                If nNumberOfHoles = 3 Then
                    m_objRICaption.Width += cnCellWidth18
                    sExtraWidth = 0.23F
                    m_objRIOut.Width += sExtraWidth
                    m_objRIIn.Width += sExtraWidth
                    m_objRITotal.Width += sExtraWidth
                Else
                    ' Spreads n cell widths over 4 - n cells. For n = 1, each of the four cells
                    ' gains 0.345 / 3 = 0.115 and becomes 0.46 wide. For n = 2, each gains 0.345
                    ' and becomes 0.69. The n = 3 case is handled separately because it would
                    ' divide by one.
                    sExtraWidth = nNumberOfHoles * cnCellWidth18
                    sExtraWidth /= (4 - nNumberOfHoles)
                    m_objRITotal.Width += sExtraWidth
                    m_objRIHCP.Width += sExtraWidth
                    m_objRINet.Width += sExtraWidth
                    m_objRIESC.Width += sExtraWidth
                End If
            Else
                ' Without the fold before Out, and with all three hidden, only Total widens, to
                ' 0.69 inches.
                If nNumberOfHoles = 3 Then
                    m_objRITotal.Width += cnCellWidth18
                Else
                    sExtraWidth = nNumberOfHoles * cnCellWidth18
                    sExtraWidth /= (4 - nNumberOfHoles)
                    m_objRITotal.Width += sExtraWidth
                    m_objRIHCP.Width += sExtraWidth
                    m_objRINet.Width += sExtraWidth
                    m_objRIESC.Width += sExtraWidth
                End If
            End If

            ' Set the width of the Score Rows
            For i As Int32 = 1 To nHolesToShow
                Dim objRIHole As ScorecardRowItem = m_objRIHoles(i)

                If i <= 9 Then
                    ' Front nine: hole i starts i - 1 cells to the right of the caption. With a
                    ' 1.375 caption and 0.345 cells, hole 1 starts at 1.375 and hole 9 at 4.135.
                    objRIHole.Left = m_objRICaption.Left + m_objRICaption.Width + ((i - 1) * objRIHole.Width)
                Else
                    ' Back nine: holes also skip the Out and fold widths. Hole 10 starts at 1.375
                    ' + 0.345 + fold + 9 * 0.345 = 4.825 + fold.
                    objRIHole.Left = m_objRICaption.Left + m_objRICaption.Width + m_objRIOut.Width + m_objRIFold.Width + ((i - 1) * objRIHole.Width)
                End If

                objRIHole = Nothing
            Next

            If FoldBeforeOut Then
                ' Out starts where hole 9 ends, at 4.48 in the example above. With the fold placed
                ' first, Out moves right by the fold width, which puts the gap between hole 9 and
                ' Out.
                m_objRIOut.Left = m_objRIHoles(9).Left + m_objRIHoles(9).Width + m_objRIFold.Width
            Else
                m_objRIOut.Left = m_objRIHoles(9).Left + m_objRIHoles(9).Width
            End If
            m_objRIIn.Left = m_objRIHoles(18).Left + m_objRIHoles(18).Width
            m_objRITotal.Left = m_objRIIn.Left + m_objRIIn.Width
            m_objRIHCP.Left = m_objRITotal.Left + m_objRITotal.Width
            m_objRINet.Left = m_objRIHCP.Left + m_objRIHCP.Width
            ' The summary cells chain left to right after In. Each Left adds the previous cell's
            ' width whether or not that cell is visible.
            m_objRIESC.Left = m_objRINet.Left + m_objRINet.Width

            ' Restores the cells that a previous nine-hole layout hid.
            m_objRIOut.Visible = True
            m_objRIIn.Visible = True
            For i As Int32 = 10 To 18
                m_objRIHoles(i).Visible = True
            Next
        Else
            ' On a nine-hole card, the total cells are reset to the nine-hole cell width before any extra is
            ' added, so 18-hole widths do not carry over.
            m_objRITotal.Width = cnCellWidth9
            m_objRIHCP.Width = cnCellWidth9
            m_objRINet.Width = cnCellWidth9
            m_objRIESC.Width = cnCellWidth9

            'Determine if back combines Total/HCP/Net/ESC or just Total/HCP
            Select Case nNumberOfHoles
                ' All three hidden: the caption grows by two nine-hole cells to 2.974 inches,
                ' Total grows to 1.045, and the fold gap is placed before hole 4.
                Case 3
                    m_objRICaption.Width += (cnCellWidth9 * 2)
                    m_objRITotal.Width += 0.418F
                    nStartPointAdditionalItems = 4
                Case 2
                    ' With two hidden, the caption grows by one 18-hole cell and each of Total, HCP,
                    ' Net and ESC by a quarter of a nine-hole cell (0.15675 inch).
                    m_objRICaption.Width += cnCellWidth18
                    sExtraWidth = 0.15675F
                    m_objRITotal.Width += sExtraWidth
                    m_objRIHCP.Width += sExtraWidth
                    m_objRINet.Width += sExtraWidth
                    m_objRIESC.Width += sExtraWidth
                    nStartPointAdditionalItems = 5
                ' One hidden: the caption grows to 2.065 inches and the fold gap is placed before
                ' hole 5.
                Case 1
                    m_objRICaption.Width += cnCellWidth18
                    nStartPointAdditionalItems = 5
                ' None hidden: the widths stay as reset and the fold gap is placed before hole 6.
                Case 0
                    nStartPointAdditionalItems = 6
            End Select

            ' Set the width of the Score Rows
            For i As Int32 = 1 To nHolesToShow
                Dim objRIHole As ScorecardRowItem = Holes(i)
                ' Holes 1 to 9 are 0.627 inches wide. With the 1.72 caption, hole 1 starts at 1.72
                ' and hole 2 at 2.347.
                objRIHole.Width = cnCellWidth9
                If i < nStartPointAdditionalItems Then
                    objRIHole.Left = m_objRICaption.Left + m_objRICaption.Width + ((i - 1) * objRIHole.Width)
                Else
                    ' From hole nStartPointAdditionalItems onward each hole is shifted right by
                    ' the fold width. With none hidden, hole 6 starts at 1.72 + fold + 5 * 0.627 =
                    ' 4.855 + fold.
                    objRIHole.Left = m_objRICaption.Left + m_objRICaption.Width + m_objRIFold.Width + ((i - 1) * objRIHole.Width)
                End If

                objRIHole = Nothing
            Next

            ' Hide extra holes
            For i As Int32 = nHolesToShow + 1 To 18
                ' Hidden rather than resized, so their text and widths stay as they were. The
                ' Side18 layout makes them visible again.
                m_objRIHoles(i).Visible = False
            Next

            ' Hide the OUT and IN Items!
            m_objRIOut.Visible = False
            m_objRIIn.Visible = False

            ' Add your total, Handicap etc...
            m_objRITotal.Left = m_objRIHoles(9).Left + m_objRIHoles(9).Width
            ' Total starts right after hole 9 (set above), and HCP, Net and ESC chain after it, as
            ' on the 18-hole card.
            m_objRIHCP.Left = m_objRITotal.Left + m_objRITotal.Width
            m_objRINet.Left = m_objRIHCP.Left + m_objRIHCP.Width
            m_objRIESC.Left = m_objRINet.Left + m_objRINet.Width
        End If

    End Sub

    ''' <summary>
    ''' Writes one statistic per hole into the hole cells, taken from the tee's course holes. A
    ''' Nothing tee returns without changing any cell.
    ''' </summary>
    Public Overridable Sub SetTee(ByVal objCourseTee As GARMEREX.TPP.BusinessLayer.CCourseTee, ByVal nSide As TPPSide, ByVal nStat As ScorecardRowData)
        If objCourseTee Is Nothing Then Exit Sub
        Dim nHolesToShow As Int32
        Dim nOut As Int32
        Dim nIn As Int32
        Dim objCourseHoles As CCourseHoles = objCourseTee.Holes

        If nSide = TPPSide.Side18 Then
            nHolesToShow = 18
        Else
            nHolesToShow = 9
        End If

        Dim nStartNumber As Int32
        ' On the back side, row cell i shows course hole i + 9, so cell 1 holds hole 10. Front and
        ' Side18 use the course numbers unchanged.
        If nSide = TPPSide.Back Then
            nStartNumber = 9
        Else
            nStartNumber = 0
        End If

        For i As Int32 = 1 To nHolesToShow
            Dim objCourseHole As CCourseHole = objCourseHoles.Find(Convert.ToInt16(i + nStartNumber))
            ' A hole the tee does not have is skipped. Its cell keeps whatever text it had and
            ' adds nothing to the sums.
            If objCourseHole Is Nothing Then Continue For
            Dim objRCH As CCourseHole = objCourseHole
            Dim nValue As Int32
            Select Case nStat
                Case ScorecardRowData.HCP
                    nValue = objRCH.Handicap
                Case ScorecardRowData.Length
                    nValue = objRCH.Length
                Case ScorecardRowData.Par
                    nValue = objRCH.Par
                Case ScorecardRowData.Hole
                    nValue = objRCH.Hole
            End Select

            ' Only positive values are shown and summed. A zero or negative value clears the
            ' cell's text.
            If nValue > 0 Then
                m_objRIHoles(i).Text = nValue.ToString
                ' Cells 1 to 9 add to Out and cells 10 to 18 to In. On a nine-hole side only cells
                ' 1 to 9 are filled, so In stays 0 and Total equals Out.
                If i > 9 Then
                    nIn += nValue
                Else
                    nOut += nValue
                End If
            Else
                m_objRIHoles(i).Text = Nothing
            End If
        Next

        ' Only length and par go on to write Out, In and Total. For HCP and Hole rows those three
        ' cells keep their earlier text.
        Select Case nStat
            Case ScorecardRowData.Length, ScorecardRowData.Par
                ' fall through
            Case Else
                Exit Sub
        End Select

        If nOut > 0 Then
            ' The format's zero section is empty, but because of the guard only positive sums
            ' reach it. Nine holes with pars adding to 36 give "36".
            m_objRIOut.Text = nOut.ToString("#;#;''")
        End If

        If nIn > 0 Then
            m_objRIIn.Text = nIn.ToString("#;#;''")
        End If

        ' A sum that is 0 leaves Total untouched rather than clearing it. A front par of 36 and a
        ' back par of 36 give "72".
        If (nOut + nIn) > 0 Then
            m_objRITotal.Text = (nOut + nIn).ToString("#;#;''")
        End If
    End Sub

    ''' <summary>
    ''' The base version does nothing. A derived row can override it to fill its cells from the tee
    ''' for a side.
    ''' </summary>
    Friend Overridable Sub SetTee(ByVal objCourseTee As GARMEREX.TPP.BusinessLayer.CCourseTee, ByVal nSide As TPPSide)

    End Sub

#Region "Draw Code"
    ''' <summary>
    ''' Returns a new bitmap that the caller owns and must dispose. The Graphics used to draw it is
    ''' disposed here.
    ''' </summary>
    Friend Function DrawDesignerBitmap() As Bitmap
        Const ShowWidthInFrontNine As Single = 10
        ' The preview is always 10 inches (960 pixels) wide, enough for the 18-hole layout. A Height
        ' of zero gives a zero-height Bitmap, which throws ArgumentException.
        Dim bmp As New Bitmap(InchesToPixels(ShowWidthInFrontNine), InchesToPixels(m_sHeight))
        Using g As Graphics = Graphics.FromImage(bmp)
            Print(g)
        End Using
        Return bmp
    End Function

    Private Function InchesToPixels(ByVal sInches As Single) As Int32
        ' Fixed 96 pixels per inch. Convert.ToInt32 rounds to the nearest integer, so 0.345
        ' becomes 33 and 0.627 becomes 60. Each Left and Width is rounded separately, so
        ' neighboring cells can be off by a pixel.
        Return Convert.ToInt32(sInches * 96)
    End Function

    ''' <summary>
    ''' Paints cells left to right: caption, holes 1 to 9, Out, holes 10 to 18, In, then Total, HCP,
    ''' Net and ESC. Apart from the caption, which is always painted, a cell is skipped if it is
    ''' hidden or has no width.
    ''' </summary>
    Private Sub Print(ByVal objGraphics As Graphics)
        ' The preview always uses the 18-hole layout. It rewrites the row's widths, positions and
        ' Out/In visibility, whatever side was laid out before.
        SetupLayout(TPPSide.Side18)

        Print(objGraphics, m_objRICaption)
        For i As Int32 = 1 To 9
            If m_objRIHoles(i).Visible AndAlso _
                    m_objRIHoles(i).Width > 0 Then
                Print(objGraphics, m_objRIHoles(i))
            End If
        Next

        If m_objRIOut.Visible AndAlso _
                m_objRIOut.Width > 0 Then
            Print(objGraphics, m_objRIOut)
        End If

        For i As Int32 = 10 To 18
            If m_objRIHoles(i).Visible AndAlso _
                    m_objRIHoles(i).Width > 0 Then
                Print(objGraphics, m_objRIHoles(i))
            End If
        Next

        If m_objRIIn.Visible AndAlso _
                m_objRIIn.Width > 0 Then
            Print(objGraphics, m_objRIIn)
        End If

        If m_objRITotal.Visible AndAlso _
                m_objRITotal.Width > 0 Then
            Print(objGraphics, m_objRITotal)
        End If

        If m_objRIHCP.Visible AndAlso _
                m_objRIHCP.Width > 0 Then
            Print(objGraphics, m_objRIHCP)
        End If

        If m_objRINet.Visible AndAlso _
                m_objRINet.Width > 0 Then
            Print(objGraphics, m_objRINet)
        End If

        If m_objRIESC.Visible AndAlso _
                m_objRIESC.Width > 0 Then
            Print(objGraphics, m_objRIESC)
        End If

        ' Processes pending window messages before control returns to DrawDesignerBitmap.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Paints one cell: border, background and then text, using the cell's own colors and font
    ''' unless it is set to use the row's. Line style and width always come from the row.
    ''' </summary>
    Private Sub Print(ByVal objGraphics As Graphics, ByVal objRI As ScorecardRowItem)
        ' In future
        ' This initialization will not take place here, but
        ' will be part of DrawingSurface
        Dim nRectangle As Rectangle
        Dim nBackColor, nBorderColor As Color
        Dim nPenStyle As Document.PenStyles
        Dim sLineWidth As Int16
        Dim nTextColor As Color
        Dim nBrush, nTextBrush As Brush
        Dim objF As Font
        Dim nRectangleF As RectangleF
        Dim nFormat As StringFormat

        ' Each cell spans the row's full Height from y = 0. With Left 1.375 and Width 0.345 the
        ' rectangle starts at x = 132 and is 33 pixels wide.
        Const cnZero As Int16 = 0

        With objRI
            ' Calculate the rectangle and text
            ' rectangles
            nRectangle = New Rectangle(InchesToPixels(.Left), cnZero, _
                InchesToPixels(.Width), _
                InchesToPixels(m_sHeight))

            'Check if RowItem Has color, if not, use the colors from the Row
            If .UseRowBackColor Then
                nBackColor = .Row.BackColor
            Else
                nBackColor = .BackColor
            End If

            'Check if RowItem Has color, if not, use the colors from the Row
            If .UseRowForeColor Then
                nTextColor = .Row.ForeColor
            Else
                nTextColor = .ForeColor
            End If

            'Check if RowItem Has color, if not, use the colors from the Row
            If .UseRowBorderColor Then
                nBorderColor = .Row.BorderColor
            Else
                nBorderColor = .BorderColor
            End If

            nPenStyle = .Row.LineStyle
            sLineWidth = .Row.LineWidth

            ' Set brushes
            nBrush = New SolidBrush(nBackColor)
            nTextBrush = New SolidBrush(nTextColor)

            ' Draw rectangle
            If nPenStyle <> Document.PenStyles.None Then
                Dim nPen As Pen = New Pen(nBorderColor, sLineWidth)
                ' Converts by enum name. A PenStyles name with no matching DashStyle member makes
                ' Enum.Parse throw ArgumentException.
                nPen.DashStyle = CType([Enum].Parse(GetType(Drawing2D.DashStyle), nPenStyle.ToString), Drawing2D.DashStyle)

                objGraphics.DrawRectangle(nPen, nRectangle)
                nPen.Dispose()
            End If

            ' The fill is shifted right and down by the line width and shrunk by the same amount.
            ' For the 132, 33 cell with width 1 it covers x = 133 with width 32, inside the
            ' border's left and top edges.
            Dim nContentRectangle As Rectangle = New Rectangle(nRectangle.X + sLineWidth, _
                                        nRectangle.Y + sLineWidth, _
                                        nRectangle.Width - sLineWidth, _
                                        nRectangle.Height - sLineWidth)

            objGraphics.FillRectangle(nBrush, nContentRectangle)

            ' Draw text
            nFormat = New StringFormat()

            With nFormat
                Select Case objRI.TextAlignment
                    Case TextAlignment.Center
                        .Alignment = StringAlignment.Center

                    ' Justify has no StringFormat equivalent and is drawn left-aligned. Any
                    ' alignment not listed keeps the StringFormat default of Near.
                    Case TextAlignment.Left, TextAlignment.Justify
                        .Alignment = StringAlignment.Near

                    Case TextAlignment.Right
                        .Alignment = StringAlignment.Far
                End Select

                Select Case objRI.VerticalTextAlignment
                    Case VerticalTextAlignment.Bottom
                        .LineAlignment = StringAlignment.Far

                    Case VerticalTextAlignment.Middle
                        .LineAlignment = StringAlignment.Center

                    Case VerticalTextAlignment.Top
                        .LineAlignment = StringAlignment.Near

                End Select
            End With

            ' The text uses the full cell rectangle, not the inset fill area.
            nRectangleF = New RectangleF(nRectangle.X, _
                nRectangle.Y, _
                nRectangle.Width, _
                nRectangle.Height)

            If .UseRowFont Then
                objF = .Row.Font
            Else
                objF = .Font
            End If

            objGraphics.DrawString(.Text, objF, nTextBrush, _
                nRectangleF, nFormat)

            ' Brushes and the format are created per call and disposed here. The font belongs to
            ' the row or the item and is not disposed.
            nBrush.Dispose()
            nTextBrush.Dispose()
            nFormat.Dispose()

        End With
    End Sub
#End Region

    Public Sub New()
        ' Nineteen slots (0 to 18). Slot 0 is left Nothing so that hole numbers index the array
        ' directly.
        m_objRIHoles = New ScorecardRowItem(18) {}
        For i As Int32 = 1 To 18
            m_objRIHoles(i) = New ScorecardRowItem(Me, TextAlignment.Center, True)
        Next
    End Sub

    ''' <summary>
    ''' Selects which per-hole value SetTee writes. Only Length and Par also produce the Out, In and
    ''' Total sums.
    ''' </summary>
    Public Enum ScorecardRowData
        Length
        Par
        HCP
        Hole
    End Enum
End Class
