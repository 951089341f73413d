''' <summary>
''' Holds one image per ReportAssociationLogo value, indexed 0 (Combined) to 4 (Association4).
''' Images stored here are disposed along with this object.
''' </summary>
Public Class CAssociationLogo
    Implements IDisposable

    Private m_objEngine As CReportEngine
    ''' <summary>
    ''' The upper bound of 4 gives five slots, 0 through 4, one for each ReportAssociationLogo
    ''' value, and a slot with no image stays Nothing.
    ''' </summary>
    Private m_objLogo(4) As Drawing.Image

    Friend Sub SetParent(obj As CReportEngine)
        m_objEngine = obj
    End Sub

    Public Function Parent() As CReportEngine
        Return m_objEngine
    End Function

    Friend Sub New(obj As CReportEngine)
        m_objEngine = obj
    End Sub

    ''' <summary>
    ''' Clears the engine link, then disposes every stored image and leaves all five slots Nothing.
    ''' IDisposable.Dispose routes here, and a second call finds only empty slots.
    ''' </summary>
    Friend Sub Dispose()
        Dim intLogo As ReportAssociationLogo

        m_objEngine = Nothing

        For intLogo = ReportAssociationLogo.Combined To ReportAssociationLogo.Association4
            If m_objLogo(intLogo) IsNot Nothing Then Call m_objLogo(intLogo).Dispose()
            m_objLogo(intLogo) = Nothing
        Next
    End Sub

    Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
        Call Dispose()
    End Sub

    ''' <summary>
    ''' A position outside 0 to 4 reads as Nothing, and a write to it is dropped. Assigning a slot
    ''' replaces the stored reference without disposing the image it held before.
    ''' </summary>
    Default Public Property Logo(ByVal Position As ReportAssociationLogo) As Drawing.Image
        Get
            If Position >= 0 And Position <= ReportAssociationLogo.Association4 Then Return m_objLogo(Position)
        End Get
        Set(value As Drawing.Image)
            If Position >= 0 And Position <= ReportAssociationLogo.Association4 Then m_objLogo(Position) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a clone, so the caller owns the result and can dispose it without touching the
    ''' stored image. When Transparent is set, the clone goes through
    ''' Utilities.Drawing.TransparentImage. A position outside 0 to 4 returns Nothing.
    ''' </summary>
    Public Function ReportLogo(ByVal Position As ReportAssociationLogo, Optional ByVal Transparent As Boolean = False) As Drawing.Image
        Dim objReturn As Drawing.Image

        If Position >= 0 And Position <= 4 Then
            If m_objLogo(Position) IsNot Nothing Then objReturn = CType(m_objLogo(Position).Clone, Drawing.Image)
            If Transparent Then Return Utilities.Drawing.TransparentImage(objReturn) Else Return objReturn
        End If
    End Function

    ''' <summary>
    ''' Counts Association1 to Association4 only, so a Combined image never adds to the total. With
    ''' all five slots filled, the result is 4.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Dim intCount As Integer
            Dim intLogo As ReportAssociationLogo

            intCount = 0

            For intLogo = ReportAssociationLogo.Association1 To ReportAssociationLogo.Association4
                If m_objLogo(intLogo) IsNot Nothing Then intCount += 1
            Next

            Return intCount
        End Get
    End Property
End Class
