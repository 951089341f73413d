' Supplies property-grid metadata for objects. A base class answers ICustomTypeDescriptor by
' forwarding to TypeDescriptor with itself as the component, except that GetProperties runs every
' default property descriptor through GetIntelligentNamePropertyDescriptors. Overridable hooks for
' name, category, description, read-only, browsable, converter and editor decide, per property,
' which attributes are kept, replaced or added. Each browsable property is then rebuilt if needed
' and wrapped in IntelligentNamePropertyDescriptor, whose DisplayName comes from an
' IntelligentNameAttribute when one is present. Enum properties get GARMEREXEnumConverter by
' default, which maps members to and from their DescriptionAttribute text; the alphabetical
' variant also sorts the standard values by description.
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection

<Serializable()> _
Public MustInherit Class GARMEREXIntelligentNameTypeDescriptor
  Implements ICustomTypeDescriptor

  ''' <summary>
  ''' The attribute filter is ignored, so the same browsable set that GetProperties() builds is
  ''' returned whatever filter is passed.
  ''' </summary>
  Protected Overridable Overloads Function GetProperties(ByVal filter() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
    Return GetProperties()
  End Function

  Protected Overridable Overloads Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
    ' Passing True makes TypeDescriptor skip this object's own ICustomTypeDescriptor
    ' implementation; without it the call would come back into this method and recurse. The
    ' default descriptors are then rewritten by GetIntelligentNamePropertyDescriptors.
    Return GetIntelligentNamePropertyDescriptors(TypeDescriptor.GetProperties(Me, True))
  End Function

  ''' <summary>
  ''' The remaining members pass True for the same reason, so only the property list is customised
  ''' and everything else is the default metadata.
  ''' </summary>
  Protected Overridable Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
    Return TypeDescriptor.GetAttributes(Me, True)
  End Function

  Protected Overridable Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
    Return TypeDescriptor.GetClassName(Me, True)
  End Function

  Protected Overridable Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
    Return TypeDescriptor.GetComponentName(Me, True)
  End Function

  Protected Overridable Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
    Return TypeDescriptor.GetConverter(Me, True)
  End Function

  Protected Overridable Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
    Return TypeDescriptor.GetDefaultEvent(Me, True)
  End Function

  Protected Overridable Overloads Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
    Return TypeDescriptor.GetEvents(Me, attributes, True)
  End Function

  Protected Overridable Overloads Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
    Return TypeDescriptor.GetEvents(Me, True)
  End Function

  Protected Overridable Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
    Return TypeDescriptor.GetDefaultProperty(Me, True)
  End Function

  Protected Overridable Function GetEditor(ByVal editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
    Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
  End Function


  ''' <summary>
  ''' Every property is reported as owned by this instance, including descriptors rebuilt against
  ''' this type, so grids get and set values on this object.
  ''' </summary>
  Protected Overridable Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
    Return Me
  End Function

  ''' <summary>
  ''' For each input descriptor it asks the hooks below for target values and copies the existing
  ''' attributes, dropping those a hook replaces. It appends new attributes for anything that
  ''' differs and recreates the descriptor only when something was appended. Properties for which
  ''' GetBrowseable returns False are left out of the result entirely.
  ''' </summary>
  Protected Function GetIntelligentNamePropertyDescriptors(ByVal BaseProps As PropertyDescriptorCollection) As PropertyDescriptorCollection
    Dim NewProps As PropertyDescriptorCollection
    Dim [Enum] As IEnumerator
    Dim Prop As PropertyDescriptor
    Dim PropType, UIEditorType As Type
    Dim Description, Category, IntelligentName As String
    Dim Browseable, boolReadOnly As Boolean
    Dim ChangedPropertyAttributes As ArrayList
    Dim AttributeCollection As AttributeCollection
    Dim PropAttribute As Attribute
    Dim bAppendedChanges, bAppendedConverterAttribute, bAppendedEditorAttribute As Boolean

    NewProps = New PropertyDescriptorCollection(Nothing)
    [Enum] = BaseProps.GetEnumerator()
    ' One list is reused and cleared for each property; ToArray copies it when a descriptor is
    ' created, so clearing it later does not touch descriptors already made.
    ChangedPropertyAttributes = New ArrayList()

    Do While [Enum].MoveNext

      'Honour original description and readonly attributes in the original property descriptor collecction

      Prop = CType([Enum].Current, PropertyDescriptor)

      ' The hooks run for every property, including ones that are then skipped as not browsable.
      Description = GetDescription(Prop)
      Category = GetCategory(Prop)
      boolReadOnly = GetSetReadOnly(Prop)
      IntelligentName = GetIntelligentName(Prop)
      Browseable = GetBrowseable(Prop)
      PropType = GetTypeConverter(Prop)
      UIEditorType = GetUIEditor(Prop)

      If Browseable Then

        ' bAppendedChanges records whether a new descriptor is needed. The other two flags record
        ' whether the property already carries a converter or editor attribute, which then takes
        ' precedence over the hooks.
        bAppendedChanges = False
        bAppendedConverterAttribute = False
        bAppendedEditorAttribute = False

        AttributeCollection = Prop.Attributes

        ChangedPropertyAttributes.Clear()

        For Each PropAttribute In Prop.Attributes

          ' The type checks are exact, so attributes derived from these types fall to the Else
          ' branch and are always kept.
          If PropAttribute.GetType Is GetType(DescriptionAttribute) Then

            ' The original DescriptionAttribute is dropped when GetDescription returned different
            ' text, and the replacement is appended after the loop.
            If String.Compare(Description, Prop.Description) = 0 Then ChangedPropertyAttributes.Add(PropAttribute)

          ElseIf PropAttribute.GetType Is GetType(ReadOnlyAttribute) Then

            ' An existing ReadOnlyAttribute is dropped when the hook forces read-only, because a
            ' ReadOnlyAttribute(True) is appended after the loop. When the hook returns False, the
            ' original is kept whatever its value.
            If Not boolReadOnly Then ChangedPropertyAttributes.Add(PropAttribute)

          ElseIf PropAttribute.GetType Is GetType(IntelligentNameAttribute) Then

            ' An existing IntelligentNameAttribute survives only when GetIntelligentName returns
            ' Nothing; otherwise it gives way to the new name, so the property still carries just
            ' one.
            If IntelligentName Is Nothing Then ChangedPropertyAttributes.Add(PropAttribute)

          ElseIf PropAttribute.GetType Is GetType(CategoryAttribute) Then

            If String.Compare(Category, Prop.Category) = 0 Then ChangedPropertyAttributes.Add(PropAttribute)

          ElseIf PropAttribute.GetType Is GetType(TypeConverterAttribute) Then

            ' A converter already declared on the property wins over GetTypeConverter, so such an
            ' enum property keeps its own converter rather than GARMEREXEnumConverter.
            bAppendedConverterAttribute = True
            ChangedPropertyAttributes.Add(PropAttribute)

          ElseIf PropAttribute.GetType Is GetType(EditorAttribute) Then

            bAppendedEditorAttribute = True
            ChangedPropertyAttributes.Add(PropAttribute)

          Else

            ChangedPropertyAttributes.Add(PropAttribute)

          End If
        Next

        ' String.Compare here is case-sensitive, so a description that differs only in case still
        ' counts as a change. For example, an original "Colour" and a hook result "colour" produce
        ' a new DescriptionAttribute.
        If String.Compare(Description, Prop.Description) <> 0 Then
          ChangedPropertyAttributes.Add(New DescriptionAttribute(Description))
          bAppendedChanges = True
        End If

        If Not bAppendedConverterAttribute AndAlso Not (PropType Is Nothing) Then
          ChangedPropertyAttributes.Add(New TypeConverterAttribute(PropType))
          bAppendedChanges = True
        End If

        If Not bAppendedEditorAttribute AndAlso Not UIEditorType Is Nothing Then
          ' The editor's immediate base type is used as the editor base type, so an editor class
          ' deriving directly from UITypeEditor is registered as a UITypeEditor.
          ChangedPropertyAttributes.Add(New EditorAttribute(UIEditorType, UIEditorType.BaseType))
          bAppendedChanges = True
        End If

        ' Read-only can only be forced on here. A property whose metadata already marks it
        ' read-only stays so, because its original attribute was kept.
        If boolReadOnly Then
          ChangedPropertyAttributes.Add(New ReadOnlyAttribute(True))
          bAppendedChanges = True
        End If

        If String.Compare(Category, Prop.Category) <> 0 Then
          ChangedPropertyAttributes.Add(New CategoryAttribute(Category))
          bAppendedChanges = True
        End If

        If IntelligentName IsNot Nothing Then
          ChangedPropertyAttributes.Add(New IntelligentNameAttribute(IntelligentName))
          bAppendedChanges = True
        End If

        ' The descriptor is recreated from the collected attributes against this instance's
        ' runtime type; when nothing was appended, the original descriptor is wrapped unchanged.
        If bAppendedChanges Then
          Prop = TypeDescriptor.CreateProperty(Me.GetType(), Prop.Name, Prop.PropertyType, CType(ChangedPropertyAttributes.ToArray(GetType(Attribute)), Attribute()))
        End If

        NewProps.Add(New IntelligentNamePropertyDescriptor(Prop))

      End If

    Loop

    Return NewProps

  End Function

  ''' <summary>
  ''' The default hooks leave each property as reflected: no display-name override, the original
  ''' category and description, not forced read-only, browsable and no editor. Derived classes
  ''' override them per property.
  ''' </summary>
  Protected Overridable Function GetIntelligentName(ByVal objProp As PropertyDescriptor) As String
    Return Nothing
  End Function

  Protected Overridable Function GetCategory(ByVal objProp As PropertyDescriptor) As String
    Return objProp.Category
  End Function

  Protected Overridable Function GetDescription(ByVal objProp As PropertyDescriptor) As String
    Return objProp.Description
  End Function

  Protected Overridable Function GetSetReadOnly(ByVal objProp As PropertyDescriptor) As Boolean
    Return False
  End Function

  Protected Overridable Function GetBrowseable(ByVal objProp As PropertyDescriptor) As Boolean
    Return True
  End Function

  Protected Overridable Function GetTypeConverter(ByVal objProp As PropertyDescriptor) As Type
    ' Enum-typed properties default to GARMEREXEnumConverter so they show DescriptionAttribute
    ' text; every other type gets no converter from this hook.
    If objProp.PropertyType.IsSubclassOf(GetType(System.Enum)) Then Return GetType(GARMEREXEnumConverter) Else Return Nothing
  End Function

  Protected Overridable Function GetUIEditor(ByVal objProp As PropertyDescriptor) As Type
    Return Nothing
  End Function

End Class

''' <summary>
''' Wraps a descriptor and delegates all value access and metadata to it, changing only DisplayName.
''' </summary>
Public Class IntelligentNamePropertyDescriptor : Inherits PropertyDescriptor

  Private m_objBasePropertyDescriptor As PropertyDescriptor

  Public Sub New(ByVal BasePropertyDescriptor As PropertyDescriptor)
    ' The base constructor copies the wrapped descriptor's name and attributes; the field keeps
    ' the descriptor itself for delegation.
    MyBase.New(BasePropertyDescriptor)
    m_objBasePropertyDescriptor = BasePropertyDescriptor
  End Sub

  Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
    Return m_objBasePropertyDescriptor.CanResetValue(component)
  End Function

  Public Overrides ReadOnly Property ComponentType() As System.Type
    Get
      Return m_objBasePropertyDescriptor.ComponentType
    End Get
  End Property

  Public Overrides Function GetValue(ByVal component As Object) As Object
    Return m_objBasePropertyDescriptor.GetValue(component)
  End Function

  Public Overrides ReadOnly Property IsReadOnly() As Boolean
    Get
      Return m_objBasePropertyDescriptor.IsReadOnly
    End Get
  End Property

  Public Overrides ReadOnly Property Name() As String
    Get
      Return m_objBasePropertyDescriptor.Name
    End Get
  End Property

  Public Overrides ReadOnly Property PropertyType() As System.Type
    Get
      Return m_objBasePropertyDescriptor.PropertyType
    End Get
  End Property

  Public Overrides Sub ResetValue(ByVal component As Object)
    m_objBasePropertyDescriptor.ResetValue(component)
  End Sub

  Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
    Return m_objBasePropertyDescriptor.ShouldSerializeValue(component)
  End Function

  Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
    m_objBasePropertyDescriptor.SetValue(component, value)
  End Sub

  ''' <summary>
  ''' Scans the wrapped descriptor's attributes for the first one exactly of type
  ''' IntelligentNameAttribute and returns its Name. Without one, the wrapped descriptor's own
  ''' DisplayName is used. A Name of Nothing is returned as is.
  ''' </summary>
  Public Overrides ReadOnly Property DisplayName() As String
    Get
      Dim objNameValue As IntelligentNameAttribute
      Dim objEnum As IEnumerator
      Dim bName As Boolean

      bName = False
      objEnum = m_objBasePropertyDescriptor.Attributes.GetEnumerator
      objNameValue = Nothing
      DisplayName = m_objBasePropertyDescriptor.DisplayName

      Do While objEnum.MoveNext

        If objEnum.Current.GetType Is GetType(IntelligentNameAttribute) Then
          objNameValue = CType(objEnum.Current, IntelligentNameAttribute)
          DisplayName = objNameValue.Name
          Exit Do
        End If

      Loop

      objEnum = Nothing

    End Get
  End Property

End Class

''' <summary>
''' Limited to one per property and inherited by overriding properties; the name is read back by
''' IntelligentNamePropertyDescriptor.DisplayName.
''' </summary>
<System.AttributeUsageAttribute(System.AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)> _
Public Class IntelligentNameAttribute : Inherits System.Attribute

  Private m_szIntelligentName As String

  Public Sub New(ByVal Name As String)
    m_szIntelligentName = Name
  End Sub

  Public Property Name() As String
    Get
      Return m_szIntelligentName
    End Get
    Set(ByVal Value As String)
      m_szIntelligentName = Value
    End Set
  End Property
End Class

''' <summary>
''' Shows enum members by their DescriptionAttribute text and reads either that text or the member
''' name back.
''' </summary>
Public Class GARMEREXEnumConverter : Inherits EnumConverter


  ''' <summary>
  ''' Looks up the field named by ToString. A value with no such field, such as an undefined number
  ''' or a combination of flags, falls back to its ToString text. Only the first
  ''' DescriptionAttribute is used.
  ''' </summary>
  Public Shared Function GetEnumDescription(ByVal value As System.Enum) As String

    Dim Attr() As ComponentModel.DescriptionAttribute

    Dim fi As FieldInfo = value.GetType().GetField(value.ToString())
    If fi Is Nothing Then Return value.ToString()
    Attr = CType(fi.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

    If Attr.Length > 0 Then
      Return Attr(0).Description
    Else
      Return value.ToString()
    End If

  End Function

  ''' <summary>
  ''' Looks the member up by name; a member without a description returns the name unchanged.
  ''' </summary>
  Public Shared Function GetEnumDescription(ByVal objType As Type, ByVal szName As String) As String

    Dim Attr() As ComponentModel.DescriptionAttribute

    Dim fi As FieldInfo = objType.GetField(szName)
    Attr = CType(fi.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

    If Not Attr Is Nothing AndAlso Attr.Length > 0 Then
      Return Attr(0).Description
    Else
      Return szName
    End If

  End Function

  ''' <summary>
  ''' Walks the public fields in reflection order and returns the first whose description or,
  ''' failing that, whose name matches exactly, case included. If none match, the input string
  ''' itself is returned rather than an enum value. For example, with a member Red described as
  ''' "Bright red", both "Bright red" and "Red" return Red.
  ''' </summary>
  Public Shared Function GetEnumValue(ByVal objType As Type, ByVal szDescription As String) As Object

    Dim Fields() As FieldInfo = objType.GetFields()
    Dim Attr() As ComponentModel.DescriptionAttribute
    Dim objField As FieldInfo

    For Each objField In Fields

      Attr = CType(objField.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

      If Not Attr Is Nothing AndAlso Attr.Length > 0 AndAlso String.Compare(Attr(0).Description, szDescription) = 0 Then
        ' For the static member fields the object passed to GetValue is ignored and the member's
        ' enum value is read.
        Return objField.GetValue(objField.Name)
      ElseIf String.Compare(objField.Name, szDescription) = 0 Then
        Return objField.GetValue(objField.Name)
      End If

    Next

    Return szDescription

  End Function

  Public Sub New(ByVal objType As Type)
    MyBase.New(objType)
  End Sub

  Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationtype As System.Type) As Object
    ' Enum to string yields the description, and string to string treats the input as a member
    ' name and yields its description; all other pairs go to EnumConverter.
    If value.GetType.IsSubclassOf(GetType(System.Enum)) AndAlso destinationtype Is GetType(String) Then
      Return GetEnumDescription(CType(value, System.Enum))
    ElseIf value.GetType Is GetType(String) AndAlso destinationtype Is GetType(String) Then
      Return GetEnumDescription(EnumType, CStr(value))
    Else
      Return MyBase.ConvertTo(context, culture, value, destinationtype)
    End If
  End Function

  Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
    ' Strings are resolved by description or name as in GetEnumValue. An enum passed in comes back
    ' as its description string, not as an enum.
    If value.GetType Is GetType(String) Then
      Return GetEnumValue(EnumType, CStr(value))
    ElseIf value.GetType.IsSubclassOf(GetType(System.Enum)) Then
      Return GetEnumDescription(CType(value, System.Enum))
    Else
      Return MyBase.ConvertFrom(context, culture, value)
    End If
  End Function

End Class

Public Class GARMEREXEnumAlphabeticalConverter : Inherits GARMEREXEnumConverter

  Public Sub New(ByVal objType As Type)
    MyBase.New(objType)
  End Sub

  ''' <summary>
  ''' Copies the base standard values into a list and sorts them, so drop-downs list members in
  ''' order of their description text rather than declaration order. Nothing from the base is
  ''' returned as Nothing.
  ''' </summary>
  Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection

    Dim SortedValues As ArrayList
    Dim CurrentValue As System.Enum
    Dim Values As ComponentModel.TypeConverter.StandardValuesCollection

    Values = MyBase.GetStandardValues(context)

    If Not Values Is Nothing Then

      SortedValues = New ArrayList()

      For Each CurrentValue In Values
        SortedValues.Add(CurrentValue)
      Next

      SortedValues.Sort(New CAlphabeticalEnumConverterSort)

      Return New System.ComponentModel.TypeConverter.StandardValuesCollection(SortedValues)

    Else

      Return Nothing

    End If

  End Function

  Private Class CAlphabeticalEnumConverterSort : Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
      Dim objX As System.Enum
      Dim objY As System.Enum
      Dim szX As String
      Dim szY As String

      objX = CType(x, System.Enum)
      objY = CType(y, System.Enum)

      ' Each value is compared by the text General.EnumeratedTypeGetDescription returns for it,
      ' ignoring case.
      szX = General.EnumeratedTypeGetDescription(objX)
      szY = General.EnumeratedTypeGetDescription(objY)

      Return String.Compare(szX, szY, True)

    End Function

  End Class


End Class
