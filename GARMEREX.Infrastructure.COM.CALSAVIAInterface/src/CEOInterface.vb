' Wraps a late-bound scoring engine chosen from two COM ProgIDs, logs it in and, if asked, starts
' it. It then exposes the engine's properties and methods, its course and tee lists, its player
' list and score posting. Initialize sets m_objEO only after a successful login and, when
' requested, a successful start, so LoadedOK is the check callers need before using the other
' members. The course and tee lists reuse the Shared walks in CACRDBInterface over this engine,
' and every call is made by name through Common's reflection helpers.
Option Strict On
Option Explicit On

Public Class CEOInterface
    Implements IDisposable

    Private m_objEO As Object
    Private m_objEOType As Type
    ''' <summary>
    ''' True when the 2003 ProgID was chosen. It selects the product code sent to Login and decides
    ''' whether NoCompact is set.
    ''' </summary>
    Private m_b2004 As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_objEO IsNot Nothing Then
            ' Unlike CACRDBInterface, this closes through the stored Type. A second Dispose finds
            ' m_objEO Nothing and only clears the fields again.
            Common.CallObjectClose(m_objEO, m_objEOType)
        End If

        m_objEOType = Nothing
        m_objEO = Nothing
    End Sub

    ''' <summary>
    ''' Allows both engines, so the 2003 engine is used whenever it is registered.
    ''' </summary>
    Public Sub New(Optional ByVal bStart As Boolean = True)
        Initialize(True, True, bStart)
    End Sub

    Public Sub New(ByVal Use2003 As Boolean, ByVal Use2004 As Boolean, Optional ByVal bStart As Boolean = True)
        Initialize(Use2003, Use2004, bStart)
    End Sub



    Private Sub Initialize(ByVal bUse2003 As Boolean, ByVal bUse2004 As Boolean, ByVal bStart As Boolean)
        Dim bLoadedOK As Boolean

        Dim objEO As Object

        Dim type2002 As Type = Nothing
        ' bUse2003 gates the 2002 ProgID and bUse2004 gates the 2003 ProgID. Passing False leaves
        ' that Type Nothing.
        If bUse2003 Then
            Try
                type2002 = Type.GetTypeFromProgID("EOOM2002.CEOEngine")
            Catch
            End Try
        End If

        Dim type2003 As Type = Nothing
        If bUse2004 Then
            Try
                type2003 = Type.GetTypeFromProgID("EOOM2003.CEOEngine")
            Catch
            End Try
        End If

        If Not (type2002 Is Nothing And type2003 Is Nothing) Then

            ' When both are registered, the 2003 engine is used; otherwise whichever one was found
            ' is used.
            If type2002 IsNot Nothing And type2003 IsNot Nothing Then
                m_objEOType = type2003
                m_b2004 = True
            Else
                If type2002 IsNot Nothing Then
                    m_objEOType = type2002
                    m_b2004 = False
                Else
                    If type2003 IsNot Nothing Then
                        m_objEOType = type2003
                        m_b2004 = True
                    End If
                End If
            End If

        End If

        If m_objEOType IsNot Nothing Then

            Dim strProductCode As String
            If m_b2004 Then strProductCode = "GARMEREX2003" Else strProductCode = "GARMEREX2002"

            objEO = Activator.CreateInstance(m_objEOType)

            If Not m_b2004 Then
                'Don't want 2002 EO to be cleaned up here if
                'user executes script which exits back to VB.NET
                'interface.
                Common.CallObjectProperty(objEO, m_objEOType, "NoCompact") = True
            End If

            Dim bLoginOK As Boolean
            bLoginOK = Convert.ToBoolean(Common.CallObjectMethod(objEO, m_objEOType, "Login", strProductCode))

            ' With bStart False, a successful login alone keeps the engine without calling
            ' StartEO, so LoadedOK then means logged in, not started.
            If bLoginOK AndAlso bStart = True Then
                Common.CallObjectMethod(objEO, m_objEOType, "StartEO")
                'Interface now starts with form and has no controls...so in case user
                'closes before EO loads...
                bLoadedOK = CType(Common.CallObjectProperty(objEO, m_objEOType, "LoadedOK"), Boolean)
            Else
                bLoadedOK = bLoginOK
            End If

            ' A failed login or load closes the new object and clears both fields, but m_b2004
            ' still records which engine was chosen.
            If bLoadedOK Then
                m_objEO = objEO
            Else
                Common.CallObjectClose(objEO, m_objEOType)
                m_objEO = Nothing
                m_objEOType = Nothing
            End If

            objEO = Nothing

        End If

        '2004: type objects did not appear to need to be released...in fact didn't
        'seem possible to force a release (and probably shouldn't independent of
        'any other objects dependent on them).

        type2002 = Nothing
        type2003 = Nothing

    End Sub

    Public Function LoadedOK() As Boolean
        Return m_objEO IsNot Nothing
    End Function

    Public Function Is2004() As Boolean
        Return m_b2004
    End Function

    Default Public Property EOObjectProperty(ByVal PropertyName As String) As Object
        Get
            Return Common.CallObjectProperty(m_objEO, m_objEOType, PropertyName)
        End Get
        Set(ByVal Value As Object)
            Common.CallObjectProperty(m_objEO, m_objEOType, PropertyName) = Value
        End Set
    End Property

    Public Property EOObjectPropertyWithParam(ByVal PropertyName As String, ByVal objParam As Object) As Object
        Get
            Return Common.CallObjectPropertyWithParam(m_objEO, m_objEOType, PropertyName, objParam)
        End Get
        Set(ByVal Value As Object)
            Common.CallObjectPropertyWithParam(m_objEO, m_objEOType, PropertyName, objParam) = Value
        End Set
    End Property

    Public Function EOObjectMgmtPreference(ByVal Section As String, ByVal Key As String) As Object
        Return EOObjectMethod("ManagementPreferenceGet", Section, Key)
    End Function

    Public Function EOObjectMethod(ByVal MethodName As String, ByVal ParamArray args() As Object) As Object
        Return Common.CallObjectMethod(m_objEO, m_objEOType, MethodName, args)
    End Function

    ''' <summary>
    ''' Name of the club at that 1-based position of the engine's Clubs collection; Nothing when
    ''' there is no such club.
    ''' </summary>
    Public Function EOGetClubName(ByVal nClub As Integer) As String
        ' Clubs is read through the default indexer, so this needs a loaded engine.
        Dim objClub As Object = Common.CallObjectPropertyWithParam(EOObjectProperty("Clubs"), "Item", nClub)
        If objClub IsNot Nothing Then
            Return Convert.ToString(Common.CallObjectProperty(objClub, "ClubName"))
        End If
        Return Nothing
    End Function

    Public Function EOCourseList() As CALSAVIACourseInformation()
        Return CACRDBInterface.CourseList(m_objEO, m_objEOType)
    End Function

    Public Function EOTeeList(ByVal CourseClubID As Integer, ByVal nCourseID As Integer) As CALSAVIATeeInformation()
        Return CACRDBInterface.TeeList(m_objEO, m_objEOType, CourseClubID, nCourseID)
    End Function

    Public Function EOPlayerArray() As Object(,)
        Dim obj2Ddata As Object
        Dim objData(,) As Object
        ' Without an engine objData stays Nothing. The cast throws if PlayerListTPP returns
        ' anything other than a two-dimensional Object array.
        If m_objEO IsNot Nothing Then
            obj2Ddata = EOObjectMethod("PlayerListTPP")
            objData = CType(obj2Ddata, Object(,))
        End If
        Return objData
    End Function


    ''' <summary>
    ''' Returns True without posting when nGARMEREXNumber is 0 or negative, and True whenever a
    ''' guest score is created. Returns False only for an 18-hole score against a found player
    ''' whose Holes property is not 18, and nothing is posted then.
    ''' </summary>
    Public Function PostScore(ByVal nGARMEREXNumber As Integer, ByVal nScore As Integer, ByVal decRating As Decimal, ByVal nSlope As Integer, ByVal nScoreType As EOScoreType, ByVal dtPlayed As Date, ByVal nHoles As Integer, ByVal szName As String, ByVal nGender As EOGender) As Boolean
        Dim bOK As Boolean
        bOK = True
        If nGARMEREXNumber > 0 Then

            Dim objPlayer As Object
            ' PlayerFind is passed 0 and then the GARMEREX number. Nothing means no such player,
            ' which sends the score down the guest path.
            objPlayer = EOObjectMethod("PlayerFind", 0, nGARMEREXNumber)
            If objPlayer Is Nothing Then
                ' The guest path converts the rating to Single, so 71.3 becomes the nearest Single
                ' value, and it sends the GARMEREX number as a string.
                Dim chararray() As Char
                Dim ch As Char
                Dim sb As New System.Text.StringBuilder

                'Remove characters which aren't letters
                chararray = szName.ToCharArray
                ' Spaces and punctuation are dropped as well, so "O'Neil, Pat" becomes "ONeilPat".
                ' szName must not be Nothing on this path.
                For Each ch In chararray
                    If Char.IsLetter(ch) Then sb.Append(ch)
                Next ch

                ' Create guest
                EOObjectMethod("GuestScoreCreate", nScore, CType(decRating, Single), nSlope, sb.ToString, Convert.ToString(nGARMEREXNumber), dtPlayed, nGender, nHoles, nScoreType)
            Else
                Dim nHolesPosted As Integer

                ' Only 18-hole scores are checked against the player's Holes property; a 9-hole
                ' score is added without that check. For example, nHoles 18 with Holes 9 gives bOK
                ' False and no AddScore.
                If nHoles = 18 Then
                    nHolesPosted = Convert.ToInt32(Common.CallObjectProperty(objPlayer, "Holes"))
                    bOK = (nHolesPosted = nHoles)
                End If
                If bOK Then
                    Common.CallObjectMethod(objPlayer, "AddScore", nScore, CType(decRating, Single), nSlope, nScoreType, dtPlayed, nHoles)
                End If
                ' The found player object is closed whether or not the score was added.
                Common.CallObjectClose(objPlayer)
            End If

        End If
        Return bOK
    End Function

    ''' <summary>
    ''' Values 1 and 2 match CALSAVIAGender.
    ''' </summary>
    Public Enum EOGender
        Male = 1
        Female = 2
    End Enum

    Public Enum EOHandicapType
        Current = 0
        [Next] = 1
        Trend = 2
    End Enum

    ''' <summary>
    ''' Members take the values 0, 1 and 2 in order, and PostScore passes the score type to the
    ''' engine as that integer.
    ''' </summary>
    Public Enum EOScoreType
        Home
        Away
        Tournament
    End Enum

    ''' <summary>
    ''' Members are numbered in declaration order, from ID = 0 to Birthdate = 19.
    ''' </summary>
    Public Enum TPPPlayerListFields
        ID
        GARMEREX
        Local
        Name
        Address
        City
        State
        Zip
        Gender
        Holes
        IndexCurrent
        TDCurrent
        SuffixCurrent
        IndexTrend
        TDTrend
        SuffixTrend
        IndexNext
        TDNext
        SuffixNext
        Birthdate
    End Enum

End Class
