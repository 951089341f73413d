' Turns rows of a golfer lookup DataTable into read-only objects: CGHINInquiryItem parses one
' golfer row, and CGHINInquiryItemScore parses one score row and derives its differential.
' CGHINInquiryItemScoresSort orders score objects by date played (newest first), by differential,
' or by the position each row was given at construction. It always falls back to position, so ties
' have a fixed order. Scores reach an item only through SetScores, called from the same assembly
' after the item is built. Item fields other than GARMEREXNumber and Status are parsed only when
' Status is OK, and their getters check the status again.
Option Explicit On 

Imports System.Web
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Globalization

Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Utilities.Network.Connections
Imports GARMEREX.Infrastructure.Security.Cryptography

Public Class CGHINInquiryItemScore

   Private Const mc_szColumnScore As String = "Score"
   Private Const mc_szColumnRating As String = "Rating"
   Private Const mc_szColumnSlope As String = "Slope"
   Private Const mc_szColumnType As String = "Type"
   Private Const mc_szColumnDate As String = "Date"
   Private Const mc_szColumnCourse As String = "Course"

   Private m_nScore As Integer
   Private m_nSlope As Integer
   ''' <summary>
   ''' The caller's ordinal for this row; CGHINInquiryItemScoresSort uses it as the final
   ''' tie-breaker.
   ''' </summary>
   Private m_nPosition As Integer
   Private m_decRating As Decimal
   Private m_szType As String
   Private m_szCourse As String
   Private m_dtPlayed As DateTime
   ''' <summary>
   ''' Starts False in the constructor and changes only through Setused.
   ''' </summary>
   Private m_bUsed As Boolean

   ''' <summary>
   ''' Score, Rating, Slope, Type and Date are read directly, so a missing column throws here, and
   ''' DBNull in a numeric column makes Convert throw.
   ''' </summary>
   Friend Sub New(ByVal dr As DataRow, ByVal nPosition As Integer)
      m_nScore = Convert.ToInt32(dr(mc_szColumnScore))
      m_decRating = Convert.ToDecimal(dr(mc_szColumnRating))
      m_nSlope = Convert.ToInt32(dr(mc_szColumnSlope))
      m_szType = dr(mc_szColumnType).ToString()
      ' The raw text is kept so the fallback can try explicit layouts when Convert.ToDateTime
      ' rejects the value under the current culture.
      Dim szDate As String = dr(mc_szColumnDate).ToString()
      Try
         m_dtPlayed = Convert.ToDateTime(dr(mc_szColumnDate))
      Catch
         ' Accepts month/day/year text with one- or two-digit month and day, or compact yyyyMMdd;
         ' if none matches, ParseExact throws out of the constructor.
         m_dtPlayed = DateTime.ParseExact(szDate, _
                                          New String() {"M/d/yyyy", "MM/d/yyyy", "M/dd/yyyy", "MM/dd/yyyy", "yyyyMMdd"}, _
                                          CultureInfo.CurrentCulture, _
                                          DateTimeStyles.None Or DateTimeStyles.AllowWhiteSpaces)
      Finally

      End Try
      
      ' Course is optional: when the column is absent the field stays Nothing.
      If dr.Table.Columns().Contains(mc_szColumnCourse) AndAlso Not dr.IsNull(mc_szColumnScore) Then
         m_szCourse = dr(mc_szColumnCourse).ToString().Trim()
         ' An HTML non-breaking-space placeholder counts as no course.
         If String.Compare(m_szCourse, "&nbsp;", True) = 0 Then
            m_szCourse = Nothing
         End If
         ' Only names written entirely in capitals are recased through ToProperCase; mixed-case
         ' text is kept as given.
         If Not StringEmpty(m_szCourse) AndAlso m_szCourse = m_szCourse.ToUpper() Then
            m_szCourse = ToProperCase(m_szCourse)
         End If
      End If
      m_nPosition = nPosition
      m_bUsed = False
   End Sub

   ''' <summary>
   ''' Lets code in the same assembly flag the score as counted, which callers read back through
   ''' Used.
   ''' </summary>
   Friend Sub Setused(ByVal bUsed As Boolean)
      m_bUsed = bUsed
   End Sub


   Public ReadOnly Property Position() As Integer
      Get
         Return m_nPosition
      End Get
   End Property

   Public ReadOnly Property Score() As Integer
      Get
         Return m_nScore
      End Get
   End Property

   Public ReadOnly Property Slope() As Integer
      Get
         Return m_nSlope
      End Get
   End Property

   Public ReadOnly Property Rating() As Decimal
      Get
         Return m_decRating
      End Get
   End Property

   Public ReadOnly Property DatePlayed() As DateTime
      Get
         Return m_dtPlayed
      End Get
   End Property

   Public ReadOnly Property Type() As String
      Get
         Return m_szType
      End Get
   End Property

   Public ReadOnly Property Course() As String
      Get
         Return m_szCourse
      End Get
   End Property

   Public ReadOnly Property Used() As Boolean
      Get
         Return m_bUsed
      End Get
   End Property

   ''' <summary>
   ''' Differential is (score minus rating) times 113, divided by slope, then passed to RoundUpValue
   ''' with 1. For score 90, rating 72.0 and slope 130 the raw value is 18 × 113 / 130 ≈ 15.646
   ''' before rounding. A slope of zero makes the Decimal division throw DivideByZeroException.
   ''' </summary>
   Public ReadOnly Property Diff() As Decimal
      Get
         Return RoundUpValue((m_nScore - m_decRating) * 113 / CDec(m_nSlope), 1)
      End Get
   End Property

