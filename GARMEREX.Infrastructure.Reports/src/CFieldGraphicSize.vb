Imports GARMEREX.Infrastructure.Utilities
Imports System.Drawing
Imports DataDynamics.ActiveReports
Imports System.Data.OleDb
Imports System.Runtime.Serialization

Imports System.Exception
Imports GARMEREX.Infrastructure.ADO.OLEDB

''' <summary>
''' Base Class for all Graphical <see cref="CField">Fields</see> which are in a Box
''' </summary>
<Serializable()> Public MustInherit Class CFieldGraphicSize

    Inherits CFieldGraphic

    ''' <summary>
    ''' Width, Height and Size all read and write this one value, so setting Width changes
    ''' Size.Width.
    ''' </summary>
    Private m_objSize As SizeF
    Private m_objBackColor As Color = Color.Transparent

    Friend Sub New(ByVal Parent As CSection)
        MyBase.New(Parent)
    End Sub

    ''' <summary>
    ''' Reads back the Size and BackColor that GetObjectData wrote.
    ''' </summary>
    Protected Sub New(ByVal Info As SerializationInfo, ByVal Context As StreamingContext)
        MyBase.New(Info, Context)
        m_objSize = CType(Info.GetValue("Size", GetType(SizeF)), SizeF)
        m_objBackColor = CType(Info.GetValue("BackColor", GetType(Color)), Color)
    End Sub

    Public Overloads Sub Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' The Width of the Field
    ''' </summary>
    <System.ComponentModel.DefaultValue(0.0F)> _
    <System.ComponentModel.Category("Layout")> _
    Public Property Width() As Single
        Get
            Return m_objSize.Width
        End Get
        Set(ByVal Value As Single)
            ' Ignored without error when the section's parent is read-only. Height, Size and
            ' BackColor follow the same rule.
            If Parent.Parent.ReadOnly Then Exit Property
            m_objSize.Width = Value
        End Set
    End Property

    ''' <summary>
    ''' The Height of the Field
    ''' </summary>
    <System.ComponentModel.Category("Layout")> _
    <System.ComponentModel.DefaultValue(0.0F)> _
    Public Property Height() As Single
        Get
            Return m_objSize.Height
        End Get
        Set(ByVal Value As Single)
            If Parent.Parent.ReadOnly Then Exit Property
            m_objSize.Height = Value
        End Set
    End Property

    ''' <summary>
    ''' The Size of the Field. (see <see cref="SizeF">SizeF</see>)
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Size() As SizeF
        Get
            Return m_objSize
        End Get
        Set(ByVal Value As SizeF)
            If Parent.Parent.ReadOnly Then Exit Property
            m_objSize = Value
        End Set
    End Property

    ''' <summary>
    ''' The background color of the Field.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(Color), "Transparent")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property BackColor() As Color
        Get
            Return m_objBackColor
        End Get
        Set(ByVal Value As Color)
            If Parent.Parent.ReadOnly Then Exit Property
            m_objBackColor = Value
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
            .Parameters("nHeight").Value = m_objSize.Height
            .Parameters("nWidth").Value = m_objSize.Width
            ' Colours are stored as integers through Drawing.FromColor and read back through
            ' Drawing.ToColor, so the two must stay inverse to each other.
            .Parameters("nBackColor").Value = Drawing.FromColor(m_objBackColor)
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
        Dim SF As SizeF
        Try
            MyBase.LoadData(dr)
            With dr.Table.Columns
                ' Reset first, so a missing or null BackColor column gives Transparent instead
                ' of keeping a previous value.
                m_objBackColor = Color.Transparent
                If .Contains("BackColor") AndAlso Not IsDBNull(dr("BackColor")) Then m_objBackColor = Drawing.ToColor(Convert.ToInt32(dr("BackColor")))
                ' Width and Height load only together, and a missing column leaves the size
                ' unchanged. A null becomes 0: for example, Width null and Height 50 give
                ' SizeF(0, 50).
                If .Contains("Width") And .Contains("Height") Then
                    SF = New SizeF(Convert.ToSingle(NullToValue(dr("Width"), 0)), Convert.ToSingle(NullToValue(dr("Height"), 0)))
                    m_objSize = SF
                End If
            End With
        Catch Errors As Exception
            Throw New ReportEngineException(Errors)
        End Try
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
            ' Size and BackColor go under their own keys, and no derived class may add the
            ' same names.
            .AddValue("Size", m_objSize, GetType(SizeF))
            .AddValue("BackColor", m_objBackColor, GetType(Color))
        End With
        MyBase.GetObjectData(info, context)
    End Sub

