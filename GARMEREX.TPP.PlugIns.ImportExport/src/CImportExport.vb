' Manages the import/export format definitions for player data. Each definition is a small XML
' DataSet file kept in a folder under the database path. A definition has a FormatInfo table with
' one row holding the name and file type, and a FieldInfo table with one row per output field, in
' output order. LoadFormat and LoadCustomInput read a definition, validate it with
' CheckFileValidity, and build a fresh one when the file is missing or invalid.
' PlayerImportExportFields joins each FieldInfo row with MasterFieldList.xml by field name and
' uses reflection to resolve the member that supplies the value. PlayerExportCreateDataTable
' builds a typed table from those fields, and ExportGetLine renders one record's values as
' comma-delimited, tab-delimited or fixed-length text.
Option Strict On
Option Explicit On
#Region " Imports "
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Reflection
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
#End Region

''' <summary>
'''   Class that contains all the methods for managing the import/export formats and formatting the export lines
''' </summary>
Public Class CImportExport
    Implements IDisposable

    ''' <summary>
    ''' Records the format family passed to the constructor; the folder choice itself is made only
    ''' in the constructor.
    ''' </summary>
    Private m_nMethod As FormatMethods

    Public Enum FormatMethods
        Players
        Scoring
    End Enum

#Region " Constants "

    ''' <summary>
    ''' Appended to a format name to form its file name, so a format named Weekly is stored as
    ''' Weekly.xml_tpp_format in the format folder; FormatList lists files by this extension and
    ''' strips it back off.
    ''' </summary>
    Private Const mc_szExtension As String = ".xml_tpp_format"

    ''' <summary>
    ''' The custom input layout has a different extension from named formats, so the
    ''' "*.xml_tpp_format" search in FormatList never lists it among them.
    ''' </summary>
    Private Const mc_szCustomInput As String = "tpp2004.xml_custom_input"
    ''' <summary>
    ''' Written into FormatInfo's Name column only when the custom input layout has to be created
    ''' from scratch.
    ''' </summary>
    Private Const mc_szCustomInputName As String = "custom_input"

    ''' <summary>
    ''' Lives in the same folder as the formats and describes every field a format may use, one row
    ''' per field keyed by FieldName.
    ''' </summary>
    Private Const mc_szMasterFieldList As String = "MasterFieldList.xml"

#End Region

#Region " Member Variables "

    ' internal variables
    Private m_szPath As String
    Private m_szDataPath As String

#End Region

#Region " Table Names "


    Private Const mc_szPlayerImportLastUsed As String = "PlayerImportLastUsed"
    Private Const mc_szPlayerImportLastFile As String = "PlayerImportLastFile"

    ''' <summary>
    ''' CheckFileValidity requires exactly one FormatInfo row and at least one FieldInfo row before
    ''' a definition is loaded or saved.
    ''' </summary>
    Public Const TableNameFormatInfo As String = "FormatInfo"
    Public Const TableNameFieldInfo As String = "FieldInfo"

#End Region

#Region " Field Names "

    Public Const FieldNameFormatName As String = "Name"
    Public Const FieldNameFileFormat As String = "FileFormat"
    Public Const FieldNameFieldName As String = "FieldName"
    Public Const FieldNameFieldSize As String = "FieldSize"
    Public Const FieldNameFreeText As String = "FreeText"

    ''' <summary>
    ''' MasterFieldList adds this column and sets every row to True when an older master file lacks
    ''' it.
    ''' </summary>
    Public Const FieldNameAllowCustomInput As String = "AllowCustomInput"

    ''' <summary>
    ''' The master list shares the FieldInfo column name, so a FieldInfo row's FieldName value can
    ''' be passed straight to Rows.Find on the master table's primary key.
    ''' </summary>
    Public Const MasterFieldListFieldName As String = FieldNameFieldName
    Public Const MasterFieldListDefaultSize As String = "DefaultSize"

    ''' <summary>
    ''' These master list columns are read by PlayerImportExportFields: ParentObject and ChildObject
    ''' pick the object type, ObjectProperty names the member, Function picks method or property,
    ''' and ReturnType and FormatMethod are parsed to enums by name.
    ''' </summary>
    Public Const MasterFieldListPropertyName As String = "ObjectProperty"
    Public Const MasterFieldListChild As String = "ChildObject"
    Public Const MasterFieldListReturnType As String = "ReturnType"
    Public Const MasterFieldListParent As String = "ParentObject"
    Public Const MasterFieldListFunction As String = "Function"
    Public Const MasterFieldListParams As String = "Parameters"
    Public Const MasterFieldListFormatMethod As String = "FormatMethod"
    ''' <summary>
    ''' Optional column; a field marked Required here (a course handicap column) has its imported
    ''' value take over from the index and differential.
    ''' </summary>
    Public Const MasterFieldListRequired As String = "Required"

#End Region

#Region " Folder Names "

    ''' <summary>
    ''' Sub-folder of the database path that holds player formats and the master field list.
    ''' </summary>
    Public Const FolderNamePlayer As String = "PlayerImport"

