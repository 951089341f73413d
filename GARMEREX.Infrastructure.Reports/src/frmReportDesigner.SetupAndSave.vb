Imports System.Text
Imports GARMEREX.Infrastructure.UserControls
Imports GARMEREX.Infrastructure.Utilities
Imports DataDynamics.ActiveReports.Configuration
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Toolbox
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports.Design
Imports DataDynamics.ActiveReports.ReportExplorer

Partial Public Class frmReportDesigner : Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region "Class Level Constants"

#End Region

#Region "Class Level Variable Declarations"

#End Region

#Region "Report and Summary Building Methods"

    ' Set up the form to edit the report definition
    Private Sub SetupForm(ByVal objReport As CReport)
        Try
            ' Stays True while the designer is rebuilt. It is cleared only after the sections
            ' and page settings have been applied.
            m_bLoading = True

            ' Get the report object passed
            m_objReport = objReport

            ' Create a new report
            Dim nGroupCount As Integer = 1
            ' NewReport clears the designer, so every section below is rebuilt from
            ' m_objReport.
            dsgnAR.NewReport()
            With dsgnAR.Report

                ' Create the standard report header / footer section
                .Sections.InsertReportHF()

                ' Create the remaining sections
                Dim objGARMEREXSection As CSection
                ' The stored order must nest the group pairs: each header comes before its
                ' footer, and footers come in reverse order of their headers. nGroupCount is
                ' one more than the number of open headers, so a footer decrements first and
                ' then finds the pair its header opened. Example: H1, H2, Detail, F2, F1 use
                ' GroupHeader1, GroupHeader2, GroupFooter2, GroupFooter1.
                For Each objGARMEREXSection In m_objReport.Sections()
                    Select Case objGARMEREXSection.Section
                        Case ReportSectionType.Detail
                            SetupARSection(.Sections.Item("Detail"), objGARMEREXSection)
                        Case ReportSectionType.GroupFooter
                            nGroupCount = nGroupCount - 1
                            SetupARSection(.Sections("GroupFooter" & CStr(nGroupCount)), objGARMEREXSection)
                        Case ReportSectionType.GroupHeader
                            ' Each group header inserts a whole header/footer pair. The footer
                            ' half is filled later, when the matching footer comes up in the
                            ' loop.
                            .Sections.InsertGroupHF()
                            SetupARSection(.Sections("GroupHeader" & CStr(nGroupCount)), objGARMEREXSection)
                            nGroupCount = nGroupCount + 1
                        Case ReportSectionType.PageFooter
                            SetupARSection(.Sections.Item("PageFooter"), objGARMEREXSection)
                        Case ReportSectionType.PageHeader
                            SetupARSection(.Sections.Item("PageHeader"), objGARMEREXSection)
                        Case ReportSectionType.ReportFooter
                            SetupARSection(.Sections.Item("ReportFooter"), objGARMEREXSection)
                        Case ReportSectionType.ReportHeader
                            SetupARSection(.Sections.Item("ReportHeader"), objGARMEREXSection)
                    End Select
                Next objGARMEREXSection

                ' Rename the sections to HeaderXXXXXX, FooterXXXXXX for each
                ' header / footer pair
                BuildSectionNames()

                ' Set the report's parameters
                .PrintWidth = m_objReport.PrintWidth
                With .PageSettings
                    .PaperKind = m_objReport.PaperKind
                    If m_objReport.Landscape Then
                        .Orientation = PageOrientation.Landscape
                    Else
                        .Orientation = PageOrientation.Portrait
                    End If
                    With .Margins
                        .Left = m_objReport.MarginLeft
                        .Top = m_objReport.MarginTop
                        .Right = m_objReport.MarginRight
                        .Bottom = m_objReport.MarginBottom
                    End With
                End With

                ' Enable the Ok button
                cmdOK.Enabled = m_objReport.IsUnique(Nothing)

            End With

            ' We're now done loading the report
            m_bLoading = False

            ' Set the form's caption
            SetFormText()

            ' Set up currently selected control / section
            dsgnAR.Selection.Select(dsgnAR.Report)

            ' Refresh the form now that we don't have any changes
            ' (the changes made during this procedure - loading the form
            ' - are not important enough to save)
            dsgnAR.IsDirty = False

        Catch ex As Exception
            Throw New ReportEngineException(ex)
        End Try
    End Sub

    ' Remove a GARMEREX Reporting Engine section based on the section
    ' selected in the designer
    Private Sub RemoveSectionWithDeleteKey()
        Dim nLoop As Integer
        Dim objGARMEREXSection As CSection
        Dim objARSection As DataDynamics.ActiveReports.Section

        Try
            m_bLoading = True

            ' nLoop starts at 0. A model section whose designer section is gone was deleted in
            ' the designer. Detail, page footer and report footer entries with no designer
            ' section stay in the model and are passed over.
            While nLoop < m_objReport.Sections.Count
                objGARMEREXSection = m_objReport.Sections(nLoop)
                objARSection = Nothing
                objARSection = GetARSection(objGARMEREXSection)
                If objARSection Is Nothing Then
                    Select Case objGARMEREXSection.Section
                        Case ReportSectionType.GroupFooter, _
                            ReportSectionType.GroupHeader
                            ' Group sections are dropped from the model. nLoop is not advanced
                            ' because RemoveAt shifts the next section into this index.
                            m_objReport.Sections.RemoveAt(nLoop)
                            Continue While
                        Case ReportSectionType.PageHeader
                            ' Page header/footer pairs are not dropped. The pair is inserted
                            ' again and both halves are refilled from the model, so their
                            ' stored values survive the delete.
                            dsgnAR.Report.Sections.InsertPageHF()
                            SetupARSection( _
                                dsgnAR.Report.Sections("PageHeader"), objGARMEREXSection)
                            SetupARSection( _
                                dsgnAR.Report.Sections("PageFooter"), _
                                m_objReport.Sections.Find(ReportSectionType.PageFooter, 0))
                            nLoop = nLoop + 1
                            Continue While
                        Case ReportSectionType.ReportHeader
                            ' Report header/footer pairs are restored the same way as page
                            ' header/footer pairs.
                            dsgnAR.Report.Sections.InsertReportHF()
                            SetupARSection( _
                                dsgnAR.Report.Sections("ReportHeader"), objGARMEREXSection)
                            SetupARSection( _
                                dsgnAR.Report.Sections("ReportFooter"), _
                                m_objReport.Sections.Find(ReportSectionType.ReportFooter, 0))
                            nLoop = nLoop + 1
                            Continue While
                    End Select

                End If
                nLoop = nLoop + 1
            End While

            m_bLoading = False

        Catch ex As Exception
            Throw New ReportEngineException(ex)
        End Try
    End Sub

    ' Resize the report width to the input value
    Private Sub ResizePrintWidth()
        dsgnAR.Report.PrintWidth = m_objReport.PrintWidth
    End Sub

