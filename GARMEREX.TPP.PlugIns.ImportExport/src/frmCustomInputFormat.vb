' Builds a dialog for choosing which fields make up a custom input format. On construction it
' loads the saved format and the master field list, then fills a two-list selector. Fields already
' in the format's FieldInfo table go to the selected side. Master fields not in the format and
' flagged AllowCustomInput go to the available side, sorted by name. On OK the FieldInfo rows are
' rebuilt from the selection and saved, and the dialog closes only if that save succeeds.
Imports GARMEREX.Infrastructure.Controls.Grid

Public Class frmCustomInputFormat

  Private m_objIE As CImportExport
  Private m_objTPP As TPPPlayerImportExport
  Private m_dsFormat As DataSet
  Private m_dtMaster As DataTable

#Region "Constructor/Initialize"

  Public Sub New(ByVal objTPP As TPPPlayerImportExport, ByVal objIE As CImportExport)
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    SetupForm(objTPP, objIE)
  End Sub

  Private Sub SetupForm(ByVal objTPP As TPPPlayerImportExport, ByVal objIE As CImportExport)

    modPlayerImportExport.SetWaitCursor(True)

    m_objIE = objIE
    m_objTPP = objTPP

    Me.m_dsFormat = objIE.LoadCustomInput()
    Me.m_dtMaster = m_objIE.MasterFieldList()

    Me.SetupGrid()
    Me.PopulateGrid()

    modPlayerImportExport.SetWaitCursor(False)

  End Sub

  Private Sub PopulateGrid()
    Dim dtFormat As DataTable = m_dsFormat.Tables("FieldInfo")

    Dim dv As DataView
    Dim i As Integer
    Dim j As Integer
    Dim availVals(,) As String
    Dim selVals(,) As String
    Dim dr As DataRow
    Dim szField As String
    Dim drv As DataRowView
    Dim szColName As String

    With dtFormat
      ' Keying FieldInfo on FieldName lets the loop below use Rows.Find to skip fields that are
      ' already selected.
      .PrimaryKey = New DataColumn() {.Columns("FieldName")}
      For Each dr In .Rows
        szField = dr("FieldName").ToString
        ' ReDim Preserve can only resize the last dimension, so the names are stored as one row
        ' that widens by one column per field.
        ReDim Preserve selVals(0, j)
        selVals(0, j) = szField
        j += 1
      Next
    End With

    dv = New DataView(Me.m_dtMaster)
    dv.Sort = "FieldName"
    For Each drv In dv
      szColName = drv("FieldName").ToString

      ''Only add in columns that the Data View has but not the table, and only those allowed for custom input
      If dtFormat.Rows.Find(szColName) Is Nothing AndAlso _
          Convert.ToBoolean(drv("AllowCustomInput")) Then
        ReDim Preserve availVals(0, i)
        availVals(0, i) = szColName
        i += 1
      End If
    Next

    ' If nothing qualifies, the array is never allocated and stays Nothing, so the Add calls are
    ' skipped rather than handed an empty value.
    If i > 0 Then
      Me.gsFormat.Available.Add(availVals, False)
    End If
    If j > 0 Then
      Me.gsFormat.Selected.Add(selVals, False)
    End If
  End Sub

  Private Sub SetupGrid()
    With Me.gsFormat
      .Columns.Add(GetType(String), "Fields")
    End With


  End Sub

#End Region

#Region "Event Procedures"

  Private Function Save() As Boolean

    If Me.gsFormat.Selected.Count = 0 Then
      MessageBox.Show("Please select at least one field and try again.", _
          m_objTPP.Host().ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Return False
    End If

    modPlayerImportExport.SetWaitCursor(True)

    Dim dt As DataTable = Me.m_dsFormat.Tables("FieldInfo")

    ' The table is cleared and refilled in the order of the selected list, so the saved field
    ' order follows that list.
    dt.Rows.Clear()
    Dim drFields As DataRow
    Dim itmFields As SelectionItem
    Dim szFieldName As String

    For Each itmFields In Me.gsFormat.Selected
      drFields = dt.NewRow
      szFieldName = itmFields(0).ToString
      drFields("FieldName") = szFieldName
      drFields("FieldSize") = Me.GetDefaultFieldSize(szFieldName)
      dt.Rows.Add(drFields)
    Next

    modPlayerImportExport.SetWaitCursor(False)

    '' Save changes/returns wether or not saved successfully
    Return Me.m_objIE.SaveCustomInput(m_dsFormat)
  End Function


  Private Function GetDefaultFieldSize(ByVal szFieldName As String) As Integer
    Dim dr As DataRow

    dr = Me.m_dtMaster.Rows.Find(szFieldName)
    ' A selected field with no matching master row gets a default size of 1.
    If dr Is Nothing Then
      Return 1
    Else
      Return Convert.ToInt32(dr("DefaultSize"))
    End If
  End Function

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    ' After an empty selection or a failed save, DialogResult is left unset, so the dialog stays
    ' open.
    If Save() Then
      Me.DialogResult = Windows.Forms.DialogResult.OK
    End If
  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    Me.DialogResult = DialogResult.Cancel
  End Sub

#End Region

End Class
