' Models one piece of a multi-part report field: a database column value, a fixed piece of free
' text, or a generated value such as the current date or the row count, together with its number
' format and font settings. A property grid edits the item through the overrides that decide, per
' property, whether it is shown, read-only, described and labelled, all driven by the
' concatenation type and the selected field. LoadData fills the item from a data row, and Update
' saves it through an insert or update stored procedure that GetUpdateCommand builds. At report
' time BuildResultString appends the item's text to a StringBuilder shared by the sibling items.
' The item can also round-trip through ToString/FromString or .NET serialization; a deserialized
' item holds only a field ID until SetParent resolves it against the available fields.
Option Explicit On 

Imports System.Text
Imports System.Reflection
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Utilities

''' <summary>
''' Most members reach ancestors through chains of Parent calls on m_objParent, so the item needs a
''' non-null parent before its setters, descriptions, loading or saving can run.
''' </summary>
Public Class CFieldConcatItem
  Inherits GARMEREXIntelligentNameTypeDescriptor
  Implements IDisposable
  Implements ICloneable
  Implements System.Runtime.Serialization.ISerializable

  '====================================================================
  Private m_nConcatType As ReportConcatFieldType
  ''' <summary>
  ''' The owning concatenation. Its ancestors supply the read-only flag, the available field list,
  ''' the schema flags, the application name and the XML descriptions and names.
  ''' </summary>
  Private m_objParent As CFieldConcat
  ''' <summary>
  ''' Decides whether m_szFreeText is placed in front of this item's output. The test compares the
  ''' text already built by earlier items with this item's own output.
  ''' </summary>
  Private m_nDisplayFreeTextWhen As ReportConcatText
  Private m_nID As Integer
  Private m_nPosition As Integer
  Private m_objField As CAvailableField
  Private m_szPivotValue As String
  Private m_szFreeText As String
  ''' <summary>
  ''' Starts as CurrentDate, and the ConcatenationType setter resets it to this value for Database
  ''' and FreeText items, so it only carries a chosen value for Specialty items.
  ''' </summary>
  Private m_nSpecialty As ReportConcatSpecialty = ReportConcatSpecialty.CurrentDate
  Private m_objFont As Font
  ''' <summary>
  ''' Black is also the value LoadData resets to before it reads a stored colour, and the
  ''' DefaultValue attribute on ForeColor matches it.
  ''' </summary>
  Private m_objForeColor As Color = Color.Black
  Private m_szFormatCustom As String
  Private m_nDecimalPlaces As Integer
  Private m_nFormat As ReportFormats
  ''' <summary>
  ''' Stored and loaded here, and written to the database only when the RTF columns exist.
  ''' </summary>
  Private m_decCharOffset As Decimal
  ''' <summary>
  ''' Field ID kept after deserialization, because no parent exists yet to look the field up; zero
  ''' means nothing is pending. SetParent resolves this ID and then clears it.
  ''' </summary>
  Private m_nPendingFieldID As Integer

  '====================================================================
  Protected Overrides Function GetBrowseable(ByVal objProp As PropertyDescriptor) As Boolean

    Dim bIsBrowsable As Boolean
    Dim bIsValid As Boolean
    Dim nFieldType As ReportDataTypes

    ' Each case sets a flag that means "hide". The final Return negates it, so True from this
    ' function shows the property. The FORMAT, FORMATCUSTOM and DECIMALPLACES cases return their
    ' visibility directly and skip that negation.
    Select Case objProp.Name.ToUpper
      Case "AVAILABLEFIELD"
        ' Example: a Database item gives False here, which the final Return negates to True, so
        ' the field picker appears only for database items.
        bIsBrowsable = (m_nConcatType <> ReportConcatFieldType.Database)
      Case "PIVOTVALUE"
        bIsValid = (Not m_objField Is Nothing AndAlso m_objField.PivotValue)
        ' PivotValue appears only for a Database item whose selected field is a pivot field; with
        ' no field it stays hidden.
        bIsBrowsable = (m_nConcatType <> ReportConcatFieldType.Database OrElse Not bIsValid)
      Case "SPECIALTY"
        bIsBrowsable = (m_nConcatType <> ReportConcatFieldType.Specialty)
      Case "FREETEXT"
        ' False means shown, so free text is always visible, whatever the type.
        bIsBrowsable = False
      Case "DISPLAYFREETEXTWHEN"
        ' Hidden for FreeText items, because for them the free text is the output itself rather
        ' than a conditional prefix.
        bIsBrowsable = (m_nConcatType = ReportConcatFieldType.FreeText)
      Case "FORMAT"
        ' Format is shown only for a Database item with a field selected, and then only when that
        ' field's type is not Fixed.
        bIsValid = (m_nConcatType = ReportConcatFieldType.Database AndAlso Not m_objField Is Nothing)
        If bIsValid Then
          nFieldType = m_objField.DataType
          Select Case nFieldType
            Case ReportDataTypes.Fixed
              bIsValid = False
            Case Else
              bIsValid = True
          End Select
        End If
        Return bIsValid
      Case "FORMATCUSTOM"
        If m_nConcatType <> ReportConcatFieldType.Database OrElse m_objField Is Nothing Then
          Return False
        End If

        ' FormatCustom appears only when Format is Custom, and never for Fixed or String fields,
        ' because those fields use no custom format.
        Select Case m_objField.DataType
          Case ReportDataTypes.Fixed, ReportDataTypes.String
            Return False
          Case Else
            Return (m_nFormat = ReportFormats.Custom)
        End Select
      Case "DECIMALPLACES"
        ' Decimal places are shown for Decimal fields regardless of the concatenation type;
        ' Integer fields do not show them, although GetUpdateCommand saves them for Integer fields
        ' too.
        Return (Not m_objField Is Nothing AndAlso m_objField.DataType = ReportDataTypes.Decimal)
      Case "FONT", "FORECOLOR", "CHAROFFSET"
        ' The double negation makes the appearance properties visible exactly when the parent's
        ' RTF flag is True.
        bIsBrowsable = (Not m_objParent.RTF)
      Case Else
        ' Properties not listed get False, and the final negation turns that into shown.
        bIsBrowsable = False
    End Select

    Return (Not bIsBrowsable)

  End Function


  '====================================================================
  Protected Overrides Function GetDescription(ByVal objProp As PropertyDescriptor) As String

    Dim szDescription As String

    ' Descriptions come first from the XML held by the ancestor. The base description is used only
    ' when that lookup returns Nothing.
    szDescription = m_objParent.Parent.Parent.Parent.Parent.GetDescriptionFromXML(Me, objProp.Name)
    If szDescription Is Nothing Then szDescription = MyBase.GetDescription(objProp)
    Return szDescription

  End Function


  '====================================================================
  Protected Overrides Function GetSetReadOnly(ByVal objProp As PropertyDescriptor) As Boolean

    Dim bIsReadOnly As Boolean
    Dim bIsValid As Boolean

    ' Unlike GetBrowseable, the flag here is returned as it is: True means read-only.
    Select Case objProp.Name.ToUpper
      Case "AVAILABLEFIELD"
        ' The field picker is locked for every type except Database, matching its visibility rule.
        bIsReadOnly = (m_nConcatType <> ReportConcatFieldType.Database)
      Case "PIVOTVALUE"
        bIsValid = (Not m_objField Is Nothing AndAlso m_objField.PivotValue)
        bIsReadOnly = (m_nConcatType <> ReportConcatFieldType.Database OrElse Not bIsValid)
      Case "SPECIALTY"
        bIsReadOnly = (m_nConcatType <> ReportConcatFieldType.Specialty)
      Case "FREETEXT"
        bIsReadOnly = False
      Case "DISPLAYFREETEXTWHEN"
        ' Locked for FreeText items, the same condition under which GetBrowseable hides the
        ' property.
        bIsReadOnly = (m_nConcatType = ReportConcatFieldType.FreeText)
      Case Else
        bIsReadOnly = False
    End Select

    Return bIsReadOnly

  End Function


  '====================================================================
  Protected Overrides Function GetIntelligentName(ByVal objProp As PropertyDescriptor) As String

    Select Case objProp.Name.ToUpper
      Case "PIVOTVALUE"
        ' For a pivot field the PivotValue row is labelled with that field's pivot column name;
        ' otherwise the base name is used.
        If Not m_objField Is Nothing AndAlso m_objField.PivotValue Then
          Return m_objField.PivotColumnName
        Else
          Return MyBase.GetIntelligentName(objProp)
        End If
    End Select

    ' Every other property takes its label from the ancestor's XML, with no fallback in this
    ' method.
    Return m_objParent.Parent.Parent.Parent.Parent.GetIntelligentNameFromXML(Me, objProp.Name)

  End Function


  '====================================================================
  Public Sub New(ByVal objConcat As CFieldConcat)

    MyBase.New()
    m_objParent = objConcat
    ' The font starts as the CreateFont default, so ShouldSerializeFont reports no change until a
    ' different font is assigned.
    m_objFont = CreateFont()

  End Sub

  '====================================================================
  Friend Sub Dispose() Implements IDisposable.Dispose

    ' Only references are dropped. Afterwards any member that walks the parent chain will fail.
    m_objParent = Nothing
    m_objFont = Nothing

  End Sub

  '====================================================================
  Friend Sub SetParent(ByVal objConcat As CFieldConcat)

    m_objParent = objConcat
    ' Resolves a field ID left by the deserialization constructor, once a parent exists to look it
    ' up. The ID is cleared so that a second SetParent does not look it up again.
    If m_nPendingFieldID <> 0 AndAlso Not m_objParent Is Nothing Then
      m_objField = m_objParent.Parent.Parent.Parent.AvailableFields.Find(m_nPendingFieldID)
      m_nPendingFieldID = 0
    End If

  End Sub

  '====================================================================
  Public Function Parent() As CFieldConcat

    Return m_objParent

  End Function

  '====================================================================
  Private Sub SetFormatDefaults()

    'Set default values
    If m_objField Is Nothing = False Then
      ' Copies the field's own format, custom format and decimal places. With no field the current
      ' values are left unchanged.
      m_nFormat = m_objField.Format
      m_szFormatCustom = m_objField.FormatCustom
      m_nDecimalPlaces = m_objField.DecimalPlaces
    End If

  End Sub

  '====================================================================
  Friend Property ID() As Integer
    Get
      ' Zero means the item has never been saved; Update relies on this to choose insert or
      ' update.
      Return m_nID
    End Get
    Set(ByVal nID As Integer)
      m_nID = nID
    End Set
  End Property

  '====================================================================
  <Browsable(False)> _
  Public ReadOnly Property ConcatenationItemID() As Integer
    Get
      ' Exposes the same value as ID, read-only and hidden from the property grid.
      Return m_nID
    End Get
  End Property

  '====================================================================
  <Category("(Type)")> _
  <TypeConverter(GetType(GARMEREXEnumAlphabeticalConverter))> _
  Public Property DisplayFreeTextWhen() As GARMEREX.Infrastructure.Reports.ReportConcatText
    Get
      Return m_nDisplayFreeTextWhen
    End Get
    Set(ByVal nWhen As GARMEREX.Infrastructure.Reports.ReportConcatText)
      m_nDisplayFreeTextWhen = nWhen
    End Set
  End Property

  '====================================================================
  <Category("(Type)")> _
  Public Property ConcatenationType() As ReportConcatFieldType
    Get
      Return m_nConcatType
    End Get
    Set(ByVal nConcatType As ReportConcatFieldType)
      m_nConcatType = nConcatType
      ' Clears the values that do not apply to the new type. Example: switching to Specialty drops
      ' the field and pivot value, so GetUpdateCommand later sends -1 as nFieldID.
      Select Case nConcatType
        Case ReportConcatFieldType.Database
          m_nSpecialty = ReportConcatSpecialty.CurrentDate
        Case ReportConcatFieldType.Specialty
          m_objField = Nothing
          m_szPivotValue = Nothing
        Case ReportConcatFieldType.FreeText
          m_objField = Nothing
          m_szPivotValue = Nothing
          m_nSpecialty = ReportConcatSpecialty.CurrentDate
          ' A free-text item is reset to Always, and DisplayFreeTextWhen then becomes hidden and
          ' read-only for it.
          m_nDisplayFreeTextWhen = ReportConcatText.Always
      End Select
      ' Refresh makes the property grid ask again for visibility and read-only state, which depend
      ' on the type just set.
      TypeDescriptor.Refresh(Me)
    End Set
  End Property

  '====================================================================
  <DefaultValue(GetType(Color), "Black")> _
  <Category("Appearance")> _
  Public Overridable Property ForeColor() As Color
    Get
      Return m_objForeColor
    End Get
    Set(ByVal Value As Color)
      ' When the ancestor is read-only the assignment is ignored silently rather than raising an
      ' error.
      If m_objParent.Parent.Parent.ReadOnly Then Exit Property
      ' Transparent is rejected, so the previous colour stays; LoadData relies on this because it
      ' assigns through this property.
      If Not Value.Equals(Color.Transparent) Then
        m_objForeColor = Value
      End If
    End Set
  End Property

  '====================================================================
  <Category("Appearance"), _
   TypeConverter(GetType(CFontConverter))> _
  Public Property Font() As Font
    Get
      Font = m_objFont
    End Get
    Set(ByVal Value As Font)
      ' Ignored when the ancestor is read-only, like the other appearance setters.
      If m_objParent.Parent.Parent.ReadOnly Then Exit Property
      m_objFont = Value
    End Set
  End Property
  Private Function ShouldSerializeFont() As Boolean

    ' Designer naming convention: the font is persisted only when it differs from a freshly
    ' created default font.
    Return (Not Font.Equals(CreateFont))

  End Function

  '====================================================================
  Friend Property Position() As Integer
    Get
      ' Written to the nPosition parameter when the item is saved.
      Return m_nPosition
    End Get
    Set(ByVal nPosition As Integer)
      m_nPosition = nPosition
    End Set
  End Property

  '====================================================================
  <Category("Multiple Field Item")> _
  <TypeConverter(GetType(GARMEREXEnumAlphabeticalConverter))> Public Property Specialty() As ReportConcatSpecialty
    Get
      Specialty = m_nSpecialty
    End Get
    Set(ByVal Value As ReportConcatSpecialty)
      ' Ignored while the ancestor is read-only.
      If m_objParent.Parent.Parent.ReadOnly Then Exit Property
      m_nSpecialty = Value
    End Set
  End Property

  '====================================================================
  <Category("Multiple Field Item")> _
  Public Property FreeText() As String
    Get
      Return m_szFreeText
    End Get
    Set(ByVal Value As String)
      If m_objParent.Parent.Parent.ReadOnly Then Exit Property
      ' Text is cut to 255 characters to fit the VarChar(255) szFreeText parameter. Example: a
      ' 300-character value keeps its first 255 characters.
      If Not General.StringEmpty(Value) AndAlso Value.Length > 255 Then Value = Value.Substring(0, 255)
      m_szFreeText = Value
    End Set
  End Property

  '====================================================================
  <Category("Multiple Field Item"), _
   RefreshProperties(RefreshProperties.All), _
   TypeConverter(GetType(CAvailableFieldTypeConverter))> _
  Public Property AvailableField() As CAvailableField
    Get
      Return m_objField
    End Get
    Set(ByVal Value As CAvailableField)
      ' The previous field is captured before the read-only check so that the data-type comparison
      ' further down can use it.
      Dim objPrevious As CAvailableField = m_objField
      If m_objParent.Parent.Parent.ReadOnly Then Exit Property
      m_objField = Value
      ' The pivot value is kept only when it is still valid for the new field and that field is a
      ' pivot field; otherwise it is cleared.
      If DatabaseFieldValid(m_objField, m_szPivotValue, False) <> GARMEREXDatabaseFieldValidConstants.Valid Then
        m_szPivotValue = Nothing
      ElseIf Not m_objField.PivotValue Then
        m_szPivotValue = Nothing
      End If
      ' Format defaults are reset when either field is Nothing or the data type changes. Example:
      ' switching from one Integer field to another keeps the format; switching from Integer to
      ' Date reloads the Date field's defaults.
      If objPrevious Is Nothing OrElse m_objField Is Nothing OrElse objPrevious.DataType <> m_objField.DataType Then SetFormatDefaults()
      TypeDescriptor.Refresh(Me)
    End Set
  End Property


  '====================================================================
  <Category("Multiple Field Item")> _
  Public Property PivotValue() As String
    Get
      Return m_szPivotValue
    End Get
    Set(ByVal Value As String)
      If m_objParent.Parent.Parent.ReadOnly Then Exit Property
      ' An invalid value is dropped silently and the old pivot value stays.
      If DatabaseFieldValid(m_objField, Value, False) = GARMEREXDatabaseFieldValidConstants.Valid Then m_szPivotValue = Value
    End Set
  End Property

  '====================================================================
  <Category("Data Format") _
  , TypeConverter(GetType(GARMEREXEnumAlphabeticalConverter))> Public ReadOnly Property DataType() As ReportDataTypes
    Get
      ' With no field the item reports String, the type used for free text and specialty output.
      If m_objField Is Nothing Then
        Return ReportDataTypes.String
      Else
        Return m_objField.DataType
      End If
    End Get
  End Property

  '====================================================================
  <Category("Data Format") _
  , RefreshProperties(RefreshProperties.All) _
  , TypeConverter(GetType(ReportFormatsConverter))> Public Property Format() As ReportFormats
    Get
      Return m_nFormat
    End Get
    Set(ByVal Value As ReportFormats)
      m_nFormat = Value
      ' Leaving Custom discards the custom format string, so FormatCustom is only ever set while
      ' Format is Custom.
      If m_nFormat <> ReportFormats.Custom Then
        m_szFormatCustom = Nothing
      End If
    End Set
  End Property

  '====================================================================
  <Category("Data Format")> Public Property FormatCustom() As String
    Get
      Return m_szFormatCustom
    End Get
    Set(ByVal Value As String)
      ' Order matters: set Format to Custom before FormatCustom, or the custom string is ignored.
      If m_nFormat = ReportFormats.Custom Then
        m_szFormatCustom = Value
      End If
    End Set
  End Property

  '====================================================================
  <Category("Data Format")> Public Property DecimalPlaces() As Integer
    Get
      Return m_nDecimalPlaces
    End Get
    Set(ByVal Value As Integer)
      ' Only 0 to 15 is accepted. Example: 16 or -1 leaves the previous value unchanged.
      If Value >= 0 AndAlso Value <= 15 Then
        m_nDecimalPlaces = Value
      End If
    End Set
  End Property

  '====================================================================
  <Category("Appearance")> Public Property CharOffset() As Decimal
    Get
      Return m_decCharOffset
    End Get
    Set(ByVal Value As Decimal)
      m_decCharOffset = Value
    End Set
  End Property

  '====================================================================
  Friend Sub Update(ByVal objTrans As System.Data.OleDb.OleDbTransaction)

    Dim objCmd As System.Data.OleDb.OleDbCommand

    Try
      objCmd = GetUpdateCommand()
      ' An ID of 0 means the item has not been saved, so it is inserted and the new identity is
      ' stored. Later calls then update that row within the caller's transaction.
      If m_nID = 0 Then
        m_nID = OLEDB.ExecuteStoredProcWithIdentity(objCmd, objTrans)
      Else
        OLEDB.ExecuteStoredProc(objCmd, objTrans)
      End If
    Catch e As Exception
      ' Any failure, including from the database, is rethrown wrapped in ReportEngineException.
      Throw New ReportEngineException(e)
    End Try

  End Sub

  '====================================================================
  Protected Overridable Function GetUpdateCommand() As System.Data.OleDb.OleDbCommand

    Dim gCmd As System.Data.OleDb.OleDbCommand
    Dim gParms As System.Data.OleDb.OleDbParameterCollection

    ' The update procedure also needs the item's key, so nConcatFieldID is added only on that
    ' path.
    If m_nID = 0 Then
      gCmd = New System.Data.OleDb.OleDbCommand("ReportSectionFieldConcatInsert")
    Else
      gCmd = New System.Data.OleDb.OleDbCommand("ReportSectionFieldConcatUpdate")
      gCmd.Parameters.Add("nConcatFieldID", m_nID)
    End If

    Dim bViewFormatCustom As Boolean

    With gCmd
      '--------------------------
      ' Set Parameter Data Types
      '--------------------------
      gParms = .Parameters
      ' Parameters are created by name with their types first, and their values are filled by name
      ' below.
      gParms.Add("nConcatFieldType", System.Data.OleDb.OleDbType.Integer)
      gParms.Add("nConcatText", System.Data.OleDb.OleDbType.Integer)
      gParms.Add("nSectionFieldID", System.Data.OleDb.OleDbType.Integer)
      gParms.Add("nFieldID", System.Data.OleDb.OleDbType.Integer)
      gParms.Add("szPivotColumnValue", System.Data.OleDb.OleDbType.VarChar, 255)
      gParms.Add("szFreeText", System.Data.OleDb.OleDbType.VarChar, 255)
      gParms.Add("nFieldSubType", System.Data.OleDb.OleDbType.Integer)
      gParms.Add("nPosition", System.Data.OleDb.OleDbType.Integer)
      ' The format parameters are added only when the ancestor reports that the data-type columns
      ' exist. The same check guards their values below, so each parameter that gets a value has
      ' already been added.
      If m_objParent.Parent.Parent.Parent.Parent.DataTypeFieldExists Then
        gParms.Add("nFormat", System.Data.OleDb.OleDbType.Integer)
        gParms.Add("nDecimalPlaces", System.Data.OleDb.OleDbType.Integer)
        gParms.Add("szCustomFormat", System.Data.OleDb.OleDbType.VarChar, 255)
      End If
      ' The font and colour parameters depend on the ancestor's RTF flag in the same way.
      If m_objParent.Parent.Parent.Parent.Parent.RTFFieldsExist Then
        gParms.Add("szFontName", System.Data.OleDb.OleDbType.VarChar, 255)
        gParms.Add("nFontSize", System.Data.OleDb.OleDbType.Double)
        gParms.Add("bFontUnderline", System.Data.OleDb.OleDbType.Boolean)
        gParms.Add("bFontBold", System.Data.OleDb.OleDbType.Boolean)
        gParms.Add("bFontItalic", System.Data.OleDb.OleDbType.Boolean)
        gParms.Add("bFontStrikeout", System.Data.OleDb.OleDbType.Boolean)
        gParms.Add("nForeColor", System.Data.OleDb.OleDbType.Integer)
        gParms.Add("nCharOffset", System.Data.OleDb.OleDbType.Double)
      End If

      '----------------------
      ' Set Parameter Values
      '----------------------
      With .Parameters
        .Item("nPosition").Value = m_nPosition
        .Item("nSectionFieldID").Value = m_objParent.ID
        .Item("nConcatFieldType").Value = m_nConcatType
        .Item("nConcatText").Value = m_nDisplayFreeTextWhen
        If m_objField Is Nothing Then
          ' -1 stands for "no field" in the stored procedure's nFieldID.
          .Item("nFieldID").Value = -1
        Else
          .Item("nFieldID").Value = m_objField.ID
        End If
        ' Empty strings are sent instead of Nothing for both text parameters.
        If m_szFreeText Is Nothing OrElse m_szFreeText.Length = 0 Then
          .Item("szFreeText").Value = ""
        Else
          .Item("szFreeText").Value = m_szFreeText
        End If
        If m_szPivotValue Is Nothing OrElse m_szPivotValue.Length = 0 Then
          .Item("szPivotColumnValue").Value = ""
        Else
          .Item("szPivotColumnValue").Value = m_szPivotValue
        End If

        ' The specialty is sent only for Specialty items; every other type sends -1.
        If m_nConcatType = ReportConcatFieldType.Specialty Then
          .Item("nFieldSubType").Value = m_nSpecialty
        Else
          .Item("nFieldSubType").Value = -1
        End If

        '------------------------------
        ' Set Parameter Data Type Data
        '------------------------------
        .Item("nPosition").Value = m_nPosition
        If m_objParent.Parent.Parent.Parent.Parent.DataTypeFieldExists Then
          ' -1 and "" are the starting values. They are replaced only where the item differs from
          ' its field's own setting.
          .Item("nFormat").Value = -1
          .Item("nDecimalPlaces").Value = -1
          .Item("szCustomFormat").Value = ""
          If Not m_objField Is Nothing Then
            ' Example: the field's default format equals the item's format, so -1 is sent. If the
            ' user picked another format, that format's value is sent instead.
            If m_objField.Format = m_nFormat Then
              .Item("nFormat").Value = -1
            Else
              .Item("nFormat").Value = m_nFormat
            End If
            ' Decimal places are saved only for Integer and Decimal fields. Example: the field has
            ' 2 and the item has 2, so -1 is sent; if the item has 4, then 4 is sent.
            Select Case m_objField.DataType
              Case ReportDataTypes.Integer, ReportDataTypes.Decimal
                If m_objField.DecimalPlaces = m_nDecimalPlaces Then
                  .Item("nDecimalPlaces").Value = -1
                Else
                  .Item("nDecimalPlaces").Value = m_nDecimalPlaces
                End If
              Case Else
                .Item("nDecimalPlaces").Value = -1
            End Select

            Select Case m_objField.DataType
              Case ReportDataTypes.Fixed, ReportDataTypes.String
                bViewFormatCustom = False
              Case Else
                bViewFormatCustom = (m_nFormat = ReportFormats.Custom)
            End Select

            ' The custom format is sent only when it applies to the data type, is not empty, and
            ' differs from the field's own custom format when compared without regard to case.
            If Not bViewFormatCustom OrElse General.StringEmpty(m_szFormatCustom) OrElse String.Compare(m_objField.FormatCustom, m_szFormatCustom, True) = 0 Then
              .Item("szCustomFormat").Value = ""
            Else
              .Item("szCustomFormat").Value = m_szFormatCustom
            End If
          End If
        End If
        '-----------------------------
        'Set Parameter Formatting Data
        '-----------------------------
        If m_objParent.Parent.Parent.Parent.Parent.RTFFieldsExist Then
          ' The font is broken into family name, size and style flags, because it has no single
          ' column.
          .Item("szFontName").Value = m_objFont.FontFamily.Name
          .Item("nFontSize").Value = m_objFont.Size
          .Item("bFontUnderline").Value = m_objFont.Underline
          .Item("bFontBold").Value = m_objFont.Bold
          .Item("bFontItalic").Value = m_objFont.Italic
          .Item("bFontStrikeout").Value = m_objFont.Strikeout
          ' The colour is stored as the integer that Drawing.FromColor produces; LoadData reverses
          ' it with Drawing.ToColor.
          .Item("nForeColor").Value = Drawing.FromColor(m_objForeColor)
          .Item("nCharOffset").Value = m_decCharOffset
        End If
      End With
    End With

    Return gCmd

  End Function

  '====================================================================
  Protected Friend Overridable Sub LoadData(ByVal dr As DataRow)

    Dim gCols As DataColumnCollection
    Dim nFormat As ReportFormats
    Dim aFormats As ArrayList

    Try

      '----------------------------------------------------------------------------
      ' Store the data for the various columns that may exist on the data row
      ' OK if some do not.
      ' Note that storing the data is fudged if the column is not present to give
      ' reasonable defaults.
      '----------------------------------------------------------------------------
      gCols = dr.Table.Columns

      ' Every column is optional. ConcatFieldID is read after SectionFieldID, so when both are
      ' present ConcatFieldID sets the ID.
      If gCols.Contains("SectionFieldID") Then m_nID = Convert.ToInt32(dr("SectionFieldID"))
      If gCols.Contains("ConcatFieldType") Then m_nConcatType = dr("ConcatFieldType")
      If gCols.Contains("ConcatFieldText") Then m_nDisplayFreeTextWhen = dr("ConcatFieldText")
      If gCols.Contains("ConcatFieldID") Then m_nID = Convert.ToInt32(dr("ConcatFieldID"))
      ' A null FieldSubType becomes CurrentDate.
      If gCols.Contains("FieldSubType") Then m_nSpecialty = ADO.OLEDB.NullToValue(dr("FieldSubType"), ReportConcatSpecialty.CurrentDate)
      If gCols.Contains("FreeText") Then m_szFreeText = dr("FreeText").ToString()
      If gCols.Contains("FieldID") Then
        If IsDBNull(dr("FieldID")) Then
          m_objField = Nothing
        Else
          ' The field is looked up through the parent chain, so a parent must be set before
          ' LoadData runs.
          m_objField = m_objParent.Parent.Parent.Parent.AvailableFields.Find(Convert.ToInt32(dr("FieldID")))
        End If
      End If
      If gCols.Contains("PivotColumnValue") Then m_szPivotValue = dr("PivotColumnValue").ToString()

      ' The field must be loaded before this step, because a missing format falls back to the
      ' field's default, and the list of allowed formats depends on the field.
      If gCols.Contains("Format") AndAlso Not dr.IsNull("Format") Then
        '---------------------------------------------------------------------------
        'The Format field exists and a value was provided, set it to the new value.
        'However validate the value provided is currently supported for the datatype
        '---------------------------------------------------------------------------
        nFormat = dr("Format")
        aFormats = FormatListingByDatatype(m_objField)
        ' A stored format that the field's type does not support falls back to General instead of
        ' being kept.
        If aFormats.Contains(nFormat) Then
          m_nFormat = nFormat
        Else
          m_nFormat = ReportFormats.General
        End If
      ElseIf m_objField Is Nothing Then
        m_nFormat = ReportFormats.General
      Else
        m_nFormat = m_objField.Format
      End If

      ' Null or missing decimal places come from the field, or 0 when there is no field.
      If gCols.Contains("DecimalPlaces") AndAlso Not dr.IsNull("DecimalPlaces") Then
        m_nDecimalPlaces = Convert.ToInt32(dr("DecimalPlaces"))
      ElseIf m_objField Is Nothing Then
        m_nDecimalPlaces = 0
      Else
        m_nDecimalPlaces = m_objField.DecimalPlaces
      End If

      ' A missing custom format likewise comes from the field, or Nothing when there is no field.
      If gCols.Contains("CustomFormat") AndAlso Not dr.IsNull("CustomFormat") Then
        m_szFormatCustom = dr("CustomFormat").ToString()
      ElseIf m_objField Is Nothing Then
        m_szFormatCustom = Nothing
      Else
        m_szFormatCustom = m_objField.FormatCustom
      End If

      '-----------------------------------------------------------------------------
      'Font Data
      '-----------------------------------------------------------------------------
      m_objFont = CreateFont(dr)
      m_objForeColor = Color.Black
      ' This goes through the ForeColor setter, so a read-only ancestor or a stored Transparent
      ' value leaves the colour Black.
      If gCols.Contains("ForeColor") AndAlso Not IsDBNull(dr("ForeColor")) Then Me.ForeColor = Drawing.ToColor(Convert.ToInt32(dr("ForeColor")))
      If gCols.Contains("CharOffset") AndAlso Not dr.IsNull("CharOffset") Then m_decCharOffset = Convert.ToDecimal(dr("CharOffset"))

    Catch e As Exception
      ' Any failure, including a failed lookup or conversion, is rethrown wrapped in
      ' ReportEngineException.
      Throw New ReportEngineException(e)
    End Try

  End Sub

  '====================================================================
  Public Overrides Function ToString() As String

    Dim sb As StringBuilder
    Dim objProp As PropertyInfo
    Dim objIntf As Type
    Dim oVal As Object
    Dim szValue As String
    Dim field As CAvailableField
    Dim nNext As Integer

    sb = New StringBuilder

    objIntf = Me.GetType
    ' Only public properties that can be written are included, so each entry can be read back
    ' through its setter by FromString.
    For Each objProp In objIntf.GetProperties()

      ' Entries have the form Type:Name=Value and are joined by tabs. Example:
      ' System.Int32:DecimalPlaces=2.
      If objProp.CanWrite Then

        oVal = objProp.GetValue(Me, Nothing)
        Select Case objProp.PropertyType.ToString()
          Case "GARMEREX.Infrastructure.Reports.CAvailableField"
            If Not oVal Is Nothing Then
              field = CType(oVal, GARMEREX.Infrastructure.Reports.CAvailableField)
              ' A field is written as its ID, and as "0" when there is none; FromString looks the
              ' ID up again.
              nNext = field.ID
              szValue = nNext.ToString()
            Else
              szValue = "0"
            End If
          Case "System.Drawing.Color"
            ' A colour is written as the integer from Drawing.FromColor, matching the database
            ' form.
            nNext = Drawing.FromColor(CType(oVal, Color))
            szValue = nNext.ToString()
          Case Else
            If Not oVal Is Nothing Then
              szValue = oVal.ToString
            Else
              ' A Nothing value leaves nothing after "=", so FromString reads it back as an empty
              ' string.
              szValue = Nothing
            End If
        End Select
        If sb.Length > 0 Then sb.Append(vbTab)

        sb.Append(objProp.PropertyType.ToString())
        sb.Append(":")
        sb.Append(objProp.Name)
        sb.Append("=")
        sb.Append(szValue)

      End If

    Next

    Return sb.ToString

  End Function

  '====================================================================
  Public Function FromString(ByVal szItem As String) As CFieldConcatItem

    Dim nPosition As Integer
    Dim objInfo As PropertyInfo
    Dim oValue As Object
    Dim objIntf As Type
    Dim szType As String
    Dim szName As String

    Dim aPieces() As String
    ' Takes the tab-separated text from ToString and assigns each simple entry to this instance.
    aPieces = Microsoft.VisualBasic.Split(szItem, vbTab)
    objIntf = Me.GetType

    '------------------------------
    ' Process each entry
    '------------------------------
    For Each szValue As String In aPieces

      ' The split uses the first ":" and then the first "=", so a value may itself contain either
      ' character; the type and name parts cannot.
      nPosition = szValue.IndexOf(":")
      szType = szValue.Substring(0, nPosition)
      szValue = szValue.Substring(nPosition + 1)

      nPosition = szValue.IndexOf("=")
      szName = szValue.Substring(0, nPosition)
      szValue = szValue.Substring(nPosition + 1)

      Dim bComplexObject As Boolean = False
      Select Case szType
        Case "System.Int32"
          oValue = (Convert.ToInt32(szValue))
        Case "System.String"
          oValue = szValue
        Case "System.Decimal"
          oValue = Convert.ToDecimal(szValue)
        Case "GARMEREX.Infrastructure.Reports.CAvailableField"
          ' The field ID is looked up in the ancestor's available fields, which needs a parent to
          ' be set.
          oValue = m_objParent.Parent.Parent.Parent.AvailableFields.Find(Convert.ToInt32(szValue))
        Case "GARMEREX.Infrastructure.Reports.ReportConcatFieldType", _
              "GARMEREX.Infrastructure.Reports.ReportConcatText", _
              "GARMEREX.Infrastructure.Reports.ReportConcatSpecialty", _
              "GARMEREX.Infrastructure.Reports.ReportFormats"
          ' Enum entries are parsed by the type name written in the entry.
          oValue = System.Enum.Parse(System.Type.GetType(szType), szValue)
        Case "System.Drawing.Color"
          oValue = Drawing.ToColor(Convert.ToInt32(szValue))
        Case "GARMEREX.Infrastructure.Reports.ReportDataTypes", _
             "System.Drawing.SizeF", _
             "System.Drawing.PointF", _
             "System.Drawing.Font"
          ' Font, sizes, points and the read-only data type are skipped rather than assigned.
          bComplexObject = True
      End Select

      'Only update those those data parts that can be simple typed
      If bComplexObject = False Then
        objInfo = objIntf.GetProperty(szName)
        ' The value is assigned through the property setter, so read-only checks, validation and
        ' the Format/FormatCustom order rule all apply here too.
        objInfo.SetValue(Me, oValue, Nothing)
      End If

    Next

    ' Returns this instance so the call can be chained.
    Return Me

  End Function

  '====================================================================
  Friend Property DataTableField() As String
    Get
      ' Name of the result-row column that BuildResultString reads for a Database item.
      Return m_szDataTableField
    End Get
    Set(ByVal Value As String)
      m_szDataTableField = Value
    End Set
  End Property
  Private m_szDataTableField As String

  '====================================================================
  Friend Sub BuildResultString(ByVal dr As DataRow, ByVal sbText As StringBuilder, Optional ByVal bDescription As Boolean = False)

    ' sbSpecial collects this item's own output first. Its length is then tested against the
    ' display condition before anything is written to sbText.
    Dim sbSpecial As StringBuilder = New StringBuilder
    Dim bDisplayFreeText As Boolean
    Dim bDisplaySpecial As Boolean
    Dim szText As String
    Dim szFormat As String
    Dim ex As Exception
    Dim nValue As Long
    Dim decValue As Decimal
    Dim dtValue As Date

    '----------------------------------------------------------------------------------------
    ' Determine the text that this database/freetext/specialty item will generate
    '----------------------------------------------------------------------------------------
    Select Case m_nConcatType
      Case ReportConcatFieldType.Database
        ' In description mode a Database item shows its field name in brackets, or <None>, instead
        ' of a value.
        If bDescription Then
          sbSpecial.Append("[")
          If m_objField Is Nothing Then
            sbSpecial.Append("<None>")
          Else
            sbSpecial.Append(m_objField.ToString)
          End If
          sbSpecial.Append("]")
        ElseIf Not General.StringEmpty(m_szDataTableField) AndAlso dr.Table.Columns.Contains(m_szDataTableField) Then
          If Not m_objField Is Nothing AndAlso Not dr.IsNull(m_szDataTableField) Then
            ' Get the format, could be a custom or pre-defined format
            szFormat = FormatStringFromField(m_objField, m_nFormat, m_nDecimalPlaces, m_szFormatCustom)

            If General.StringEmpty(szFormat) Then
              'Format with no-datatype (General Textual)
              szText = dr(m_szDataTableField).ToString()
              Select Case m_nFormat
                ' Example with "Smith": GeneralFirstOnlyUpper gives "S", GeneralRemoveFirstLower
                ' gives "mith", and empty text is left unchanged.
                Case ReportFormats.GeneralUpper : szText = szText.ToUpper
                Case ReportFormats.GeneralLower : szText = szText.ToLower
                Case ReportFormats.GeneralFirstOnly : If szText.Length > 0 Then szText = szText.Substring(0, 1)
                Case ReportFormats.GeneralFirstOnlyLower : If szText.Length > 0 Then szText = szText.Substring(0, 1).ToLower
                Case ReportFormats.GeneralFirstOnlyUpper : If szText.Length > 0 Then szText = szText.Substring(0, 1).ToUpper()
                Case ReportFormats.GeneralRemoveFirst : If szText.Length > 0 Then szText = szText.Substring(1, szText.Length - 1)
                Case ReportFormats.GeneralRemoveFirstLower : If szText.Length > 0 Then szText = szText.Substring(1, szText.Length - 1).ToLower()
                Case ReportFormats.GeneralRemoveFirstUpper : If szText.Length > 0 Then szText = szText.Substring(1, szText.Length - 1).ToUpper()
              End Select
            Else
              'Format with a valid Data Type

              'If only in design view, a reort may not return data, but will try to compile values into the report.
              'This is accomplished by catching the null exception, but moving on to the next value. Otherwise, tehre
              'is no way to know if the value simply can't be displayed due to a data type error.
              Try
                ' A value that cannot be converted falls back to its raw text, so a bad or
                ' placeholder value still produces output.
                Select Case m_objField.DataType
                  ' Booleans are converted to Int32 first so that a numeric format string can be
                  ' applied to them.
                  Case ReportDataTypes.Boolean : szText = Convert.ToInt32(dr.Item(m_szDataTableField)).ToString(szFormat)
                  Case ReportDataTypes.Date : dtValue = Convert.ToDateTime(dr.Item(m_szDataTableField)) : szText = dtValue.ToString(szFormat)
                  Case ReportDataTypes.Decimal : decValue = Convert.ToDecimal(dr.Item(m_szDataTableField)) : szText = decValue.ToString(szFormat)
                  Case ReportDataTypes.Integer : szText = Convert.ToInt32(dr.Item(m_szDataTableField)).ToString(szFormat)
                  Case ReportDataTypes.Phone, ReportDataTypes.GARMEREXNumber, ReportDataTypes.ZipCodes : nValue = Convert.ToInt64(dr.Item(m_szDataTableField)) : szText = nValue.ToString(szFormat)
                  Case ReportDataTypes.Time : dtValue = Convert.ToDateTime(dr.Item(m_szDataTableField)) : szText = dtValue.ToString(szFormat)
                End Select
              Catch ex
                szText = dr.Item(m_szDataTableField).ToString()
              End Try
            End If
          ElseIf Not General.StringEmpty(m_szDataTableField) Then
            ' This path covers a null value or a missing field. A DBNull value gives an empty
            ' string.
            szText = dr.Item(m_szDataTableField).ToString()
          Else
            szText = Nothing
          End If
          sbSpecial.Append(szText)
        End If
        ' Database and Specialty output may be preceded by the conditional free text.
        bDisplayFreeText = True
      Case ReportConcatFieldType.FreeText
        sbSpecial.Append(m_szFreeText)
        ' For a FreeText item the free text is the item's output itself, so it is never added
        ' again as a prefix.
        bDisplayFreeText = False
      Case ReportConcatFieldType.Specialty
        If bDescription Then
          sbSpecial.Append("<")
          sbSpecial.Append(General.EnumeratedTypeGetDescription(m_nSpecialty))
          sbSpecial.Append(">")
        Else
          Select Case m_nSpecialty
            Case ReportConcatSpecialty.ApplicationTitle : sbSpecial.Append(m_objParent.Parent.Parent.Parent.Parent.ApplicationName)
            Case ReportConcatSpecialty.CurrentDate : sbSpecial.Append(DateTime.Now.ToShortDateString)
            Case ReportConcatSpecialty.CurrentDateAndTime : sbSpecial.Append(DateTime.Now.ToShortDateString) : sbSpecial.Append(" ") : sbSpecial.Append(DateTime.Now.ToShortTimeString)
            Case ReportConcatSpecialty.CurrentTime : sbSpecial.Append(DateTime.Now.ToShortTimeString)
            Case ReportConcatSpecialty.TotalRows
              ' With no row, TotalRows falls back to the parent's RowCount.
              If dr Is Nothing Then sbSpecial.Append(m_objParent.RowCount) Else sbSpecial.Append(dr.Table.Rows.Count)
          End Select
        End If
        bDisplayFreeText = True
    End Select

    '---------------------------------------------------------------------------------------------
    ' Determine if they want to display this information in the concat fields summary based on
    ' on whether the resulting freetext field is empty or filled.
    '---------------------------------------------------------------------------------------------
    Select Case m_nDisplayFreeTextWhen
      Case ReportConcatText.Always : bDisplaySpecial = True
      Case ReportConcatText.CurrentAndPreviousEmpty : bDisplaySpecial = (sbText.Length = 0 AndAlso sbSpecial.Length = 0)
      Case ReportConcatText.CurrentAndPreviousPopulated : bDisplaySpecial = (sbText.Length > 0 AndAlso sbSpecial.Length > 0)
      Case ReportConcatText.CurrentEmpty : bDisplaySpecial = (sbSpecial.Length = 0)
      Case ReportConcatText.CurrentOrPreviousEmpty : bDisplaySpecial = (sbText.Length = 0 OrElse sbSpecial.Length = 0)
      Case ReportConcatText.CurrentOrPreviousPopulated : bDisplaySpecial = (sbText.Length > 0 OrElse sbSpecial.Length > 0)
      Case ReportConcatText.CurrentPopulated : bDisplaySpecial = (sbSpecial.Length > 0)
      Case ReportConcatText.PreviousEmpty : bDisplaySpecial = (sbText.Length = 0)
      Case ReportConcatText.PreviousPopulated : bDisplaySpecial = (sbText.Length > 0)
    End Select

    '----------------------------------------------------------------------------------
    ' If this conditional text is to be used, put it on the passed in stringbuilder.
    '----------------------------------------------------------------------------------
    If bDisplaySpecial Then 
      ' The condition controls only the free-text prefix.
      If bDisplayFreeText Then
        sbText.Append(m_szFreeText)
      End If
    End If

    ' This item's own output is appended whether or not the condition held.
    sbText.Append(sbSpecial.ToString)

  End Sub

  '====================================================================
  Public Overridable Function Clone() As Object Implements System.ICloneable.Clone

    Dim objConcat As CFieldConcatItem

    ' MemberwiseClone copies the fields one by one, so the clone shares the font, field and parent
    ' objects with the original.
    objConcat = CType(MemberwiseClone, CFieldConcatItem)
    ' Resetting the ID makes Update insert the clone as a new row instead of overwriting the
    ' original.
    objConcat.ID = 0

    Return objConcat

  End Function

  '====================================================================
  Public Overridable Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData

    With info
      If m_objField Is Nothing Then
        ' The field is stored as its ID, and as 0 when there is none. The ID, position, parent and
        ' character offset are not written, so a deserialized item saves as a new row.
        .AddValue("AvailableField", 0)
      Else
        .AddValue("AvailableField", m_objField.ID)
      End If
      .AddValue("PivotValue", m_szPivotValue)
      .AddValue("Font", m_objFont, GetType(Font))
      .AddValue("ForeColor", m_objForeColor, GetType(Color))
      .AddValue("FreeText", m_szFreeText)
      .AddValue("Specialty", m_nSpecialty)
      .AddValue("ConcatenationType", m_nConcatType)
      .AddValue("ConcatenationText", m_nDisplayFreeTextWhen)
      .AddValue("Format", m_nFormat)
      .AddValue("CustomFormat", m_szFormatCustom)
      .AddValue("DecimalPlaces", m_nDecimalPlaces)
    End With

  End Sub

  '====================================================================
  Protected Sub New(ByVal Info As System.Runtime.Serialization.SerializationInfo, ByVal Context As System.Runtime.Serialization.StreamingContext)

    Dim nAvailableFieldID As Integer

    With Info
      m_objFont = CType(.GetValue("Font", GetType(Font)), Font)
      nAvailableFieldID = .GetInt32("AvailableField")
      ' The field cannot be looked up yet because there is no parent, so its ID waits for
      ' SetParent.
      m_nPendingFieldID = nAvailableFieldID
      m_objForeColor = CType(.GetValue("ForeColor", GetType(System.Drawing.Color)), System.Drawing.Color)
      m_szPivotValue = .GetString("PivotValue")
      m_szFreeText = .GetString("FreeText")
      m_nSpecialty = CType(.GetInt32("Specialty"), ReportConcatSpecialty)
      m_nConcatType = CType(.GetInt32("ConcatenationType"), ReportConcatFieldType)
      m_nDisplayFreeTextWhen = CType(.GetInt32("ConcatenationText"), ReportConcatText)
      m_nFormat = CType(.GetInt32("Format"), ReportFormats)
      m_nDecimalPlaces = .GetInt32("DecimalPlaces")
      m_szFormatCustom = .GetString("CustomFormat")
    End With

  End Sub

End Class
