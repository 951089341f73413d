' Keeps the report designer's toolbars, font boxes, property grid and context menu in step with
' the designer's current selection, and turns toolbar clicks into designer actions. The selChange
' methods read dsgnAR.Selection and set button states, font boxes and the property grid. The click
' handlers parse each button's Tag into a toolbar enum and act through dsgnAR. Whenever the
' designer changes a text box's font or alignment, the change is also copied into the matching
' CFieldText, so the two stay in step. m_bSettingFontBoxes stops setFont from writing the
' selection's own fonts back to it while selChangeReportToolbar fills the font boxes.
Option Strict On

Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Design
Imports DataDynamics.ActiveReports.Design.Designer
Imports System.Globalization

Partial Public Class frmReportDesigner
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Report Toolbar Code "

#Region " Report Toolbar Selection Changed Code "

    ' True while the font and size boxes are being filled from the selection.
    Private m_bSettingFontBoxes As Boolean

    ''' <summary>
    ''' Gathers the distinct font names and rounded sizes of the selected text-type fields so the
    ''' font boxes can show a shared value or go blank. It also sets the bold, italic and underline
    ''' buttons and the delete and remove-group buttons.
    ''' </summary>
    Private Sub selChangeReportToolbar()
        Dim oSelection As Object
        Dim selControl As ARControl
        Dim selSection As Section
        Dim selARReport As ActiveReport
        Dim aFonts As New ArrayList
        Dim aFontSize As New ArrayList
        Dim bBold As Boolean
        Dim bItalic As Boolean
        Dim bUnderline As Boolean
        Dim nNumItems As Integer
        Dim nIndex As Integer
        Dim szFont As String
        Dim garmerexFX As CFieldText
        Dim pFontSize As Single
        Dim pFontSizeInt As Int32

        Try
            nNumItems = dsgnAR.Selection.Count

            nNumItems = dsgnAR.Selection.Count
            ' With nothing selected, the buttons and font boxes keep their previous state.
            If nNumItems = 0 Then Return

            'search to see if selection of all one type...i.e. all text box selections, etc
            For nIndex = 0 To nNumItems - 1

                oSelection = dsgnAR.Selection.Item(nIndex)

                selSection = Nothing
                selControl = Nothing
                selARReport = Nothing

                ' IsSubclassOf is false for the exact base type, so only types derived from
                ' ARControl or Section match, while the report itself is matched by exact type.
                If oSelection.GetType().IsSubclassOf(GetType(DataDynamics.ActiveReports.ARControl)) Then
                    selControl = CType(oSelection, ARControl)
                ElseIf oSelection.GetType().IsSubclassOf(GetType(DataDynamics.ActiveReports.Section)) Then
                    selSection = CType(oSelection, Section)
                ElseIf oSelection.GetType Is GetType(DataDynamics.ActiveReports.ActiveReport) Then
                    selARReport = CType(oSelection, ActiveReport)
                End If

                If selControl IsNot Nothing Then
                    'valid control
                    Dim fieldInfo As CField = GetGARMEREXField(selControl)
                    If fieldInfo IsNot Nothing Then
                        Select Case fieldInfo.FieldType
                            Case ReportFieldTypes.Database, _
                                 ReportFieldTypes.FreeText, _
                                 ReportFieldTypes.Specialty, _
                                 ReportFieldTypes.Concatenation

                                garmerexFX = CType(GetGARMEREXField(selControl), CFieldText)
                                ' Bold, underline and italic come only from the first text field
                                ' found, because aFonts is empty only until that field is added.
                                ' Later fields do not change the button states.
                                If aFonts.Count = 0 Then
                                    bBold = garmerexFX.Font.Bold
                                    bUnderline = garmerexFX.Font.Underline
                                    bItalic = garmerexFX.Font.Italic
                                End If
                                szFont = garmerexFX.Font.Name
                                If aFonts.Contains(szFont) = False Then aFonts.Add(szFont)
                                pFontSize = garmerexFX.Font.Size
                                ' Convert.ToInt32 rounds to nearest with ties to even, so 9.75 and
                                ' 10 both become 10 and count as one size, and 10.5 also becomes
                                ' 10.
                                pFontSizeInt = Convert.ToInt32(pFontSize)
                                If aFontSize.Contains(pFontSizeInt) = False Then aFontSize.Add(pFontSizeInt)

                        End Select
                    End If

                End If

                ' This is reassigned on every pass, so the value left after the loop is the one
                ' for the last selected item, and the same holds for tbbRemoveGroup.
                tbbDeleteField.Enabled = selControl IsNot Nothing

                If selSection Is Nothing Then
                    tbbRemoveGroup.Enabled = False
                Else
                    Select Case selSection.Type
                        Case SectionType.GroupHeader, SectionType.GroupFooter
                            tbbRemoveGroup.Enabled = True
                        Case Else
                            tbbRemoveGroup.Enabled = False
                    End Select
                End If
            Next

            If nNumItems > 0 Then
                ' If nothing selected was a text field, the flags are still False and all three
                ' buttons are released.
                tbbBold.Pushed = bBold
                tbbUnderline.Pushed = bUnderline
                tbbItalic.Pushed = bItalic
            End If


            'fonts
            m_bSettingFontBoxes = True
            ' Two or more distinct names blank the box. One name shows it. None keeps the current
            ' text and falls back to "Arial" only when the box is empty.
            If aFonts.Count > 1 Then
                cboFont.Text = Nothing
            ElseIf aFonts.Count = 1 Then
                cboFont.Text = aFonts.Item(0).ToString
            ElseIf cboFont.Text Is Nothing OrElse cboFont.Text.Length = 0 Then
                cboFont.Text = "Arial"
            End If

            'font size
            If aFontSize.Count > 1 Then
                cboSize.Text = Nothing
            ElseIf aFontSize.Count = 1 Then
                cboSize.Text = Convert.ToString(aFontSize.Item(0))
            ElseIf cboSize.Text Is Nothing OrElse cboSize.Text.Length = 0 Then
                cboSize.Text = Convert.ToString(10)
            End If

            Exit Sub


        Catch oEx As Exception
            Throw New ReportEngineException(oEx)
        Finally
            ' Finally runs even after Exit Sub or an exception, so the guard flag is always
            ' cleared and later user choices in the boxes do reach setFont.
            m_bSettingFontBoxes = False
        End Try
    End Sub

    ''' <summary>
    ''' Picks a layout toolbar mode from the number of selected items, and for a single item also
    ''' from the name of its immediate base type.
    ''' </summary>
    Private Sub selChangeLayoutToolbar()
        Dim intSelectionCount As Integer

        intSelectionCount = dsgnAR.Selection.Count
        If intSelectionCount = 0 Then
            ' A single Section, or a single item whose immediate base type is Object, counts as no
            ' controls. Only a different base type makes a single control.
            setModes(GARMEREXToolbarModes.noControls)
        ElseIf intSelectionCount = 1 AndAlso (dsgnAR.Selection.Item(0).GetType.BaseType.ToString <> "DataDynamics.ActiveReports.Section") AndAlso _
         (dsgnAR.Selection.Item(0).GetType.BaseType.ToString <> "System.Object") Then
            setModes(GARMEREXToolbarModes.singleControl)
        ElseIf intSelectionCount = 1 Then
            setModes(GARMEREXToolbarModes.noControls)
        ElseIf intSelectionCount = 2 Then
            setModes(GARMEREXToolbarModes.twoControls)
        ElseIf intSelectionCount > 2 Then
            setModes(GARMEREXToolbarModes.multiControls)
        End If
    End Sub

    ''' <summary>
    ''' Shows in the property grid the wrapper objects behind the selection instead of the raw
    ''' designer objects. A control maps to its GARMEREX field, a section to its GARMEREX section,
    ''' and the report to m_objReport.
    ''' </summary>
    Private Sub selChangePropGrid()
        Dim intLoop As Integer = dsgnAR.Selection.Count - 1
        Dim oSelection As Object
        Dim selControl As ARControl
        Dim aSelect As New ArrayList
        Dim oTemp As Object
        Dim selARReport As ActiveReport
        Dim selSection As Section

        Try

            For intLoop = 0 To dsgnAR.Selection.Count - 1

                oSelection = dsgnAR.Selection.Item(intLoop)
                selSection = Nothing
                selControl = Nothing
                selARReport = Nothing

                If oSelection.GetType().IsSubclassOf(GetType(DataDynamics.ActiveReports.ARControl)) Then
                    selControl = CType(oSelection, ARControl)
                    oTemp = GetGARMEREXField(selControl)
                ElseIf oSelection.GetType().IsSubclassOf(GetType(DataDynamics.ActiveReports.Section)) Then
                    selSection = CType(oSelection, Section)
                    oTemp = GetGARMEREXSection(selSection)
                ElseIf oSelection.GetType Is GetType(DataDynamics.ActiveReports.ActiveReport) Then
                    selARReport = CType(oSelection, ActiveReport)
                    oTemp = m_objReport
                End If

                If oTemp IsNot Nothing Then
                    aSelect.Add(oTemp)
                End If
            Next

            ' If no wrapper object was found, the grid falls back to the whole report rather than
            ' showing nothing.
            If aSelect.Count = 0 Then
                pgProperty.SelectedObject = m_objReport
            Else
                ' SelectedObjects lets the grid show and edit the properties the selected wrappers
                ' have in common.
                pgProperty.SelectedObjects = aSelect.ToArray
            End If

        Catch oEx As Exception
            Throw New ReportEngineException(oEx)
        End Try

    End Sub
