' Keeps the index of available scorecards: a collection of CScorecardType objects keyed by Name,
' read from the "Card" table of an XML index file or stream and written back by Update.
' LoadDataTable supplies the rows and LoadDataObject turns each row into a card for the
' GARMEREXDataCollection base. Adding or removing a card rewrites the whole index file, and
' removing a card also deletes its own structure file. CTextMethodTypeConverter, also declared
' here, shows ScorecardTextMethod values in a property grid by their descriptions.
Imports System.IO
Imports GARMEREX.Infrastructure.Utilities
Imports System.Xml
Imports GARMEREX.Infrastructure.ADO
Imports System.ComponentModel
Imports System.Data
''' <summary>
''' Offers an exclusive drop-down of ScorecardTextMethod descriptions and converts between a value
''' and its description in both directions.
''' </summary>
Friend Class CTextMethodTypeConverter
    Inherits TypeConverter
    Public Sub New()
    End Sub

    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ' We want the drop down list to contain the list in ascending order, and it is not.
    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Dim arr As Array
        Dim nMethod As ScorecardTextMethod
        Dim objList As ArrayList

        arr = [Enum].GetValues(GetType(ScorecardTextMethod))
        objList = New ArrayList()
        ' The list is filled with descriptions, not enum names, and Sort orders them as strings,
        ' so the list order need not follow the numeric order of the enum.
        For Each nMethod In arr
            objList.Add(EnumeratedTypeGetDescription(nMethod))
        Next
        objList.Sort()
        Return New TypeConverter.StandardValuesCollection(objList)
    End Function ' GetStandardValues

    ' We also need to set GetStandardValuesExclusive to true to let the property grid 
    ' know we want a drop down list that is restricted to only what the browser is asking for.
    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overloads Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        Return True
    End Function

    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        ' Only a ScorecardTextMethod value is turned into its description; any other value goes to
        ' the base converter.
        If value.GetType() Is GetType(ScorecardTextMethod) Then
            Return EnumeratedTypeGetDescription(CType(CInt(value), ScorecardTextMethod))
        Else
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End If
    End Function ' ConvertTo()

    Public Overloads Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object) As Object
        Dim ret As Object
        ' A string is compared with each value's description without regard to case, and Exit Try
        ' stops at the first match. Text that matches no description returns Nothing.
        If value.GetType() Is GetType(String) Then
            Try
                Dim arr As Array = [Enum].GetValues(GetType(ScorecardTextMethod))
                Dim str As String = Convert.ToString(value)
                Dim nMethod As ScorecardTextMethod
                For Each nMethod In arr
                    If String.Compare(EnumeratedTypeGetDescription(nMethod), str, True) = 0 Then
                        ret = nMethod
                        Exit Try
                    End If
                Next
            Catch
            End Try
        Else
            Return MyBase.ConvertFrom(context, culture, value)
        End If
        Return ret
    End Function ' ConvertFrom()

    Public Overloads Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        Return True
    End Function
End Class

