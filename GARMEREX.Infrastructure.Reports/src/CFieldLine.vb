Imports GARMEREX.Infrastructure.Utilities
Imports System.Drawing
Imports DataDynamics.ActiveReports
Imports System.Data.OleDb

Imports System.Exception
Imports GARMEREX.Infrastructure.ADO.OLEDB

''' <summary>
''' Defines the common methods, properties and events for a Line
''' </summary>
<Serializable(), System.ComponentModel.DefaultProperty("LineColor")> Partial Public Class CFieldLine

    Inherits CFieldGraphic

    ''' <summary>
    ''' The end point uses the same absolute coordinates as Location, not an offset from it. For
    ''' example, a line from (10, 20) to (110, 20) has X2 = 110.
    ''' </summary>
    Private m_objLocationOther As PointF

    ''' <summary>
    ''' Default Constructor
    ''' </summary>
    Public Sub New(ByVal Parent As CSection)
        MyBase.New(Parent)
    End Sub

    ''' <summary>
    ''' Overloaded Constructor
    ''' </summary>
    Public Sub New(ByVal Parent As CSection, ByVal X As Integer, ByVal Y As Integer, ByVal X2 As Integer, ByVal Y2 As Integer)
        MyClass.New(Parent)
        Location = New PointF(X, Y)
        ' Written directly, so the end point is kept even on a read-only report, while
        ' Location goes through its property.
        m_objLocationOther.X = X2
        m_objLocationOther.Y = Y2
    End Sub

    ''' <summary>
    ''' Overloaded Constructor
    ''' </summary>
    Public Sub New(ByVal Parent As CSection, ByVal X As Integer, ByVal Y As Integer, ByVal X2 As Integer, ByVal Y2 As Integer, ByVal LineWeight As Integer)
        MyClass.New(Parent, X, Y, X2, Y2)
        ' Me is needed because the parameter hides the property. That setter has no read-only
        ' check.
        Me.LineWeight = LineWeight
    End Sub

    ''' <summary>
    ''' Overloaded Constructor
    ''' </summary>
    Public Sub New(ByVal Parent As CSection, ByVal X As Integer, ByVal Y As Integer, ByVal X2 As Integer, ByVal Y2 As Integer, ByVal LineWeight As Integer, ByVal LineColor As Color)
        MyClass.New(Parent, X, Y, X2, Y2, LineWeight)
        Me.LineColor = LineColor
    End Sub

    ''' <summary>
    ''' The End Location of a Line
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property LocationOther() As PointF
        Get
            Return m_objLocationOther
        End Get
        Set(ByVal Value As PointF)
            If Parent.Parent.ReadOnly Then Exit Property
            m_objLocationOther = Value
        End Set
    End Property

    ''' <summary>
    ''' The Left Location is hidden for a <see cref="CFieldLine">Line</see>.
    ''' </summary>
    ''' <remarks>Use <see cref="CFieldLine.X1">X1</see> and <see cref="CFieldLine.X2">X2</see></remarks>
    <System.ComponentModel.Browsable(False)> Public Overrides Property LeftValue() As Single
        Get
            ' Left maps to the start point only and leaves X2 as it is, so changing it alters
            ' the line's length and angle rather than moving the whole line.
            Return X1
        End Get
        Set(ByVal Value As Single)
            X1 = Value
        End Set
    End Property

    ''' <summary>
    ''' The Top Location is hidden for a <see cref="CFieldLine">Line</see>.
    ''' </summary>
    ''' <remarks>Use <see cref="CFieldLine.Y1">Y1</see> and <see cref="CFieldLine.Y2">Y2</see></remarks>
    <System.ComponentModel.Browsable(False)> Public Overrides Property TopValue() As Single
        Get
            Return Y1
        End Get
        Set(ByVal Value As Single)
            Y1 = Value
        End Set
    End Property

    ''' <summary>
    ''' The X value of the ending point of the <see cref="CFieldLine">Line</see>
    ''' </summary>
    <System.ComponentModel.DefaultValue(0.0F)> _
    <System.ComponentModel.Category("Layout")> _
    Public Property X2() As Single
        Get
            Return m_objLocationOther.X
        End Get
        Set(ByVal Value As Single)
            If Parent.Parent.ReadOnly Then Exit Property
            m_objLocationOther.X = Value
        End Set
    End Property

    ''' <summary>
    ''' The Y value of the ending point of the <see cref="CFieldLine">Line</see>
    ''' </summary>
    <System.ComponentModel.Category("Layout")> _
    <System.ComponentModel.DefaultValue(0.0F)> _
    Public Property Y2() As Single
        Get
            Return m_objLocationOther.Y
        End Get
        Set(ByVal Value As Single)
            If Parent.Parent.ReadOnly Then Exit Property
            m_objLocationOther.Y = Value
        End Set
    End Property

    ''' <summary>
    ''' The X value of the starting point of the <see cref="CFieldLine">Line</see>
    ''' </summary>
    <System.ComponentModel.DefaultValue(0.0F)> _
    <System.ComponentModel.Category("Layout")> _
    Public Property X1() As Single
        Get
            Return Location.X
        End Get
        Set(ByVal Value As Single)
            If Parent.Parent.ReadOnly Then Exit Property
            ' This must go through MyBase. Me.LeftValue would call back into X1 and recurse
            ' without end.
            MyBase.LeftValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The Y value of the starting point of the <see cref="CFieldLine">Line</see>
    ''' </summary>
    <System.ComponentModel.DefaultValue(0.0F)> _
    <System.ComponentModel.Category("Layout")> _
    Public Property Y1() As Single
        Get
            Return Location.Y
        End Get
        Set(ByVal Value As Single)
            If Parent.Parent.ReadOnly Then Exit Property
            ' As with X1, MyBase avoids endless recursion through TopValue.
            MyBase.TopValue = Value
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
            ' The end point is saved as absolute coordinates in "nX2" and "nY2".
            .Parameters("nX2").Value = m_objLocationOther.X
            .Parameters("nY2").Value = m_objLocationOther.Y
        End With
    End Function

    ''' <summary>
    ''' Set the propeties of this Field from the DataRow returned from the Database.
    ''' </summary>
    ''' <remarks>
    ''' Overridable.
    ''' </remarks>
    Protected Friend Overrides Sub LoadData(ByVal dr As DataRow)
        Try
            MyBase.LoadData(dr)
            With dr.Table.Columns
                ' Both columns must be present, or the end point keeps its value. A null in
                ' either makes Convert.ToSingle throw, which surfaces as a ReportEngineException.
                If .Contains("X2") And .Contains("Y2") Then
                    m_objLocationOther = New PointF(Convert.ToSingle(dr("X2")), Convert.ToSingle(dr("Y2")))
                End If
            End With
        Catch Errors As Exception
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
        ' The cast runs before the base setup, so a control that is not a Line throws before
        ' any property is set.
        With CType(objARField, Line)
            MyBase.SetupARField(objARField)
            With CType(objARField, Line)
                .X2 = m_objLocationOther.X
                .Y2 = m_objLocationOther.Y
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
    ''' Overrides Base Class (<see cref="CFieldGraphic"></see>)
    ''' </remarks>
    Public Overrides Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                                       ByVal context As System.Runtime.Serialization.StreamingContext)

        With info
            ' Stored as a PointF under "LocationOther". The name must not repeat one the base
            ' classes add.
            .AddValue("LocationOther", m_objLocationOther, GetType(PointF))
        End With
        MyBase.GetObjectData(info, context)
    End Sub

    Protected Sub New(ByVal Info As System.Runtime.Serialization.SerializationInfo, ByVal Context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(Info, Context)
        m_objLocationOther = CType(Info.GetValue("LocationOther", GetType(PointF)), PointF)
    End Sub

End Class
