' Holds one imported player record in public fields and properties, fills it by reflection from
' each line of a format-driven import, then matches the record to existing players and adds or
' updates them. The file-based Import reads XML into a DataSet or text into an array of lines,
' wraps the result in an ImportLine, and passes it to the list-based Import, which calls
' ImportDataLine for each record and stores each returned status back in the ImportLine.
' ImportDataLine calls ParseData, which resets the instance with Clear and assigns each column
' through SetValue, so one object and its state are reused for every record. Matching tries the
' player number, then the local number, then the full name, as allowed by the resolution mode
' given to the constructor, and can show a resolve dialog before adding to the master and
' tournament player lists. The four handicap properties keep the 18-hole and 9-hole index and
' differential values in step with each other.
Option Strict On
Option Explicit On 

''' <summary>
''' SetValue finds each public field or property here by the PropertyName of a format field, so
''' renaming a member changes which import columns reach it.
''' </summary>
Friend Class CImport

#Region "Public Declarations"
    ''' <summary>
    ''' Type.GetField(name) returns only public fields, so these must stay Public to receive
    ''' imported values.
    ''' </summary>
    Public Address As String
    Public City As String
    Public Email As String
    Public Fax As String
    Public Phone As String
    Public State As String
    ''' <summary>
    ''' Clear sets a fixed default here, and a date column that fails to convert leaves that default
    ''' in place.
    ''' </summary>
    Public Birthdate As Date
    Public CaddieRequest As GARMEREX.TPP.BusinessLayer.TPPCaddieRequest
    Public ClubName As String
    Public EntryNumber As Integer
    Public FirstName As String
    Public Gender As Infrastructure.TPPGender
    ''' <summary>
    ''' Before matching, ImportDataLine divides this by 10 until it is no more than 9999999.
    ''' </summary>
    Public GARMEREXNumber As Integer
    Public Hometown As String
    Public IGNAssociation As Integer
    Public IGNNumber As String
    Public LastName As String
    ''' <summary>
    ''' Matching uses this only in the three resolution modes that include local numbers, and only
    ''' when it is greater than zero.
    ''' </summary>
    Public LocalNumber As Integer
    Public LockerNumber As String
    Public Member As Boolean
    Public MiddleName As String
    Public NamePhonics As String
    Public Prefix As String
    Public Pro As GARMEREX.TPP.BusinessLayer.TPPPro
    Public School As String
    Public Suffix As String
    Public Zip As String
    Public Age As Integer
    Public Exempt As Boolean
    Public Paid As Boolean
#End Region

#Region "Private Declarations"
    ''' <summary>
    ''' The four handicap fields are kept consistent by the setters of HandicapIndex,
    ''' HandicapIndex9Hole, TotalDifferential and TotalDifferential9Hole. Clear writes them
    ''' directly, using 999 for the indexes and 9999 for the differentials.
    ''' </summary>
    Private m_decHI As Decimal
    Private m_decHI9 As Decimal
    Private m_decTD As Decimal
    Private m_decTD9 As Decimal
    ''' <summary>
    ''' ImportDataLine treats 999 as no course handicap and applies an imported value only when it
    ''' is below 999.
    ''' </summary>
    Private m_nCH As Integer
    ''' <summary>
    ''' Because it is Public, GetField can reach it by name, and assigning it that way skips the
    ''' name splitting that NameFull's setter performs.
    ''' </summary>
    Public m_szNameFull As String
    ''' <summary>
    ''' The upper bound is 3, so the array holds four values, addressed as 1 to 4 through
    ''' OptionalField.
    ''' </summary>
    Private m_szOptional(3) As String
    ''' <summary>
    ''' Two slots, addressed as 1 and 2 through SortSequenceAlpha.
    ''' </summary>
    Private m_szAlpha(1) As String
    Private m_szNameReverse As String
    ''' <summary>
    ''' Four slots, addressed as 1 to 4 through SortSequence.
    ''' </summary>
    Private m_nSortSequence(3) As Integer
#End Region

#Region "Private Objects and Properties"
    ''' <summary>
    ''' NameFull's setter uses this splitter to break a full name into prefix, first, middle, last
    ''' and suffix.
    ''' </summary>
    Private m_objSplitNames As New GARMEREX.Infrastructure.SplitNames.CSplitNames
    Private m_objTPP As TPPPlayerImportExport
    Private m_objIE As CImportExport
    ''' <summary>
    ''' The constructor reads this from preferences, and Clear copies it into CaddieRequest for each
    ''' record.
    ''' </summary>
    Private m_nCaddieRequestDefault As GARMEREX.TPP.BusinessLayer.TPPCaddieRequest
    ''' <summary>
    ''' Decides which matching steps ImportDataLine tries and whether a name match opens the resolve
    ''' dialog. The constructor always overwrites this initial value.
    ''' </summary>
    Private m_nImportResolution As GARMEREX.TPP.BusinessLayer.TPPTournamentImportResolution = BusinessLayer.TPPTournamentImportResolution.GARMEREXPromptName
#End Region


