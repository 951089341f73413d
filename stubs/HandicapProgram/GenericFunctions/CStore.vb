' Stand-in for the GARMEREX Handicap Program (a host program of the maker, not rebuilt): its data.
' The store is one XML file, HandicapProgram.xml, beside these assemblies (the folder named by
' DataPathInstall under HKLM\Software\ELDETIA\GARMEREX Handicap Program 2005\Settings). Each row
' is an element named after its table with its fields as attributes, for example
'   <HandicapProgram>
'     <Club ClubID="1" AssociationNumber="7" ClubNumber="42" Name="Oak Club" />
'     <Player PlayerID="1" ClubID="1" GARMEREXNumber="1234567" FirstName="John" LastName="Smith" Index="12.4" />
'   </HandicapProgram>
' The README lists the tables and fields. The engine reads the file when it starts; posted scores
' are written back to it.
Imports System.IO

Namespace GARMEREX.CALSAVIA.Infrastructure

    Friend NotInheritable Class CStore

        Friend Const FileName As String = "HandicapProgram.xml"

        Private Shared s_dsStore As DataSet

        Friend Shared ReadOnly Property StorePath() As String
            Get
                Return Path.Combine(Path.GetDirectoryName(GetType(CStore).Assembly.Location), FileName)
            End Get
        End Property

        Friend Shared Sub Open()
            Dim ds As DataSet = BuildSchema()
            If File.Exists(StorePath) Then ds.ReadXml(StorePath, XmlReadMode.IgnoreSchema)
            ' A field left out of a row takes its column's default.
            For Each dt As DataTable In ds.Tables
                For Each dc As DataColumn In dt.Columns
                    If dc.DefaultValue Is DBNull.Value Then Continue For
                    For Each dr As DataRow In dt.Rows
                        If dr.IsNull(dc) Then dr(dc) = dc.DefaultValue
                    Next
                Next
            Next
            s_dsStore = ds
        End Sub

        Friend Shared ReadOnly Property Data() As DataSet
            Get
                If s_dsStore Is Nothing Then Open()
                Return s_dsStore
            End Get
        End Property

        Friend Shared Function Table(ByVal szName As String) As DataTable
            Return Data.Tables(szName)
        End Function

        Friend Shared Sub Save()
            Data.WriteXml(StorePath)
        End Sub

        Private Shared Function BuildSchema() As DataSet
            Dim ds As New DataSet("HandicapProgram")
            AddTable(ds, "Preferences", "ManagementPassword", "OptionalFieldDescription1", "OptionalFieldDescription2", "OptionalFieldDescription3", "OptionalFieldDescription4", _
                "OptionalFieldUse1:Boolean", "OptionalFieldUse2:Boolean", "OptionalFieldUse3:Boolean", "OptionalFieldUse4:Boolean", "TScore9:Boolean", "OffseasonMode:Boolean")
            AddTable(ds, "Club", "ClubID:Int32", "AssociationNumber:Int32", "AssociationName", "ClubNumber:Int32", "Name", "NameShort", _
                "FullSeason:Boolean=True", "SeasonBegin:DateTime", "SeasonEnd:DateTime")
            AddTable(ds, "ClubService", "ClubServiceID:Int32", "ClubID:Int32", "ServiceNumber:Int32", "Name", "Gender", "Holes:Int32=18", "HandicapChairman", "Password", "MemberTypeDefault")
            AddTable(ds, "IGN", "IGNID:Int32", "Number:Int32", "Name")
            AddTable(ds, "Player", "PlayerID:Int32", "ClubID:Int32=0", "ClubServiceID:Int32=0", "Active:Boolean=True", "GARMEREXNumber:Int32", "LocalNumber:Int32", _
                "Prefix", "FirstName", "MiddleName", "LastName", "Suffix", "Address1", "Address2", "City", "State", "Zip", "Email", _
                "Birthdate:DateTime", "Gender=M", "Holes:Int32=18", "OptionalField1", "OptionalField2", "OptionalField3", "OptionalField4", _
                "IGNID:Int32=0", "IGNNumber", "Index:Decimal", "IndexType:Int32=0", "TotalDifferential:Decimal", _
                "IndexNext:Decimal", "TotalDifferentialNext:Decimal", "TrendIndex:Decimal", "TrendDiff:Decimal")
            AddTable(ds, "Course", "CourseID:Int32", "ClubID:Int32", "CourseNumber:Int32=1", "Name", "Selected:Boolean=True", "SelectedArea:Boolean=False")
            AddTable(ds, "Tee", "TeeID:Int32", "CourseID:Int32", "TeeNumber:Int32=1", "Name", "Gender=M", _
                "Rating18:Decimal", "Slope18:Int32", "RatingFront9:Decimal", "SlopeFront9:Int32", "RatingBack9:Decimal", "SlopeBack9:Int32", _
                "TeeBackColor:Int32", "TeeForeColor:Int32")
            AddTable(ds, "Hole", "HoleID:Int32+", "TeeID:Int32", "Hole:Int32", "Par:Int32", "Yards:Int32", "Handicap:Int32", "Pace:Int32")
            Dim szScore As New List(Of String)(New String() {"ScoreID:Int32+", "PlayerID:Int32", "GARMEREXNumber:Int32", "Name", "Gender", "DatePlayed:DateTime", "DatePosted:DateTime", _
                "Score:Int32", "Rating:Decimal", "Slope:Int32", "Type", "TeeID:Int32", "Side:Int32", "Holes:Int32", "Offseason:Boolean", "IndexAtTime:Decimal", "CourseName"})
            For nHole As Integer = 1 To 18
                szScore.Add(String.Format("Score{0}:Int32", nHole))
            Next
            AddTable(ds, "Score", szScore.ToArray())
            Return ds
        End Function

        ''' <summary>
        ''' Each column is "Name[:Type][=Default]"; "+" after the type numbers the rows that leave it out.
        ''' </summary>
        Private Shared Sub AddTable(ByVal ds As DataSet, ByVal szTable As String, ByVal ParamArray szColumns() As String)
            Dim dt As DataTable = ds.Tables.Add(szTable)
            For Each szColumn As String In szColumns
                Dim szDefault As String = Nothing
                Dim szType As String = "String"
                Dim bAuto As Boolean = False
                Dim nAt As Integer = szColumn.IndexOf("="c)
                If nAt >= 0 Then
                    szDefault = szColumn.Substring(nAt + 1)
                    szColumn = szColumn.Substring(0, nAt)
                End If
                If szColumn.EndsWith("+") Then
                    bAuto = True
                    szColumn = szColumn.TrimEnd("+"c)
                End If
                nAt = szColumn.IndexOf(":"c)
                If nAt >= 0 Then
                    szType = szColumn.Substring(nAt + 1)
                    szColumn = szColumn.Substring(0, nAt)
                End If
                Dim dc As DataColumn = dt.Columns.Add(szColumn, Type.GetType("System." & szType))
                dc.ColumnMapping = MappingType.Attribute
                If dc.DataType Is GetType(DateTime) Then dc.DateTimeMode = DataSetDateTime.Unspecified
                If szDefault IsNot Nothing Then dc.DefaultValue = Convert.ChangeType(szDefault, dc.DataType, Globalization.CultureInfo.InvariantCulture)
                If bAuto Then
                    dc.AutoIncrement = True
                    dc.AutoIncrementSeed = 1
                End If
            Next
        End Sub

    End Class

End Namespace
