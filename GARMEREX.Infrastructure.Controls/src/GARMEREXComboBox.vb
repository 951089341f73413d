' A combo box whose items are CItem objects selected by key: the constructor binds ValueMember to
' Key and DisplayMember to Text, and helper members add, find, rename and remove items by key or
' index. Value reads or selects by that key, while the Text override turns assigned text into a
' selection when an item matches. With AutoComplete on, KeyUp fills in the rest of the first item
' that starts with the typed text, and Leave selects an exact text match. Opening the list can
' widen it to fit the longest item, and a close-up notification reflected back to the control
' through WndProc raises DropDownClosed.
Imports System.ComponentModel

<DefaultProperty("Text")> _
Partial Public Class GARMEREXComboBox

    Public Event DropDownClosed As DropDownClosedEventHandler

    Public Sub New()
        MyBase.New()
        ' MyBase.Text bypasses the overriding Text setter, so no item lookup happens during
        ' construction.
        MyBase.Text = ""
        MyBase.ValueMember = "Key"
        MyBase.DisplayMember = "Text"

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' The enum member's field is found by name, and its Description attribute, if any, supplies
    ''' the text; otherwise the member name is used. A member Blue marked Description("Light blue")
    ''' gives "Light blue".
    ''' </summary>
    Private Function EnumeratedTypeGetDescription(ByVal value As [Enum]) As String
        Dim fieldInfo As Reflection.FieldInfo = value.GetType().GetField(value.ToString())
        Dim attributes() As DescriptionAttribute = fieldInfo.GetCustomAttributes(GetType(DescriptionAttribute), False)

        If attributes.Length > 0 Then
            Return attributes(0).Description
        Else
            Return value.ToString
        End If
    End Function

    Public Overloads Sub LoadFromEnum(ByVal objType As System.Type, Optional ByVal bSetFirst As Boolean = True)
        Dim strName As String

        ' Each member becomes an item with its name as key and its description as text;
        ' BeginUpdate and EndUpdate wrap the rebuild so the list repaints once.
        Me.BeginUpdate()
        Me.Items.Clear()

        For Each strName In System.Enum.GetNames(objType)
            Me.AddItem(EnumeratedTypeGetDescription(System.Enum.Parse(objType, strName)), strName)
        Next

        If bSetFirst AndAlso Me.Items.Count > 0 Then
            Me.SelectedIndex = 0
        End If

        Me.EndUpdate()
    End Sub


    Public Function FindItem(ByVal Key As String) As CItem
        Dim strBuffer As CItem
        Dim objBuffer As Object
        Dim nIndex As Integer

        ' Only CItem entries are checked, keys are compared ignoring case, and other objects in
        ' the list are skipped; the result is Nothing when no key matches.
        For nIndex = 0 To MyBase.Items.Count - 1
            objBuffer = MyBase.Items.Item(nIndex)
            If TypeOf objBuffer Is CItem Then
                strBuffer = objBuffer
                If StrComp(Key, strBuffer.Key, CompareMethod.Text) = 0 Then
                    Return strBuffer
                End If
            End If
        Next

        Return Nothing
    End Function

    Public Sub ModifyItemText(ByVal NewText As String, ByVal Index As Integer)
        Dim objItem As Object
        Dim itm As CItem

        ' Indexes outside the list are ignored, which also covers the -1 that IndexOfItem returns
        ' for an unknown key.
        If Index >= 0 And Index < MyBase.Items.Count Then
            objItem = MyBase.Items.Item(Index)
            If TypeOf (objItem) Is CItem Then
                MyBase.BeginUpdate()
                Dim bSelected As Boolean = (MyBase.SelectedIndex = Index)
                itm = objItem
                itm.Text = NewText
                ' Removing and reinserting the item makes the list show the new text. Removing the
                ' selected item drops the selection, so it is restored afterwards.
                MyBase.Items.RemoveAt(Index)
                MyBase.Items.Insert(Index, itm)
                If bSelected Then
                    MyBase.SelectedIndex = Index
                End If
                MyBase.EndUpdate()
            End If
        End If
    End Sub

    Public Sub ModifyItemText(ByVal NewText As String, ByVal Key As String)
        ModifyItemText(NewText, IndexOfItem(Key))
    End Sub

    Public Function IndexOfItem(ByVal Key As String) As Integer

        Dim strBuffer As CItem
        Dim objBuffer As Object
        Dim nIndex As Integer

        ' Uses the same case-insensitive key match as FindItem but returns the position, or -1
        ' when no CItem has the key.
        For nIndex = 0 To MyBase.Items.Count - 1
            objBuffer = MyBase.Items.Item(nIndex)
            If TypeOf objBuffer Is CItem Then
                strBuffer = objBuffer
                If String.Compare(strBuffer.Key, Key, True) = 0 Then
                    Return nIndex
                End If
            End If
        Next

        Return -1
    End Function

    Friend Sub AddItems(ByVal objItems As CItems)
        Dim itm As CItem

        ' Items are appended in the collection's order with no duplicate check, so when the list
        ' starts empty each visible index matches the same index in objItems.
        For Each itm In objItems
            AddItem(itm.Text, itm.Key)
        Next

    End Sub


    Public Sub AddItem(ByVal Text As String, ByVal Key As String, ByVal Index As Integer)
        Dim itm As New CItem(Key, Text)

        ' A negative index, or one past Count, appends; Count itself inserts at the end. With 3
        ' items, index 5 appends and index 1 inserts before the second item.
        If Index < 0 Or Index > MyBase.Items.Count Then
            MyBase.Items.Add(itm)
        Else
            MyBase.Items.Insert(Index, itm)
        End If

    End Sub

    Public Sub AddItem(ByVal Text As String, ByVal Key As String)

        Dim itm As New CItem(Key, Text)

        ' Unlike CItems.Add, no key check is made here, so duplicate keys can be added.
        MyBase.Items.Add(itm)

    End Sub

    Public Sub RemoveItem(ByVal Index As Integer)
        ' An invalid index makes RemoveAt throw, and that exception is swallowed.
        Try
            MyBase.Items.RemoveAt(Index)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub RemoveItem(ByVal Key As String)
        Dim itm As CItem

        itm = FindItem(Key)
        If Not itm Is Nothing Then
            MyBase.Items.Remove(itm)
        End If
    End Sub

    Private m_bAutoComplete As Boolean
    Public Property AutoComplete() As Boolean
        Get
            Return m_bAutoComplete
        End Get
        Set(ByVal Value As Boolean)
            m_bAutoComplete = Value
        End Set
    End Property

    Private Sub GARMEREXComboBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        Dim strbuffer As String
        Dim strPre As String
        Dim strPost As String
        Dim objItem As Object
        Dim nIndex As Integer

        If m_bAutoComplete Then


            ' Editing and navigation keys, and Shift on its own, skip completion, so after a
            ' Backspace or Delete the text stays as edited.
            Select Case e.KeyCode
                Case Keys.Back
                    Exit Sub
                Case Keys.Left
                    Exit Sub
                Case Keys.Right
                    Exit Sub
                Case Keys.Up
                    Exit Sub
                Case Keys.Delete
                    Exit Sub
                Case Keys.Down
                    Exit Sub
                Case Else
                    If e.KeyCode = Keys.Shift Then
                        Exit Sub
                    ElseIf e.KeyCode = Keys.ShiftKey Then
                        Exit Sub
                    End If

            End Select

            strPre = MyBase.Text

            ' FindString finds the first item whose text starts with the typed text, ignoring
            ' case; the rest of that item's text is appended and selected, so the next keystroke
            ' replaces it. Typing "Re" with an item "Red" makes the text "Red", with the selection
            ' starting at 2 and a length of 1.
            nIndex = MyBase.FindString(strPre)

            If nIndex >= 0 Then
                objItem = MyBase.Items.Item(nIndex)
                strbuffer = MyBase.GetItemText(objItem)

                strPost = strbuffer.Substring(strPre.Length)
                MyBase.Text = strPre & strPost
                MyBase.SelectionStart = strPre.Length
                MyBase.SelectionLength = strPost.Length
            End If
        End If

        ' Set whether or not completion ran.
        e.Handled = True

    End Sub

    Private Sub GARMEREXComboBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        Dim nIndex As Integer

        If m_bAutoComplete Then

            ' Runs only when nothing is selected: an exact text match is selected, and a -1 from
            ' FindStringExact leaves no selection.
            If MyBase.SelectedIndex < 0 Then
                nIndex = MyBase.FindStringExact(MyBase.Text)

                MyBase.SelectedIndex = nIndex
            End If
        End If

    End Sub

    <Browsable(False), DefaultValue("")> _
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            Dim nIndex As Integer

            'changing the text to the same can select the first item if we allow it to go through,
            '  so we exit out if they are equal
            If Not Me.DesignMode AndAlso String.Compare(Value, MyBase.Text) <> 0 Then


                'it is possible they may be trying to select an item based on its Text
                nIndex = MyBase.FindStringExact(Value)
                ' The equality test above is case-sensitive, so a change of case alone still gets
                ' here. An exact match selects that item; with AutoComplete on, a non-empty value
                ' falls back to the first item starting with it; otherwise the text is set as
                ' given.
                If nIndex >= 0 Then
                    MyBase.SelectedItem = MyBase.Items.Item(nIndex)
                ElseIf m_bAutoComplete AndAlso Value IsNot Nothing AndAlso Value.Length > 0 Then
                    nIndex = MyBase.FindString(Value)
                    If nIndex >= 0 Then
                        MyBase.SelectedItem = MyBase.Items.Item(nIndex)
                    Else
                        MyBase.Text = Value
                    End If
                Else
                    MyBase.Text = Value
                End If

            End If
        End Set
    End Property

    <Browsable(False), DefaultValue("")> _
    Public Property Value() As String
        Get
            Dim strValueMember As String
            Dim objSelectedItem As Object
            Dim strReturn As String

            strValueMember = Me.ValueMember
            objSelectedItem = Me.SelectedItem
            ' The selected item's property named by ValueMember is read by late binding; with no
            ' selection, an empty ValueMember or a failed read, the result is Nothing.
            If strValueMember IsNot Nothing AndAlso strValueMember.Length > 0 AndAlso (Not objSelectedItem Is Nothing) Then
                Try
                    strReturn = CStr(CallByName(objSelectedItem, strValueMember, vbGet))
                Catch ex As Exception
                End Try
            End If

            Return strReturn
        End Get
        Set(ByVal Value As String)
            Dim strValueMember As String
            Dim cbo As CItems
            Dim objDataSource As Object
            Dim citm As CItem
            Dim bFound As Boolean
            Dim ex As Exception
            Dim nIndex As Integer

            strValueMember = Me.ValueMember
            If (strValueMember IsNot Nothing) AndAlso (strValueMember.Length > 0) Then
                ' The bound data source is searched when one is set. A CItems source is walked as
                ' a collection, and the matching item's position in the displayed list becomes the
                ' selection; any other source is searched through the displayed items, with case
                ' ignored.
                If Me.DataSource Is Nothing Then
                    objDataSource = Me.Items
                Else
                    objDataSource = Me.DataSource
                End If
                If TypeOf objDataSource Is CItems Then

                    cbo = objDataSource
                    For Each citm In cbo
                        Try
                            If StrComp(Value, CStr(CallByName(citm, strValueMember, vbGet)), CompareMethod.Text) = 0 Then
                                Me.SelectedIndex = MyBase.Items.IndexOf(citm)
                                bFound = True
                                Exit For
                            End If
                        Catch ex
                        End Try
                    Next
                Else
                    For nIndex = 0 To MyBase.Items.Count - 1
                        If StrComp(Value, CStr(CallByName(MyBase.Items.Item(nIndex), strValueMember, vbGet)), CompareMethod.Text) = 0 Then
                            Me.SelectedIndex = nIndex
                            bFound = True
                            Exit For
                        End If
                    Next
                End If

                ' When nothing matches, an editable combo clears its selection, while a
                ' DropDownList combo keeps its current one.
                If Not bFound AndAlso MyBase.DropDownStyle <> ComboBoxStyle.DropDownList Then
                    Me.SelectedIndex = -1
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Defaults to on, so the drop-down widens on first open without any setup.
    ''' </summary>
    Private m_bSizeWidth As Boolean = True
    Public Property DropdownWidthAuto() As Boolean
        Get
            Return m_bSizeWidth
        End Get
        Set(ByVal Value As Boolean)
            m_bSizeWidth = Value
        End Set
    End Property


    Protected Overridable Sub ResizeDropDownWidth()
        Dim strItemText As String
        Dim objItemText As Object
        Dim nNewWidth As Integer
        Dim sizeItem As System.Drawing.SizeF
        Dim gCombo As System.Drawing.Graphics
        Dim nIndex As Integer

        gCombo = Me.CreateGraphics()
        ' Each item's DisplayMember property is read by late binding and measured in the control's
        ' font, and the widest measurement is kept.
        For nIndex = 0 To Me.Items.Count - 1
            Try
                objItemText = CallByName(Me.Items.Item(nIndex), Me.DisplayMember, vbGet)
            Catch
            End Try
            If Not objItemText Is Nothing Then
                strItemText = objItemText.ToString
            End If

            sizeItem = gCombo.MeasureString(strItemText, Me.Font)
            If CInt(sizeItem.Width) > nNewWidth Then
                nNewWidth = CInt(sizeItem.Width)
            End If
        Next
        gCombo.Dispose()
        ' DropDownWidth is assigned only when the widest text exceeds the control width, so this
        ' never narrows the drop-down.
        If nNewWidth > Me.Width Then
            'if item width is longer than combobox width, resize dropdown width
            Me.DropDownWidth = nNewWidth
        End If
    End Sub

    Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
        If m_bSizeWidth Then
            ' Sizing runs before the base method raises DropDown, so the list opens at the new
            ' width.
            ResizeDropDownWidth()
        End If
        MyBase.OnDropDown(e)
    End Sub

    Public Delegate Sub DropDownClosedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Called from WndProc when the drop-down list closes.
    ''' </summary>
    Public Overridable Sub OnDropDownClose(ByVal e As EventArgs)
        ' Fire the DropDownClosed event, if somebody is listening:
        RaiseEvent DropDownClosed(Me, e)
    End Sub


    Private Const WM_COMMAND As Integer = &H111
    Private Const WM_USER As Integer = &H400
    ''' <summary>
    ''' OCM__BASE is &amp;H2000, so OCM_COMMAND is &amp;H2111, the form in which a WM_COMMAND
    ''' notification from the control is reflected back to it.
    ''' </summary>
    Private Const OCM__BASE As Integer = WM_USER + &H1C00
    Private Const OCM_COMMAND As Integer = OCM__BASE + WM_COMMAND
    Private Overloads Shared Function HIWORD(ByVal value As Integer) As Int16
        Dim pt As Point

        ' The Point constructor that takes one Integer puts the low 16 bits in X and the high 16
        ' bits in Y, so Y is the high word; &H803E8 gives 8.
        pt = New Point(value)
        Return CType(pt.Y, Int16)
    End Function
    ''' <summary>
    ''' CBN_CLOSEUP is the combo box notification code sent when its list closes.
    ''' </summary>
    Private Const CBN_CLOSEUP As Integer = 8
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim nCode As Integer

        ' The high word of wParam carries the notification code. On close-up DropDownClosed is
        ' raised, and every message still goes on to the base WndProc.
        If m.Msg = OCM_COMMAND Then
            nCode = GARMEREXComboBox.HIWORD(m.WParam.ToInt32())
            If nCode = CBN_CLOSEUP Then
                OnDropDownClose(New EventArgs)
            End If
        End If

        MyBase.WndProc(m)
    End Sub

    Private Sub GARMEREXComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SelectedIndexChanged
    End Sub


End Class
