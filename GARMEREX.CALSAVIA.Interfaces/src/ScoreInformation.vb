' Holds one score record read from a DataRow, and offers shared helpers that post, check and list
' scores by calling business-layer types through reflection on the assemblies held by
' CALSAVIA2005Interface. Local enums are converted to the business layer's enums by member name
' (ToString) through HelperFunctions.GetEnumValue, so the names on both sides must match.
' PostScoreHBH loads the player, normalises the side with ConfirmSide, applies hole-count,
' tournament and offseason rules, then calls CScore.Add or CScore9.Add. PostScoreESC passes its
' arguments to CScore.PostAnyScore and returns that result code. Instances are filled by Load or
' LoadFromDataRow and are read-only afterwards, except for the player id set through SetPlayerID.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Public Class ScoreInformation

    ''' <summary>
    ''' Column names read by LoadFromDataRow; FieldHoles is also used as the property name read from
    ''' the player object in PostScoreHBH.
    ''' </summary>
    Public Const FieldArchived As String = "Archived"
    Public Const FieldGARMEREXNumber As String = "GARMEREXNumber"
    Public Const FieldConsideredTrend As String = "ConsideredTrend"
    Public Const FieldDatePlayed As String = "DatePlayed"
    Public Const FieldDatePosted As String = "DatePosted"
    Public Const FieldDiff As String = "Diff"
    Public Const FieldDownloadScore As String = "DownloadScore"
    Public Const FieldIndexAtTime As String = "IndexAtTime"
    Public Const FieldInternet As String = "Internet"
    Public Const FieldOffseason As String = "Offseason"
    Public Const FieldPlayerId As String = "PlayerId"
    Public Const FieldRating As String = "Rating"
    Public Const FieldScore As String = "Score"
    Public Const FieldScore1 As String = "Score1"
    Public Const FieldScore10 As String = "Score10"
    Public Const FieldScore11 As String = "Score11"
    Public Const FieldScore12 As String = "Score12"
    Public Const FieldScore13 As String = "Score13"
    Public Const FieldScore14 As String = "Score14"
    Public Const FieldScore15 As String = "Score15"
    Public Const FieldScore16 As String = "Score16"
    Public Const FieldScore17 As String = "Score17"
    Public Const FieldScore18 As String = "Score18"
    Public Const FieldScore2 As String = "Score2"
    Public Const FieldScore3 As String = "Score3"
    Public Const FieldScore4 As String = "Score4"
    Public Const FieldScore5 As String = "Score5"
    Public Const FieldScore6 As String = "Score6"
    Public Const FieldScore7 As String = "Score7"
    Public Const FieldScore8 As String = "Score8"
    Public Const FieldScore9 As String = "Score9"
    Public Const FieldScoreId As String = "ScoreId"
    Public Const FieldSent As String = "Sent"
    Public Const FieldSentConsideredTrend As String = "SentConsideredTrend"
    Public Const FieldSentUsedTrend As String = "SentUsedTrend"
    Public Const FieldSide As String = "Side"
    Public Const FieldSlope As String = "Slope"
    Public Const FieldTeeID As String = "TeeID"
    Public Const FieldType As String = "Type"
    Public Const FieldUsedTrend As String = "UsedTrend"
    Public Const FieldFullName As String = "FullName"
    Public Const FieldHoles As String = "Holes"

    ''' <summary>
    ''' These fields are set only by LoadFromDataRow, apart from m_nPlayerID, which SetPlayerID can
    ''' also change.
    ''' </summary>
    Private m_bArchived, m_bConsideredTrend, m_bInternet, m_bOffseason, m_bSent, m_bUsedTrend As Boolean
    Private m_dtDatePlayed, m_dtDatePosted As Date
    Private m_decDiff, m_decIndexAtTime, m_decRating As Decimal
    Private m_nType As CALSAVIAScoreType
    Private m_nSide As CALSAVIASide
    Private m_nGARMEREXNumber, m_nSlope, m_nScore, m_nTeeID As Integer
    ''' <summary>
    ''' Hole-by-hole strokes, where index 0 holds hole 1; the ScoreHole(Hole) property and the
    ''' Score1..Score18 loop both rely on this offset.
    ''' </summary>
    Private m_nScoreHole() As Integer
    Private m_nPlayerID, m_nID As Integer
    Private m_nHoles As Integer
    Private m_szFullName As String

    'the supported post score results from the DLL
    Public Enum CALSAVIAPostAnyScoreResult
        ''' <summary>
        ''' The numbers are cast directly from the PostAnyScore return value, so each must equal the
        ''' code the business layer returns; values 1 to 3 have no member here and would come back
        ''' as bare numbers.
        ''' </summary>
        OK = 0
        <Description("Score is offseason")> Offseason = 4
        <Description("9 Hole Tournament Scores not allowed")> TScore9 = 5
        <Description("Score too Low to post")> TooLow = 6
        <Description("9 Hole golfers posting 18 hole score")> Golfer9Score18 = 7
        <Description("Score above Max ESC")> MaxESC = 8
        <Description("Score Information Missing")> ScoreMissing = 9
        <Description("Golfer Information Missing")> GolferMissing = 10
        <Description("Future Date")> DateInvalid = 11
        <Description("Unknown Error")> [Error] = 12
    End Enum

    Public Sub New()
        ' An upper bound of 17 gives 18 elements, one per hole; the loop in LoadFromDataRow takes
        ' its bound from this length.
        m_nScoreHole = New Integer(17) {}
    End Sub

    ''' <summary>
    ''' Returns True only when the business-layer Add call returns an object; it returns False when
    ''' the player is not found, the hole counts conflict, a 9-hole tournament score is not allowed,
    ''' or the offseason rules block the post.
    ''' </summary>
    Public Shared Function PostScoreHBH(ByVal objInterface As CALSAVIA2005Interface, _
                                        ByVal nGARMEREXNumber As Integer, _
                                        ByVal nScoreHole() As Integer, _
                                        ByVal decRating As Decimal, _
                                        ByVal nSlope As Integer, _
                                        ByVal nScoreType As CALSAVIAScoreType, _
                                        ByVal dtPlayed As Date, _
                                        ByVal nHoles As Integer, _
                                        Optional ByVal nTeeID As Integer = 0, _
                                        Optional ByVal nSide As CALSAVIASide = CALSAVIASide.Side18, _
                                        Optional ByVal bIgnoreWarnings As Boolean = False) As Boolean

        Dim objPlayer As Object

        ' Static call (Nothing target) to CPlayer.LoadByGARMEREXNumber; a Nothing result means the
        ' number matched no player, so nothing is posted.
        objPlayer = HelperFunctions.CallObjectMethod(Nothing, objInterface.AssemblyCALSAVIA.GetType("GARMEREX.CALSAVIA.BusinessLayer.CPlayer"), "LoadByGARMEREXNumber", nGARMEREXNumber)
        If objPlayer Is Nothing Then
            Return False
        End If

        Dim nPlayerID, nPlayerHoles As Integer
        ' RecordID is the key passed as the player id to every later call; the player's own hole
        ' count decides which Add method runs below.
        nPlayerID = CType(HelperFunctions.CallObjectProperty(objPlayer, objPlayer.GetType, "RecordID"), Integer)
        nPlayerHoles = CType(HelperFunctions.CallObjectProperty(objPlayer, objPlayer.GetType, FieldHoles), Integer)

        'to confirm that the side attribute is set correctly. 
        nSide = ConfirmSide(nSide, nHoles)

        'if the player's hole and post hole don't match
        'then the score can't be posted
        If (nHoles = 18 AndAlso nPlayerHoles = 9) OrElse _
           (nHoles = 9 AndAlso nPlayerHoles = 18 AndAlso _
            nScoreType = CALSAVIAScoreType.Tournament) Then
            ' For example, an 18-hole score from a 9-hole player is rejected, and so is a 9-hole
            ' tournament score from an 18-hole player; a 9-hole Home score from an 18-hole player
            ' passes this check and goes to CScore9.Add.
            Return False
        End If

        ' A 9-hole player posting a 9-hole tournament score is allowed only when the Global
        ' preference "TScore9" converts to True.
        If nScoreType = CALSAVIAScoreType.Tournament AndAlso _
           nHoles = 9 AndAlso nPlayerHoles = 9 Then
            ' post golfer preference
            Dim b18Score As Boolean
            b18Score = CType(objInterface.PreferenceValue( _
                CALSAVIA2005Interface.PreferenceObjectTypes.Global, _
                "TScore9"), Boolean)
            If Not b18Score Then
                Return False
            End If
        End If

        ' Computed once to choose the branch; when the interface is not loaded this comes back
        ' False, so the score is treated as in season.
        Dim tipOffseason As Boolean = IsScoreOffseason(objInterface, nPlayerID, dtPlayed, nScoreType)

        ' Matching hole counts post through CScore.Add; offseason scores are accepted here only
        ' when the Global "OffseasonMode" preference is True.
        If nPlayerHoles = nHoles Then
            ' Stays False when the score is in season, but it is not read then, because OrElse
            ' stops at Not tipOffseason.
            Dim bOffseasonMode As Boolean
            If tipOffseason Then
                bOffseasonMode = CType(objInterface.PreferenceValue( _
                    CALSAVIA2005Interface.PreferenceObjectTypes.Global, _
                    "OffseasonMode"), Boolean)
            End If

            If Not tipOffseason OrElse bOffseasonMode Then
                ' Arguments are positional and must follow CScore.Add's parameter order. The holes
                ' enum is built by name from the player's hole count, so 18 gives "Holes18".
                ' IsScoreOffseason runs a second time here to supply the offseason flag.
                PostScoreHBH = Not (HelperFunctions.CallObjectMethod(Nothing, objInterface.AssemblyCALSAVIA.GetType( _
                "GARMEREX.CALSAVIA.BusinessLayer.CScore"), _
                "Add", _
                nPlayerID, _
                nScoreHole, _
                decRating, _
                nSlope, _
                dtPlayed, _
                HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIAScoreType", nScoreType.ToString), _
                False, _
                nTeeID, _
                HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIASide", nSide.ToString), _
                IsScoreOffseason(objInterface, nPlayerID, dtPlayed, nScoreType), _
                HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIAHoles", String.Format("Holes{0}", nPlayerHoles)), _
                CALSAVIA2005Interface.HandicapIndexNull) Is Nothing)
            Else
                ' An offseason score with OffseasonMode off is refused without calling the
                ' business layer.
                Return False
            End If
        ElseIf Not tipOffseason Then
            ' Reached when the hole counts differ, such as a 9-hole score from an 18-hole player.
            ' CScore9.Add takes no offseason or extra Boolean argument, and the holes enum still
            ' comes from the player, so this example passes "Holes18".
            PostScoreHBH = Not (HelperFunctions.CallObjectMethod(Nothing, objInterface.AssemblyCALSAVIA.GetType( _
            "GARMEREX.CALSAVIA.BusinessLayer.CScore9"), _
            "Add", _
            nPlayerID, _
            nScoreHole, _
            decRating, _
            nSlope, _
            dtPlayed, _
            HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIAScoreType", nScoreType.ToString), _
            nTeeID, _
            HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIASide", nSide.ToString), _
            HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIAHoles", String.Format("Holes{0}", nPlayerHoles)), _
            CALSAVIA2005Interface.HandicapIndexNull) Is Nothing)
        Else
            ' A score whose hole count differs from the player's is never posted in the offseason,
            ' whatever OffseasonMode says.
            Return False
        End If
    End Function

    ''' <summary>
    ''' Asks CScore.IsScoreOffseason through a static reflective call, with the score type converted
    ''' to the business layer's enum by name.
    ''' </summary>
    Public Shared Function IsScoreOffseason( _
        ByVal objInterface As CALSAVIA2005Interface, _
        ByVal PlayerID As Integer, _
        ByVal DatePlayed As Date, _
        ByVal nScoreType As CALSAVIAScoreType) As Boolean

        ' Return Nothing in a Boolean function yields False, so a missing or unloaded interface
        ' reports "not offseason".
        If (objInterface Is Nothing OrElse Not objInterface.LoadedOK) Then Return Nothing

        IsScoreOffseason = CType(HelperFunctions.CallObjectMethod( _
            Nothing, objInterface.AssemblyCALSAVIA.GetType("GARMEREX.CALSAVIA.BusinessLayer.CScore"), _
            "IsScoreOffseason", _
                PlayerID, _
                DatePlayed, _
                HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIAScoreType", nScoreType.ToString)), Boolean)

    End Function

    ''' <summary>
    ''' Normalises the side to the hole count. With 9 holes, Side18 becomes SideFront9 and any other
    ''' side, such as a back nine, is kept; with any other hole count, 10 or 18 included, the side
    ''' is forced to Side18. The argument is ByVal, so callers must use the return value.
    ''' </summary>
    Private Shared Function ConfirmSide(ByVal nside As CALSAVIASide, ByVal nHoles As Integer) As CALSAVIASide

        'if the golfer is playing 9 holes 
        'defualt the side as front9. 
        If nHoles = 9 Then
            If nside = CALSAVIASide.Side18 Then
                nside = CALSAVIASide.SideFront9
            End If
        Else
            'else default the side to 18 holes.
            If nside <> CALSAVIASide.Side18 Then
                nside = CALSAVIASide.Side18
            End If
        End If

        Return nside
    End Function

    ' Post ESC score, optionally with hole by hole scores
    Public Shared Function PostScoreESC( _
        ByVal objInterface As CALSAVIA2005Interface, _
        ByVal nGARMEREXNumber As Integer, _
        ByVal nScoreESC As Integer, _
        ByVal decRating As Decimal, _
        ByVal nSlope As Integer, _
        ByVal nScoreType As CALSAVIAScoreType, _
        ByVal dtPlayed As Date, _
        ByVal nHoles As Integer, _
        ByVal szName As String, _
        ByVal nGender As CALSAVIAGender, _
        Optional ByVal nTeeID As Integer = 0, _
        Optional ByVal nSide As CALSAVIASide = CALSAVIASide.Side18, _
        Optional ByVal nScoreHBH() As Integer = Nothing, _
        Optional ByVal szCourseName As String = Nothing) As CALSAVIAPostAnyScoreResult

        'to confirm that the side attribute is set correctly. 
        nSide = ConfirmSide(nSide, nHoles)

        ' No player lookup or rule checks happen here; the business layer validates and reports
        ' through the returned code.
        Dim args() As Object

        'to call the PostAnyScore function in the dll, it expects
        'PostAnyScore(GARMEREXNumber as integer, bIgnoreWarnings as boolean, ScoreESC as integer, rating as decimal,
        'slope as integer, datePlayed as datetime, Type as CALSAVIAScoreType, teeID as integer, Side as CALSAVIASide 
        'bIsOffseason as boolean, Holes as CALSAVIAHoles, gender as CALSAVIAGender, Name as String) 

        args = New Object() {nGARMEREXNumber, _
                            0, _
                            nScoreESC, _
                            decRating, _
                            nSlope, _
                            dtPlayed, _
                            HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIAScoreType", nScoreType.ToString), _
                            nTeeID, _
                            HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIASide", nSide.ToString), _
                            False, _
                            HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIAHoles", nHoles), _
                            HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIAGender", nGender.ToString), _
                            szName, _
                            nScoreHBH, _
                            szCourseName}


        ' The returned value is cast straight to CALSAVIAPostAnyScoreResult, so the enum numbers
        ' must stay equal to the ones the business layer returns.
        PostScoreESC = CType(HelperFunctions.CallObjectMethod(Nothing, objInterface.AssemblyCALSAVIA.GetType("GARMEREX.CALSAVIA.BusinessLayer.CScore"), "PostAnyScore", args), CALSAVIAPostAnyScoreResult)
    End Function

    Public ReadOnly Property ID() As Integer
        Get
            ID = m_nID
        End Get
    End Property

    Public ReadOnly Property GARMEREXNumber() As Integer
        Get
            GARMEREXNumber = m_nGARMEREXNumber
        End Get
    End Property

    Public ReadOnly Property Holes() As Integer
        Get
            Holes = m_nHoles
        End Get
    End Property

    Public ReadOnly Property FullName() As String
        Get
            FullName = m_szFullName
        End Get
    End Property

    Public ReadOnly Property PlayerId() As Integer
        Get
            PlayerId = m_nPlayerID
        End Get
    End Property

    ''' <summary>
    ''' The only way to change an instance after loading; Friend keeps it within this assembly.
    ''' </summary>
    Friend Sub SetPlayerID(ByVal nID As Integer)
        m_nPlayerID = nID
    End Sub

    Public ReadOnly Property Archived() As Boolean
        Get
            Archived = m_bArchived
        End Get
    End Property

    Public ReadOnly Property ConsideredTrend() As Boolean
        Get
            ConsideredTrend = m_bConsideredTrend
        End Get
    End Property

    Public ReadOnly Property Sent() As Boolean
        Get
            Sent = m_bSent
        End Get
    End Property

    Public ReadOnly Property UsedTrend() As Boolean
        Get
            UsedTrend = m_bUsedTrend
        End Get
    End Property

    Public ReadOnly Property DatePosted() As Date
        Get
            DatePosted = m_dtDatePosted
        End Get
    End Property

    Public ReadOnly Property Diff() As Decimal
        Get
            Diff = m_decDiff
        End Get
    End Property

    Public ReadOnly Property IndexAtTime() As Decimal
        Get
            IndexAtTime = m_decIndexAtTime
        End Get
    End Property

    Public ReadOnly Property Offseason() As Boolean
        Get
            Offseason = m_bOffseason
        End Get
    End Property

    Public ReadOnly Property Score() As Integer
        Get
            Score = m_nScore
        End Get
    End Property

    ''' <summary>
    ''' Returns the internal array itself, so a caller who changes its elements changes this
    ''' instance's hole scores.
    ''' </summary>
    Public ReadOnly Property ScoreHole() As Integer()
        Get
            ScoreHole = m_nScoreHole
        End Get
    End Property

    ''' <summary>
    ''' Hole is 1-based, so Hole 1 reads index 0. Any value outside 1..18, for example 0 or 19,
    ''' returns 0, the same value a missing ScoreN column produces, so 0 cannot tell "not recorded"
    ''' from "out of range".
    ''' </summary>
    Public ReadOnly Property ScoreHole(ByVal Hole As Integer) As Integer
        Get
            If Hole >= 1 AndAlso Hole <= 18 Then
                ScoreHole = m_nScoreHole(Hole - 1)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property Internet() As Boolean
        Get
            Internet = m_bInternet
        End Get
    End Property

    Public ReadOnly Property DatePlayed() As Date
        Get
            DatePlayed = m_dtDatePlayed
        End Get
    End Property

    Public ReadOnly Property Rating() As Decimal
        Get
            Rating = m_decRating
        End Get
    End Property

    Public ReadOnly Property Type() As CALSAVIAScoreType
        Get
            Type = m_nType
        End Get
    End Property

    Public ReadOnly Property Side() As CALSAVIASide
        Get
            Side = m_nSide
        End Get
    End Property

    Public ReadOnly Property Slope() As Integer
        Get
            Slope = m_nSlope
        End Get
    End Property

    Public ReadOnly Property TeeID() As Integer
        Get
            TeeID = m_nTeeID
        End Get
    End Property

    ''' <summary>
    ''' Columns DatePlayed, PlayerId, Rating, Score, ScoreId, Slope and Type are read without an
    ''' existence check, so the row must contain them; every other column is optional and gets the
    ''' default shown in its Else branch.
    ''' </summary>
    Public Sub LoadFromDataRow(ByVal dr As DataRow)

        With dr.Table.Columns

            If modGeneralFunctions.CheckFieldExists(dr, FieldArchived) Then
                m_bArchived = CType(dr.Item(FieldArchived), Boolean)
            Else
                m_bArchived = False
            End If

            If modGeneralFunctions.CheckFieldExists(dr, FieldConsideredTrend) Then
                m_bConsideredTrend = CType(dr.Item(FieldConsideredTrend), Boolean)
            Else
                m_bConsideredTrend = False
            End If

            ' Required column; a missing column makes dr.Item throw, and a DBNull value cannot be
            ' cast to Date.
            m_dtDatePlayed = CType(dr.Item(FieldDatePlayed), Date)

            If modGeneralFunctions.CheckFieldExists(dr, FieldDatePosted) Then
                m_dtDatePosted = CType(dr.Item(FieldDatePosted), Date)
            Else
                ' Nothing for a Date is Date.MinValue, so a missing DatePosted reads as that value
                ' rather than as an empty value.
                m_dtDatePosted = Nothing
            End If

            If modGeneralFunctions.CheckFieldExists(dr, FieldDiff) Then
                m_decDiff = CType(dr.Item(FieldDiff), Decimal)
            Else
                ' Missing differential and index columns get the interface's null sentinels rather
                ' than 0, so 0 remains a real value.
                m_decDiff = CALSAVIA2005Interface.TotalDifferentialNull
            End If

            If modGeneralFunctions.CheckFieldExists(dr, FieldIndexAtTime) Then
                m_decIndexAtTime = CType(dr.Item(FieldIndexAtTime), Decimal)
            Else
                m_decIndexAtTime = CALSAVIA2005Interface.HandicapIndexNull
            End If

            If modGeneralFunctions.CheckFieldExists(dr, FieldInternet) Then
                m_bInternet = CType(dr.Item(FieldInternet), Boolean)
            Else
                m_bInternet = False
            End If

            If modGeneralFunctions.CheckFieldExists(dr, FieldOffseason) Then
                m_bOffseason = CType(dr.Item(FieldOffseason), Boolean)
            Else
                m_bOffseason = False
            End If

            ' Required columns; the player id set here can later be overwritten through
            ' SetPlayerID.
            m_nPlayerID = CType(dr.Item(FieldPlayerId), Integer)
            m_decRating = CType(dr.Item(FieldRating), Decimal)
            m_nScore = CType(dr.Item(FieldScore), Integer)
            m_nID = CType(dr.Item(FieldScoreId), Integer)

            If modGeneralFunctions.CheckFieldExists(dr, FieldSent) Then
                m_bSent = CType(dr.Item(FieldSent), Boolean)
            Else
                m_bSent = False
            End If

            m_nSlope = CType(dr.Item(FieldSlope), Integer)

            If modGeneralFunctions.CheckFieldExists(dr, FieldTeeID) Then
                m_nTeeID = CType(dr.Item(FieldTeeID), Integer)
            Else
                ' A missing TeeID becomes 0, matching the default nTeeID of the posting methods.
                m_nTeeID = 0
            End If

            ' When UsedTrend, GARMEREXNumber or FullName is absent, the field keeps its
            ' previous value, which on a new instance is False, 0 or Nothing.
            If modGeneralFunctions.CheckFieldExists(dr, FieldUsedTrend) Then
                m_bUsedTrend = CType(dr.Item(FieldUsedTrend), Boolean)
            End If

            ' Holes must be read before Side, because the Side default below depends on it; a
            ' missing Holes column means 18.
            If modGeneralFunctions.CheckFieldExists(dr, FieldHoles) Then
                m_nHoles = CType(dr.Item(FieldHoles), Integer)
            Else
                m_nHoles = 18
            End If

            ' A Side column is cast straight to the enum. Without it, 18 holes gives Side18 and
            ' any other count, such as 9, gives SideFront9.
            If modGeneralFunctions.CheckFieldExists(dr, FieldSide) Then
                m_nSide = CType(dr.Item(FieldSide), CALSAVIASide)
            ElseIf m_nHoles = 18 Then
                m_nSide = CALSAVIASide.Side18
            Else
                m_nSide = CALSAVIASide.SideFront9
            End If

            Dim szTemp As String, i As Integer
            ' The type code is upper-cased before matching, so "t" and "T" both give Tournament;
            ' any other text, including empty or "H", falls to Home.
            szTemp = dr.Item(FieldType).ToString.ToUpper
            Select Case szTemp
                Case "A"
                    m_nType = CALSAVIAScoreType.Away
                Case "P"
                    m_nType = CALSAVIAScoreType.Penalty
                Case "C"
                    m_nType = CALSAVIAScoreType.Combined
                Case "T"
                    m_nType = CALSAVIAScoreType.Tournament
                Case Else
                    m_nType = CALSAVIAScoreType.Home
            End Select

            ' Columns Score1 to Score18 fill indices 0 to 17; each missing column sets its hole to
            ' 0 and does not leave an earlier value.
            For i = 0 To m_nScoreHole.Length - 1
                szTemp = String.Format("Score{0}", i + 1)
                If modGeneralFunctions.CheckFieldExists(dr, szTemp) Then
                    m_nScoreHole(i) = CType(dr.Item(szTemp), Integer)
                Else
                    m_nScoreHole(i) = 0
                End If
            Next i

            If modGeneralFunctions.CheckFieldExists(dr, FieldGARMEREXNumber) Then
                m_nGARMEREXNumber = CType(dr.Item(FieldGARMEREXNumber), Integer)
            End If

            If modGeneralFunctions.CheckFieldExists(dr, FieldFullName) Then
                m_szFullName = dr.Item(FieldFullName).ToString
            End If

        End With

    End Sub

    ''' <summary>
    ''' A fresh instance means the fields LoadFromDataRow leaves unchanged when their column is
    ''' absent start at False, 0 or Nothing.
    ''' </summary>
    Public Shared Function Load(ByVal dr As DataRow) As ScoreInformation
        Dim s As New ScoreInformation()
        s.LoadFromDataRow(dr)
        Load = s
    End Function

    ''' <summary>
    ''' Returns Nothing when the interface is missing or not loaded; otherwise the CScore type name
    ''' and every filter, defaults included (0, Date.MinValue, False), are passed on in this order
    ''' to GetDataTableThruListing.
    ''' </summary>
    Public Shared Function ScoreList(ByVal objInterface As CALSAVIA2005Interface, _
                                     Optional ByVal ScoreID As Integer = 0, _
                                     Optional ByVal PlayerID As Integer = 0, _
                                     Optional ByVal DatePlayedBegin As Date = Nothing, _
                                     Optional ByVal DatePlayedEnd As Date = Nothing, _
                                     Optional ByVal DatePostedBegin As Date = Nothing, _
                                     Optional ByVal DatePostedEnd As Date = Nothing, _
                                     Optional ByVal TrendOnly As Boolean = False, _
                                     Optional ByVal ActiveOnly As Boolean = False) As DataTable

        If (objInterface Is Nothing OrElse Not objInterface.LoadedOK) Then Return Nothing

        ScoreList = HelperFunctions.GetDataTableThruListing(objInterface, _
                                    "GARMEREX.CALSAVIA.BusinessLayer.CScore", _
                                    ScoreID, _
                                    PlayerID, _
                                    DatePlayedBegin, _
                                    DatePlayedEnd, _
                                    DatePostedBegin, _
                                    DatePostedEnd, _
                                    TrendOnly, _
                                    ActiveOnly)

    End Function

End Class
