' Draws one hole per detail record as an ActiveReports subreport: a green outline with crosshair
' lines and distance labels that mark where the pin sits. The constructor loads the layout, binds
' the controls by position and stores the round's hole locations, the course locations and the
' hole names. DataInitialize declares the fields and resets the row counter. Each FetchData call
' fills one record and sets m_objHole, which Detail_Format reads next to choose which lines and
' labels show and where. Preview mode makes eighteen sample rows, and blank mode makes eighteen
' rows with no pin marks.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities

Public Class rptHoleLocationSub
	Inherits DataDynamics.ActiveReports.ActiveReport

    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private shpGreen As DataDynamics.ActiveReports.Shape
    Private txtY2 As DataDynamics.ActiveReports.TextBox
    Private lblHole As DataDynamics.ActiveReports.Label
    Private txtHole As DataDynamics.ActiveReports.TextBox
    Private lblWidth As DataDynamics.ActiveReports.Label
    Private txtWidth As DataDynamics.ActiveReports.TextBox
    Private lblDepth As DataDynamics.ActiveReports.Label
    Private txtDepth As DataDynamics.ActiveReports.TextBox
    Private txtX1 As DataDynamics.ActiveReports.TextBox
    Private txtX2 As DataDynamics.ActiveReports.TextBox
    Private txtY As DataDynamics.ActiveReports.TextBox
    Private lblCenter As DataDynamics.ActiveReports.Label
    Private linHoriz As DataDynamics.ActiveReports.Line
    Private linVertical As DataDynamics.ActiveReports.Line

#Region "Initialize Report Layout"
    Public Sub InitializeReport()

        ' Loads the layout from the embedded resource. It must run before the section and control
        ' lookups below, which read the loaded layout.
        Me.LoadLayout(Me.GetType, "GARMEREX.TPP.UI.rptHoleLocationSub.rpx")
        PageHeader = Me.Sections("PageHeader")
        Detail = Me.Sections("Detail")
        PageFooter = Me.Sections("PageFooter")

        ' Controls are taken by index, so these assignments depend on the control order in the
        ' layout file. Reordering the layout would bind the wrong control to each field.
        shpGreen = Detail.Controls(0)
        txtY2 = Detail.Controls(1)
        lblHole = Detail.Controls(2)
        txtHole = Detail.Controls(3)
        lblWidth = Detail.Controls(4)
        txtWidth = Detail.Controls(5)
        lblDepth = Detail.Controls(6)
        txtDepth = Detail.Controls(7)
        txtX1 = Detail.Controls(8)
        txtX2 = Detail.Controls(9)
        txtY = Detail.Controls(10)
        lblCenter = Detail.Controls(11)
        linHoriz = Detail.Controls(12)
        linVertical = Detail.Controls(13)

    End Sub
#End Region

#Region "Member Variables"
    ' Hole locations for the round, obtained from the course
    Private m_objHoles As CHoleLocations

    ' HoleLocation for use with detail_format
    Private m_objHole As CHoleLocation

    ' The CCourse that we represent for the report
    Private m_objCourse As CTournamentCourse

    ''' <summary>
    ''' Per-hole course data, read at the same index as m_objHoles. It is the only source of depth
    ''' in FetchData.
    ''' </summary>
    Private m_objCourseLocations As CCourseHoleLocations
    Private m_objCourseLocation As CCourseHoleLocation

    ' This is for fetch_Data
    Private m_nPos As Integer
    ''' <summary>
    ''' When set, the hole and depth labels are hidden and the hole number and depth sit to the left
    ''' of the green.
    ''' </summary>
    Private m_bRC As Boolean

    ''' <summary>
    ''' Controls whether txtY2 and lblCenter are visible.
    ''' </summary>
    Private m_bShowCenter As Boolean

    ' TRUE if we are in the Preview Environment
    Private m_bPreview As Boolean

    ' TRUE if we are to be completely blanked out
    Private m_bBlank As Boolean

    ''' <summary>
    ''' Optional names that replace the plain hole number when a name is found and not empty.
    ''' </summary>
    Private m_objNames As CCourseHoleNames
