Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Attempts to describe an indexed property using a PropertyDescriptor
''' </summary>
Public Class GARMEREXIndexedPropertyDescriptor
  Inherits PropertyDescriptor

  ''' <summary>
  ''' Provide initialization for the object
  ''' </summary>
  Public Sub New(ByVal objType As System.Type, ByVal szParentName As String, ByVal szItemName As String, ByVal objIndex() As Object, ByVal attr() As System.Attribute)
    MyBase.New(szItemName, attr)
    m_szArrayName = szParentName : m_objType = objType : m_objIndex = objIndex
  End Sub

  ''' <summary>
  ''' A single index is wrapped in a one-element array, so both constructors store the same form.
  ''' </summary>
  Public Sub New(ByVal objType As System.Type, ByVal szParentName As String, ByVal szItemName As String, ByVal objIndex As Object, ByVal attr() As System.Attribute)
    MyBase.New(szItemName, attr)
    m_szArrayName = szParentName : m_objType = objType : m_objIndex = New Object() {objIndex}
  End Sub

  Public Overrides ReadOnly Property IsReadOnly() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
    ' Reset is never offered, and ResetValue does nothing to match.
    Return False
  End Function

  Public Overrides ReadOnly Property ComponentType() As System.Type
    Get
      Return m_objType
    End Get
  End Property

  Public Overrides Function GetValue(ByVal component As Object) As Object
    'This routine assumes that what ever is strored in the collection or array
    'is a reference item anyway which could be modified 'on the fly'.
    'Watching the index for existance first would be useful but it's left
    'as an exercise for the reader.
    Dim objInfo As PropertyInfo
    ' m_szArrayName must name a public property of m_objType that takes m_objIndex as its
    ' arguments. It is looked up by name on every call.
    objInfo = m_objType.GetProperty(m_szArrayName)
    Return objInfo.GetValue(component, m_objIndex)
  End Function

  Public Overrides ReadOnly Property PropertyType() As System.Type
    Get
      Dim objInfo As PropertyInfo
      objInfo = m_objType.GetProperty(m_szArrayName)
      ' The row is typed by the indexed property's type.
      Return objInfo.PropertyType
    End Get
  End Property

  Public Overrides Sub ResetValue(ByVal component As Object)
    Return
  End Sub

  Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
    Dim objInfo As PropertyInfo
    objInfo = m_objType.GetProperty(m_szArrayName)
    objInfo.SetValue(component, value, m_objIndex)
  End Sub

  Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
    ' Returning False keeps the value from ever showing as changed (bold) in the grid.
    Return False
  End Function

  Private m_objType As System.Type
  Private m_objIndex() As Object
  Private m_szArrayName As String
End Class
