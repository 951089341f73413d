Imports System.ComponentModel
Imports System.Text
Imports System.Reflection

''' <summary>
''' A ListBox holding CItem entries, shown by Text and valued by Key. Key lookups throughout ignore
''' case.
''' </summary>
Public Class GARMEREXListbox
    Inherits System.Windows.Forms.ListBox

    Public Sub New()
        MyBase.New()

        ' Set up the defaults
        DisplayMember = "Text"
        ' Value reads and writes the property named here, so these must stay names of CItem
        ' properties.
        ValueMember = "Key"
        InitializeComponent()
    End Sub

#Region "Load from Enumeration"


    ''' <summary>
    ''' Returns the first DescriptionAttribute text, or the member name when there is none. If two
    ''' names share a value, ToString may return the other name, so the description can come from
    ''' that alias.
    ''' </summary>
    Private Function EnumeratedTypeGetDescription(ByVal value As [Enum]) As String
        Dim attrib() As DescriptionAttribute
        Dim fieldInfo As FieldInfo = value.GetType().GetField(value.ToString())
        Dim attributes() As Object = fieldInfo.GetCustomAttributes(GetType(DescriptionAttribute), False)
        attrib = CType(attributes, DescriptionAttribute())

        If attrib.Length > 0 Then
            Return attrib(0).Description
        End If

        Return value.ToString()
    End Function



    ''' <summary>
    ''' Load the control from an enumerated type and the 
    ''' description property of that type
    ''' </summary>
    ''' <param name="objType">typeof the Enumerated object to load from</param>
    ''' <param name="bSetFirst">default=true when true, sets the selected index to zero or the first item property</param>
    ''' <remarks></remarks>
    Public Sub LoadFromEnum(ByVal objType As System.Type, Optional ByVal bSetFirst As Boolean = True)
        Dim szKey As String
        ' Enumerate through the object type - all Enum
        ' elements have the description attribute
        ' which we use to get the comboitem list
        ' Turn off screen refresh
        BeginUpdate()
        ' Clear out any items in this listbox
        Items.Clear()
        ' Enumerate through the items named and parse the
        ' description property for each key element value
        For Each szKey In [Enum].GetNames(objType)
            ' The key is the member name, not its numeric value.
            AddItem(EnumeratedTypeGetDescription(CType([Enum].Parse(objType, szKey), [Enum])), szKey)
        Next
        ' Set the selected index to zero if desired
        If bSetFirst AndAlso Items.Count > 0 Then SelectedIndex = 0

        ' Restart the screen refresh
        EndUpdate()
    End Sub

#End Region

