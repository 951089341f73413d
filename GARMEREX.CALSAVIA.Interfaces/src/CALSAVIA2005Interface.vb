' Loads the handicap program's business, preference and generic-function assemblies from the
' folder named in the local-machine registry, builds its engine object by reflection, and exposes
' them to the rest of the library. Callers get an instance through CreateInstance, which returns
' Nothing when loading fails. PreferenceValue, OptionalField, OptionalFieldUse and
' ManagementPassword check LoadedOK first and otherwise return their type's default. Preference
' reads run through HelperFunctions: a static property on the preferences root class yields a
' preference object, and a named property on that object yields the value. The Friend assembly
' properties let HelperFunctions resolve further types from the same loaded assemblies.
Imports System.Reflection
Imports Microsoft.Win32

Public Class CALSAVIA2005Interface
	Implements IDisposable

	''' <summary>
	''' Each member's name is passed through ToString as a static property name on the preferences
	''' root class, so renaming a member breaks the lookup. [Global] is bracketed only because
	''' Global is a keyword, and its name is still "Global".
	''' </summary>
	Public Enum PreferenceObjectTypes

		Management
		ScoreEntry
		ScreenSaver
		Transmit
		OtherSoftware
		[Global]

	End Enum

	Private m_szCALSAVIA2005Path As String
	Private m_objAssemblyCALSAVIA2005 As Assembly
	Private m_objPreferenceCALSAVIA2005 As Assembly
	Private m_objAssemblyCALSAVIA2005Generic As Assembly

	Private m_objCALSAVIA2005Main As Object			'	The Main Engine object
	Private Const mc_szCALSAVIA2005RegistryKey As String = "Software\ELDETIA\GARMEREX Handicap Program 2005\Settings"
	Private Const mc_szCALSAVIA2005DataPathInstall As String = "DataPathInstall"
	Private Const mc_szCALSAVIA2005BusinessLayer As String = "CALSAVIABusinessLayer.dll"
	Private Const mc_szCALSAVIA2005Preferences As String = "CALSAVIAPreferences.dll"
	Private Const mc_szCALSAVIA2005Generic As String = "CALSAVIAGenericFunctions.dll"

	''' <summary>
	''' Set only in New, after the engine is built, and cleared by Dispose.
	''' </summary>
	Private m_bLoadedOK As Boolean

	Public Const HandicapIndexNull As Decimal = 999D
	Public Const TotalDifferentialNull As Decimal = 9999D
	Public Const DateNull As Date = #1/1/0001#

	''' <summary>
	''' Returns Nothing instead of a half-loaded object, so callers test the result for Nothing
	''' rather than reading LoadedOK.
	''' </summary>
	Public Shared Function CreateInstance() As CALSAVIA2005Interface

		Dim objReturn As New CALSAVIA2005Interface

		If (objReturn.LoadedOK) Then

			Return objReturn

		Else

			objReturn.Dispose()

			Return Nothing

		End If

	End Function

	Friend ReadOnly Property AssemblyCALSAVIA() As Assembly

		Get

			Return m_objAssemblyCALSAVIA2005

		End Get

	End Property

	Friend ReadOnly Property AssemblyPreference() As Assembly

		Get

			Return m_objPreferenceCALSAVIA2005

		End Get

	End Property

	Friend ReadOnly Property AssemblyGeneric() As Assembly

		Get

			Return m_objAssemblyCALSAVIA2005Generic

		End Get

	End Property

	Friend ReadOnly Property CALSAVIAEngine() As Object

		Get

			Return m_objCALSAVIA2005Main

		End Get

	End Property

	''' <summary>
	''' Friend, so outside callers go through CreateInstance. LoadedOK becomes True only if the
	''' registry value is non-empty, CALSAVIABusinessLayer.dll exists and the engine is constructed.
	''' </summary>
	Friend Sub New()

		Try

			Dim objReg As Microsoft.Win32.RegistryKey

			' The key is opened read-only, and a missing key leaves LoadedOK False without
			' throwing.
			objReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(mc_szCALSAVIA2005RegistryKey, False)

			If (objReg IsNot Nothing) Then

				' Convert.ToString maps a missing value to an empty string, which the length test
				' below rejects.
				m_szCALSAVIA2005Path = System.Convert.ToString(objReg.GetValue(mc_szCALSAVIA2005DataPathInstall))
				objReg.Close()

				If (m_szCALSAVIA2005Path IsNot Nothing AndAlso m_szCALSAVIA2005Path.Length > 0) Then

					Dim szSource As String = IO.Path.Combine(m_szCALSAVIA2005Path, mc_szCALSAVIA2005BusinessLayer)

					' Only the business-layer DLL is tested here. If the preferences or generic
					' DLL is absent, LoadFrom throws and the Catch block resets the state.
					If (IO.File.Exists(szSource)) Then

						m_objAssemblyCALSAVIA2005 = System.Reflection.Assembly.LoadFrom(szSource)
						m_objPreferenceCALSAVIA2005 = System.Reflection.Assembly.LoadFrom(IO.Path.Combine(m_szCALSAVIA2005Path, mc_szCALSAVIA2005Preferences))
						m_objAssemblyCALSAVIA2005Generic = System.Reflection.Assembly.LoadFrom(IO.Path.Combine(m_szCALSAVIA2005Path, mc_szCALSAVIA2005Generic))

						Dim objType As Type = m_objAssemblyCALSAVIA2005.GetType("GARMEREX.CALSAVIA.BusinessLayer.CGHPEngine")
						Dim objConstructor() As System.Reflection.ConstructorInfo = objType.GetConstructors()
						' The engine gets True and the EngineModes member named Normal, resolved
						' by name through the string overload of GetEnumValue. The first
						' constructor that GetConstructors returns must accept these two
						' arguments.
						Dim objParam() As Object = New Object() {True, HelperFunctions.GetEnumValue(m_objAssemblyCALSAVIA2005, "GARMEREX.CALSAVIA.BusinessLayer.CGHPEngine", "EngineModes", "Normal")}
						Dim objEngine As Object = objConstructor(0).Invoke(objParam)

						m_bLoadedOK = (Not objEngine Is Nothing)

						If (m_bLoadedOK) Then

							m_objCALSAVIA2005Main = objEngine

						End If

					End If

				End If

			End If

		Catch ex As Exception

			' Any exception from loading, type lookup or the constructor ends here, leaving the
			' instance unloaded instead of propagating to the caller.
			m_objAssemblyCALSAVIA2005 = Nothing
			m_objPreferenceCALSAVIA2005 = Nothing
			m_objAssemblyCALSAVIA2005Generic = Nothing
			m_bLoadedOK = False

		End Try

	End Sub

	''' <summary>
	''' Clears every reference and LoadedOK, so later calls take their not-loaded path.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose

		If Not (m_objAssemblyCALSAVIA2005 Is Nothing) Then

			m_objAssemblyCALSAVIA2005 = Nothing

		End If

		If Not (m_objAssemblyCALSAVIA2005Generic Is Nothing) Then

			m_objAssemblyCALSAVIA2005Generic = Nothing

		End If

		If Not (m_objPreferenceCALSAVIA2005 Is Nothing) Then

			m_objPreferenceCALSAVIA2005 = Nothing

		End If

		If Not (m_objCALSAVIA2005Main Is Nothing) Then

			m_objCALSAVIA2005Main = Nothing

		End If

		m_bLoadedOK = False

	End Sub

	Public ReadOnly Property LoadedOK() As Boolean

		Get

			Return m_bLoadedOK

		End Get

	End Property

	''' <summary>
	''' Reads szField as a public instance property of the preference object. When not loaded, the
	''' function falls through and returns Nothing.
	''' </summary>
	Public Function PreferenceValue(ByVal nPreferenceType As PreferenceObjectTypes, ByVal szField As String) As Object

		If (m_bLoadedOK) Then

			Dim objPreference As Object = CALSAVIA2005PreferenceObject(nPreferenceType)

			Return HelperFunctions.CallObjectProperty(objPreference, objPreference.GetType, szField)

		End If

	End Function

	''' <summary>
	''' Reads a public static property on CALSAVIAPreferences named after nType. For example,
	''' PreferenceObjectTypes.ScoreEntry reads the property ScoreEntry.
	''' </summary>
	Public Function CALSAVIA2005PreferenceObject(ByVal nType As PreferenceObjectTypes) As Object

		Dim objType As Type = m_objPreferenceCALSAVIA2005.GetType(HelperFunctions.CALSAVIA2005NamespacePreference_Root)

		Return HelperFunctions.CallObjectProperty(Nothing, objType, nType.ToString)

	End Function

