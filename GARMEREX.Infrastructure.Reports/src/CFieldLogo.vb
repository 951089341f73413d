Imports GARMEREX.Infrastructure.Utilities
Imports System.Drawing
Imports DataDynamics.ActiveReports
Imports System.Data.OleDb
Imports System.Runtime.Serialization

Imports System.Exception
Imports GARMEREX.Infrastructure.ADO.OLEDB

''' <summary>
''' Defines the common methods, properties and events for a Logo Field
''' </summary>
<Serializable(), System.ComponentModel.DefaultProperty("Logo")> Public Class CFieldLogo

    Inherits CFieldGraphicSize

    ''' <summary>
    ''' Not initialized, so a new logo starts at the enum's zero value, while LoadData maps a
    ''' null alignment to Center.
    ''' </summary>
    Private m_nPictureAlign As ReportLogoAlign
    Private m_nSizeMode As ReportLogoSize = ReportLogoSize.Stretch
    Private m_nLogo As ReportLogoField = ReportLogoField.AssociationCombined

    ''' <summary>
    ''' Default Constructor
    ''' </summary>
    Public Sub New(ByVal Parent As CSection)
        MyBase.New(Parent)
        ' Logos start with no visible border. LoadData later sets the line colour to Black
        ' when ForeColor is missing or null.
        LineColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Overloaded Constructor
    ''' </summary>
    Public Sub New(ByVal Parent As CSection, ByVal Logo As ReportLogoPosition, ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer)
        MyClass.New(Parent)
        Size = New SizeF(Width, Height)
        Location = New PointF(X, Y)
        m_nLogo = CType(Logo, ReportLogoField)
    End Sub

    ''' <summary>
    ''' Overloaded Constructor
    ''' </summary>
    Public Sub New(ByVal Parent As CSection, ByVal Logo As ReportLogoPosition, ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal SizeMode As ReportLogoSize, ByVal PictureAlignment As ReportLogoAlign)
        MyClass.New(Parent, Logo, X, Y, Width, Height)
        ' Written to the fields directly, so these apply even on a read-only report, unlike
        ' the property setters.
        m_nSizeMode = SizeMode
        m_nPictureAlign = PictureAlignment
    End Sub

    ''' <summary>
    ''' The type of Logo. Users Logos or Logos managed by GARMEREX
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DefaultValue(GetType(ReportLogoField), "AssociationCombined")> _
    <System.ComponentModel.TypeConverter(GetType(GARMEREXEnumAlphabeticalConverter))> _
    Public Property Logo() As ReportLogoField
        Get
            Return m_nLogo
        End Get
        Set(ByVal Value As ReportLogoField)
            m_nLogo = Value
        End Set
    End Property

    ''' <summary>
    ''' Specifies the position of the Picture in the Field.
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DefaultValue(GetType(ReportLogoAlign), "TopLeft")> _
    Public Property PictureAlignment() As ReportLogoAlign
        Get
            Return m_nPictureAlign
        End Get
        Set(ByVal Value As ReportLogoAlign)
            ' Ignored without error when the section's parent is read-only. SizeMode follows
            ' the same rule.
            If Parent.Parent.ReadOnly Then Exit Property
            m_nPictureAlign = Value
        End Set
    End Property

    ''' <summary>
    ''' Defines how a Logo should be sized when it is placed into a Field.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(ReportLogoSize), "Stretch")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property SizeMode() As ReportLogoSize
        Get
            Return m_nSizeMode
        End Get
        Set(ByVal Value As ReportLogoSize)
            If Parent.Parent.ReadOnly Then Exit Property
            m_nSizeMode = Value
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
            ' Each name must already be a parameter of the base command. PictureAlignment is
            ' saved as "nAlignment" and loaded from the "Alignment" column.
            .Parameters("nLogo").Value = m_nLogo
            .Parameters("nSizeMode").Value = m_nSizeMode
            .Parameters("nAlignment").Value = m_nPictureAlign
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
                ' Null defaults differ from a new field's: a null Logo loads as Association1,
                ' not AssociationCombined. A null SizeMode loads as Stretch. Missing columns
                ' keep the current values.
                If .Contains("Logo") Then m_nLogo = CType(NullToValue(dr("Logo"), ReportLogoField.Association1), ReportLogoField)
                If .Contains("SizeMode") Then m_nSizeMode = CType(NullToValue(dr("SizeMode"), ReportLogoSize.Stretch), ReportLogoSize)
                If .Contains("Alignment") Then m_nPictureAlign = CType(NullToValue(dr("Alignment"), ReportLogoAlign.Center), ReportLogoAlign)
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
        ' The cast runs before the base setup, so a control that is not a Picture throws
        ' before anything is set on it.
        With CType(objARField, Picture)
            MyBase.SetupARField(objARField)
            With CType(objARField, Picture)
                ' GetImage returns Nothing when the chosen slot holds no image or the Logo
                ' value has no case in the Select.
                .Image = GetImage
                .Size = Size
                .BackColor = BackColor
                .PictureAlignment = m_nPictureAlign
                .SizeMode = m_nSizeMode
                .LineColor = LineColor
                .LineWeight = LineWeight
                .LineStyle = LineStyle
                ' With no image the control is hidden, so an empty slot prints neither
                ' background nor border.
                If .Image Is Nothing Then .Visible = False
            End With
        End With
    End Sub

    ''' <summary>
    ''' Get the <see cref="Image">Image</see> that is to be used in the <see cref="ARControl">Field</see>.
    ''' </summary>
    ''' <returns>An <see cref="Image">Image</see></returns>
    Public Function GetImage() As Image
        ' Images come from the object four Parent levels up from the section. AssociationN
        ' values read the association logos, and UserDefinedLogoN values read the user logos.
        Select Case m_nLogo
            Case ReportLogoField.Association1 : GetImage = Parent.Parent.Parent.Parent.AssociationLogos(ReportAssociationLogo.Association1)
            Case ReportLogoField.Association2 : GetImage = Parent.Parent.Parent.Parent.AssociationLogos(ReportAssociationLogo.Association2)
            Case ReportLogoField.Association3 : GetImage = Parent.Parent.Parent.Parent.AssociationLogos(ReportAssociationLogo.Association3)
            Case ReportLogoField.Association4 : GetImage = Parent.Parent.Parent.Parent.AssociationLogos(ReportAssociationLogo.Association4)
            Case ReportLogoField.AssociationCombined : GetImage = Parent.Parent.Parent.Parent.AssociationLogos(ReportAssociationLogo.Combined)
            Case ReportLogoField.UserDefinedLogo1 : GetImage = Parent.Parent.Parent.Parent.Logos(ReportLogoPosition.Logo1)
            Case ReportLogoField.UserDefinedLogo2 : GetImage = Parent.Parent.Parent.Parent.Logos(ReportLogoPosition.Logo2)
            Case ReportLogoField.UserDefinedLogo3 : GetImage = Parent.Parent.Parent.Parent.Logos(ReportLogoPosition.Logo3)
            Case ReportLogoField.UserDefinedLogo4 : GetImage = Parent.Parent.Parent.Parent.Logos(ReportLogoPosition.Logo4)
        End Select
    End Function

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
            .AddValue("Logo", m_nLogo, GetType(ReportLogoField))
            ' The key here is "PictureAlign", not "Alignment" as in the database. The
            ' serialization constructor reads these same keys.
            .AddValue("PictureAlign", m_nPictureAlign, GetType(ReportLogoAlign))
            .AddValue("SizeMode", m_nSizeMode, GetType(ReportLogoSize))
        End With
        MyBase.GetObjectData(info, context)
    End Sub

    Protected Sub New(ByVal Info As SerializationInfo, ByVal Context As StreamingContext)
        MyBase.New(Info, Context)
        With Info
            ' Read back as Int32 because the enums were stored as their values.
            m_nLogo = CType(.GetInt32("Logo"), ReportLogoField)
            m_nPictureAlign = CType(.GetInt32("PictureAlign"), ReportLogoAlign)
            m_nSizeMode = CType(.GetInt32("SizeMode"), ReportLogoSize)
        End With
    End Sub

End Class
