''' <summary>
''' A user control that shows one radio button per entry of its CItems collection and keeps the key
''' of the chosen entry. Every change to the collection, size, enabled state, orientation or a look
''' property rebuilds all buttons through DrawControl, which lays them out in cells of ItemSize and
''' then rechecks the button whose Tag matches the stored value. m_szValue is shared by the Value
''' property, the redraw and the CheckedChanged handler. The m_bDrawing flag keeps checks made
''' during a rebuild from overwriting that value or raising Change.
''' </summary>
Public Class GARMEREXOptionGroup
    Inherits System.Windows.Forms.UserControl

    ' Class-level variables
    Private WithEvents m_optItems As CItems
    Private m_nOrientation As GARMEREXOptionGroupOrientation
    ''' <summary>
    ''' True only while DrawControl runs; RadioButtons_CheckedChanged ignores every check made while
    ''' it is set.
    ''' </summary>
    Private m_bDrawing As Boolean

    ' Persistence variables
    Private m_szValue As String

    Public Sub New()
        MyBase.New()
        m_optItems = New CItems
        InitializeComponent()
    End Sub

#Region "Events"

    Public Event Change(ByVal sender As Object, ByVal e As GARMEREXOptionGroupChangeEventArgs)

    Private Sub UserControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Draw the control
        DrawControl()
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Horizontal fills rows and wraps against the control's Width; any other value fills columns
    ''' and wraps against Height.
    ''' </summary>
    Public Property Orientation() As GARMEREXOptionGroupOrientation
        Get
            Orientation = m_nOrientation
        End Get
        Set(ByVal Value As GARMEREXOptionGroupOrientation)
            m_nOrientation = Value

            DrawControl()
        End Set
    End Property

#End Region

#Region "Methods"

    Private Sub DrawControl()
        Dim nLeft As Integer
        Dim nTop As Integer
        Dim rdo As RadioButton
        Dim objElement As CItem
        Dim szSelected As String

        ' Set before any button is built, so checking the matching button during the rebuild
        ' neither changes m_szValue nor raises Change.
        m_bDrawing = True
        SuspendLayout()
        ' Dispose of all the checkboxes for now - we'll redo them
        DisposeButtons()
        ' The old buttons are disposed and the collection emptied, so each rebuild starts with no
        ' child controls.
        Controls.Clear()


        ' Loop through all the choices now and redraw based on the Appearance and Alignment properties.
        For Each objElement In m_optItems
            rdo = New RadioButton
            AddHandler rdo.CheckedChanged, AddressOf Me.RadioButtons_CheckedChanged
            With rdo
                .Name = "opt" & objElement.Key
                .Width = m_nItemSize.Width
                .Height = m_nItemSize.Height
                .Appearance = m_nApperance
                .CheckAlign = m_nCheckAlign
                .TextAlign = m_nTextAlign
                .FlatStyle = m_nFlatStyle
                .Text = objElement.Text
                ' The key is kept in Tag; FindValue and the CheckedChanged handler read it back
                ' from there.
                .Tag = objElement.Key
                .Left = nLeft
                .Top = nTop
                .BackColor = BackColor
                .ForeColor = ForeColor
                If StrComp(objElement.Key, szSelected, CompareMethod.Text) = 0 Then
                    .Checked = True
                End If
                .Visible = True
            End With
            ' Save a reference to this radio button
            objElement.RadioButton = rdo

            Controls.Add(rdo)
            ' Worked example: with Width 250 and ItemSize 100x20, the first button sits at left 0
            ' and the second at left 100. nLeft then becomes 200, and 200+100 > 250, so the third
            ' button wraps to left 0, top 20. That gives two buttons per row.
            If m_nOrientation = GARMEREXOptionGroupOrientation.Horizontal Then
                ' Add height and width
                nLeft += m_nItemSize.Width

                If nLeft + m_nItemSize.Width > Width Then
                    ' Get the next line
                    nLeft = 0
                    nTop += m_nItemSize.Height
                End If
            Else
                'Vertical
                ' Add Height and width
                nTop += m_nItemSize.Height

                ' Vertical mirrors this: when the next cell would pass Height, the column restarts
                ' at top 0 one ItemSize.Width to the right.
                If nTop + m_nItemSize.Height > Height Then
                    ' Get the next column
                    nTop = 0
                    nLeft += m_nItemSize.Width
                End If
            End If
        Next objElement
        ' Set the current value of the control
        rdo = FindValue(m_szValue)
        ' Rechecking the stored key is what lets the selection survive a rebuild, since the new
        ' buttons start unchecked.
        If Not rdo Is Nothing Then rdo.Checked = True

        ResumeLayout(True)
        m_bDrawing = False
    End Sub

    Private Sub DisposeButtons()
        Dim i As Integer
        ' Walks backward because disposing a child removes it from Controls, which shifts the
        ' indexes of later children.
        For i = Controls.Count - 1 To 0 Step -1
            Controls(i).Dispose()
        Next i
    End Sub

#End Region