#End Region

#Region " Export Fields "
    Public Const ImportFieldHandicapIndex As String = "HandicapIndex"
    Public Const ImportFieldHandicapIndex9Hole As String = "HandicapIndex9Hole"
    Public Const ImportFieldCourseHandicap As String = "CourseHandicap"
    Public Const ImportFieldTotalDifferential As String = "TotalDifferential"
    Public Const ImportFieldTotalDifferential9Hole As String = "TotalDifferential9Hole"
#End Region

    Public Const FreeText As String = "<Free Text>"

    ''' <summary>
    ''' Stored in FileFormat by enum name, e.g. "CommaDelimited"; GetFormatFileFormat also accepts a
    ''' stored number.
    ''' </summary>
    Public Enum FormatTypes
        <ComponentModel.Description("Comma Delimited")> CommaDelimited
        <ComponentModel.Description("Tab Delimited")> TabDelimited
        <ComponentModel.Description("Fixed Length")> FixedLength
        <ComponentModel.Description("XML")> XML
    End Enum

    ''' <summary>
    ''' Parsed by name from the master list's FormatMethod column; a null cell gives None.
    ''' </summary>
    Public Enum DataFormatMethod
        None
        HandicapIndex
        TotalDifferential
        CourseHandicap
    End Enum

    ''' <summary>
    ''' Decides the DataTable column type in PlayerExportCreateDataTable and, in ExportGetLine, how
    ''' a value is formatted and whether it is quoted.
    ''' </summary>
    Public Enum ReturnTypes
        NumericValue
        StringValue
        DateValue
        BooleanValue
    End Enum

    ''' <summary>
    ''' Seeds an empty custom input layout: one FieldInfo row per member, in declaration order, with
    ''' the member's Description used as the FieldName.
    ''' </summary>
    Private Enum CustomInputDefault
        <ComponentModel.Description("First Name")> FirstName
        <ComponentModel.Description("Last Name")> LastName
        <ComponentModel.Description("Gender")> Gender
        <ComponentModel.Description("GARMEREX Number")> GARMEREXNumber
    End Enum

#Region " Constructor "
    ''' <summary>
    ''' The data path comes from the shared DatabasePath property. Only Players sets the format
    ''' folder, to &lt;data path&gt;\PlayerImport; Scoring leaves m_szPath unset, and every
    ''' folder-based method below combines names with m_szPath.
    ''' </summary>
    Public Sub New(ByVal nFormat As FormatMethods)

        m_nMethod = nFormat

        ' get the path
        Dim objSettings As New TPPGenericFunctions
        m_szDataPath = TPPGenericFunctions.DatabasePath

        Select Case nFormat
            Case FormatMethods.Players
                m_szPath = System.IO.Path.Combine(m_szDataPath, FolderNamePlayer)
            Case FormatMethods.Scoring
        End Select

        objSettings = Nothing

    End Sub
#End Region

#Region " IDisposable "
    ''' <summary>
    ''' Nothing is held that needs releasing, so this does nothing.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
    End Sub
#End Region

    ''' <summary>
    ''' Returns the format folder; ExportPath below returns the database path itself, so the two
    ''' names are not parallel.
    ''' </summary>
    Public Function DataPath() As String

        Return m_szPath

    End Function

    Public Function ExportPath() As String
        Return m_szDataPath
    End Function

