''' -----------------------------------------------------------------------------
''' Project	 : GARMEREX.Infrastructure.Internet
''' Class	 : GHINFTPTransferProgressArgs
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Progress argument object for use during transfer or listing events.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class GHINFTPTransferProgressArgs : Inherits EventArgs

    ''' <summary>
    ''' The file name and total are fixed at construction; the completed count starts at 0 until
    ''' SetCompleted runs.
    ''' </summary>
    Private m_szFile As String
    Private m_nTotalSize As Integer
    Private m_nCompleted As Integer

    Friend Sub New(ByVal FileName As String, ByVal nTotalSize As Integer)
        MyBase.New()
        m_nTotalSize = nTotalSize
        m_szFile = FileName
    End Sub

    ''' <summary>
    ''' Friend, so only this assembly reports progress; it stores an absolute byte count rather than
    ''' adding to the previous one.
    ''' </summary>
    Friend Sub SetCompleted(ByVal nCompletedBytes As Integer)
        m_nCompleted = nCompletedBytes
    End Sub

    Public ReadOnly Property Filename() As String
        Get
            Return m_szFile
        End Get
    End Property

    Public ReadOnly Property TotalSize() As Integer
        Get
            Return m_nTotalSize
        End Get
    End Property

    Public ReadOnly Property CompletedSize() As Integer
        Get
            Return m_nCompleted
        End Get
    End Property

End Class
