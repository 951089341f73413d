''' <summary>
''' Manages shotgun start holes data access for pairing wave records
''' </summary>
Public Class CPairingWaveShotgunHoles : Inherits CShotgunHoles

    ''' <summary>
    ''' Wave whose ID keys every query and stored-procedure call below; it is set only in the
    ''' constructor.
    ''' </summary>
    Private m_objWave As CPairingWave

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "PairingWaveShotgun"
        End Get
    End Property

    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            Return "@nPairingWaveID"
        End Get
    End Property

    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            ' With no wave the getter falls through and returns the Integer default of 0.
            If Not m_objWave Is Nothing Then
                Return m_objWave.ID
            End If
        End Get
    End Property

    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            Return "PairingWaveShotgunUpdate"
        End Get
    End Property

    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            Return "PairingWaveShotgunDelete"
        End Get
    End Property

    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            If Not m_objWave Is Nothing Then
                ' The wave ID is placed directly into the table-function call, and rows come back
                ' sorted by Priority, then Hole.
                Return "SELECT *  " & " FROM dbo.PairingWaveShotgunList(" & CStr(m_objWave.ID) & ")" & " ORDER BY [Priority], [Hole]"
            End If
        End Get
    End Property

    Friend Sub New(ByVal objWave As CPairingWave)
        MyBase.New()
        ' The overrides above read this wave, so it is assigned before Load runs.
        m_objWave = objWave
        'Load the collection
        Load()
    End Sub

End Class
