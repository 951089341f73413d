Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input

Namespace Global.GARMEREX.Infrastructure.FlexGrid

    ''' <summary>
    ''' A date box that edits one grid cell at a time instead of the grid's own editor: the form
    ''' starts it from the grid's StartEdit (and cancels the grid's edit). ValueChanged is raised
    ''' while the cell still holds the old value, then the new value goes into the cell. The box
    ''' hides once the focus leaves it, or on Enter or Escape (Escape keeps the cell as it was).
    ''' </summary>
    Public Class CFlexGridCustomEditDateTime
        Inherits C1DateEdit

        Private m_objGrid As C1FlexGrid
        Private m_nRow As Integer = -1
        Private m_nCol As Integer = -1
        Private m_chPending As Char = ControlChars.NullChar
        Private m_bLoading As Boolean

        Public Sub New(ByVal objGrid As C1FlexGrid, ByVal eFormat As FormatTypeEnum, ByVal bDropDownButton As Boolean, ByVal bUpDownButtons As Boolean)
            MyBase.New()
            m_objGrid = objGrid
            Me.FormatType = eFormat
            Me.ShowDropDownButton = bDropDownButton
            Me.ShowUpDownButtons = bUpDownButtons
            Me.Visible = False
            m_objGrid.Controls.Add(Me)
            ' A key that did not start this editor within its own keystroke is dropped.
            AddHandler m_objGrid.KeyUp, Sub(sender As Object, e As KeyEventArgs) m_chPending = ControlChars.NullChar
            AddHandler m_objGrid.MouseDown, Sub(sender As Object, e As MouseEventArgs) m_chPending = ControlChars.NullChar
        End Sub

#Region "Properties"

        Public ReadOnly Property Row() As Integer
            Get
                Return m_nRow
            End Get
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return m_nCol
            End Get
        End Property

#End Region

#Region "Functions and Subroutines"

        ''' <summary>
        ''' Keeps the key that is starting an edit, so that it becomes the first typed character.
        ''' </summary>
        Public Sub SetPendingKey(ByVal chKey As Char)
            If Not Char.IsControl(chKey) Then m_chPending = chKey
        End Sub

        Public Sub StartEditing(ByVal nRow As Integer, ByVal nCol As Integer)
            m_nRow = nRow
            m_nCol = nCol
            m_bLoading = True
            Me.Value = m_objGrid(nRow, nCol)
            m_bLoading = False
            UpdatePosition()
            Me.Visible = True
            Me.BringToFront()
            Me.Focus()
            If m_chPending <> ControlChars.NullChar Then
                Me.Text = m_chPending.ToString()
                Me.SelectionStart = Me.Text.Length
                m_chPending = ControlChars.NullChar
            Else
                Me.SelectAll()
            End If
        End Sub

        ''' <summary>
        ''' Lines the box up with its cell again (after the grid scrolls).
        ''' </summary>
        Public Sub UpdatePosition()
            If m_nRow >= 0 AndAlso m_nCol >= 0 Then
                Me.Bounds = m_objGrid.GetCellRect(m_nRow, m_nCol)
            End If
        End Sub

        Protected Overrides Sub OnValueChanged(ByVal e As System.EventArgs)
            If m_bLoading Then Return
            MyBase.OnValueChanged(e)
            m_objGrid(m_nRow, m_nCol) = If(Me.ValueIsDbNull, Nothing, Me.Value)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True
                    m_objGrid.Focus()
                Case Keys.Escape
                    e.Handled = True
                    m_bLoading = True
                    Me.Value = m_objGrid(m_nRow, m_nCol)
                    m_bLoading = False
                    m_objGrid.Focus()
                Case Else
                    MyBase.OnKeyDown(e)
            End Select
        End Sub

        Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
            MyBase.OnValidated(e)
            Me.Visible = False
        End Sub

#End Region

    End Class

End Namespace
