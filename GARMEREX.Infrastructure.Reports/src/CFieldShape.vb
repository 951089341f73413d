Imports GARMEREX.Infrastructure.Utilities
Imports System.Drawing
Imports DataDynamics.ActiveReports
Imports System.Data.OleDb
Imports System.Runtime.Serialization

Imports System.Exception
Imports GARMEREX.Infrastructure.ADO.OLEDB

''' <summary>
''' Defines the common methods, properties and events for a Shape Field
''' </summary>
<Serializable(), System.ComponentModel.DefaultProperty("ShapeStyle")> Public Class CFieldShape

    Inherits CFieldGraphicSize

    Private m_nShapeStyle As ReportShapeStyle

    ''' <summary>
    ''' Default Constructor
    ''' </summary>
    Public Sub New(ByVal Parent As CSection)
        MyBase.New(Parent)
        ' The base constructor marks the field as a Line, so this call must come after it for
        ' the type to end up as Shape.
        SetFieldType(ReportFieldTypes.Shape)
    End Sub

    ''' <summary>
    ''' Overloaded Constructor
    ''' </summary>
    Public Sub New(ByVal Parent As CSection, ByVal ShapeStyle As ReportShapeStyle, ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer)
        MyClass.New(Parent)
        ' Size goes through its property and is dropped when the report is read-only. The
        ' style is written straight to the field and is always kept.
        Size = New SizeF(Width, Height)
        m_nShapeStyle = ShapeStyle
        Location = New PointF(X, Y)
    End Sub

    ''' <summary>
    ''' Defines the type of shape (Rectangle, Circle, etc)
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(ReportShapeStyle), "Rectangle")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property ShapeStyle() As ReportShapeStyle
        Get
            Return m_nShapeStyle
        End Get
        Set(ByVal Value As ReportShapeStyle)
            ' Changes are ignored, without error, once the section's parent is read-only.
            If Parent.Parent.ReadOnly Then Exit Property
            m_nShapeStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets the <see cref="OleDbCommand">OleDbCommand</see> for updating this Field.
    ''' </summary>
    ''' <returns>An <see cref="OleDbCommand">OleDbCommand</see></returns>
    ''' <remarks>
    ''' Overridable.
    ''' </remarks>
    Protected Overrides Function GetUpdateCommand() As OleDbCommand
        GetUpdateCommand = MyBase.GetUpdateCommand
        With GetUpdateCommand
            ' The base command must already hold an "nShapeStyle" parameter, or the lookup by
            ' name throws.
            .Parameters("nShapeStyle").Value = m_nShapeStyle
        End With
    End Function

    ''' <summary>
    ''' Set the propeties of this Field from the <see cref="DataRow">DataRow</see> returned from the Database.
    ''' </summary>
    ''' <param name="dr">A <see cref="DataRow">DataRow</see></param>
    ''' <remarks>
    ''' Overridable.
    ''' </remarks>
    Protected Friend Overrides Sub LoadData(ByVal dr As DataRow)
        Try
            MyBase.LoadData(dr)
            With dr.Table.Columns
                ' A missing column keeps the current style. A null value loads as Rectangle.
                If .Contains("ShapeStyle") Then m_nShapeStyle = CType(NullToValue(dr("ShapeStyle"), ReportShapeStyle.Rectangle), ReportShapeStyle)
            End With
        Catch Errors As Exception
            ' Any failure here is rethrown as a ReportEngineException, including one the base load
            ' already wrapped.
            Throw New ReportEngineException(Errors)
        End Try
    End Sub

    ''' <summary>
    ''' This method gets called during the Print Event of the PageReport. And actually creates the ARField.
    ''' </summary>
    ''' <param name="objARField"><see cref="ARControl">ARControl</see></param>
    ''' <remarks>
    ''' Overridable.
    ''' </remarks>
    Protected Overrides Sub SetupARField(ByVal objARField As ARControl)
        ' The cast runs before the base setup, so a control that is not a Shape throws before
        ' anything is set on it.
        With CType(objARField, Shape)
            MyBase.SetupARField(objARField)
            With CType(objARField, Shape)
                ' These are set after the base setup, so if the base also sets any of them,
                ' the values here win.
                .Size = [Size]
                .BackColor = BackColor
                .LineColor = LineColor
                .LineWeight = LineWeight
                .LineStyle = LineStyle
            End With
        End With
    End Sub

    ''' <summary>
    ''' This method gets called by the Get Method of the ISerializable interface.
    ''' </summary>
    ''' <param name="info">The <see cref="SerializationInfo"></see> to populate with data.</param>
    ''' <param name="Context">The destination (see <see cref="StreamingContext"></see>) for this serialization.</param>
    ''' <remarks>
    ''' Overrides Base Class (<see cref="CFieldGraphicSize"></see>)
    ''' </remarks>
    Public Overrides Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                                       ByVal context As System.Runtime.Serialization.StreamingContext)

        With info
            ' A key name must not repeat one the base classes add, since SerializationInfo
            ' rejects duplicate names. The serialization constructor reads this same key.
            .AddValue("ShapeStyle", m_nShapeStyle, GetType(ReportShapeStyle))
        End With
        MyBase.GetObjectData(info, context)
    End Sub

    ''' <summary>
    ''' The Serialization Constuctor.
    ''' </summary>
    ''' <param name="Info">The <see cref="SerializationInfo"></see></param>
    ''' <param name="Context">The <see cref="StreamingContext"></see></param>
    ''' <remarks>
    ''' Overloaded Constructor.
    ''' </remarks>
    Protected Sub New(ByVal Info As SerializationInfo, ByVal Context As StreamingContext)
        MyBase.New(Info, Context)
        With Info
            ' The style was stored as the enum and is read back here as its Int32 value.
            m_nShapeStyle = CType(.GetInt32("ShapeStyle"), ReportShapeStyle)
        End With
    End Sub

End Class
