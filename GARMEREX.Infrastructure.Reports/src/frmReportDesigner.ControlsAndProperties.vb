' Keeps the program's own report model (CReport, CSection and CField objects held in m_objReport)
' in step with the ActiveReports designer surface dsgnAR. BuildARField turns a model field into a
' designer control and stores the generated control name in the field's ARName. The Get and
' DoesExist helpers use the ARName values to move between the two sides in either direction. When
' the property grid reports an edit, its handler copies the new value from each selected model
' object onto the matching designer control, designer section or page settings, and marks the
' designer dirty first. The font and size combo boxes are filled from the installed font families
' and from a fixed list of point sizes.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.Infrastructure.Utilities.Drawing
Imports DataDynamics
Imports DataDynamics.ActiveReports.Design
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.DataSources
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports C1.Base
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient

Partial Public Class frmReportDesigner
    Inherits Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

#End Region

#Region " Building and Misc. Functions "

    ''' <summary>
    ''' Creates one ActiveReports control that mirrors a model field, copies its visual properties,
    ''' and adds it to the given designer section. The control's Tag holds the model field, and the
    ''' model field's ARName holds the control's name, so each side can find the other.
    ''' </summary>
    Private Sub BuildARField(ByVal objARSection As ActiveReports.Section, ByVal objGARMEREXField As CField)
        Dim objARField As ActiveReports.ARControl

        Try
            ' Any other field type leaves objARField unset. Setting its name below then throws,
            ' and that is rethrown as ReportEngineException.
            Select Case objGARMEREXField.FieldType
                ' The four text-like field types all become a TextBox, so the model object for
                ' these types must be a CFieldText.
                Case _
                    ReportFieldTypes.Database, ReportFieldTypes.Specialty, _
                    ReportFieldTypes.Concatenation, ReportFieldTypes.FreeText

                    Dim objTextCode As New ActiveReports.TextBox
                    Dim objTextGARMEREX As CFieldText

                    ' Implicit narrowing from CField. If the object is not a CFieldText, an
                    ' InvalidCastException is raised here and wrapped in ReportEngineException.
                    objTextGARMEREX = objGARMEREXField

                    With objTextCode
                        .Alignment = objTextGARMEREX.Alignment
                        .BackColor = objTextGARMEREX.BackColor

                        .CanGrow = objTextGARMEREX.CanGrow
                        .CanShrink = objTextGARMEREX.CanShrink

                        .Font = objTextGARMEREX.Font
                        ' A Transparent fore color counts as not set, so the new TextBox keeps its
                        ' own fore color instead of getting text that cannot be seen.
                        If (objTextGARMEREX.ForeColor.Equals(Color.Transparent) = False) Then
                            .ForeColor = objTextGARMEREX.ForeColor
                        End If

                        .Location = objTextGARMEREX.Location
                        .Size = objTextGARMEREX.Size
                        .MultiLine = objTextGARMEREX.MultiLine

                        ' The designer shows the text from BuildFieldDisplayName, not data. The
                        ' property grid handler calls it again when a content property changes.
                        .Text = BuildFieldDisplayName(objGARMEREXField)

                        .Visible = objTextGARMEREX.Visible
                        .WordWrap = objTextGARMEREX.WordWrap
                        .VerticalAlignment = objTextGARMEREX.VerticalAlignment

                        ' Each border side is copied on its own. The property grid handler updates
                        ' the sides one at a time through LEFTCOLOR, TOPSTYLE and the related
                        ' properties.
                        With .Border
                            .LeftColor = objTextGARMEREX.LeftColor
                            .LeftStyle = objTextGARMEREX.LeftStyle
                            .RightColor = objTextGARMEREX.RightColor
                            .RightStyle = objTextGARMEREX.RightStyle
                            .BottomColor = objTextGARMEREX.BottomColor
                            .BottomStyle = objTextGARMEREX.BottomStyle
                            .TopColor = objTextGARMEREX.TopColor
                            .TopStyle = objTextGARMEREX.TopStyle
                        End With

                    End With

                    objARField = objTextCode

                ' A line is placed by its two end points X1/Y1 and X2/Y2 rather than by Location
                ' and Size.
                Case ReportFieldTypes.Line
                    Dim objLineCode As New ActiveReports.Line
                    Dim objLineGARMEREX As CFieldLine

                    objLineGARMEREX = objGARMEREXField

                    With objLineCode
                        .X1 = objLineGARMEREX.X1
                        .X2 = objLineGARMEREX.X2
                        .Y1 = objLineGARMEREX.Y1
                        .Y2 = objLineGARMEREX.Y2
                        .LineColor = objLineGARMEREX.LineColor
                        .LineStyle = objLineGARMEREX.LineStyle
                        .LineWeight = objLineGARMEREX.LineWeight
                        .Visible = objLineGARMEREX.Visible
                    End With

                    objARField = objLineCode

                Case ReportFieldTypes.Logo
                    Dim objLogoCode As New ActiveReports.Picture
                    Dim objLogoGARMEREX As CFieldLogo

                    objLogoGARMEREX = objGARMEREXField

                    With objLogoCode
                        .PictureAlignment = objLogoGARMEREX.PictureAlignment
                        .BackColor = objLogoGARMEREX.BackColor

                        .Location = objLogoGARMEREX.Location
                        .Size = objLogoGARMEREX.Size

                        .Visible = objLogoGARMEREX.Visible

                        .LineColor = objLogoGARMEREX.LineColor
                        .LineStyle = objLogoGARMEREX.LineStyle
                        .LineWeight = objLogoGARMEREX.LineWeight

                        .SizeMode = objLogoGARMEREX.SizeMode
                        ' The picture comes from GetImage. A LOGO change in the property grid
                        ' reloads it the same way.
                        .Image = objLogoGARMEREX.GetImage
                    End With

                    objARField = objLogoCode

                Case ReportFieldTypes.Shape
                    Dim objShapeCode As New ActiveReports.Shape
                    Dim objShapeGARMEREX As CFieldShape

                    objShapeGARMEREX = objGARMEREXField

                    With objShapeCode
                        .BackColor = objShapeGARMEREX.BackColor
                        .Location = objShapeGARMEREX.Location
                        .Size = objShapeGARMEREX.Size
                        .Visible = objShapeGARMEREX.Visible
                        .LineColor = objShapeGARMEREX.LineColor
                        .LineStyle = objShapeGARMEREX.LineStyle
                        .LineWeight = objShapeGARMEREX.LineWeight
                        ' The model's ShapeStyle maps to the control's Style. In the property grid
                        ' this is the SHAPESTYLE case.
                        .Style = objShapeGARMEREX.ShapeStyle
                    End With

                    objARField = objShapeCode

            End Select

            ' The generated name is stored on the field as ARName. GetARField relies on it to find
            ' this control in its section, and GetGARMEREXField(ARControl) passes it to
            ' Fields.Find.
            objARField.Name = BuildFieldName()
            With objGARMEREXField
                .ARName = objARField.Name
                ' Visible is copied back from the control, so the model and the control finish
                ' with the same value.
                .Visible = objARField.Visible
            End With
            ' The Tag gives the designer control a direct reference back to its model field.
            objARField.Tag = objGARMEREXField
            objARSection.Controls.Add(objARField)
            ' Brought to front so the new control is drawn above the controls already in the
            ' section.
            objARField.BringToFront()

        Catch ex As Exception
            Throw New ReportEngineException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Finds the designer section through the parent's ARName, then finds the control through the
    ''' field's ARName. Both names must already be set, by BuildARField and
    ''' CopyARSectionValuesToGARMEREX. DoesARFieldExist wraps this call for the cases where a name
    ''' may not resolve.
    ''' </summary>
    Private Function GetARField(ByVal objField As CField) As ActiveReports.ARControl

        Dim objARSection As ActiveReports.Section

        objARSection = GetARSection(objField.Parent)
        Return objARSection.Controls.Item(objField.ARName)

    End Function

    ''' <summary>
    ''' Looks up the designer section in dsgnAR.Report.Sections by the name stored in the model
    ''' section's ARName.
    ''' </summary>
    Private Function GetARSection(ByVal objSection As CSection) As ActiveReports.Section

        Dim objARSections As ActiveReports.SectionCollection

        objARSections = dsgnAR.Report.Sections()
        Return objARSections.Item(objSection.ARName)

    End Function

    Private Function DoesARSectionExist(ByVal objSection As CSection) As Boolean

        Dim objARSection As ActiveReports.Section

        Try
            objARSection = GetARSection(objSection)
            ' Evaluated left to right as (objARSection Is Nothing) = False, so the result is True
            ' only when a section was found.
            Return objARSection Is Nothing = False
        Catch
            ' Any exception during the lookup, such as a Nothing parent or a name that does not
            ' resolve, is reported as "does not exist" and is not raised.
            Return False
        End Try

    End Function

    Private Function DoesARFieldExist(ByVal objField As CField) As Boolean

        Dim objARField As ActiveReports.ARControl

        Try
            objARField = GetARField(objField)
            ' Same test as for sections: True only when a control came back.
            Return objARField Is Nothing = False
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reverse lookup from a designer control. It goes from the control's parent section to the
    ''' model section by name, then searches that section's fields with the control's name.
    ''' </summary>
    Private Function GetGARMEREXField(ByVal objARField As ActiveReports.ARControl) As CField

        Dim objField As CField
        Dim objSection As CSection

        ' The control's Parent is converted implicitly to Section, so a control whose parent is
        ' not a Section fails here.
        objSection = GetGARMEREXSection(objARField.Parent)

        With objSection.Fields
            objField = .Find(objARField.Name)
        End With

        Return objField

    End Function

    ''' <summary>
    ''' Searches every model section in collection order and returns the first field found under the
    ''' name. If two sections match, the earlier section wins, and Nothing is returned when none
    ''' match.
    ''' </summary>
    Private Function GetGARMEREXField(ByVal szARField As String) As CField

        Dim objField As CField

        For Each objSection As CSection In m_objReport.Sections
            objField = objSection.Fields.Find(szARField)
            If objField Is Nothing = False Then
                Return objField
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Maps a designer section to its model section by passing the designer section's Name to
    ''' Sections.Find.
    ''' </summary>
    Private Function GetGARMEREXSection(ByVal objARSection As DataDynamics.ActiveReports.Section) As CSection

        Dim objSection As CSection
        With m_objReport
            objSection = .Sections.Find(objARSection.Name)
        End With

        Return objSection

    End Function