Friend Class CScorecardTypes
    Inherits GARMEREXDataCollection

    Private m_szPath As String
    Private m_szFile As String ' XML File to use if using filesystem storage
    ''' <summary>
    ''' Set by LoadDataTable to whether a Card table was found.
    ''' </summary>
    Private m_bLoad As Boolean
    Private m_objStream As Stream
    ''' <summary>
    ''' Read from the index file's Version table and written back unchanged by UpdateStream; starts
    ''' at 1.
    ''' </summary>
    Private m_nVersion As Integer

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Always reports that the data must be reloaded.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoaded As Date) As Boolean
        Return True
    End Function

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "Name"
        End Get
    End Property

    ''' <summary>
    ''' Reuses the card passed in when there is one, otherwise creates a new one. Description is
    ''' optional, but Name, File, the five Valid columns and AllowScoring must exist, because
    ''' DataRow.Item throws for an unknown column and Convert.ToBoolean throws on DBNull. ReadOnly
    ''' goes through SQLServer.NullToValue with True as the second argument, because LoadDataTable
    ''' adds that column empty to files that lack it.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Dim objScoreCard As CScorecardType
        If objObject Is Nothing Then
            objScoreCard = New CScorecardType()
        Else
            objScoreCard = CType(objObject, CScorecardType)
        End If
        Dim szDescription As String
        If dr.Table.Columns.Contains("Description") Then
            szDescription = dr.Item("Description").ToString
        Else
            szDescription = Nothing
        End If
        objScoreCard.LoadValues(Me.m_szPath, _
                                dr.Item("Name").ToString, _
                                dr.Item("File").ToString, _
                                Convert.ToBoolean(dr.Item("ValidIndividual")), _
                                Convert.ToBoolean(dr.Item("ValidTeam")), _
                                Convert.ToBoolean(dr.Item("ValidPairingGroup")), _
                                Convert.ToBoolean(dr.Item("ValidMatch")), _
                                Convert.ToBoolean(dr.Item("ValidBlank")), _
                                Convert.ToBoolean(dr.Item("AllowScoring")), _
                                Convert.ToBoolean(SQLServer.NullToValue(dr.Item("ReadOnly"), True)), _
                                szDescription)
        Return objScoreCard
    End Function

    ''' <summary>
    ''' A path takes priority over a stream: when m_szPath is set, the index file is read only if it
    ''' exists and the stream is ignored. When no DataSet is read, or it has no Card table, Nothing
    ''' is returned and m_bLoad becomes False.
    ''' </summary>
    Protected Overrides Function LoadDataTable() As System.Data.DataTable
        Dim ds As DataSet
        Dim dt As DataTable ' This will only be the physical data we're interested in versus version
        If Me.m_szPath IsNot Nothing Then
            Dim szFileName As String = System.IO.Path.Combine(Me.m_szPath, Me.m_szFile)
            If System.IO.File.Exists(szFileName) Then
                ds = New DataSet()
                ' Now we need to load it from disk.
                ds.ReadXml(szFileName)
                dt = ds.Tables(Me.TableName)
            End If
        ElseIf Me.m_objStream IsNot Nothing Then
            ds = New DataSet()
            ds.ReadXml(Me.m_objStream)
            dt = ds.Tables(Me.TableName)
        End If
        ' Now let's get the version stuff
        Dim dtVersion As DataTable
        If ds IsNot Nothing AndAlso ds.Tables.Contains("Version") Then
            dtVersion = ds.Tables.Item("Version")
            If dtVersion.Rows.Count > 0 Then
                ' The version is the first column of the first Version row, so
                ' <VersionNumber>1</VersionNumber> gives 1.
                Me.m_nVersion = Convert.ToInt32(dtVersion.Rows(0).Item(0).ToString)
            End If
        End If
        Me.m_bLoad = dt IsNot Nothing
        ' Now make sure it contains the readonly field

        If dt IsNot Nothing AndAlso Not dt.Columns.Contains("ReadOnly") Then
            ' An index file without ReadOnly gets the column here so that LoadDataObject can read
            ' it; its cells are DBNull.
            dt.Columns.Add(New DataColumn("ReadOnly", GetType(Boolean)))
        End If

        Return dt
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Card"
        End Get
    End Property

    Public Overloads Sub Add(ByVal objCard As CScorecardType)
        ' The card's current Name is passed as the collection key.
        MyBase.Add(objCard, objCard.Name)
    End Sub

    ''' <summary>
    ''' Adds the card only when no card with that name is found, gives it the collection's folder so
    ''' that its structure file can be located, and rewrites the index file. A duplicate name leaves
    ''' everything unchanged.
    ''' </summary>
    Public Sub AddNew(ByVal objCard As CScorecardType)
        Dim objCurCard As CScorecardType = Me(objCard.Name)
        If objCurCard Is Nothing Then
            Me.Add(objCard)
            objCard.SetPath(Me.m_szPath)
            Me.Update()
        End If
    End Sub
    Default Public Overloads ReadOnly Property Item(ByVal szName As String) As CScorecardType
        Get
            Return CType(MyBase.Item(szName), CScorecardType)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CScorecardType
        Get
            Return CType(MyBase.Item(nIndex), CScorecardType)
        End Get
    End Property

    Public Property Path() As String
        Get
            Return Me.m_szPath
        End Get
        Set(ByVal Value As String)
            Me.m_szPath = Value
        End Set
    End Property
    Public Property File() As String
        Get
            Return Me.m_szFile
        End Get
        Set(ByVal Value As String)
            Me.m_szFile = Value
        End Set
    End Property
    ''' <summary>
    ''' Deletes the card's own structure file from the collection folder; RemoveAt and Remove then
    ''' rewrite the index file.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal objItem As Object)
        Dim objCard As CScorecardType = CType(objItem, CScorecardType)
        Dim szFileName As String = System.IO.Path.Combine(Me.m_szPath, objCard.File)
        If System.IO.File.Exists(szFileName) Then
            System.IO.File.Delete(szFileName)
        End If
    End Sub

    Public Overrides Sub RemoveAt(ByVal nIndex As Integer)
        MyBase.RemoveAt(nIndex) ' This includes calling RemoveItem
        Me.Update()
    End Sub

    Public Sub Remove(ByVal szName As String)
        MyBase.Remove(szName)  ' Will call Removeitem
        Me.Update()
    End Sub
    ''' <summary>
    ''' Writes the Scorecards root, a Version element, and one Card element per card in collection
    ''' order, using the element names that LoadDataObject reads back. Booleans are written by
    ''' XmlConvert as "true" or "false".
    ''' </summary>
    Private Sub UpdateStream(ByVal objStream As StreamWriter)
        Dim writer As New XmlTextWriter(objStream)
        writer.Formatting = Formatting.Indented
        With writer
            .WriteStartElement("Scorecards")
            .WriteStartElement("Version")
            .WriteElementString("VersionNumber", System.Xml.XmlConvert.ToString(Me.m_nVersion))
            .WriteEndElement()
            Dim objCard As CScorecardType
            For Each objCard In Me
                .WriteStartElement("Card")
                .WriteElementString("Name", objCard.Name)
                .WriteElementString("File", objCard.File)
                'I want to display this on the win form - 8/13/2006
                .WriteElementString("Description", objCard.Description)
                .WriteElementString("ValidIndividual", System.Xml.XmlConvert.ToString(objCard.IsValid(ScoreCardScoreCardGroup.Individual)))
                .WriteElementString("ValidPairingGroup", System.Xml.XmlConvert.ToString(objCard.IsValid(ScoreCardScoreCardGroup.PairingGroup)))
                .WriteElementString("ValidTeam", System.Xml.XmlConvert.ToString(objCard.IsValid(ScoreCardScoreCardGroup.Team)))
                .WriteElementString("ValidMatch", System.Xml.XmlConvert.ToString(objCard.IsValid(ScoreCardScoreCardGroup.Match)))
                .WriteElementString("ValidBlank", System.Xml.XmlConvert.ToString(objCard.IsValid(ScoreCardScoreCardGroup.Blank)))
                .WriteElementString("AllowScoring", System.Xml.XmlConvert.ToString(objCard.AllowScoring))
                .WriteElementString("ReadOnly", System.Xml.XmlConvert.ToString(objCard.ReadOnly))
                .WriteEndElement()
            Next
            .WriteEndElement()
            .Flush()
        End With
    End Sub

    ''' <summary>
    ''' The MemoryStream is left positioned at its end and its writer is not closed, so callers set
    ''' Position to 0 before reading.
    ''' </summary>
    Public Function UpdateStream() As MemoryStream
        Dim ms As New MemoryStream
        Dim sw As New StreamWriter(ms)
        Me.UpdateStream(sw)
        Return ms
    End Function

    ''' <summary>
    ''' Only a collection with a folder writes to disk; one loaded from a stream has no path, so
    ''' Update does nothing. The file is recreated from the current items, not merged with what was
    ''' there.
    ''' </summary>
    Public Sub Update()
        ' Set this back into the data table
        If Me.m_szPath IsNot Nothing Then
            Dim szFileName As String = System.IO.Path.Combine(Me.m_szPath, Me.m_szFile)
            Dim sw As New StreamWriter(szFileName) ' We're going to recreate
            UpdateStream(sw)
            sw.Close()
        End If
    End Sub

    Public ReadOnly Property Version() As Integer
        Get
            Return Me.m_nVersion
        End Get
    End Property

    ''' <summary>
    ''' Creates an empty index without loading anything; Path must be set before Update writes a
    ''' file.
    ''' </summary>
    Public Sub New()
        Me.m_szFile = "Scorecards.xml"
        Me.m_nVersion = 1
    End Sub

    Public Sub New(ByVal objStream As Stream)
        Me.m_szFile = "Scorecards.xml"
        Me.m_nVersion = 1
        ' The stream is stored before MyBase.Load, because LoadDataTable reads from m_objStream
        ' when no path is set.
        Me.m_objStream = objStream
        MyBase.Load()
    End Sub
    Public Sub New(ByVal szPath As String)
        Me.m_szFile = "Scorecards.xml"
        Me.m_nVersion = 1
        Me.m_szPath = szPath
        MyBase.Load()
    End Sub
    Public Sub New(ByVal szPath As String, ByVal szFile As String)
        Me.m_szFile = "Scorecards.xml"
        Me.m_nVersion = 1
        Me.m_szPath = szPath
        ' The default file name is replaced by szFile, so the index can live in any file inside
        ' szPath.
        Me.m_szFile = szFile
        MyBase.Load()
    End Sub

End Class
