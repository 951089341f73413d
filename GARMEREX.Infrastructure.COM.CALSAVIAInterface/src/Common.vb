' Calls members of late-bound COM objects by name through Type.InvokeMember, for methods, plain
' properties and properties that take one argument. Each Friend overload takes an explicit Type,
' and the interface classes pass the engine Type they created. Each Public overload uses
' obj.GetType and forwards to its Friend counterpart, so obj must not be Nothing there.
' CloseObject is the one method name hard-wired here, used to release engines and the objects they
' return.
Option Strict On

Public Class Common

    Friend Shared Function CallObjectMethod(ByVal obj As Object, ByVal objType As Type, ByVal MethodName As String, ByVal ParamArray args() As Object) As Object
        ' Only public instance methods are bound, and args reaches the target as its argument
        ' list, in order.
        Dim bindingContext As System.Reflection.BindingFlags = System.Reflection.BindingFlags.InvokeMethod Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance
        Return objType.InvokeMember(MethodName, bindingContext, Nothing, obj, args)
    End Function

    Friend Shared Property CallObjectProperty(ByVal obj As Object, ByVal objType As Type, ByVal PropertyName As String) As Object
        Get
            Dim bindingContext As System.Reflection.BindingFlags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.GetProperty
            Return objType.InvokeMember(PropertyName, bindingContext, Nothing, obj, Nothing)
        End Get
        Set(ByVal Value As Object)
            Dim bindingContext As System.Reflection.BindingFlags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.SetProperty
            objType.InvokeMember(PropertyName, bindingContext, Nothing, obj, New Object() {Value})
        End Set
    End Property

    Friend Shared Property CallObjectPropertyWithParam(ByVal obj As Object, ByVal objType As Type, ByVal PropertyName As String, ByVal objParam As Object) As Object
        Get
            Dim bindingContext As System.Reflection.BindingFlags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.GetProperty
            Return objType.InvokeMember(PropertyName, bindingContext, Nothing, obj, New Object() {objParam})
        End Get
        Set(ByVal Value As Object)
            Dim bindingContext As System.Reflection.BindingFlags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.SetProperty
            ' The parameter goes first and the value last, which is the order InvokeMember's
            ' SetProperty expects for a property that takes an argument.
            objType.InvokeMember(PropertyName, bindingContext, Nothing, obj, New Object() {objParam, Value})
        End Set
    End Property

    Friend Shared Sub CallObjectClose(ByVal obj As Object, ByVal objType As Type)
        ' Passing Nothing to the ParamArray hands InvokeMember a null argument array, so
        ' CloseObject is called with no arguments.
        CallObjectMethod(obj, objType, "CloseObject", Nothing)
    End Sub

    Public Shared Sub CallObjectClose(ByVal obj As Object)
        ' Uses the object's runtime type, which lets callers without a stored Type, such as
        ' PostScore with player objects, close them.
        CallObjectClose(obj, obj.GetType)
    End Sub

    Public Shared Function CallObjectMethod(ByVal obj As Object, ByVal MethodName As String, ByVal ParamArray args() As Object) As Object
        Return CallObjectMethod(obj, obj.GetType, MethodName, args)
    End Function

    Public Shared Property CallObjectProperty(ByVal obj As Object, ByVal PropertyName As String) As Object
        Get
            Return CallObjectProperty(obj, obj.GetType, PropertyName)
        End Get
        Set(ByVal Value As Object)
            CallObjectProperty(obj, obj.GetType, PropertyName) = Value
        End Set
    End Property

    Public Shared Property CallObjectPropertyWithParam(ByVal obj As Object, ByVal PropertyName As String, ByVal objParam As Object) As Object
        Get
            Return CallObjectPropertyWithParam(obj, obj.GetType, PropertyName, objParam)
        End Get
        Set(ByVal Value As Object)
            CallObjectPropertyWithParam(obj, obj.GetType, PropertyName, objParam) = Value
        End Set
    End Property

End Class
