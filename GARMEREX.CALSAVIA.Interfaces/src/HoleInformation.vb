''' <summary>
''' Holds one hole's values, copied from a DataRow by LoadFromDataRow or by the Load factory. HoleID
''' and Hole must be present and non-null, since Convert.ToInt32 throws on DBNull and a missing
''' column throws on lookup. Yards, Handicap, Pace, Par and TeeID fall back to 0 when their column
''' is absent or null, as decided by CheckFieldExists. HoleList passes TeeID and two zeros as the
''' three arguments of the static Listing method on CCourseHole, through HelperFunctions, and
''' returns its DataTable. It returns Nothing when the interface is Nothing or not loaded, and a
''' TeeID of 0 is passed unchanged.
''' </summary>
Public Class HoleInformation

	Public Const FieldHoleID As String = "HoleID"
	Public Const FieldTeeID As String = "TeeID"
	Public Const FieldHole As String = "Hole"
	Public Const FieldYards As String = "Yards"
	Public Const FieldHandicap As String = "Handicap"
	Public Const FieldPace As String = "Pace"
	Public Const FieldPar As String = "Par"

	Private m_nHoleID As Integer
	Private m_nTeeID As Integer
	Private m_nHole As Integer
	Private m_nYards As Integer
	Private m_nHandicap As Integer
	Private m_nPace As Integer
	Private m_nPar As Integer

	Public ReadOnly Property HoleID() As Integer
		Get
			Return m_nHoleID
		End Get
	End Property

	Public ReadOnly Property TeeID() As Integer
		Get
			Return m_nTeeID
		End Get
	End Property

	Public ReadOnly Property Hole() As Integer
		Get
			Return m_nHole
		End Get
	End Property

	Public ReadOnly Property Yards() As Integer
		Get
			Return m_nYards
		End Get
	End Property

	Public ReadOnly Property Handicap() As Integer
		Get
			Return m_nHandicap
		End Get
	End Property

	Public ReadOnly Property Pace() As Integer
		Get
			Return m_nPace
		End Get
	End Property

	Public ReadOnly Property Par() As Integer
		Get
			Return m_nPar
		End Get
	End Property

	Public Sub LoadFromDataRow(ByVal dr As DataRow)

		m_nHoleID = System.Convert.ToInt32(dr.Item(FieldHoleID))
		m_nHole = System.Convert.ToInt32(dr.Item(FieldHole))

		If (CheckFieldExists(dr, FieldYards)) Then
			m_nYards = System.Convert.ToInt32(dr.Item(FieldYards))
		Else
			m_nYards = 0
		End If

		If (CheckFieldExists(dr, FieldHandicap)) Then
			m_nHandicap = System.Convert.ToInt32(dr.Item(FieldHandicap))
		Else
			m_nHandicap = 0
		End If

		If (CheckFieldExists(dr, FieldPace)) Then
			m_nPace = System.Convert.ToInt32(dr.Item(FieldPace))
		Else
			m_nPace = 0
		End If

		If (CheckFieldExists(dr, FieldPar)) Then
			m_nPar = System.Convert.ToInt32(dr.Item(FieldPar))
		Else
			m_nPar = 0
		End If

		If (CheckFieldExists(dr, FieldTeeID)) Then
			m_nTeeID = System.Convert.ToInt32(dr.Item(FieldTeeID))
		Else
			m_nTeeID = 0
		End If

	End Sub

	Public Shared Function Load(ByVal dr As DataRow) As HoleInformation

		Dim objReturn As New HoleInformation

		objReturn.LoadFromDataRow(dr)

		Return objReturn

	End Function

	Public Shared Function HoleList(ByVal objInterface As CALSAVIA2005Interface, Optional ByVal TeeID As Integer = 0) As DataTable

		If (objInterface IsNot Nothing AndAlso objInterface.LoadedOK) Then

			Dim objParam As Object()

			ReDim objParam(2)

			objParam(0) = TeeID		'	Optional
			objParam(1) = 0	'	Optional
			objParam(2) = 0	'	Optional

			Return HelperFunctions.GetDataTableThruListing(objInterface, HelperFunctions.CALSAVIA2005Namespace_Hole, objParam)
		End If

	End Function

End Class
