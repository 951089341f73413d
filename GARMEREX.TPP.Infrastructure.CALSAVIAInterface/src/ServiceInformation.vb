''' <summary>
''' Groups club and service names, numbers and integer IDs into one value.
''' </summary>
Public Structure ServiceInformation
    Dim ClubName As String
    Dim ServiceName As String
    Dim ClubNumber As String
    Dim ServiceNumber As String
    Dim ClubID As Integer
    Dim ServiceID As Integer
End Structure
