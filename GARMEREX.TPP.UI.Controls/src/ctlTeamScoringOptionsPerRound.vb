' Shows one grid row per tournament round for a team group and lets the user choose a scoring
' method, a ball count and a pro flag for each round. SetupForm must run first: it stores the team
' group and the round ID array, then fills each row with defaults. RoundsObject reads the rows
' back into a CRounds in the same order as that array, or copies matching rounds onto the rows.
' The grid handlers allow ball and pro edits only when the row's method permits balls, shade those
' cells otherwise and check typed ball counts; ValidateControl repeats the ball check over every
' row.
Imports System.Drawing
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports C1.Win.C1FlexGrid

Public Class ctlTeamScoringOptionsPerRound
    Inherits System.Windows.Forms.UserControl


    Private Enum GARMEREXGridColumns
        Round
        ScoringMethod
        Balls
        UsePro
    End Enum

    ''' <summary>
    ''' Team group whose Size bounds the ball count; it must be set, by SetupForm or TeamGroup,
    ''' before any ball edit or ValidateControl reads Size.
    ''' </summary>
    Private m_objTG As CTeamGroup
    ''' <summary>
    ''' Tournament round IDs; entry i belongs to grid row i + Rows.Fixed, so RoundsObject depends on
    ''' SetupForm having filled both together.
    ''' </summary>
    Private m_nTR() As Integer
    ''' <summary>
    ''' Read by SetupGrid when it builds the method list, so it must be assigned before SetupGrid is
    ''' called again.
    ''' </summary>
    Private m_bHBHOnly As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupGrid()

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function ValidateControl(Optional ByRef szPrompt As String = Nothing) As Boolean

        'make sure that # balls within team size
        'validate balls relative to team size
        'note: in the future, could vary this by scoring method

        With Me.grdScoring
            ' Starting at True lets an empty grid, or one whose rows have no editable balls, pass.
            ValidateControl = True 'prime
            For r As Integer = .Rows.Fixed To .Rows.Count - 1
                If ScoringBallsEditable(.Item(r, GARMEREXGridColumns.ScoringMethod).ToString()) Then
                    Dim szBalls As String = .Item(r, GARMEREXGridColumns.Balls).ToString()
                    ' Each checked row overwrites the result, but the loop stops at the first
                    ' failure, so a False result is never overwritten.
                    ValidateControl = ScoringValidateBalls(m_objTG.Size, szBalls)
                    'format prompt
                    If Not ValidateControl Then
                        ' Names the team size and the failing round's text; when every row passes,
                        ' szPrompt is left as the caller passed it.
                        szPrompt = String.Format("Please enter a value of 1 to {0} for the number of balls to include in {1} and try again.", m_objTG.Size, .Item(r, GARMEREXGridColumns.Round).ToString())
                        Exit For
                    End If
                End If
            Next
        End With

    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property RoundsObject() As CRounds
        Get
            Dim objRounds As CRounds, nBalls As Integer
            Dim bPro As Boolean
            Dim nMethod As TPPScoringMethod, nFirstRow As Integer
            ' A new CRounds is built on every read, with one entry per ID in m_nTR, in array
            ' order.
            objRounds = New CRounds
            Dim szBalls As String, szScoringMethod As String
            With Me.grdScoring
                nFirstRow = .Rows.Fixed
                Dim i As Integer
                For i = 0 To m_nTR.Length - 1
                    szScoringMethod = .Item(i + nFirstRow, GARMEREXGridColumns.ScoringMethod).ToString()
                    nMethod = GetScoringMethodFromString(szScoringMethod)
                    If ScoringBallsEditable(szScoringMethod) Then
                        szBalls = .Item(i + nFirstRow, GARMEREXGridColumns.Balls).ToString()
                        ' A non-numeric ball cell, such as an empty one, falls back to 1.
                        If IsNumeric(szBalls) Then
                            nBalls = Integer.Parse(szBalls)
                        Else
                            nBalls = 1
                        End If
                    Else
                        ' Methods without editable balls always store 1, whatever the Balls cell
                        ' holds, for example after SetScoringBallsAll.
                        nBalls = 1
                    End If
                    bPro = CBool(.Item(i + nFirstRow, GARMEREXGridColumns.UsePro))
                    objRounds.Add(m_nTR(i), nMethod, nBalls, bPro)
                Next
            End With
            Return objRounds
        End Get
        Set(ByVal value As CRounds)
            Dim i As Integer, nRow As Integer
            Dim objChangeRound As CRound
            ' Null is ignored; incoming rounds whose IDs are not in m_nTR are skipped, and rows
            ' with no matching round keep their current values.
            If Not (value Is Nothing) Then
                For Each objChangeRound In value
                    For i = 0 To m_nTR.Length - 1
                        If m_nTR(i) = objChangeRound.TournamentRoundID Then
                            nRow = i + Me.grdScoring.Rows.Fixed
                            Me.grdScoring.Item(nRow, GARMEREXGridColumns.Balls) = objChangeRound.Balls
                            Me.grdScoring.Item(nRow, GARMEREXGridColumns.ScoringMethod) = objChangeRound.ScoringMethod
                            Me.grdScoring.Item(nRow, GARMEREXGridColumns.UsePro) = objChangeRound.AlwaysUsePro
                        End If
                    Next
                Next
            End If
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Property TeamGroup() As CTeamGroup
        Get
            Return m_objTG
        End Get
        Set(ByVal Value As CTeamGroup)
            m_objTG = Value
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub SetupForm(ByVal objRounds As CTournamentRounds, ByVal nTournamentRounds() As Integer, ByVal objTeamGroup As CTeamGroup, Optional ByVal bHBHOnly As Boolean = False)
        Dim i As Integer, objRound As CTournamentRound, objParams(2) As Object
        m_bHBHOnly = bHBHOnly
        ' Rebuilding drops Best Score from the method list and clears the data rows; when the flag
        ' is False the grid built by the constructor is reused.
        If m_bHBHOnly Then
            SetupGrid()
        End If
        m_objTG = objTeamGroup
        m_nTR = nTournamentRounds
        Dim szRound As String
        With Me.grdScoring
            ' Drawing is suspended while rows are filled, so the grid repaints once at the end
            ' instead of after every cell.
            .Redraw = False
            ' One header row plus one row per round; this matches the single fixed row set in
            ' SetupGrid.
            .Rows.Count = nTournamentRounds.Length + 1
            For i = 0 To nTournamentRounds.Length - 1
                objRound = objRounds.Find(nTournamentRounds(i), TPPTournamentRoundFind.ID)
                szRound = objRound.Description
                ' A blank stored description falls back to the computed one, so every row gets a
                ' label.
                If (szRound Is Nothing) OrElse _
                     szRound.Length = 0 Then
                    szRound = objRound.DescriptionComputed
                End If
                .Item(i + .Rows.Fixed, GARMEREXGridColumns.Round) = szRound
                ' Head-to-head rows default to Best Ball, because Best Score is absent from that
                ' method list.
                .Item(i + .Rows.Fixed, GARMEREXGridColumns.ScoringMethod) = If(m_bHBHOnly, TPPScoringMethod.BestBall, TPPScoringMethod.BestScore)
                .Item(i + .Rows.Fixed, GARMEREXGridColumns.Balls) = 1
                .Item(i + .Rows.Fixed, GARMEREXGridColumns.UsePro) = False
            Next
            .Redraw = True
        End With

    End Sub
    Public Sub SetScoringMethodAll(ByVal nMethod As TPPScoringMethod)
        Dim i As Integer
        With Me.grdScoring
            For i = .Rows.Fixed To .Rows.Count - 1
                ' Writes straight into the cells, so ValidateEdit is not involved; ball counts set
                ' this way are checked only by ValidateControl.
                .Item(i, GARMEREXGridColumns.ScoringMethod) = nMethod
            Next
        End With
    End Sub
    Public Sub SetScoringBallsAll(ByVal nBalls As Integer)
        Dim i As Integer
        With Me.grdScoring
            For i = .Rows.Fixed To .Rows.Count - 1
                .Item(i, GARMEREXGridColumns.Balls) = nBalls
            Next
        End With

    End Sub
    Public Sub SetScoringUseProAll(ByVal bPro As Boolean)
        Dim i As Integer
        With Me.grdScoring
            For i = .Rows.Fixed To .Rows.Count - 1
                .Item(i, GARMEREXGridColumns.UsePro) = bPro
            Next
        End With
    End Sub
    Private Sub SetupGrid()
        With Me.grdScoring
            .Redraw = False
            ' With no fixed columns, each GARMEREXGridColumns value is also its column index, so
            ' the enum order must match the column layout.
            .Cols.Count = 4
            .Cols.Fixed = 0
            ' Resetting to one row removes any data rows, which is why SetupForm must refill the
            ' grid after calling this.
            .Rows.Count = 1
            .Rows.Fixed = 1
            ' The last column, Pro, stretches to fill any remaining width.
            .ExtendLastCol = True
            .ShowButtons = ShowButtonsEnum.Always
            .HighLight = HighLightEnum.WithFocus

            'set up each column
            SetDefaultColumnProperties(.Cols(GARMEREXGridColumns.Round))
            With .Cols(GARMEREXGridColumns.Round)
                .Width = 200
                .DataType = GetType(System.String)
                .Caption = "Round"
                .Style.WordWrap = True
            End With

            SetDefaultColumnProperties(.Cols(GARMEREXGridColumns.ScoringMethod))
            With .Cols(GARMEREXGridColumns.ScoringMethod)
                .Width = 150
                .Caption = "Method"
                ' The grid shows the text and stores the enum key. SortedList orders entries by
                ' key, so the dropdown follows the enum's numeric order, not the order of the Add
                ' calls.
                Dim slMap As New SortedList
                'modify so best score not an option in hbh
                slMap.Add(TPPScoringMethod.BestBall, "Best Ball")
                If Not m_bHBHOnly Then
                    slMap.Add(TPPScoringMethod.BestScore, "Best Score")
                End If
                slMap.Add(TPPScoringMethod.BestBallVariable, "Variable Best Ball")
                slMap.Add(TPPScoringMethod.GrossPlusNetE, "Gross + Net (Exclusive)")
                slMap.Add(TPPScoringMethod.GrossPlusNetI, "Gross + Net (Inclusive)")
                slMap.Add(TPPScoringMethod.Manual, "Manual")
                .DataMap = slMap
            End With

            SetDefaultColumnProperties(.Cols(GARMEREXGridColumns.Balls))
            With .Cols(GARMEREXGridColumns.Balls)
                .Width = 50
                .Caption = "#"
                .DataType = GetType(System.Int32)
            End With

            ' Pro does not get SetDefaultColumnProperties, so it keeps the grid's default
            ' dragging, resizing, sorting and merging settings; the Boolean type makes it a check
            ' box.
            With .Cols(GARMEREXGridColumns.UsePro)
                .Width = 40
                .Caption = "Pro"
                .DataType = GetType(System.Boolean)
            End With
            .Redraw = True
        End With

    End Sub
    ''' <summary>
    ''' Locks the column's layout and sorting while still allowing its cells to be edited.
    ''' </summary>
    Private Sub SetDefaultColumnProperties(ByVal objCol As Column)
        With objCol
            .AllowDragging = False
            .AllowEditing = True
            .AllowMerging = False
            .AllowResizing = False
            .AllowSorting = False
        End With
    End Sub

    ''' <summary>
    ''' After a method change, Balls through Pro get the normal background when balls are editable
    ''' and the header background otherwise, so locked cells look fixed.
    ''' </summary>
    Private Sub grdScoring_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdScoring.CellChanged
        Dim objRange As CellRange, objStyle As CellStyle
        With Me.grdScoring
            If e.Row >= .Rows.Fixed Then
                Select Case e.Col
                    Case ctlTeamScoringOptionsPerRound.GARMEREXGridColumns.ScoringMethod
                        objRange = .GetCellRange(e.Row, ctlTeamScoringOptionsPerRound.GARMEREXGridColumns.Balls, e.Row, ctlTeamScoringOptionsPerRound.GARMEREXGridColumns.UsePro)
                        ' StyleNew gives this range its own style, so recolouring one row does not
                        ' affect the others.
                        objStyle = objRange.StyleNew
                        If ScoringBallsEditable(.Item(e.Row, e.Col).ToString()) Then
                            objStyle.BackColor = .Styles.Normal.BackColor
                        Else
                            objStyle.BackColor = .Styles.Fixed.BackColor
                        End If
                        objRange.Style = objStyle
                End Select
            End If
        End With
    End Sub

    Private Sub grdScoring_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdScoring.BeforeEdit
        With Me.grdScoring
            If e.Row >= .Rows.Fixed Then
                Select Case e.Col
                    ' Pro is gated by the same ball rule as Balls, which keeps edits consistent
                    ' with the shading from CellChanged.
                    Case ctlTeamScoringOptionsPerRound.GARMEREXGridColumns.Balls, ctlTeamScoringOptionsPerRound.GARMEREXGridColumns.UsePro
                        e.Cancel = Not ScoringBallsEditable(.Item(e.Row, ctlTeamScoringOptionsPerRound.GARMEREXGridColumns.ScoringMethod).ToString())
                End Select
            End If
        End With
    End Sub

    Private Sub grdScoring_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdScoring.ValidateEdit
        With Me.grdScoring
            If e.Row >= .Rows.Fixed Then
                Select Case e.Col
                    Case ctlTeamScoringOptionsPerRound.GARMEREXGridColumns.Balls
                        ' The editor text is the pending value, checked before it is stored in the
                        ' cell; empty or non-numeric text cancels the edit.
                        Dim szBalls As String = .Editor.Text
                        If szBalls IsNot Nothing AndAlso _
                             szBalls.Length > 0 Then
                            If IsNumeric(szBalls) Then
                                ' The cell is accepted only when ScoringValidateBalls approves the
                                ' text for the team group's size.
                                e.Cancel = Not ScoringValidateBalls(m_objTG.Size, szBalls)
                            Else
                                e.Cancel = True
                            End If
                        Else
                            e.Cancel = True
                        End If
                End Select
            End If
        End With
    End Sub

    Private Sub ctlTeamScoringOptionsPerRound_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        ' Passes the control's Enabled state on to the grid, so disabling the control also stops
        ' grid edits.
        Me.grdScoring.Enabled = Me.Enabled
    End Sub
End Class
