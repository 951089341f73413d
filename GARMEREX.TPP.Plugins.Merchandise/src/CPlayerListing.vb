Option Strict Off
Option Explicit On 
Imports GARMEREX.TPP.BusinessLayer

Friend Class CPlayerListing
Inherits GARMEREX.Infrastructure.FlexGrid.DataTableDictionary

  Sub New(ByVal dv As DataView)
    MyBase.New(dv, True)
  End Sub

  Public Overrides Function KeyValue(ByVal drv As DataRowView) As Object
    If drv Is Nothing Then
      ' The empty entry is keyed -1 and displays "<None>".
      Return -1
    Else
      Return drv("PlayerID")
    End If
  End Function

  Public Overrides Function TextValue(ByVal drv As DataRowView) As Object
    If drv Is Nothing Then
      Return "<None>"
    End If
    Dim NameText As String
    Dim GARMEREXText As String
    NameText = CPlayer.BuildNameFull(drv("Prefix").ToString(), drv("FirstName").ToString(), drv("MiddleName").ToString(), drv("LastName").ToString(), drv("Suffix").ToString())
    GARMEREXText = drv("GARMEREXNumber").ToString()
    ' A database null in GARMEREXNumber becomes an empty string, so that player shows the name
    ' alone; otherwise the number follows in brackets, as "Name (12)".
    If GARMEREXText IsNot Nothing AndAlso GARMEREXText.Length > 0 Then
      NameText = String.Format("{0} ({1})", NameText, GARMEREXText)
    End If
    Return NameText
  End Function

End Class