End Class

''' <summary>
''' Non-generic IComparer for CGHINInquiryItemScore objects; the ordering mode is fixed when the
''' comparer is created.
''' </summary>
Public Class CGHINInquiryItemScoresSort
   Implements IComparer

   Public Enum SortMethod
      DatePlayedDesc = 0
      Diff = 1
      Position = 2
   End Enum

   Private m_nSort As SortMethod

   Public Sub New(ByVal sort As SortMethod)
      m_nSort = sort
   End Sub
   ''' <summary>
   ''' Both arguments must be CGHINInquiryItemScore or DirectCast throws InvalidCastException.
   ''' DatePlayedDesc negates the date comparison so later rounds sort first.
   ''' </summary>
   Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
      Dim ciX As CGHINInquiryItemScore = DirectCast(x, CGHINInquiryItemScore)
      Dim ciY As CGHINInquiryItemScore = DirectCast(y, CGHINInquiryItemScore)
      Dim nCompare As Integer
      Select Case m_nSort
         Case SortMethod.Diff
            nCompare = ciX.Diff.CompareTo(ciY.Diff)
         Case SortMethod.DatePlayedDesc
            nCompare = -ciX.DatePlayed.CompareTo(ciY.DatePlayed)
         Case SortMethod.Position
            Dim nPosition As Integer
            nPosition = ciX.Position
            nCompare = nPosition.CompareTo(ciY.Position)
      End Select
      ' Equal keys fall back to ascending Position, so two scores with the same differential at
      ' positions 3 and 7 sort as 3 then 7. In Position mode this repeats the same comparison and
      ' changes nothing.
      If nCompare = 0 Then
         Dim nPosition As Integer
         nPosition = ciX.Position
         nCompare = nPosition.CompareTo(ciY.Position)
      End If
      Return nCompare
   End Function
End Class

