' A user control that shows an address in seven text boxes (address, city, state, zip, email,
' phone, fax) and exposes each box as a string property. LoadFromAddress copies a
' BusinessLayer.CAddress into the boxes, or clears them when given Nothing. SaveAddress copies the
' boxes back, either into a new CAddress handed out through its ByRef argument or onto the
' existing one, which it then updates. IsEmpty reports whether all seven boxes are blank.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Controls


Public Class ctlAddress

    Public Sub New()
        ' The alignment call comes after InitializeComponent, since the designer-created labels
        ' exist only once that has run.
        MyBase.New()

        InitializeComponent()
        'Right_Align the address fields
        GARMEREX.Infrastructure.Utilities.Controls.RightAlignFixLabels(Me)
    End Sub

#Region " Properties "

    ''' <summary>
    ''' Each property reads or writes its text box directly, with no trimming or validation, so a
    ''' set value shows at once.
    ''' </summary>
    Public Property [Address]() As String
        Get
            Return txtAddress.Text
        End Get
        Set(ByVal Value As String)
            txtAddress.Text = Value
        End Set
    End Property

    Public Property [City]() As String
        Get
            Return txtCity.Text
        End Get
        Set(ByVal Value As String)
            txtCity.Text = Value
        End Set
    End Property

    Public Property [State]() As String
        Get
            Return txtState.Text
        End Get
        Set(ByVal Value As String)
            txtState.Text = Value
        End Set
    End Property

    Public Property Zip() As String
        Get
            Return txtZip.Text
        End Get
        Set(ByVal Value As String)
            txtZip.Text = Value
        End Set
    End Property

    Public Property [Email]() As String
        Get
            Return txtEmail.Text
        End Get
        Set(ByVal Value As String)
            txtEmail.Text = Value
        End Set
    End Property

    Public Property [Phone]() As String
        Get
            Return txtPhone.Text
        End Get
        Set(ByVal Value As String)
            txtPhone.Text = Value
        End Set
    End Property

    Public Property [Fax]() As String
        Get
            Return txtFax.Text
        End Get
        Set(ByVal Value As String)
            txtFax.Text = Value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns False at the first box holding any text and True only when all seven are Nothing or
    ''' zero-length; a box holding just a space counts as filled, so IsEmpty returns False.
    ''' </summary>
    Public Function IsEmpty() As Boolean
        If Not txtAddress.Text Is Nothing AndAlso Not txtAddress.Text.Length = 0 Then Return False
        If Not txtFax.Text Is Nothing AndAlso Not txtFax.Text.Length = 0 Then Return False
        If Not txtPhone.Text Is Nothing AndAlso Not txtPhone.Text.Length = 0 Then Return False
        If Not txtEmail.Text Is Nothing AndAlso Not txtEmail.Text.Length = 0 Then Return False
        If Not txtZip.Text Is Nothing AndAlso Not txtZip.Text.Length = 0 Then Return False
        If Not txtState.Text Is Nothing AndAlso Not txtState.Text.Length = 0 Then Return False
        If Not txtCity.Text Is Nothing AndAlso Not txtCity.Text.Length = 0 Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Given Nothing, the boxes are cleared rather than left showing a previous address.
    ''' </summary>
    Public Sub LoadFromAddress(ByVal objAddress As BusinessLayer.CAddress)
        Dim Address As BusinessLayer.CAddress

        'If address is nothing, clear the controls
        If objAddress Is Nothing Then
            'Clear controls
            Clear()
            Exit Sub
        End If

        Address = objAddress

        'Load into controls
        txtAddress.Text = Address.Address
        txtCity.Text = Address.City
        txtState.Text = Address.State
        txtZip.Text = Address.Zip
        txtEmail.Text = Address.Email
        txtPhone.Text = Address.Phone
        txtFax.Text = Address.Fax

        Address = Nothing
    End Sub

    ''' <summary>
    ''' ByRef lets a newly built address replace the caller's Nothing variable.
    ''' </summary>
    Public Sub SaveAddress(ByRef objAddress As BusinessLayer.CAddress)
        Dim Address As BusinessLayer.CAddress

        'If address is nothing, create new address
        If objAddress Is Nothing Then
            ' The constructor takes phone, fax, email in that order, unlike the assignments below;
            ' this path returns without calling Update.
            objAddress = New BusinessLayer.CAddress(txtAddress.Text, txtCity.Text, txtState.Text, txtZip.Text, txtPhone.Text, txtFax.Text, txtEmail.Text)
            Exit Sub
        End If

        Address = objAddress

        Address.Address = txtAddress.Text
        Address.City = txtCity.Text
        Address.State = txtState.Text
        Address.Zip = txtZip.Text
        Address.Email = txtEmail.Text
        Address.Phone = txtPhone.Text
        Address.Fax = txtFax.Text


        'Save changes
        Address.Update()
        Address = Nothing
    End Sub

    ''' <summary>
    ''' After Clear, IsEmpty returns True.
    ''' </summary>
    Public Sub Clear()
        txtAddress.Text = Nothing
        txtCity.Text = Nothing
        txtState.Text = Nothing
        txtZip.Text = Nothing
        txtEmail.Text = Nothing
        txtPhone.Text = Nothing
        txtFax.Text = Nothing
    End Sub

#End Region

End Class

''' <summary>
''' With no explicit values, Player is 0, Team is 1 and AllRounds is 2.
''' </summary>
Public Enum TPPScoringExists
    Player
    Team
    AllRounds
End Enum
