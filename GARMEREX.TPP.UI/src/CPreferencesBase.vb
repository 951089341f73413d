' Saves and restores the public properties of a preferences object through the preference store,
' matching each stored entry to a property by name using reflection. Derived classes must set the
' protected key fields, which select the stored set, before calling Refresh or Save.
Imports TPPInfra = GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities

Public Class CPreferencesBase
    Protected formName As String
    Protected controlName As String
    Protected groupName As String
    Protected tournamentID As Integer
    Protected roundID As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reflection uses the runtime type, so properties declared in derived classes are included.
    ''' Each value goes into one of three slots. Integer is stored as is, DateTime as minutes since
    ''' midnight (8:30 gives 510, and the date is lost), an enum by member name, and Boolean as 1 or
    ''' 0; Decimal and String use their own slots. A property of any other type is still added, with
    ''' all slots empty.
    ''' </summary>
    Public Overridable Sub Save()
        Dim prefs As New TPPInfra.TPPPreferences(Me.tournamentID, Me.roundID, Me.formName, Me.controlName, Me.groupName, False)
        prefs.Clear()
        Dim objProperties As System.Reflection.PropertyInfo() = Me.GetType().GetProperties()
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
            prefs.Add(Me.tournamentID, Me.roundID, Me.formName, Me.controlName, Me.groupName, objProperty.Name, valueString, valueInteger, valueDecimal)
        Next objProperty
        prefs.Update()
    End Sub
    ''' <summary>
    ''' Properties with no stored entry keep their current values, and entries that name no property
    ''' are skipped.
    ''' </summary>
    Public Overridable Sub Refresh()
        Dim prefs As New TPPInfra.TPPPreferences(Me.tournamentID, Me.roundID, Me.formName, Me.controlName, Me.groupName, False)
        Dim objPropertyInfo As System.Reflection.PropertyInfo
        Dim objPreference As TPPInfra.TPPPreference
        For Each objPreference In prefs
            objPropertyInfo = Nothing
            objPropertyInfo = Me.GetType().GetProperty(objPreference.PropertyName)
            If Not objPropertyInfo Is Nothing Then
                If objPropertyInfo.PropertyType Is GetType(Integer) Then
                    objPropertyInfo.SetValue(Me, objPreference.ValueInteger, Nothing)
                ElseIf objPropertyInfo.PropertyType Is GetType(DateTime) Then
                    ' A stored -1 becomes the minimum Date value. Any other value is split back
                    ' into hours and minutes, so 510 gives 8:30 on the minimum date.
                    If objPreference.ValueInteger = -1 Then
                        objPropertyInfo.SetValue(Me, New Date(0), Nothing)
                    Else
                        objPropertyInfo.SetValue(Me, TimeSerial(objPreference.ValueInteger \ 60, objPreference.ValueInteger Mod 60, 0), Nothing)
                    End If
                ElseIf objPropertyInfo.PropertyType.IsSubclassOf(GetType([Enum])) Then
                    ' Enum.Parse throws when the stored name matches no member of the enum.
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
End Class