End Class

#Region " GRAPHIC CLASSES - LINE,ELLIPSE,BOX,ROUNDBOX"

''' <summary>
''' Base Class for all Graphical <see cref="CField">Fields</see> which inherit from <see cref="CField">Field</see>
''' </summary>
<Serializable()> Public MustInherit Class CFieldGraphic

    Inherits CField

    ''' <summary>
    ''' These are the starting values for a new field. LoadData sets the line colour to Black
    ''' and the weight to 1 when their columns are null, while LineStyle has no null default.
    ''' </summary>
    Private m_nLineStyle As ReportLineStyle = ReportLineStyle.Solid
    Private m_nLineWeight As Integer = 1
    Private m_objLineColor As Color = Color.Transparent

    ''' <summary>
    ''' Default Constructor
    ''' </summary>
    Friend Sub New(ByVal Parent As CSection)
        MyBase.New(Parent)
        ' Every graphic field starts as a Line. Subclasses such as CFieldShape set their own
        ' type after this call.
        SetFieldType(ReportFieldTypes.Line)
    End Sub

    Public Overloads Sub Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' The line style of the Field.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(ReportLineStyle), "Solid")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property LineStyle() As ReportLineStyle
        Get
            Return m_nLineStyle
        End Get
        Set(ByVal Value As ReportLineStyle)
            ' Unlike the size and colour setters of CFieldGraphicSize, the line settings are
            ' not blocked on a read-only report.
            m_nLineStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' The line weight of the Field.
    ''' </summary>
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Appearance")> _
    Public Overridable Property LineWeight() As Integer
        Get
            Return m_nLineWeight
        End Get
        Set(ByVal Value As Integer)
            m_nLineWeight = Value
        End Set
    End Property

    ''' <summary>
    ''' The <see cref="Color">Color</see> of the line.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(Color), "Black")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Overridable Property LineColor() As Color
        Get
            Return m_objLineColor
        End Get
        Set(ByVal Value As Color)
            m_objLineColor = Value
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
            .Parameters("nLineStyle").Value = m_nLineStyle
            .Parameters("nLineWeight").Value = m_nLineWeight
            .Parameters("nForeColor").Value = Drawing.FromColor(m_objLineColor)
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
                ' Reset first, so a missing or null ForeColor gives Black whatever the field
                ' held before.
                m_objLineColor = Color.Black
                If .Contains("ForeColor") AndAlso Not IsDBNull(dr("ForeColor")) Then m_objLineColor = Drawing.ToColor(Convert.ToInt32(dr("ForeColor")))
                ' There is no null check here: a null LineStyle makes the cast throw, which
                ' surfaces as a ReportEngineException. A missing column keeps the current style.
                If .Contains("LineStyle") Then m_nLineStyle = CType(dr("LineStyle"), ReportLineStyle)
                ' A null weight loads as 1.
                If .Contains("LineWeight") Then m_nLineWeight = Convert.ToInt32(NullToValue(dr("LineWeight"), 1))
            End With
        Catch Errors As Exception
            Throw New ReportEngineException(Errors)
        End Try
    End Sub

    ''' <summary>
    ''' This method gets called by the Get Method of the ISerializable interface.
    ''' </summary>
    ''' <param name="info">The <see cref="SerializationInfo"></see> to populate with data.</param>
    ''' <param name="Context">The destination (see <see cref="StreamingContext"></see>) for this serialization.</param>
    ''' <remarks>
    ''' Overrides Base Class (<see cref="CField"></see>)
    ''' </remarks>
    Public Overrides Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

        With info
            .AddValue("LineStyle", m_nLineStyle, GetType(ReportLineStyle))
            ' Stored as a plain Int32, while the enum and the Color keep their types.
            .AddValue("LineWeight", m_nLineWeight)
            .AddValue("LineColor", m_objLineColor, GetType(Color))
        End With
        ' Derived classes add their keys before calling this, so names must be distinct across
        ' the whole chain or AddValue throws.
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
            m_nLineStyle = CType(.GetInt32("LineStyle"), ReportLineStyle)
            m_nLineWeight = .GetInt32("LineWeight")
            ' The colour is read back with GetValue because it was stored as a Color, not as
            ' an Int32.
            m_objLineColor = CType(.GetValue("LineColor", GetType(Color)), Color)
        End With
    End Sub

End Class

#End Region
