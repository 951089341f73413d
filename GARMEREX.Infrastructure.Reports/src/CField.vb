' Models one positioned element of a report section: a database value, free text, specialty item,
' concatenation, logo, line or shape. Each field keeps its location, visibility, type, z-order and
' stored row ID, and reaches report-wide settings by walking up its section's parent chain.
' LoadData fills a field from a DataRow, and Update writes it back through the command that
' GetUpdateCommand builds, inserting or updating depending on the ID. SetFieldProperties turns the
' field into an ActiveReports control, and ToString and FromString carry a field's writable
' properties as text. CFieldZOrderCompare orders fields by ZOrder.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Globalization
Imports GARMEREX.Infrastructure.UserControls
Imports DataDynamics.ActiveReports

<Serializable()> _
  Public MustInherit Class CField
  Inherits GARMEREXIntelligentNameTypeDescriptor
  Implements IDisposable, ICloneable, System.Runtime.Serialization.ISerializable

#Region " Private Members "
  ''' <summary>
  ''' Name given to the ActiveReports control by SetFieldProperties, e.g. "Field3"; empty until that
  ''' runs.
  ''' </summary>
  Private m_szARName As String
  Private m_objParent As Infrastructure.Reports.CSection
  ''' <summary>
  ''' Stored row ID; zero means the field has no row yet, so the next Update inserts instead of
  ''' updating.
  ''' </summary>
  Private m_nID As Integer
  Private m_objLocation As PointF
  Private m_bVisible As Boolean
  Private m_nFieldType As ReportFieldTypes
  ''' <summary>
  ''' Stacking order, saved to the database and used by CFieldZOrderCompare.
  ''' </summary>
  Private m_nZOrder As Integer
#End Region

#Region " Constructors "
  ' A new field belongs to the section it is made for and starts visible.
  Protected Sub New(ByVal objSection As CSection)
    m_objParent = objSection
    m_bVisible = True
  End Sub

  ' Reads back what GetObjectData wrote. The section that takes the field sets its parent.
  Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    ' Keys must match those written by GetObjectData; the ID is not restored and stays zero, so a
    ' deserialized field is inserted as a new row on its next Update.
    m_objLocation = CType(info.GetValue("Location", GetType(PointF)), PointF)
    m_bVisible = info.GetBoolean("Visible")
    m_nFieldType = CType(info.GetValue("FieldType", GetType(ReportFieldTypes)), ReportFieldTypes)
    m_nZOrder = info.GetInt32("ZOrder")
  End Sub
#End Region

#Region " Properties "
#Region " Non-Serialized Properties "
  Friend Property ARName() As String
    Get
      Return m_szARName
    End Get
    Set(ByVal Value As String)
      m_szARName = Value
    End Set
  End Property

  ''' <summary>
  ''' Two levels above the section holding this field; needs the parent set, or the call throws.
  ''' </summary>
  Friend ReadOnly Property ReportGroup() As CReportGroup
    Get
      Return m_objParent.Parent.Parent()
    End Get
  End Property
#End Region

  <Browsable(False)> _
  Public Property Location() As PointF
    Get
      Return m_objLocation
    End Get
    Set(ByVal Value As PointF)
      ' While the section's owner is read-only, assignments are silently ignored rather than
      ' raising an error; LeftValue, TopValue and Visible use the same guard.
      If m_objParent.Parent.ReadOnly Then
        Exit Property
      Else
        m_objLocation = Value
      End If
    End Set
  End Property

  Friend Property ID() As Integer
    Get
      Return m_nID
    End Get
    Set(ByVal Value As Integer)
      m_nID = Value
    End Set
  End Property
#End Region

#Region " Methods "

  ' Sets the parent to the field.
  Friend Sub SetParent(ByVal obj As CSection)
    m_objParent = obj
  End Sub

  ' Dispose method.
  Public Sub Dispose() Implements IDisposable.Dispose
    m_objLocation = Nothing
  End Sub

  Public Function Parent() As CSection
    Return m_objParent
  End Function

#End Region

