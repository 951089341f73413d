' Supports an option-group control with an orientation enum and CItem, a key/text pair that can be
' bound to a RadioButton. Once a button is attached through the RadioButton property, later sets
' of Key and Text are copied to the button's Tag and Text. CItemConverter lets the Windows Forms
' designer recreate a CItem as a call to its two-string constructor. Because Key and Text are
' hidden from designer serialization, that constructor call is the only place their values are
' written.
Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports System.Reflection

''' <summary>
''' Determines whether label and options are arranged horizontally,
''' or vertically
''' </summary>
Public Enum GARMEREXOptionGroupOrientation
    Horizontal = 0
    Vertical
End Enum


Friend Class CItemConverter
    Inherits TypeConverter

    ''' <summary>
    ''' Advertising InstanceDescriptor is what lets the designer ask ConvertTo for constructor-based
    ''' code; other targets fall back to the base converter.
    ''' </summary>
    Public Overloads Overrides Function CanConvertTo( _
        ByVal context As ITypeDescriptorContext, _
        ByVal destType As Type) As Boolean

        If destType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) _
        Then
            Return True
        End If

        Return MyBase.CanConvertTo(context, destType)

    End Function

    Public Overloads Overrides Function ConvertTo( _
        ByVal context As ITypeDescriptorContext, _
        ByVal culture As System.Globalization.CultureInfo, _
        ByVal value As Object, _
        ByVal destType As Type) As Object

        If destType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) _
        Then
            Dim obj As CItem = CType(value, CItem)
            Dim ci As ConstructorInfo
            Dim args() As Object
            ' Looks up New(String, String) by its parameter types, so changing that signature
            ' would make this return Nothing.
            ci = GetType(CItem).GetConstructor(New Type() {GetType(String), GetType(String)})
            ' A Key or Text left as Nothing, as after New(), is passed on as Nothing.
            args = New Object() {obj.Key, obj.Text}
            Return New InstanceDescriptor(ci, args)
        End If

        Return MyBase.ConvertTo( _
            context, _
            culture, _
            value, _
            destType)

    End Function

End Class

''' <summary>
''' Used with the 
''' <see cref="GARMEREXOptionGroup">grouper</see> control.
''' The CItem class serves as a container 
''' for a Key/Value pair that is useful for populating radio 
''' buttons, check boxes, list box and combo boxes.
''' </summary>
<Serializable(), TypeConverter(GetType(CItemConverter))> Public Class CItem
    Private m_szKey As String
    Private m_szText As String
    Private m_bFound As Boolean
    Private m_optRadio As RadioButton

    Public Sub New(ByVal szKey As String, ByVal szText As String)
        MyBase.New()
        Me.m_szKey = szKey
        Me.m_szText = szText
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Hidden stops the designer from emitting a separate Key assignment, so the value reaches
    ''' generated code only through the converter's constructor arguments.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property Key() As String
        Get
            Return Me.m_szKey
        End Get
        Set(ByVal value As String)
            Me.m_szKey = value
            ' Key is mirrored into the attached button's Tag; with no button attached, only the
            ' field changes.
            If Not Me.m_optRadio Is Nothing Then Me.m_optRadio.Tag = value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property Text() As String
        Get
            Return Me.m_szText
        End Get
        Set(ByVal value As String)
            Me.m_szText = value
            If Not Me.m_optRadio Is Nothing Then Me.m_optRadio.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag; nothing in this file reads or sets it.
    ''' </summary>
    Friend Property Exists() As Boolean
        Get
            Return Me.m_bFound
        End Get
        Set(ByVal value As Boolean)
            Me.m_bFound = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not copy the current Key or Text to the button; only later Key or Text
    ''' assignments are pushed to it.
    ''' </summary>
    Friend Property RadioButton() As RadioButton
        Get
            Return Me.m_optRadio
        End Get
        Set(ByVal value As RadioButton)
            Me.m_optRadio = value
        End Set
    End Property

End Class
