''' <summary>
''' Gives late-bound access to public methods, properties (including indexed ones) and enum values
''' of a type known only at run time, using Type.InvokeMember and Assembly.GetType. Each member that
''' takes a target uses Static binding when that target is Nothing and Instance binding otherwise.
''' The single-index property forwards to the array overload, whose setter appends the assigned
''' value after the indexes. The enum lookup tries a dotted name first and then the nested-type
''' form.
''' </summary>
Public Class HelperFunctions
#Region "Call Object Property"
    'Use these functions when the return type is an object
    'and when the target may or may not be an object.
    Public Shared Function CallObjectMethod(ByVal obj As Object, _
                                        ByVal objType As Type, _
                                        ByVal MethodName As String, _
                                        ByVal ParamArray args() As Object) As Object
        ' Only public members bind; the default binder picks the method overload whose parameters
        ' match the count and runtime types of args.
        Dim Flag As System.Reflection.BindingFlags = System.Reflection.BindingFlags.InvokeMethod Or _
                                                      System.Reflection.BindingFlags.Public

        ' With no instance, objType alone tells InvokeMember where to look, so it must be the type
        ' that declares the static member.
        If obj Is Nothing Then ' target is not an object
            Flag = Flag Or System.Reflection.BindingFlags.Static
        Else  ' target is an object
            Flag = Flag Or System.Reflection.BindingFlags.Instance
        End If

        CallObjectMethod = objType.InvokeMember(MethodName, Flag, Nothing, obj, args)
    End Function
    Public Shared Property CallObjectProperty(ByVal obj As Object, _
                                        ByVal objType As Type, _
                                        ByVal PropertyName As String) As Object
        Get
            Dim Flag As System.Reflection.BindingFlags = System.Reflection.BindingFlags.GetProperty Or _
                                                          System.Reflection.BindingFlags.Public

            If obj Is Nothing Then ' target is not an object
                Flag = Flag Or System.Reflection.BindingFlags.Static
            Else  ' target is an object
                Flag = Flag Or System.Reflection.BindingFlags.Instance
            End If

            ' No argument array is passed because a plain property takes no index.
            CallObjectProperty = objType.InvokeMember(PropertyName, Flag, Nothing, obj, Nothing)
        End Get
        Set(ByVal Value As Object)
            Dim Flag As System.Reflection.BindingFlags = System.Reflection.BindingFlags.SetProperty Or _
                                                          System.Reflection.BindingFlags.Public

            If obj Is Nothing Then ' target is not an object
                Flag = Flag Or System.Reflection.BindingFlags.Static
            Else  ' target is an object
                Flag = Flag Or System.Reflection.BindingFlags.Instance
            End If

            ' SetProperty takes the new value as the last argument, so even a plain property needs
            ' it wrapped in a one-element array.
            objType.InvokeMember(PropertyName, Flag, Nothing, obj, New Object() {Value})
        End Set
    End Property
    Public Shared Property CallObjectPropertyWithParam(ByVal obj As Object, _
                                            ByVal objType As Type, _
                                            ByVal PropertyName As String, _
                                            ByVal objParam As Object) As Object
        Get
            ' Wrapping the single index lets both overloads share one binding path.
            CallObjectPropertyWithParam = CallObjectPropertyWithParam(obj, objType, PropertyName, New Object() {objParam})
        End Get
        Set(ByVal Value As Object)
            CallObjectPropertyWithParam(obj, objType, PropertyName, New Object() {objParam}) = Value
        End Set
    End Property
    Public Shared Property CallObjectPropertyWithParam(ByVal obj As Object, _
                                        ByVal objType As Type, _
                                        ByVal PropertyName As String, _
                                        ByVal objParam() As Object) As Object
        Get
            Dim Flag As System.Reflection.BindingFlags = System.Reflection.BindingFlags.GetProperty Or _
                                                          System.Reflection.BindingFlags.Public

            If obj Is Nothing Then ' target is not an object
                Flag = Flag Or System.Reflection.BindingFlags.Static
            Else  ' target is an object
                Flag = Flag Or System.Reflection.BindingFlags.Instance
            End If

            CallObjectPropertyWithParam = objType.InvokeMember(PropertyName, Flag, Nothing, obj, objParam)
        End Get
        Set(ByVal Value As Object)
            Dim Flag As System.Reflection.BindingFlags = System.Reflection.BindingFlags.SetProperty Or _
                                                          System.Reflection.BindingFlags.Public

            If obj Is Nothing Then ' target is not an object
                Flag = Flag Or System.Reflection.BindingFlags.Static
            Else  ' target is an object
                Flag = Flag Or System.Reflection.BindingFlags.Instance
            End If

            ' A Nothing index array means a plain property, so the value alone becomes the
            ' argument list.
            If objParam Is Nothing Then
                objParam = New Object() {Value}
            Else
                ' This grows the array by one slot: {"key"} becomes {"key", Nothing}, and the next
                ' line fills slot 1 to give {"key", Value}, the indexes-then-value order
                ' SetProperty expects. ReDim assigns a new array to the ByVal parameter, so the
                ' caller's array is left unchanged.
                ReDim Preserve objParam(objParam.Length)
                objParam(objParam.Length - 1) = Value
            End If

            objType.InvokeMember(PropertyName, Flag, Nothing, obj, objParam)
        End Set
    End Property
#End Region

#Region "Enum Value"
    ''' <summary>
    ''' With szBaseClass "Ns.Cls" and szEnum "Color", this first tries "Ns.Cls.Color", then
    ''' "Ns.Cls+Color", the runtime spelling for Color nested inside Ns.Cls.
    ''' </summary>
    Public Shared Function GetEnumValue(ByVal objAssembly As System.Reflection.Assembly, _
                                        ByVal szBaseClass As String, _
                                        ByVal szEnum As String, _
                                        ByVal nValue As Integer) As Object
        Dim objType As System.Type
        Dim szFullPath As String
        szFullPath = String.Format("{0}.{1}", szBaseClass, szEnum)
        ' Assembly.GetType returns Nothing when the name is not found, which is what lets the
        ' nested form be tried next.
        objType = objAssembly.GetType(szFullPath)
        If objType Is Nothing Then
            ' may be nested
            szFullPath = String.Format("{0}+{1}", szBaseClass, szEnum)
            objType = objAssembly.GetType(szFullPath)
        End If

        ' Enum.ToObject does not require nValue to match a defined member; 99 yields an enum value
        ' that has no name.
        GetEnumValue = [Enum].ToObject(objType, nValue)
    End Function
    Public Shared Function GetEnumValue(ByVal objAssembly As System.Reflection.Assembly, _
                                 ByVal szBaseClass As String, _
                                 ByVal szEnum As String, _
                                 ByVal szValue As String) As Object
        ' as string
        Dim objType As System.Type
        Dim szFullPath As String
        szFullPath = String.Format("{0}.{1}", szBaseClass, szEnum)
        objType = objAssembly.GetType(szFullPath)
        If objType Is Nothing Then
            ' may be nested
            szFullPath = String.Format("{0}+{1}", szBaseClass, szEnum)
            objType = objAssembly.GetType(szFullPath)
        End If

        ' Enum.Parse matches member names case-sensitively and also accepts numeric text or
        ' comma-separated names.
        GetEnumValue = [Enum].Parse(objType, szValue)
    End Function
#End Region

End Class