#Region " Format DataSet "

    ''' <summary>
    ''' Reads the master file's first table and copies it so it can be returned apart from its
    ''' DataSet. It makes FieldName the primary key so Rows.Find works; setting the key throws if
    ''' two rows share a field name. Returns Nothing when the file is absent.
    ''' </summary>
    Public Function MasterFieldList() As DataTable

        Dim szFile As String
        Dim dsList As DataSet

        Dim dtList As DataTable

        szFile = Path.Combine(m_szPath, mc_szMasterFieldList)
        If File.Exists(szFile) Then
            dsList = New DataSet
            dsList.ReadXml(szFile)

            dtList = dsList.Tables(0).Copy
            Dim dcPrimaryKey(0) As DataColumn

            dcPrimaryKey(0) = dtList.Columns(MasterFieldListFieldName)
            dtList.PrimaryKey = dcPrimaryKey

            If Not dtList.Columns.Contains(FieldNameAllowCustomInput) Then
                dtList.Columns.Add(New DataColumn(FieldNameAllowCustomInput, GetType(Boolean)))
                For Each drCurrent As DataRow In dtList.Rows
                    drCurrent(FieldNameAllowCustomInput) = True
                Next
            End If
            Return dtList
        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' Builds the bare two-table schema used by CreateNew. FieldSize is typed Integer so that a
    ''' definition saved with its schema reads back with a numeric size.
    ''' </summary>
    Private Function GetEmptyDataSet() As DataSet

        Dim objList As New DataSet("ImportExportFormat")
        Dim objTable As DataTable

        objTable = objList.Tables.Add(TableNameFormatInfo)
        With objTable.Columns
            .Add(FieldNameFileFormat, GetType(String))
            .Add(FieldNameFormatName, GetType(String))
        End With

        objTable = objList.Tables.Add(TableNameFieldInfo)
        With objTable.Columns
            .Add(FieldNameFieldName, GetType(String))
            .Add(FieldNameFieldSize, GetType(Integer))
            .Add(FieldNameFreeText, GetType(String))
        End With

        Return objList

    End Function

    ''' <summary>
    ''' Checks the rules a loadable definition must meet. Both tables must exist with their required
    ''' columns, FormatInfo must have exactly one row, and FieldInfo must have at least one row. A
    ''' set fresh from CreateNew has no field rows yet, so it fails until fields are added.
    ''' </summary>
    Private Function CheckFileValidity(ByVal ds As DataSet) As Boolean

        Dim bValid As Boolean

        bValid = ds.Tables.Contains(TableNameFormatInfo) _
                    AndAlso ds.Tables.Contains(TableNameFieldInfo)

        If bValid Then
            With ds.Tables(TableNameFormatInfo)
                bValid = .Columns.Contains(FieldNameFileFormat) _
                            AndAlso .Columns.Contains(FieldNameFormatName)
                ' A second FormatInfo row makes the whole definition invalid, because readers only
                ' look at Rows(0).
                bValid = bValid AndAlso (.Rows.Count = 1)
            End With

            If bValid Then
                With ds.Tables(TableNameFieldInfo)
                    bValid = .Columns.Contains(FieldNameFieldName) _
                                AndAlso .Columns.Contains(FieldNameFreeText) _
                                AndAlso .Columns.Contains(FieldNameFieldSize)
                    bValid = bValid AndAlso (.Rows.Count > 0)
                End With
            End If
        End If

        Return bValid

    End Function

    ''' <summary>
    ''' The name is used as given, with no cleaning, so it must already be a valid file name.
    ''' </summary>
    Private Function BuildFileName(ByVal szFormat As String) As String
        szFormat = String.Format("{0}{1}", szFormat, mc_szExtension)

        Return System.IO.Path.Combine(m_szPath, szFormat)

    End Function

    ''' <summary>
    ''' Returns bare format names in the order Directory.GetFiles gives them; the custom input file
    ''' is not included because its extension differs.
    ''' </summary>
    Public Function FormatList() As String()

        ' temp varaibles

        Dim szFullList As String = String.Format("*{0}", mc_szExtension)

        ' create a list of all files that contain the proper extension
        Dim asFiles As String() = Directory.GetFiles(m_szPath, szFullList)

        For nCount As Integer = 0 To asFiles.Length - 1
            asFiles(nCount) = Path.GetFileNameWithoutExtension(asFiles(nCount))
        Next

        Return asFiles

    End Function

    ''' <summary>
    ''' A null or empty name is reported as not existing without touching the disk.
    ''' </summary>
    Public Function Exists(ByVal FormatName As String) As Boolean
        If (Not (FormatName Is Nothing)) AndAlso FormatName.Length > 0 Then
            Dim szFullPath As String = BuildFileName(FormatName)
            Return File.Exists(szFullPath)
        End If

        Return False

    End Function

    ''' <summary>
    ''' A missing file counts as read-only, so callers get True for formats that do not exist.
    ''' Otherwise, any attribute mix that includes ReadOnly gives a non-zero mask and therefore
    ''' True.
    ''' </summary>
    Public Function FormatReadOnly(ByVal FormatName As String) As Boolean
        Dim szFullPath As String = BuildFileName(FormatName)
        If File.Exists(szFullPath) Then
            Dim fa As FileAttributes
            fa = File.GetAttributes(szFullPath)
            Return CBool(fa And FileAttributes.ReadOnly)
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Never returns a missing format as Nothing. A missing or invalid file yields a new
    ''' comma-delimited definition with the requested name and no fields. Only an empty or null name
    ''' gives Nothing, through CreateNew.
    ''' </summary>
    Public Function LoadFormat(ByVal FormatName As String) As DataSet

        Dim dsFormat As DataSet
        Dim szFile As String

        szFile = BuildFileName(FormatName)
        dsFormat = LoadFormatFromFile(szFile)

        If dsFormat Is Nothing Then
            dsFormat = CreateNew(FormatName, CImportExport.FormatTypes.CommaDelimited)
        End If

        Return dsFormat

    End Function

    Private Function LoadFormatFromFile(ByVal szFile As String) As DataSet

        Dim dsFormat As DataSet

        ' make sure file exists
        If File.Exists(szFile) Then
            ' create a dataset to hold the information

            dsFormat = New DataSet
            ' ReadSchema uses the schema that SaveFormatFromFile embeds, which restores column
            ' types such as the integer FieldSize.
            dsFormat.ReadXml(szFile, XmlReadMode.ReadSchema)

            ' A file that reads but breaks the layout rules is treated exactly like a missing one.
            If Not CheckFileValidity(dsFormat) Then
                dsFormat = Nothing
            End If

            Return dsFormat
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' With a null or empty name the function ends without a Return and gives Nothing. Otherwise it
    ''' returns one FormatInfo row and an empty FieldInfo table.
    ''' </summary>
    Public Function CreateNew(ByVal FormatName As String, Optional ByVal FormatType As FormatTypes = FormatTypes.CommaDelimited) As DataSet

        If (Not (FormatName Is Nothing)) AndAlso FormatName.Length > 0 Then
            Dim dsFormat As DataSet = GetEmptyDataSet()

            ' Create the Import settings row
            Dim drSettings As DataRow = dsFormat.Tables(TableNameFormatInfo).NewRow()
            drSettings(FieldNameFormatName) = FormatName
            drSettings(FieldNameFileFormat) = FormatType.ToString()

            ' Add the settings
            dsFormat.Tables(TableNameFormatInfo).Rows.Add(drSettings)

            Return dsFormat
        End If

    End Function

    ''' <summary>
    ''' Ends with the default False when the name is empty or the definition fails
    ''' CheckFileValidity. A definition with no field rows is therefore never saved through here.
    ''' </summary>
    Public Function SaveFormat(ByVal FormatName As String, ByVal dsFormat As DataSet) As Boolean

        If (Not (FormatName Is Nothing)) AndAlso FormatName.Length > 0 AndAlso CheckFileValidity(dsFormat) Then
            Return SaveFormatFromFile(BuildFileName(FormatName), dsFormat)
        End If

    End Function

    ''' <summary>
    ''' The old file is deleted before the new one is written. File.Delete throws on a read-only
    ''' file, which is what FormatReadOnly reports. The schema is written with the data so
    ''' LoadFormatFromFile can restore column types; any I/O exception propagates.
    ''' </summary>
    Private Function SaveFormatFromFile(ByVal szFile As String, ByVal dsFormat As DataSet) As Boolean

        If File.Exists(szFile) Then
            File.Delete(szFile)
        End If

        dsFormat.WriteXml(szFile, XmlWriteMode.WriteSchema)

        Return True

    End Function

    ''' <summary>
    ''' Removing a name that has no file is silently ignored.
    ''' </summary>
    Public Sub Remove(ByVal FormatName As String)

        ' make sure the format exists
        If Exists(FormatName) Then
            Dim szFullPath As String
            szFullPath = BuildFileName(FormatName)
            File.Delete(szFullPath)
        End If

    End Sub

    Private Function CustomInputFullFile() As String

        Return System.IO.Path.Combine(m_szPath, CImportExport.mc_szCustomInput)

    End Function

    ''' <summary>
    ''' Loads the custom input layout or creates it. An empty FieldInfo table can only come from the
    ''' CreateNew path, because LoadFormatFromFile rejects a file with no field rows. In that case
    ''' the four CustomInputDefault names are added with no size or free text.
    ''' </summary>
    Public Function LoadCustomInput() As DataSet

        Dim dsFormat As DataSet

        dsFormat = LoadFormatFromFile(CustomInputFullFile)

        If dsFormat Is Nothing Then
            dsFormat = CreateNew(CImportExport.mc_szCustomInputName, CImportExport.FormatTypes.CommaDelimited)
        End If

        If dsFormat IsNot Nothing Then
            Dim dtFields As DataTable
            dtFields = dsFormat.Tables(TableNameFieldInfo)

            If dtFields.Rows.Count = 0 Then
                Dim drNewRow As DataRow
                For Each coDefaults As CustomInputDefault In [Enum].GetValues(GetType(CustomInputDefault))
                    drNewRow = dtFields.NewRow
                    drNewRow(FieldNameFieldName) = General.EnumeratedTypeGetDescription(coDefaults)
                    dtFields.Rows.Add(drNewRow)
                Next
            End If
        End If

        Return dsFormat

    End Function

    ''' <summary>
    ''' Unlike SaveFormat, this skips CheckFileValidity. A layout saved with no field rows is
    ''' rejected on the next load and replaced by the defaults.
    ''' </summary>
    Public Function SaveCustomInput(ByVal dsFormat As DataSet) As Boolean

        Return SaveFormatFromFile(CustomInputFullFile, dsFormat)

    End Function


    ''' <summary>
    ''' FileFormat may hold an enum name or a number. For example, "2" passes the integer TryParse
    ''' and converts to FixedLength, while "FixedLength" fails it and goes through Enum.Parse. A
    ''' null or DBNull value, or a Nothing dataset, gives CommaDelimited because that is the enum's
    ''' zero value. An unknown name makes Enum.Parse throw.
    ''' </summary>
    Public Function GetFormatFileFormat(ByVal dsFormat As DataSet) As FormatTypes
        Dim nFormat As FormatTypes
        Dim dValue As Double
        Dim objFormat As Object

        If Not dsFormat Is Nothing Then
            objFormat = dsFormat.Tables(TableNameFormatInfo).Rows(0).Item(FieldNameFileFormat)
            If objFormat Is Nothing OrElse objFormat Is DBNull.Value Then
                nFormat = CImportExport.FormatTypes.CommaDelimited
            Else
                If Double.TryParse(objFormat.ToString, NumberStyles.Integer, CultureInfo.CurrentCulture, dValue) Then
                    nFormat = CType(objFormat, CImportExport.FormatTypes)
                Else
                    nFormat = CType([Enum].Parse(GetType(CImportExport.FormatTypes), objFormat.ToString), CImportExport.FormatTypes)
                End If
            End If
        End If

        Return nFormat
    End Function

    ''' <summary>
    ''' Loads through LoadFormat, so a missing format reports CommaDelimited.
    ''' </summary>
    Public Function GetFormatFileFormat(ByVal FormatName As String) As FormatTypes

        Dim dsFormat As DataSet

        dsFormat = LoadFormat(FormatName)

        Return GetFormatFileFormat(dsFormat)

    End Function

    ''' <summary>
    ''' Tab-delimited and fixed-length both map to ".txt"; a value outside the enum returns Nothing.
    ''' </summary>
    Public Function GetFormatFileExtension(ByVal nFormatType As FormatTypes) As String

        Dim szExtension As String

        Select Case nFormatType
            Case CImportExport.FormatTypes.CommaDelimited
                szExtension = ".csv"
            Case CImportExport.FormatTypes.FixedLength
                szExtension = ".txt"
            Case CImportExport.FormatTypes.TabDelimited
                szExtension = ".txt"
            Case CImportExport.FormatTypes.XML
                szExtension = ".xml"
            Case Else
        End Select

        Return szExtension

    End Function

    Public Function GetFormatFileExtension(ByVal FormatName As String) As String

        Return GetFormatFileExtension(GetFormatFileFormat(FormatName))

    End Function

    ''' <summary>
    ''' Turns each FieldInfo row, in row order, into a PlayerImportExportField. The row is matched
    ''' by name against the master list, and the master row supplies the object type, the member,
    ''' the return type and the format method.
    ''' </summary>
    Private Function PlayerImportExportFields(ByVal dsFormat As DataSet) As ArrayList

        Dim alFields As ArrayList = New ArrayList

        Dim drField As DataRow
        Dim drMaster As DataRow

        Dim type_TournamentPlayer, type_Player, type_Address, type_TournamentPlayerRound As System.Type

        type_TournamentPlayer = GetType(CTournamentPlayer)
        type_Player = GetType(CPlayer)
        type_Address = GetType(CAddress)
        type_TournamentPlayerRound = GetType(CTournamentPlayerRound)

        Dim dtImport, dtMaster As DataTable
        Dim nCallingObjectType As PlayerImportExportField.CallingObjectTypes
        Dim nFormatMethod As CImportExport.DataFormatMethod
        Dim nReturnType As ReturnTypes
        Dim nLength As Integer
        Dim infoMethod, infoMethodIn As MethodInfo
        Dim infoProperty, infoPropertyIn As System.Reflection.PropertyInfo

        Dim szFieldName, szObjectProperty, szFreeText As String
        Dim szParentObject, szChildObject, szParameters As String
        Dim bFunction As Boolean

        If Not dsFormat Is Nothing Then

            ' MasterFieldList is read from disk on every call, and this lookup relies on the
            ' primary key it sets.
            dtImport = dsFormat.Tables(TableNameFieldInfo)
            dtMaster = MasterFieldList

            With dtImport
                For Each drField In .Rows

                    szFieldName = drField(FieldNameFieldName).ToString
                    drMaster = dtMaster.Rows.Find(szFieldName)

                    ' A blank size becomes 0; in fixed-length output a size of 0 writes nothing
                    ' for that field.
                    If drField(FieldNameFieldSize) Is DBNull.Value Then
                        nLength = 0
                    Else
                        nLength = Convert.ToInt32(drField(FieldNameFieldSize))
                    End If
                    szFreeText = drField(FieldNameFreeText).ToString

                    If Not drMaster Is Nothing Then

                        infoProperty = Nothing
                        infoMethod = Nothing

                        infoPropertyIn = Nothing
                        infoMethodIn = Nothing


                        szParentObject = drMaster.Item(MasterFieldListParent).ToString
                        szChildObject = drMaster.Item(MasterFieldListChild).ToString
                        szObjectProperty = drMaster.Item(MasterFieldListPropertyName).ToString
                        szParameters = drMaster.Item(MasterFieldListParams).ToString

                        ' ReturnType must hold an exact ReturnTypes name, or Enum.Parse throws and
                        ' the whole field list fails.
                        nReturnType = CType([Enum].Parse(GetType(ReturnTypes), drMaster.Item(MasterFieldListReturnType).ToString), ReturnTypes)

                        If IsDBNull(drMaster.Item(MasterFieldListFunction)) Then
                            bFunction = False
                        Else
                            ' Function is stored as a number and converted through Int32, so "1"
                            ' means method and "0" means property.
                            bFunction = Convert.ToBoolean(Convert.ToInt32(drMaster.Item(MasterFieldListFunction)))
                        End If

                        If IsDBNull(drMaster.Item(MasterFieldListFormatMethod)) Then
                            nFormatMethod = DataFormatMethod.None
                        Else
                            nFormatMethod = CType([Enum].Parse(GetType(DataFormatMethod), drMaster.Item(MasterFieldListFormatMethod).ToString), DataFormatMethod)
                        End If

                        ' determine the calling object (does not always need to be the player object
                        If szParentObject Is Nothing OrElse szParentObject.Length = 0 Then
                            ' With no parent object, a child object name selects
                            ' CTournamentPlayerRound (TPR). With neither name set, the member is
                            ' looked up on CTournamentPlayer (Root).
                            If Not General.StringEmpty(szChildObject) Then
                                nCallingObjectType = PlayerImportExportField.CallingObjectTypes.TPR
                                If bFunction = False Then
                                    infoProperty = type_TournamentPlayerRound.GetProperty(szObjectProperty)
                                Else
                                    infoMethod = type_TournamentPlayerRound.GetMethod(szObjectProperty)
                                End If
                            Else
                                nCallingObjectType = PlayerImportExportField.CallingObjectTypes.Root
                                If bFunction = False Then
                                    infoProperty = type_TournamentPlayer.GetProperty(szObjectProperty)
                                Else
                                    infoMethod = type_TournamentPlayer.GetMethod(szObjectProperty)
                                End If
                                ' Root fields also resolve the same member name on CPlayer and
                                ' pass it as the second member info alongside the
                                ' CTournamentPlayer one.
                                If bFunction = False Then
                                    infoPropertyIn = type_Player.GetProperty(szObjectProperty)
                                Else
                                    infoMethodIn = type_Player.GetMethod(szObjectProperty)
                                End If
                            End If
                        ElseIf szChildObject Is Nothing OrElse szChildObject.Length = 0 Then
                            ' A parent without a child reads from CPlayer. When both are set, the
                            ' member comes from CAddress. GetProperty or GetMethod returns Nothing
                            ' if the name matches no public member.
                            nCallingObjectType = PlayerImportExportField.CallingObjectTypes.Player
                            If bFunction = False Then
                                infoProperty = type_Player.GetProperty(szObjectProperty)
                            Else
                                infoMethod = type_Player.GetMethod(szObjectProperty)
                            End If
                        Else
                            nCallingObjectType = PlayerImportExportField.CallingObjectTypes.Address
                            If bFunction = False Then
                                infoProperty = type_Address.GetProperty(szObjectProperty)
                            Else
                                infoMethod = type_Address.GetMethod(szObjectProperty)
                            End If
                        End If

                        Dim objField As PlayerImportExportField
                        ' Both constructor calls pass the same values; only the type of member
                        ' info differs, which selects the method or property overload.
                        If bFunction = True Then
                            objField = New PlayerImportExportField(szFieldName, nCallingObjectType, infoMethod, nLength, nReturnType, nFormatMethod, szObjectProperty, szFreeText, infoMethodIn, szParameters)
                        Else
                            objField = New PlayerImportExportField(szFieldName, nCallingObjectType, infoProperty, nLength, nReturnType, nFormatMethod, szObjectProperty, szFreeText, infoPropertyIn, szParameters)
                        End If
                        ' Required is optional in the master file; without the column or with a
                        ' null cell, the field keeps its default.
                        If dtMaster.Columns.Contains(MasterFieldListRequired) AndAlso Not IsDBNull(drMaster.Item(MasterFieldListRequired)) Then
                            objField.Required = Convert.ToBoolean(Convert.ToInt32(drMaster.Item(MasterFieldListRequired)))
                        End If
                        ' A row whose name is not in the master list is dropped. A row with an
                        ' empty name becomes a spacer field that carries only its size and free
                        ' text.
                        alFields.Add(objField)
                    ElseIf szFieldName Is Nothing OrElse szFieldName.Length = 0 Then
                        ' add a space
                        alFields.Add(New PlayerImportExportField(Nothing, PlayerImportExportField.CallingObjectTypes.Root, infoProperty, nLength, ReturnTypes.StringValue, DataFormatMethod.None, Nothing, szFreeText, CType(Nothing, PropertyInfo), Nothing))
                    End If
                Next
            End With

        End If

        Return alFields

    End Function

    ''' <summary>
    ''' Builds fields from the custom input layout, including the seeded defaults when it has none.
    ''' </summary>
    Public Function PlayerImportExportFieldsCustomInput() As ArrayList

        Return PlayerImportExportFields(LoadCustomInput)

    End Function

    ''' <summary>
    ''' A missing format loads with no field rows, so this returns an empty list.
    ''' </summary>
    Public Function PlayerImportExportFields(ByVal FormatName As String) As ArrayList
        Return PlayerImportExportFields(LoadFormat(FormatName))
    End Function

    ''' <summary>
    ''' Adds one column per field, in list order, typed from ReturnType; for example, NumericValue
    ''' becomes a Decimal column.
    ''' </summary>
    Public Function PlayerExportCreateDataTable(ByVal FormatName As String, ByVal objDataFields As ArrayList) As DataTable

        Dim dtImport As New DataTable(FormatName)
        Dim nCount As Integer
        Dim nType As Type
        Dim szField As String
        For Each objField As PlayerImportExportField In objDataFields
            Select Case objField.ReturnType
                Case ReturnTypes.BooleanValue
                    nType = GetType(Boolean)
                Case ReturnTypes.DateValue
                    nType = GetType(Date)
                Case ReturnTypes.NumericValue
                    nType = GetType(Decimal)
                Case ReturnTypes.StringValue
                    nType = GetType(String)
            End Select

            ' make sure field doesn't exist
            szField = objField.GetXMLName
            ' Column names are compared case-insensitively by Columns.Contains. On a clash, the
            ' field's Fieldname gets a counter starting at 2. If the XML name is already taken,
            ' the second such field becomes Fieldname & "2", a third Fieldname & "3", and so on.
            nCount = 2
            Do While dtImport.Columns.Contains(szField)
                szField = String.Format("{0}{1}", objField.Fieldname, nCount)
                nCount = nCount + 1
            Loop
            dtImport.Columns.Add(szField, nType)

        Next

        Return dtImport

    End Function

