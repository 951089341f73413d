' Represents one scorecard side with its collection of items, which is created lazily and copied
' by Clone.
Option Strict On
Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports System.Drawing

Friend Class CScoreCard
    Implements ICloneable
    ' is it one side or the other
    Public Side As TPPSide
    Private m_objScoreCardItems As CScoreCardItems

    Friend Property ScoreCardItems() As CScoreCardItems
        Get
            ' Built on first read, so the getter never returns Nothing, even after the setter was
            ' given Nothing.
            If m_objScoreCardItems Is Nothing Then
                m_objScoreCardItems = New CScoreCardItems
            End If
            Return m_objScoreCardItems
        End Get
        Set(ByVal Value As CScoreCardItems)
            m_objScoreCardItems = Value
        End Set
    End Property

#Region "Clone Method"
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim objCard As CScoreCard
        objCard = New CScoreCard
        ' Clone the items too.....
        If m_objScoreCardItems Is Nothing = False Then
            objCard.ScoreCardItems = CType(m_objScoreCardItems.Clone, CScoreCardItems)
        End If
        Return objCard
    End Function
#End Region
    Sub New()
    End Sub
End Class
