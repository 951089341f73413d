' An owner-drawn drop-down of named colors, with a swatch before each name, built on the base
' combo box's key-based selection where each item's key is a color name. LoadColors filters the
' KnownColor names by ColorDepth into the private CItems list and appends a "Custom" entry (key 1)
' and a "More Colors" entry (key 2). It then copies that list into the visible items in the same
' order and restores the previous color. Value maps between a Color and the selected key: a color
' with no matching item is stored in m_colorCustom and the Custom entry is selected. DrawItem and
' ResizeDropDownWidth read items by index from the CItems list, so that list must stay aligned
' with the visible one. Choosing "More Colors" opens a color dialog whose result becomes the
' custom color.
Imports System.ComponentModel

Partial Public Class GARMEREXColorComboBox

    ''' <summary>
    ''' The owner-draw mode and list-only style are set before LoadColors fills and selects items,
    ''' so every entry is painted by the DrawItem handler and no free text can be typed.
    ''' </summary>
    Public Sub New()
        MyBase.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        LoadColors()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Redeclared as Friend and hidden from designer serialization; the getter returns Nothing and
    ''' the setter ignores its value, so no data source is set through it.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend Overloads Property DataSource() As Object
        Get

        End Get
        Set(ByVal Value As Object)

        End Set
    End Property

    ''' <summary>
    ''' Read-only redeclaration: the style fixed in the constructor can be read but not reassigned
    ''' through this type.
    ''' </summary>
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    ''' <summary>
    ''' Like DropDownStyle, these are exposed read-only, so the Key/Text binding the color items
    ''' rely on stays as the base constructor sets it.
    ''' </summary>
    Overloads ReadOnly Property DisplayMember() As String
        Get
            Return MyBase.DisplayMember
        End Get
    End Property

    Overloads ReadOnly Property ValueMember() As String
        Get
            Return MyBase.ValueMember
        End Get
    End Property

    Friend Shadows Sub FindItem()

    End Sub

    Friend Shadows Sub AddItem()

    End Sub

    Friend Shadows Sub RemoveItem()

    End Sub

    ''' <summary>
    ''' Holds the color entries in display order. DrawItem and ResizeDropDownWidth look entries up
    ''' by the same index the visible list uses, and LoadColors rebuilds the list after unlocking
    ''' ReadOnly.
    ''' </summary>
    Private m_objItems As New CItems
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Items() As CItems
        Get
            Return m_objItems
        End Get
    End Property


    Overloads ReadOnly Property Text() As String
        Get
            Return MyBase.Text
        End Get
    End Property

    ''' <summary>
    ''' The color shown for the Custom entry. It starts as Black and is replaced by Value
    ''' assignments with no matching item, by CustomColor, and by the color dialog.
    ''' </summary>
    Private m_colorCustom As Color = Color.Black

    Overloads Property Value() As System.Drawing.Color
        Get
            Dim strValue As String

            ' The base value is the selected item's key. "1" means the Custom entry, so the stored
            ' custom color is returned; any other key is a color name, and if building the color
            ' throws, Black is returned.
            strValue = MyBase.Value
            If strValue = CStr(1) Then
                Return m_colorCustom
            Else
                Try
                    Return Drawing.Color.FromName(MyBase.Value)
                Catch
                    Return Drawing.Color.Black
                End Try
            End If

        End Get
        Set(ByVal Value As System.Drawing.Color)
            Dim strValue As String
            Dim nPreIndex As Integer
            Dim nPostIndex As Integer
            Dim citm As CItem

            ' Color.ToString gives "Color [Name]" for named colors and "Color [A=.., R=.., G=..,
            ' B=..]" for others, so the bracket contents are used as the lookup key. For Color.Red
            ' the key is "Red" and that item is selected; for Color.FromArgb(255, 10, 20, 30) the
            ' key is "A=255, R=10, G=20, B=30", which matches no item.
            strValue = Value.ToString
            nPreIndex = strValue.IndexOf("[")
            nPostIndex = strValue.IndexOf("]", nPreIndex)
            strValue = strValue.Substring(nPreIndex + 1, nPostIndex - nPreIndex - 1)

            ' Find ignores case. A known color removed by the current ColorDepth, such as a system
            ' color under Regular, also misses here and becomes the custom color.
            citm = m_objItems.Find(strValue)
            If citm Is Nothing Then
                'if it does not exist, then set the custom color
                m_colorCustom = Value
                ' The integer 1 is converted to the key "1", which selects the Custom entry.
                MyBase.Value = 1
            Else
                'otherwise, we set it as it's current selected item
                MyBase.Value = strValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changing the custom color leaves the selection alone; Refresh repaints the control so a
    ''' visible Custom swatch shows the new color.
    ''' </summary>
    Public Property CustomColor() As Color
        Get
            Return m_colorCustom
        End Get
        Set(ByVal Value As Color)
            m_colorCustom = Value
            MyBase.Refresh()
        End Set
    End Property

    Private m_nColorDepth As GARMEREXCustomColorInclude = GARMEREXCustomColorInclude.Regular
    Public Property ColorDepth() As GARMEREXCustomColorInclude
        Get
            Return m_nColorDepth
        End Get
        Set(ByVal Value As GARMEREXCustomColorInclude)
            ' The items are rebuilt only when the depth actually changes; any failure while
            ' reloading is swallowed, leaving whatever items were built so far.
            If m_nColorDepth <> Value Then
                m_nColorDepth = Value

                Try
                    LoadColors()
                Catch
                End Try
            End If
        End Set
    End Property

    Private Sub LoadColors()
        Dim bIsColor As Boolean
        Dim prvColor As Color
        Dim curColor As Color
        Dim objItems As CItems

        objItems = m_objItems


        ' The current color is read before the lists are cleared so it can be reselected
        ' afterwards; at construction it is whatever the getter yields with nothing selected.
        prvColor = Value
        ' The list is unlocked for the rebuild and locked again once the two fixed entries are
        ' added, so afterwards Add, Insert and Remove calls on Items do nothing.
        m_objItems.ReadOnly = False
        m_objItems.Clear()

        ' Each KnownColor name is kept or dropped by the ColorDepth filter below. Transparent is
        ' tested separately because it is not a system color: under Regular, "Red" is kept while
        ' "Control" and "Transparent" are dropped.
        For Each strColor As String In [Enum].GetNames(GetType([System].Drawing.KnownColor))

            curColor = Color.FromName(strColor)

            Select Case Me.ColorDepth
                Case GARMEREXCustomColorInclude.All
                    bIsColor = True
                Case GARMEREXCustomColorInclude.Regular
                    bIsColor = (Not curColor.IsSystemColor) And (Not curColor.Equals(Color.Transparent))
                Case GARMEREXCustomColorInclude.RegularAndSystem
                    bIsColor = (Not curColor.Equals(Color.Transparent))
                Case GARMEREXCustomColorInclude.RegularAndTransparent
                    bIsColor = (Not curColor.IsSystemColor)
                Case GARMEREXCustomColorInclude.System
                    bIsColor = curColor.IsSystemColor
                Case GARMEREXCustomColorInclude.SystemAndTransparent
                    bIsColor = curColor.IsSystemColor Or curColor.Equals(Color.Transparent)
                Case GARMEREXCustomColorInclude.Transparent
                    bIsColor = curColor.Equals(Color.Transparent)
            End Select

            If bIsColor Then
                m_objItems.Add(strColor, strColor)
            End If
        Next

        ' The fixed entries go after all the colors, with keys "1" and "2" that DrawItem, Value
        ' and the SelectedIndexChanged handler test for.
        objItems.Add(1, "Custom")
        objItems.Add(2, "More Colors")
        objItems.ReadOnly = True

        ' The visible list is refilled from the CItems list in the same order, so each visible
        ' index points at the same CItem.
        MyBase.Items.Clear()

        AddItems(m_objItems)


        ' The previous color is reselected through the Value setter; if that throws, Black is
        ' tried, then the first item's color.
        Try

            Me.Value = prvColor
        Catch
            Try
                Me.Value = Color.Black
            Catch
                Me.Value = Color.FromName(m_objItems.Item(0).Key)
            End Try
        End Try

        objItems = Nothing

    End Sub

    Private Sub GARMEREXColorComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SelectedIndexChanged
        ' Static keeps the flag across calls for this control, so a SelectedIndexChanged raised
        ' while the dialog is open does not open a second dialog.
        Static m_bProtectFromColorDlg As Boolean

        If ((MyBase.Value = CStr(2))) AndAlso Not m_bProtectFromColorDlg Then

            'set the flag to true so that this does not fire again while the color dialog is open
            m_bProtectFromColorDlg = True

            With dlgColor
                .FullOpen = True
                .Color = m_colorCustom
                ' OK or Yes stores the chosen color and selects Custom; on any other result the
                ' selection stays on "More Colors" and the custom color is unchanged.
                Select Case .ShowDialog
                    Case Windows.Forms.DialogResult.OK, DialogResult.Yes
                        m_colorCustom = .Color
                        MyBase.Value = 1
                End Select
            End With

            'set flag back to false so that we know we can fire again
            m_bProtectFromColorDlg = False
        End If
    End Sub


    Private Sub GARMEREXColorComboBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles MyBase.DrawItem
        Dim citm As CItem
        Dim rectColor As RectangleF
        Dim brushForeColor As SolidBrush
        Dim nTextLeft As Integer
        Dim fntBuffer As Font
        Dim brushColor As SolidBrush
        Dim colorDraw As Color
        Dim fnt As Font

        ' A negative index comes with no item to draw, so nothing is painted.
        If (e.Index < 0) Then
            Exit Sub
        End If

        ' The visible index is applied to the CItems list, which relies on LoadColors having
        ' filled both lists in the same order.
        citm = Me.Items.Item(e.Index)

        rectColor = New RectangleF(e.Bounds.Left, e.Bounds.Top + 2, 40, e.Bounds.Height - 4)
        brushForeColor = New SolidBrush(e.ForeColor)
        ' The swatch is 20 pixels wide, or half the control width on narrow controls, and the text
        ' starts 5 pixels to its right. A width of 30 gives a 15-pixel swatch with text at 20; a
        ' width of 200 gives 20 with text at 25.
        If (MyBase.Width / 2 < 20) Then
            rectColor.Width = MyBase.Width / 2
        Else
            rectColor.Width = 20
        End If

        nTextLeft = rectColor.Width + 5

        e.DrawBackground()
        e.DrawFocusRectangle()

        ' The key is compared as a string, so 2 matches "2". "More Colors" is drawn as bold text
        ' with no swatch, and the method returns early after disposing what it created.
        If StrComp(citm.Key, 2) = 0 Then

            fntBuffer = New Font(e.Font, FontStyle.Bold)
            e.Graphics.DrawString(citm.Text, fntBuffer, brushForeColor, e.Bounds.Left, e.Bounds.Top + 2)
            fntBuffer.Dispose()
            brushForeColor.Dispose()

            Return

        ElseIf StrComp(citm.Key, 1) = 0 Then
            ' The Custom entry shows the stored custom color in bold; every other entry's key is a
            ' color name that is turned back into its color.
            colorDraw = m_colorCustom
            fnt = New Font(e.Font, FontStyle.Bold)
        Else
            fnt = New Font(e.Font, FontStyle.Regular)
            colorDraw = Color.FromName(citm.Key)
        End If

        brushColor = New SolidBrush(colorDraw)
        e.Graphics.FillRectangle(brushColor, rectColor)
        e.Graphics.DrawString(citm.Text, fnt, brushForeColor, nTextLeft, rectColor.Top)
        ' Each brush and font made for this item is disposed once it has been drawn.
        brushColor.Dispose()
        fnt.Dispose()
        brushForeColor.Dispose()
    End Sub

    Protected Overrides Sub ResizeDropDownWidth()
        Dim strItemText As String
        Dim nNewWidth As Integer
        Dim sizeItem As System.Drawing.SizeF
        Dim gCombo As System.Drawing.Graphics
        Dim nIndex As Integer

        ' Unlike the base version, this runs only when DropdownWidthAuto is set, measures the
        ' CItems list, and adds 40 pixels to the widest text. The drop-down is widened only when
        ' that total exceeds the control width.
        If Me.DropdownWidthAuto Then
            gCombo = Me.CreateGraphics()
            For nIndex = 0 To Me.Items.Count - 1
                ' CallByName reads the property named by DisplayMember from each CItem; with the
                ' base default "Text" this is the item text.
                strItemText = CallByName(Me.Items.Item(nIndex), Me.DisplayMember, vbGet).ToString
                sizeItem = gCombo.MeasureString(strItemText, Me.Font)
                If CInt(sizeItem.Width) > nNewWidth Then
                    nNewWidth = CInt(sizeItem.Width)
                End If
            Next
            gCombo.Dispose()
            nNewWidth = nNewWidth + 40
            If nNewWidth > Me.Width Then
                'if item width is longer than combobox width, resize dropdown width
                Me.DropDownWidth = nNewWidth
            End If
        End If
    End Sub

