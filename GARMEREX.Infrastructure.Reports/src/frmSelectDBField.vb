' Lets the user pick one field and keeps OK enabled only while the current choice passes IsOK. The
' constructor that takes a CAvailableFields list shows its non-old fields, keyed by ID, and
' preselects a given field. In this mode, changing the selection updates the pivot label and text
' box, and the field plus the pivot text must pass DatabaseFieldValid. The parameterless
' constructor instead lists ReportFieldSubTypes, hides the pivot panel and needs only a selection.
' Callers read ItemValue, ItemText and PivotValue afterwards.
Option Strict Off
Option Explicit On 

Imports GARMEREX.Infrastructure.Utilities

Partial Friend Class frmSelectDBField
    Friend Sub New(ByVal objFieldList As CAvailableFields, Optional ByVal objSelectedField As CAvailableField = Nothing)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetupForm(objFieldList, objSelectedField)
    End Sub
    Friend Sub New()
        MyBase.New()
        InitializeComponent()
        SetupForm()
    End Sub

    ''' <summary>
    ''' Stays Nothing in the specialty mode, so IsOK and the selection handler skip field lookup and
    ''' pivot handling.
    ''' </summary>
    Private m_objAFields As CAvailableFields

    Private Sub SetupForm(ByVal objFieldList As CAvailableFields, Optional ByVal objSelectedField As CAvailableField = Nothing)
        Dim objAField As CAvailableField

        'setup a dialog for the db fields
        m_objAFields = objFieldList
        For Each objAField In objFieldList
            'don't add "old fields"
            If Not objAField.OldField Then
                ' Item values are field IDs as strings; IsOK and the selection handler turn them
                ' back with Convert.ToInt32 and look them up with Find.
                lstItem.AddItem(objAField.ToString, Convert.ToString(objAField.ID))
            End If
        Next objAField

        If Not objSelectedField Is Nothing Then

            lstItem.Value = Convert.ToString(objSelectedField.ID)

            ' When the requested field is not in the list, for example because it is an old field,
            ' the first item is selected instead.
            If lstItem.SelectedIndex = -1 Then
                If lstItem.Items.Count > 0 Then lstItem.SelectedIndex = 0
            End If

        Else
            If lstItem.Items.Count > 0 Then lstItem.SelectedIndex = 0
        End If

        ' Called directly because an empty list raises no selection change, so the handler would
        ' never set the button.
        EnableOK()
        Me.Text = "Please Select a Field..."

    End Sub

    Private Sub EnableOK()
        cmdOK.Enabled = IsOK()
    End Sub

    Private Function IsOK() As Boolean
        Dim objField As CAvailableField

        ' A selection is always required; only with a field list must the field and the pivot text
        ' also be Valid.
        IsOK = (lstItem.SelectedIndex >= 0)
        If IsOK AndAlso Not m_objAFields Is Nothing Then
            objField = m_objAFields.Find(Convert.ToInt32(lstItem.Value))
            IsOK = (DatabaseFieldValid(objField, txtPivot.Text, False) = GARMEREXDatabaseFieldValidConstants.Valid)
        End If

    End Function

    Public Sub SetupForm()
        Me.Text = "Please Select a Specialty Field..."
        lstItem.LoadFromEnum(GetType(ReportFieldSubTypes), True)
        pnlPivot.Visible = False

        If lstItem.Items.Count > 0 Then
            lstItem.SelectedIndex = 0
        Else
            ' With items present, selecting index 0 raises SelectedIndexChanged, which enables OK
            ' through EnableOK.
            cmdOK.Enabled = False
        End If
    End Sub

    Public Property ItemValue() As String
        Get
            Return lstItem.Value
        End Get
        Set(ByVal Value As String)
            lstItem.Value = Value
        End Set
    End Property
    Public Property ItemText() As String
        Get
            Return lstItem.Text
        End Get
        Set(ByVal Value As String)
            lstItem.Text = Value
        End Set
    End Property

    Public Property PivotValue() As String
        Get
            Return txtPivot.Text
        End Get
        Set(ByVal Value As String)
            txtPivot.Text = Value
        End Set
    End Property

    Private Sub lstItem_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstItem.DoubleClick
        ' Double-click accepts only under the same test that enables OK.
        If IsOK() Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub lstItem_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstItem.SelectedIndexChanged
        Dim objAField As CAvailableField
        Dim blnPivotEnabled As Boolean

        If Not m_objAFields Is Nothing Then
            If lstItem.SelectedIndex < 0 Then
                lblPivot.Text = "<None>"
                blnPivotEnabled = False
            Else
                objAField = m_objAFields.Find(Convert.ToInt32(lstItem.Value))

                ' The field's PivotValue is used as a flag that decides whether pivot input
                ' applies and which column name labels it.
                blnPivotEnabled = objAField.PivotValue
                If blnPivotEnabled Then
                    lblPivot.Text = objAField.PivotColumnName
                Else
                    lblPivot.Text = "<None>"
                End If
            End If
            lblPivot.Text = lblPivot.Text & ":"
            lblPivot.AutoSize = True
            ' After autosizing, the text box starts 2 pixels right of the label and fills the
            ' panel less a 2-pixel margin. For example, a label at left 4 with width 60 puts it at
            ' 66, and a client width of 300 gives width 232.
            txtPivot.Left = lblPivot.Left + lblPivot.Width + 2
            txtPivot.Width = pnlPivot.ClientSize.Width - txtPivot.Left - 2

            lblPivot.Enabled = blnPivotEnabled
            txtPivot.Enabled = blnPivotEnabled
        End If

        EnableOK()
    End Sub

    Private Sub txtPivot_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPivot.TextChanged
        ' The pivot text feeds DatabaseFieldValid, so each edit rechecks OK.
        EnableOK()
    End Sub

End Class
