''' <summary>
''' This is a value type, so assigning it or passing it ByVal copies every field.
''' </summary>
Public Structure PlayerInformation
    Dim ID As Integer
    Dim GARMEREXNumber As Integer
    Dim LocalNumber As Integer
    Dim IGNAssociation As Integer
    Dim Prefix As String
    Dim Suffix As String
    Dim FirstName As String
    Dim MiddleName As String
    Dim LastName As String
    Dim Address As String
    Dim City As String
    Dim State As String
    Dim Zip As String
    Dim Email As String
    Dim IGNNumber As String
    Dim Optional1 As String     '2012Feb01 Optional Fields 1 through 4
    Dim Optional2 As String
    Dim Optional3 As String
    Dim Optional4 As String
    ''' <summary>
    ''' If never set, this holds Date.MinValue rather than Nothing.
    ''' </summary>
    Dim Birthdate As Date       '2012Sep07
    Dim Gender As TPPBL.TPPGender
    Dim IsLoaded As Boolean 'if true when calling ReadPlayerInformation then read
    'from Player database

End Structure
