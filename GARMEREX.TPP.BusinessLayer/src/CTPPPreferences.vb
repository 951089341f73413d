Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities.General

Public Class CTPPPreferences

    ''' <summary>
    ''' An empty preference yields Cart, but text that Enum.Parse rejects yields Walk, so the
    ''' two fallbacks differ. Parse is case-sensitive and also accepts numeric strings.
    ''' </summary>
    Public Shared Function CaddieRequestDefault() As TPPCaddieRequest
        Dim str As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.CartAssignment)
        If StringEmpty(str) Then
            Return TPPCaddieRequest.Cart
        Else
            Dim objCaddieRequest As TPPCaddieRequest

            Try
                objCaddieRequest = CType([Enum].Parse(GetType(TPPCaddieRequest), str), TPPCaddieRequest)
            Catch
                objCaddieRequest = TPPCaddieRequest.Walk
            End Try

            Return (objCaddieRequest)
        End If
    End Function

End Class