#Region "InClause property - used to supply multiselect for IN Clauses"
    ''' <summary>
    ''' Comma-joined keys of the selected CItem entries in list order, such as "A,B", and empty when
    ''' nothing is selected. Keys are not quoted, so a key containing a comma cannot round-trip.
    ''' </summary>
    Public Property InClause() As String
        Get
            Dim vItem As Object
            Dim citem As CItem
            Dim sb As New StringBuilder

            For Each vItem In SelectedItems
                If TypeOf vItem Is CItem Then
                    citem = DirectCast(vItem, CItem)
                    If sb.Length > 0 Then sb.Append(",")
                    sb.Append(citem.Key)
                End If
            Next
            Return sb.ToString
        End Get
        Set(ByVal Value As String)
            Dim cItemTemp As CItem
            ' Entries are not trimmed, so "A, B" does not find key "B". Keys that match no item
            ' are skipped.
            Dim vList() As String = Split(Value, ",")

            ' Selections not named in the new value are cleared first.
            ClearSelected()

            If Not vList Is Nothing AndAlso vList.Length > 0 Then
                For Each szItem As String In vList
                    cItemTemp = FindItem(szItem)
                    If Not cItemTemp Is Nothing Then SelectItem(cItemTemp.Key, True)
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Selects or clears every row. More than one row stays selected only when SelectionMode allows
    ''' multiple selection.
    ''' </summary>
    Public Sub SelectAll(ByVal bSelect As Boolean)
        Dim x As Integer
        For x = 0 To Items.Count - 1
            SetSelected(x, bSelect)
        Next
    End Sub

    Public Sub SelectItem(ByVal Key As String, ByVal bSelect As Boolean)
        Dim objItem As CItem = FindItem(Key)

        If Not objItem Is Nothing Then
            SetSelected(Items.IndexOf(objItem), bSelect)
        End If
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns the first CItem whose key matches ignoring case, or Nothing. Entries that are not
    ''' CItem are skipped.
    ''' </summary>
    Public Function FindItem(ByVal Key As String) As CItem
        Dim nCount As Integer
        Dim objItem As Object
        Dim cItemTemp As CItem

        For nCount = 0 To Items.Count - 1
            objItem = Items(nCount)
            If TypeOf objItem Is CItem Then
                cItemTemp = TryCast(objItem, CItem)
                If StrComp(Key, cItemTemp.Key, CompareMethod.Text) = 0 Then
                    Return cItemTemp
                End If
            End If
        Next

        Return Nothing
    End Function

    Public Overloads Sub AddItem(ByVal Text As String, ByVal Key As String, ByVal Index As Integer)
        Dim ci As New CItem(Key, Text)

        ' Add items to the list and the actual listbox
        If Index < 0 Or Index > Items.Count Then
            Items.Add(ci)
        Else
            Items.Insert(Index, ci)
        End If
    End Sub

    Public Overloads Sub AddItem(ByVal Text As String, ByVal Key As String)
        Dim ci As New CItem(Key, Text)

        ' Add items to the list and the actual listbox
        Items.Add(ci)
    End Sub

    ''' <summary>
    ''' An index with no row is ignored.
    ''' </summary>
    Public Overloads Sub RemoveItem(ByVal Index As Integer)
        Try
            Items.RemoveAt(Index)
        Catch exp As Exception
            ' typically this is an error that the index is not in the population - short circuit
        End Try
    End Sub

    Public Overloads Sub RemoveItem(ByVal Key As String)
        Dim objTemp As CItem

        objTemp = FindItem(Key)
        If Not objTemp Is Nothing Then Items.Remove(objTemp)
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Implemented this as an attribute to persist it for
    ''' query by many datasources.  Getting the value
    ''' member should resolve to 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DefaultValue("")> Public Property Value() As String
        Get
            Dim selectedValue As Object
            Dim memberName As String

            memberName = Me.ValueMember
            selectedValue = Me.SelectedItem
            If Not memberName Is Nothing AndAlso memberName.Length > 0 _
                    And Not selectedValue Is Nothing Then
                ' Reads the ValueMember property of the selected item by name. No selection, no
                ' ValueMember or a failed read all give Nothing.
                Try
                    Return CStr(CallByName(selectedValue, memberName, vbGet))
                Catch exp As Exception
                    'Value was not found; swallow execption and return Nothing.
                End Try
            End If

            'Value was not found.
            Return Nothing
        End Get
        Set(ByVal Value As String)
            ' In the designer the setter does nothing. Otherwise the first item whose ValueMember
            ' matches, ignoring case, becomes selected, and with no match the selection is left
            ' unchanged. An item that is not a CItem ends the search through the catch.
            If Me.DesignMode = False Then
                Dim objItem As CItem
                Dim val As String

                val = Me.ValueMember
                If Not val Is Nothing AndAlso val.Length > 0 Then
                    Try

                        For Each objItem In Me.Items()
                            If StrComp(CStr(CallByName(objItem, val, vbGet)), Value, vbTextCompare) = 0 Then
                                Me.SelectedIndex = Me.Items().IndexOf(objItem)
                                Return
                            End If
                        Next
                    Catch exp As Exception
                        'Value was not found; swallow exception and do nothing.
                    End Try
                End If
            End If
        End Set
    End Property
#End Region

End Class
