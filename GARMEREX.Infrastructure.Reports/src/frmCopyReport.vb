''' <summary>
''' Dialog that clones m_objReport into the group picked in tvGroup. The original report and its
''' group are never modified. The clone is added to the destination group only when the copy is
''' accepted.
''' </summary>
Public Class frmCopyReport
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

    Friend Sub New(ByVal objGroups As CReportGroups, ByVal objReport As CReport)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm(objGroups, objReport)

    End Sub

#End Region

#Region " Class wide variables "

    Private m_objGroups As CReportGroups
    Private m_objReport As CReport
    Private m_objReportNew As CReport

#End Region

#Region " Public property routines "

    ''' <summary>
    ''' Holds the copied report after a successful copy. It stays Nothing when the copy was refused
    ''' or the dialog was cancelled.
    ''' </summary>
    Public ReadOnly Property NewReport() As CReport
        Get
            NewReport = m_objReportNew
        End Get
    End Property

#End Region

#Region " Private routines "

    Private Sub SetupForm(ByVal objGroups As CReportGroups, ByVal objReport As CReport)
        'Purpose : To setup a frmCopyReport for usage.  This must be called from another
        '          object (ie. frmReportGroups) because that object passes in a set of
        '          groups and the current group/report that are selected and passed
        '          info (including what report was copied to) back based on the DialogResult
        '          from this form.

        Dim sbSourceGroup As New System.Text.StringBuilder
        Dim objGroup As CReportGroup


        'Store a pointer to the current report along with the groups collections
        'so they can be used/accessed later on.
        m_objReport = objReport
        m_objGroups = objGroups


        'Fill controls with appropriate information
        '----------------------------------------------------------------
        lblSourceReport.Text = m_objReport.Name

        'Build the full name needed to display the current group
        objGroup = m_objReport.Parent
        ' Walks from the report's own group up through its parents, inserting each name in front,
        ' so a report in Sales under Finance shows "Finance - Sales". The walk stops when Find
        ' returns Nothing for the parent ID.
        Do While Not objGroup Is Nothing
            If sbSourceGroup.Length > 0 Then
                sbSourceGroup.Insert(0, " - ")
            End If
            sbSourceGroup.Insert(0, objGroup.Name)
            objGroup = objGroups.Find(objGroup.ReportGroupIDParent)
        Loop
        lblSourceGroup.Text = sbSourceGroup.ToString

        'Fill the treeview with groups selecting the first one in the treeview
        'by default.  The current user is allowed to select another one as the
        'target.
        'NOTE:  This code is copied from frmReportGroups and should be made reusable
        '       for these interfaces.
        PopulateGroupsIntoTreeview(objGroups, tvGroup)

        ' When the name is not empty, setting it raises txtReport_TextChanged before the starting
        ' group below is selected.
        txtReport.Text = objReport.Name

        'Choose the same group that this report is in as a starting point
        tvGroup.SelectedNode = TreeviewFindNode(tvGroup, objReport.Parent.ID.ToString, tvGroup.Nodes(0))
        ' The search starts at tvGroup.Nodes(0), so the tree must hold at least one node. When no
        ' node matches, nothing is selected and there is nothing to scroll to.
        If tvGroup.SelectedNode Is Nothing = False Then
            tvGroup.SelectedNode.EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' A node's Tag holds its group ID. No selection, or a node without a Tag, gives Nothing.
    ''' </summary>
    Private Function GetSelectedReportGroup() As CReportGroup
        'Purpose : Return the selected group in the treeview as a CReportGroup object.

        Dim objNode As TreeNode

        'Find the selected group in the treeview
        objNode = tvGroup.SelectedNode

        'Find the selected report group object
        If Not objNode Is Nothing AndAlso objNode.Tag IsNot Nothing Then
            Return m_objGroups.Find(Convert.ToInt32(objNode.Tag))
        End If

        'Return nothing is there is no group selected
        Return Nothing

    End Function

    ''' <summary>
    ''' Matches on field ID only. A missing field counts as not available, so the caller removes
    ''' that item.
    ''' </summary>
    Private Function AvailableFieldExists(ByVal objReportGroup As CReportGroup, ByVal objAField As CAvailableField) As Boolean
        'Purpose: Should return true if an available field is passed and
        '         that field's ID exists in the avail fields for the report group passed

        'If the source field is nothing than return false
        If objAField Is Nothing Then
            Return False
        End If

        Return objReportGroup.AvailableFields.Contains(objAField.ID)

    End Function

    ''' <summary>
    ''' Returns True only when the copy went through. Outside the same group, at least one database
    ''' field must survive, either directly or inside a concatenation. Group header fields and sort
    ''' fields do not count toward that.
    ''' </summary>
    Private Function CopyReport() As Boolean
        'Purpose : Take and make a copy of the current report and put it in the newly selected
        '          report group.  If the report can not result in any fields be returned to the 
        '          user then tell them that they can not copy the report over.

        Dim objRG As CReportGroup
        Dim objNewReport As CReport
        Dim objSection As CSection
        Dim objRFDB As CFieldDatabase
        Dim objSRG As CSectionGroupHeader
        Dim objSF As CSortField
        Dim objConcat As CFieldConcat
        Dim objConcatItem As CFieldConcatItem
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        Dim intRemovedSF As Integer
        Dim intRemovedCF As Integer
        Dim intRemovedRF As Integer
        Dim intChangedCF As Integer
        Dim lngRemoveSort As Integer
        Dim intRemovedAF As Integer

        Dim sbMessage As System.Text.StringBuilder
        Dim strTreeviewPath As String
        Dim intPos As Integer

        Dim bOK As Boolean

        ' Everything below works on the clone, so SetParent and the field removal never touch
        ' m_objReport.
        SetWaitCursor(True)


        'NOTE: Nothing should happen to the original report group/report here
        '----------------------------------------------------------------------

        'Create a copy of the object first so that the original object is not moved or changed
        objNewReport = DirectCast(m_objReport.Clone, CReport)

        'Figure out what group was selected in the list
        objRG = GetSelectedReportGroup()

        'Move the cloned report to the new group
        objNewReport.SetParent(objRG)

        'Set the name of the report with the value on the form
        objNewReport.Name = txtReport.Text

        'Delete any fields that the new report group does not allow
        '--------------------------------------------------------------
        intRemovedRF = 0
        intRemovedCF = 0
        intRemovedSF = 0
        intChangedCF = 0
        intRemovedAF = 0
        'Check to see if this is the same group being copied to, if it is then
        'it has to be OK to copy over
        If objRG.ID = m_objReport.Parent.ID Then
            ' In the same group every field is available, so nothing is stripped and bOK is set
            ' even if the report has no database fields.
            bOK = True
        Else
            For Each objSection In objNewReport.Sections
                '1) Remove Report Field(s) that are not available in the destination group
                '---------------------------------------------------------------------------
                If objSection.Section = ReportSectionType.GroupHeader Then
                    ' Only a group header's grouping field is checked. Clearing it keeps the
                    ' section and counts it in intRemovedAF.
                    objSRG = DirectCast(objSection, CSectionGroupHeader)
                    If objSRG.AvailableField IsNot Nothing Then
                        If Not AvailableFieldExists(objRG, objSRG.AvailableField) Then
                            objSRG.AvailableField = Nothing
                            intRemovedAF = intRemovedAF + 1
                        End If
                    End If
                End If
                ' x advances only when a field is kept; after RemoveAt the next field has moved
                ' into slot x.
                x = 0
                Do While x < objSection.Fields.Count
                    Select Case objSection.Fields.Item(x).FieldType
                        Case ReportFieldTypes.Database
                            objRFDB = DirectCast(objSection.Fields.Item(x), CFieldDatabase)
                            If AvailableFieldExists(objRG, objRFDB.AvailableField) Then
                                'This field and therefore this report can be copied into 
                                'the new report group.
                                bOK = True
                                x = x + 1
                            Else
                                intRemovedRF = intRemovedRF + 1
                                objSection.Fields.RemoveAt(x)
                            End If
                        Case ReportFieldTypes.Concatenation
                            objConcat = DirectCast(objSection.Fields.Item(x), CFieldConcat)
                            y = 0
                            ' z keeps the item count before stripping, so a partial loss can be
                            ' told apart from no loss.
                            z = objConcat.Items.Count
                            Do While y < objConcat.Items.Count
                                objConcatItem = objConcat.Items()(y)
                                ' Only database items are checked against the destination group;
                                ' other item kinds are always kept.
                                If objConcatItem.ConcatenationType = ReportConcatFieldType.Database Then
                                    If AvailableFieldExists(objRG, objConcatItem.AvailableField) Then
                                        'This field and therefore this report can be copied into the destination group
                                        y = y + 1
                                        bOK = True
                                    Else
                                        objConcat.Items().RemoveAt(y)
                                    End If
                                Else
                                    y = y + 1
                                End If
                            Loop
                            ' A concatenation with no items left is removed. Fewer items than z
                            ' counts as changed, e.g. 3 items down to 1 adds one to intChangedCF.
                            Select Case objConcat.Items.Count
                                Case 0
                                    'Remove this concatenated field from being displayed in the new report
                                    intRemovedCF = intRemovedCF + 1
                                    objSection.Fields.RemoveAt(x)
                                Case Is < z
                                    intChangedCF = intChangedCF + 1
                                    x = x + 1
                                Case Else
                                    x = x + 1
                            End Select
                        Case Else
                            x = x + 1
                    End Select
                Loop
            Next

            '2) Remove sorting from report definition if needed.
            '----------------------------------------------------------------
            x = 0
            ' Sort fields are checked only against the destination group's available fields, and
            ' removing them does not affect bOK.
            Do While x < objNewReport.SortFields.Count
                objSF = objNewReport.SortFields.Item(x)
                'Note: this is not checking the parents of fields
                If AvailableFieldExists(objRG, objSF.AvailableField) = True Then
                    'Check the next sort field
                    x = x + 1
                Else
                    'Remove this sort field since it does not exist in the new report group
                    objNewReport.SortFields.RemoveAt(x)
                    lngRemoveSort = lngRemoveSort + 1
                End If
            Loop

        End If

        'Set the tree view control to show the path with a different
        'seperator, just for the message displayed.
        tvGroup.PathSeparator = " - "
        ' FullPath uses the " - " separator set above. Cutting up to the first "-" plus two
        ' characters drops the root node, so "Root - Sales - Monthly" becomes "Sales - Monthly".
        strTreeviewPath = tvGroup.SelectedNode.FullPath
        intPos = strTreeviewPath.IndexOf("-") + 2
        strTreeviewPath = strTreeviewPath.Substring(intPos)

        'Give user feedback as to how many fields have been removed
        '---------------------------------------------------------------------
        sbMessage = New System.Text.StringBuilder
        ' The wait cursor is cleared before either message box is shown.
        SetWaitCursor(False)
        If bOK Then
            'The report is being copied to a new group
            'Send feedback to user if they are copying the report
            '---------------------------------------------------------------
            sbMessage.Append("The report has been copied to group:  ")
            sbMessage.Append(strTreeviewPath)
            sbMessage.Append(".")
            ' The detail paragraph is added only when at least one count is above zero, and it
            ' then lists all five counts.
            If intRemovedRF > 0 Or intRemovedAF > 0 Or intRemovedCF > 0 Or intChangedCF > 0 Or lngRemoveSort > 0 Then
                'Let the user know that some data WAS stripped from the report (When copying)
                sbMessage.Append(ControlChars.CrLf)
                sbMessage.Append(ControlChars.CrLf)
                sbMessage.Append("Please note that the report has been modified.  ")
                sbMessage.Append(intRemovedRF)
                sbMessage.Append(" field(s) and ")
                sbMessage.Append(intRemovedCF)
                sbMessage.Append(" concatenated field(s) have been removed, while ")
                sbMessage.Append(intRemovedAF)
                sbMessage.Append(" section(s),  ")
                sbMessage.Append(intChangedCF)
                sbMessage.Append(" concatenated field(s) and ")
                sbMessage.Append(lngRemoveSort)
                sbMessage.Append(" sort item(s) have been modified because the available fields did not exist in the destination group.")
            End If

            'Save the report information so that can be retrieved if needed
            m_objReportNew = objNewReport
            ' Only the destination group's collection gains the clone; m_objReportNew is what
            ' NewReport hands back. The form is then hidden, and cmdOK_Click sets DialogResult.
            objRG.Reports.Add(objNewReport)

            'Tell the user that they can now close the form
            Me.Hide()
        Else
            'The report was not moved
            'Let the user know that the report has not been moved and that most likely they have selected
            'a report group that is not valid for the data they want.
            '---------------------------------------------------------------------------------------------
            sbMessage.Append("The report can not be copied because it would result in no database fields ")
            sbMessage.Append("in group: ")
            sbMessage.Append(strTreeviewPath)
        End If
        ' The groups' parent ApplicationName titles both the success and the refusal message.
        MessageBox.Show(sbMessage.ToString, m_objGroups.Parent.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)

        'Return if the report was or was not copied
        Return bOK

    End Function

    ''' <summary>
    ''' Returns False when no group is selected, when the group does not allow custom reports, or
    ''' when ReportIsUnique rejects the name for that group.
    ''' </summary>
    Private Function IsReportOK(ByVal objRG As CReportGroup) As Boolean
        'Purpose : Given a report group check to see if it is valid and if the report
        '          name used is unique in the group or not.

        'First make sure that the current group is not nothing and custom reports are allowed.
        '--------------------------------------------------------------------------------------
        If objRG Is Nothing OrElse objRG.CustomAllowed = False Then
            Return False
        End If
        'Check to see if the current report name is unique to other reports in the same report group
        '--------------------------------------------------------------------------------------
        If ReportIsUnique(txtReport.Text, 0, objRG.ID, m_objGroups.Parent.ReportDatabaseConnectionString) = False Then
            Return False
        End If

        'If we are this far than return true since everything we want to check is OK.
        Return True

    End Function

#End Region

#Region " Event routines "

    Private Sub tvGroup_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvGroup.AfterSelect
        'Purpose : Check that a report group is selected and that the report name is not
        '          already being used if the two combined together.

        'Store the group ID within the tag for the currently selected node
        '--------------------------------------------------------------------------------------
        If e.Node Is Nothing OrElse e.Node.Tag Is Nothing Then
            'Since the node does not include a report group id there is no way that the
            'report group name and report name will be unique... therefore disable the the
            'cmdOK button.
            cmdOK.Enabled = False
        Else
            ' Runs the same check as a name change, so cmdOK reflects both the group and the name.
            cmdOK.Enabled = IsReportOK(GetSelectedReportGroup)
        End If

        'Always make sure that the node is shown and automatically expanded
        '--------------------------------------------------------------------------------------
        e.Node.Expand()

    End Sub

    ''' <summary>
    ''' When CopyReport refuses, DialogResult stays unset and the dialog stays open, so another
    ''' group or name can be tried.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'Purpose : Copy the current report into the newly selected group

        If CopyReport() = True Then
            'Only return a dialog result of true if the report was moved
            'If not this then the form should have already been informed
            'that the report could not be moved.
            Me.DialogResult = DialogResult.OK
        End If


    End Sub

    ''' <summary>
    ''' Name edits re-run the same validation as a group change.
    ''' </summary>
    Private Sub txtReport_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReport.TextChanged
        'Purpose : Just notify the tvGroup_AfterSelect routine to check the report name as well.

        cmdOK.Enabled = IsReportOK(GetSelectedReportGroup)

    End Sub

#End Region

End Class