#Region " Psuedo-Property Methods for Designer "

  ''' <summary>
  ''' Sort with a name list puts these names first in this order and the rest after them; names this
  ''' field type lacks, such as X1 on a text field, are simply not present.
  ''' </summary>
  Protected Overrides Function GetProperties() As ComponentModel.PropertyDescriptorCollection

    Dim objPropCollIn As ComponentModel.PropertyDescriptorCollection
    Dim objPropCollOut As ComponentModel.PropertyDescriptorCollection

    objPropCollIn = MyBase.GetProperties

    objPropCollOut = objPropCollIn.Sort(New String() {"LeftValue", "TopValue", "Width", _
       "Height", "X1", "Y1", "X2", "Y2"})

    Return objPropCollOut

  End Function

  Protected Overrides Function GetDescription(ByVal objProp As System.ComponentModel.PropertyDescriptor) As String

    ' Search XML for the description, if not there, get it from the attributes.
    Dim szDescription As String

    ' The lookup sits three levels above the section, so a field whose parent has not yet been set
    ' cannot describe its properties; a Nothing result means the XML has no entry.
    szDescription = Me.m_objParent.Parent.Parent.Parent.GetDescriptionFromXML(Me, objProp.Name)

    If szDescription Is Nothing Then
      szDescription = MyBase.GetDescription(objProp)
    End If

    Return szDescription

  End Function

  Protected Overrides Function GetIntelligentName(ByVal objProp As System.ComponentModel.PropertyDescriptor) As String

    ' ToUpper makes the match case-insensitive; the two layout properties get fixed display names
    ' and every other name comes from the XML lookup.
    Select Case objProp.Name.ToUpper
      Case "LEFTVALUE"
        Return "Left"
      Case "TOPVALUE"
        Return "Top"
    End Select

    Return m_objParent.Parent.Parent.Parent.GetIntelligentNameFromXML(Me, objProp.Name)

  End Function

#End Region

