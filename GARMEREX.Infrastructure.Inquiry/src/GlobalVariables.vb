''' <summary>
''' Shared constants for the inquiry code: fixed status and error texts, a text marker and decimal
''' markers for missing values, and the DataTable column names used for inquiry data. Keeping column
''' names here lets code index rows by constant instead of literal; the scores collection still
''' filters on the GARMEREXNumber column with its own literal, so renaming that column means
''' changing both places.
''' </summary>
Module GlobalVariables
    Public Const gc_nCols As Integer = 14
    Public Const gc_szInvalid As String = "GARMEREX NUMB NOT VALID"
    Public Const gc_szInactive As String = "GARMEREX NUMB NOT ACTIVE"
    Public Const gc_szInvalidPassword As String = "INCORRECT PASSWORD"
    Public Const gc_szNoIndex As String = "NH"
    Public Const gc_szNoRevInDate As String = "NOT"
    Public Const gc_decNoIndex As Decimal = 999D
    Public Const gc_decNoDiff As Decimal = 9999D
    Public Const gc_szColumnGARMEREXNumber As String = "GARMEREXNumber"
    Public Const gc_szColumnFirstName As String = "FirstName"
    Public Const gc_szColumnStatus As String = "Status"
    Public Const gc_szColumnLastName As String = "LastName"
    Public Const gc_szColumnHI As String = "HcpIndex"
    Public Const gc_szColumnDiff As String = "HCPDiff"
    Public Const gc_szColumnHIDate As String = "HcpDate"
    Public Const gc_szColumnAddressLine1 As String = "AddressLine1"
    Public Const gc_szColumnAddressLine2 As String = "AddressLine2"
    Public Const gc_szColumnCity As String = "City"
    Public Const gc_szColumnState As String = "State"
    Public Const gc_szColumnZip As String = "Zip"
    Public Const gc_szColumnClubNumber As String = "ClubNumber"
    Public Const gc_szColumnClubName As String = "ClubName"
    Public Const gc_szColumnMemberStatus As String = "MemberStatus"
End Module
