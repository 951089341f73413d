' Supplies the property grid's drop-down list for a TeamNameOptions property, offering every value
' except UseCard.
Option Strict On
Imports System
Imports System.Collections
Imports System.ComponentModel

Friend Class CTeamConverter
    Inherits EnumConverter
    Sub New()
        MyBase.New(GetType(TeamNameOptions))
    End Sub
    Sub New(ByVal v As System.Type)
        MyBase.New(v)
    End Sub

    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        ' Cached on the first call, so later calls return the same collection.
        Static objValues As StandardValuesCollection
        Dim objList As ArrayList
        If objValues Is Nothing Then
            objList = New ArrayList([Enum].GetValues(GetType(TeamNameOptions)))
            ' Remove matches by value, so UseCard's number of 999 doesn't matter; the other three
            ' members stay in the list.
            objList.Remove(TeamNameOptions.UseCard)
            objValues = New StandardValuesCollection(objList)
        End If
        Return objValues
    End Function
End Class