#Region "Public Properties"
    ''' <summary>
    ''' Takes a name written first-name-first and reorders it into a surname-first string for
    ''' NameFull, which does the actual splitting. The split is on single spaces, so two adjacent
    ''' spaces produce an empty word that still counts toward the word total.
    ''' </summary>
    Public Property NameReverse() As String
        Get
            Return m_szNameReverse
        End Get
        Set(ByVal Value As String)
            m_szNameReverse = Value
            ' An empty value never reaches NameFull, so the five parts are cleared here instead.
            ' Without this, the parts from an earlier assignment would remain.
            If GARMEREX.Infrastructure.Utilities.General.StringEmpty(m_szNameReverse) Then
                Me.Prefix = Nothing
                Me.FirstName = Nothing
                Me.MiddleName = Nothing
                Me.LastName = Nothing
                Me.Suffix = Nothing
            Else
                Me.Prefix = Nothing
                Me.FirstName = Nothing
                Me.MiddleName = Nothing
                Me.LastName = Nothing
                Me.Suffix = Nothing

                Dim nNames() As String
                Dim szNameFull As String
                Dim objNames() As Object
                Dim nNumberOfNames As Integer


                nNames = Me.m_szNameReverse.Split(New Char() {" "c})
                szNameFull = Nothing
                ' Worked example: "John A Smith" has three words and becomes "Smith, John A". With
                ' four words, such as "John A Van Dyke", the last two form the surname, giving
                ' "Van Dyke, John A". Six or more words match no case, and Nothing is passed on.
                Select Case nNames.Length
                    Case 1
                        szNameFull = nNames(0)
                    Case 2
                        szNameFull = String.Format("{0}, {1}", nNames(1), nNames(0))
                    Case 3
                        szNameFull = String.Format("{0}, {1} {2}", nNames(2), nNames(0), nNames(1))
                    Case 4
                        szNameFull = String.Format("{0} {1}, {2} {3}", nNames(2), nNames(3), nNames(0), nNames(1))
                    Case 5
                        szNameFull = String.Format("{0} {1}, {2} {3} {4}", nNames(3), nNames(4), nNames(0), nNames(1), nNames(2))
                End Select
                ' NameFull's setter replaces the five parts cleared above with the results of the
                ' split.
                Me.NameFull = szNameFull
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stores the text as given and replaces all five name parts with what GetNameComponents
    ''' returns for it. Setting this after the individual parts therefore overwrites them.
    ''' </summary>
    Public Property NameFull() As String
        Get
            Return m_szNameFull
        End Get
        Set(ByVal Value As String)
            Dim objNC As GARMEREX.Infrastructure.SplitNames.CSplitNames.NameComponents

            m_szNameFull = Value
            objNC = m_objSplitNames.GetNameComponents(Value, True)
            Me.Prefix = objNC.Prefix
            Me.FirstName = objNC.FirstName
            Me.MiddleName = objNC.MiddleName
            Me.LastName = objNC.LastName
            Me.Suffix = objNC.Suffix
        End Set
    End Property

    ''' <summary>
    ''' One-based: index 1 maps to slot 0, so valid indexes are 1 to 4 and any other value raises
    ''' IndexOutOfRangeException. SetValue reaches it by the name OptionalField, with the index
    ''' built from the format field's Params.
    ''' </summary>
    Default Public Property OptionalField(ByVal nIndex As Integer) As String
        Get
            Return m_szOptional(nIndex - 1)
        End Get
        Set(ByVal Value As String)
            m_szOptional(nIndex - 1) = Value
        End Set
    End Property

    ''' <summary>
    ''' One-based like OptionalField; the valid indexes are 1 and 2.
    ''' </summary>
    Public Property SortSequenceAlpha(ByVal nIndex As Integer) As String
        Get
            Return m_szAlpha(nIndex - 1)
        End Get
        Set(ByVal Value As String)
            m_szAlpha(nIndex - 1) = Value
        End Set
    End Property

    ''' <summary>
    ''' One-based; the valid indexes are 1 to 4.
    ''' </summary>
    Public Property SortSequence(ByVal nIndex As Integer) As Integer
        Get
            Return m_nSortSequence(nIndex - 1)
        End Get
        Set(ByVal Value As Integer)
            m_nSortSequence(nIndex - 1) = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the value alone, without touching the index or differential fields.
    ''' </summary>
    Public Property CourseHandicap() As Integer
        Get
            Return m_nCH
        End Get
        Set(ByVal Value As Integer)
            m_nCH = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the 18-hole index recomputes the 18-hole differential and both 9-hole values. The
    ''' 9-hole differential is converted from the differential computed just above it, so these four
    ''' lines must stay in this order.
    ''' </summary>
    Public Property HandicapIndex() As Decimal
        Get
            Return m_decHI
        End Get
        Set(ByVal Value As Decimal)
            m_decHI = Value
            m_decTD = GARMEREX.Infrastructure.Utilities.General.TotalDifferentialFromIndex(m_decHI)
            m_decHI9 = GARMEREX.Infrastructure.Utilities.General.HandicapIndex18To9(m_decHI)
            m_decTD9 = GARMEREX.Infrastructure.Utilities.General.TotalDifferential18To9(m_decTD)
        End Set
    End Property

    ''' <summary>
    ''' Mirror of HandicapIndex that starts from the 9-hole index. It derives the 9-hole
    ''' differential first, then converts both values up to 18 holes.
    ''' </summary>
    Public Property HandicapIndex9Hole() As Decimal
        Get
            Return m_decHI9
        End Get
        Set(ByVal Value As Decimal)
            m_decHI9 = Value
            m_decTD9 = GARMEREX.Infrastructure.Utilities.General.TotalDifferentialFromIndex(m_decHI9)
            m_decHI = GARMEREX.Infrastructure.Utilities.General.HandicapIndex9to18(m_decHI9)
            m_decTD = GARMEREX.Infrastructure.Utilities.General.TotalDifferential9to18(m_decTD9)
        End Set
    End Property

    ''' <summary>
    ''' Starting from the 18-hole differential, this derives the 18-hole index, then converts both
    ''' values down to 9 holes.
    ''' </summary>
    Public Property TotalDifferential() As Decimal
        Get
            Return m_decTD
        End Get
        Set(ByVal Value As Decimal)
            m_decTD = Value
            m_decHI = GARMEREX.Infrastructure.Utilities.General.HandicapIndexFromTotalDifferential(Value)
            m_decHI9 = GARMEREX.Infrastructure.Utilities.General.HandicapIndex18To9(m_decHI)
            m_decTD9 = GARMEREX.Infrastructure.Utilities.General.TotalDifferential18To9(m_decTD)
        End Set
    End Property

    ''' <summary>
    ''' The 9-hole counterpart of TotalDifferential: it derives the 9-hole index, then converts both
    ''' values up to 18 holes.
    ''' </summary>
    Public Property TotalDifferential9Hole() As Decimal
        Get
            Return m_decTD9
        End Get
        Set(ByVal Value As Decimal)
            m_decTD9 = Value
            m_decHI9 = GARMEREX.Infrastructure.Utilities.General.HandicapIndexFromTotalDifferential(Value)
            m_decHI = GARMEREX.Infrastructure.Utilities.General.HandicapIndex9to18(m_decHI9)
            m_decTD = GARMEREX.Infrastructure.Utilities.General.TotalDifferential9to18(m_decTD9)
        End Set
    End Property