#End Region

#Region " Export Lines "

    ''' <summary>
    ''' Builds one output line from a record's ExportData items, which are expected in field order.
    ''' Each item supplies its text, return type and size.
    ''' </summary>
    Public Function ExportGetLine(ByVal nFormat As FormatTypes, _
                                  ByVal objData As ArrayList) As String

        Dim sbBuffer As New StringBuilder

        Dim bTempBool As Boolean
        Dim szTempData As String
        Dim dtTempDate As Date
        Dim nLength As Integer
        Dim nReturnType As ReturnTypes
        Dim bFirstField As Boolean = True


        For Each ciCurrent As ExportData In objData
            szTempData = ciCurrent.Data

            If Not szTempData Is Nothing Then
                ' CrLf is replaced before the lone Lf and Cr, so a Windows line break becomes one
                ' space rather than two, and each record stays on one line.
                szTempData = szTempData.Replace(ControlChars.CrLf, " ")
                szTempData = szTempData.Replace(ControlChars.Lf, " ")
                szTempData = szTempData.Replace(ControlChars.Cr, " ")
            End If

            nReturnType = ciCurrent.ReturnType

            Select Case nReturnType
                Case ReturnTypes.DateValue
                    ' A value equal to gc_dtDateNull is written as empty. Otherwise the size picks
                    ' the pattern: 10 or more uses the current culture's short date, 8 or 9 uses
                    ' two-digit month, day and year, and less drops the month's leading zero.
                    dtTempDate = Convert.ToDateTime(szTempData)
                    If Not dtTempDate = gc_dtDateNull Then
                        Select Case ciCurrent.Size
                            Case Is >= 10
                                szTempData = dtTempDate.ToString("d")
                            Case Is >= 8
                                szTempData = dtTempDate.ToString("MM/dd/yy")
                            Case Else
                                szTempData = dtTempDate.ToString("M/dd/yy")
                        End Select
                    Else
                        szTempData = Nothing
                    End If
                Case ReturnTypes.BooleanValue
                    ' A null value converts to False. The value becomes "Y" or "N" and is then
                    ' treated as a string, so delimited output quotes it.
                    bTempBool = Convert.ToBoolean(szTempData)
                    If bTempBool = True Then
                        szTempData = "Y"
                    Else
                        szTempData = "N"
                    End If
                    nReturnType = ReturnTypes.StringValue
                Case Else
            End Select

            Select Case nFormat
                Case FormatTypes.CommaDelimited, FormatTypes.TabDelimited
                    If nFormat = FormatTypes.CommaDelimited Then
                        ' A separator is added before every field except the first, so the
                        ' line has no leading separator.
                        If Not bFirstField Then
                            sbBuffer.Append(","c)
                        End If
                    Else
                        If Not bFirstField Then
                            sbBuffer.Append(vbTab)
                        End If
                    End If
                    bFirstField = False

                    ' Numbers and dates are written unquoted. Strings are wrapped in double quotes
                    ' with inner quotes doubled, so He said "hi" is written as "He said ""hi""". A
                    ' null string is written as "".
                    Select Case nReturnType
                        Case ReturnTypes.NumericValue, ReturnTypes.DateValue
                            sbBuffer.Append(szTempData)
                        Case ReturnTypes.StringValue
                            sbBuffer.Append(""""c)
                            If szTempData IsNot Nothing Then
                                sbBuffer.Append(szTempData.Replace("""", """"""))
                            End If
                            sbBuffer.Append(""""c)
                    End Select
                ' Each value is cut or right-padded with spaces to exactly its Size. With Size 5,
                ' "Smithson" becomes "Smith" and "Li" becomes "Li" plus three spaces.
                Case FormatTypes.FixedLength
                    If szTempData Is Nothing Then
                        nLength = 0
                    Else
                        nLength = szTempData.Length
                    End If

                    If nLength > ciCurrent.Size Then
                        szTempData = szTempData.Substring(0, ciCurrent.Size)
                        nLength = ciCurrent.Size
                    End If
                    If szTempData IsNot Nothing Then
                        sbBuffer.Append(szTempData)
                    End If

                    If nLength < ciCurrent.Size Then
                        sbBuffer.Append(" "c, ciCurrent.Size - nLength)
                    End If
            End Select
        Next

        ' No line terminator is added. The XML type has no case here, so it always produces an
        ' empty string.
        Return sbBuffer.ToString

    End Function

#End Region


End Class
