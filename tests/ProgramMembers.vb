Imports System.Reflection

''' <summary>
''' What the tests reach through reflection: the main program's globals (modGlobals) and the
''' private members of the program's forms, classes and plug-in modules.
''' </summary>
Friend Module ProgramMembers

  Private Const mc_nFlags As BindingFlags = BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

  Friend Function GlobalField(ByVal szName As String) As FieldInfo
    Return GetType(GARMEREX.TPP.UI.frmMain).Assembly.GetType("GARMEREX.TPP.UI.modGlobals", True).GetField(szName, mc_nFlags)
  End Function

  Friend Sub SetGlobal(ByVal szName As String, ByVal objValue As Object)
    GlobalField(szName).SetValue(Nothing, objValue)
  End Sub

  ''' <summary>A property, or else a field, of the object.</summary>
  Friend Function Member(ByVal obj As Object, ByVal szName As String) As Object
    Dim pi As PropertyInfo = obj.GetType().GetProperty(szName, mc_nFlags)
    If pi IsNot Nothing Then Return pi.GetValue(obj, Nothing)
    Return obj.GetType().GetField(szName, mc_nFlags).GetValue(obj)
  End Function

  Friend Function CallPrivate(ByVal obj As Object, ByVal szName As String, ByVal ParamArray aobjArgs() As Object) As Object
    Return obj.GetType().GetMethod(szName, mc_nFlags).Invoke(obj, aobjArgs)
  End Function

  ''' <summary>A function of a plug-in's module: the modules are Friend, so they are called through reflection.</summary>
  Friend Function CallModule(ByVal tpPlugIn As Type, ByVal szModule As String, ByVal szFunction As String, ByVal ParamArray objArgs() As Object) As Object
    Dim tpModule As Type = tpPlugIn.Assembly.GetType(tpPlugIn.Namespace & "." & szModule, True)
    Return tpModule.GetMethod(szFunction, mc_nFlags).Invoke(Nothing, objArgs)
  End Function

End Module