#End Region


    ' Field Names
    Private Const mc_szFieldHole As String = "Hole"
    ''' <summary>
    ''' The FetchData code writes the Y field with the literal "Y" rather than mc_szFieldY, so both
    ''' must keep the same text.
    ''' </summary>
    Private Const mc_szFieldWidth As String = "Width"
    Private Const mc_szFieldDepth As String = "Depth"
    Private Const mc_szFieldX1 As String = "X1"
    Private Const mc_szFieldX2 As String = "X2"
    Private Const mc_szFieldY As String = "Y"
    Private Const mc_szFieldYCenter As String = "YCenter"

#Region "Constructor"
    Public Sub New( _
       ByVal objRound As CTournamentRound, _
       ByVal objCourse As CTournamentCourse, _
       ByVal bShowCenter As Boolean, _
       ByVal bRC As Boolean, _
       ByVal nDirection As ColumnDirection, _
       ByVal nLineDarkness As Integer, _
       ByVal bPreview As Boolean, _
       ByVal bBlank As Boolean)
        MyBase.New()

        InitializeReport()
        SetupForm(objRound, objCourse, bShowCenter, bRC, nDirection, nLineDarkness, bPreview, bBlank)

    End Sub
#End Region

#Region "Event Handlers"

    Private Sub SetupForm( _
       ByVal objRound As CTournamentRound, _
       ByVal objCourse As CTournamentCourse, _
       ByVal bShowCenter As Boolean, _
       ByVal bRC As Boolean, _
       ByVal nDirection As ColumnDirection, _
       ByVal nLineDarkness As Integer, _
       ByVal bPreview As Boolean, _
       ByVal bBlank As Boolean)

        m_objCourse = objCourse
        ' Pin positions are per round, while depth and names below come from the course itself.
        m_objHoles = objCourse.GetHoleLocation(objRound)
        m_objCourseLocations = objCourse.CourseObject.Locations()
        m_bShowCenter = bShowCenter
        m_bPreview = bPreview
        m_bBlank = bBlank
        m_objNames = m_objCourse.CourseObject.HoleNames()

        ' Sets the column flow for a multi-column detail section. The same darkness value is
        ' applied to both crosshair lines and the green outline.
        Me.Detail.ColumnDirection = nDirection
        linHoriz.LineWeight = nLineDarkness
        linVertical.LineWeight = nLineDarkness
        shpGreen.LineWeight = nLineDarkness

        m_bRC = bRC

    End Sub

    ''' <summary>
    ''' Runs after FetchData for each record and lays out the controls around shpGreen. nLeft and
    ''' nTop are the centre of the green, and every line and label is placed relative to it.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

        Dim nLeft As Single
        Dim nTop As Single
        Dim nPop As Single

        nLeft = shpGreen.Left + (shpGreen.Width / 2)
        nTop = shpGreen.Top + (shpGreen.Height / 2)

        txtWidth.Visible = False
        lblWidth.Visible = False

        If m_bRC Then

            lblDepth.Visible = False
            lblHole.Visible = False

            txtHole.Width = 0.4375
            ' Prefixes "#" to the hole text bound for this record, so it appears once per record.
            txtHole.Text = "#" + txtHole.Text
            txtHole.Top = shpGreen.Top
            txtHole.Left = shpGreen.Left - txtHole.Width - 0.0833333

            txtDepth.Left = txtHole.Left
            txtDepth.Top = shpGreen.Top + (shpGreen.Height / 2) - (txtDepth.Height / 2)

            ' The check avoids building a new Font on every record once underline is already set.
            If Not txtDepth.Font.Underline Then txtDepth.Font = New System.Drawing.Font(txtDepth.Font, System.Drawing.FontStyle.Underline)

        Else

            ' Centres the row of hole and depth labels across a fixed 2.5 width. For example,
            ' widths that total 1.5 give a start of (2.5 - 1.5) / 2 = 0.5, and each control then
            ' follows the one before it.
            nPop = txtDepth.Width _
            + lblDepth.Width _
            + txtHole.Width _
            + lblHole.Width

            nPop = (2.5 - nPop) / 2

            lblHole.Left = nPop
            nPop = nPop + lblHole.Width
            txtHole.Left = nPop
            nPop = nPop + txtHole.Width
            lblDepth.Left = nPop
            nPop = nPop + lblDepth.Width
            txtDepth.Left = nPop
            nPop = nPop + txtDepth.Width

        End If

        With linHoriz

            ' The horizontal line is always at the green's vertical centre. Its X ends are set
            ' later, depending on which side has a distance.
            .Y1 = shpGreen.Top + (shpGreen.Height / 2)
            .Y2 = linHoriz.Y1

        End With

        With linVertical

            ' The vertical line runs from the bottom edge of the green up to its centre.
            .Y1 = shpGreen.Top + shpGreen.Height
            .Y2 = nTop
            .X1 = nLeft
            .X2 = nLeft

        End With

        With txtY

            ' Centres txtY vertically within the lower half of the green.
            .Top = nTop + ((shpGreen.Height / 2) - .Height) / 2

        End With

        With txtY2

            .Visible = m_bShowCenter
            .Top = txtDepth.Top
            .Left = shpGreen.Left + shpGreen.Width + 0.20833333333333334

        End With

        With lblCenter

            .Visible = m_bShowCenter
            .Left = shpGreen.Left + shpGreen.Width
            .Top = txtY2.Top + txtY2.Height

        End With

        With txtX1

            .Top = nTop - .Height - 0.020833333333333332
            ' Centres txtX1 within the left half of the green, just above the centre line.
            .Left = shpGreen.Left + ((nLeft - shpGreen.Left - .Width) / 2)

        End With

        Dim nFromLeft As Integer
        Dim nFromRight As Integer
        If m_bPreview Then
            ' In preview, the distances are read back from text bound to the sample fields, so
            ' that text must be numeric.
            nFromLeft = Convert.ToInt32(txtX1.Text)
            nFromRight = Convert.ToInt32(txtX2.Text)
        Else
            If m_bBlank OrElse m_objHole Is Nothing Then
                nFromLeft = 0
                nFromRight = 0
            Else
                nFromLeft = m_objHole.FromLeft 'Get our from left
                nFromRight = m_objHole.FromRight     'Get our from right 
            End If
        End If

        ' True only for a real hole with both side distances zero and a non-zero centre width. In
        ' that case FetchData put the centre width into both X fields, so both labels must show.
        Dim bCenter As Boolean = Not m_bPreview AndAlso Not m_bBlank AndAlso m_objHole IsNot Nothing _
            AndAlso nFromLeft = 0 AndAlso nFromRight = 0 AndAlso m_objHole.FromCenterWidth <> 0

        ' A zero distance hides its label, unless both sides are zero and a center width offset is set.
        txtX1.Visible = nFromLeft > 0 OrElse bCenter

        With txtX2

            .Top = nTop - .Height - 0.020833333333333332
            ' Centres txtX2 within the right half of the green.
            .Left = nLeft + ((shpGreen.Width / 2) - .Width) / 2

        End With

        txtX2.Visible = nFromRight > 0 OrElse bCenter

        ' A blank report, or a live report with no hole at this position, hides every pin mark and
        ' leaves only the green and the hole and depth text.
        If m_bBlank OrElse (m_objHole Is Nothing AndAlso Not m_bPreview) Then

            linHoriz.Visible = False
            linVertical.Visible = False
            txtY.Visible = False
            txtY2.Visible = False
            lblCenter.Visible = False
            txtX1.Visible = False
            txtX2.Visible = False

        Else

            ' With both sides set or both zero, the line spans the full green. With one side set,
            ' the line runs only from that edge to the centre, and txtY moves to the other side of
            ' the vertical line.
            If (nFromLeft > 0 And nFromRight > 0) Or (nFromLeft = 0 And nFromRight = 0) Then

                linHoriz.X1 = shpGreen.Left
                linHoriz.X2 = shpGreen.Left + shpGreen.Width
                txtY.Left = nLeft + 0.020833333333333332

            ElseIf nFromLeft > 0 Then

                linHoriz.X1 = shpGreen.Left
                linHoriz.X2 = nLeft
                txtY.Left = nLeft + 0.020833333333333332
                txtX1.Left = shpGreen.Left + ((shpGreen.Width / 2 - txtX1.Width) / 2)

            ElseIf nFromRight > 0 Then

                linHoriz.X2 = shpGreen.Left + shpGreen.Width
                linHoriz.X1 = nLeft
                txtY.Left = nLeft - txtY.Width - 0.020833333333333332
                txtX1.Left = nLeft + ((shpGreen.Width / 2 - txtX1.Width) / 2)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Fields are declared here before any FetchData call. Resetting m_nPos means a rerun of the
    ''' report starts again from the first hole.
    ''' </summary>
    Private Sub rptHoleLocationSub_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize

        Me.Fields.Add(mc_szFieldWidth)
        Me.Fields.Add(mc_szFieldHole)
        Me.Fields.Add(mc_szFieldDepth)
        Me.Fields.Add(mc_szFieldX1)
        Me.Fields.Add(mc_szFieldX2)
        Me.Fields.Add(mc_szFieldY)
        Me.Fields.Add(mc_szFieldYCenter)

        m_nPos = 0  ' this gets incremented in fetch_data

    End Sub

    Private Sub rptHoleLocationSub_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        Dim nDepth As Integer
        Dim nYCenter As Integer

        If m_bPreview Then

            ' Preview makes eighteen sample rows. Positions 0 to 5 set only X1, 6 to 11 only X2,
            ' and 12 to 17 both, so each layout branch in Detail_Format is shown.
            eArgs.EOF = (m_nPos >= 18)
            If Not eArgs.EOF Then

                ' For example, m_nPos = 3 gives depth 29, X1 = 8, X2 = 0, Y = 8, and YCenter = 8 -
                ' 14 = -6, shown as "-6".
                nDepth = 26 + m_nPos
                Me.Fields(mc_szFieldDepth).Value = nDepth

                Dim szHole As String
                szHole = (m_nPos + 1).ToString
                If Not (m_objNames Is Nothing) Then

                    Dim objCHoleName As CCourseHoleName = m_objNames.Find(m_nPos + 1)
                    If Not (objCHoleName Is Nothing) Then
                        If Not General.StringEmpty(objCHoleName.Name) Then
                            szHole = objCHoleName.Name
                        End If
                    End If

                End If

                Me.Fields(mc_szFieldHole).Value = szHole

                Select Case m_nPos

                    Case Is < 6

                        Me.Fields(mc_szFieldX2).Value = 0
                        Me.Fields(mc_szFieldX1).Value = m_nPos + 5

                    Case Is < 12

                        Me.Fields(mc_szFieldX2).Value = m_nPos
                        Me.Fields(mc_szFieldX1).Value = 0

                    Case Else

                        Me.Fields(mc_szFieldX2).Value = m_nPos
                        Me.Fields(mc_szFieldX1).Value = m_nPos

                End Select

                Me.Fields("Y").Value = m_nPos + 5

                nYCenter = m_nPos + 5 - (nDepth \ 2)
                ' The format gives a sign to positive values, a minus to negative ones and plain
                ' "0" for zero.
                Me.Fields(mc_szFieldYCenter).Value = nYCenter.ToString("+0;-0;0")

            End If

            ' The counter also advances on the call that sets EOF, which has no effect because no
            ' further rows are fetched.
            m_nPos = m_nPos + 1

        Else

            If m_bBlank Then
                If m_nPos >= 18 Then
                    eArgs.EOF = True
                    Exit Sub
                End If
            Else
                ' Live rows end when every hole location for the round has been read. Blank rows
                ' stop at eighteen.
                If m_nPos >= m_objHoles.Count Then
                    eArgs.EOF = True
                    Exit Sub
                End If
            End If

            eArgs.EOF = False

            ' Note that this is also setting our linked objects
            ' for the benefit of Detail_Format
            If Not m_bBlank Then
                ' In blank mode m_objHole is never assigned, so Detail_Format sees it as Nothing
                ' and hides all marks.
                m_objHole = m_objHoles.Item(m_nPos)
            End If
            m_objCourseLocation = m_objCourseLocations.Item(m_nPos)

            With m_objHole

                ' Since we cannot be sure if the depth is a part of the HoleLocations object
                ' We have to fetch it from our CourseLocations object.  It should be there

                ' This should be unnecessary, but just in case.
                If m_objCourseLocation Is Nothing Then
                    nDepth = 0
                Else
                    ' Depth comes from the course, not the round, and falls back to 0 when the
                    ' course has no entry at this index.
                    nDepth = m_objCourseLocation.Depth
                End If

                Me.Fields(mc_szFieldDepth).Value = nDepth

                Dim szHole As String = Nothing
                Dim nHoleNumber As Integer = 0

                If m_objHole Is Nothing Then
                    ' Without a hole location, the number is the position plus one, the same
                    ' numbering preview uses.
                    nHoleNumber = m_nPos + 1
                Else
                    nHoleNumber = .Hole
                End If
                szHole = nHoleNumber.ToString
                If Not (m_objNames Is Nothing) Then
                    Dim objCHoleName As CCourseHoleName = m_objNames.Find(nHoleNumber)
                    If Not (objCHoleName Is Nothing) Then
                        If Not General.StringEmpty(objCHoleName.Name) Then
                            szHole = objCHoleName.Name
                        End If
                    End If
                End If

                Me.Fields(mc_szFieldHole).Value = szHole

                If Not (m_objHole Is Nothing) Then

                    ' When either side distance is positive, both sides are written as they are.
                    ' Otherwise both X fields hold the centre width, which Detail_Format then
                    ' shows on both labels.
                    If .FromLeft > 0 OrElse .FromRight > 0 Then

                        Me.Fields(mc_szFieldX2).Value = .FromRight
                        Me.Fields(mc_szFieldX1).Value = .FromLeft

                    Else

                        Me.Fields(mc_szFieldX2).Value = .FromCenterWidth
                        Me.Fields(mc_szFieldX1).Value = .FromCenterWidth

                    End If

                    If .FromFront > 0 Then

                        Me.Fields("Y").Value = .FromFront
                        ' Measured from the front: FromFront 10 with depth 30 gives Y = 10 and
                        ' YCenter = 10 - 15 = -5.
                        nYCenter = .FromFront - (nDepth \ 2)

                    ElseIf .FromBack > 0 Then

                        ' Measured from the back: FromBack 8 with depth 30 gives Y = 22 and
                        ' YCenter = 15 - 8 = 7, shown as "+7".
                        Me.Fields("Y").Value = nDepth - .FromBack
                        nYCenter = (nDepth \ 2) - .FromBack

                    Else

                        ' With neither front nor back set, Y is left empty and nYCenter keeps its
                        ' initial value of 0, so YCenter shows "0".
                        Me.Fields("Y").Value = Nothing

                    End If

                    Me.Fields(mc_szFieldYCenter).Value = nYCenter.ToString("+0;-0;0")

                End If

            End With
            m_nPos = m_nPos + 1

        End If

    End Sub

#End Region

End Class
