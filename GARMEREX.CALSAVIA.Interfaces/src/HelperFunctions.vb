' Wraps late-bound access to the handicap program's types. The shared helpers choose static or
' instance binding from whether a target object is supplied, then call Type.InvokeMember for
' methods and for plain or indexed properties. Type names come from the constants here and are
' resolved against the assemblies that CALSAVIA2005Interface loaded. Higher-level helpers chain
' these calls: a static Listing method produces a listing whose DataTable property is read,
' preference objects come from static properties on the preferences root class, and handicap
' display text comes from a static Constants method fed with enum values built from integers.
Imports System.Reflection

Friend Class HelperFunctions

	Public Const CALSAVIA2005Namespace_CALSAVIAEngine As String = "GARMEREX.CALSAVIA.BusinessLayer.CGHPEngine"
	Public Const CALSAVIA2005Namespace_Player As String = "GARMEREX.CALSAVIA.BusinessLayer.CPlayer"
	Public Const CALSAVIA2005Namespace_IGN As String = "GARMEREX.CALSAVIA.BusinessLayer.CIGN"
	Public Const CALSAVIA2005Namespace_Course As String = "GARMEREX.CALSAVIA.BusinessLayer.CCourse"
	Public Const CALSAVIA2005Namespace_Tee As String = "GARMEREX.CALSAVIA.BusinessLayer.CCourseTee"
	Public Const CALSAVIA2005Namespace_Hole As String = "GARMEREX.CALSAVIA.BusinessLayer.CCourseHole"
	Public Const CALSAVIA2005Namespace_Score As String = "GARMEREX.CALSAVIA.BusinessLayer.CScore"
	Public Const CALSAVIA2005Namespace_Score9 As String = "GARMEREX.CALSAVIA.BusinessLayer.CScore9"
	Public Const CALSAVIA2005Namespace_GuestScore As String = "GARMEREX.CALSAVIA.BusinessLayer.CGuestScore"
	Public Const CALSAVIA2005Namespace_Listing As String = "GARMEREX.CALSAVIA.BusinessLayer.CListing"
	Public Const CALSAVIA2005Namespace_PlayerRevision As String = "GARMEREX.CALSAVIA.BusinessLayer.CPlayerRevision"
	Public Const CALSAVIA2005Namespace_Constants As String = "GARMEREX.CALSAVIA.BusinessLayer.Constants"
	Public Const CALSAVIA2005Namespace_Club As String = "GARMEREX.CALSAVIA.BusinessLayer.CClub"
	Public Const CALSAVIA2005Namespace_ClubService As String = "GARMEREX.CALSAVIA.BusinessLayer.CClubService"

	Public Const CALSAVIA2005NamespaceInfrastructure_Root As String = "GARMEREX.CALSAVIA.Infrastructure"

	Public Const CALSAVIA2005NamespacePreference_Mgmt As String = "GARMEREX.CALSAVIA.Infrastructure.CPreferenceManagement"
	Public Const CALSAVIA2005NamespacePreference_Root As String = "GARMEREX.CALSAVIA.Infrastructure.CALSAVIAPreferences"

	Public Const CALSAVIA2005NamespaceDatabase As String = "GARMEREX.CALSAVIA.Infrastructure.CALSAVIADatabase"

	''' <summary>
	''' Member names are sent as property names through ToString, so each name must match a
	''' static property on CALSAVIAPreferences. The same rule applies to the matching enum in
	''' CALSAVIA2005Interface.
	''' </summary>
	Public Enum PreferenceObjectTypes

		Management
		ScoreEntry
		ScreenSaver
		Transmit
		OtherSoftware
		[Global]

	End Enum

	Public Shared Function CallObjectMethod(ByVal obj As Object, ByVal objType As Type, ByVal MethodName As String, ByVal ParamArray args() As Object) As Object

		' OptionalParamBinding lets args omit trailing optional parameters, which then take their
		' declared defaults. A Nothing obj switches the search to static members.
		Dim bf As System.Reflection.BindingFlags = Reflection.BindingFlags.InvokeMethod Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.OptionalParamBinding

		If (obj Is Nothing) Then
			bf = bf Or Reflection.BindingFlags.Static
		Else
			bf = bf Or Reflection.BindingFlags.Instance
		End If

		Return objType.InvokeMember(MethodName, bf, Nothing, obj, args)

	End Function

	Public Shared Property CallObjectProperty(ByVal obj As Object, ByVal objType As Type, ByVal PropertyName As String) As Object

		Get

			Dim bf As Reflection.BindingFlags = Reflection.BindingFlags.GetProperty Or Reflection.BindingFlags.Public

			If (obj Is Nothing) Then
				bf = bf Or Reflection.BindingFlags.Static
			Else
				bf = bf Or Reflection.BindingFlags.Instance
			End If

			Return objType.InvokeMember(PropertyName, bf, Nothing, obj, Nothing)		'	Only function without a parameter

		End Get

		Set(ByVal Value As Object)

			Dim bf As Reflection.BindingFlags = Reflection.BindingFlags.SetProperty Or Reflection.BindingFlags.Public

			If (obj Is Nothing) Then
				bf = bf Or Reflection.BindingFlags.Static
			Else
				bf = bf Or Reflection.BindingFlags.Instance
			End If

			' The new value is sent as the only argument of the property setter.
			objType.InvokeMember(PropertyName, bf, Nothing, obj, New Object() {Value})

		End Set

	End Property

	''' <summary>
	''' Wraps the single index value in an array and forwards to the array overload, which the
	''' Object() argument selects.
	''' </summary>
	Public Shared Property CallObjectPropertyWithParam(ByVal obj As Object, ByVal objType As Type, ByVal PropertyName As String, ByVal objParam As Object) As Object

		Get

			Return CallObjectPropertyWithParam(obj, objType, PropertyName, New Object() {objParam})

		End Get

		Set(ByVal Value As Object)

			CallObjectPropertyWithParam(obj, objType, PropertyName, New Object() {objParam}) = Value

		End Set

	End Property

	Public Shared Property CallObjectPropertyWithParam(ByVal obj As Object, ByVal objType As Type, ByVal PropertyName As String, ByVal objParam() As Object) As Object

		Get

			Dim bf As Reflection.BindingFlags = Reflection.BindingFlags.GetProperty Or Reflection.BindingFlags.Public

			If (obj Is Nothing) Then
				bf = bf Or Reflection.BindingFlags.Static
			Else
				bf = bf Or Reflection.BindingFlags.Instance
			End If

			Return objType.InvokeMember(PropertyName, bf, Nothing, obj, objParam)

		End Get

		Set(ByVal Value As Object)

			Dim bf As Reflection.BindingFlags = Reflection.BindingFlags.SetProperty Or Reflection.BindingFlags.Public

			If (obj Is Nothing) Then
				bf = bf Or Reflection.BindingFlags.Static
			Else
				bf = bf Or Reflection.BindingFlags.Instance
			End If

			' InvokeMember expects the value as the last argument, after any indexes. So objParam
			' {3} becomes {3, Value}, and a Nothing array becomes {Value}.
			If (objParam Is Nothing) Then
				objParam = New Object() {Value}
			Else
				' ReDim Preserve allocates a larger array bound to the local parameter, so the
				' caller's array keeps its original length.
				ReDim Preserve objParam(objParam.Length)
				objParam(objParam.Length - 1) = Value
			End If

			objType.InvokeMember(PropertyName, bf, Nothing, obj, objParam)

		End Set

	End Property

	''' <summary>
	''' Looks for the enum first as a top-level type and then as a nested one, using the '+'
	''' separator that reflection uses for nested types. For base CGHPEngine and enum EngineModes it
	''' tries GARMEREX.CALSAVIA.BusinessLayer.CGHPEngine.EngineModes, then
	''' GARMEREX.CALSAVIA.BusinessLayer.CGHPEngine+EngineModes.
	''' </summary>
	Public Shared Function GetEnumValue(ByVal objAssembly As Assembly, ByVal szBaseClass As String, ByVal szEnum As String, ByVal nValue As Integer) As Object

		Dim szTypeName As String = String.Format("{0}.{1}", szBaseClass, szEnum)
		Dim objType As Type = objAssembly.GetType(szTypeName)

		If (objType Is Nothing) Then
			szTypeName = String.Format("{0}+{1}", szBaseClass, szEnum)
			objType = objAssembly.GetType(szTypeName)
		End If

		' Enum.ToObject accepts any integer, even one with no named member. If neither name
		' resolved, objType is Nothing and the call throws.
		Return [Enum].ToObject(objType, nValue)

	End Function

	Public Shared Function GetEnumValue(ByVal objAssembly As Assembly, ByVal szBaseClass As String, ByVal szEnum As String, ByVal szValue As String) As Object

		Dim szTypeName As String = String.Format("{0}.{1}", szBaseClass, szEnum)
		Dim objType As Type = objAssembly.GetType(szTypeName)

		If (objType Is Nothing) Then
			szTypeName = String.Format("{0}+{1}", szBaseClass, szEnum)
			objType = objAssembly.GetType(szTypeName)
		End If

		' Enum.Parse matches the member name case-sensitively and throws for a name that is not
		' defined.
		Return [Enum].Parse(objType, szValue)

	End Function

	''' <summary>
	''' Runs the class's static Listing with objParam and returns that listing's DataTable.
	''' </summary>
	Public Shared Function GetDataTableThruListing(ByVal objInterface As CALSAVIA2005Interface, ByVal szClass As String, ByVal ParamArray objParam() As Object) As Data.DataTable

		Return GetDataTableFromListing(GetListingObject(objInterface, szClass, objParam))

	End Function

	Public Shared Function GetDataTableFromListing(ByVal objListing As Object) As Data.DataTable

		' Reads the DataTable property with False as its single index argument.
		Return CType(CallObjectPropertyWithParam(objListing, objListing.GetType, "DataTable", False), Data.DataTable)

	End Function

	Public Shared Function GetListingObject(ByVal objInterface As CALSAVIA2005Interface, ByVal szClass As String, ByVal objParam() As Object) As Object

		Dim objType As Type = objInterface.AssemblyCALSAVIA.GetType(szClass)

		' objParam is forwarded as the whole argument list of the static Listing method.
		Return CallObjectMethod(Nothing, objType, "Listing", objParam)

	End Function

	''' <summary>
	''' Performs the same lookup as CALSAVIA2005Interface.CALSAVIA2005PreferenceObject, but takes
	''' the interface instance as a parameter.
	''' </summary>
	Public Shared Function CALSAVIA2005PreferenceObject(ByVal objInterface As CALSAVIA2005Interface, ByVal nType As PreferenceObjectTypes) As Object

		Dim objType As Type = objInterface.AssemblyPreference.GetType(CALSAVIA2005NamespacePreference_Root)

		Return CallObjectProperty(Nothing, objType, nType.ToString)

	End Function

	Public Shared Function GetHandicapIndexDisplay(ByVal objInterface As CALSAVIA2005Interface, ByVal decIndex As Decimal, ByVal nIndexType As Integer, ByVal nHoles As Integer, ByVal szGender As String, ByVal bTrend As Boolean, ByVal bFormatOnly As Boolean) As String

		Dim objConstantsType As Type = objInterface.AssemblyCALSAVIA.GetType(CALSAVIA2005Namespace_Constants)
		Dim objParam() As Object
		Dim nGender As Integer

		' The comparison ignores case, so "M" or "m" gives 0. Any other text, including Nothing or
		' an empty string, gives 1.
		If (String.Compare(szGender, "M", True) = 0) Then
			nGender = 0
		Else
			nGender = 1
		End If

		' Upper bound 5 gives six slots, the arguments HandicapIndexDisplay receives in the order
		' filled below.
		ReDim objParam(5)

		objParam(0) = decIndex
		' The three enums are looked up under the Infrastructure root in the generic-functions
		' assembly, for example GARMEREX.CALSAVIA.Infrastructure.CALSAVIAHoles. They are built
		' from raw integers without range checks.
		objParam(1) = GetEnumValue(objInterface.AssemblyGeneric, CALSAVIA2005NamespaceInfrastructure_Root, "CALSAVIAHandicapType", nIndexType)
		objParam(2) = GetEnumValue(objInterface.AssemblyGeneric, CALSAVIA2005NamespaceInfrastructure_Root, "CALSAVIAHoles", nHoles)
		objParam(3) = GetEnumValue(objInterface.AssemblyGeneric, CALSAVIA2005NamespaceInfrastructure_Root, "CALSAVIAGender", nGender)
		objParam(4) = bTrend
		objParam(5) = bFormatOnly

		Return System.Convert.ToString(CallObjectMethod(Nothing, objConstantsType, "HandicapIndexDisplay", objParam))

	End Function

End Class
