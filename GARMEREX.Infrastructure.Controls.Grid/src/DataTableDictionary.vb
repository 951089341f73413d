Namespace Global.GARMEREX.Infrastructure.FlexGrid

    ''' <summary>
    ''' A grid column's DataMap made from a DataView: each row's KeyValue is shown as its
    ''' TextValue. With bAddEmpty the entry for no row (KeyValue and TextValue of Nothing) comes
    ''' first.
    ''' </summary>
    Public MustInherit Class DataTableDictionary
        Inherits System.Collections.Specialized.ListDictionary

        Public Sub New(ByVal dv As DataView, ByVal bAddEmpty As Boolean)
            MyBase.New()
            If bAddEmpty Then
                Me.Add(KeyValue(Nothing), TextValue(Nothing))
            End If
            For Each drv As DataRowView In dv
                Me.Add(KeyValue(drv), TextValue(drv))
            Next
        End Sub

        Public MustOverride Function KeyValue(ByVal drv As DataRowView) As Object

        Public MustOverride Function TextValue(ByVal drv As DataRowView) As Object

    End Class

End Namespace
