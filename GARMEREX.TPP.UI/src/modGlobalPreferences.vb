Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Controls.Grid

''' <summary>
''' Saves and restores form control values as preference rows keyed by tournament, form name,
''' control name and group name. Load and save must recognise the same type names, or a value is
''' written and never read back.
''' </summary>
Friend Module modGlobalPreferences

    ' This constant can be set to anything and cause any control to not be 
    ' loaded or saved with the defaults.  To set a control, set the tag 
    ' property on the control to this value.
    Public Const SetupDefaultsSkip As String = "Skip"

    ''' <summary>
    ''' Holds the controls keyed by their Name, which is the key the load side uses to find each
    ''' control.
    ''' </summary>
    Friend Class CControlList
        Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection
    End Class

    ''' <summary>
    ''' Returns the form's controls depth-first, with siblings in TabIndex order and each parent
    ''' followed by its own children. Top-level controls are taken even without a name, but deeper
    ''' ones need a non-empty name.
    ''' </summary>
    Public Function FormControlList(ByVal frm As Form) As CControlList
        Dim j As Integer
        Dim objControls As New CControlList
        Dim aryCtls(frm.Controls.Count - 1) As Control
        Dim objCtlTest As Control

        frm.Controls.CopyTo(aryCtls, 0)
        ' Array.Sort is not stable, so siblings sharing a TabIndex can come back in any order.
        Array.Sort(aryCtls, New ControlListSort())

        For j = 0 To aryCtls.Length - 1
            objCtlTest = aryCtls(j)

            ' Do not save if the control belongs to a User Control
            ' else the saved name will not match when we go
            ' to restore
            If objCtlTest.Parent.GetType.BaseType IsNot GetType(UserControl) Then
                objControls.Add(objCtlTest, objCtlTest.Name)
                ' A user control itself is listed, but its children are dropped by the parent test
                ' on the next level down.
                FormControlListWorking(objCtlTest, objControls)
            End If
        Next j

        Return objControls
    End Function


    Private Sub FormControlListWorking(ByVal objCtlParent As Control, ByVal objControls As CControlList)
        Dim j As Integer
        Dim aryCtls(objCtlParent.Controls.Count - 1) As Control
        Dim objCtlTest As Control

        objCtlParent.Controls.CopyTo(aryCtls, 0)
        Array.Sort(aryCtls, New ControlListSort())

        For j = 0 To aryCtls.Length - 1
            objCtlTest = aryCtls(j)

            ' This code has been added to foil any control that is shared on 
            ' two forms and has the same name.  When this happens the second
            ' form loaded sets the value of the control as the common control
            ' was loaded previously.  We have system that save the preferences
            ' by the name of the form and the control.  We let controls be 
            ' loaded with the application so that the preferences can be 
            ' under a common setup name and then we just use the parent
            ' form name to determine what application we are in.
            If Not objCtlTest.Name Is Nothing Then
                ' An unnamed control is skipped together with everything inside it, because the
                ' recursion only happens below this test.
                If objCtlTest.Name.Length > 0 Then
                    ' Do not save if the control belongs to a User Control
                    ' else the saved name will not match when we go
                    ' to restore
                    If objCtlTest.Parent.GetType.BaseType IsNot GetType(UserControl) Then
                        objControls.Add(objCtlTest, objCtlTest.Name)
                        FormControlListWorking(objCtlTest, objControls)
                    End If
                End If
            End If
        Next j
    End Sub

    ''' <summary>
    ''' Compares TabIndex only, which is meaningful only between siblings. The list is sorted one
    ''' parent at a time.
    ''' </summary>
    Friend Class ControlListSort
        Implements System.Collections.IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements IComparer.Compare
            Dim objControl1 As Control = DirectCast(x, Control)
            Dim objControl2 As Control = DirectCast(y, Control)

            Return objControl1.TabIndex.CompareTo(objControl2.TabIndex)
        End Function
    End Class

    Friend Class ControlPreferenceSort
        Implements System.Collections.IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements IComparer.Compare
            Dim objPref1 As GARMEREX.TPP.Infrastructure.TPPPreference = DirectCast(x, Infrastructure.TPPPreference)
            Dim objPref2 As GARMEREX.TPP.Infrastructure.TPPPreference = DirectCast(y, Infrastructure.TPPPreference)

            Return objPref1.PreferenceID.CompareTo(objPref2.PreferenceID)
        End Function
    End Class

    Public Function SetupDefaultsLoad(ByVal frm As Form, ByVal szGroupName As String) As TPP.Infrastructure.TPPPreferences
        ' Uses the current g_objTournament, which must be set before any form calls this overload.
        Return SetupDefaultsLoad(frm, g_objTournament.TournamentID, szGroupName)
    End Function

    Public Function SetupDefaultsLoad(ByVal frm As Form, Optional ByVal objReport As GARMEREX.Infrastructure.Reports.CReport = Nothing) As TPP.Infrastructure.TPPPreferences
        Return SetupDefaultsLoad(frm, g_objTournament.TournamentID, objReport)
    End Function

    ''' <summary>
    ''' The group is the FullName of the report's parent. Without a report the group name stays
    ''' Nothing, and Nothing is passed on as the group.
    ''' </summary>
    Public Function SetupDefaultsLoad(ByVal frm As Form, ByVal nTournamentID As Integer, Optional ByVal objReport As GARMEREX.Infrastructure.Reports.CReport = Nothing) As TPP.Infrastructure.TPPPreferences
        Dim szGroupName As String
        If Not objReport Is Nothing Then
            szGroupName = objReport.Parent().FullName
        End If

        Return SetupDefaultsLoad(frm, nTournamentID, szGroupName)
    End Function

    ''' <summary>
    ''' Applies every saved row whose control still exists on the form and returns the loaded list.
    ''' That list can be handed to SetupDefaultsSave, which clears and refills the same object.
    ''' </summary>
    Public Function SetupDefaultsLoad(ByVal frm As Form, ByVal nTournamentID As Integer, ByVal szGroupName As String) As TPP.Infrastructure.TPPPreferences
        Dim ctlTest As Control
        Dim objControls As CControlList

        Dim objPref As Infrastructure.TPPPreference
        Dim objPrefs As New Infrastructure.TPPPreferences(nTournamentID, 0, frm.Name, Nothing, szGroupName)

        ' Sort the preferences by the preference ID.  We save the preferences
        ' with the preference ID being the Tab Order of the control, so 
        ' sorting the preferences in this way allows us to guarantee
        ' that the combos get their RowSource loaded before we try to 
        ' set the value.
        objPrefs.Sort(New ControlPreferenceSort())

        objControls = modGlobalPreferences.FormControlList(frm)

        For Each objPref In objPrefs
            ' Rows for controls that have since been removed or renamed find nothing and are
            ' ignored.
            ctlTest = DirectCast(objControls.Find(objPref.ControlName), Control)

            If Not ctlTest Is Nothing Then
                ' EACH CONTROL IS SETUP W/ AN EVENT (CONTROLVALUECHANGED) IN THE FORM LOAD
                ' AND IF THE Tag IS SET ON THE CONTROL TO THE STRING STORED IN THE CONSTANT
                ' SetupDefaultsSkip, THIS CONTROL WILL BE SKIPPED, MEANING THE DEFAULT
                ' VALUE SET IN THE INITIALIZATION ROUTINE WILL BE USED AND NOT OVERRIDDEN
                If ctlTest.Tag Is Nothing OrElse (ctlTest.Tag IsNot Nothing AndAlso String.Compare(ctlTest.Tag.ToString, SetupDefaultsSkip, True) <> 0) Then
                    ' Dispatches on the runtime class name, so a subclass with another name falls
                    ' to Case Else and is left unchanged.
                    Select Case TypeName(ctlTest).ToUpper
                        Case "CHECKBOX"
                            With DirectCast(ctlTest, CheckBox)
                                ' Saved as 0 or 1, and any non-zero value reads back as checked.
                                .Checked = Convert.ToBoolean(objPref.ValueInteger)
                            End With

                        Case "GARMEREXTEXTBOX"
                            With DirectCast(ctlTest, GARMEREXTextbox)
                                .Text = objPref.ValueString
                            End With

                        Case "C1DATEEDIT"
                            Try
                                With DirectCast(ctlTest, C1.Win.C1Input.C1DateEdit)
                                    ' Convert.ToDateTime parses with the current culture, while
                                    ' save wrote Value.ToString in the culture of that moment. A
                                    ' culture change in between makes the parse fail, and the
                                    ' catch keeps the current date.
                                    .Value = Convert.ToDateTime(objPref.ValueString)
                                End With
                            Catch ex As Exception
                                ' Do not attempt to set dates that could be converted.
                                ' This way an bad/invalid date is not saved into the
                                ' preferences and failed sets are avoided.
                            End Try

                        Case "GARMEREXTEXTBOXNUMERIC"
                            With DirectCast(ctlTest, GARMEREXTextboxNumeric)
                                If .AllowDecimal Then
                                    .Text = objPref.ValueDecimal.ToString
                                Else
                                    ' Convert.ToInt32 rounds a tie to the nearest even integer, so
                                    ' a stored 2.5 shows as "2" and 3.5 as "4".
                                    .Text = Convert.ToInt32(objPref.ValueDecimal).ToString
                                End If
                            End With

                        Case "GARMEREXCOMBOBOX", "CTLCOMBOBOXROUND"
                            ' A combo hosted inside a ctlComboboxRound is left alone, and only the
                            ' outer control gets a value. The cast below needs ctlComboboxRound to
                            ' be a GARMEREXComboBox.
                            If ctlTest.Parent.GetType IsNot GetType(ctlComboboxRound) Then
                                With DirectCast(ctlTest, GARMEREXComboBox)
                                    .Value = objPref.ValueString
                                End With
                            End If

                        Case "GARMEREXCOLORCOMBOBOX"
                            Dim objColor As Color = GARMEREX.Infrastructure.Utilities.Drawing.ToColor(objPref.ValueInteger)

                            With DirectCast(ctlTest, GARMEREXColorComboBox)
                                .Value = objColor
                            End With

                        Case "GARMEREXLISTBOX"
                            ' List boxes inside a ReportSelectionRound are skipped here. The round
                            ' control restores its own selection through InClause below.
                            If ctlTest.Parent.GetType IsNot GetType(ReportSelectionRound) Then
                                With DirectCast(ctlTest, GARMEREXListBox)
                                    ' If single select set value
                                    If .SelectionMode = SelectionMode.One Then
                                        .Value = objPref.ValueString
                                    Else
                                        ' If multiselect then set inclause 
                                        ' to set the selected items
                                        .InClause = objPref.ValueString
                                    End If
                                End With
                            End If

                        Case "REPORTSELECTIONROUND"
                            With DirectCast(ctlTest, ReportSelectionRound)
                                .InClause = objPref.ValueString
                            End With

                        Case "C1FLEXGRID"
                            With DirectCast(ctlTest, C1.Win.C1FlexGrid.C1FlexGrid)
                                Select Case .SelectionMode

                                    Case C1.Win.C1FlexGrid.SelectionModeEnum.Row
                                        Dim lngTempRow As Integer
                                        ' Looks for the saved key in column 0, starting at the
                                        ' first non-fixed row. A result of -1 means no match, and
                                        ' the current row is kept.
                                        lngTempRow = .FindRow(objPref.ValueString, .Rows.Fixed, 0, False, False, False)

                                        If lngTempRow > -1 Then
                                            .Row = lngTempRow
                                        End If

                                    Case C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
                                        Dim aryString As String()
                                        Dim szTemp As String

                                        Dim lngTempRow As Integer

                                        ' Redraw is off while rows are selected one at a time and
                                        ' is switched back on after the loop. Rows already
                                        ' selected are not cleared first.
                                        .Redraw = False

                                        ' Keys were joined with commas on save, so a column-0
                                        ' value that itself contains a comma splits into pieces
                                        ' and matches nothing.
                                        aryString = Split(objPref.ValueString, ",")
                                        For Each szTemp In aryString
                                            lngTempRow = .FindRow(szTemp, .Rows.Fixed, 0, False, False, False)

                                            If lngTempRow > -1 Then
                                                .Rows(lngTempRow).Selected = True
                                            End If
                                        Next

                                        .Redraw = True
                                End Select
                            End With

                        Case "GARMEREXSELECTION"
                            With DirectCast(ctlTest, GARMEREXSelection)
                                Dim szValue As String
                                Dim dblValue As Double
                                Dim nPos As Integer

                                ' Assign the Selected Items.
                                Dim aryItems() As String = Split(objPref.ValueString, ",")
                                .Redraw = False

                                For Each szValue In aryItems
                                    ' Only whole-number tokens are used. NumberStyles.Integer
                                    ' allows surrounding spaces and a sign, so "3, 7,x" marks 3
                                    ' and 7 and drops "x".
                                    If Double.TryParse(szValue, System.Globalization.NumberStyles.Integer, _
                                             System.Globalization.CultureInfo.CurrentCulture, dblValue) Then

                                        nPos = Convert.ToInt32(dblValue)
                                        ' Find turns the stored number into a position in
                                        ' Available. A negative result means the item is no longer
                                        ' offered.
                                        nPos = .Available.Find(nPos)

                                        If nPos >= 0 Then .Available.Selected(nPos) = True
                                    End If
                                Next

                                .MoveToSelected(False)
                                .Redraw = True
                            End With

                        Case "LISTVIEW"
                            With DirectCast(ctlTest, ListView)
                                Dim objTempItem As ListViewItem, _
                                    szValue As String

                                szValue = objPref.ValueString

                                ' Only single-select list views are restored, matching save, which
                                ' writes nothing for multi-select ones. The first item whose text
                                ' matches, ignoring case, is selected.
                                If .MultiSelect = False Then
                                    For Each objTempItem In .Items
                                        If String.Compare(objTempItem.Text, szValue, True) = 0 Then
                                            ' Set the selected item.
                                            objTempItem.Selected = True

                                            Exit For
                                        End If
                                    Next objTempItem
                                End If
                            End With

                        Case Else
                    End Select
                End If
            End If
        Next objPref

        Return objPrefs
    End Function

    Public Sub SetupDefaultsSave(ByVal frm As Form, _
                                 Optional ByVal objReport As GARMEREX.Infrastructure.Reports.CReport = Nothing, _
                                 Optional ByVal objTPPPrefList As Infrastructure.TPPPreferences = Nothing)
        SetupDefaultsSave(frm, g_objTournament.TournamentID, objReport, objTPPPrefList)
    End Sub

    Public Sub SetupDefaultsSave(ByVal frm As Form, ByVal szGroupName As String, Optional ByVal objTPPPrefList As Infrastructure.TPPPreferences = Nothing)
        SetupDefaultsSave(frm, g_objTournament.TournamentID, szGroupName, objTPPPrefList)
    End Sub

    Public Sub SetupDefaultsSave(ByVal frm As Form, ByVal nTournamentID As Integer, _
                                 Optional ByVal objReport As GARMEREX.Infrastructure.Reports.CReport = Nothing, _
                                 Optional ByVal objTPPPrefList As Infrastructure.TPPPreferences = Nothing)

        Dim szGroupName As String
        If Not objReport Is Nothing Then
            szGroupName = objReport.Parent().FullName
        End If

        SetupDefaultsSave(frm, nTournamentID, szGroupName, objTPPPrefList)
    End Sub

    ''' <summary>
    ''' Rebuilds the form's preference rows from scratch. The list is cleared, one row is added per
    ''' supported control, and Update writes the result.
    ''' </summary>
    Public Sub SetupDefaultsSave(ByVal frm As Form, ByVal nTournamentID As Integer, ByVal szGroupName As String, Optional ByVal objTPPPrefList As Infrastructure.TPPPreferences = Nothing)
        Dim ctlTest As Control
        ' Holds the form name, the same key the load side builds from frm.Name.
        Dim szControlName As String = frm.Name

        Dim nValueInteger As Integer
        Dim nValueDecimal As Decimal
        Dim szValue As String
        Dim szControlGroup As String

        Dim objItem As CItem
        Dim bAllowAdd As Boolean

        ' Load the collection of controls.
        Dim objControls As CControlList = modGlobalPreferences.FormControlList(frm)

        ' Check to see if we passed in the list of preferences to update.
        If objTPPPrefList Is Nothing Then
            ' Built with the same arguments as the list in SetupDefaultsLoad.
            objTPPPrefList = New Infrastructure.TPPPreferences(nTournamentID, 0, szControlName, Nothing, szGroupName)
        End If

        ' Clear the existing values to ensure that the list is fresh.
        objTPPPrefList.Clear()

        For Each ctlTest In objControls
            ' Reset for every control so a value from the previous control never carries into this
            ' row.
            nValueInteger = 0
            nValueDecimal = 0
            szValue = Nothing
            bAllowAdd = True

            szControlGroup = TypeName(ctlTest).ToUpper

            Select Case szControlGroup
                Case "CHECKBOX"
                    With DirectCast(ctlTest, CheckBox)
                        nValueInteger = Convert.ToInt32(.Checked)
                    End With

                Case "C1DATEEDIT"
                    With DirectCast(ctlTest, C1.Win.C1Input.C1DateEdit)
                        If .ValueIsDbNull Then
                            szValue = Nothing
                        Else
                            szValue = .Value.ToString
                        End If
                    End With

                Case "GARMEREXTEXTBOX"
                    With DirectCast(ctlTest, GARMEREXTextbox)
                        szValue = .Text
                    End With

                Case "GARMEREXTEXTBOXNUMERIC"
                    With DirectCast(ctlTest, GARMEREXTextboxNumeric)
                        If .Text Is Nothing OrElse .Text.Length = 0 Then
                            nValueDecimal = 0
                        Else
                            ' CDec uses the current culture and throws on text that is not a
                            ' number. That stops the whole save before Update is reached.
                            nValueDecimal = CDec(.Text)
                        End If
                    End With

                Case "GARMEREXCOMBOBOX", "CTLCOMBOBOXROUND"
                    With DirectCast(ctlTest, GARMEREXComboBox)
                        ' Inner combos of a ctlComboboxRound are saved here too, although load
                        ' skips them.
                        szValue = .Value
                    End With

                Case "GARMEREXCOLORCOMBOBOX"
                    With DirectCast(ctlTest, GARMEREXColorComboBox)
                        nValueInteger = GARMEREX.Infrastructure.Utilities.Drawing.FromColor(.Value)
                    End With

                Case "GARMEREXLISTBOX"
                    With DirectCast(ctlTest, GARMEREXListBox)
                        ' If single select set value
                        If .SelectionMode = SelectionMode.One Then
                            szValue = .Value
                        Else
                            ' If multiselect then set inclause 
                            ' to set the selected items
                            szValue = .InClause
                        End If
                    End With

                Case "REPORTSELECTIONROUND"
                    With DirectCast(ctlTest, ReportSelectionRound)
                        szValue = .SelectedRoundsInClause
                    End With

                Case "C1FLEXGRID"
                    With DirectCast(ctlTest, C1.Win.C1FlexGrid.C1FlexGrid)
                        Select Case .SelectionMode

                            Case C1.Win.C1FlexGrid.SelectionModeEnum.Row
                                ' A cursor on a fixed row, or an empty key cell, saves Nothing.
                                If .Row >= .Rows.Fixed Then
                                    If Not .Item(.Row, 0) Is Nothing Then
                                        szValue = .Item(.Row, 0).ToString
                                    End If
                                End If

                            Case C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
                                Dim aryRows As C1.Win.C1FlexGrid.RowCollection = .Rows.Selected
                                Dim objRow As C1.Win.C1FlexGrid.Row
                                Dim sbText As New Text.StringBuilder

                                ' Keys are joined with commas in selected-row order, e.g.
                                ' "4,9,12", and load splits them on the same character.
                                For Each objRow In aryRows
                                    If sbText.Length > 0 Then
                                        sbText.Append(",")
                                    End If

                                    sbText.Append(Convert.ToString(.Item(objRow.Index, 0)))
                                Next

                                szValue = sbText.ToString
                        End Select
                    End With

                Case "GARMEREXSELECTION"
                    With DirectCast(ctlTest, GARMEREXSelection)
                        szValue = .Selected.InClause
                    End With

                Case "LISTVIEW"
                    With DirectCast(ctlTest, ListView)
                        ' Multi-select list views, and single-select ones with nothing selected,
                        ' add no row.
                        bAllowAdd = Not .MultiSelect
                        If bAllowAdd Then
                            bAllowAdd = (.SelectedItems.Count > 0)
                        End If
                        If bAllowAdd Then
                            szValue = .SelectedItems(0).Text
                        End If
                    End With

                Case Else
                    ' By default we do not allow the code to add an entry to the 
                    ' values for the control as there is no implemented code
                    ' to get the values out of the control.
                    bAllowAdd = False

            End Select

            If bAllowAdd Then
                ' Each row carries all three value slots. Only the one matching the control type
                ' is set, and the others keep the zeros and Nothing set at the top of the loop.
                objTPPPrefList.Add(nTournamentID, 0, szControlName, ctlTest.Name, szGroupName, _
                                    Nothing, szValue, nValueInteger, nValueDecimal)
            End If
        Next

        ' Add the new defaults list
        objTPPPrefList.Update()

    End Sub

End Module