End Class

''' <summary>
''' A key/text list whose keys are unique ignoring case: Add and Insert return the existing item
''' instead of adding a second one, and AddRange skips repeats. While ReadOnly is set, the adding
''' and removing members do nothing and the functions return Nothing.
''' </summary>
<Serializable()> _
Public Class CItems
    Inherits System.Collections.CollectionBase


    ''' <summary>
    ''' Raised from the CollectionBase completion hooks for single inserts, removes and clears;
    ''' AddRange bypasses those hooks and raises OnAddRange once.
    ''' </summary>
    Friend Event OnAdd(ByVal Key As String, ByVal Text As String)
    Friend Event OnDelete(ByVal Key As String)
    Friend Event OnDeleteAll()
    Friend Event OnAddRange()

    ''' <summary>
    ''' True for the same instance, or for any stored item whose key matches ignoring case.
    ''' </summary>
    Public Function Contains(ByVal optItem As CItem) As Boolean
        If MyBase.List.Contains(optItem) Then
            Return True
        Else
            Return Not (Find(optItem.Key) Is Nothing)
        End If
    End Function

    Protected Overrides Sub OnClearComplete()
        RaiseEvent OnDeleteAll()
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal Index As Integer, ByVal Value As Object)

        Dim objValue As CItem

        objValue = CType(Value, CItem)
        RaiseEvent OnAdd(objValue.Key, objValue.Text)

    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal Index As Integer, ByVal Value As Object)

        Dim objValue As CItem

        objValue = CType(Value, CItem)
        RaiseEvent OnDelete(objValue.Key)
    End Sub


    Default Public ReadOnly Property Item(ByVal Index As Integer) As CItem
        Get

            ' An index out of range throws from the underlying list.
            Return MyBase.List.Item(Index)

        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As String) As CItem
        Get
            ' Returns Nothing when no key matches.
            Return Me.Find(Key)
        End Get
    End Property

    Public Sub AddRange(ByVal Values() As CItem)
        Dim itmNew As CItem
        Dim itm As CItem
        Dim bFound As Boolean
        Dim objBuffer As CItem
        Dim colTemp As ArrayList

        ' With "Red" already stored, adding ["red", "Blue", "BLUE"] adds only "Blue". Items go
        ' straight into InnerList, so OnInsertComplete and OnAdd are not raised for them.
        If Not m_bReadOnly Then

            colTemp = New ArrayList
            For Each itmNew In Values
                objBuffer = Find(itmNew.Key)
                If objBuffer Is Nothing Then
                    'only add those the user did not already add

                    'make sure added array does not contain values either
                    bFound = False
                    For Each itm In colTemp
                        bFound = StrComp(itm.Key, itmNew.Key, CompareMethod.Text) = 0
                        If bFound Then Exit For
                    Next
                    If Not bFound Then
                        colTemp.Add(itmNew)
                    End If
                End If
            Next

            MyBase.InnerList.AddRange(colTemp)

            RaiseEvent OnAddRange()
        End If

    End Sub

    ''' <summary>
    ''' Stores a new CItem built from the key and text, not the instance passed in. If the key
    ''' exists, the stored item is returned unchanged; when read-only, the result is Nothing.
    ''' </summary>
    Public Function Add(ByVal Value As CItem) As CItem

        If Not m_bReadOnly Then
            Return Add(Value.Key, Value.Text)
        End If
    End Function

    ''' <summary>
    ''' An existing key keeps its old text, and the caller gets that item back.
    ''' </summary>
    Public Function Add(ByVal Key As String, ByVal Text As String) As CItem
        Dim item As CItem
        Dim newItem As CItem


        If Not m_bReadOnly Then
            item = Find(Key)
            If item Is Nothing Then
                newItem = New CItem(Key, Text)
                MyBase.List.Add(newItem)
                Return newItem
            Else
                Return item
            End If
        End If

    End Function

    ''' <summary>
    ''' Index defaults to 0, so without it the item goes to the front.
    ''' </summary>
    Public Function Insert(ByVal Key As String, ByVal Text As String, Optional ByVal Index As Integer = 0) As CItem
        Dim item As CItem
        Dim newItem As CItem

        If Not m_bReadOnly Then
            item = Find(Key)
            If item Is Nothing Then
                newItem = New CItem(Key, Text)
                MyBase.List.Insert(Index, newItem)
                Return newItem
            Else
                Return item
            End If
        End If

    End Function

    Public Sub Remove(ByVal Key As String)
        Dim item As CItem


        ' Unknown keys and the read-only state are ignored silently.
        If Not m_bReadOnly Then
            item = Find(Key)
            If Not item Is Nothing Then
                MyBase.List.Remove(item)
            End If
        End If

    End Sub

    ''' <summary>
    ''' A linear scan comparing keys without regard to case; when nothing matches it falls off the
    ''' end and returns Nothing.
    ''' </summary>
    Public Function Find(ByVal Key As String) As CItem

        Dim item As CItem

        For Each item In MyBase.List
            If StrComp(item.Key, Key, CompareMethod.Text) = 0 Then
                Return item
            End If
        Next

    End Function


    Private m_bReadOnly As Boolean
    ''' <summary>
    ''' Friend, so only code in this assembly, such as LoadColors, can lock or unlock the list.
    ''' </summary>
    Friend Property [ReadOnly]() As Boolean
        Get
            Return m_bReadOnly
        End Get
        Set(ByVal Value As Boolean)
            m_bReadOnly = Value
        End Set
    End Property


End Class
