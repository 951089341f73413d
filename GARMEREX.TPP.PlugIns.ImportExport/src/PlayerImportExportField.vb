' Describes one column of a player export and reads its value from a player object graph by
' reflection. Each field holds either fixed free text or a property or method to invoke, picked by
' CallingObject on the player, their address, the tournament player or their first round.
' Comma-separated Params are converted to the member's parameter types before the call. The result
' is wrapped in ExportData with the field's name, size and return type. Only the CTournamentPlayer
' overload of GetDataValue applies FormatMethod.
Imports GARMEREX.TPP.BusinessLayer

''' <summary>
''' One exported value paired with the column metadata it was produced for.
''' </summary>
Public Structure ExportData
    Public Data As String
    Public FieldName As String
    Public Size As Integer
    Public ReturnType As CImportExport.ReturnTypes

    Public Sub New(ByVal szData As String, ByVal nSize As Integer, ByVal szFieldName As String, ByVal nReturnType As CImportExport.ReturnTypes)
        Data = szData
        Size = nSize
        ReturnType = nReturnType
        FieldName = szFieldName
    End Sub
End Structure

Public Structure PlayerImportExportField

    ''' <summary>
    ''' Selects which object in the player graph the reflected member is read from.
    ''' </summary>
    Public Enum CallingObjectTypes
        Root
        Player
        Address
        TPR
    End Enum

    Public Fieldname As String
    Public Params As String
    Public FreeTextValue As String
    Public PropertyName As String
    ''' <summary>
    ''' PropInfo and MethInfo apply to the object named by CallingObject; the Parent variants are
    ''' read only by the CPlayer overload of GetDataValue for Root fields.
    ''' </summary>
    Public PropInfo As System.Reflection.PropertyInfo
    Public PropInfoParent As System.Reflection.PropertyInfo
    Public MethInfo As System.Reflection.MethodInfo
    Public MethInfoParent As System.Reflection.MethodInfo
    Public Size As Integer
    Public ReturnType As CImportExport.ReturnTypes
    Public FormatMethod As CImportExport.DataFormatMethod
    Public CallingObject As CallingObjectTypes
    Public Required As Boolean

    ''' <summary>
    ''' Strips spaces so the field name can serve as an element name, e.g. "First Name" becomes
    ''' "FirstName".
    ''' </summary>
    Public Function GetXMLName() As String
        Return Fieldname.Replace(" ", "")
    End Function

    ''' <summary>
    ''' A field with no member name can only produce its FreeTextValue.
    ''' </summary>
    Public Function IsFreeText() As Boolean
        If Me.PropertyName Is Nothing OrElse Me.PropertyName.Length = 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Resolves the member by name on the type chosen by CallingObject, without using the cached
    ''' PropInfo or MethInfo.
    ''' </summary>
    Public Function GetDataType() As System.Type
        Dim objPropInfo As System.Reflection.PropertyInfo
        Dim objMethInfo As System.Reflection.MethodInfo
        Dim objType As System.Type
        Select Case Me.CallingObject
            Case CallingObjectTypes.Root
                objType = GetType(CTournamentPlayer)
            Case CallingObjectTypes.Player
                objType = GetType(CPlayer)
            Case CallingObjectTypes.Address
                objType = GetType(CAddress)
            Case CallingObjectTypes.TPR
                objType = GetType(CTournamentPlayerRound)
        End Select
        objPropInfo = objType.GetProperty(Me.PropertyName)
        objMethInfo = objType.GetMethod(Me.PropertyName)
        ' A property wins over a method of the same name; if neither exists, the function ends
        ' without a Return and yields Nothing.
        If Not objPropInfo Is Nothing Then Return objPropInfo.PropertyType
        If Not objMethInfo Is Nothing Then Return objMethInfo.ReturnType
    End Function

    ''' <summary>
    ''' Builds the argument array by parameter position, so szParams must hold at least as many
    ''' entries as there are parameters. For example, "3,True" against (Integer, Boolean) yields {3,
    ''' True}.
    ''' </summary>
    Public Function GetParameters(ByVal objParamInfoList() As System.Reflection.ParameterInfo, ByVal szParams() As String) As Object()
        Dim colRet(objParamInfoList.Length - 1) As Object
        Dim objValue As Object
        Dim szValue As String
        For Each objParamInfo As System.Reflection.ParameterInfo In objParamInfoList
            szValue = szParams(objParamInfo.Position)
            ' Converts by TypeCode, so only primitive parameter types and String convert; the text
            ' must parse as that type.
            objValue = Convert.ChangeType(szValue, System.Type.GetTypeCode(objParamInfo.ParameterType))
            colRet(objParamInfo.Position) = objValue
        Next
        Return colRet
    End Function

    Private Function GetValue(ByVal objItem As Object, ByVal objMethod As System.Reflection.MethodInfo, ByVal szParams() As String) As String
        ' A missing object in the graph, such as a player with no address, gives Nothing instead
        ' of an invocation.
        If objItem Is Nothing Then Return Nothing
        Dim colParams() As Object
        ' With no parameters, colParams stays Nothing, which Invoke accepts for a parameterless
        ' method.
        If Not szParams Is Nothing AndAlso szParams.Length > 0 Then colParams = GetParameters(objMethod.GetParameters, szParams)
        ' Convert.ToString turns a Nothing result into an empty string.
        Return Convert.ToString(objMethod.Invoke(objItem, colParams))
    End Function

    Private Function GetValue(ByVal objItem As Object, ByVal objProperty As System.Reflection.PropertyInfo, ByVal szParams() As String) As String
        If objItem Is Nothing Then Return Nothing
        Dim colParams() As Object
        If Not szParams Is Nothing AndAlso szParams.Length > 0 Then colParams = GetParameters(objProperty.GetIndexParameters, szParams)
        Return Convert.ToString(objProperty.GetValue(objItem, colParams))
    End Function

    ''' <summary>
    ''' A set MethInfo takes precedence; otherwise the property is read.
    ''' </summary>
    Private Function GetValue(ByVal objItem As Object, ByVal szParams() As String) As String
        If Me.MethInfo Is Nothing Then
            Return GetValue(objItem, Me.PropInfo, szParams)
        Else
            Return GetValue(objItem, Me.MethInfo, szParams)
        End If
    End Function

    Public Function GetDataValue(ByVal objPlayer As CPlayer) As ExportData
        Dim colParams() As String
        Dim szValue As String
        ' Params is split on commas only, with no trimming, so entries reach the conversion
        ' exactly as written.
        If Not Me.Params Is Nothing AndAlso Me.Params.Length > 0 Then colParams = Me.Params.Split(",".ToCharArray)
        ' Non-empty free text always overrides any reflected member.
        If Not Me.FreeTextValue Is Nothing AndAlso Me.FreeTextValue.Length > 0 Then
            szValue = Me.FreeTextValue
        Else
            Select Case Me.CallingObject
                Case CallingObjectTypes.Root
                    ' Root here reads the Parent member info on the CPlayer itself, chosen by
                    ' whether the field was built from a method or a property. If that Parent info
                    ' is absent, the value stays Nothing.
                    If Me.MethInfo Is Nothing Then
                        If Not Me.PropInfoParent Is Nothing Then szValue = GetValue(objPlayer, Me.PropInfoParent, colParams)
                    Else
                        If Not Me.MethInfoParent Is Nothing Then szValue = GetValue(objPlayer, Me.MethInfoParent, colParams)
                    End If
                Case CallingObjectTypes.Player
                    szValue = GetValue(objPlayer, colParams)
                Case CallingObjectTypes.Address
                    szValue = GetValue(objPlayer.Address, colParams)
                Case CallingObjectTypes.TPR
                    ' A bare CPlayer has no rounds, so round fields export as Nothing.
                    szValue = Nothing
            End Select
        End If
        Dim objRet As New ExportData(szValue, Me.Size, Me.Fieldname, Me.ReturnType)
        Return objRet
    End Function

    Public Function GetDataValue(ByVal objPlayer As CTournamentPlayer) As ExportData
        Dim colParams() As String
        Dim szValue As String
        If Not Me.Params Is Nothing AndAlso Me.Params.Length > 0 Then colParams = Me.Params.Split(",".ToCharArray)
        If Not Me.FreeTextValue Is Nothing AndAlso Me.FreeTextValue.Length > 0 Then
            szValue = Me.FreeTextValue
        Else
            Select Case Me.CallingObject
                Case CallingObjectTypes.Root
                    szValue = GetValue(objPlayer, colParams)
                Case CallingObjectTypes.Player
                    szValue = GetValue(objPlayer.Player, colParams)
                Case CallingObjectTypes.Address
                    szValue = GetValue(objPlayer.Player.Address, colParams)
                Case CallingObjectTypes.TPR
                    ' Only the first round (Item(0)) supplies round-level values.
                    Dim objRounds As CTournamentPlayerRounds = objPlayer.PlayerRounds()
                    If Not objRounds Is Nothing Then
                        Dim objRound As CTournamentPlayerRound = objRounds.Item(0)
                        If Not objRound Is Nothing Then szValue = GetValue(objRound, colParams)
                    End If
            End Select

            ' Formatting runs only on reflected values, never on free text.
            Select Case Me.FormatMethod
                Case CImportExport.DataFormatMethod.HandicapIndex
                    ' A Nothing value converts to 0 before formatting.
                    szValue = GARMEREX.Infrastructure.Utilities.General.HandicapIndexFormat(Convert.ToDecimal(szValue), Nothing)
                Case CImportExport.DataFormatMethod.TotalDifferential
                    Dim intScore As Decimal = Convert.ToDecimal(szValue)
                    ' 9999 marks "no handicap" and is exported as "NH"; other differentials keep
                    ' their unformatted text.
                    If intScore = 9999 Then szValue = "NH"
                Case CImportExport.DataFormatMethod.CourseHandicap
                    ' The text must parse as a whole number; a Nothing value becomes 0.
                    Dim intScore As Integer = Convert.ToInt32(szValue)
                    szValue = GARMEREX.Infrastructure.Utilities.General.CourseHandicapFormat(intScore)
                Case Else
            End Select
        End If
        Dim objRet As New ExportData(szValue, Me.Size, Me.Fieldname, Me.ReturnType)
        Return objRet
    End Function

    ''' <summary>
    ''' Property-based field: sets PropInfo and PropInfoParent and leaves both method infos Nothing.
    ''' Required is not set, so it stays False.
    ''' </summary>
    Public Sub New(ByVal szFieldName As String, ByVal nCalling As CallingObjectTypes, ByVal objProp As System.Reflection.PropertyInfo, ByVal nSize As Integer, ByVal nReturnType As CImportExport.ReturnTypes, ByVal nFormatMethod As CImportExport.DataFormatMethod, ByVal szPropertyName As String, ByVal szFreeTextValue As String, ByVal objPropPlayer As System.Reflection.PropertyInfo, Optional ByVal szParameters As String = Nothing)
        Me.Fieldname = szFieldName
        Me.CallingObject = nCalling
        Me.PropInfo = objProp
        Me.Size = nSize
        Me.ReturnType = nReturnType
        Me.FormatMethod = nFormatMethod
        Me.Params = szParameters
        Me.FreeTextValue = szFreeTextValue
        Me.PropertyName = szPropertyName
        Me.PropInfoParent = objPropPlayer
    End Sub

    ''' <summary>
    ''' Method-based field: sets MethInfo and MethInfoParent. Because MethInfo is non-null, every
    ''' GetValue call on this field invokes the method.
    ''' </summary>
    Public Sub New(ByVal szFieldName As String, ByVal nCalling As CallingObjectTypes, ByVal objMethod As System.Reflection.MethodInfo, ByVal nSize As Integer, ByVal nReturnType As CImportExport.ReturnTypes, ByVal nFormatMethod As CImportExport.DataFormatMethod, ByVal szPropertyName As String, ByVal szFreeTextValue As String, ByVal objMethodPlayer As System.Reflection.MethodInfo, Optional ByVal szParameters As String = Nothing)
        Me.Fieldname = szFieldName
        Me.CallingObject = nCalling
        Me.MethInfo = objMethod
        Me.Params = szParameters
        Me.ReturnType = nReturnType
        Me.FormatMethod = nFormatMethod
        Me.Size = nSize
        Me.FreeTextValue = szFreeTextValue
        Me.PropertyName = szPropertyName
        Me.MethInfoParent = objMethodPlayer
    End Sub

End Structure
