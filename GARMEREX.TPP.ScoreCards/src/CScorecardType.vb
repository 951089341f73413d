' Describes one scorecard layout: its display name, the XML file that holds its structure, which
' scorecard groups it may be listed for, and whether it allows scoring. The structure file is read
' into a DataSet whose tables are named after ScorecardBase subclasses in this namespace.
' GetScorecard turns every row into one of those objects, filling simple properties, fonts and
' nested ScorecardRowItem properties by reflection from columns named after them. SaveScorecard
' and SaveScorecardToStream write the card back as XML: a version header followed by each item's
' own ToXML output. The folder and file name must be set, through LoadValues, SetPath or the Name
' setter, before GetStructureDataset or SaveScorecard can find the file.
Imports GARMEREX.Infrastructure.Utilities
Imports System.Drawing
Imports System.Reflection
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Friend Class CScorecardType
    Inherits GARMEREXIntelligentNameTypeDescriptor
    Implements ICloneable
    ' Describes the Scorecard information.  It contains a scorecard structure which is used to produce the score card definition

    Private m_szName As String
    Private m_szDescription As String
    Private m_szFile As String

    ''' <summary>
    ''' Indexed directly by a ScoreCardScoreCardGroup value; the constructor sizes it with ReDim
    ''' (4), which gives indices 0 to 4.
    ''' </summary>
    Private m_bValid() As Boolean  ' For individual, pairings, teams, matches, and blank, is it valid for that report?

    Private m_bAllowScoring As Boolean
    Private m_bReadOnly As Boolean
    Private m_szPath As String

    ''' <summary>
    ''' Property grid help text comes from GetDescriptionFromXML, keyed by property name; the
    ''' inherited description is used only when that returns Nothing.
    ''' </summary>
    Protected Overrides Function GetDescription(ByVal objProp As System.ComponentModel.PropertyDescriptor) As String
        Dim szValue As String = GetDescriptionFromXML(Me, objProp.Name)
        If szValue Is Nothing Then
            szValue = MyBase.GetDescription(objProp)
        End If
        Return szValue
    End Function
    Protected Overrides Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection
        Dim objProps As PropertyDescriptorCollection = MyBase.GetProperties()
        ' Sorting with a name list puts Name and then Description first and orders the remaining
        ' properties alphabetically.
        Return objProps.Sort(New String() {"Name", "Description"})
    End Function

    <Browsable(False)> Public ReadOnly Property Path() As String
        Get
            Return Me.m_szPath
        End Get
    End Property

    Friend Sub SetPath(ByVal szPath As String)
        Me.m_szPath = szPath
    End Sub
    ''' <summary>
    ''' Reads the same flag array that the five Boolean properties below edit, so a group unchecked
    ''' in the grid returns False here.
    ''' </summary>
    <Browsable(False)> _
    Public Function IsValid(ByVal nType As ScoreCardScoreCardGroup) As Boolean
        Return Me.m_bValid(nType)
    End Function


    <Category("Scorecard List Appearance")> Public Property Blank() As Boolean
        Get
            Return Me.m_bValid(ScoreCardScoreCardGroup.Blank)
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bValid(ScoreCardScoreCardGroup.Blank) = Value
        End Set
    End Property

    <Category("Scorecard List Appearance")> Public Property PairingGroup() As Boolean
        Get
            Return Me.m_bValid(ScoreCardScoreCardGroup.PairingGroup)
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bValid(ScoreCardScoreCardGroup.PairingGroup) = Value
        End Set
    End Property

    <Category("Scorecard List Appearance")> Public Property Team() As Boolean
        Get
            Return Me.m_bValid(ScoreCardScoreCardGroup.Team)
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bValid(ScoreCardScoreCardGroup.Team) = Value
        End Set
    End Property

    <Category("Scorecard List Appearance")> Public Property Individual() As Boolean
        Get
            Return Me.m_bValid(ScoreCardScoreCardGroup.Individual)
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bValid(ScoreCardScoreCardGroup.Individual) = Value
        End Set
    End Property

    <Category("Scorecard List Appearance")> Public Property Match() As Boolean
        Get
            Return Me.m_bValid(ScoreCardScoreCardGroup.Match)
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bValid(ScoreCardScoreCardGroup.Match) = Value
        End Set
    End Property

    <Category("(Name)")> Public Property Description() As String
        Get
            Return Me.m_szDescription
        End Get
        Set(ByVal Value As String)
            Me.m_szDescription = Value
        End Set
    End Property

    <Category("(Name)"), RefreshProperties(RefreshProperties.All)> Public Property Name() As String
        Get
            Return Me.m_szName
        End Get
        Set(ByVal Value As String)
            ' Setting Name also rebuilds the file name, so renaming a card points it at a
            ' different structure file. For example, on Windows a name such as "A:B/C" becomes
            ' "A_B_C" and the file becomes "scorecard_A_B_C.xml".
            Me.m_szName = Value
            ' Since name is part of the scorecard, it is possible we could run into file naming conflicts.
            ' So we're going to name files based on the name of the form
            Dim szTmp As String = Me.m_szName ' This is our work area
            Dim c As Char
            ' Each character the platform reports as invalid in a path is replaced with an
            ' underscore first, then the volume, path-list and directory separators are replaced.
            For Each c In System.IO.Path.InvalidPathChars
                szTmp = szTmp.Replace(c, "_")
            Next
            szTmp = szTmp.Replace(System.IO.Path.VolumeSeparatorChar, "_")
            szTmp = szTmp.Replace(System.IO.Path.PathSeparator, "_")
            szTmp = szTmp.Replace(System.IO.Path.DirectorySeparatorChar, "_")
            ' Neither slash (it would point into another folder) nor ? or * may stand in a Windows file name
            For Each c In "/\?*"
                szTmp = szTmp.Replace(c, "_")
            Next
            ' For now we're going to go with scorecard_xxx.xml
            Me.m_szFile = String.Format("scorecard_{0}.xml", szTmp)
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the property grid but writable from code; LoadValues and the Name setter are
    ''' what normally fill it.
    ''' </summary>
    <Category("(Name)"), [ReadOnly](True)> Public Property File() As String
        Get
            Return Me.m_szFile
        End Get
        Set(ByVal Value As String)
            Me.m_szFile = Value
        End Set
    End Property

    <Category("Scoring")> Public Property AllowScoring() As Boolean
        Get
            Return Me.m_bAllowScoring
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bAllowScoring = Value
        End Set
    End Property

    ''' <summary>
    ''' Set only through LoadValues; there is no setter.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property [ReadOnly]() As Boolean
        Get
            Return Me.m_bReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Builds a font for the column prefix szName. It starts from the property's current font and
    ''' overrides each attribute whose column, such as "Title_FontName" or "Title_FontSize" for
    ''' prefix "Title", exists and is not DBNull. For example, an existing bold Arial 10 with only
    ''' Title_FontSize = 12 in the row yields bold Arial 12. When the final size is not above zero
    ''' the function returns Nothing and the caller keeps the old font; any error is rethrown
    ''' wrapped in TPPScorecardsException.
    ''' </summary>
    Private Function SetScorecardFont(ByVal szName As String, ByVal dr As DataRow, ByVal objExistingFont As Font) As Font
        Dim bBold, bItalic, bStrikeout, bUnderline As Boolean
        Dim fltSize As Single
        Dim objColumn As DataColumn
        Dim objColumns As DataColumnCollection
        Dim szFontName As String
        Dim objStyle As FontStyle
        Try
            objColumns = dr.Table.Columns
            ' Setup the evaluation parameters
            If objExistingFont IsNot Nothing Then
                With objExistingFont
                    szFontName = .FontFamily.Name
                    fltSize = .Size
                    bStrikeout = .Strikeout
                    bBold = .Bold
                    bUnderline = .Underline
                    bItalic = .Italic
                End With
            End If
            ' DataColumnCollection.Item returns Nothing for an unknown column name, so an absent
            ' column leaves that attribute unchanged.
            objColumn = objColumns.Item(String.Format("{0}_FontName", szName))
            If objColumn IsNot Nothing AndAlso dr.Item(objColumn.ColumnName) IsNot DBNull.Value Then szFontName = dr.Item(objColumn.ColumnName).ToString
            objColumn = objColumns.Item(String.Format("{0}_FontSize", szName))
            If objColumn IsNot Nothing AndAlso dr.Item(objColumn.ColumnName) IsNot DBNull.Value Then fltSize = Convert.ToSingle(dr.Item(objColumn.ColumnName))
            objColumn = objColumns.Item(String.Format("{0}_FontBold", szName))
            If objColumn IsNot Nothing AndAlso dr.Item(objColumn.ColumnName) IsNot DBNull.Value Then bBold = Convert.ToBoolean(dr.Item(objColumn.ColumnName))
            objColumn = objColumns.Item(String.Format("{0}_FontUnderline", szName))
            If objColumn IsNot Nothing AndAlso dr.Item(objColumn.ColumnName) IsNot DBNull.Value Then bUnderline = Convert.ToBoolean(dr.Item(objColumn.ColumnName))
            objColumn = objColumns.Item(String.Format("{0}_FontItalic", szName))
            If objColumn IsNot Nothing AndAlso dr.Item(objColumn.ColumnName) IsNot DBNull.Value Then bItalic = Convert.ToBoolean(dr.Item(objColumn.ColumnName))
            objColumn = objColumns.Item(String.Format("{0}_FontStrikeout", szName))
            If objColumn IsNot Nothing AndAlso dr.Item(objColumn.ColumnName) IsNot DBNull.Value Then bStrikeout = Convert.ToBoolean(dr.Item(objColumn.ColumnName))

            ' objStyle starts at zero, FontStyle.Regular, and each set flag is added with Or.
            If szName IsNot Nothing AndAlso fltSize > 0 Then
                If bBold Then objStyle = objStyle Or FontStyle.Bold
                If bItalic Then objStyle = objStyle Or FontStyle.Italic
                If bUnderline Then objStyle = objStyle Or FontStyle.Underline
                If bStrikeout Then objStyle = objStyle Or FontStyle.Strikeout

                ' Now that we have our data objects, initialize the objects
                Return New Font(szFontName, fltSize, objStyle)
            End If
        Catch ex As Exception
            Throw New TPPScorecardsException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Copies one reflected property from the row, using the column named by
    ''' SaveScorecardPropertyName. For a nested row item that name is prefixed with szPrefix and an
    ''' underscore, so prefix "Header" and name "Color" look up "Header_Color". A missing or DBNull
    ''' column leaves the property unchanged.
    ''' </summary>
    Private Sub SetScorecardProperty(ByVal objItem As Object, ByVal objProp As PropertyInfo, ByVal dr As DataRow, ByVal szPrefix As String)
        Dim objCol As DataColumn
        Dim szName As String
        Dim szPropName As String = SaveScorecardPropertyName(objProp)
        If szPrefix Is Nothing Then
            szName = szPropName
        Else
            szName = String.Format("{0}_{1}", szPrefix, szPropName)
        End If

        ' A font spans several columns, so SetScorecardFont assembles it using the full name as
        ' the column prefix.
        If objProp.PropertyType Is GetType(Font) Then
            Dim objFont As Font
            Dim objExistingFont As Font = CType(objProp.GetValue(objItem, Nothing), Font)
            objFont = SetScorecardFont(szName, dr, objExistingFont)

            If objFont IsNot Nothing Then
                objProp.SetValue(objItem, objFont, Nothing) ' Set it back into the stream
            End If
        Else ' It has to be in the column list
            objCol = dr.Table.Columns.Item(szName)

            ' It has to be in the column list
            If objCol IsNot Nothing AndAlso dr.Item(objCol.ColumnName) IsNot DBNull.Value Then

                ' Colours are stored either as an integer or as a colour name. "0" gives White,
                ' another integer goes through Drawing.ToColor, and text such as "Red" or "12.5",
                ' which NumberStyles.Integer will not parse, goes to Color.FromName. Parsing first
                ' keeps Color.FromName off the numeric path.
                If objProp.PropertyType Is GetType(Color) Then
                    ' Performance testing we found a testing ability delay in the interface.  Benchmarks showed that Color.FromNamed was the issue.
                    Dim objValue As Double
                    Dim objColor As Color
                    Dim szColor As String = dr.Item(objCol.ColumnName).ToString
                    If Double.TryParse(szColor, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, objValue) Then
                        If objValue = 0 Then
                            objColor = Color.White
                        Else
                            objColor = Global.GARMEREX.Infrastructure.Utilities.Drawing.ToColor(Convert.ToInt32(objValue))
                        End If
                    Else
                        objColor = Color.FromName(szColor.ToString)
                    End If
                    objProp.SetValue(objItem, objColor, Nothing)
                ElseIf objProp.PropertyType.BaseType Is GetType(System.Enum) Then
                    Dim szValue As String = dr.Item(objCol.ColumnName).ToString
                    Try
                        objProp.SetValue(objItem, [Enum].Parse(objProp.PropertyType, szValue), Nothing)
                    Catch
                    End Try
                Else
                    ' Other values are converted with Convert.ChangeType to the TypeCode of the
                    ' property type, so the text "3" for an Integer property becomes 3.
                    objProp.SetValue(objItem, Convert.ChangeType(dr.Item(objCol.ColumnName), System.Type.GetTypeCode(objProp.PropertyType)), Nothing)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds a single ScorecardBase from the first row of the first table not named "Version"
    ''' (compared without regard to case). The table name, prefixed with this class's namespace, is
    ''' resolved case-insensitively as the type to create. With no tables, or only Version tables,
    ''' no Return is reached and the result is Nothing.
    ''' </summary>
    Friend Function GetScorecardBaseFromDataSet(ByVal ds As DataSet) As ScorecardBase
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
            ' Our structure is one table per row.  But we usually throw a version table in as well.
            ' So we need to look for that and skip it
            Dim szAppName As String = Me.GetType().Namespace
            Dim dt As DataTable
            Dim nTable As Integer
            dt = ds.Tables(0)
            nTable = 0
            ' Skips any run of leading Version tables; dt becomes Nothing when the tables run out.
            While dt IsNot Nothing AndAlso String.Compare(dt.TableName, "Version", True) = 0
                nTable = nTable + 1
                If nTable < ds.Tables.Count Then dt = ds.Tables(nTable) Else dt = Nothing
            End While
            If dt IsNot Nothing Then
                Dim objType As System.Type = System.Type.GetType(String.Format("{0}.{1}", szAppName, dt.TableName), False, True)

                ' Now let's get the properties. We're going to get the elements first, then walk it based on the element values, 
                ' much like how we doe the object typing
                Dim objProps() As PropertyInfo = objType.GetProperties()

                Dim objPropsRowItem() As PropertyInfo = GetType(ScorecardRowItem).GetProperties

                Return GetScorecardBase(dt.Rows(0), objType, objProps, objPropsRowItem)
            End If
        End If
    End Function

    Friend Function GetScorecardBaseFromString(ByVal szValue As String) As ScorecardBase
        Dim sr As New StringReader(szValue)
        Dim ds As New DataSet()
        ds.ReadXml(sr)
        Return Me.GetScorecardBaseFromDataSet(ds)
    End Function

    ' This will get the ScoreCardbase object for the underlying data row
    Private Function GetScorecardBase(ByVal dr As DataRow, ByVal objType As System.Type, ByVal objProps() As PropertyInfo, ByVal objPropsRowItem() As PropertyInfo) As ScorecardBase
        Dim objBase As ScorecardBase
        ' The resolved type needs a public parameterless constructor and must derive from
        ' ScorecardBase, or CreateInstance or the cast throws.
        objBase = CType(Activator.CreateInstance(objType), ScorecardBase)
        For Each objProp As PropertyInfo In objProps
            ' A ScorecardRowItem property is filled in place: the instance the new object already
            ' holds is read, and each of its properties is set from columns prefixed with the
            ' parent property's saved name. Indexed properties of that type are skipped.
            If objProp.PropertyType Is GetType(ScorecardRowItem) Then
                Dim objParams() As ParameterInfo = objProp.GetIndexParameters()
                If objParams Is Nothing OrElse objParams.Length = 0 Then
                    ' Does not have any indexes.
                    Dim objItem As Object = objProp.GetValue(objBase, Nothing)
                    ' Now let's process these properties into the row item
                    For Each objOne As PropertyInfo In objPropsRowItem
                        SetScorecardProperty(objItem, objOne, dr, SaveScorecardPropertyName(objProp))
                    Next
                End If
            Else
                SetScorecardProperty(objBase, objProp, dr, Nothing)
            End If
        Next
        Return objBase
    End Function

    ''' <summary>
    ''' Every row of every non-Version table becomes one item of the new CScoreCard, in table order
    ''' and then row order; passing colItems.Count as the position appends each item at the end.
    ''' </summary>
    Friend Function GetScorecard(ByVal ds As DataSet) As CScoreCard
        Dim objProps() As PropertyInfo
        Dim objRoot As New CScoreCard
        Dim colItems As CScoreCardItems = objRoot.ScoreCardItems
        Dim objType As Type
        Dim szAppName As String = Me.GetType().Namespace
        Dim objPropsRowItem() As PropertyInfo = GetType(ScorecardRowItem).GetProperties
        ' Go through the structure to populate it filled with the data
        For Each dt As DataTable In ds.Tables
            If String.Compare(dt.TableName, "Version", True) <> 0 Then
                ' Not the version, so go ahead and process it
                objType = System.Type.GetType(String.Format("{0}.{1}", szAppName, dt.TableName), False, True)
                ' Now let's get the properties. We're going to get the elements first, then walk it based on the element values, 
                ' much like how we doe the object typing
                objProps = objType.GetProperties()

                ' Walk through the rows of data
                For Each dr As DataRow In dt.Rows
                    ' Walk each element
                    colItems.Add(GetScorecardBase(dr, objType, objProps, objPropsRowItem), colItems.Count)
                Next
            End If
        Next
        Return objRoot
    End Function

    Public Function GetScorecard() As CScoreCard
        ' We're going to get the "emptied scorecard"
        Dim ds As DataSet = Me.GetStructureDataset()
        ' When the structure file does not exist GetStructureDataset returns an empty DataSet, so
        ' the card comes back with no items.
        Return Me.GetScorecard(ds)
    End Function

    ''' <summary>
    ''' Writes a Scorecard root holding a Version element whose VersionNumber is "1" (the XmlConvert
    ''' text for 1.0), then each item's own XML. The writer is flushed but not closed, so the stream
    ''' stays open for the caller.
    ''' </summary>
    Private Sub SaveScorecardToStream(ByVal objCard As CScoreCard, ByVal objStream As StreamWriter)
        Dim writer As New XmlTextWriter(objStream)
        Dim objBase As ScorecardBase
        Try
            With writer
                .Formatting = Formatting.Indented
                .WriteStartElement("Scorecard")
                .WriteStartElement("Version")
                .WriteElementString("VersionNumber", System.Xml.XmlConvert.ToString(1.0F))
                .WriteEndElement()
                For Each objBase In objCard.ScoreCardItems
                    objBase.ToXML(writer)
                Next
                .WriteEndElement()
                .Flush()
            End With
        Catch ex As Exception
            Throw New TPPScorecardsException(ex)
        End Try

    End Sub
    Public Sub SaveScorecard(ByVal objCard As CScoreCard)
        Dim objStream As StreamWriter
        ' The False argument makes the StreamWriter overwrite the structure file rather than
        ' append to it.
        objStream = New StreamWriter(System.IO.Path.Combine(Me.m_szPath, Me.m_szFile), False)
        SaveScorecardToStream(objCard, objStream)
        objStream.Close()
    End Sub

    ''' <summary>
    ''' The returned MemoryStream is positioned at its end after writing, so a reader must set
    ''' Position to 0 first.
    ''' </summary>
    Public Function SaveScorecardToStream(ByVal objCard As CScoreCard) As MemoryStream
        Dim objStream As New MemoryStream()
        Dim objStreamWriter As New StreamWriter(objStream)
        SaveScorecardToStream(objCard, objStreamWriter)
        Return objStream
    End Function

    ''' <summary>
    ''' Assigns the fields directly and bypasses the Name setter, so the stored file name is kept as
    ''' given and is not rebuilt from the name.
    ''' </summary>
    Friend Sub LoadValues(ByVal szPath As String, ByVal szName As String, ByVal szFile As String, ByVal bValidIndividual As Boolean, _
                          ByVal bValidTeam As Boolean, ByVal bValidPairing As Boolean, ByVal bValidMatch As Boolean, ByVal bValidBlank As Boolean, _
                          ByVal bAllowScoring As Boolean, ByVal bReadOnly As Boolean, ByVal szDescription As String)
        Me.m_szName = szName
        Me.m_szFile = szFile
        Me.m_szPath = szPath
        Me.m_bAllowScoring = bAllowScoring
        Me.m_bValid(ScoreCardScoreCardGroup.Individual) = bValidIndividual
        Me.m_bValid(ScoreCardScoreCardGroup.Team) = bValidTeam
        Me.m_bValid(ScoreCardScoreCardGroup.PairingGroup) = bValidPairing
        Me.m_bValid(ScoreCardScoreCardGroup.Match) = bValidMatch
        Me.m_bValid(ScoreCardScoreCardGroup.Blank) = bValidBlank
        Me.m_bReadOnly = bReadOnly
        Me.m_szDescription = szDescription
    End Sub

    Public Function GetStructureDataset() As DataSet
        Dim ds As New DataSet
        Dim szFile As String = System.IO.Path.Combine(Me.m_szPath, Me.m_szFile)
        If System.IO.File.Exists(szFile) Then
            ds.ReadXml(szFile)
        End If
        Return ds
    End Function

    Public Sub New()
        ' Every group starts valid and scoring starts allowed until LoadValues or the grid changes
        ' them. ReDim (4) must cover the largest ScoreCardScoreCardGroup value, or the loop below
        ' throws.
        ReDim Me.m_bValid(4)
        Dim nCardType As ScoreCardScoreCardGroup

        ' Set everything to true, being we don't know where this scorecard works
        For Each nCardType In [Enum].GetValues(GetType(ScoreCardScoreCardGroup))
            Me.m_bValid(nCardType) = True
        Next
        Me.m_bAllowScoring = True
    End Sub
    ''' <summary>
    ''' MemberwiseClone is shallow, so the clone shares the m_bValid array with the original and
    ''' changing a group flag on either one changes both. String and Boolean fields are independent
    ''' copies.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function
End Class