#End Region

#Region " Windows Form Designer generated code "

#End Region

#Region " Property Grid "

    ''' <summary>
    ''' Runs after the property grid has already written the new value to each selected model
    ''' object, so the model holds the new value and this handler only mirrors it into the designer.
    ''' With a multiple selection, every selected object is handled in turn.
    ''' </summary>
    Private Sub pgProperty_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles pgProperty.PropertyValueChanged

        Dim objARSection As ActiveReports.Section
        Dim objARReport As ActiveReports.ActiveReport
        Dim objARField As ActiveReports.ARControl
        Dim objARLine As ActiveReports.Line
        Dim objARLabel As ActiveReports.Label
        Dim objARTextBox As ActiveReports.TextBox
        Dim objARShape As ActiveReports.Shape
        Dim objARPicture As ActiveReports.Picture
        Dim objObject As Object
        Dim objGARMEREXField As CField
        Dim nItem As Integer
        Dim nUpperBound As Integer

        Try

            ' The upper bound of SelectedObjects. With a single selection it is 0, so the loop
            ' runs once.
            nUpperBound = pgProperty.SelectedObjects.GetUpperBound(0)

            ' The property name is upper-cased so that the case labels below match whatever casing
            ' the descriptor uses.
            Dim szPropertyName As String = e.ChangedItem.PropertyDescriptor.Name.ToUpper
            Dim objNewValue As Object = e.ChangedItem.Value
            Dim objOldValue As Object = e.OldValue

            ' Set before any change is applied, so the designer counts as modified even if a later
            ' step throws.
            dsgnAR.IsDirty = True

            For nItem = 0 To nUpperBound
                objObject = pgProperty.SelectedObjects(nItem)

                ' IsSubclassOf is false for the type itself, so only objects of a type derived
                ' from CField take this branch. The section branch below also checks the exact
                ' type.
                If objObject.GetType.IsSubclassOf(GetType(CField)) Then

                    objGARMEREXField = objObject
                    objARField = GetARField(objObject)

                    objARLine = Nothing
                    objARPicture = Nothing
                    objARLabel = Nothing
                    objARTextBox = Nothing
                    objARShape = Nothing

                    ' The runtime type name picks which one typed variable to fill. The others
                    ' stay Nothing, and the Select Case False blocks below rely on this.
                    Select Case objARField.GetType.ToString
                        Case "DataDynamics.ActiveReports.Line"
                            objARLine = objARField
                        Case "DataDynamics.ActiveReports.Picture"
                            objARPicture = objARField
                        Case "DataDynamics.ActiveReports.Label"
                            objARLabel = objARField
                        Case "DataDynamics.ActiveReports.TextBox"
                            objARTextBox = objARField
                        Case "DataDynamics.ActiveReports.Shape"
                            objARShape = objARField
                    End Select

                    Select Case szPropertyName
                        ' LEFT and LEFTVALUE both map to the control's Left, and TOP and TOPVALUE
                        ' both map to Top.
                        Case "LEFT", "LEFTVALUE"
                            objARField.Left = objNewValue
                        Case "TOP", "TOPVALUE"
                            objARField.Top = objNewValue
                        Case "WIDTH"
                            objARField.Width = objNewValue
                        Case "HEIGHT"
                            objARField.Height = objNewValue
                        ' X1 to Y2 assume the control is a Line. On any other control objARLine is
                        ' Nothing, the assignment throws, and the error is rethrown as
                        ' ReportEngineException. The same holds for the other single-type cases below.
                        Case "X1"
                            objARLine.X1 = objNewValue
                        Case "X2"
                            objARLine.X2 = objNewValue
                        Case "Y1"
                            objARLine.Y1 = objNewValue
                        Case "Y2"
                            objARLine.Y2 = objNewValue
                        Case "FORECOLOR"
                            ' Fore color is applied only through the TextBox variable.
                            objARTextBox.ForeColor = objNewValue
                        Case "LINECOLOR"
                            ' Select Case False runs the first case whose expression is False,
                            ' which is the first typed variable that is not Nothing. For a Shape,
                            ' objARLine and objARPicture are Nothing, so only the third case runs.
                            ' A TextBox matches no case and is left unchanged.
                            Select Case False
                                Case objARLine Is Nothing
                                    objARLine.LineColor = objNewValue
                                Case objARPicture Is Nothing
                                    objARPicture.LineColor = objNewValue
                                Case objARShape Is Nothing
                                    objARShape.LineColor = objNewValue
                            End Select
                        Case "BACKCOLOR"
                            Dim clrBackColor As Color

                            ' Narrowing from Object to Color. A value that is not a Color throws,
                            ' and the error is wrapped below.
                            clrBackColor = objNewValue
                            Select Case False
                                Case objARTextBox Is Nothing
                                    objARTextBox.BackColor = clrBackColor
                                Case objARLabel Is Nothing
                                    objARLabel.BackColor = clrBackColor
                                Case objARPicture Is Nothing
                                    objARPicture.BackColor = clrBackColor
                                Case objARShape Is Nothing
                                    objARShape.BackColor = clrBackColor
                            End Select
                        Case "LINESTYLE"
                            Dim eLineStyle As ActiveReports.LineStyle

                            ' The new value is converted to the ActiveReports LineStyle enum
                            ' before the same first-non-Nothing dispatch.
                            eLineStyle = objNewValue

                            Select Case False
                                Case objARLine Is Nothing
                                    objARLine.LineStyle = eLineStyle
                                Case objARPicture Is Nothing
                                    objARPicture.LineStyle = eLineStyle
                                Case objARShape Is Nothing
                                    objARShape.LineStyle = eLineStyle
                            End Select
                        Case "LINEWEIGHT"
                            Dim nWeight As Single

                            ' The weight is converted to Single once, then applied to whichever of
                            ' Line, Picture or Shape is present.
                            nWeight = objNewValue

                            Select Case False
                                Case objARLine Is Nothing
                                    objARLine.LineWeight = nWeight
                                Case objARPicture Is Nothing
                                    objARPicture.LineWeight = nWeight
                                Case objARShape Is Nothing
                                    objARShape.LineWeight = nWeight
                            End Select
                        Case "SHAPESTYLE"
                            objARShape.Style = objNewValue
                        Case "ALIGNMENT"
                            objARTextBox.Alignment = objNewValue
                        Case "VERTICALALIGNMENT"
                            objARTextBox.VerticalAlignment = objNewValue
                        Case "WORDWRAP"
                            objARTextBox.WordWrap = objNewValue
                        Case "MULTILINE"
                            objARTextBox.MultiLine = objNewValue
                        Case "FONT"
                            Dim objFieldText As CFieldText
                            Dim objFont As Font

                            objFieldText = objGARMEREXField

                            With objFieldText
                                objFont = .Font
                                ' The new size goes through RoundUpValue with 0 digits before the
                                ' font is built. The control's resulting font is then written back
                                ' to the model, so both sides hold the same font, and the toolbar
                                ' is refreshed to match.
                                objARTextBox.Font = Drawing.CreateFont(objFont.Name, RoundUpValue(objFont.Size, 0), objFont.Bold, objFont.Underline, objFont.Italic, objFont.Strikeout)
                                .Font = objARTextBox.Font
                                selChangeReportToolbar()
                            End With
                        ' These properties change what a text field displays, so its designer text
                        ' is rebuilt from the model.
                        Case "AVAILABLEFIELD", "ITEMS", "FIELDSUBTYPE", "FREETEXT", "PIVOTVALUE"
                            objARTextBox.Text = BuildFieldDisplayName(objGARMEREXField)
                        Case "LOGO"
                            Dim objGARMEREXLogo As CFieldLogo

                            objGARMEREXLogo = objGARMEREXField
                            ' The model's GetImage supplies the new picture, as it does when the
                            ' control is first built.
                            objARPicture.Image = objGARMEREXLogo.GetImage
                        Case "PICTUREALIGNMENT"
                            objARPicture.PictureAlignment = objNewValue
                        Case "SIZEMODE"
                            objARPicture.SizeMode = objNewValue
                        Case "LEFTCOLOR"
                            objARTextBox.Border.LeftColor = objNewValue
                        Case "LEFTSTYLE"
                            objARTextBox.Border.LeftStyle = objNewValue
                        Case "TOPCOLOR"
                            objARTextBox.Border.TopColor = objNewValue
                        Case "TOPSTYLE"
                            objARTextBox.Border.TopStyle = objNewValue
                        Case "BOTTOMCOLOR"
                            objARTextBox.Border.BottomColor = objNewValue
                        Case "BOTTOMSTYLE"
                            objARTextBox.Border.BottomStyle = objNewValue
                        Case "RIGHTCOLOR"
                            objARTextBox.Border.RightColor = objNewValue
                        Case "RIGHTSTYLE"
                            objARTextBox.Border.RightStyle = objNewValue
                    End Select

                ElseIf objObject.GetType.IsSubclassOf(GetType(CSection)) _
                  OrElse objObject.GetType Is GetType(CSection) Then

                    ' Sections of CSection's own type or of a derived type are handled here.
                    objARSection = GetARSection(objObject)

                    Select Case szPropertyName
                        Case "BACKCOLOR"
                            objARSection.BackColor = objNewValue
                        Case "HEIGHT"
                            objARSection.Height = objNewValue
                        Case "COLUMNCOUNT"
                            ' Column settings exist only on the Detail section. For any other
                            ' section type the CType throws InvalidCastException, which is wrapped
                            ' below.
                            CType(objARSection, ActiveReports.Detail).ColumnCount = objNewValue
                        Case "COLUMNSPACING"
                            CType(objARSection, ActiveReports.Detail).ColumnSpacing = objNewValue
                        Case "AVAILABLEFIELD", "PIVOTVALUE"
                            ' These section properties change section names, so BuildSectionNames
                            ' runs instead of a direct property copy.
                            BuildSectionNames()
                    End Select

                ElseIf objObject.GetType Is GetType(CReport) Then

                    ' Report-level properties go to the page settings of the designer's report.
                    ' Changes that affect width call ResizePrintWidth, while top and bottom
                    ' margins do not.
                    objARReport = dsgnAR.Report

                    Select Case szPropertyName
                        Case "MARGINLEFT"
                            objARReport.PageSettings.Margins.Left = objNewValue
                            ResizePrintWidth()
                        Case "MARGINRIGHT"
                            objARReport.PageSettings.Margins.Right = objNewValue
                            ResizePrintWidth()
                        Case "MARGINTOP"
                            objARReport.PageSettings.Margins.Top = objNewValue
                        Case "MARGINBOTTOM"
                            objARReport.PageSettings.Margins.Bottom = objNewValue
                        Case "PAPERKIND"
                            objARReport.PageSettings.PaperKind = objNewValue
                            ResizePrintWidth()
                        ' These paper properties are not copied into the page settings here. Only
                        ' the printable width is recalculated.
                        Case "PAPERHEIGHT", "PAPERWIDTH", "PAPERSIZE"
                            ResizePrintWidth()
                        Case "LANDSCAPE"
                            ' The new value is used as a Boolean: True selects Landscape and False
                            ' selects Portrait.
                            If (objNewValue) Then
                                objARReport.PageSettings.Orientation = DataDynamics.ActiveReports.Document.PageOrientation.Landscape
                            Else
                                objARReport.PageSettings.Orientation = DataDynamics.ActiveReports.Document.PageOrientation.Portrait
                            End If
                            ResizePrintWidth()
                        Case "NAME"
                            ' OK is enabled only while m_objReport.IsUnique(Nothing) returns True,
                            ' and the form caption is refreshed to match.
                            cmdOK.Enabled = m_objReport.IsUnique(Nothing)
                            SetFormText()
                    End Select

                End If
            Next

        Catch ex As Exception
            ' Every failure in the loop is rethrown as ReportEngineException. Objects after the
            ' failing one are not updated.
            Throw New ReportEngineException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Copies back color, height and name from a designer section into the model section. The
    ''' stored ARName is the key that GetARSection later uses. bSetVisible can only set Visible to
    ''' True; with the default False, Visible is left as it was.
    ''' </summary>
    Private Sub CopyARSectionValuesToGARMEREX(ByVal objARSection As ActiveReports.Section, ByVal objGARMEREXSection As CSection, Optional ByVal bSetVisible As Boolean = False)

        With objGARMEREXSection
            .BackColor = objARSection.BackColor
            .Height = objARSection.Height
            .ARName = objARSection.Name
            If bSetVisible Then .Visible = True
        End With

    End Sub

    ''' <summary>
    ''' Lists every installed font family in cboFont and preselects the first one whose name equals
    ''' "Arial", ignoring case. If there is no such family, the first entry is selected.
    ''' </summary>
    Private Sub fillFonts()

        Dim nFont As Integer
        Dim nMaxFont As Integer
        Dim objFont As System.Drawing.Text.InstalledFontCollection

        cboFont.Items.Clear()

        objFont = New System.Drawing.Text.InstalledFontCollection
        With objFont
            ' Holds the index of the Arial match, and -1 means not yet found. The nMaxFont < 0
            ' test keeps the first match if the name appears more than once.
            nMaxFont = -1
            For nFont = 0 To .Families.Length - 1
                cboFont.Items.Add(.Families(nFont).Name)
                If nMaxFont < 0 AndAlso String.Compare(.Families(nFont).Name, "Arial", True) = 0 Then
                    nMaxFont = nFont
                End If
            Next
            If nMaxFont < 0 Then
                cboFont.SelectedIndex = 0
            Else
                cboFont.SelectedIndex = nMaxFont
            End If
        End With

    End Sub

    ''' <summary>
    ''' Fills cboSize with fixed point sizes: 6 to 12 in steps of 1, 14 to 28 in steps of 2, then
    ''' 36, 48 and 72.
    ''' </summary>
    Private Sub fillFontSizes()

        Dim objItems As ComboBox.ObjectCollection

        With cboSize
            objItems = .Items
            objItems.Clear()
            objItems.Add(6)
            objItems.Add(7)
            objItems.Add(8)
            objItems.Add(9)
            objItems.Add(10)
            objItems.Add(11)
            objItems.Add(12)
            objItems.Add(14)
            objItems.Add(16)
            objItems.Add(18)
            objItems.Add(20)
            objItems.Add(22)
            objItems.Add(24)
            objItems.Add(26)
            objItems.Add(28)
            objItems.Add(36)
            objItems.Add(48)
            objItems.Add(72)
            ' Index 4 is the fifth entry, 10, which becomes the default size.
            .SelectedIndex = 4
        End With

    End Sub

#End Region

End Class
