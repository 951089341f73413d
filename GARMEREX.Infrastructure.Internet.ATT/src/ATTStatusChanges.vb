' Holds one snapshot of the dialer's connection flags and message, plus a readiness check, a reset
' and a dash-joined text form.
#Region " Structures "

Public Structure ATTStatusChanges
    Public Connected As Boolean
    Public Disconnected As Boolean
    Public Downloaded As Boolean
    Public CanDisconnect As Boolean
    Public Message As String

    Public ReadOnly Property ReadyToTransmit() As Boolean
        Get
            ' True only when both Connected and Downloaded are set; Disconnected is not checked
            ' here.
            Return Connected And Downloaded
        End Get
    End Property

    ''' <summary>
    ''' Sets every flag back to False and the message to Nothing.
    ''' </summary>
    Friend Sub Reset()
        Connected = False
        Disconnected = False
        Downloaded = False
        CanDisconnect = False
        Message = Nothing
    End Sub

    Public Overrides Function tostring() As String
        ' Connected and downloaded with the message "OK" gives "True-False-True-False-OK".
        Return String.Format("{0}-{1}-{2}-{3}-{4}", Connected, Disconnected, Downloaded, CanDisconnect, Message)
    End Function
End Structure

#End Region
