''' <summary>
''' Holds the outcome of an inquiry: a login flag, a failure message and the list of returned items,
''' and hands out the list only while the flag is set. The flag starts True and the message starts
''' as a default failure text; the Friend SetLogin overloads are the only members that change
''' either. CGHINInquiryList keeps items in the shared collection base and can look one up by
''' number, and GARMEREXInquiryListSort orders items by that number.
''' </summary>
Public Class CGHINInquiryResult
    Implements IDisposable

    Private m_objList As New CGHINInquiryList
    Private m_bLoginOK As Boolean = True
    Private m_szLoginMessage As String = "The inquiry failed because the Club Number and/or Password was not recognized by the GARMEREX Enterprise Server."

    Sub Dispose() Implements System.IDisposable.Dispose
        m_objList = Nothing
    End Sub

    Public ReadOnly Property LoginOK() As Boolean
        Get
            Return m_bLoginOK
        End Get
    End Property

    Public ReadOnly Property LoginFailureMessage() As String
        Get
            Return m_szLoginMessage
        End Get
    End Property

    Public ReadOnly Property InquiryList() As CGHINInquiryList
        Get
            ' When login failed, an unassigned local is returned, so callers get Nothing instead
            ' of the list.
            If m_bLoginOK Then

                Return m_objList

            Else
                Dim objTemp As CGHINInquiryList

                Return objTemp

            End If
        End Get
    End Property

    Friend Sub SetLogin(ByVal bLogin As Boolean)
        m_bLoginOK = bLogin
        If m_bLoginOK Then
            ' A successful login clears the message, so LoginFailureMessage returns Nothing after
            ' success.
            m_szLoginMessage = Nothing
        End If
    End Sub

    Friend Sub SetLogin(ByVal bLogin As Boolean, ByVal szMessage As String)
        m_bLoginOK = bLogin
        If m_bLoginOK Then
            m_szLoginMessage = Nothing
        Else
            ' A null or empty message keeps the current text (the default unless replaced
            ' earlier); a non-empty one is trimmed before it is stored.
            If Not (szMessage Is Nothing) Then
                If szMessage.Length > 0 Then
                    m_szLoginMessage = szMessage.Trim
                End If
            End If
        End If
    End Sub

End Class


Public Class CGHINInquiryList
    Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection

    Friend Sub New()
    End Sub


    Default Public ReadOnly Property Item(ByVal Index As Integer) As CGHINInquiryItem
        Get
            Return DirectCast(MyBase.Item(Index), CGHINInquiryItem)
        End Get
    End Property

    Public Function Find(ByVal GARMEREXNumber As Integer) As CGHINInquiryItem
        ' Looks the item up by the number's string form as a key, not by position in the list.
        Return DirectCast(MyBase.Item(GARMEREXNumber.ToString), CGHINInquiryItem)
    End Function

End Class

Public Class GARMEREXInquiryListSort
    Implements IComparer


    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim item1 As CGHINInquiryItem
        Dim item2 As CGHINInquiryItem

        item1 = CType(x, CGHINInquiryItem)
        item2 = CType(y, CGHINInquiryItem)

        Return item1.GARMEREXNumber.CompareTo(item2.GARMEREXNumber)

    End Function

End Class