''' <summary>
''' One golfer lookup result. Except for GARMEREXNumber and Status, fields are filled only when
''' Status is OK.
''' </summary>
Public Class CGHINInquiryItem

   ''' <summary>
   ''' The Status column is converted straight to this enum, so a number outside these four values
   ''' is stored as it is.
   ''' </summary>
   Public Enum GolferStatus
      <Description("GARMEREX Number Exists")> OK = 0
      <Description("GARMEREX Number Invalid")> Invalid = 1
      <Description("GARMEREX Number Inactive")> Inactive = 2
      <Description("Status Unknown")> Unknown = 999
   End Enum

   Private m_nGARMEREX As Integer

   Private m_szHISuffix As String
   Private m_szFirst As String
   Private m_szLast As String
   Private m_szAddress As String
   Private m_szCity As String
   Private m_szState As String
   Private m_szZip As String
   Private m_szClub As String
   Private m_decIndex As Decimal
   Private m_decDiff As Decimal
   Private m_nAssoc As Integer
   Private m_nClubNumber As Integer
   Private m_nService As Integer
   Private m_nHoles As InquiryHoles
   Private m_nGender As InquiryGender
   Private m_dtRevision As DateTime
   Private m_nStatus As GolferStatus
   Private m_objScores As CGHINInquiryItemScores

   ''' <summary>
   ''' Returns Nothing only when the column does not exist; a DBNull cell becomes an empty string
   ''' through ToString.
   ''' </summary>
   Private Function GetTrimmedDataValue(ByVal drRow As DataRow, ByVal szColumn As String) As String
      Dim szValue As String
      If drRow.Table().Columns().Contains(szColumn) Then
         szValue = drRow(szColumn).ToString()
         If Not szValue Is Nothing Then
            szValue = szValue.Trim()
         End If
         Return szValue
      Else
         Return Nothing
      End If
   End Function

   ''' <summary>
   ''' Parses through Double with integer styles, so a decimal point, a blank cell or a missing
   ''' column returns nValue. A whole number beyond Int32 range parses but makes Convert.ToInt32
   ''' throw OverflowException.
   ''' </summary>
   Private Function GetTrimmedDataValueInteger(ByVal drRow As DataRow, ByVal szColumn As String, Optional ByVal nValue As Integer = 0) As Integer
      Dim szValue As String
      Dim decValue As Double
      szValue = GetTrimmedDataValue(drRow, szColumn)
      If Double.TryParse(szValue, NumberStyles.Integer Or NumberStyles.AllowLeadingSign, CultureInfo.CurrentCulture, decValue) Then
         Return Convert.ToInt32(decValue)
      Else
         Return nValue
      End If
   End Function

   ''' <summary>
   ''' NumberStyles.Number allows a decimal point and group separators under the current culture;
   ''' anything unparseable returns decValue.
   ''' </summary>
   Private Function GetTrimmedDataValueDecimal(ByVal drRow As DataRow, ByVal szColumn As String, Optional ByVal decValue As Decimal = 0) As Decimal
      Dim szValue As String
      Dim decd As Double
      szValue = GetTrimmedDataValue(drRow, szColumn)
      If Double.TryParse(szValue, NumberStyles.Number, CultureInfo.CurrentCulture, decd) Then
         Return Convert.ToDecimal(decd)
      Else
         Return decValue
      End If
   End Function

   ''' <summary>
   ''' Scores are attached after construction; until then Scores returns Nothing.
   ''' </summary>
   Friend Sub SetScores(ByVal objScores As CGHINInquiryItemScores)
      m_objScores = objScores
   End Sub

   Public ReadOnly Property Scores() As CGHINInquiryItemScores
      Get
         Return m_objScores
      End Get
   End Property

   ''' <summary>
   ''' Status and GARMEREXNumber are read first and unconditionally; every other field is parsed
   ''' only for status OK and otherwise keeps its default value.
   ''' </summary>
   Friend Sub New(ByVal drRow As DataRow)
      Dim szTemp As String
      Dim nTemp As Integer

      ' A missing or blank Status column gives 0, which is OK; only an out-of-range number throws
      ' into the Catch and sets Unknown.
      Try
         nTemp = GetTrimmedDataValueInteger(drRow, "Status")
         m_nStatus = nTemp
      Catch ex As Exception
         m_nStatus = GolferStatus.Unknown
      End Try

      m_nGARMEREX = GetTrimmedDataValueInteger(drRow, "GARMEREXNumber")
      If m_nStatus = GolferStatus.OK Then
         m_szFirst = GetTrimmedDataValue(drRow, "FirstName")
         m_szLast = GetTrimmedDataValue(drRow, "LastName")
         m_szCity = GetTrimmedDataValue(drRow, "City")
         m_szState = GetTrimmedDataValue(drRow, "State")
         m_szZip = GetTrimmedDataValue(drRow, "Zip")
         m_szClub = GetTrimmedDataValue(drRow, "ClubName")

         ' Empty, NH and WD all store the no-index and no-diff markers; only WD also records a
         ' suffix, which HandicapIndexType maps to Withdrawn.
         szTemp = GetTrimmedDataValue(drRow, "HcpIndex")
         If szTemp Is Nothing OrElse szTemp.Length = 0 Then
            m_decIndex = gc_decNoIndex
            m_decDiff = gc_decNoDiff
         ElseIf String.Compare(szTemp, "NH", True) = 0 Then
            m_decIndex = gc_decNoIndex
            m_decDiff = gc_decNoDiff
         ElseIf String.Compare(szTemp, "WD", True) = 0 Then
            m_decIndex = gc_decNoIndex
            m_decDiff = gc_decNoDiff
            m_szHISuffix = "WD"
         Else
            ' A leading plus becomes a minus so the value converts as negative, e.g. +2.1 is
            ' stored as -2.1.
            szTemp = szTemp.Replace("+"c, "-"c)
            ' A trailing digit means a plain number; otherwise the text ends in a suffix that must
            ' be split off before conversion.
            Dim szTempTail As String = szTemp.Substring(szTemp.Length - 1)
            If (szTempTail >= "0" AndAlso szTempTail <= "9") Then
               m_decIndex = Convert.ToDecimal(szTemp)
               m_szHISuffix = Nothing
            Else
               Dim hit As InquiryHITypes
               Dim szType As String
               ' Walks InquiryHITypes in enum value order and takes the first non-Normal
               ' description that ends the text, then converts what precedes it. If no description
               ' matches, the index stays 0 and the suffix stays Nothing. A remainder that is not
               ' a number makes Convert.ToDecimal throw.
               For Each hit In [Enum].GetValues(GetType(InquiryHITypes))
                  If Not hit = InquiryHITypes.Normal Then
                     szType = EnumeratedTypeGetDescription(hit)
                     If szTemp.EndsWith(szType) Then
                        m_szHISuffix = szType
                        szTemp = szTemp.Substring(0, szTemp.Length - szType.Length)
                        m_decIndex = Convert.ToDecimal(szTemp)
                        Exit For
                     End If
                  End If
               Next
            End If

            ' HCPDiff is read only on this numeric branch. Values below gc_decNoDiff are taken as
            ' tenths, so a stored 154 becomes 15.4.
            m_decDiff = GetTrimmedDataValueDecimal(drRow, "HCPDiff")
            If m_decDiff < gc_decNoDiff Then
               m_decDiff = m_decDiff / 10
            End If

         End If

         Dim szLine1, szLine2 As String
         szLine1 = GetTrimmedDataValue(drRow, "AddressLine1")
         szLine2 = GetTrimmedDataValue(drRow, "AddressLine2")

         If szLine1 IsNot Nothing AndAlso szLine1.Length > 0 AndAlso szLine2 IsNot Nothing AndAlso szLine2.Length > 0 Then
            szLine1 = String.Format("{0}{1}{2}", szLine1, vbCrLf, szLine2)
         ElseIf szLine2 IsNot Nothing AndAlso szLine2.Length > 0 Then
            szLine1 = szLine2
         End If
         m_szAddress = szLine1

         ' The text is split by length into association, club and service parts; seven characters
         ' 0512345 give association 5, club 123 and service 45, while six and eight characters
         ' carry a four-digit club. Lengths 0, 3, 4 or above 8 leave all three at 0. A part that
         ' is not numeric makes Convert.ToInt32 throw.
         szTemp = GetTrimmedDataValue(drRow, "ClubNumber")
         If Not szTemp Is Nothing Then
            szTemp = szTemp.Trim()
            Select Case szTemp.Length
               Case 1, 2
                  m_nAssoc = Convert.ToInt32(szTemp)
               Case 5
                  m_nAssoc = Convert.ToInt32(szTemp.Substring(0, 2))
                  m_nClubNumber = Convert.ToInt32(szTemp.Substring(2, 3))
               Case 6
                  m_nAssoc = Convert.ToInt32(szTemp.Substring(0, 2))
                  m_nClubNumber = Convert.ToInt32(szTemp.Substring(2, 4))
               Case 7
                  m_nAssoc = Convert.ToInt32(szTemp.Substring(0, 2))
                  m_nClubNumber = Convert.ToInt32(szTemp.Substring(2, 3))
                  m_nService = Convert.ToInt32(szTemp.Substring(5, 2))
               Case 8
                  m_nAssoc = Convert.ToInt32(szTemp.Substring(0, 2))
                  m_nClubNumber = Convert.ToInt32(szTemp.Substring(2, 4))
                  m_nService = Convert.ToInt32(szTemp.Substring(6, 2))
               Case Else
            End Select
         End If

         ' Parity gives gender and size gives holes: 1 is male 18 holes, 2 female 18, 3 male 9, 4
         ' female 9. A missing or unparseable value defaults to 1.
         nTemp = GetTrimmedDataValueInteger(drRow, "MemberStatus", 1)
         If nTemp Mod 2 = 1 Then
            m_nGender = InquiryGender.Male
         Else
            m_nGender = InquiryGender.Female
         End If
         If nTemp <= 2 Then
            m_nHoles = InquiryHoles.Holes18
         Else
            m_nHoles = InquiryHoles.Holes9
         End If

         ' Text starting with NOT clears index, diff and suffix and leaves the revision date at
         ' DateTime's default. A missing column gives today's date.
         szTemp = GetTrimmedDataValue(drRow, "HcpDate")
         If Not szTemp Is Nothing AndAlso szTemp.StartsWith("NOT") Then
            m_decDiff = gc_decNoDiff
            m_decIndex = gc_decNoIndex
            m_szHISuffix = Nothing
         ElseIf szTemp Is Nothing Then
            m_dtRevision = Date.Today
         Else
            ' Only text of at least eight characters, all digits, is read as yyyyMMdd from its
            ' first eight; a DBNull cell or any other text falls back to today. An impossible
            ' month or day makes the DateTime constructor throw.
            Dim arChar() As Char = szTemp.ToCharArray()
            Dim bValid As Boolean = (szTemp.Length >= 8)
            For nIndex As Integer = 0 To arChar.Length - 1
               bValid = (bValid AndAlso Char.IsNumber(arChar(nIndex)))
            Next
            If bValid Then
               Dim nYear, nMonth, nDay As Integer
               nYear = Convert.ToInt32(szTemp.Substring(0, 4))
               nMonth = Convert.ToInt32(szTemp.Substring(4, 2))
               nDay = Convert.ToInt32(szTemp.Substring(6, 2))
               m_dtRevision = New DateTime(nYear, nMonth, nDay)
            Else
               m_dtRevision = Date.Today
            End If
         End If

      End If

   End Sub
   ''' <summary>
   ''' When Status is not OK this Get ends without a Return, so VB yields 0. The other getters
   ''' written this way yield Nothing or their enum's zero value in the same manner.
   ''' </summary>
   Public ReadOnly Property Association() As Integer
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_nAssoc
         End If
      End Get
   End Property
   Public ReadOnly Property ClubNumber() As Integer
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_nClubNumber
         End If
      End Get
   End Property
   Public ReadOnly Property Service() As Integer
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_nService
         End If
      End Get
   End Property
   Public ReadOnly Property RevisionDate() As DateTime
      Get
         If m_nStatus = GolferStatus.OK Then

            Return m_dtRevision
         End If
      End Get
   End Property
   ''' <summary>
   ''' Pads each part to a minimum width, e.g. association 5, club 123 and service 45 give 0512345.
   ''' A four-digit club such as 1234 is not cut, so the result is then eight characters.
   ''' </summary>
   Public ReadOnly Property FullClubNumber() As String
      Get
         If m_nStatus = GolferStatus.OK Then
            Return String.Format("{0}{1}{2}", m_nAssoc.ToString("00"), m_nClubNumber.ToString("000"), m_nService.ToString("00"))
         End If
      End Get
   End Property

   Public ReadOnly Property GARMEREXNumber() As Integer
      Get
         Return m_nGARMEREX
      End Get
   End Property
   ''' <summary>
   ''' This getter and Differential return the no-value markers, not a type default, when Status is
   ''' not OK.
   ''' </summary>
   Public ReadOnly Property HandicapIndex() As Decimal
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_decIndex
         End If
         Return gc_decNoIndex
      End Get
   End Property
   Public ReadOnly Property Differential() As Decimal
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_decDiff
         End If
         Return gc_decNoDiff
      End Get
   End Property
   Public ReadOnly Property HandicapIndexSuffix() As String
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_szHISuffix
         End If
      End Get
   End Property
   ''' <summary>
   ''' The stored suffix is matched without regard to case; no suffix or an unlisted one gives
   ''' Normal, and a status other than OK gives the enum's zero value.
   ''' </summary>
   Public ReadOnly Property HandicapIndexType() As InquiryHITypes
      Get
         If m_nStatus = GolferStatus.OK Then

            If m_szHISuffix Is Nothing Then
               Return InquiryHITypes.Normal
            End If
            Select Case m_szHISuffix.ToUpper()
               Case "N"
                  Return InquiryHITypes.Normal9
               Case "L"
                  Return InquiryHITypes.Local18
               Case "NL"
                  Return InquiryHITypes.Local9
               Case "M"
                  Return InquiryHITypes.Modified
               Case "R"
                  Return InquiryHITypes.Reduced
               Case "NR"
                  Return InquiryHITypes.Reduced9Hole
               Case "WD"
                  Return InquiryHITypes.Withdrawn
               Case Else
                  Return InquiryHITypes.Normal
            End Select
         End If
      End Get
   End Property
   Public ReadOnly Property FirstName() As String
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_szFirst
         End If
      End Get
   End Property
   Public ReadOnly Property LastName() As String
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_szLast
         End If
      End Get
   End Property
   Public ReadOnly Property Address() As String
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_szAddress
         End If
      End Get
   End Property
   Public ReadOnly Property Club() As String
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_szClub
         End If
      End Get
   End Property
   Public ReadOnly Property City() As String
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_szCity
         End If
      End Get
   End Property
   Public ReadOnly Property State() As String
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_szState
         End If
      End Get
   End Property
   Public ReadOnly Property Zip() As String
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_szZip
         End If
      End Get
   End Property
   Public ReadOnly Property Gender() As InquiryGender
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_nGender
         End If
      End Get
   End Property
   Public ReadOnly Property Holes() As InquiryHoles
      Get
         If m_nStatus = GolferStatus.OK Then
            Return m_nHoles
         End If
      End Get
   End Property

   Public ReadOnly Property Status() As GolferStatus
      Get
         Return m_nStatus
      End Get
   End Property

End Class
