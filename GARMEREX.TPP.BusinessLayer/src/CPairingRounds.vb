' Lists the rounds attached to one pairing. It does this by giving CRoundList its stored procedure
' names, its ID parameter and its select query, all tied to the pairing. The pairing reference
' drives both the parameter value and the query, so it is set before the base load runs.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure

Public Class CPairingRounds
    Inherits CRoundList

#Region " Private variables "

    Private m_objPairing As CPairing

#End Region

#Region " TPPList overrides "

    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            Return "@nPairingID"
        End Get
    End Property

    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            ' With no pairing, the getter ends without a Return and yields the Integer default, 0.
            If Not m_objPairing Is Nothing Then
                Return m_objPairing.ID
            End If
        End Get
    End Property

    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            Return "PairingRoundsUpdate"
        End Get
    End Property

    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            Return "PairingRoundsDelete"
        End Get
    End Property

    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            If Not m_objPairing Is Nothing Then
                Return "SELECT * " & _
                       "  FROM dbo.PairingRoundsList(" & m_objPairing.ID & ") ORDER BY [Round], [TournamentRoundID]"
            Else
                ' With no pairing there is no query.
                Return Nothing
            End If
        End Get
    End Property

#End Region

#Region " Constructor/destructor "

    Friend Sub New(ByVal objPairing As CPairing)
        ' The base list gets the pairing's tournament, and m_objPairing is assigned before
        ' MyBase.Load because SelectSQL and IDValue read it.
        MyBase.New(objPairing.Tournament())
        m_objPairing = objPairing
        MyBase.Load()
    End Sub

#End Region

End Class