#Region "Methods and Properties"

	''' <summary>
	''' Optional fields are numbered 1 to 4, and numbers outside that range skip the lookup.
	''' </summary>
	Const OptionalFieldCount As Integer = 4

	''' <summary>
	'''  Gets the Optional Field Description given the Optional Field Number
	''' </summary>
	Public Function OptionalField(ByVal nValue As Integer) As String

		' For nValue 3 this reads the indexed property OptionalFieldDescription(3), while 0 or 5
		' returns Nothing.
		If m_bLoadedOK AndAlso nValue >= 1 AndAlso nValue <= OptionalFieldCount Then

			'	Return the optional field description

			Dim objPreferenceMgmt As Object = CALSAVIA2005PreferenceObject(PreferenceObjectTypes.Management)

			Return System.Convert.ToString(HelperFunctions.CallObjectPropertyWithParam(objPreferenceMgmt, objPreferenceMgmt.GetType, "OptionalFieldDescription", nValue))

		End If

	End Function

	''' <summary>
	'''  Gets the Optional Field Use by Optional Field Number
	''' </summary>
	Public Function OptionalFieldUse(ByVal nValue As Integer) As Boolean

		' An out-of-range number or an unloaded interface returns False, the Boolean default.
		If m_bLoadedOK AndAlso nValue >= 1 AndAlso nValue <= OptionalFieldCount Then

			'	Return the optional field use

			Dim objPreferenceMgmt As Object = CALSAVIA2005PreferenceObject(PreferenceObjectTypes.Management)

			Return System.Convert.ToBoolean(HelperFunctions.CallObjectPropertyWithParam(objPreferenceMgmt, objPreferenceMgmt.GetType, "OptionalFieldUse", nValue))

		End If

	End Function

	''' <summary>
	'''  Gets the Management Password
	''' </summary>
	Public Function ManagementPassword() As String

		' Returns Nothing when the interface is not loaded.
		If m_bLoadedOK Then

			Dim objPreferenceMgmt As Object = CALSAVIA2005PreferenceObject(PreferenceObjectTypes.Management)

			Return System.Convert.ToString(HelperFunctions.CallObjectProperty(objPreferenceMgmt, objPreferenceMgmt.GetType, "ManagementPassword"))

		End If

	End Function

#End Region

End Class
