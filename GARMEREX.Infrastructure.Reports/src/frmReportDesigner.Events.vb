Option Strict On
Option Explicit On

Imports System.Math
Imports System.Drawing.Printing
Imports DataDynamics
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Design
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.GridUserControls

Partial Public Class frmReportDesigner
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region "Enums and Structs"
    ' Enums run in order that the buttons were added.  If the order of the buttons on the Toolbar changes, it is very important to
    '  keep the order in the toolbar the same as the order defined in the Enumerations
    Private Enum GARMEREXReportToolbar
        ViewGrid
        ReorderGroups
        Bold
        Italic
        Underline
        AlignLeft
        AlignCenter
        AlignRight
        AlignJustify
        GroupAdd
        GroupRemove
        FieldDelete
    End Enum

    Private Enum GARMEREXLayoutToolbar
        AlignToGrid
        AlignLeft
        AlignCenter
        AlignRight
        AlignTop
        AlignMiddle
        AlignBottom
        SameWidth
        SizeToGrid
        SameHeight
        SameSize
        HorizontalSpaceEqual
        HorizontalSpaceIncrease
        HorizontalSpaceDecrease
        HorizontalSpaceRemove
        VerticalSpaceEqual
        VerticalSpaceIncrease
        VerticalSpaceDecrease
        VerticalSpaceRemove
        CenterHorizontal
        CenterVertical
        BringToFront
        SendToBack
    End Enum

    Private Enum GARMEREXToolbarModes
        singleControl
        twoControls
        multiControls
        noControls
    End Enum

#End Region

#Region " Declarations "

#End Region

