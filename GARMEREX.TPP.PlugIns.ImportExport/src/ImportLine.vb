''' <summary>
''' Tracks a per-line import status for a batch of player records held either as raw text lines or
''' as the first table of an XML DataSet, and reports on the result. A constructor stores the source
''' and sizes the status array to one entry per line or row, which callers then set through the
''' default Status property. GetData splits a given line into field strings according to the format
''' type, using the field list for fixed widths or XML column positions. Afterwards StatusCount
''' feeds NotificationMessage, and WriteErrorFile writes only the Error lines to a file named with
''' an "_error" suffix, the same name the message reports.
''' </summary>
Friend Structure ImportLine
    Public Enum ImportLineStatus
        OK
        Exists
        ResolutionNeeded
        [Error]
        Skip
        Abort

    End Enum

    ''' <summary>
    ''' Raw text lines for the delimited and fixed-length formats; stays Nothing for XML input,
    ''' where m_dtTable holds the data instead.
    ''' </summary>
    Private m_szLine As String()
    Private m_dtTable As System.Data.DataTable
    ''' <summary>
    ''' One status per line or row, indexed like m_szLine or m_dtTable.Rows; Nothing when the source
    ''' had no lines.
    ''' </summary>
    Private m_nStatus As ImportLineStatus()
    Private m_objFields As ArrayList
    Private m_nFormatType As CImportExport.FormatTypes
    ''' <summary>
    ''' Maps each field's XML name to its index in m_objFields, so GetData can place column values
    ''' in field order.
    ''' </summary>
    Private m_objHashPositions As Hashtable

    ''' <summary>
    ''' The function name doubles as the accumulator; with no lines the loop runs from 0 to -1 and
    ''' the result is 0.
    ''' </summary>
    Public Function StatusCount(ByVal nStatus As ImportLineStatus) As Integer

        Dim n As Integer
        Dim nCount As Integer = 0

        n = Count() - 1
        For nCount = 0 To n

            If m_nStatus(nCount) = nStatus Then
                StatusCount += 1
            End If
        Next
    End Function

    ''' <summary>
    ''' Only OK, Exists and Error enter the total, so other statuses are not reported. For example,
    ''' 3 OK, 1 Exists and 2 Error give "6 player records have been processed. 3 of these players
    ''' have been added to the tournament (1 player is already in the tournament.)  2 records could
    ''' not be processed."
    ''' </summary>
    Public Shared Function NotificationMessage(ByVal nOK As Integer, ByVal nExists As Integer, ByVal nError As Integer, Optional ByVal szFile As String = Nothing) As String
        Dim objSb As New System.Text.StringBuilder, nTotal As Integer
        Dim szErrorFile As String

        nTotal = nOK + nExists + nError
        With objSb
            .Append(nTotal)
            If nTotal = 1 Then
                .Append(" player record has")
            Else
                .Append(" player records have")
            End If
            .Append(" been processed. ")
            ' The added count is mentioned only when some players already existed; with no
            ' duplicates the OK figure does not appear on its own.
            If nExists > 0 Then
                .Append(nOK)
                .Append(" of these players have been added to the tournament (")
                .Append(nExists)
                If nExists = 1 Then
                    .Append(" player is")
                Else
                    .Append(" players are")
                End If
                .Append(" already in the tournament.)  ")
            End If
            If nError > 0 Then
                .Append(nError)
                If nError = 1 Then
                    .Append(" record")
                Else
                    .Append(" records")
                End If
                .Append(" could not be processed.")
                If Not szFile Is Nothing AndAlso szFile.Length > 0 Then
                    .Append("  These records have been written to: ")
                    ' Builds the same "_error" name that WriteErrorFile uses, so the message
                    ' points at the file that method produces.
                    szErrorFile = String.Format("{0}_error", szFile)
                    .Append(szErrorFile)
                End If
            End If
            Return .ToString()
        End With
    End Function

    Public Function NotificationMessage(Optional ByVal szFile As String = Nothing) As String
        Dim nOK As Integer, nExists As Integer, nError As Integer

        nExists = StatusCount(ImportLineStatus.Exists)
        nError = StatusCount(ImportLineStatus.Error)
        nOK = StatusCount(ImportLineStatus.OK)
        Return NotificationMessage(nOK, nExists, nError, szFile)

    End Function
    ''' <summary>
    ''' Does nothing unless at least one line has Error status; otherwise any earlier error file is
    ''' deleted first and then rewritten.
    ''' </summary>
    Public Sub WriteErrorFile(ByVal szFile As String)
        Dim sw As System.IO.StreamWriter, szErrorFile As String
        Dim n As Integer, i As Integer, nCount As Integer = 0

        If StatusCount(ImportLineStatus.Error) > 0 Then
            n = Me.Count()
            szErrorFile = String.Format("{0}_error", szFile)
            If System.IO.File.Exists(szErrorFile) Then System.IO.File.Delete(szErrorFile)
            Select Case m_nFormatType
                Case CImportExport.FormatTypes.XML
                    Dim dtNew As System.Data.DataTable, objRow As System.Data.DataRow, ds As System.Data.DataSet
                    ' Clone copies the schema without rows, so only the Error rows are added and
                    ' the written XML keeps the source column layout.
                    dtNew = m_dtTable.Clone()
                    For nCount = 0 To n - 1
                        If Me.m_nStatus(nCount) = ImportLineStatus.Error Then
                            objRow = Me.m_dtTable.Rows(nCount)
                            dtNew.Rows.Add(objRow.ItemArray)
                        End If
                    Next
                    If dtNew.Rows.Count > 0 Then
                        ds = New System.Data.DataSet()
                        dtNew.TableName = "Errors"
                        ds.Tables.Add(dtNew)
                        ds.WriteXml(szErrorFile)
                    End If
                ' Text formats write each Error line back verbatim, so the file can be corrected
                ' and imported again in the same format.
                Case CImportExport.FormatTypes.CommaDelimited, CImportExport.FormatTypes.TabDelimited, CImportExport.FormatTypes.FixedLength
                    sw = System.IO.File.CreateText(szErrorFile)
                    For i = 0 To n - 1
                        If Me.m_nStatus(i) = ImportLineStatus.Error Then
                            sw.WriteLine(Me.m_szLine(i))
                        End If
                    Next
                    sw.Close()
                    sw = Nothing

            End Select

        End If

    End Sub

    Default Public Property Status(ByVal nLineNumber As Integer) As ImportLineStatus
        Get
            ' An index outside the array, or a missing array, reads as the enum's default value
            ' (OK) and a write to it is silently ignored.
            If Not m_nStatus Is Nothing AndAlso nLineNumber >= 0 AndAlso m_nStatus.Length > nLineNumber Then
                Return m_nStatus(nLineNumber)
            End If
        End Get
        Set(ByVal value As ImportLineStatus)
            If Not m_nStatus Is Nothing AndAlso nLineNumber >= 0 AndAlso m_nStatus.Length > nLineNumber Then
                m_nStatus(nLineNumber) = value
            End If
        End Set
    End Property

    Public Function Count() As Integer

        ' Nothing converts to 0 for an Integer, so an empty source counts as zero lines.
        If m_nStatus Is Nothing Then Return Nothing
        Return m_nStatus.Length()

    End Function

    ''' <summary>
    ''' Returns Nothing when the line number is out of range.
    ''' </summary>
    Public Function GetData(ByVal nLineNumber As Integer) As String()

        If nLineNumber >= 0 AndAlso nLineNumber < Count() Then
            Select Case m_nFormatType
                Case CImportExport.FormatTypes.CommaDelimited, CImportExport.FormatTypes.TabDelimited
                    Dim szLine As String = m_szLine(nLineNumber), ch As Char
                    If m_nFormatType = CImportExport.FormatTypes.CommaDelimited Then
                        ch = ","
                    Else
                        ch = Convert.ToChar(vbTab)
                    End If
                    Return DelimitText(szLine, ch)
                Case CImportExport.FormatTypes.FixedLength
                    Dim szRecord As String = m_szLine(nLineNumber), szAry() As String, nStart As Integer = 0, nField As Integer = 0, objInfo As PlayerImportExportField, szValue As String
                    ReDim szAry(m_objFields.Count - 1)
                    ' Fields are cut consecutively by their Size. With sizes 5, 3 and 4 and a
                    ' 10-character record, fields take 0-4 and 5-7, then 8+4 exceeds 10, so the
                    ' loop stops with two fields.
                    Do While nField < m_objFields.Count AndAlso nStart <= szRecord.Length
                        objInfo = m_objFields.Item(nField)
                        If nStart + objInfo.Size > szRecord.Length Then Exit Do
                        szValue = szRecord.Substring(nStart, objInfo.Size)
                        szAry(nField) = szValue
                        nField = nField + 1
                        nStart = nStart + objInfo.Size
                    Loop
                    ' Shrinks the array to the fields actually filled; if none fit, ReDim Preserve
                    ' to -1 leaves an empty array.
                    If nField < m_objFields.Count Then
                        'If we make it here, the record was too short and we didn't 
                        'fill some fields
                        ReDim Preserve szAry(nField - 1)
                    End If
                    Return szAry
                Case CImportExport.FormatTypes.XML
                    Dim objDataRow As System.Data.DataRow, objCol As System.Data.DataColumn
                    ' Sized to the field list, so any field with no matching column in the table
                    ' stays Nothing.
                    Dim szAry(Me.m_objFields.Count - 1) As String

                    objDataRow = m_dtTable.Rows(nLineNumber)
                    For Each objCol In m_dtTable.Columns
                        ' Columns whose names match no field's XML name are ignored.
                        If m_objHashPositions.Contains(objCol.ColumnName) Then
                            Dim n As Integer
                            n = Convert.ToInt32(m_objHashPositions(objCol.ColumnName))
                            szAry(n) = objDataRow.Item(objCol.ColumnName).ToString()
                        End If
                    Next

                    Return szAry

            End Select

        End If
    End Function


    ''' <summary>
    ''' Only the first table of the DataSet is used; a Nothing or empty DataSet leaves every member
    ''' unset, so Count returns 0.
    ''' </summary>
    Public Sub New(ByVal objFields As ArrayList, ByVal ds As System.Data.DataSet)

        If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then
            m_dtTable = ds.Tables(0)
            m_objFields = objFields
            m_nFormatType = CImportExport.FormatTypes.XML
            m_szLine = Nothing
            m_objHashPositions = New Hashtable()
            Dim n As Integer = 0, objField As PlayerImportExportField
            For Each objField In objFields
                ' Hashtable.Add throws if two fields share an XML name.
                m_objHashPositions.Add(objField.GetXMLName(), n)
                n = n + 1
            Next
            ' With zero rows no status array is made, leaving Count at 0.
            If m_dtTable.Rows.Count > 0 Then BuildInfoArray(m_dtTable.Rows.Count - 1)

        End If
    End Sub


    ''' <summary>
    ''' The format type decides how GetData splits each line later; a Nothing line array leaves the
    ''' status array unset.
    ''' </summary>
    Public Sub New(ByVal objFields As ArrayList, ByVal nFormatType As CImportExport.FormatTypes, ByVal szLine As String())

        m_dtTable = Nothing
        m_objFields = objFields
        m_nFormatType = nFormatType
        m_szLine = szLine
        If Not m_szLine Is Nothing Then
            BuildInfoArray(m_szLine.Length - 1)
        End If
    End Sub

    Private Sub BuildInfoArray(ByVal nSize As Integer)

        ' ReDim takes the upper bound, so passing count - 1 yields exactly one status per line,
        ' all starting at OK.
        ReDim m_nStatus(nSize)
    End Sub


End Structure
