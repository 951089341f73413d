' Dialog where the user picks a connection method and, for DUN, one of the system's dial-up
' entries. The constructor fills the method combo from the enum and the entry list from
' GetDUNList, then preselects values. Each selection change resizes the form to show or hide the
' entry group and updates the OK button. After OK, callers read ConnectMethod and DUNConnection.
Partial Public Class frmSetupConnection

    ''' <summary>
    ''' Pixel gap added below the method combo, and below the entry group when it is shown.
    ''' </summary>
    Private Const mc_nSep As Integer = 4

    Public Sub New(Optional ByVal nDefault As GARMEREXConnectionMethod = GARMEREXConnectionMethod.ATT, Optional ByVal szDUN As String = Nothing)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(nDefault, szDUN)
    End Sub

    Private Sub SetupForm(ByVal nDefault As GARMEREXConnectionMethod, Optional ByVal szDUN As String = Nothing)
        Dim vecList() As String = CDUNConnection.GetDUNList()

        If Not vecList Is Nothing Then
            ' Sort vector in ascending order
            Array.Sort(vecList)

            For Each szConnection As String In vecList
                ' Entries are listed sorted, except the one matching this fixed name, compared
                ' without regard to case.
                If String.Compare(szConnection, "AT&T Net Client", True) <> 0 Then
                    lstRAS.AddItem(szConnection, szConnection)
                End If
            Next
        End If

        cboMethod.LoadFromEnum(GetType(GARMEREXConnectionMethod), True)
        ' The value is the enum member name, which ConnectMethod parses back with Enum.Parse.
        cboMethod.Value = nDefault.ToString

        ' Falls back to the first entry when szDUN is Nothing or not listed. An empty list leaves
        ' nothing selected, which keeps OK disabled for DUN.
        If szDUN Is Nothing OrElse lstRAS.FindItem(szDUN) Is Nothing Then
            If lstRAS.Items.Count > 0 Then
                lstRAS.SelectedIndex = 0
            End If
        Else
            lstRAS.Value = szDUN
        End If
    End Sub

    Public ReadOnly Property ConnectMethod() As GARMEREXConnectionMethod
        Get
            Dim nRet As GARMEREXConnectionMethod

            ' With no method selected, the property reads as LAN.
            If cboMethod.SelectedIndex < 0 Then
                nRet = GARMEREXConnectionMethod.LAN
            Else
                nRet = System.Enum.Parse(GetType(GARMEREXConnectionMethod), cboMethod.Value)
            End If

            Return nRet
        End Get
    End Property

    Public ReadOnly Property DUNConnection() As String
        Get
            Dim szRet As String = Nothing

            ' Non-DUN methods return Nothing, which the caller stores as its entry name.
            If Me.ConnectMethod = GARMEREXConnectionMethod.DUN Then
                szRet = lstRAS.Text()
            End If

            Return szRet
        End Get
    End Property

    Private Sub EnableOK()
        Dim bEnable As Boolean

        ' OK is enabled only when a method is chosen and, for DUN, an entry is also selected.
        If cboMethod.SelectedIndex >= 0 Then
            Select Case Me.ConnectMethod
                Case GARMEREXConnectionMethod.DUN
                    bEnable = (lstRAS.SelectedIndex >= 0)

                Case Else
                    bEnable = True
            End Select
        End If

        cmdOK.Enabled = bEnable
    End Sub

    Private Sub ShowDUN()
        Dim bDUN As Boolean

        If cboMethod.SelectedIndex < 0 Then
            bDUN = False
        Else
            bDUN = (Me.ConnectMethod = GARMEREXConnectionMethod.DUN)
        End If

        grpRAS.Visible = bDUN

        ' Window frame size (Height minus ClientSize.Height) plus the button panel, the bottom
        ' edge of the combo and one gap. For example, frame 30, panel 40, combo top 10 and height
        ' 21 give 30+40+31+4=105, and a 120-pixel entry group adds 124 to reach 229.
        Dim nHeight As Integer = Me.Height - Me.ClientSize.Height + _
                                 pnlButtons.Height + _
                                 cboMethod.Top + cboMethod.Height + _
                                 mc_nSep

        If bDUN Then
            nHeight += grpRAS.Height + mc_nSep
        End If

        Me.Height = nHeight
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                                Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, _
                            ByVal e As System.EventArgs) _
                            Handles cmdOK.Click
        ' A DUN choice without an entry leaves DialogResult unset, so the dialog stays open.
        If Me.ConnectMethod = GARMEREXConnectionMethod.DUN Then
            If lstRAS.SelectedIndex >= 0 Then
                Me.DialogResult = DialogResult.OK
            End If
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub cboMethod_SelectedIndexChanged(ByVal sender As Object, _
                                               ByVal e As System.EventArgs) _
                                               Handles cboMethod.SelectedIndexChanged
        ' Resizes first, then updates the OK button for the new method.
        ShowDUN()
        EnableOK()
    End Sub

    Private Sub lstRAS_SelectedIndexChanged(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles lstRAS.SelectedIndexChanged
        EnableOK()
    End Sub

End Class