#Region " Win Form - Related "

  'This Custom Property is exposed to the IDE.
  <CategoryAttribute("Layout"), DefaultValue(CType(0, Single))> _
  Public Overridable Property LeftValue() As Single
    Get
      ' The value comes straight from the stored location, so LeftValue and Location always agree.
      Return m_objLocation.X
    End Get
    Set(ByVal Value As Single)
      If m_objParent.Parent.ReadOnly Then
        Exit Property
      Else
        ' Because m_objLocation is a structure field, not a property, assigning X changes the
        ' stored point in place.
        m_objLocation.X = Value
      End If
    End Set
  End Property

  <CategoryAttribute("Layout"), DefaultValue(CType(0, Single))> _
  Public Overridable Property TopValue() As Single
    Get
      Return m_objLocation.Y
    End Get
    Set(ByVal Value As Single)
      If m_objParent.Parent.ReadOnly Then
        Exit Property
      Else
        m_objLocation.Y = Value
      End If
    End Set
  End Property

  Friend Sub SetFieldType(ByVal nType As ReportFieldTypes)
    m_nFieldType = nType
  End Sub

  ''' <summary>
  ''' Read-only to the designer and skipped by ToString, since that only writes properties with a
  ''' setter; the value is set through SetFieldType or the serialization constructor.
  ''' </summary>
  <TypeConverter(GetType(GARMEREXEnumConverter)), _
    CategoryAttribute("(Type)")> _
  Public ReadOnly Property FieldType() As ReportFieldTypes
    Get
      Return m_nFieldType
    End Get
  End Property

  <CategoryAttribute("Appearance"), DefaultValue(True)> _
  Public Property Visible() As Boolean
    Get
      Return m_bVisible
    End Get
    Set(ByVal Value As Boolean)
      If m_objParent.Parent.ReadOnly Then
        Exit Property
      Else
        m_bVisible = Value
      End If
    End Set
  End Property

    ''' <summary>
    ''' Its setter has no read-only check, unlike the layout and appearance properties.
    ''' </summary>
    <Browsable(False)> _
 Public Property ZOrder() As Integer
    Get
      Return m_nZOrder
    End Get
    Set(ByVal Value As Integer)
      m_nZOrder = Value
    End Set
  End Property
#End Region

#Region " Database - Related "
  ' Called when the primary table (SectionField) has already been updated
  ' ie: For set fields.
  Protected Friend Overridable Sub UpdateChildren(ByVal objTrans As System.Data.OleDb.OleDbTransaction)
  End Sub

  ' Worker method that calls abstract methods implemented by child classes 
  ' that contains database-specific information.
  Friend Sub Update(ByVal objTrans As System.Data.OleDb.OleDbTransaction)
    Dim objCmd As OleDbCommand

    Try
      objCmd = GetUpdateCommand()

      ' GetUpdateCommand has already chosen the insert or update procedure from the same zero
      ' test, so the command and the execute call match; the returned identity is kept, so later
      ' calls take the update path.
      If m_nID = 0 Then
        m_nID = GARMEREX.Infrastructure.ADO.OLEDB.ExecuteStoredProcWithIdentity(objCmd, objTrans)
      Else
        GARMEREX.Infrastructure.ADO.OLEDB.ExecuteStoredProc(objCmd, objTrans)
      End If

      ' Children are written only after this field's row exists, so a new field already has its ID
      ' when they run.
      UpdateChildren(objTrans)

    Catch ex As Exception
      ' Every failure, including one from UpdateChildren, reaches the caller as a
      ' ReportEngineException.
      Throw New ReportEngineException(ex)

    End Try
  End Sub

  ' Define anything specific to the type in the inheriting class.
  Protected Overridable Function GetUpdateCommand() As System.Data.OleDb.OleDbCommand
    ' Base parameters are filled for every field type; the OleDb provider binds parameters by
    ' position, so the order of these Add calls must match the stored procedure, with
    ' nSectionFieldID first for an update.
    Dim objCmd As OleDbCommand

    If m_nID = 0 Then
      objCmd = New OleDbCommand("ReportSectionFieldInsert")
    Else
      objCmd = New OleDbCommand("ReportSectionFieldUpdate")
      objCmd.Parameters.Add("nSectionFieldID", m_nID)
    End If

    ' Parameters that are populated in the base class.
    With objCmd.Parameters
      ' Needs the parent section's ID to be in place; a section that is not yet stored supplies
      ' its own current ID as it stands.
      .Add("nSectionID", m_objParent.ID)
      .Add("nX", m_objLocation.X)
      .Add("nY", m_objLocation.Y)
      ' Parameters added with only a type get their values in the second With block; those added
      ' with a value, such as location and visibility, carry this field's own state.
      .Add("nHeight", OleDbType.Decimal)
      .Add("bVisible", m_bVisible)
      .Add("nFieldType", m_nFieldType)
      .Add("nForeColor", OleDbType.Integer)
      .Add("nBackColor", GARMEREX.Infrastructure.Utilities.Drawing.FromColor(System.Drawing.Color.Transparent))
      .Add("bMultiLine", OleDbType.Boolean)
      .Add("nX2", OleDbType.Decimal)
      .Add("nY2", OleDbType.Decimal)
      .Add("bCanGrow", OleDbType.Boolean)
      .Add("bCanShrink", OleDbType.Boolean)
      .Add("nWidth", OleDbType.Decimal)
      .Add("nAlignment", OleDbType.Integer)
      .Add("szFontName", OleDbType.VarChar, 255)
      .Add("nFontSize", OleDbType.Double)
      .Add("bFontUnderline", OleDbType.Boolean)
      .Add("bFontBold", OleDbType.Boolean)
      .Add("bFontItalic", OleDbType.Boolean)
      .Add("bFontStrikeout", OleDbType.Boolean)
      .Add("bWordWrap", OleDbType.Boolean)
      .Add("bSuppressDuplicates", OleDbType.Boolean)
      .Add("nFieldID", OleDbType.Integer)
      .Add("szFreeText", OleDbType.VarChar, 255)
      .Add("nFieldSubType", OleDbType.Integer)
      .Add("nLogo", OleDbType.Integer)
      .Add("nLineStyle", OleDbType.Integer)
      .Add("nLineWeight", OleDbType.Integer)
      .Add("nSizeMode", OleDbType.Integer)
      .Add("nVerticalAlignment", OleDbType.Integer)
      .Add("nShapeStyle", OleDbType.Integer)
      .Add("nZOrder", OleDbType.Integer)
      .Add("szPivotColumnValue", OleDbType.VarChar, 255)
      .Add("nBorderTopColor", OleDbType.Integer)
      .Add("nBorderTopStyle", OleDbType.Integer)
      .Add("nBorderBottomColor", OleDbType.Integer)
      .Add("nBorderBottomStyle", OleDbType.Integer)
      .Add("nBorderLeftColor", OleDbType.Integer)
      .Add("nBorderLeftStyle", OleDbType.Integer)
      .Add("nBorderRightColor", OleDbType.Integer)
      .Add("nBorderRightStyle", OleDbType.Integer)
      ' These optional parameters are appended last and only when the report schema reports the
      ' columns, so the positions of all earlier parameters stay the same either way.
      If m_objParent.Parent.Parent.Parent.DataTypeFieldExists Then
        .Add("nFormat", OleDbType.Integer)
        .Add("nDecimalPlaces", OleDbType.Integer)
        .Add("szCustomFormat", OleDbType.VarChar, 255)
      End If
      If m_objParent.Parent.Parent.Parent.RTFFieldsExist Then
        .Add("bRTF", OleDbType.Boolean)
      End If
    End With

    With objCmd
      ' Base placeholder values for attributes this class does not track: -1 for numbers, empty
      ' text, fixed booleans, black colours and no border. An inheriting class can set its own
      ' values on the returned command by parameter name.
      .Parameters("nX2").Value = -1
      .Parameters("nY2").Value = -1
      .Parameters("nAlignment").Value = -1
      .Parameters("szFontName").Value = ""
      .Parameters("nFontSize").Value = -1
      .Parameters("bFontUnderline").Value = False
      .Parameters("bFontBold").Value = False
      .Parameters("bFontItalic").Value = False
      .Parameters("bFontStrikeout").Value = False
      .Parameters("bWordWrap").Value = False
      .Parameters("bSuppressDuplicates").Value = False
      .Parameters("bCanGrow").Value = True
      .Parameters("bCanShrink").Value = True
      .Parameters("bMultiLine").Value = True
      .Parameters("nFieldID").Value = -1
      .Parameters("szFreeText").Value = ""
      .Parameters("nFieldSubType").Value = -1
      .Parameters("nLogo").Value = -1
      .Parameters("nLineStyle").Value = -1
      .Parameters("nLineWeight").Value = -1
      .Parameters("nHeight").Value = -1
      .Parameters("nWidth").Value = -1
      .Parameters("nSizeMode").Value = -1
      .Parameters("nVerticalAlignment").Value = -1
      .Parameters("nForeColor").Value = GARMEREX.Infrastructure.Utilities.Drawing.FromColor(System.Drawing.Color.Black)
      .Parameters("nShapeStyle").Value = -1
      ' ZOrder is the one value in this block taken from the field itself rather than a fixed
      ' placeholder.
      .Parameters("nZOrder").Value = m_nZOrder
      .Parameters("szPivotColumnValue").Value = ""
      .Parameters("nBorderTopColor").Value = GARMEREX.Infrastructure.Utilities.Drawing.FromColor(System.Drawing.Color.Black)
      .Parameters("nBorderTopStyle").Value = ReportBorderStyle.None
      .Parameters("nBorderBottomColor").Value = GARMEREX.Infrastructure.Utilities.Drawing.FromColor(System.Drawing.Color.Black)
      .Parameters("nBorderBottomStyle").Value = ReportBorderStyle.None
      .Parameters("nBorderLeftColor").Value = GARMEREX.Infrastructure.Utilities.Drawing.FromColor(System.Drawing.Color.Black)
      .Parameters("nBorderLeftStyle").Value = ReportBorderStyle.None
      .Parameters("nBorderRightColor").Value = GARMEREX.Infrastructure.Utilities.Drawing.FromColor(System.Drawing.Color.Black)
      .Parameters("nBorderRightStyle").Value = ReportBorderStyle.None
      If m_objParent.Parent.Parent.Parent.DataTypeFieldExists Then
        .Parameters("nFormat").Value = -1
        .Parameters("nDecimalPlaces").Value = -1
        .Parameters("szCustomFormat").Value = ""
      End If
      If m_objParent.Parent.Parent.Parent.RTFFieldsExist Then
        .Parameters("bRTF").Value = False
      End If
    End With

    Return objCmd

  End Function

  ' Reads from the Data Reader, and should initialize data upon creation of a new instance.
  Protected Friend Overridable Sub LoadData(ByVal dr As DataRow)
    Dim nType As ReportFieldTypes
    Dim dtCols As DataColumnCollection
    Dim ex As Exception
    Try
      ' FieldType is read with no column check, so a row without it fails and reaches the caller
      ' as a ReportEngineException.
      nType = CType(dr("FieldType"), ReportFieldTypes)
      dtCols = dr.Table.Columns

      ' Each column is optional: a missing one leaves the current value untouched, and a null X, Y
      ' or ZOrder becomes 0. Visible has no null handling.
      If dtCols.Contains("SectionFieldID") Then
        m_nID = Convert.ToInt32(dr("SectionFieldID"))
      End If
      If dtCols.Contains("X") Then
        m_objLocation.X = Convert.ToSingle(GARMEREX.Infrastructure.ADO.OLEDB.NullToValue(dr("X"), 0))
      End If
      If dtCols.Contains("Y") Then
        m_objLocation.Y = Convert.ToSingle(GARMEREX.Infrastructure.ADO.OLEDB.NullToValue(dr("Y"), 0))
      End If
      If dtCols.Contains("Visible") Then
        m_bVisible = Convert.ToBoolean(dr("Visible"))
      End If
      If dtCols.Contains("ZOrder") Then
          m_nZOrder = Convert.ToInt32(GARMEREX.Infrastructure.ADO.OLEDB.NullToValue(dr("ZOrder"), 0))
      End If
      dtCols = Nothing
    Catch ex
      ' Any failure in reading the row reaches the caller as a ReportEngineException.
      Throw New ReportEngineException(ex)
    End Try
  End Sub
#End Region

#Region " Report-Related "
  ''' <summary>
  ''' Copies the shared state onto the control; Tag receives the full ToString text, so the control
  ''' carries a text description of this field. Overrides can add type-specific settings.
  ''' </summary>
  Protected Overridable Sub SetupARField(ByVal objARField As DataDynamics.ActiveReports.ARControl)
    With objARField
      .Location = m_objLocation
      .Visible = m_bVisible
      .Tag = ToString()
    End With
  End Sub

  ' AVAILABLE FIELDS have already been added to the report before this is called!
  Friend Sub SetFieldProperties(ByVal objARSection As DataDynamics.ActiveReports.Section)
    Dim optc As Boolean
    Dim objARField As DataDynamics.ActiveReports.ARControl


    ' Concatenation fields choose between rich and plain text by their RTF flag; a type not listed
    ' here leaves objARField Nothing, and the Name assignment below then throws.
    Select Case m_nFieldType
      Case ReportFieldTypes.Database, ReportFieldTypes.FreeText, ReportFieldTypes.Specialty
      objARField = New DataDynamics.ActiveReports.TextBox
      Case ReportFieldTypes.Concatenation
      optc = CType(Me, CFieldConcat).RTF
      If optc Then
        objARField = New DataDynamics.ActiveReports.RichTextBox
      Else
        objARField = New DataDynamics.ActiveReports.TextBox
      End If
      Case ReportFieldTypes.Logo
      objARField = New DataDynamics.ActiveReports.Picture
      Case ReportFieldTypes.Line
      objARField = New DataDynamics.ActiveReports.Line
      Case ReportFieldTypes.Shape
      objARField = New DataDynamics.ActiveReports.Shape
    End Select

    ' The name is based on the control count before the add: a section holding 3 controls names
    ' the new one "Field3", and that name is kept in ARName.
    objARField.Name = "Field" & objARSection.Controls.Count
    m_szARName = objARField.Name

    objARSection.Controls.Add(objARField)

    ' Each new control is brought to the front, so fields set up later sit above those set up
    ' earlier.
    objARField.BringToFront()
    SetupARField(objARField)

  End Sub
#End Region

#Region " ICloneable, ToString(), and ISeralizable "

  ''' <summary>
  ''' MemberwiseClone copies the parent, ID and ARName unchanged, so an Update of a clone with a
  ''' nonzero ID writes to the same row as the original.
  ''' </summary>
  Public Overridable Function Clone() As Object Implements ICloneable.Clone
    Dim objClone As CField = CType(Me.MemberwiseClone(), CField)
    With objClone
      .m_objLocation = New PointF(m_objLocation.X, m_objLocation.Y)
    End With
    Return objClone
  End Function

  ''' <summary>
  ''' Builds the text that FromString reads back. The first segment is the runtime type name
  ''' followed by ":ObjectType=0", then one CR-separated line per public writable property in the
  ''' form type:name=value, e.g. "System.Boolean:Visible=True". Despite its name, C_TAB is a colon.
  ''' </summary>
  Public Overrides Function ToString() As String
    Const C_TAB As String = ":"
    Const C_NL As String = vbCr
    Dim szItem As System.Text.StringBuilder
    Dim oType As Type
    Dim objProperties() As System.Reflection.PropertyInfo
    Dim objProperty As System.Reflection.PropertyInfo
    Dim bSkip As Boolean
    Dim oItem As Object
    Dim szValue As String
    Dim objAvailField As CAvailableField
    Dim nItem As Integer

    szItem = New System.Text.StringBuilder
    oType = Me.GetType()
    szItem.Append(oType.ToString)    'NO TAB.  MUST ALWAYS BE FIRST.
    szItem.Append(C_TAB & "ObjectType=0")

    objProperties = oType.GetProperties
    ' Only public properties are listed, so Friend members such as ID and ARName never appear; a
    ' property with a Nothing value is written with nothing after the "=".
    For Each objProperty In objProperties
      If objProperty.CanWrite Then
        bSkip = False
        oItem = objProperty.GetValue(Me, Nothing)

        Select Case objProperty.PropertyType.ToString()
          Case "System.Drawing.Color"
            ' Colours are written as the integer from FromColor, available fields by their ID, and
            ' concatenation items by their own ToString, so FromString can rebuild each kind.
            nItem = GARMEREX.Infrastructure.Utilities.Drawing.FromColor(CType(oItem, System.Drawing.Color))
            szValue = CType(nItem, String)
          Case "GARMEREX.Infrastructure.Reports.CAvailableField"
            objAvailField = CType(oItem, CAvailableField)
            nItem = objAvailField.ID
            szValue = nItem.ToString
          Case "GARMEREX.Infrastructure.Reports.CFieldConcatItems"
            szValue = CType(oItem, CFieldConcatItems).ToString
          Case Else
            If Not oItem Is Nothing Then
              szValue = oItem.ToString
            Else
              szValue = Nothing
            End If
        End Select

        szItem.Append(C_NL)
        szItem.Append(objProperty.PropertyType.ToString())
        szItem.Append(C_TAB)
        szItem.Append(objProperty.Name)
        szItem.Append("=")
        szItem.Append(szValue)
      End If
    Next

    Return szItem.ToString

  End Function

 ' =====================================================================================================================
  ' UTILITY FUNCTION:
  ' Name:     FromStringPropertyBoolean
  ' Inputs:   Property Name
  '           String Being Parsed for Value
  ' Returns:  Bool Parsed Property Value
  ' Effects:  Given a property name and a large string,  we parse out from the property name
  '           until the carriage return which we then parse as a Bool value.
  ' Calls:    FromStringProperty
  ' =====================================================================================================================
  Public Shared Function FromStringPropertyBoolean(ByVal szProperty As String, ByVal szToString As String) As Boolean
      ' Yields True only for the text "True" in any letter case; a missing property, empty text or
      ' any other value yields False.
      Dim szBool As String
      szBool = FromStringProperty(szProperty, szToString)
      FromStringPropertyBoolean = Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szBool) AndAlso String.Compare(szBool, "True", True) = 0
  End Function


  ' =====================================================================================================================
  '       UTILITY FUNCTION:
  '       ACCEPTS:    1. Property Name, 2. String Being Parsed for Value
  '       RETURNS:    Parsed Property Value
  '       Given a property name and a large string,  we parse out from the property name
  '       until the carriage return... returning the resulting string.
  ' =====================================================================================================================
  Public Shared Function FromStringProperty(ByVal szProperty As String, ByVal szToString As String) As String
      ' Nothing is returned when either argument is empty or the property is not found.
      Dim nIndex As Int32
      If (Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szToString)) AndAlso (Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szProperty)) Then
          ' Matches ":" plus the name with case ignored, then skips the name plus two characters,
          ' the colon and the "=". For "...:Visible=True" followed by CR and "System...",
          ' searching "Visible" leaves "True" and the next line.
          nIndex = CultureInfo.CurrentCulture.CompareInfo.IndexOf(szToString, String.Format(":{0}", szProperty), CompareOptions.IgnoreCase)
          If nIndex >= 0 Then
              szToString = szToString.Substring(nIndex + szProperty.Length + 2)
              nIndex = szToString.IndexOf(vbCr)
              ' The value ends at the first CR or the first tab, whichever comes first; a tab only
              ' counts when it is not the first character. With neither present, the whole
              ' remainder is returned.
              Dim tabIndex As Integer = szToString.IndexOf(vbTab)
              If nIndex < 0 Then
                  nIndex = tabIndex
              ElseIf tabIndex > 0 AndAlso tabIndex < nIndex Then
                  nIndex = tabIndex
              End If
              If nIndex >= 0 Then szToString = szToString.Substring(0, nIndex)
              Return szToString
          End If
      Else
          Return Nothing
      End If
      Return Nothing
  End Function

  ''' <summary>
  ''' Reads the ToString format back one CR-separated line at a time. The type is the text before
  ''' the first ":", the property name runs up to the first "=", and the value is everything after
  ''' it.
  ''' </summary>
  Public Shared Function FromString(ByVal szItem As String, ByVal objSection As CSection) As Infrastructure.Reports.CField
    Dim nIndex As Int32
    Dim szProperty As String
    Dim szTemp As String
    Dim szRemainder As String
    Dim szObjectType As String
    Dim objValue As Object
    Dim objField As Infrastructure.Reports.CField
    Dim objFieldConcat As CFieldConcat
    Dim objProperty As System.Reflection.PropertyInfo
    Dim oType As Type
    Dim bSkipSimple As Boolean

    Const C_TAB As String = ":"
    Const C_NL As String = vbCr
    For Each szTemp In Split(szItem, C_NL)

      nIndex = szTemp.IndexOf(C_TAB)
      szObjectType = szTemp.Substring(0, nIndex)
      szTemp = szTemp.Substring(nIndex + 1)

      nIndex = szTemp.IndexOf("=")
      szProperty = szTemp.Substring(0, nIndex)
      szRemainder = szTemp.Substring(nIndex + 1)

      ' SPECIAL:  CREATE A NEW INSTANCE OF THE CORRECT SECTION OBJECT
      If String.Compare(szProperty, "ObjectType", True) = 0 Then
        ' The ObjectType line must come first, since it creates the instance the later lines fill.
        ' Type.GetType is given a name without an assembly, so it finds types in the calling
        ' assembly or the core library, and the section is passed as the constructor argument.
        objField = CType(Activator.CreateInstance(Type.GetType(szObjectType), objSection), Infrastructure.Reports.CField)
        oType = objField.GetType()

        ' GENERAL CASE:
      Else
        bSkipSimple = False
        Select Case szObjectType
          Case "System.Boolean"
            objValue = System.Convert.ToBoolean(szRemainder)
          ' Numbers and booleans are parsed in the current culture, matching how ToString wrote
          ' them.
          Case "System.Single"
            objValue = System.Convert.ToSingle(szRemainder)
          Case "System.Int32"
            objValue = System.Convert.ToInt32(szRemainder)
          Case "System.String"
            objValue = szRemainder
          Case "GARMEREX.Infrastructure.Reports.CAvailableField"
            ' Resolves the stored ID against the available fields two levels above the section.
            objValue = objSection.Parent.Parent.AvailableFields.Find(System.Convert.ToInt32(szRemainder))
          Case "GARMEREX.Infrastructure.Reports.CFieldConcatItems"
            bSkipSimple = True

            ' Since SectionField is superceded, this does not create a new section,
            ' but rather read in to the current section.  This is a memberwise copy.
            objFieldConcat = CType(objField, CFieldConcat)

            ' Case requires that relevant parent classes in the class hierarchy be
            ' set before the property is read in from string.
            ' This must be done before the FromString method in the CFieldConcatItems class
            ' is called as opposed to a lazy set in the Concatenation procedure.
            With objFieldConcat.Items
              ' The parent is set on the items before they parse, as the existing comment says;
              ' the items are read into the field's own collection.
              .SetParent(objFieldConcat)
              .FromString(szRemainder)
            End With

          Case "System.Drawing.Color"
            objValue = GARMEREX.Infrastructure.Utilities.Drawing.ToColor(System.Convert.ToInt32(szRemainder))
          Case _
        "GARMEREX.Infrastructure.Reports.ReportTextAlignment",
        "GARMEREX.Infrastructure.Reports.ReportVerticalAlignment",
        "GARMEREX.Infrastructure.Reports.ReportBorderStyle",
        "GARMEREX.Infrastructure.Reports.ReportLogoField",
        "GARMEREX.Infrastructure.Reports.ReportFieldSubTypes",
        "GARMEREX.Infrastructure.Reports.ReportLineStyle",
        "GARMEREX.Infrastructure.Reports.ReportLogoAlign",
        "GARMEREX.Infrastructure.Reports.ReportLogoSize",
        "GARMEREX.Infrastructure.Reports.ReportShapeStyle",
        "GARMEREX.Infrastructure.Reports.ReportBorderStyle",
        "GARMEREX.Infrastructure.Reports.ReportFieldTypes",
        "GARMEREX.Infrastructure.Reports.ReportFormats"

            ' Enums are stored by member name, so Enum.Parse turns names such as those written by
            ' ToString back into values.
            objValue = System.Enum.Parse(System.Type.GetType(szObjectType), szRemainder)

          ' These types are not restored here; position still comes back through the Single
          ' properties LeftValue and TopValue.
          Case "System.Drawing.SizeF", "System.Drawing.PointF", "System.Drawing.Font", "GARMEREX.Infrastructure.Reports.ReportDataTypes"
            bSkipSimple = True

        End Select
        If Not bSkipSimple Then
          ' The property is looked up by name on the created instance's runtime type, so
          ' properties declared in inheriting classes are set as well.
          objProperty = oType.GetProperty(szProperty)
          objProperty.SetValue(objField, objValue, Nothing)
        End If
      End If

    Next

    Return objField

  End Function


  ''' <summary>
  ''' Writes only location, visibility, type and z-order; the ID, ARName and parent are left out,
  ''' and the section that takes the field sets the parent again.
  ''' </summary>
  Public Overridable Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
    info.AddValue("Location", m_objLocation, GetType(PointF))
    info.AddValue("Visible", m_bVisible)
    info.AddValue("FieldType", m_nFieldType, GetType(ReportFieldTypes))
    info.AddValue("ZOrder", m_nZOrder)
  End Sub
#End Region

End Class

''' <summary>
''' Orders fields by ascending ZOrder for the non-generic sort methods; both arguments must be
''' CField objects, or the casts throw.
''' </summary>
Friend Class CFieldZOrderCompare
  Implements IComparer

  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
    Return CType(x, CField).ZOrder.CompareTo(CType(y, CField).ZOrder)
  End Function

End Class
