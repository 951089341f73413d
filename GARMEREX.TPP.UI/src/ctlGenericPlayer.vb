' A WinForms user control for entering one player's details. Typed properties map straight onto
' its child controls, and a standard panel plus an optional details panel hold those controls. Any
' edit to a handled field sets a shared dirty flag and raises Change, so a host can track unsaved
' input. Clear resets both panels, reapplies the caddie default, and then clears the flag.
' ShowDetails resizes the control around the details panel and stores that choice as a global
' preference.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Controls

Public Class ctlGenericPlayer
    Inherits System.Windows.Forms.UserControl

#Region " Members - Public Properties "
    ''' <summary>
    ''' Dirty flag set by ItemChanged whenever a handled field is edited. It is cleared by Clear or
    ''' by a caller through Changes.
    ''' </summary>
    Private m_bChanges As Boolean
    ''' <summary>
    ''' Hidden serialization stops the designer from writing this runtime value into
    ''' InitializeComponent. The same attribute on the other properties serves the same purpose;
    ''' ShowEntryNumber lacks it.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Changes() As Boolean
        Get
            Changes = m_bChanges
        End Get
        Set(ByVal Value As Boolean)
            ' The setter raises Change on every assignment, even when the value is unchanged.
            ' Listeners therefore refresh after a caller resets the flag.
            m_bChanges = Value
            RaiseEvent Change(Me, New System.EventArgs)
        End Set
    End Property
    ''' <summary>
    ''' Raised by the Changes setter, ItemChanged and Clear.
    ''' </summary>
    Public Event Change(ByVal Sender As Object, ByVal e As System.EventArgs)

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Member() As Boolean
        Get
            Member = chkMember.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkMember.Checked = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Pro() As BusinessLayer.TPPPro
        Get
            ' Only two states exist: checked means Pro and unchecked means Amateur.
            If chkPro.Checked Then
                Pro = TPPPro.Pro
            Else
                Pro = TPPPro.Amateur
            End If
        End Get
        Set(ByVal Value As BusinessLayer.TPPPro)
            ' Any TPPPro value other than Pro leaves the box unchecked, so it reads back as
            ' Amateur.
            chkPro.Checked = (Value = TPPPro.Pro)
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property GARMEREXNumber() As Integer
        Get
            ' Empty text reads as 0, and "42" reads as 42. Non-numeric text makes Integer.Parse
            ' throw rather than return 0.
            If txtGARMEREX.Text Is Nothing OrElse txtGARMEREX.Text.Length = 0 Then Return 0 Else Return Integer.Parse(txtGARMEREX.Text)
        End Get
        Set(ByVal Value As Integer)
            ' 0 is written as empty text, so 0 and a blank field are indistinguishable in either
            ' direction.
            If Value = 0 Then txtGARMEREX.Text = Nothing Else txtGARMEREX.Text = Value.ToString
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property LocalNumber() As Integer
        Get
            ' Same empty-to-0 mapping as GARMEREXNumber; MaxLength 6 caps the value at 999999.
            If txtLocal.Text Is Nothing OrElse txtLocal.Text.Length = 0 Then Return 0 Else Return Integer.Parse(txtLocal.Text)
        End Get
        Set(ByVal Value As Integer)
            If Value = 0 Then txtLocal.Text = Nothing Else txtLocal.Text = Value.ToString
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property EntryNumber() As Integer
        Get
            ' Same empty-to-0 mapping as GARMEREXNumber, applied to the entry number field.
            If txtEntry.Text Is Nothing OrElse txtEntry.Text.Length = 0 Then Return 0 Else Return Integer.Parse(txtEntry.Text)
        End Get
        Set(ByVal Value As Integer)
            If Value = 0 Then txtEntry.Text = Nothing Else txtEntry.Text = Value.ToString
        End Set
    End Property
    ''' <summary>
    ''' This and the following string properties pass text straight to their textboxes without
    ''' trimming or validation. Each of those textboxes is handled by ItemChanged. Setting one
    ''' through code raises TextChanged, which marks the control changed.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Prefix() As String
        Get
            Prefix = txtPrefix.Text
        End Get
        Set(ByVal Value As String)
            txtPrefix.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FirstName() As String
        Get
            FirstName = txtFirst.Text
        End Get
        Set(ByVal Value As String)
            txtFirst.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property MiddleName() As String
        Get
            MiddleName = txtMiddle.Text
        End Get
        Set(ByVal Value As String)
            txtMiddle.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property LastName() As String
        Get
            LastName = txtLast.Text
        End Get
        Set(ByVal Value As String)
            txtLast.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Suffix() As String
        Get
            Suffix = txtSuffix.Text
        End Get
        Set(ByVal Value As String)
            txtSuffix.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Address() As String
        Get
            Address = txtAddress.Text
        End Get
        Set(ByVal Value As String)
            txtAddress.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property City() As String
        Get
            City = txtCity.Text
        End Get
        Set(ByVal Value As String)
            txtCity.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property State() As String
        Get
            State = txtState.Text
        End Get
        Set(ByVal Value As String)
            txtState.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Zip() As String
        Get
            Zip = txtZip.Text
        End Get
        Set(ByVal Value As String)
            txtZip.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Email() As String
        Get
            Email = txtEmail.Text
        End Get
        Set(ByVal Value As String)
            txtEmail.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Phone() As String
        Get
            Phone = txtPhone.Text
        End Get
        Set(ByVal Value As String)
            txtPhone.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Fax() As String
        Get
            Fax = txtFax.Text
        End Get
        Set(ByVal Value As String)
            txtFax.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Locker() As String
        Get
            Locker = txtLocker.Text
        End Get
        Set(ByVal Value As String)
            txtLocker.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Club() As String
        Get
            Club = txtClub.Text
        End Get
        Set(ByVal Value As String)
            txtClub.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property School() As String
        Get
            School = txtSchool.Text
        End Get
        Set(ByVal Value As String)
            txtSchool.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Hometown() As String
        Get
            Hometown = txtHometown.Text
        End Get
        Set(ByVal Value As String)
            txtHometown.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Phonics() As String
        Get
            Phonics = txtPhonic.Text
        End Get
        Set(ByVal Value As String)
            txtPhonic.Text = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Gender() As TPPGender
        Get
            ' Enum.Parse needs cboGender.Value to hold a TPPGender member name, which the setter
            ' writes with ToString. Any other value throws.
            Return CType([Enum].Parse(GetType(TPPGender), cboGender.Value), TPPGender)
        End Get
        Set(ByVal Value As TPPGender)
            cboGender.Value = Value.ToString()
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CaddieRequest() As TPPCaddieRequest
        Get
            ' Parses the combo value by member name, matching the ToString written by the setter
            ' and by SetCaddieRequest.
            CaddieRequest = CType([Enum].Parse(GetType(TPPCaddieRequest), cboCart.Value), TPPCaddieRequest)
        End Get
        Set(ByVal Value As TPPCaddieRequest)
            cboCart.Value = Value.ToString()
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Birthdate() As Date
        Get
            ' A null date edit reads back as the sentinel date literal. Callers must treat that
            ' literal as "no birthdate".
            If dtBirth.ValueIsDbNull Then
                Return #1/1/1900#
            Else
                Return CType(dtBirth.Value, Date)
            End If
        End Get
        Set(ByVal Value As Date)
            ' The sentinel literal round-trips to a null editor. Any other date is stored as is.
            If Value = #1/1/1900# Then
                dtBirth.ValueIsDbNull = True
                dtBirth.Value = DBNull.Value
            Else
                dtBirth.ValueIsDbNull = False
                dtBirth.Value = Value
            End If
        End Set
    End Property
#End Region

#Region " Properties - Public "
    Public Property ShowEntryNumber() As Boolean
        Get
            ' The entry textbox and its label are shown or hidden together. Visibility is read
            ' from the textbox alone.
            ShowEntryNumber = txtEntry.Visible
        End Get
        Set(ByVal Value As Boolean)
            txtEntry.Visible = Value
            lblEntryNumber.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Determines whether or not additional player information is captured
    ''' </summary>
    Public Event DetailVisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ShowDetails() As Boolean
        Get
            ShowDetails = pnlDetails.Visible
        End Get
        Set(ByVal Visible As Boolean)

            ' The control's height is recomputed so the details panel is either included or cut
            ' off. With a standard panel 100 high and a details panel 80 high, the height becomes
            ' 180 when shown and 100 when hidden.
            pnlDetails.Visible = Visible
            If Visible Then
                Height = pnlStandard.Height + pnlDetails.Height
            Else
                Height = pnlStandard.Height
            End If
            ' The choice is persisted as a global preference each time this property is set,
            ' including from code.
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.PlayerDetails, False) = Visible
            RaiseEvent DetailVisibleChanged(Me, New System.EventArgs)
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property EnableControls() As Boolean
        Get
            ' The getter reports only txtGARMEREX.Enabled, while the setter acts on the two
            ' panels.
            EnableControls = txtGARMEREX.Enabled
        End Get
        Set(ByVal Value As Boolean)
            EnableFields(pnlStandard, Value)
            EnableFields(pnlDetails, Value)
        End Set
    End Property