#Region "Event Code"

    '*****************************************************************************************************************
    'dsgnAR_SelectionChanged
    '
    'Description: This code runs as part of the dsgnAR_SelectionChanged Event.  When a new control has been dropped on the
    '  designer, it creates the matching report field.  Otherwise it attaches report fields to pasted controls.
    '
    'Parameters:                                None
    '
    'Returns:                                   Nothing
    '*****************************************************************************************************************
    Private Sub dsgnAR_SelectionChanged() Handles dsgnAR.SelectionChanged
        Dim bFieldCreated As Boolean                                ' True when a report field was created
        Dim bNewControl As Boolean                                  ' True when the selected control is new
        Dim frmConcat As frmFieldConcatEditor                       ' Concatenation editor form
        Dim frmSelect As frmSelectDBField                           ' Field selection form
        Dim nIndex As Integer                                       ' Loop index
        Dim objSelected As Object                                   ' Selected designer object
        Dim objAvailField As CAvailableField                        ' Chosen available field
        Dim ctlAR As ARControl = Nothing                            ' Selected report control
        Dim ctlLine As DataDynamics.ActiveReports.Line              ' Report line control
        Dim ctlPicture As DataDynamics.ActiveReports.Picture        ' Report picture control
        Dim secAR As DataDynamics.ActiveReports.Section             ' Report section
        Dim ctlShape As DataDynamics.ActiveReports.Shape            ' Report shape control
        Dim ctlTextBox As DataDynamics.ActiveReports.TextBox        ' Report text box control
        Dim fntField As Font                                        ' Font of the field
        Dim objConcat As CFieldConcat                               ' Concatenation field
        Dim objField As CField = Nothing                            ' Report field
        Dim objLine As CFieldLine                                   ' Line field
        Dim objLogo As CFieldLogo                                   ' Logo field
        Dim objSection As CSection                                  ' Report section definition
        Dim objShape As CFieldShape                                 ' Shape field
        Dim objSpecialty As CFieldSpecialty                         ' Specialty field
        Dim objTextField As CFieldText = Nothing                    ' Text field
        Dim sngFontSize As Single                                   ' Font size of the text box
        Dim sFontName As String                                     ' Font name of the text box
        Dim sPivotValue As String                                   ' Pivot value of the chosen field

        ' While m_bLoading is set, designer events are not mirrored into the report definition.
        If Not m_bLoading Then
            bNewControl = False
            If dsgnAR.Selection.Count = 1 Then
                objSelected = dsgnAR.Selection(0)
                If objSelected.GetType().IsSubclassOf(GetType(ARControl)) Then
                    ctlAR = CType(objSelected, ARControl)
                    ' A control counts as new only when it is the single selection and its Tag is
                    ' empty. Dropping a control from the toolbar leaves it in this state.
                    bNewControl = (ctlAR.Tag Is Nothing OrElse ctlAR.Tag.ToString().Length = 0)
                End If
            End If

            If bNewControl Then
                secAR = CType(ctlAR.Parent, DataDynamics.ActiveReports.Section)
                objSection = GetGARMEREXSection(secAR)
                ' Negative coordinates are clamped to 0 before the location is copied into the
                ' field. This check and others like it in LayoutChanged keep stored positions at 0
                ' or above.
                If ctlAR.Left < 0 Then
                    ctlAR.Left = 0
                End If
                If ctlAR.Top < 0 Then
                    ctlAR.Top = 0
                End If
                bFieldCreated = False

                Select Case m_nGarmerexFieldType
                    Case ReportFieldTypes.Database, ReportFieldTypes.FreeText, ReportFieldTypes.Specialty, ReportFieldTypes.Concatenation
                        ctlTextBox = CType(ctlAR, DataDynamics.ActiveReports.TextBox)
                        ctlTextBox.ForeColor = Color.Black
                        ' The text is cleared before any dialog opens. If a field is created, the
                        ' text is set to the field's display name below; if the dialog is
                        ' cancelled, the control is removed.
                        ctlTextBox.Text = ""

                        Select Case m_nGarmerexFieldType
                            Case ReportFieldTypes.Database
                                ' The wait cursor covers only the construction of the selection
                                ' form. It is reset before the modal dialog is shown.
                                SetWaitCursor(True)
                                frmSelect = New frmSelectDBField(m_objReport.Parent.AvailableFields, Nothing)
                                SetWaitCursor(False)
                                If SetupModalDialog(frmSelect, False, Me) = DialogResult.OK Then
                                    ' The chosen item's value is the numeric id used to find the
                                    ' available field. Convert.ToInt32 throws if ItemValue is not
                                    ' a number.
                                    objAvailField = m_objReport.Parent.AvailableFields.Find(Convert.ToInt32(frmSelect.ItemValue))
                                    sPivotValue = frmSelect.PivotValue
                                    bFieldCreated = True
                                    objTextField = New CFieldDatabase(objSection, objAvailField, sPivotValue)
                                End If
                                ' The dialog is closed and disposed whether the user accepted or
                                ' cancelled it.
                                frmSelect.Close()
                                frmSelect.Dispose()
                                frmSelect = Nothing

                            Case ReportFieldTypes.Concatenation
                                SetWaitCursor(True)
                                objConcat = New CFieldConcat(objSection)
                                frmConcat = New frmFieldConcatEditor(objConcat)
                                SetWaitCursor(False)
                                ' The concatenation items are copied only when the user accepts,
                                ' and they must be copied before the editor is disposed.
                                bFieldCreated = (SetupModalDialog(frmConcat, False, Me) = DialogResult.OK)
                                If bFieldCreated Then
                                    objConcat.Items = frmConcat.ConcatItems
                                End If
                                frmConcat.Close()
                                frmConcat.Dispose()
                                frmConcat = Nothing
                                If bFieldCreated Then
                                    objTextField = objConcat
                                End If

                            Case ReportFieldTypes.FreeText
                                bFieldCreated = True
                                ' A free-text field needs no dialog, so it is always created.
                                objTextField = New CFieldFreeText(objSection, Nothing)

                            Case ReportFieldTypes.Specialty
                                SetWaitCursor(True)
                                frmSelect = New frmSelectDBField()
                                SetWaitCursor(False)
                                If SetupModalDialog(frmSelect, False, Me) = DialogResult.OK Then
                                    ' ItemValue must be a name or number of a
                                    ' ReportFieldSubTypes member. Otherwise Enum.Parse throws
                                    ' ArgumentException.
                                    objSpecialty = New CFieldSpecialty(objSection, CType([Enum].Parse(GetType(ReportFieldSubTypes), frmSelect.ItemValue), ReportFieldSubTypes))
                                    objTextField = objSpecialty
                                    bFieldCreated = True
                                End If
                                frmSelect.Close()
                                frmSelect.Dispose()
                                frmSelect = Nothing
                        End Select

                        If bFieldCreated Then
                            fntField = ctlTextBox.Font
                            sFontName = fntField.FontFamily.Name
                            sngFontSize = fntField.Size
                            fntField = GetFontFromToolbar()
                            With objTextField
                                ctlTextBox.Text = BuildFieldDisplayName(objTextField)
                                .Size = ctlAR.Size
                                .VerticalAlignment = CType(ctlTextBox.VerticalAlignment, ReportVerticalAlignment)
                                .Alignment = CType(ctlTextBox.Alignment, ReportTextAlignment)
                                .BackColor = ctlTextBox.BackColor
                                .Font = fntField
                                .ForeColor = ctlTextBox.ForeColor
                                .WordWrap = ctlTextBox.WordWrap
                                .MultiLine = ctlTextBox.MultiLine
                            End With
                            ctlTextBox.Font = fntField
                            objField = objTextField
                        End If

                    Case ReportFieldTypes.Line
                        bFieldCreated = True
                        objLine = New CFieldLine(objSection)
                        objField = objLine
                        ctlLine = CType(ctlAR, DataDynamics.ActiveReports.Line)
                        With ctlLine
                            ' Each end point of the line is clamped to 0 on its own, so a line
                            ' dragged past the section edge is kept inside the section on both
                            ' axes.
                            If .X2 < 0 Then
                                .X2 = 0
                            End If
                            If .Y2 < 0 Then
                                .Y2 = 0
                            End If
                            If .X1 < 0 Then
                                .X1 = 0
                            End If
                            If .Y1 < 0 Then
                                .Y1 = 0
                            End If
                        End With
                        With objLine
                            .X1 = ctlLine.X1
                            .X2 = ctlLine.X2
                            .Y1 = ctlLine.Y1
                            .Y2 = ctlLine.Y2
                            .LineColor = ctlLine.LineColor
                            .LineStyle = CType(ctlLine.LineStyle, ReportLineStyle)
                            ' Convert.ToInt32 on a Single rounds to the nearest whole number, with
                            ' halves going to the even one. For example, 1.5 becomes 2, 2.5
                            ' becomes 2 and 0.4 becomes 0, so the stored weight can differ from
                            ' the control's weight.
                            .LineWeight = Convert.ToInt32(ctlLine.LineWeight)
                        End With

                    Case ReportFieldTypes.Logo
                        bFieldCreated = True
                        objLogo = New CFieldLogo(objSection)
                        objField = objLogo
                        ctlPicture = CType(ctlAR, DataDynamics.ActiveReports.Picture)
                        ' For logos the image and SizeMode go from the field to the control, the
                        ' reverse of the size and line settings, which go from the control to the
                        ' field.
                        ctlPicture.Image = objLogo.GetImage()
                        With objLogo
                            .Size = ctlPicture.Size
                            .LineColor = ctlPicture.LineColor
                            .LineStyle = CType(ctlPicture.LineStyle, ReportLineStyle)
                            .LineWeight = Convert.ToInt32(ctlPicture.LineWeight)
                            ctlPicture.SizeMode = CType(.SizeMode, SizeModes)
                        End With

                    Case ReportFieldTypes.Shape
                        bFieldCreated = True
                        objShape = New CFieldShape(objSection)
                        ' New shapes always start as rectangles.
                        objShape.ShapeStyle = ReportShapeStyle.Rectangle
                        objField = objShape
                        ctlShape = CType(ctlAR, DataDynamics.ActiveReports.Shape)
                        With objShape
                            .Size = ctlShape.Size
                            .LineColor = ctlShape.LineColor
                            .LineStyle = CType(ctlShape.LineStyle, ReportLineStyle)
                            .LineWeight = Convert.ToInt32(ctlShape.LineWeight)
                        End With
                End Select

                If bFieldCreated Then
                    With objField
                        ' Lines are placed by their X1/Y1/X2/Y2 end points, which were copied
                        ' above. Writing Location as well would set their position a second time.
                        If .FieldType <> ReportFieldTypes.Line Then
                            .Location = ctlAR.Location
                        End If
                        .ARName = ctlAR.Name
                        .SetParent(objSection)
                    End With
                    ' The Tag now holds the field object rather than being empty. The next
                    ' selection change therefore does not take the new-control path for this
                    ' control, and the paste branch skips it because the tag is no longer a
                    ' String.
                    ctlAR.Tag = objField
                    objSection.Fields().Add(objField)
                Else
                    ' A cancelled dialog leaves no field, so the control is removed. The section
                    ' is selected first, so the selection no longer refers to the control being
                    ' removed.
                    dsgnAR.Selection.Clear()
                    dsgnAR.Selection.Select(secAR)
                    secAR.Controls.Remove(ctlAR)
                End If
            Else
                ' After a paste several controls can be selected, so every selected control is
                ' checked.
                For nIndex = 0 To dsgnAR.Selection.Count - 1
                    objSelected = dsgnAR.Selection(nIndex)
                    If objSelected.GetType().IsSubclassOf(GetType(ARControl)) Then
                        ctlAR = CType(objSelected, ARControl)
                        ' Only a non-empty String tag is parsed here. A control whose Tag already
                        ' holds a field object fails the GetType() Is GetType(String) test and is
                        ' left alone, so an attached field is never created twice.
                        If ctlAR.Tag IsNot Nothing AndAlso ctlAR.Tag.GetType() Is GetType(String) AndAlso ctlAR.Tag.ToString().Length > 0 Then
                            objField = GetGARMEREXField(ctlAR)
                            If objField Is Nothing Then
                                objSection = GetGARMEREXSection(CType(ctlAR.Parent, DataDynamics.ActiveReports.Section))
                                ' The pasted field is rebuilt in the section the control was
                                ' pasted into, which need not be the section it was copied from.
                                objField = CField.FromString(ctlAR.Tag.ToString(), objSection)
                                If objField.GetType().IsSubclassOf(GetType(CFieldText)) Then
                                    objTextField = CType(objField, CFieldText)
                                    ctlTextBox = CType(ctlAR, DataDynamics.ActiveReports.TextBox)
                                    ' The font is cloned so the field gets its own Font object
                                    ' instead of sharing the control's instance.
                                    objTextField.Font = CType(ctlTextBox.Font.Clone(), Font)
                                    ctlTextBox.Text = BuildFieldDisplayName(objTextField)
                                End If
                                ' Position is taken from where the pasted control landed, not from
                                ' the values held in the tag text.
                                objField.LeftValue = ctlAR.Left
                                objField.TopValue = ctlAR.Top
                                If objField.FieldType = ReportFieldTypes.Line Then
                                    objLine = CType(objField, CFieldLine)
                                    ctlLine = CType(ctlAR, DataDynamics.ActiveReports.Line)
                                    objLine.X2 = ctlLine.X2
                                    objLine.Y2 = ctlLine.Y2
                                End If
                                objField.ARName = ctlAR.Name
                                ctlAR.Tag = objField
                                objSection.Fields().Add(objField)
                            End If
                        End If
                    End If
                Next
            End If

            ' The toolbars and property grid are refreshed after every selection change, including
            ' one where no field was created.
            selChangeReportToolbar()
            selChangeLayoutToolbar()
            selChangePropGrid()
        End If
    End Sub

    '*****************************************************************************************************************
    'dsgnAR_LayoutChanged
    '
    'Description: This code runs as part of the dsgnAR_LayoutChanged Event.  It keeps the report definition in step with
    '  the controls and sections of the designer.
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  DataDynamics.ActiveReports.Design.LayoutChangedArgs
    '
    'Returns:                                   Nothing
    '*****************************************************************************************************************
    Private Sub dsgnAR_LayoutChanged(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Design.LayoutChangedArgs) Handles dsgnAR.LayoutChanged
        Dim nCount As Integer                                       ' Counter of fields or selected controls
        Dim nIndex As Integer                                       ' Loop index
        Dim ctlAR As ARControl                                      ' Report control
        Dim secAR As DataDynamics.ActiveReports.Section             ' Report section
        Dim objField As CField                                      ' Report field
        Dim objFields As CFields                                    ' Fields of a section
        Dim objSection As CSection                                  ' Report section definition
        Dim objSelected As Object                                   ' Selected designer object
        Dim ctlLine As DataDynamics.ActiveReports.Line              ' Moved line control
        Dim objLine As CFieldLine                                   ' Moved line field
        Dim objTextField As CFieldText                              ' Resized text field
        Dim objGraphic As CFieldGraphicSize                         ' Resized graphic field
        Dim ctlSizeLine As DataDynamics.ActiveReports.Line          ' Resized line control
        Dim objSizeLine As CFieldLine                               ' Resized line field

        Try
            If Not m_bLoading Then
                nCount = 0
                Select Case e.Type
                    Case CType(0, LayoutChangeType)

                    Case CType(1, LayoutChangeType)
                        ' This case drops the report field whose control no longer exists in the
                        ' designer.
                        For Each secAR In dsgnAR.Report.Sections
                            objSection = GetGARMEREXSection(secAR)
                            objFields = objSection.Fields()
                            nCount = 0
                            ' Fields() is read again on each pass, and the index only moves on
                            ' when the field's control still exists, so RemoveAt does not skip the
                            ' next field. Exit For leaves the section loop as well, so one call
                            ' removes at most one field across all sections.
                            Do While nCount < objFields.Count
                                objField = objSection.Fields()(nCount)
                                If DoesARFieldExist(objField) Then
                                    nCount += 1
                                Else
                                    objFields.RemoveAt(nCount)
                                    Exit For
                                End If
                            Loop
                        Next

                    ' This case handles moved controls by copying each selected control's new
                    ' position into its field.
                    Case CType(2, LayoutChangeType)
                        nCount = dsgnAR.Selection.Count
                        For nIndex = 0 To nCount - 1
                            objSelected = dsgnAR.Selection(nIndex)
                            If objSelected.GetType().IsSubclassOf(GetType(ARControl)) Then
                                ctlAR = CType(objSelected, ARControl)
                                objField = GetGARMEREXField(ctlAR)
                                ' Every selected control is expected to carry a field here. A
                                ' Nothing result throws, and the Catch below wraps that exception
                                ' in a ReportEngineException.
                                If objField.FieldType = ReportFieldTypes.Line Then
                                    objLine = CType(objField, CFieldLine)
                                    ctlLine = CType(ctlAR, DataDynamics.ActiveReports.Line)
                                    With ctlLine
                                        If .X2 < 0 Then
                                            .X2 = 0
                                        End If
                                        If .Y2 < 0 Then
                                            .Y2 = 0
                                        End If
                                        If .X1 < 0 Then
                                            .X1 = 0
                                        End If
                                        If .Y1 < 0 Then
                                            .Y1 = 0
                                        End If
                                        objLine.X2 = .X2
                                        objLine.Y2 = .Y2
                                        objLine.X1 = .X1
                                        objLine.Y1 = .Y1
                                    End With
                                Else
                                    If ctlAR.Left < 0 Then
                                        ctlAR.Left = 0
                                    End If
                                    If ctlAR.Top < 0 Then
                                        ctlAR.Top = 0
                                    End If
                                    objField.Location = ctlAR.Location
                                End If
                            End If
                        Next

                    ' This case handles resized controls. Text and graphic fields store the new
                    ' size, and lines store their clamped end points.
                    Case CType(3, LayoutChangeType)
                        nCount = dsgnAR.Selection.Count
                        For nIndex = 0 To nCount - 1
                            objSelected = dsgnAR.Selection(nIndex)
                            If objSelected.GetType().IsSubclassOf(GetType(ARControl)) Then
                                ctlAR = CType(objSelected, ARControl)
                                objField = GetGARMEREXField(ctlAR)
                                If ctlAR.Left < 0 Then
                                    ctlAR.Left = 0
                                End If
                                If ctlAR.Top < 0 Then
                                    ctlAR.Top = 0
                                End If
                                Select Case objField.FieldType
                                    Case ReportFieldTypes.Database, ReportFieldTypes.FreeText, ReportFieldTypes.Specialty, ReportFieldTypes.Concatenation
                                        objTextField = CType(objField, CFieldText)
                                        objTextField.Size = ctlAR.Size
                                        objTextField.Location = ctlAR.Location
                                    Case ReportFieldTypes.Logo, ReportFieldTypes.Shape
                                        objGraphic = CType(objField, CFieldGraphicSize)
                                        objGraphic.Size = ctlAR.Size
                                        objGraphic.Location = ctlAR.Location
                                    Case ReportFieldTypes.Line
                                        objSizeLine = CType(objField, CFieldLine)
                                        ctlSizeLine = CType(ctlAR, DataDynamics.ActiveReports.Line)
                                        With ctlSizeLine
                                            If .X2 < 0 Then
                                                .X2 = 0
                                            End If
                                            If .Y2 < 0 Then
                                                .Y2 = 0
                                            End If
                                            If .X1 < 0 Then
                                                .X1 = 0
                                            End If
                                            If .Y1 < 0 Then
                                                .Y1 = 0
                                            End If
                                            objSizeLine.X1 = .X1
                                            objSizeLine.Y1 = .Y1
                                            objSizeLine.X2 = .X2
                                            objSizeLine.Y2 = .Y2
                                        End With
                                End Select
                            End If
                        Next

                    Case CType(5, LayoutChangeType)

                    Case CType(7, LayoutChangeType)
                        RemoveSectionWithDeleteKey()

                    ' Every section's height is copied, not only the section that changed.
                    Case CType(6, LayoutChangeType)
                        For Each secAR In dsgnAR.Report.Sections
                            objSection = GetGARMEREXSection(secAR)
                            objSection.Height = secAR.Height
                        Next

                    Case CType(8, LayoutChangeType)
                        SaveReorderedSections()

                    Case CType(11, LayoutChangeType)
                        ' The report's print width is forced back to the stored m_objReport value,
                        ' so a width change made in the designer is undone.
                        dsgnAR.Report.PrintWidth = m_objReport.PrintWidth

                    Case CType(9, LayoutChangeType)

                End Select

                ' After any layout change the property grid is refreshed and the pointer button is
                ' pushed again, so the next click selects instead of placing another control.
                pgProperty.Refresh()
                ClearARToolbar()
                tbbPointer.Pushed = True
            End If
        Catch ex As Exception
            ' Any failure is passed on as a ReportEngineException that wraps the original exception.
            Throw New ReportEngineException(ex)
        End Try
    End Sub

    '*****************************************************************************************************************
    'frmReportDesigner_Closing
    '
    'Description: This code runs as part of the frmReportDesigner_Closing Event.  It gives the user an opportunity to save
    '  if something has changed.
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  System.ComponentModel.CancelEventArgs
    '
    'Returns:                                   Nothing
    '
    '*****************************************************************************************************************
    Private Sub frmReportDesigner_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing is cancelled when ExitWithoutSaving returns False, so the form stays open.
        e.Cancel = Not ExitWithoutSaving()
    End Sub

    '*****************************************************************************************************************
    'frmReportDesigner_Load
    '
    'Description: This code runs as part of the frmReportDesigner Load Event.  It initializes the form properties and sets the toolbars
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  Event Arguments System.EventArgs
    '
    'Returns:                                   Nothing
    '*****************************************************************************************************************
    Private Sub frmReportDesigner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim drnWorkingArea As Rectangle                             ' Holds the working area of the screen

        ' Initalize the dropdown lists for fonts and font sizes
        fillFonts()
        fillFontSizes()

        ' Sets up the toolbars so that no Report Controls are available
        setModes(GARMEREXToolbarModes.noControls)

        ' Give focus to the Designer Control
        dsgnAR.Focus()

        ' If the the window is in Normal State (as opposed to Minimized or Maximized, set the window to take up the largest
        '  part of the screen.
        If (Me.WindowState = FormWindowState.Normal) Then
            ' The working area leaves out the taskbar and docked bars of the primary screen.
            drnWorkingArea = Screen.PrimaryScreen.WorkingArea

            ' A 15-pixel margin is left on every side. For example, a 1920 x 1040 working area at
            ' (0,0) gives a form of 1890 x 1010 at (15,15).
            Me.Size = New Size(drnWorkingArea.Width - 30,
                drnWorkingArea.Height - 30)
            Me.Location = New Point(drnWorkingArea.Left + 15,
                drnWorkingArea.Top + 15)
        End If
    End Sub

    '*****************************************************************************************************************
    'cmdSave_Click
    '
    'Description: This code runs as part of the cmdOK_Click Event.  It saves the report.
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  Event Arguments System.EventArgs
    '
    'Returns:                                   Nothing
    '*****************************************************************************************************************
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' DialogResult is set only when SaveReport returns True, so a failed save leaves the form
        ' open. Closing still runs frmReportDesigner_Closing.
        If SaveReport() Then Me.DialogResult = DialogResult.OK
    End Sub

    '*****************************************************************************************************************
    'cmdExit_Click
    '
    'Description: This code runs as part of the cmdCancel Event.  It allows the user to exit without saving.
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  Event Arguments System.EventArgs
    '
    'Returns:                                   Nothing
    '*****************************************************************************************************************
    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Close raises the Closing event, where the user can still cancel to save.
        Me.Close()
    End Sub

    '*****************************************************************************************************************
    'cmdSort_Click
    '
    'Description: This code runs as part of the cmdSort_Click Event.  It allows the user to sort the report.
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  Event Arguments System.EventArgs
    '
    'Returns:                                   Nothing
    '*****************************************************************************************************************
    Private Sub cmdSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSort.Click
        Dim tmpSort As frmSort                  ' Used to store the sort form

        SetWaitCursor(True)
        tmpSort = New frmSort(m_objReport)
        SetWaitCursor(False)

        If (SetupModalDialog(tmpSort, True, Nothing) = DialogResult.OK) Then
            ' Sorting changes m_objReport rather than the layout, so the designer is marked dirty
            ' by hand to count it as an unsaved change.
            dsgnAR.IsDirty = True
        End If
    End Sub

