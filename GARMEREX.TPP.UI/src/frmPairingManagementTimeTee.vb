' Edits the start time, tee and sub-tee of one group cache item in a dialog. The constructor
' stores the item and the hole-name lookup, then fills the controls from the item. Any change to
' time, tee or sub-tee re-checks whether OK may be enabled. Clicking OK writes the control values
' back into the stored item and returns DialogResult OK, so the caller reads the edited item only
' after that result.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.UI.modGenericFunctions
Imports GARMEREX.Infrastructure.Utilities.General

Public Class frmPairingManagementTimeTee
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom


    Private m_objCacheItem As CGroupCacheItem
    Private m_objNames As CCourseHoleNames

    Public Sub New(ByVal objCacheItem As CGroupCacheItem, ByVal objNames As CCourseHoleNames)
        MyBase.New()

        InitializeComponent()

        SetupForm(objCacheItem, objNames)

    End Sub

    ''' <summary>
    ''' Builds a tee label from the hole's name when the lookup finds a non-empty one, otherwise
    ''' from the number, then appends any sub-tee text; e.g. an unnamed tee 10 with sub-tee "A"
    ''' gives "10A".
    ''' </summary>
    Private Function GetTeeDisplay(ByVal nTee As Integer, ByVal szSubTee As String) As String
        Dim objName As CCourseHoleName

        objName = m_objNames.Find(nTee)

        GetTeeDisplay = nTee.ToString

        If Not objName Is Nothing Then
            If Not StringEmpty(objName.Name) Then
                GetTeeDisplay = objName.Name
            End If
        End If

        If Not StringEmpty(szSubTee) Then
            GetTeeDisplay = GetTeeDisplay & szSubTee
        End If

    End Function

    Private Sub SetupForm(ByVal objCacheItem As CGroupCacheItem, ByVal objNames As CCourseHoleNames)
        Dim i As Integer
        Dim objName As CCourseHoleName
        Dim szName As String

        m_objCacheItem = objCacheItem
        m_objNames = objNames

        lblCurrentTime.Text = FormatTimeString(objCacheItem.Time)
        lblCurrentTee.Text = GetTeeDisplay(objCacheItem.Tee, objCacheItem.SubTee)

        ' Offers holes 1 to 18, showing the name where available but keeping the number as each
        ' item's value, so cboTee.Value converts back to the tee integer on OK.
        For i = 1 To 18

            objName = m_objNames.Find(i)
            szName = i.ToString
            If Not objName Is Nothing Then
                If Not StringEmpty(objName.Name) Then
                    szName = objName.Name
                End If
            End If

            cboTee.AddItem(szName, i.ToString)

        Next

        cboTee.Value = objCacheItem.Tee.ToString
        txtSubTee.Text = objCacheItem.SubTee

        cdeTime.Value = objCacheItem.Time

    End Sub

    Private Sub EnableOK()
        Dim fOK As Boolean

        ' Only the time is validated; tee and sub-tee changes still call this but cannot disable
        ' OK by themselves.
        fOK = _
            IsDate(cdeTime.Value)

        cmdOK.Enabled = fOK

    End Sub

    Private Sub txtSubTee_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSubTee.KeyPress

        Select Case e.KeyChar
            ' Lets letters, digits, space and backspace through; any other key is discarded by
            ' marking it handled.
            Case "0"c To "9"c, "A"c To "Z"c, "a"c To "z"c, Chr(Keys.Back), Chr(Keys.Space)
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        m_objCacheItem.Time = CDate(cdeTime.Value)
        m_objCacheItem.Tee = Convert.ToInt32(cboTee.Value)
        ' An empty sub-tee is stored as Nothing rather than as an empty string.
        If Not StringEmpty(txtSubTee.Text) Then
            m_objCacheItem.SubTee = txtSubTee.Text
        Else
            m_objCacheItem.SubTee = Nothing
        End If
        ' Setting DialogResult closes the modal dialog and tells the caller the item was changed.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub txtSubTee_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTee.TextChanged
        EnableOK()
    End Sub

    Private Sub cdeTime_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cdeTime.ValueChanged
        EnableOK()
    End Sub

    Private Sub cboTee_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTee.SelectedIndexChanged
        EnableOK()
    End Sub
End Class