#End Region

#Region " Methods - Public "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' SetCaddieRequest writes cboCart.Value, so it runs after both combo loading calls.
        LoadGenderCombo(cboGender)
        LoadCartCombo(cboCart)
        SetCaddieRequest()
    End Sub

    Public Sub Clear()
        ' Clearing resets cboCart to index 0, so SetCaddieRequest must come afterwards to restore
        ' the preferred caddie default.
        ClearAllFields(pnlStandard)
        ClearAllFields(pnlDetails)
        SetCaddieRequest()
        ' The resets above fire ItemChanged and set the flag. The flag is cleared only after them,
        ' so a freshly cleared control counts as unchanged.
        m_bChanges = False
        txtGARMEREX.Focus()
        ' Raised after the flag is cleared, so listeners see the clean state.
        RaiseEvent Change(Me, New System.EventArgs)
    End Sub
#End Region

#Region " Methods - Private "
    Private Sub SetCaddieRequest()
        ' Starts from the stored default preference. A _Parent default is replaced by Walk, so
        ' _Parent is never put into the combo.
        Dim request As TPPCaddieRequest = CTPPPreferences.CaddieRequestDefault()
        If request = TPPCaddieRequest._Parent Then
            request = TPPCaddieRequest.Walk
        End If
        cboCart.Value = request.ToString()
    End Sub

    ''' <summary>
    ''' Only the panel's direct children are visited. For each control, only the first matching type
    ''' branch runs.
    ''' </summary>
    Private Sub ClearAllFields(ByVal pnl As Panel)
        Dim ctl As Control
        Dim pos As GARMEREXTextboxHI
        Dim cbo As GARMEREXComboBox
        Dim chk As CheckBox
        Dim dt As C1.Win.C1Input.C1DateEdit
        Dim pnlOpt As ctlPlayerOptional
        Dim txt As GARMEREXTextbox
        For Each ctl In pnl.Controls
            ' GARMEREXTextboxHI is tested before the plain GARMEREXTextbox branch. It is given
            ' Value 999 rather than having its text emptied.
            If TypeOf ctl Is GARMEREXTextboxHI Then
                pos = CType(ctl, GARMEREXTextboxHI)
                pos.Value = 999
            ElseIf TypeOf ctl Is GARMEREXTextbox Then
                txt = CType(ctl, GARMEREXTextbox)
                txt.Text = Nothing
            ElseIf TypeOf ctl Is GARMEREXComboBox Then
                cbo = CType(ctl, GARMEREXComboBox)
                ' Combos are moved to their first item only when they have items. An empty combo
                ' is left untouched.
                If cbo.Items.Count > 0 Then
                    cbo.SelectedIndex = 0
                End If
            ElseIf TypeOf ctl Is CheckBox Then
                chk = CType(ctl, CheckBox)
                chk.Checked = False
            ElseIf TypeOf ctl Is C1.Win.C1Input.C1DateEdit Then
                dt = CType(ctl, C1.Win.C1Input.C1DateEdit)
                ' Date edits are nulled the same way as the Birthdate setter does for the
                ' sentinel.
                dt.ValueIsDbNull = True
                dt.Value = DBNull.Value
            ElseIf TypeOf ctl Is ctlPlayerOptional Then
                pnlOpt = CType(ctl, ctlPlayerOptional)
                ' Nested optional-player controls clear themselves through their own Clear.
                pnlOpt.Clear()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the Enabled state of the panel itself. A disabled container in WinForms also disables
    ''' its children, which covers every field in it.
    ''' </summary>
    Private Sub EnableFields(ByVal pnl As Panel, ByVal bEnable As Boolean)
        Dim ctl As Control
        For Each ctl In pnl.Controls
            pnl.Enabled = bEnable
        Next
    End Sub

    ''' <summary>
    ''' A shared handler for every editable field. The same controls are written programmatically by
    ''' the properties, so filling the control from code also sets the flag. A caller wanting a
    ''' clean state afterwards must reset Changes.
    ''' </summary>
    Private Sub ItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtBirth.ValueChanged, txtSchool.TextChanged, txtClub.TextChanged, txtPhonic.TextChanged, cboCart.SelectedIndexChanged, txtLocker.TextChanged, txtHometown.TextChanged, chkPro.CheckedChanged, chkMember.CheckedChanged, txtLocal.TextChanged, cboGender.SelectedIndexChanged, txtGARMEREX.TextChanged, txtPhone.TextChanged, txtFax.TextChanged, txtEmail.TextChanged, txtZip.TextChanged, txtState.TextChanged, txtCity.TextChanged, txtAddress.TextChanged, txtSuffix.TextChanged, txtLast.TextChanged, txtMiddle.TextChanged, txtFirst.TextChanged, txtPrefix.TextChanged, txtEntry.TextChanged
        m_bChanges = True
        RaiseEvent Change(Me, New System.EventArgs)
    End Sub

    Private Sub ctlGenericPlayer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs once when the control first loads, after InitializeComponent has created the labels
        ' it adjusts.
        GARMEREX.Infrastructure.Utilities.Controls.RightAlignFixLabels(Me)
    End Sub
#End Region

End Class
