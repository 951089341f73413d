' Supplies the property grid's drop-down list for a ScoreCardPaceOfPlay property, offering every
' value except None.
Option Strict On
Imports System
Imports System.Collections
Imports System.ComponentModel

Friend Class CPacingOfPlayConverter
    Inherits EnumConverter
    Sub New()
        MyBase.New(GetType(ScoreCardPaceOfPlay))
    End Sub
    Sub New(ByVal v As System.Type)
        MyBase.New(v)
    End Sub

    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        ' Static, so the list is built on the first call and reused by this converter afterwards.
        Static objValues As StandardValuesCollection
        Dim objList As ArrayList
        If objValues Is Nothing Then
            objList = New ArrayList([Enum].GetValues(GetType(ScoreCardPaceOfPlay)))
            ' Only None is removed, which leaves Finish and Start in the list.
            objList.Remove(ScoreCardPaceOfPlay.None)
            objValues = New StandardValuesCollection(objList)
        End If
        Return objValues
    End Function
End Class
