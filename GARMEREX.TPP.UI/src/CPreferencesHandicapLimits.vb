' Holds four handicap limits, men's and women's low and high, plus a flag. It saves and loads them
' through the preference store under one fixed form name, with tournament and round 0, so the
' values are shared across tournaments. The constructor loads stored values straight away, and
' Save writes them back. Both walk this class's public properties by reflection and encode them
' the same way the base preferences class does.
Imports TPPInfra = GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities

Public Class CPreferencesHandicapLimits
    ''' <summary>
    ''' 999 marks a limit as not overridden, and every limit starts there.
    ''' </summary>
    Private m_decLimitMenLow As Decimal = 999D
    Private m_decLimitWomenLow As Decimal = 999D
    Private m_decLimitMenHigh As Decimal = 999D
    Private m_decLimitWomenHigh As Decimal = 999D
    ''' <summary>
    ''' Saved as 1 or 0 and restored as true for any nonzero value.
    ''' </summary>
    Private m_bUseLimitCH As Boolean = False

    Public Property LimitMenLow() As Decimal
        Get
            Return m_decLimitMenLow
        End Get
        Set(ByVal Value As Decimal)
            ' Set this property to a different value if you want to override the value from the Tournament.
            If Value <> 999.0 Then
                ' Reached only for values other than 999, so assigning 999 leaves the stored limit
                ' unchanged. A limit moved off 999 cannot be returned to it through this property.
                m_decLimitMenLow = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Follows the same 999 rule as LimitMenLow.
    ''' </summary>
    Public Property LimitMenHigh() As Decimal
        Get
            Return m_decLimitMenHigh
        End Get
        Set(ByVal Value As Decimal)
            ' Set this property to a different value if you want to override the value from the Tournament.
            If Value <> 999.0 Then
                m_decLimitMenHigh = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Follows the same 999 rule as LimitMenLow.
    ''' </summary>
    Public Property LimitWomenLow() As Decimal
        Get
            Return m_decLimitWomenLow
        End Get
        Set(ByVal Value As Decimal)
            ' Set this property to a different value if you want to override the value from the Tournament.
            If Value <> 999.0 Then
                m_decLimitWomenLow = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Follows the same 999 rule as LimitMenLow.
    ''' </summary>
    Public Property LimitWomenHigh() As Decimal
        Get
            Return m_decLimitWomenHigh
        End Get
        Set(ByVal Value As Decimal)
            ' Set this property to a different value if you want to override the value from the Tournament.
            If Value <> 999.0 Then
                m_decLimitWomenHigh = Value
            End If
        End Set
    End Property
    Public Property UseLimitCH() As Boolean
        Get
            Return m_bUseLimitCH
        End Get
        Set(ByVal Value As Boolean)
            m_bUseLimitCH = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads stored values at once, so a new instance already carries any saved overrides.
    ''' </summary>
    Public Sub New()
        MyBase.new()
        Refresh()
    End Sub
    ''' <summary>
    ''' Using this class's own type, rather than the runtime type, picks up just its five public
    ''' properties: four Decimal limits and the Boolean flag. Only the Decimal and Boolean branches
    ''' therefore apply, and a limit still at 999 is saved as 999.
    ''' </summary>
    Public Sub Save()
        Dim prefs As New TPPInfra.TPPPreferences(0, 0, mc_szFormName, Nothing, Nothing, False)
        prefs.Clear()
        Dim objProperties As System.Reflection.PropertyInfo() = GetType(CPreferencesHandicapLimits).GetProperties()
        Dim objProperty As System.Reflection.PropertyInfo
        Dim valueString As String
        Dim valueDecimal As Decimal
        Dim valueInteger As Integer
        Dim valueObject As Object
        Dim valueDateTime As DateTime
        For Each objProperty In objProperties
            valueString = Nothing
            valueDecimal = 0.0
            valueInteger = 0
            valueObject = objProperty.GetValue(Me, Nothing)
            If objProperty.PropertyType Is GetType(Integer) Then
                valueInteger = CInt(valueObject)
            ElseIf objProperty.PropertyType Is GetType(DateTime) Then
                valueDateTime = CDate(valueObject)
                valueInteger = valueDateTime.hour * 60 + valueDateTime.minute
            ElseIf objProperty.PropertyType.IsSubclassOf(GetType([Enum])) Then
                valueString = valueObject.ToString
            ElseIf objProperty.PropertyType Is GetType(Boolean) Then
                If CBool(valueObject) Then
                    valueInteger = 1
                Else
                    valueInteger = 0
                End If
            ElseIf objProperty.PropertyType Is GetType(Decimal) Then
                valueDecimal = CDec(valueObject)
            ElseIf objProperty.PropertyType Is GetType(String) Then
                valueString = CStr(valueObject)
            End If
            prefs.Add(0, 0, mc_szFormName, Nothing, Nothing, objProperty.Name, valueString, valueInteger, valueDecimal)
        Next objProperty
        prefs.Update()
    End Sub
    ''' <summary>
    ''' A stored 999 passes through the setter and is ignored, which leaves the field at its
    ''' starting 999, so the result is the same. Stored names that match no property are skipped.
    ''' </summary>
    Public Sub Refresh()
        Dim prefs As New TPPInfra.TPPPreferences(0, 0, mc_szFormName, Nothing, Nothing, False)
        Dim objPropertyInfo As System.Reflection.PropertyInfo
        Dim objPreference As TPPInfra.TPPPreference
        For Each objPreference In prefs
            objPropertyInfo = Nothing
            objPropertyInfo = GetType(CPreferencesHandicapLimits).GetProperty(objPreference.PropertyName)
            If Not objPropertyInfo Is Nothing Then
                If objPropertyInfo.PropertyType Is GetType(Integer) Then
                    objPropertyInfo.SetValue(Me, objPreference.ValueInteger, Nothing)
                ElseIf objPropertyInfo.PropertyType Is GetType(DateTime) Then
                    If objPreference.ValueInteger = -1 Then
                        objPropertyInfo.SetValue(Me, New Date(0), Nothing)
                    Else
                        objPropertyInfo.SetValue(Me, TimeSerial(objPreference.ValueInteger \ 60, objPreference.ValueInteger Mod 60, 0), Nothing)
                    End If
                ElseIf objPropertyInfo.PropertyType.IsSubclassOf(GetType([Enum])) Then
                    objPropertyInfo.SetValue(Me, [Enum].Parse(objPropertyInfo.PropertyType, objPreference.ValueString), Nothing)
                ElseIf objPropertyInfo.PropertyType Is GetType(Boolean) Then
                    objPropertyInfo.SetValue(Me, (objPreference.ValueInteger <> 0), Nothing)
                ElseIf objPropertyInfo.PropertyType Is GetType(Decimal) Then
                    objPropertyInfo.SetValue(Me, objPreference.ValueDecimal, Nothing)
                ElseIf objPropertyInfo.PropertyType Is GetType(String) Then
                    objPropertyInfo.SetValue(Me, objPreference.ValueString, Nothing)
                End If
            End If
        Next objPreference
    End Sub
    ''' <summary>
    ''' This key is shared by Save and Refresh; changing it leaves values saved under the old name
    ''' unread.
    ''' </summary>
    Private Const mc_szFormName As String = "TournamentHandicapLimits"
End Class