#End Region

    Private Sub tlbLayout_ButtonClick(ByVal sender As System.Object, _
       ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbLayout.ButtonClick

        ' The button's Tag holds the numeric GARMEREXLayoutToolbar value as text.
        executeLayoutAction(e.Button.Tag.ToString)

    End Sub

    ''' <summary>
    ''' Tag holds a ReportFieldTypes value as text, or a negative number for the pointer button. A
    ''' Tag that is not numeric makes Convert.ToInt32 throw here, and nothing catches it.
    ''' </summary>
    Private Sub tlbARToolbox_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbARToolbox.ButtonClick
        Dim nValue As Integer
        Dim szValue As String

        szValue = e.Button.Tag.ToString
        nValue = Convert.ToInt32(szValue)
        If nValue < 0 Then
            'push the pointer button
            dsgnAR.ToolBoxItem = Nothing
        Else
            'determine whether logo, free text, database, textbox, etc.
            m_nGarmerexFieldType = CType(nValue, ReportFieldTypes)
            Select Case m_nGarmerexFieldType
                Case ReportFieldTypes.Database, _
                    ReportFieldTypes.FreeText, _
                    ReportFieldTypes.Specialty, _
                    ReportFieldTypes.Concatenation
                    ' All four text-like field types are drawn as an ActiveReports Textbox. They
                    ' differ only in the field type stored above.
                    dsgnAR.ToolBoxItem = "Textbox"
                Case ReportFieldTypes.Line
                    dsgnAR.ToolBoxItem = "Line"
                Case ReportFieldTypes.Logo
                    dsgnAR.ToolBoxItem = "Picture"
                Case ReportFieldTypes.Shape
                    dsgnAR.ToolBoxItem = "Shape"
            End Select

        End If
        ' The clicked button is pushed after ClearARToolbar runs, so whatever that call resets,
        ' this button ends up pushed.
        ClearARToolbar()
        e.Button.Pushed = True


    End Sub

    Private Sub tlbReport_ButtonClick(ByVal sender As System.Object, _
       ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbReport.ButtonClick

        executeReportAction(e.Button.Tag.ToString, e)

    End Sub

    ''' <summary>
    ''' Gets a report toolbar button's pushed state from the designer, and also its enabled state
    ''' for every action except the three font toggles. Those keep whatever Enabled value they
    ''' already had.
    ''' </summary>
    Private Sub setStatus(ByVal nToolbar As GARMEREXReportToolbar, ByVal toolbutton As ToolBarButton)
        Dim tbAction As DesignerAction = getActionFromReportEnum(nToolbar)
        Select Case tbAction
            Case DesignerAction.FontBoldToggle, _
                    DesignerAction.FontItalicToggle, DesignerAction.FontUnderlineToggle
            Case Else
                toolbutton.Enabled = dsgnAR.QueryActionEnabled(tbAction)
        End Select
        toolbutton.Pushed = dsgnAR.QueryActionChecked(tbAction)
    End Sub

    Private Sub executeLayoutAction(ByVal szActionTool As String)
        Dim nActionTool As GARMEREXLayoutToolbar
        Try

            ' Val reads the leading number of the tag, so "12abc" gives 12. Values with no
            ' matching case do nothing.
            nActionTool = CType(Convert.ToInt32(Val(szActionTool)), GARMEREXLayoutToolbar)
            Select Case nActionTool
                Case GARMEREXLayoutToolbar.AlignBottom
                    dsgnAR.ExecuteAction(DesignerAction.AlignControlsBottoms)
                Case GARMEREXLayoutToolbar.AlignCenter
                    dsgnAR.ExecuteAction(DesignerAction.AlignControlsCenters)
                Case GARMEREXLayoutToolbar.AlignLeft
                    dsgnAR.ExecuteAction(DesignerAction.AlignControlsLefts)
                Case GARMEREXLayoutToolbar.AlignMiddle
                    dsgnAR.ExecuteAction(DesignerAction.AlignControlsMiddles)
                Case GARMEREXLayoutToolbar.AlignRight
                    dsgnAR.ExecuteAction(DesignerAction.AlignControlsRights)
                Case GARMEREXLayoutToolbar.AlignTop
                    dsgnAR.ExecuteAction(DesignerAction.AlignControlsTops)
                Case GARMEREXLayoutToolbar.AlignToGrid
                    dsgnAR.ExecuteAction(DesignerAction.AlignControlsToGrid)
                Case GARMEREXLayoutToolbar.BringToFront
                    dsgnAR.ExecuteAction(DesignerAction.ControlBringtoFront)
                Case GARMEREXLayoutToolbar.CenterHorizontal
                    dsgnAR.ExecuteAction(DesignerAction.CenterControlsHorizontally)
                Case GARMEREXLayoutToolbar.CenterVertical
                    dsgnAR.ExecuteAction(DesignerAction.CenterControlsVertically)
                Case GARMEREXLayoutToolbar.HorizontalSpaceDecrease
                    dsgnAR.ExecuteAction(DesignerAction.DecreaseHorizSpace)
                Case GARMEREXLayoutToolbar.HorizontalSpaceEqual
                    dsgnAR.ExecuteAction(DesignerAction.MakeHorizSpaceEqual)
                Case GARMEREXLayoutToolbar.HorizontalSpaceIncrease
                    dsgnAR.ExecuteAction(DesignerAction.IncreaseHorizSpace)
                Case GARMEREXLayoutToolbar.HorizontalSpaceRemove
                    dsgnAR.ExecuteAction(DesignerAction.RemoveHorizSpace)
                Case GARMEREXLayoutToolbar.SameHeight
                    dsgnAR.ExecuteAction(DesignerAction.MakeControlsSameHeight)
                Case GARMEREXLayoutToolbar.SameSize
                    dsgnAR.ExecuteAction(DesignerAction.MakeControlsSameSize)
                Case GARMEREXLayoutToolbar.SameWidth
                    dsgnAR.ExecuteAction(DesignerAction.MakeControlsSameWidth)
                Case GARMEREXLayoutToolbar.SendToBack
                    dsgnAR.ExecuteAction(DesignerAction.ControlSendtoBack)
                Case GARMEREXLayoutToolbar.SizeToGrid
                    dsgnAR.ExecuteAction(DesignerAction.SizeControlstoGrid)
                Case GARMEREXLayoutToolbar.VerticalSpaceDecrease
                    dsgnAR.ExecuteAction(DesignerAction.DecreaseVertSpace)
                Case GARMEREXLayoutToolbar.VerticalSpaceEqual
                    dsgnAR.ExecuteAction(DesignerAction.MakeVertSpaceEqual)
                Case GARMEREXLayoutToolbar.VerticalSpaceIncrease
                    dsgnAR.ExecuteAction(DesignerAction.IncreaseVertSpace)
                Case GARMEREXLayoutToolbar.VerticalSpaceRemove
                    dsgnAR.ExecuteAction(DesignerAction.RemoveVertSpace)
            End Select

        Catch oEx As Exception
            Throw New ReportEngineException(oEx)
        End Try
    End Sub

    ''' <summary>
    ''' Runs a report toolbar action. The group and delete cases change both the designer report and
    ''' m_objReport. Any other action runs through the designer and is then copied back from each
    ''' selected text box into its CFieldText.
    ''' </summary>
    Private Sub executeReportAction(ByVal action As String, _
       ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        Dim nAction As GARMEREXReportToolbar
        Dim tbAction As DesignerAction
        Dim nIndex As Integer
        Dim oSelection As Object
        Dim selControl As ARControl
        Dim selTextBox As TextBox
        Dim selSection As Section
        Dim garmerexField As CField
        Dim garmerexFT As CFieldText

        Try
            nAction = CType(Val(action), GARMEREXReportToolbar)
            Select Case nAction
                Case GARMEREXReportToolbar.ReorderGroups
                    tbAction = getActionFromReportEnum(nAction)
                    dsgnAR.ExecuteAction(tbAction)
                    ' Sections are saved and their names rebuilt only after the designer has
                    ' reordered them, so the saved order is the new one.
                    SaveReorderedSections()
                    BuildSectionNames()

                Case GARMEREXReportToolbar.GroupRemove
                    ' Acts only when exactly one Section-derived item is selected. Any other
                    ' selection makes the button do nothing.
                    If dsgnAR.Selection.Count = 1 AndAlso dsgnAR.Selection.Item(0).GetType.IsSubclassOf(GetType(DataDynamics.ActiveReports.Section)) Then
                        'get corresponding group header or footer section
                        selSection = CType(dsgnAR.Selection.Item(0), Section)
                        Dim szSectionName As String = selSection.Name
                        Dim szCorrespondingSection As String
                        If selSection.Type = SectionType.GroupHeader Then
                            ' The paired section's name is made by swapping the prefix. A header
                            ' named with mc_szGroupHeaderPrefix plus a suffix pairs with
                            ' mc_szGroupFooterPrefix plus the same suffix. A name shorter than the
                            ' prefix makes Substring throw, which the Catch wraps.
                            szCorrespondingSection = mc_szGroupFooterPrefix & szSectionName.Substring(mc_szGroupHeaderPrefix.Length)
                        Else
                            szCorrespondingSection = mc_szGroupHeaderPrefix & szSectionName.Substring(mc_szGroupFooterPrefix.Length)
                        End If
                        ' Both sections are removed from the GARMEREX report and from the designer
                        ' report, so the two models stay matched.
                        m_objReport.Sections().Remove(szSectionName)
                        m_objReport.Sections().Remove(szCorrespondingSection)
                        With dsgnAR.Report
                            .Sections.Remove(.Sections(szSectionName))
                            .Sections.Remove(.Sections(szCorrespondingSection))
                        End With
                        BuildSectionNames()
                    End If

                Case GARMEREXReportToolbar.GroupAdd
                    dsgnAR.Report.Sections.InsertGroupHF()

                    ' i counts nesting depth so each footer gets the same index as its header. For
                    ' GH1, GH2, Detail, GF2, GF1 the calls are GH1 to 0, GH2 to 1, GF2 to 1 and
                    ' GF1 to 0, because the footer decrements before AddSection and the header
                    ' increments after.
                    Dim i As Integer = 0

                    For Each sectionItem As Section In dsgnAR.Report.Sections
                        Select Case sectionItem.Type
                            Case SectionType.GroupHeader
                                AddSection(sectionItem, i)
                                i += 1
                            Case SectionType.GroupFooter
                                i -= 1
                                AddSection(sectionItem, i)
                        End Select
                    Next
                    BuildSectionNames()

                Case GARMEREXReportToolbar.FieldDelete

                    'delete first -- get rid of all the fields that we will be deleting
                    For nIndex = 0 To dsgnAR.Selection.Count - 1
                        oSelection = dsgnAR.Selection.Item(nIndex)
                        ' Every selected item must be a control whose Parent is a Section.
                        ' Otherwise DirectCast throws, and the error is wrapped in
                        ' ReportEngineException.
                        selControl = DirectCast(oSelection, ARControl)
                        selSection = DirectCast(selControl.Parent, DataDynamics.ActiveReports.Section)
                        selSection.Controls.Remove(selControl)
                    Next


                ' The other actions need the designer to apply the change first, so the loop below
                ' can read the new font and alignment from each text box.
                Case Else
                    'switch alignment in GARMEREX Field
                    tbAction = getActionFromReportEnum(nAction)
                    dsgnAR.ExecuteAction(tbAction)

                    'need to now loop through all items and set GARMEREX field
                    For nIndex = 0 To dsgnAR.Selection.Count - 1

                        oSelection = dsgnAR.Selection.Item(nIndex)
                        If oSelection.GetType().IsSubclassOf(GetType(DataDynamics.ActiveReports.ARControl)) Then
                            selControl = CType(oSelection, ARControl)
                            Dim szControlName As String = selControl.GetType.ToString

                            ' Compares the full type name, ignoring case, so only exact TextBox
                            ' instances are copied and derived types are skipped.
                            If String.Compare(szControlName, "DataDynamics.ActiveReports.TextBox", True) = 0 Then
                                selTextBox = CType(selControl, TextBox)
                                garmerexField = GetGARMEREXField(selTextBox)
                                garmerexFT = CType(garmerexField, CFieldText)
                                garmerexFT.Font = selTextBox.Font
                                ' CType converts the alignment enums by numeric value, so
                                ' ReportTextAlignment and ReportVerticalAlignment must use the
                                ' same numbers as the ActiveReports enums.
                                garmerexFT.Alignment = CType(selTextBox.Alignment(), ReportTextAlignment)
                                garmerexFT.VerticalAlignment = CType(selTextBox.VerticalAlignment, ReportVerticalAlignment)
                            End If

                        End If
                    Next
            End Select

            ' Runs after every case so the grid shows the values just changed.
            pgProperty.Refresh()

        Catch oEx As Exception
            Throw New ReportEngineException(oEx)
        End Try


    End Sub

    ''' <summary>
    ''' Maps only the nine report toolbar values that have a designer counterpart. Any other value
    ''' returns the default value of DesignerAction.
    ''' </summary>
    Private Function getActionFromReportEnum(ByVal nToolbar As GARMEREXReportToolbar) As DesignerAction
        Dim tbAction As DesignerAction

        Select Case nToolbar
            Case GARMEREXReportToolbar.Bold
                tbAction = DesignerAction.FontBoldToggle
            Case GARMEREXReportToolbar.Italic
                tbAction = DesignerAction.FontItalicToggle
            Case GARMEREXReportToolbar.Underline
                tbAction = DesignerAction.FontUnderlineToggle
            Case GARMEREXReportToolbar.ReorderGroups
                tbAction = DesignerAction.ReorderGroups
            Case GARMEREXReportToolbar.ViewGrid
                tbAction = DesignerAction.ViewGrid
            Case GARMEREXReportToolbar.AlignLeft
                tbAction = DesignerAction.AlignTextLeft
            Case GARMEREXReportToolbar.AlignCenter
                tbAction = DesignerAction.AlignTextCenter
            Case GARMEREXReportToolbar.AlignRight
                tbAction = DesignerAction.AlignTextRight
            Case GARMEREXReportToolbar.AlignJustify
                tbAction = DesignerAction.AlignTextJustified
        End Select

        Return tbAction

    End Function


    Private Sub cboFont_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFont.SelectedIndexChanged
        ' While selChangeReportToolbar is filling the boxes, the change events are ignored so the
        ' selection's own fonts are not written back to it.
        If Not m_bSettingFontBoxes Then setFont()
    End Sub

    Private Sub cboFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSize.SelectedIndexChanged
        If Not m_bSettingFontBoxes Then setFont()
    End Sub

    ''' <summary>
    ''' Builds a font from the two boxes and the three style buttons. It returns Nothing when the
    ''' size is blank, unparsable or not positive, or when the name is blank.
    ''' </summary>
    Private Function GetFontFromToolbar() As System.Drawing.Font
        Dim szFont As String = cboFont.Text
        Dim pFontSize As Single
        Dim Size As Double

        If (cboSize.Text IsNot Nothing) AndAlso (cboSize.Text.Length > 0) AndAlso _
            Double.TryParse(cboSize.Text, NumberStyles.Float, CultureInfo.CurrentCulture, Size) Then
            pFontSize = CSng(Size)
        End If

        If pFontSize > 0 AndAlso szFont IsNot Nothing AndAlso szFont.Length > 0 Then
            Return Utilities.Drawing.CreateFont(szFont, pFontSize, tbbBold.Pushed, tbbUnderline.Pushed, tbbItalic.Pushed, False)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Applies the toolbar font to every selected control whose type is exactly TextBox, in both
    ''' the designer and the GARMEREX field.
    ''' </summary>
    Private Sub setFont()
        Dim nNumItems As Integer
        Dim nIndex As Integer
        Dim oSelection As Object
        Dim oFont As Font
        Dim selTextBox As TextBox
        Dim fontText As CFieldText
        Dim fontClone As Font

        Try
            nNumItems = dsgnAR.Selection.Count
            oFont = GetFontFromToolbar()

            ' A blank size box after a mixed-size selection makes oFont Nothing, so choosing only
            ' a font name changes nothing until a size is set.
            If nNumItems = 0 OrElse oFont Is Nothing Then Return

            For nIndex = 0 To nNumItems - 1
                oSelection = dsgnAR.Selection.Item(nIndex)

                If oSelection.GetType Is GetType(DataDynamics.ActiveReports.TextBox) Then
                    selTextBox = CType(oSelection, TextBox)
                    fontText = DirectCast(GetGARMEREXField(selTextBox), CFieldText)
                    ' Each text box gets its own clone, which it shares with its field. Different
                    ' text boxes never share one font object.
                    fontClone = CType(oFont.Clone(), Font)
                    fontText.Font = fontClone
                    selTextBox.Font = fontClone
                End If

            Next
            pgProperty.Refresh()

            Exit Sub


        Catch oEx As Exception
            Throw New ReportEngineException(oEx)
        End Try
    End Sub

    ''' <summary>
    ''' Enables layout buttons by mode. Two controls can be aligned, sized and have spacing removed,
    ''' but equal, increase and decrease spacing need more than two. A single control keeps only
    ''' align-to-grid, centering and size-to-grid.
    ''' </summary>
    Private Sub setModes(ByVal tbModes As GARMEREXToolbarModes)
        ' Layout is suspended while the many buttons change and resumed once at the end.
        Me.SuspendLayout()

        Select Case tbModes
            Case GARMEREXToolbarModes.multiControls
                tbbAlignBottoms.Enabled = True
                tbbAlignCenters.Enabled = True
                tbbAlignLefts.Enabled = True
                tbbAlignMiddles.Enabled = True
                tbbAlignRights.Enabled = True
                tbbAligntoGrid.Enabled = True
                tbbAlignTops.Enabled = True
                tbbCenterHoriz.Enabled = True
                tbbCenterVert.Enabled = True
                tbbDecreaseHorizSpace.Enabled = True
                tbbDecreaseVertSpace.Enabled = True
                tbbIncreaseHorizSpace.Enabled = True
                tbbIncreaseVertSpace.Enabled = True
                tbbMakeHorizSpaceEqual.Enabled = True
                tbbMakeSameHeight.Enabled = True
                tbbMakeSameSize.Enabled = True
                tbbMakeSameWidth.Enabled = True
                tbbMakeVertSpaceEqual.Enabled = True
                tbbRemoveHorizSpace.Enabled = True
                tbbRemoveVertSpace.Enabled = True
                tbbSizeToGrid.Enabled = True

            Case GARMEREXToolbarModes.twoControls
                tbbAlignBottoms.Enabled = True
                tbbAlignCenters.Enabled = True
                tbbAlignLefts.Enabled = True
                tbbAlignMiddles.Enabled = True
                tbbAlignRights.Enabled = True
                tbbAligntoGrid.Enabled = True
                tbbAlignTops.Enabled = True
                tbbCenterHoriz.Enabled = True
                tbbCenterVert.Enabled = True
                tbbDecreaseHorizSpace.Enabled = False
                tbbDecreaseVertSpace.Enabled = False
                tbbIncreaseHorizSpace.Enabled = False
                tbbIncreaseVertSpace.Enabled = False
                tbbMakeHorizSpaceEqual.Enabled = False
                tbbMakeSameHeight.Enabled = True
                tbbMakeSameWidth.Enabled = True
                tbbMakeSameSize.Enabled = True
                tbbMakeVertSpaceEqual.Enabled = False
                tbbRemoveHorizSpace.Enabled = True
                tbbRemoveVertSpace.Enabled = True
                tbbSizeToGrid.Enabled = True

            Case GARMEREXToolbarModes.singleControl
                tbbAlignBottoms.Enabled = False
                tbbAlignCenters.Enabled = False
                tbbAlignLefts.Enabled = False
                tbbAlignMiddles.Enabled = False
                tbbAlignRights.Enabled = False
                tbbAligntoGrid.Enabled = True
                tbbAlignTops.Enabled = False
                tbbCenterHoriz.Enabled = True
                tbbCenterVert.Enabled = True
                tbbDecreaseVertSpace.Enabled = False
                tbbIncreaseVertSpace.Enabled = False
                tbbDecreaseHorizSpace.Enabled = False
                tbbIncreaseHorizSpace.Enabled = False
                tbbMakeHorizSpaceEqual.Enabled = False
                tbbMakeSameHeight.Enabled = False
                tbbMakeSameSize.Enabled = False
                tbbMakeSameWidth.Enabled = False
                tbbMakeVertSpaceEqual.Enabled = False
                tbbRemoveHorizSpace.Enabled = False
                tbbRemoveVertSpace.Enabled = False
                tbbSizeToGrid.Enabled = True

            Case GARMEREXToolbarModes.noControls
                tbbAlignBottoms.Enabled = False
                tbbAlignCenters.Enabled = False
                tbbAlignLefts.Enabled = False
                tbbAlignMiddles.Enabled = False
                tbbAlignRights.Enabled = False
                tbbAligntoGrid.Enabled = False
                tbbAlignTops.Enabled = False
                tbbCenterHoriz.Enabled = False
                tbbCenterVert.Enabled = False
                tbbDecreaseHorizSpace.Enabled = False
                tbbDecreaseVertSpace.Enabled = False
                tbbIncreaseHorizSpace.Enabled = False
                tbbIncreaseVertSpace.Enabled = False
                tbbMakeHorizSpaceEqual.Enabled = False
                tbbMakeSameHeight.Enabled = False
                tbbMakeSameSize.Enabled = False
                tbbMakeSameWidth.Enabled = False
                tbbMakeVertSpaceEqual.Enabled = False
                tbbRemoveHorizSpace.Enabled = False
                tbbRemoveVertSpace.Enabled = False
                tbbSizeToGrid.Enabled = False
        End Select

        Me.ResumeLayout()
    End Sub

    Private Sub dsgnAR_ContextMenuOpen(ByVal sender As Object, ByVal eArgs As ContextMenuOpenArgs) Handles dsgnAR.ContextMenuOpen

        ' The designer's built-in menu is always cancelled. The custom menu is shown only for
        ' section and control menus, so other menu types show no menu at all.
        eArgs.Cancel = True
        Select Case eArgs.MenuType
            Case ContextMenuTypes.Section, ContextMenuTypes.Control
                mnuARControlPaste.Enabled = dsgnAR.QueryActionEnabled(DataDynamics.ActiveReports.Design.DesignerAction.Paste)
                mnuARControlCopy.Enabled = dsgnAR.QueryActionEnabled(DataDynamics.ActiveReports.Design.DesignerAction.Copy)
                mnuARControlCut.Enabled = dsgnAR.QueryActionEnabled(DataDynamics.ActiveReports.Design.DesignerAction.Cut)
                mnuARControlDelete.Enabled = dsgnAR.QueryActionEnabled(DataDynamics.ActiveReports.Design.DesignerAction.DeleteControls)
                mnuARControlFront.Enabled = dsgnAR.QueryActionEnabled(DataDynamics.ActiveReports.Design.DesignerAction.ControlBringtoFront)
                mnuARControlBack.Enabled = dsgnAR.QueryActionEnabled(DataDynamics.ActiveReports.Design.DesignerAction.ControlSendtoBack)
                ' Delete, bring to front, send to back and their separators show only for
                ' controls. Sections get just cut, copy and paste.
                mnuARControlDelete.Visible = eArgs.MenuType = ContextMenuTypes.Control
                mnuARControlSep2.Visible = eArgs.MenuType = ContextMenuTypes.Control
                mnuARControlSep1.Visible = eArgs.MenuType = ContextMenuTypes.Control
                mnuARControlFront.Visible = eArgs.MenuType = ContextMenuTypes.Control
                mnuARControlBack.Visible = eArgs.MenuType = ContextMenuTypes.Control
                ' Turns the cursor's screen position into a point in the designer's client area.
                Dim loc As Point = Me.dsgnAR.PointToClient(Cursor.Position)
                mnuARControl.Show(Me.dsgnAR, loc)
        End Select

    End Sub

    Private Sub dsgnAR_StatusChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dsgnAR.StatusChanged
        ' Button states are not refreshed while m_bLoading is set.
        If Not m_bLoading Then
            Dim nIndex As Integer
            For nIndex = 0 To tlbReport.Buttons.Count - 1
                Dim button As ToolBarButton = tlbReport.Buttons.Item(nIndex)
                If Not (button.Tag Is Nothing) Then
                    Dim nAction As GARMEREXReportToolbar = CType(Val(button.Tag.ToString), GARMEREXReportToolbar)
                    ' Group add, group remove and field delete have no designer counterpart in
                    ' getActionFromReportEnum, so their state is left to selChangeReportToolbar
                    ' and is not queried from the designer.
                    If (nAction <> GARMEREXReportToolbar.GroupAdd) AndAlso (nAction <> GARMEREXReportToolbar.GroupRemove) AndAlso (nAction <> GARMEREXReportToolbar.FieldDelete) Then
                        setStatus(nAction, button)
                    End If
                End If
            Next
        End If
    End Sub


#End Region

End Class