#End Region

#Region "Private Methods for Setting Values"

    ''' <summary>
    ''' Writes through the property when one was found and otherwise through the field. objIndex
    ''' matters only for indexed properties. The caller ensures that at least one of the two is not
    ''' Nothing.
    ''' </summary>
    Private Sub SetSpecificValue(ByVal objProp As System.Reflection.PropertyInfo, ByVal objField As System.Reflection.FieldInfo, ByVal objNewValue As Object, ByVal objIndex() As Object)
        If objProp Is Nothing Then
            objField.SetValue(Me, objNewValue)
        Else
            objProp.SetValue(Me, objNewValue, objIndex)
        End If
    End Sub

    ''' <summary>
    ''' Converts one raw column to the type of the member named by the format field and assigns it
    ''' by reflection. Free-text columns, and names that match no public field or property, are
    ''' ignored. Date and caddie-request parse errors are swallowed, and an integer that fails
    ''' TryParse is not assigned, so those members keep the values Clear set. szValue must not be
    ''' Nothing, since Trim, ToUpper and PadRight are called on it.
    ''' </summary>
    Private Sub SetValue(ByVal objIEField As PlayerImportExportField, ByVal szValue As String)
        Dim objType As Type = GetType(CImport)
        Dim objField As System.Reflection.FieldInfo
        Dim objIndex() As Object
        Dim objProp As System.Reflection.PropertyInfo
        Dim objPropType As Type
        Dim objParams() As String
        Dim dtTemp As Date
        Dim bTemp As Boolean
        Dim dblTemp As Double
        Dim decTemp As Decimal
        Dim nTemp As Integer
        Dim eTPPPro As BusinessLayer.TPPPro
        Dim objCaddieRequest As BusinessLayer.TPPCaddieRequest
        Dim ex As Exception
        Dim eTPPGender As Infrastructure.TPPGender
        Dim nIndexDecimalPoint As Integer

        If objIEField.IsFreeText() = False Then
            ' A VB class cannot declare a field and a property with the same name, so at most one
            ' of these two lookups succeeds.
            objProp = objType.GetProperty(objIEField.PropertyName)
            objField = objType.GetField(objIEField.PropertyName)
            ' Only properties get index arguments. Params is a comma-separated list that
            ' GetParameters fits to the property's index parameters; for example, an index of 2
            ' for OptionalField writes m_szOptional(1).
            If (Not objProp Is Nothing) AndAlso (Not objIEField.Params Is Nothing) AndAlso (objIEField.Params.Length > 0) Then
                objParams = objIEField.Params.Split(New Char() {","c})
                objIndex = objIEField.GetParameters(objProp.GetIndexParameters(), objParams)
            End If
            If (Not objField Is Nothing) OrElse (Not objProp Is Nothing) Then
                If objField Is Nothing Then
                    objPropType = objProp.PropertyType
                Else
                    objPropType = objField.FieldType
                End If
                If objPropType Is GetType(System.String) Then
                    ' Only strings are trimmed; the other branches parse szValue exactly as given.
                    SetSpecificValue(objProp, objField, szValue.Trim(), objIndex)
                ElseIf objPropType Is GetType(System.DateTime) Then
                    Try
                        ' Convert.ToDateTime uses the current culture. On failure the exception is
                        ' discarded and the member keeps its previous value.
                        dtTemp = Convert.ToDateTime(szValue)
                        SetSpecificValue(objProp, objField, dtTemp, objIndex)
                    Catch
                    End Try
                ElseIf objPropType Is GetType(System.Boolean) Then
                    ' The match is case-insensitive: "y", "1" and "true" give True, and anything
                    ' else, including an empty column, gives False.
                    Select Case szValue.ToUpper()
                        Case "Y", "1", "TRUE"
                            bTemp = True
                        Case Else
                            bTemp = False
                    End Select
                    SetSpecificValue(objProp, objField, bTemp, objIndex)
                ElseIf objPropType Is GetType(System.Decimal) Then
                    ' Handicap index columns go through HandicapIndexFromString, and an empty
                    ' column stores 999. The property setter then derives the other three handicap
                    ' values from whatever is stored.
                    Select Case objIEField.PropertyName.ToUpper()
                        Case "HANDICAPINDEX", "HANDICAPINDEX9HOLE"
                            If GARMEREX.Infrastructure.Utilities.General.StringEmpty(szValue) Then
                                decTemp = CType(999, Decimal)
                            Else
                                decTemp = GARMEREX.Infrastructure.Utilities.General.HandicapIndexFromString(szValue)
                            End If
                        Case Else
                            ' Other decimals are parsed as Double in the current culture, with
                            ' thousands separators and leading or trailing signs allowed, then
                            ' converted to Decimal. For example, " 1,234.5- " in an en-US culture
                            ' gives -1234.5.
                            If Double.TryParse(szValue, System.Globalization.NumberStyles.AllowLeadingWhite Or _
                                                        System.Globalization.NumberStyles.AllowTrailingWhite Or _
                                                        System.Globalization.NumberStyles.AllowThousands Or _
                                                        System.Globalization.NumberStyles.AllowDecimalPoint Or _
                                                        System.Globalization.NumberStyles.AllowTrailingSign Or _
                                                        System.Globalization.NumberStyles.AllowLeadingSign, _
                                                            System.Globalization.NumberFormatInfo.CurrentInfo, dblTemp) Then
                                decTemp = Convert.ToDecimal(dblTemp)
                            Else
                                ' When parsing fails, only the two differential members get 9999.
                                ' For any other decimal member, decTemp is still 0, and 0 is
                                ' stored.
                                Select Case objIEField.PropertyName.ToUpper()
                                    Case "TOTALDIFFERENTIAL", "TOTALDIFFERENTIAL9HOLE"
                                        decTemp = 9999
                                End Select
                            End If
                    End Select
                    SetSpecificValue(objProp, objField, decTemp, objIndex)
                ElseIf objPropType Is GetType(BusinessLayer.TPPPro) Then
                    ' Text that matches no case leaves eTPPPro at its zero value, and that value
                    ' is stored.
                    Select Case szValue.ToUpper()
                        Case "Y", "PRO", "2"
                            eTPPPro = BusinessLayer.TPPPro.Pro
                        Case "N", "AMATEUR", "AM", "1"
                            eTPPPro = BusinessLayer.TPPPro.Amateur
                    End Select
                    SetSpecificValue(objProp, objField, eTPPPro, objIndex)
                ElseIf objPropType Is GetType(BusinessLayer.TPPCaddieRequest) Then
                    Try
                        ' Enum.Parse is case-sensitive here and accepts either a member name or a
                        ' number. Failures are caught and leave the member unchanged.
                        objCaddieRequest = CType([Enum].Parse(GetType(BusinessLayer.TPPCaddieRequest), szValue), BusinessLayer.TPPCaddieRequest)
                        SetSpecificValue(objProp, objField, objCaddieRequest, objIndex)
                    Catch ex
                    End Try
                ElseIf objPropType Is GetType(System.Int32) Then
                    Select Case objIEField.PropertyName.ToUpper()
                        ' The column is read as an index and turned into a course handicap by
                        ' CourseHandicapCalculate with 113. An empty column stores 999, which
                        ' ImportDataLine treats as not supplied.
                        Case "COURSEHANDICAP"
                            If GARMEREX.Infrastructure.Utilities.General.StringEmpty(szValue) Then
                                nTemp = CType(999, Integer)
                            Else
                                decTemp = GARMEREX.Infrastructure.Utilities.General.HandicapIndexFromString(szValue)
                                nTemp = GARMEREX.Infrastructure.Utilities.General.CourseHandicapCalculate(decTemp, 113)
                            End If
                            SetSpecificValue(objProp, objField, nTemp, objIndex)
                        Case Else
                            ' Decimal points and thousands separators are not allowed here, so
                            ' "12" stores 12, while "12.5" or "1,200" fails TryParse and nothing
                            ' is assigned.
                            If Double.TryParse(szValue, System.Globalization.NumberStyles.AllowLeadingWhite Or _
                                                        System.Globalization.NumberStyles.AllowTrailingWhite Or _
                                                        System.Globalization.NumberStyles.AllowLeadingSign, _
                            System.Globalization.NumberFormatInfo.CurrentInfo, dblTemp) Then
                                SetSpecificValue(objProp, objField, Convert.ToInt32(dblTemp), objIndex)
                            End If
                    End Select
                ElseIf objPropType Is GetType(GARMEREX.TPP.Infrastructure.TPPGender) Then
                    ' Gender is imported only when there is no tournament or the tournament is
                    ' mixed; otherwise the value Clear took from the tournament stays. Only the
                    ' first character counts, so "female" gives Female. PadRight turns an empty
                    ' column into a single space, which matches neither case and stores the zero
                    ' value of TPPGender.
                    If (m_objTPP.Tournament Is Nothing) OrElse (m_objTPP.Tournament.Gender = Infrastructure.TPPGender.Mixed) Then
                        Select Case szValue.PadRight(1).Substring(0, 1).ToUpper()
                            Case "M"
                                eTPPGender = Infrastructure.TPPGender.Male
                            Case "F"
                                eTPPGender = Infrastructure.TPPGender.Female
                        End Select
                        SetSpecificValue(objProp, objField, eTPPGender, objIndex)
                    End If
                End If
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Resets the imported members before each record, because one CImport instance is reused for
    ''' the whole import. Gender becomes Male for master-only imports and mixed tournaments, and the
    ''' tournament's gender otherwise. m_objTPP.Tournament must therefore be set whenever
    ''' bMasterPlayerOnly is False.
    ''' </summary>
    Private Sub Clear(ByVal bMasterPlayerOnly As Boolean)
        Dim i As Integer

        Me.Address = Nothing
        Me.City = Nothing
        Me.Email = Nothing
        Me.Fax = Nothing
        Me.Phone = Nothing
        Me.State = Nothing
        Me.Birthdate = New Date(1899, 12, 31)
        Me.CaddieRequest = Me.m_nCaddieRequestDefault
        Me.ClubName = Nothing
        Me.EntryNumber = 0
        Me.FirstName = Nothing
        If bMasterPlayerOnly Then
            Me.Gender = Infrastructure.TPPGender.Male


        ElseIf m_objTPP.Tournament.Gender = Infrastructure.TPPGender.Mixed Then
            Me.Gender = Infrastructure.TPPGender.Male
        Else
            Me.Gender = m_objTPP.Tournament.Gender
        End If
        Me.GARMEREXNumber = 0
        Me.Hometown = Nothing
        Me.IGNAssociation = 0
        Me.IGNNumber = Nothing
        Me.LastName = Nothing
        Me.LocalNumber = 0
        Me.LockerNumber = Nothing
        Me.Member = False
        Me.MiddleName = Nothing
        ' This also reassigns the five name parts from GetNameComponents, after the direct
        ' assignments above.
        Me.NameFull = Nothing
        Me.NamePhonics = Nothing
        Me.Prefix = Nothing
        Me.Pro = BusinessLayer.TPPPro.Amateur
        Me.School = Nothing
        Me.Suffix = Nothing
        Me.Exempt = False
        ' The backing fields are written directly, so the 999 and 9999 markers do not pass through
        ' the handicap conversions in the property setters.
        Me.m_decHI = 999
        Me.m_decHI9 = 999
        Me.m_nCH = 999
        Me.Paid = False
        Me.m_decTD = 9999
        Me.m_decTD9 = 9999

        ' The loop bounds match the array sizes: four optional and sort slots, and two alpha
        ' slots.
        For i = 0 To 3
            Me.m_nSortSequence(i) = 0
            Me.m_szOptional(i) = Nothing
        Next i
        For i = 0 To 1
            Me.m_szAlpha(i) = Nothing
        Next i
    End Sub

    ''' <summary>
    ''' Entry point for a file. The format name selects both the file type and the ordered field
    ''' list. XML is loaded into a DataSet, while any other format is read as lines and passed to
    ''' ImportLine together with the format type. Afterwards it calls WriteErrorFile with szFile,
    ''' shows the ImportLine's notification message, and returns the inner Import's result.
    ''' </summary>
    Public Function Import(ByVal szFormat As String, ByVal szFile As String, ByVal bMasterPlayerOnly As Boolean, ByVal bOverwrite As Boolean, Optional ByVal objRoundApplyHI As BusinessLayer.CTournamentRound = Nothing) As Boolean
        Dim objArrayFields As ArrayList
        Dim objImportLine As ImportLine
        Dim bReturn As Boolean
        Dim eFormatType As CImportExport.FormatTypes
        Dim dsData As System.Data.DataSet
        Dim fsData As System.IO.StreamReader
        Dim nLength As Long
        Dim objFiles As ArrayList
        Dim szRecord As String
        Dim szLines() As String

        eFormatType = m_objIE.GetFormatFileFormat(szFormat)
        objArrayFields = m_objIE.PlayerImportExportFields(szFormat)
        If eFormatType = CImportExport.FormatTypes.XML Then
            dsData = New System.Data.DataSet
            dsData.ReadXml(szFile)
            objImportLine = New ImportLine(objArrayFields, dsData)
        Else
            fsData = System.IO.File.OpenText(szFile)
            nLength = fsData.BaseStream.Length
            objFiles = New ArrayList
            ' Peek returns -1 at the end of the stream, which ends the loop. Because the test is
            ' greater than zero, reading also stops at a line that starts with a NUL character.
            While fsData.Peek() > 0
                szRecord = fsData.ReadLine()
                objFiles.Add(szRecord)
            End While
            fsData.Close()
            fsData = Nothing
            ' ImportLine takes a String array, so the ArrayList is converted with an explicit
            ' element type.
            szLines = CType(objFiles.ToArray(GetType(String)), String())
            objImportLine = New ImportLine(objArrayFields, eFormatType, szLines)
        End If
        ' There is no handler here, so an exception from the inner Import propagates, and the
        ' error file and message below are produced only when it returns.
        bReturn = Import(objArrayFields, eFormatType, objImportLine, bMasterPlayerOnly, bOverwrite, objRoundApplyHI)
        objImportLine.WriteErrorFile(szFile)
        MessageBox.Show(objImportLine.NotificationMessage(Nothing), m_objTPP.Host.ApplicationName,
                MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return bReturn

    End Function

    '''<summary>Import the text</summary>
    Friend Function Import(ByVal objArrayFields As ArrayList, ByVal nFormatType As CImportExport.FormatTypes, ByRef objImportLine As ImportLine, ByVal bMasterPlayerOnly As Boolean, ByVal bOverwrite As Boolean, Optional ByVal objRoundApplyHI As BusinessLayer.CTournamentRound = Nothing) As Boolean
        Dim objPlayer As BusinessLayer.CPlayer
        Dim objTournamentPlayer As BusinessLayer.CTournamentPlayer
        Dim objTournamentPlayers As BusinessLayer.CTournamentPlayers
        Dim nNumberOfRecords As Integer
        Dim nLineNumber As Integer
        Dim szData() As String
        Dim eImportStatus As ImportLine.ImportLineStatus
        Dim nIncrement As Integer
        Dim szProgressBarCaption As String
        Dim nNumberOfPlayersExisting As Integer
        Dim ex As Exception

        Const mszTITLE As String = "Importing..."

        ' Runs each data line of objImportLine through ImportDataLine in order and records each
        ' returned status in objImportLine, for the caller's error file and summary. The master
        ' player list is always used. The tournament list is fetched only when bMasterPlayerOnly
        ' is False and is passed as Nothing otherwise.
        SetWaitCursor(True)
        szProgressBarCaption = mszTITLE
        m_objTPP.SetProgressBar(szProgressBarCaption, CType(0, Integer))
        ' This early return comes before the Try whose Finally restores the cursor and progress
        ' bar, so it does that cleanup itself.
        If (objArrayFields Is Nothing) OrElse (objArrayFields.Count = 0) Then
            SetWaitCursor(False)
            m_objTPP.SetProgressBar(Nothing, CType(0, Integer))
            Return False
        End If

        Try
            Dim objPlayers As BusinessLayer.CPlayers
            Try
                objPlayers = m_objTPP.TPPEngine.Players
                If bMasterPlayerOnly = False Then
                    objTournamentPlayers = m_objTPP.Tournament.Players
                End If
                nNumberOfRecords = objImportLine.Count
                For nLineNumber = 0 To nNumberOfRecords - 1
                    szData = objImportLine.GetData(nLineNumber)
                    eImportStatus = ImportDataLine(szData, objArrayFields, objTournamentPlayers,
                                  objPlayers, bMasterPlayerOnly, bOverwrite, objRoundApplyHI)
                    objImportLine.Status(nLineNumber) = eImportStatus
                    'Progress event. Percent done calculation
                    m_objTPP.SetProgressBar(szProgressBarCaption, CType((Math.Truncate(nLineNumber * 100 / nNumberOfRecords)), Integer))
                Next
                ' The host's tournament display is refreshed once, after all lines, rather than
                ' after each player.
                If bMasterPlayerOnly = False Then
                    m_objTPP.Host.SetupTournamentDisplay()
                End If
                ' The loop reports nLineNumber*100/count with a zero-based index, for example 0,
                ' 25, 50 and 75 for four records, so 100 is set explicitly once all lines are
                ' done.
                m_objTPP.SetProgressBar(szProgressBarCaption, 100)
                Return True
            Catch ex
                ' Rethrown as a new Exception with the same message and the original as
                ' InnerException; the outer Finally still restores the cursor and clears the
                ' progress bar.
                Throw New System.Exception(ex.Message, ex)
            End Try
        Finally
            SetWaitCursor(False)
            m_objTPP.SetProgressBar(Nothing, CType(0, Integer))
        End Try
    End Function

    ''' <summary>
    ''' Clears the instance, then gives column i of szData to the i-th format field, so the field
    ''' list order must match the column order. Missing trailing columns keep Clear's defaults, and
    ''' extra columns are ignored. Returns True when the format contains any handicap index, total
    ''' differential or course handicap field, whether or not this line has a value for it.
    ''' </summary>
    Private Function ParseData(ByVal szData() As String, ByVal objArrayFields As ArrayList, ByVal bMasterPlayerOnly As Boolean) As Boolean
        Dim objIE As GARMEREX.TPP.PlugIns.ImportExport.PlayerImportExportField
        Dim nIndex As Integer
        Dim bHandicapIndexPresent As Boolean


        bHandicapIndexPresent = False

        Clear(bMasterPlayerOnly)
        nIndex = 0
        For Each objIE In objArrayFields
            Select Case objIE.FormatMethod
                Case CImportExport.DataFormatMethod.HandicapIndex, CImportExport.DataFormatMethod.TotalDifferential, CImportExport.DataFormatMethod.CourseHandicap
                    bHandicapIndexPresent = True
            End Select
            If szData.Length > nIndex Then SetValue(objIE, szData(nIndex))
            nIndex += 1
        Next objIE

        Return bHandicapIndexPresent
    End Function


    '''<summary>Import the text</summary>
    Friend Function ImportDataLine(ByVal szData() As String, ByVal objArrayFields As ArrayList, ByVal objTournamentPlayers As BusinessLayer.CTournamentPlayers, ByVal objPlayers As BusinessLayer.CPlayers, ByVal bMasterPlayerOnly As Boolean, ByVal bOverwrite As Boolean, Optional ByVal objRoundApplyHI As BusinessLayer.CTournamentRound = Nothing) As ImportLine.ImportLineStatus
        Dim bParseDataReturn As Boolean
        Dim nLineNumber As Integer
        Dim objPlayer As BusinessLayer.CPlayer
        Dim objTournamentPlayer As BusinessLayer.CTournamentPlayer
        Dim nResult As Integer
        Dim eImportStatus As ImportLine.ImportLineStatus = ImportLine.ImportLineStatus.OK
        Dim szNameFull As String
        Dim objIE As PlayerImportExportField
        Dim nGARMEREXNumberSave As Integer
        Dim decHI, decTD As Decimal
        Dim bAdjustHI As Boolean = False
        Dim bSpecifiedCourseHI As Boolean
        Dim nCourseHandicap As Integer = 999


        ' ParseData also resets this instance, so the members read below describe only the current
        ' line.
        bParseDataReturn = ParseData(szData, objArrayFields, bMasterPlayerOnly)

        'Trim off leading 0's from GARMEREX Number
        nGARMEREXNumberSave = Me.GARMEREXNumber
        ' Worked example: 12345678 is over 9999999, so one division gives 1234567. Numbers of
        ' seven digits or fewer are left unchanged.
        Do While nGARMEREXNumberSave > 9999999
            nGARMEREXNumberSave = nGARMEREXNumberSave \ 10
        Loop
        Me.GARMEREXNumber = nGARMEREXNumberSave

        'Look for existing player based on numbers. This is the easiest resolution
        If nGARMEREXNumberSave > 0 Then
            ' The match order is: GARMEREX number in the tournament, then in the master list; then
            ' local number; then name. A tournament match takes precedence, and its player is
            ' used.
            If bMasterPlayerOnly = False Then objTournamentPlayer = objTournamentPlayers.Find(nGARMEREXNumberSave, BusinessLayer.TPPTournamentPlayerFind.GARMEREXNumber)
            If objTournamentPlayer Is Nothing Then
                objPlayer = objPlayers.Find(nGARMEREXNumberSave, BusinessLayer.TPPPlayerFindMethod.GARMEREXNumber)
            Else
                objPlayer = objTournamentPlayer.Player
            End If
        End If

        If (objTournamentPlayer Is Nothing) AndAlso (objPlayer Is Nothing) Then
            ' The local number is tried only in the three modes that include it, and only when the
            ' number lookups above found nothing. A local number of zero or less is never matched.
            Select Case m_nImportResolution
                Case BusinessLayer.TPPTournamentImportResolution.GARMEREXLocalPromptName, BusinessLayer.TPPTournamentImportResolution.GARMEREXLocalName, BusinessLayer.TPPTournamentImportResolution.GARMEREXLocal
                    If LocalNumber > 0 Then
                        If bMasterPlayerOnly = False Then objTournamentPlayer = objTournamentPlayers.Find(LocalNumber, BusinessLayer.TPPTournamentPlayerFind.LocalNumber)
                        If objTournamentPlayer Is Nothing Then
                            objPlayer = objPlayers.Find(LocalNumber, BusinessLayer.TPPPlayerFindMethod.LocalNumber)
                        End If
                    End If
            End Select
        End If

        ' Only a tournament match counts as Exists. A player found only in the master list stays
        ' OK and is added to the tournament below.
        If Not objTournamentPlayer Is Nothing Then eImportStatus = ImportLine.ImportLineStatus.Exists

        'If not found one last try to match by name
        If (objTournamentPlayer Is Nothing) AndAlso (objPlayer Is Nothing) Then
            'Verify the name is not empty
            If ((Me.Prefix Is Nothing) OrElse (Me.Prefix.Trim().Length = 0)) AndAlso _
               ((Me.FirstName Is Nothing) OrElse (Me.FirstName.Trim().Length = 0)) AndAlso _
               ((Me.MiddleName Is Nothing) OrElse (Me.MiddleName.Trim().Length = 0)) AndAlso _
               ((Me.LastName Is Nothing) OrElse (Me.LastName.Trim.Length = 0)) AndAlso _
               ((Me.Suffix Is Nothing) OrElse (Me.Suffix.Trim.Length = 0)) Then
                ' A line with no name parts and no number match is reported as Error, and nothing
                ' is added for it.
                eImportStatus = ImportLine.ImportLineStatus.Error
            Else
                ' Name matching runs only in the four modes listed here. In any other mode an
                ' unmatched line stays OK, and a new player is created below.
                Select Case m_nImportResolution
                    Case BusinessLayer.TPPTournamentImportResolution.GARMEREXLocalName, BusinessLayer.TPPTournamentImportResolution.GARMEREXLocalPromptName, BusinessLayer.TPPTournamentImportResolution.GARMEREXPromptName, BusinessLayer.TPPTournamentImportResolution.GARMEREXAndName
                        ' Lookups use the name that BuildNameFull rebuilds from the parsed parts,
                        ' not the raw column text.
                        szNameFull = BusinessLayer.CPlayer.BuildNameFull(Me.Prefix, Me.FirstName, Me.MiddleName, Me.LastName, Me.Suffix)
                        If bMasterPlayerOnly = False Then objTournamentPlayer = objTournamentPlayers.Find(szNameFull)
                        If (objTournamentPlayer Is Nothing) Then
                            objPlayer = objPlayers.Find(szNameFull)
                        End If
                        ' The two prompt modes send both tournament and master name matches to the
                        ' resolve dialog. The other two accept a tournament match as Exists, and a
                        ' master match as OK, which reuses that master player.
                        If (Not objTournamentPlayer Is Nothing) Then
                            Select Case m_nImportResolution
                                Case BusinessLayer.TPPTournamentImportResolution.GARMEREXLocalName, BusinessLayer.TPPTournamentImportResolution.GARMEREXAndName
                                    eImportStatus = ImportLine.ImportLineStatus.Exists
                                Case BusinessLayer.TPPTournamentImportResolution.GARMEREXPromptName, BusinessLayer.TPPTournamentImportResolution.GARMEREXLocalPromptName
                                    eImportStatus = ImportLine.ImportLineStatus.ResolutionNeeded
                            End Select
                        ElseIf Not objPlayer Is Nothing Then
                            Select Case m_nImportResolution
                                Case BusinessLayer.TPPTournamentImportResolution.GARMEREXLocalName, BusinessLayer.TPPTournamentImportResolution.GARMEREXAndName
                                    eImportStatus = ImportLine.ImportLineStatus.OK
                                Case BusinessLayer.TPPTournamentImportResolution.GARMEREXPromptName, BusinessLayer.TPPTournamentImportResolution.GARMEREXLocalPromptName
                                    eImportStatus = ImportLine.ImportLineStatus.ResolutionNeeded
                            End Select
                        End If
                End Select
            End If
        End If
        If eImportStatus = ImportLine.ImportLineStatus.ResolutionNeeded Then
            ' The dialog receives the raw columns, both candidate matches and this instance. Abort
            ' marks the line Abort; OK drops both matches so a new player is created; Ignore keeps
            ' them and continues as OK; Cancel gives Exists when a tournament player was found and
            ' Skip otherwise.
            Dim objFormResolve As New frmResolve(szData, objArrayFields, objTournamentPlayer, objPlayer, Me)
            Dim nAnswer As System.Windows.Forms.DialogResult = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objFormResolve, True, Nothing)
            Application.DoEvents()
            Select Case nAnswer
                Case DialogResult.Abort
                    eImportStatus = ImportLine.ImportLineStatus.Abort
                Case DialogResult.OK
                    'Remove any player object references so it gets created below
                    eImportStatus = ImportLine.ImportLineStatus.OK
                    objTournamentPlayer = Nothing
                    objPlayer = Nothing
                Case DialogResult.Ignore
                    eImportStatus = ImportLine.ImportLineStatus.OK
                Case DialogResult.Cancel
                    'They want to over import this guy in, this is acutally wrong since they could be answering it for a different field
                    'that wasn't the primary key
                    If objTournamentPlayer Is Nothing Then
                        eImportStatus = ImportLine.ImportLineStatus.Skip
                    Else
                        eImportStatus = ImportLine.ImportLineStatus.Exists
                    End If
            End Select
        End If

        'We are enriching at this point so we want to pull out the handicap info
        decHI = CType(999, Decimal)
        decTD = CType(9999, Decimal)
        bSpecifiedCourseHI = False
        nCourseHandicap = CType(999, Integer)
        ' Handicap values are prepared only for OK or Exists lines in a tournament import whose
        ' format has a handicap column. In every other case the 999 and 9999 markers set above are
        ' passed on.
        Select Case eImportStatus
            Case ImportLine.ImportLineStatus.OK, ImportLine.ImportLineStatus.Exists
                If bMasterPlayerOnly = False Then
                    'A quick verification for the value of the course handicap
                    If bParseDataReturn Then
                        ' bAdjustHI takes the Required flag of the course handicap column, if the
                        ' format has one.
                        For Each objIE In objArrayFields
                            Select Case objIE.FormatMethod
                                Case (CImportExport.DataFormatMethod.CourseHandicap)
                                    bAdjustHI = objIE.Required
                                Case CImportExport.DataFormatMethod.HandicapIndex, CImportExport.DataFormatMethod.TotalDifferential
                                    bSpecifiedCourseHI = True
                            End Select
                        Next
                        ' Worked example: a required course handicap column with a value stores a
                        ' CourseHandicap below 999. bAdjustHI then stays True, and the course
                        ' handicap is passed with index 999 and differential 9999. If the column
                        ' was empty it stored 999, so the parsed index and differential are used
                        ' instead.
                        bAdjustHI = bAdjustHI AndAlso (Me.CourseHandicap < CType(999, Integer))
                        If bAdjustHI Then
                            nCourseHandicap = Me.CourseHandicap
                            decHI = CType(999, Decimal)
                            decTD = CType(9999, Decimal)
                        Else
                            nCourseHandicap = CType(999, Integer)
                            decHI = Me.HandicapIndex
                            decTD = Me.TotalDifferential
                        End If
                    End If
                End If
        End Select

        Select Case eImportStatus
            Case ImportLine.ImportLineStatus.OK
                'Create the player and tournament player objects
                If objPlayer Is Nothing Then
                    ' For a new master player, the tournament entry gets Nothing for the name and
                    ' club fields and _Parent for pro and caddie request. The branch for an
                    ' existing master player passes the parsed values instead.
                    objPlayer = objPlayers.Add(Me.Prefix, Me.FirstName, Me.MiddleName, Me.LastName, Me.Suffix, Me.Gender, Me.Member, Nothing, Me.GARMEREXNumber, Me.LocalNumber, New BusinessLayer.CAddress(Me.Address, Me.City, Me.State, Me.Zip, Me.Phone, Me.Fax, Me.Email), Me.Birthdate, Me.Pro, Me.CaddieRequest, Me.NamePhonics, Me.ClubName, Me.LockerNumber, Me.IGNAssociation, Me.IGNNumber, Me.Hometown, Me.School, Nothing, Nothing, Nothing, Nothing, Nothing, Me.OptionalField(1), Me.OptionalField(2), Me.OptionalField(3), Me.OptionalField(4))
                    If bMasterPlayerOnly = False Then
                        objTournamentPlayer = objTournamentPlayers.Add(objPlayer, Nothing, Nothing, Nothing, Nothing, Nothing, Me.EntryNumber, Me.HandicapIndex, Me.HandicapIndex9Hole, Me.TotalDifferential, Me.TotalDifferential9Hole, 999, Me.Exempt, Me.Paid, Me.Age, BusinessLayer.TPPPro._Parent, BusinessLayer.TPPCaddieRequest._Parent, Nothing, Nothing, Nothing, Me.SortSequence(1), Me.SortSequence(2), Me.SortSequence(3), Me.SortSequence(4), Me.SortSequenceAlpha(1), Me.SortSequenceAlpha(2))
                        ' The course handicap is applied only when bAdjustHI is True, meaning a
                        ' required course handicap column held a value below 999.
                        If bAdjustHI Then objTournamentPlayer.UpdateHandicapIndex(decHI, decTD, bAdjustHI, nCourseHandicap, Nothing, True)
                    End If
                Else
                    ' An existing master player is updated in place, with bOverwrite passed
                    ' through to UpdatePlayerRecord, before being entered in the tournament.
                    objPlayer.UpdatePlayerRecord(bOverwrite, Me.GARMEREXNumber, Me.LocalNumber, Me.ClubName, Me.LockerNumber, Me.IGNAssociation, Me.IGNNumber, Me.Gender, Me.OptionalField(1), Me.OptionalField(2), Me.OptionalField(3), Me.OptionalField(4), Me.Address, Me.City, Me.State, Me.Zip, Me.Phone, Me.Fax, Me.Email, Me.Birthdate)
                    If bMasterPlayerOnly = False Then
                        objTournamentPlayer = objTournamentPlayers.Add(objPlayer, Me.Prefix, Me.FirstName, Me.MiddleName, Me.LastName, Me.Suffix, Me.EntryNumber, Me.HandicapIndex, Me.HandicapIndex9Hole, Me.TotalDifferential, Me.TotalDifferential9Hole, 999, Me.Exempt, Me.Paid, Me.Age, Me.Pro, Me.CaddieRequest, Me.ClubName, Me.Hometown, Me.School, Me.SortSequence(1), Me.SortSequence(2), Me.SortSequence(3), Me.SortSequence(4), Me.SortSequenceAlpha(1), Me.SortSequenceAlpha(2))
                        If bAdjustHI Then objTournamentPlayer.UpdateHandicapIndex(decHI, decTD, bAdjustHI, nCourseHandicap, Nothing, True)
                    End If
                End If

            ' Every path that sets Exists also sets objTournamentPlayer, so this dereference has a
            ' tournament match to work on.
            Case ImportLine.ImportLineStatus.Exists
                objTournamentPlayer.Player.UpdatePlayerRecord(bOverwrite, Me.GARMEREXNumber, Me.LocalNumber, Me.ClubName, Me.LockerNumber, Me.IGNAssociation, Me.IGNNumber, Me.Gender, Me.OptionalField(1), Me.OptionalField(2), Me.OptionalField(3), Me.OptionalField(4), Me.Address, Me.City, Me.State, Me.Zip, Me.Phone, Me.Fax, Me.Email, Me.Birthdate)
                ' Handicap data is applied to a round only when objRoundApplyHI was passed. decHI,
                ' decTD and nCourseHandicap still hold the 999 and 9999 markers when the format
                ' had no handicap column.
                If bMasterPlayerOnly = False AndAlso (Not (objRoundApplyHI Is Nothing)) Then
                    'Update the HI info here!!!
                    objTournamentPlayer.UpdateHandicapIndex(decHI, decTD, bAdjustHI, nCourseHandicap, objRoundApplyHI, True)
                End If
        End Select
        ' Import stores this status for the line in the ImportLine.
        Return eImportStatus

    End Function


#Region " Constructors and Destructor "

    ''' <summary>Constructor</summary>
    Public Sub New(ByVal objTPP As TPPPlayerImportExport, ByVal objIE As CImportExport, ByVal nImportResolution As BusinessLayer.TPPTournamentImportResolution)
        ' The caddie-request preference is read once here and then reused by Clear for every
        ' record of the import.
        MyBase.New()
        Me.m_objTPP = objTPP
        Me.m_objIE = objIE
        Me.m_nImportResolution = nImportResolution
        Me.m_nCaddieRequestDefault = BusinessLayer.CTPPPreferences.CaddieRequestDefault
    End Sub

#End Region

End Class