#Region "Specifc Menu Control Events"

    '*****************************************************************************************************************
    'mnuARControlCopy_Click
    '
    'Description: This code runs as part of the mnuARControlCopy_Click Event.  It allows the user to copy resources.
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  Event Arguments System.EventArgs
    '
    'Returns:                                   Nothing
    '*****************************************************************************************************************
    Private Sub mnuARControlCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuARControlCopy.Click
        dsgnAR.ExecuteAction(CType(5, DesignerAction))
    End Sub

    '*****************************************************************************************************************
    'mnuARControlCut_Click
    '
    'Description: This code runs as part of the mnuARControlCut_Click Event.  It allows the user to cut resources.
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  Event Arguments System.EventArgs
    '
    'Returns:                                   Nothing
    '*****************************************************************************************************************
    Private Sub mnuARControlCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuARControlCut.Click
        dsgnAR.ExecuteAction(CType(3, DesignerAction))
    End Sub

    '*****************************************************************************************************************
    'mnuARControlPaste_Click
    '
    'Description: This code runs as part of the mnuARControlPaste_Click Event.  It allows the user to paste resources.
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  Event Arguments System.EventArgs
    '
    'Returns:                                   Nothing
    '*****************************************************************************************************************
    Private Sub mnuARControlPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuARControlPaste.Click
        dsgnAR.ExecuteAction(CType(4, DesignerAction))
    End Sub

    '*****************************************************************************************************************
    'mnuARControlDelete_Click
    '
    'Description: This code runs as part of the mnuARControlDelete_Click Event.  It allows the user to delete resources.
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  Event Arguments System.EventArgs
    '
    'Returns:                                   Nothing
    '*****************************************************************************************************************
    Private Sub mnuARControlDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuARControlDelete.Click
        dsgnAR.ExecuteAction(CType(8, DesignerAction))
    End Sub

    '*****************************************************************************************************************
    'mnuARControlFront_Click
    '
    'Description: This code runs as part of the mnuARControlFront_Click Event.  It allows the user to front the object.
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  Event Arguments System.EventArgs
    '
    'Returns:                                   Nothing
    '*****************************************************************************************************************
    Private Sub mnuARControlFront_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuARControlFront.Click
        dsgnAR.ExecuteAction(CType(38, DesignerAction))
    End Sub

    '*****************************************************************************************************************
    'mnuARControlBack_Click
    '
    'Description: This code runs as part of the mnuARControlBack_Click Event.  It allows the user to back the object.
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  Event Arguments System.EventArgs
    '
    'Returns:                                   Nothing
    '*****************************************************************************************************************
    Private Sub mnuARControlBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuARControlBack.Click
        dsgnAR.ExecuteAction(CType(39, DesignerAction))
    End Sub
#End Region

#Region "Documentor Code"
    '*****************************************************************************************************************
    'cmdRun_Click
    '
    '
    'Description: This code runs when the user chooses to run the report dynamically.
    '
    'Parameters: 2
    '       sender:                             sender Object
    '       e:                                  Event Arguments System.EventArgs
    '
    'Returns:                                   Nothing
    '
    '*****************************************************************************************************************
    Private Sub cmdRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRun.Click
        ' The result of CopyObjects is run instead of m_objReport itself.
        m_objReport.Parent.Parent.RaiseRunDynamic(m_objReport.CopyObjects)
    End Sub

#End Region

#End Region

End Class