#End Region

#Region "Form Validation and Save Code"

    ' Handle a user coming out of the form without explicitly
    ' saving his work
    Private Function ExitWithoutSaving() As Boolean
        Dim dlgresult As DialogResult

        ' True lets the form close and False keeps it open. A form already closed with OK
        ' needs no prompt.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then

            ' Prompt user if they want to exit without saving the report
            ExitWithoutSaving = Not dsgnAR.IsDirty
            ' A report with no unsaved changes is treated as No without asking.
            If ExitWithoutSaving Then
                dlgresult = DialogResult.No
            Else
                dlgresult = MessageBox.Show( _
                    "Would you like to save your changes?", _
                    m_objReport.Parent.Parent.ApplicationName, _
                    MessageBoxButtons.YesNoCancel, _
                    MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button1)
            End If

            ' If the result has changed, then they wish to proceed without
            ' saving the report
            Select Case dlgresult
                Case DialogResult.Yes
                    ' Returns True only when the save succeeded, and DialogResult then becomes
                    ' OK. A failed save keeps the form open.
                    If SaveReport() Then
                        Me.DialogResult = DialogResult.OK
                        Return True
                    End If
                    Return False
                Case DialogResult.No
                    ' If the report mave been modified, then reload it
                    ' from the database
                    If m_objReport.ID > 0 Then
                        m_objReport.Reload()
                    End If
                    Me.DialogResult = DialogResult.Cancel
                    Return True
                Case DialogResult.Cancel
                    Return False
            End Select
        Else
            Return True
        End If
    End Function

    ' Build the section names of the form which are combined of
    ' the group header or footer prefix followed by the database field
    ' name of that section (e.g., "Name", "Margin")
    Private Sub BuildSectionNames()
        Dim i As Integer
        Dim nDuplicates As Integer
        Dim nCurrindex As Integer
        Dim objARSection As DataDynamics.ActiveReports.Section
        Dim objGARMEREXSection As CSectionGroupHeader
        Dim objSection As CSection
        Dim objSectionNameStack As Stack
        Dim szSectionName As String
        Dim szSectionFullName As String
        Dim szFieldName() As Char
        Dim objFieldName As StringBuilder
        Dim nCounter As Integer

        Try
            objSectionNameStack = New Stack

            ' Pass one - we need to rename all of the sections simultaneously (something
            ' ActiveReports won't let us do) in order to get around errors
            ' performing a rename on one of the sections which already has
            ' the desired name
            For Each objSection In m_objReport.Sections
                Select Case objSection.Section
                    Case ReportSectionType.GroupHeader
                        ' Pass one gives every group section a temporary name. The counter
                        ' rises on each header and falls before each footer, so a footer gets
                        ' the same number as the header it closes. Example: H, H, F, F become
                        ' Header_____TEMP0, Header_____TEMP1, Footer_____TEMP1,
                        ' Footer_____TEMP0.
                        szSectionFullName = "Header_____TEMP" & nCounter
                        objARSection = dsgnAR.Report.Sections(objSection.ARName)
                        objARSection.Name = szSectionFullName
                        ' The designer name and the model's ARName change together, because
                        ' later lookups by ARName depend on them matching.
                        objSection.ARName = szSectionFullName
                        nCounter = nCounter + 1
                    Case ReportSectionType.GroupFooter
                        nCounter = nCounter - 1
                        szSectionFullName = "Footer_____TEMP" & nCounter
                        objARSection = dsgnAR.Report.Sections(objSection.ARName)
                        objARSection.Name = szSectionFullName
                        objSection.ARName = szSectionFullName
                End Select
            Next objSection

            ' Pass 2 - create the real section names
            For Each objSection In m_objReport.Sections
                Select Case objSection.Section
                    Case ReportSectionType.GroupHeader

                        ' Build a group header section's name
                        objFieldName = New StringBuilder
                        objGARMEREXSection = CType(objSection, CSectionGroupHeader)

                        ' If the available field tied to the section is nothing, 
                        ' tie in "Undefined"
                        If objGARMEREXSection.AvailableField Is Nothing Then
                            objFieldName.Append("Undefined")
                        Else

                            szSectionName = objGARMEREXSection.AvailableField.Name
                            szFieldName = szSectionName.ToCharArray()

                            ' Remove any invalid characters from the field to be used as
                            ' report's field name
                            For i = 0 To (szFieldName.Length - 1)
                                ' Only ASCII letters, digits and underscore are kept. "/" and
                                ' "-" become "_", and every other character is dropped.
                                ' Example: "Net Sales/Unit-2" gives "NetSales_Unit_2". A name
                                ' made only of dropped characters leaves the field part empty.
                                Select Case szFieldName(i)
                                    Case "A"c To "Z"c, "a"c To "z"c, "0"c To "9"c, "_"c
                                        objFieldName.Append(szFieldName(i))
                                    Case "/"c, "-"c
                                        objFieldName.Append("_"c)
                                End Select
                            Next i

                            ' If the available field is a pivot vector, build in the
                            ' pivot value into the group header's name
                            If objGARMEREXSection.AvailableField.PivotValue Then

                                ' Place a "_" in between the available field (if not already
                                ' there) and the pivot value
                                objFieldName.Append("_")

                                ' If the user has not yet entered the pivot value, assume
                                ' it's "Undefined" until he comes back to enter it
                                If objGARMEREXSection.PivotValue Is Nothing OrElse _
                                        objGARMEREXSection.PivotValue.Length = 0 Then
                                    objFieldName.Append("Undefined")
                                Else
                                    szFieldName = objGARMEREXSection.PivotValue.ToCharArray()

                                    ' Append the pivot value to the end of the available field
                                    For i = 0 To (szFieldName.Length - 1)
                                        Select Case szFieldName(i)
                                            Case "A"c To "Z"c, "a"c To "z"c, "0"c To "9"c, "_"c
                                                objFieldName.Append(szFieldName(i))
                                            Case "/"c, "-"c
                                                objFieldName.Append("_"c)
                                        End Select
                                    Next i
                                End If
                            End If
                        End If

                        ' Build the ultimate name and make it unique
                        nCurrindex = m_objReport.Sections.IndexOf(objSection)
                        szSectionFullName = mc_szGroupHeaderPrefix & objFieldName.ToString
                        nDuplicates = 1
                        Do
                            ' A name found on this same section counts as free. Duplicates get
                            ' a suffix starting at 2: two headers on "Region" become
                            ' Header_Region and Header_Region_2.
                            i = m_objReport.Sections.IndexOf(szSectionFullName)
                            If i < 0 Or i = nCurrindex Then
                                Exit Do
                            End If
                            nDuplicates = nDuplicates + 1
                            szSectionFullName = mc_szGroupHeaderPrefix & objFieldName.ToString & "_" & Convert.ToString(nDuplicates)
                        Loop

                        ' Set the header's name
                        objARSection = dsgnAR.Report.Sections(objSection.ARName)
                        objARSection.Name = szSectionFullName
                        objSection.ARName = szSectionFullName

                        ' Store the last part of the name on top of the
                        ' stack for the group footer sections to name themselves after their corresponding
                        ' group header
                        objSectionNameStack.Push(szSectionFullName.Substring( _
                            mc_szGroupHeaderPrefix.Length))

                    Case ReportSectionType.GroupFooter

                        ' Build a group footer section's name -
                        ' pop the stack to get the corresponding group header's name
                        szSectionFullName = objSectionNameStack.Pop.ToString()
                        szSectionFullName = mc_szGroupFooterPrefix & szSectionFullName
                        objARSection = dsgnAR.Report.Sections(objSection.ARName)
                        objARSection.Name = szSectionFullName
                        objSection.ARName = szSectionFullName
                End Select

            Next objSection

        Catch ex As Exception
            Throw New ReportEngineException(ex)
        End Try

    End Sub

    ' Build the name under which a field is displayed, based on
    ' the type of the field
    Private Function BuildFieldDisplayName(ByVal objField As CField) As String
        ' Types are compared exactly. A subclass of these field types matches no branch, and
        ' the function then returns Nothing.
        If objField.GetType Is GetType(CFieldDatabase) Then
            Dim objFieldDatabase As CFieldDatabase

            objFieldDatabase = CType(objField, CFieldDatabase)

            ' Build the name of the field
            If objFieldDatabase.AvailableField Is Nothing Then
                Return mc_szUndefinedDBField
            End If

            Dim objStringBuilder As StringBuilder
            objStringBuilder = New StringBuilder

            ' If this command is pivoted, return +: COMMANDNAME (PIVOTVALUE)
            If objFieldDatabase.AvailableField.PivotValue Then
                objStringBuilder.Append("+:")
                objStringBuilder.Append(objFieldDatabase.AvailableField.Name)
                objStringBuilder.Append(" (")
                objStringBuilder.Append(objFieldDatabase.PivotValue)
                objStringBuilder.Append(")")
            Else

                ' Otherwise return DB: FIELDNAME only
                objStringBuilder.Append("DB:")
                objStringBuilder.Append(objFieldDatabase.AvailableField.Name)
            End If

            Return objStringBuilder.ToString()

        ElseIf objField.GetType Is GetType(CFieldSpecialty) Then

            ' Return S: Text if the field is a specialty command
            Dim objFieldSpecialty As CFieldSpecialty
            objFieldSpecialty = CType(objField, CFieldSpecialty)
            Return "S:" & General.EnumeratedTypeGetDescription(objFieldSpecialty.FieldSubType)

        ElseIf objField.GetType Is GetType(CFieldFreeText) Then

            ' Return the text of any free text field
            Dim objFieldFreeText As CFieldFreeText
            objFieldFreeText = CType(objField, CFieldFreeText)
            If objFieldFreeText Is Nothing Then
                Return ""
            Else
                Return objFieldFreeText.FreeText
            End If

        ElseIf objField.GetType Is GetType(CFieldConcat) Then

            ' Return C: All items available in concatenated field
            Dim objFieldConcat As CFieldConcat
            Dim objStringBuilder As StringBuilder

            objFieldConcat = CType(objField, CFieldConcat)
            objStringBuilder = New StringBuilder
            objStringBuilder.Append("C:")
            objStringBuilder.Append(objFieldConcat.Items.Description)
            Return objStringBuilder.ToString()

        End If

    End Function

    ' Set up the form's title
    Private Sub SetFormText()
        Dim szFormTitle As StringBuilder

        ' Prepare the form's title bar text
        szFormTitle = New StringBuilder
        szFormTitle.Append("GARMEREX Report Designer - ")
        ' A null name and an empty name both show "<Untitled>".
        If m_objReport.Name Is Nothing OrElse m_objReport.Name.Length = 0 Then
            szFormTitle.Append("<Untitled>")
        Else
            szFormTitle.Append(m_objReport.Name)
        End If
        Me.Text = szFormTitle.ToString()
    End Sub

    ' Save the GARMEREX report - validate it first, since the command
    ' may have changed
    Private Function SaveReport() As Boolean
        Dim bValid As Boolean
        Dim decSectionsHeight As Decimal
        Dim decTopBottomSectionsHeight As Decimal
        Dim objReportGroup As CReportGroup
        Dim objAvailableField As CAvailableField


        Try

            ' Check for name uniqueness
            If m_objReport.IsUnique(Nothing) = False Then
                MessageBox.Show( _
                    "Please provide an unique name and try again.  To provide an unique name, please modify the 'Name' property in the Property Grid", _
                    m_objReport.Parent().Parent().ApplicationName, _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation)

                ' Leave now
                Return False
            End If

            ' Make sure that at least one field is placed in the report
            bValid = False
            Dim objGARMEREXSection As CSectionGroupHeader
            ' Passes when any group header has an available field or any section holds at
            ' least one database or concatenation field. A header without a field sets bValid
            ' to False, but the same section's fields can still set it back to True. The loop
            ' ends at the first success.
            For Each objSection As CSection In m_objReport.Sections
                ' Test for "At least one group header section specified"
                If objSection.GetType Is GetType(CSectionGroupHeader) Then
                    objGARMEREXSection = CType(objSection, CSectionGroupHeader)
                    bValid = (objGARMEREXSection.AvailableField IsNot Nothing)
                    If bValid Then
                        Exit For
                    End If
                End If

                ' Test for "At least one DB or Concat field in report"
                If objSection.Fields.CountFieldType( _
                        ReportFieldTypes.Database) + _
                    objSection.Fields.CountFieldType( _
                        ReportFieldTypes.Concatenation) > 0 Then
                    bValid = True
                    Exit For
                End If
            Next
            If Not bValid Then
                MessageBox.Show( _
                    "Please add at least one database field to the report and try again.", _
                    m_objReport.Parent().Parent().ApplicationName, _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation)

                ' Leave now
                Return False
            End If

            ' All database values must have an available database value
            ' Validate to see if the designer's primary property grid has not
            ' been modified (focus is not in AR property grid).  The reason
            ' why we have to isolate this case is because in this
            ' instance, the OK button is the active button and since
            ' clicking the OK button will cause the AR property
            ' grid to lose its' focus, which in turn changes the
            ' available database field combo box's value to Undefined.
            ' As a result, the valid fields check will be circumvented and
            ' SaveReport will return TRUE
            bValid = True
            ' From here on bValid only moves from True to False. The loop stops at the first
            ' invalid section, field or concat item, after selecting it in the designer.
            For Each objSection As CSection In m_objReport.Sections

                ' Total the height of all of the sections other than the detail section
                If Not (objSection.Section = ReportSectionType.Detail) Then
                    ' Every section except Detail counts, including group, page and report
                    ' sections. The total is complete only when this loop runs to the end,
                    ' which is exactly when bValid is still True and the height check below
                    ' runs.
                    decSectionsHeight = _
                        decSectionsHeight + Convert.ToDecimal(objSection.Height)
                End If

                ' Make sure the group header has a value assigned to
                ' any pivot field
                If objSection.GetType Is GetType(CSectionGroupHeader) Then
                    objGARMEREXSection = CType(objSection, CSectionGroupHeader)
                    If objGARMEREXSection.AvailableField IsNot _
                            Nothing AndAlso objGARMEREXSection.AvailableField.PivotValue Then
                        If objGARMEREXSection.PivotValue Is Nothing OrElse _
                                objGARMEREXSection.PivotValue.Length = 0 Then

                            ' If the available field is a pivot vector, then verify that the
                            ' non-zero pivot value is present.
                            Dim objDesignerSection As DataDynamics.ActiveReports.Section
                            objDesignerSection = GetARSection(objGARMEREXSection)
                            ' The section is selected before the message so the user sees
                            ' which one is meant.
                            dsgnAR.Selection.Select(objDesignerSection)
                            MessageBox.Show( _
                                "Please enter an available field and a value for the " _
                                    & objGARMEREXSection.AvailableField.PivotColumnName _
                                    & " property for section " & objGARMEREXSection.ARName _
                                    & " and try again.", _
                                m_objReport.Parent().Parent().ApplicationName, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
                            bValid = False
                            Exit For
                        End If
                    End If
                End If

                ' Verify that each field in a DB section is set properly
                For Each objField As CField In objSection.Fields
                    Dim objDesignerField As DataDynamics.ActiveReports.ARControl
                    ' Looked up before validation so the offending control can be selected
                    ' afterwards.
                    objDesignerField = GetARField(objField)

                    Select Case objField.FieldType
                        Case ReportFieldTypes.Database

                            Dim objFieldDatabase As CFieldDatabase
                            objFieldDatabase = CType(objField, CFieldDatabase)
                            objAvailableField = objFieldDatabase.AvailableField
                            ' Results other than the three handled below leave bValid
                            ' unchanged.
                            Select Case modReports.DatabaseFieldValid( _
                                    objAvailableField, objFieldDatabase.PivotValue, _
                                    False)
                                Case GARMEREXDatabaseFieldValidConstants.PivotNonNumeric
                                    MessageBox.Show( _
                                        "Please enter a numeric value for the " _
                                            & objAvailableField.PivotColumnName _
                                            & " property and try again.", _
                                        m_objReport.Parent().Parent().ApplicationName, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Warning)
                                    bValid = False
                                Case GARMEREXDatabaseFieldValidConstants.PivotNull
                                    bValid = False
                                    MessageBox.Show( _
                                        "Please enter a value for the " _
                                            & objAvailableField.PivotColumnName _
                                            & " property and try again.", _
                                        m_objReport.Parent().Parent().ApplicationName, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Warning)
                                Case GARMEREXDatabaseFieldValidConstants.Null
                                    bValid = False
                                    MessageBox.Show( _
                                        "Please enter an available field and try again.", _
                                        m_objReport.Parent().Parent().ApplicationName, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Warning)
                            End Select

                        Case ReportFieldTypes.Concatenation
                            Dim objFieldConcat As CFieldConcat
                            objFieldConcat = CType(objField, CFieldConcat)

                            ' Concatenated fields may not be blank
                            If objFieldConcat.Items.Count = 0 Then
                                bValid = False
                                MessageBox.Show( _
                                    "Please enter at least one item into each Concatenated field and try again.", _
                                    m_objReport.Parent().Parent().ApplicationName, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                            Else
                                ' Quickly verify that each field in the concat is set up properly
                                For Each objConcatItem As CFieldConcatItem In objFieldConcat.Items
                                    ' Only database-type items are checked. Other item types
                                    ' always pass.
                                    If objConcatItem.ConcatenationType = ReportConcatFieldType.Database Then
                                        objAvailableField = objConcatItem.AvailableField
                                        Select Case modReports.DatabaseFieldValid( _
                                                objAvailableField, objConcatItem.PivotValue, _
                                                False)
                                            Case GARMEREXDatabaseFieldValidConstants.PivotNonNumeric
                                                MessageBox.Show( _
                                                    "Please enter a numeric value for the " _
                                                        & objAvailableField.PivotColumnName _
                                                        & " property and try again.", _
                                                    m_objReport.Parent().Parent().ApplicationName, _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Warning)
                                                bValid = False
                                            Case GARMEREXDatabaseFieldValidConstants.PivotNull
                                                bValid = False
                                                MessageBox.Show( _
                                                    "Please enter a value for the " _
                                                        & objAvailableField.PivotColumnName _
                                                        & " property and try again.", _
                                                    m_objReport.Parent().Parent().ApplicationName, _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Warning)
                                            Case GARMEREXDatabaseFieldValidConstants.Null
                                                bValid = False
                                                MessageBox.Show( _
                                                    "Please enter an available field and try again.", _
                                                    m_objReport.Parent().Parent().ApplicationName, _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Warning)
                                        End Select
                                        ' Stops at the first bad item. The check below then
                                        ' selects the whole concatenated control.
                                        If Not bValid Then Exit For
                                    End If
                                Next objConcatItem
                            End If
                    End Select

                    ' Select the appropriate control for invalid fields
                    If Not bValid Then
                        dsgnAR.Selection.Select(objDesignerField)
                        Exit For
                    End If
                Next objField

                ' Leave if we have an invalid field
                If Not bValid Then
                    Exit For
                End If
            Next objSection

            ' Check to see if we have overrun the permissible height
            ' of a page since the detail section will always print at least
            ' one line
            If bValid Then
                ' Take the margins and the other sections off the page height
                decTopBottomSectionsHeight = Convert.ToDecimal(m_objReport.PaperHeight)
                ' Space left for Detail is the paper height minus both margins minus the other
                ' sections. Example: 11 in paper, 0.5 in top and bottom margins and 2.25 in
                ' other sections leave 7.75. A detail of 8 then fails, and the message names
                ' 7.75.
                decTopBottomSectionsHeight = _
                    decTopBottomSectionsHeight - Convert.ToDecimal(m_objReport.MarginBottom)
                decTopBottomSectionsHeight = _
                    decTopBottomSectionsHeight - Convert.ToDecimal(m_objReport.MarginTop)
                decTopBottomSectionsHeight = _
                    decTopBottomSectionsHeight - decSectionsHeight

                Dim decDetailHeight As Decimal
                decDetailHeight = Convert.ToDecimal( _
                    m_objReport.Sections.Find(ReportSectionType.Detail, 0).Height)
                ' A detail height of 0 is not checked.
                If decDetailHeight > 0 AndAlso _
                        decTopBottomSectionsHeight < decDetailHeight Then
                    ' A negative remainder is shown as 0 in the message.
                    If decTopBottomSectionsHeight < 0 Then
                        decTopBottomSectionsHeight = 0
                    End If
                    MessageBox.Show( _
                        "The detail section must have a height of " _
                            & decTopBottomSectionsHeight _
                            & " inches or less.  Please adjust this and try again.", _
                        m_objReport.Parent().Parent().ApplicationName, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Warning)
                    bValid = False
                End If
            End If

            ' Proceed with saving the file
            If bValid Then

                ' Sections are reordered and Z-orders taken from the designer before the
                ' report is added or updated, so the stored data follows the current layout.
                SetWaitCursor(True)
                ' Reorder the sections and save the resulting sections
                ' to the GARMEREX section database
                SaveReorderedSections()

                ' Update all of the Z-orders
                SaveZOrders()

                ' If this is a new report object, add it to the database
                ' and make it part of the report collection
                If m_objReport.ID = 0 Then
                    ' ID 0 marks a report never stored. It joins its group's Reports
                    ' collection instead of being updated.
                    objReportGroup = m_objReport.Parent()
                    objReportGroup.Reports.Add(m_objReport)
                Else

                    ' Otherwise, update the report and its associated
                    ' values
                    m_objReport.Update()
                End If

                ' The designer now holds no unsaved changes
                dsgnAR.IsDirty = False
                SetWaitCursor(False)

            End If

            ' False when any check failed. Nothing was stored in that case.
            SaveReport = bValid

        Catch ex As Exception
            Throw New ReportEngineException(ex)
        End Try

    End Function

    ' Save all of the Z-orders for all of the fields in all of the sections
    Private Sub SaveZOrders()
        Dim objARControl As DataDynamics.ActiveReports.ARControl
        Dim objGHINfield As CField
        Dim objARControls As DataDynamics.ActiveReports.ControlCollection
        Dim objARSection As DataDynamics.ActiveReports.Section
        Dim i As Integer

        For Each objARSection In dsgnAR.Report.Sections
            objARControls = objARSection.Controls()
            ' ZOrder is the control's index in its section's collection. Controls with no
            ' matching field are skipped but still use up an index, so stored Z-orders may
            ' have gaps. Only their relative order matters when SetupARSection sorts by them.
            For i = 0 To objARControls.Count - 1
                objARControl = objARControls.Item(i)
                objGHINfield = GetGARMEREXField(objARControl)
                If Not (objGHINfield Is Nothing) Then
                    objGHINfield.ZOrder = i
                End If
            Next i
        Next

    End Sub

    ' Save the sections in an order compatible with the order in which
    ' the group headers / footers are found in the ActiveReport Designer
    Private Sub SaveReorderedSections()
        Dim objGARMEREXSection As CSection
        Dim objARSection As DataDynamics.ActiveReports.Section
        Dim nHeaderCount As Integer

        nHeaderCount = 0
        ' Walks the designer sections in display order and finds each in the model by name,
        ' which works only while ARName equals the designer name. Headers move to 0, 1, 2… as
        ' met, and each footer reuses the index of the header it closes. Example: GH_A, GH_B,
        ' Detail, GF_B, GF_A move the headers to 0 and 1, GF_B to 1 and GF_A to 0. Other
        ' section types keep their place.
        For Each objARSection In dsgnAR.Report.Sections
            objGARMEREXSection = m_objReport.Sections.Find(objARSection.Name)
            Select Case objGARMEREXSection.Section
                Case ReportSectionType.GroupHeader
                    m_objReport.Sections.Move(objGARMEREXSection, nHeaderCount, True)
                    nHeaderCount = nHeaderCount + 1
                Case ReportSectionType.GroupFooter
                    nHeaderCount = nHeaderCount - 1
                    m_objReport.Sections.Move(objGARMEREXSection, nHeaderCount, False)
            End Select
        Next objARSection
    End Sub

#End Region

#Region " AR Section / Field Handling Methods "

    ' Clear the toolbox to insure no component is active
    Private Sub ClearARToolbar()
        Dim objToolbarButton As ToolBarButton

        ' Click down all of the buttons
        For Each objToolbarButton In tlbARToolbox.Buttons
            ' Every toolbar button is released, so none stays pressed.
            objToolbarButton.Pushed = False
        Next
    End Sub

    ' Add a section, using data taken from the selected ARsection
    Private Sub AddSection(ByVal objARSection As DataDynamics.ActiveReports.Section, _
            ByVal nPosition As Integer)
        Dim objGARMEREXSection As CSection
        Dim objSectionGroupHeader As CSectionGroupHeader
        Dim objSectionGroupFooter As CSectionGroupFooter

        Try
            ' Add or get the report section from the GARMEREX report object
            Select Case objARSection.Type
                Case SectionType.GroupHeader
                    ' An existing model section with this name is reused, so adding a section
                    ' already in the model does not duplicate it. Only a new one is inserted
                    ' at nPosition.
                    objGARMEREXSection = m_objReport.Sections.Find(objARSection.Name)
                    If objGARMEREXSection Is Nothing Then
                        objSectionGroupHeader = New CSectionGroupHeader(m_objReport)
                        objSectionGroupHeader.ARName = objARSection.Name
                        objGARMEREXSection = objSectionGroupHeader
                        m_objReport.Sections.Add(objSectionGroupHeader, nPosition)
                    End If
                    CopyARSectionValuesToGARMEREX(objARSection, objGARMEREXSection, True)
                Case SectionType.GroupFooter
                    objGARMEREXSection = m_objReport.Sections.Find(objARSection.Name)
                    If objGARMEREXSection Is Nothing Then
                        objSectionGroupFooter = New CSectionGroupFooter(m_objReport)
                        objSectionGroupFooter.ARName = objARSection.Name
                        objGARMEREXSection = objSectionGroupFooter
                        m_objReport.Sections.Add(objSectionGroupFooter, nPosition)
                    End If

                    ' Inititialize the footer section height to 0
                    objGARMEREXSection.Height = 0
                    objARSection.Height = 0
                    CopyARSectionValuesToGARMEREX(objARSection, objGARMEREXSection, True)
            End Select

            ' Refresh the section drop down box
            dsgnAR_SelectionChanged()

        Catch ex As Exception
            Throw New ReportEngineException(ex)
        End Try
    End Sub

    ' Set up each section in the designer, with the fields and values
    ' indicated in the GARMEREX report object
    Private Sub SetupARSection(ByVal objARSection As DataDynamics.ActiveReports.Section, _
            ByVal objGARMEREXSection As CSection)
        Dim objFields As CFields
        Dim objField As CField
        Dim objARGroupFooter As DataDynamics.ActiveReports.GroupFooter
        Dim objGARMEREXGroupFooter As CSectionGroup
        Dim objARGroupHeader As DataDynamics.ActiveReports.GroupHeader
        Dim objGARMEREXGroupHeader As CSectionGroup
        Dim objARDetail As DataDynamics.ActiveReports.Detail
        Dim objGARMEREXDetail As CSectionDetail

        Try

            ' Set up section values
            With objARSection
                ' Model values are pushed into the designer. The section's ARName is then set
                ' to the designer's own name, which BuildSectionNames replaces later.
                .Height = objGARMEREXSection.Height
                .BackColor = objGARMEREXSection.BackColor
                .CanGrow = objGARMEREXSection.CanGrow
                .CanShrink = objGARMEREXSection.CanShrink

                ' Set the section name
                objGARMEREXSection.ARName = .Name

                ' Set up specific section's column spacing
                Select Case .Type
                    Case DataDynamics.ActiveReports.SectionType.GroupFooter
                        ' The cast assumes the model section type matches the designer section
                        ' type. A mismatch throws InvalidCastException, which is wrapped
                        ' below.
                        objARGroupFooter = CType(objARSection, DataDynamics.ActiveReports.GroupFooter)
                        objGARMEREXGroupFooter = CType(objGARMEREXSection, CSectionGroup)
                        objARGroupFooter.ColumnLayout = objGARMEREXGroupFooter.ColumnLayout
                    Case DataDynamics.ActiveReports.SectionType.GroupHeader
                        objARGroupHeader = CType(objARSection, DataDynamics.ActiveReports.GroupHeader)
                        objGARMEREXGroupHeader = CType(objGARMEREXSection, CSectionGroup)
                        objARGroupHeader.ColumnLayout = objGARMEREXGroupHeader.ColumnLayout
                    Case DataDynamics.ActiveReports.SectionType.Detail
                        objARDetail = CType(objARSection, DataDynamics.ActiveReports.Detail)
                        objGARMEREXDetail = CType(objGARMEREXSection, CSectionDetail)
                        objARDetail.ColumnCount = objGARMEREXDetail.ColumnCount
                        objARDetail.ColumnSpacing = objGARMEREXDetail.ColumnSpacing
                End Select

            End With

            ' Pass the GARMEREX fields off to the section, which will create profile
            ' fields for each, as required
            objFields = objGARMEREXSection.Fields()

            ' Sort the fields by their Z-orders
            objFields.Sort(New CFieldZOrderCompare)
            ' Fields are built in ascending ZOrder, the order SaveZOrders stored, so the
            ' layering is kept across save and load.
            For Each objField In objFields
                BuildARField(objARSection, objField)
            Next

        Catch ex As Exception
            Throw New ReportEngineException(ex)
        End Try
    End Sub

    ' Return a field name created by combining the field name prefix
    ' with a monotonously increasing integer
    Private Function BuildFieldName() As String
        Dim objFieldName As StringBuilder

        objFieldName = New StringBuilder
        objFieldName.Append(mc_szFieldName)
        ' The counter belongs to the form instance and is never reset here, so names stay
        ' unique for the form's lifetime: GARMEREXField0, GARMEREXField1, and so on.
        objFieldName.Append(m_nFieldCount)

        ' Increment the field count for the next field
        m_nFieldCount = m_nFieldCount + 1

        Return objFieldName.ToString
    End Function


#End Region

End Class