#Region "Size, Setting, and Behavior Properties"
    ''' <summary>
    ''' Each button gets this size, and it is also the step used between cells in the layout.
    ''' </summary>
    Public Property ItemSize() As Size
        Get
            ItemSize = m_nItemSize
        End Get
        Set(ByVal Value As Size)
            m_nItemSize = Value
            DrawControl()
        End Set
    End Property

    Public Property Appearance() As Appearance
        Get
            Return m_nApperance
        End Get
        Set(ByVal Value As Appearance)
            m_nApperance = Value
            DrawControl()
        End Set
    End Property

    Public Property CheckAlign() As System.Drawing.ContentAlignment
        Get
            Return m_nCheckAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            m_nCheckAlign = Value
            DrawControl()
        End Set
    End Property

    Public Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return m_nTextAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            m_nTextAlign = Value
            DrawControl()
        End Set
    End Property

    Public Property FlatStyle() As System.Windows.Forms.FlatStyle
        Get
            Return m_nFlatStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.FlatStyle)
            m_nFlatStyle = Value
            DrawControl()
        End Set
    End Property

    ''' <summary>
    ''' Matches Tag to the given key case-insensitively. It returns Nothing when no button matches,
    ''' for example before the first draw or after that item is removed.
    ''' </summary>
    Private Function FindValue(ByVal Value As String) As RadioButton
        Dim rdo As RadioButton

        For Each rdo In Controls
            If rdo.Tag Is Nothing = False Then
                If String.Compare(rdo.Tag.ToString, Value, True) = 0 Then
                    FindValue = rdo
                    Exit For
                End If
            End If
        Next rdo
    End Function

    ''' <summary>
    ''' Returns the first checked child control, or Nothing if none is checked.
    ''' </summary>
    Private Function FindSelected() As RadioButton
        Dim rdo As RadioButton    ' Temp variable

        For Each rdo In Controls
            If rdo.Checked Then
                FindSelected = rdo
                Exit For
            End If
        Next rdo
    End Function

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Property Value() As String
        Get
            ' Reports Nothing when the stored key has no matching button, even though m_szValue
            ' still holds it.
            If FindValue(m_szValue) Is Nothing Then
                Return Nothing
            Else
                Return m_szValue
            End If
        End Get
        Set(ByVal Value As String)
            ' An unknown key is ignored and the old value kept. Checking the button also runs the
            ' CheckedChanged handler, which raises Change when the control is not drawing.
            Dim rdo As RadioButton = FindValue(Value)

            If Not rdo Is Nothing Then
                rdo.Checked = True
                m_szValue = Value
            End If
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Items() As CItems
        Get
            Items = m_optItems
        End Get
    End Property

    Private Sub RadioButtons_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim rdo As RadioButton = CType(sender, RadioButton)
        Dim goce As GARMEREXOptionGroupChangeEventArgs

        ' Set the value of the valuemember
        ' when one of the radio buttons is checked
        If rdo.Checked And Not m_bDrawing Then
            ' The value is recorded in design mode too, but Change is raised only at run time.
            m_szValue = rdo.Tag.ToString
            If Me.DesignMode = False Then
                goce = New GARMEREXOptionGroupChangeEventArgs(CStr(rdo.Tag), rdo.Text)
                RaiseEvent Change(Me, goce)
            End If
        End If
    End Sub

#End Region

#Region "Collection Changing and move functionality"
    ' Collection Change Methods
    Private Sub m_optItems_OnAdd(ByVal Key As String, ByVal Text As String) Handles m_optItems.OnAdd
        ' Alter the listbox and add the item to the list
        DrawControl()
    End Sub

    Private Sub m_optItems_OnDelete(ByVal Key As String) Handles m_optItems.OnDelete
        ' Remove the item at the index position
        DrawControl()
    End Sub

    ''' <summary>
    ''' Bulk add and clear-all both rebuild every button from the collection.
    ''' </summary>
    Private Sub m_optItems_OnDeleteAll() Handles m_optItems.OnAddRange, m_optItems.OnDeleteAll
        ' Clear the items collection
        DisposeButtons()
        Controls.Clear()
        DrawControl()
    End Sub
#End Region

#Region "All code related to group box properties and behavior"
    Private m_nApperance As Appearance
    Private m_nCheckAlign As System.Drawing.ContentAlignment
    Private m_nTextAlign As System.Drawing.ContentAlignment
    Private m_nFlatStyle As System.Windows.Forms.FlatStyle
    Private m_nItemSize As Size
#End Region

    ''' <summary>
    ''' Rebuilding on resize moves the wrap points to follow the new Width or Height.
    ''' </summary>
    Private Sub GARMEREXOptionGroup_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Make sure that everything is kosher
        DrawControl()
    End Sub

    Private Sub GARMEREXOptionGroup_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        ' Alter the RadioButtons Enabled state
        Dim rdo As RadioButton
        For Each rdo In Controls
            rdo.Enabled = Enabled
        Next rdo
        ' Now, reDraw the control
        DrawControl()
    End Sub
End Class

''' <summary>
''' Payload of Change: Key comes from the checked button's Tag and Text from its caption.
''' </summary>
Public Class GARMEREXOptionGroupChangeEventArgs
    Inherits EventArgs

    Public Key As String
    Public Text As String

    ''' <summary>
    ''' Declared Friend, so only code in this assembly can create instances.
    ''' </summary>
    Friend Sub New(ByVal szKey As String, ByVal szValue As String)
        Key = szKey
        Text = szValue
    End Sub

End Class
