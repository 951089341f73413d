''' -----------------------------------------------------------------------------
''' <summary>
''' Structure to place the values of the player to resolve.
''' </summary>
''' <remarks>
''' Fields must be public so that reflection will work
''' </remarks>
''' -----------------------------------------------------------------------------
Friend Structure ResolvePlayerInfo

    'fields must be public for reflection to work
    Public FirstName As String
    Public MiddleName As String
    Public LastName As String
    Public Prefix As String
    Public Suffix As String
    Public GARMEREXNumber As Integer
    Public LocalNumber As Integer
    Public City As String
    Public State As String
    Public Zip As String
    Public Email As String
    Public Fax As String
    Public Phone As String
    Public Address As String

    ''' <summary>Loads all values into one structure</summary>
    ''' <param name="szFirst"></param>
    ''' <param name="szMiddle"></param>
    ''' <param name="szLast"></param>
    ''' <param name="szPrefix"></param>
    ''' <param name="szSuffix"></param>
    ''' <param name="nGARMEREX"></param>
    ''' <param name="nLocal"></param>
    ''' <param name="szCity"></param>
    ''' <param name="szState"></param>
    ''' <param name="szZip"></param>
    ''' <param name="szEmail"></param>
    ''' <param name="szFax"></param>
    ''' <param name="szPhone"></param>
    ''' <remarks>Assumes that all parameters have been \valided or edited</remarks>
    Public Sub Load(ByVal szFirst As String, ByVal szMiddle As String, ByVal szLast As String, _
       ByVal szPrefix As String, ByVal szSuffix As String, ByVal nGARMEREX As Integer, _
       ByVal nLocal As Integer, ByVal szAddress As String, ByVal szCity As String, ByVal szState As String, _
       ByVal szZip As String, ByVal szEmail As String, ByVal szFax As String, ByVal szPhone As String)
        FirstName = szFirst
        MiddleName = szMiddle
        LastName = szLast
        Prefix = szPrefix
        Suffix = szSuffix
        GARMEREXNumber = nGARMEREX
        LocalNumber = nLocal
        Address = szAddress
        City = szCity
        State = szState
        Zip = szZip
        Email = szEmail
        Fax = szFax
        Phone = szPhone
    End Sub

    ''' <summary>
    ''' Returns back the value of a specified field
    ''' </summary>
    ''' <param name="szField"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetValue(ByVal szField As String) As String
        Dim objField As System.Reflection.FieldInfo

        objField = GetType(ResolvePlayerInfo).GetField(szField)
        If Not objField Is Nothing Then _
                GetValue = Convert.ToString(objField.GetValue(Me))
    End Function


End Structure
