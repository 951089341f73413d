' Holds one player's stroke-play data for a single round, with its hole-by-hole scores in a lazily
' created keyed collection. PopulateDataRow copies this object into a DataRow by matching each
' column name to a public field, property or method of the same name. Round and Completed are
' derived from the attached tournament round.
Option Strict On
Option Explicit On

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Common
Imports GARMEREX.Internet.Utilities
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.PlugIns.RealTimeSettings

Friend Class CRealTimeStrokeResultRound
   Public Front, Back, Score, Hole, ScoreToPar As Integer
   Public RoundObject As CTournamentRound
   Public FrontDisplay, BackDisplay, ScoreToParDisplay, ScoreDisplay As String
   Public Cut, RoundStarted As Boolean
   Public Side As TPP.Infrastructure.TPPSide
   Public Status As TPP.Infrastructure.TPPStatus
   Private m_objHoles As CRealTimeStrokeResultRoundHoles
   Public TeeObject As CCourseTee
   Public Tee, PairingPosition As Integer
   Public TeeTime As DateTime
   Public TeeDisplay As String
   Private m_szScoreToParDisplay As String

   ''' <summary>
   ''' For each column, a public member with the same name supplies the value. Columns with no
   ''' matching member are left untouched, because GetMember returns an empty array. A Nothing value
   ''' is written as DBNull, and methods are invoked with no arguments, so they must be
   ''' parameterless.
   ''' </summary>
   Friend Sub PopulateDataRow(ByRef dr As DataRow)
      Dim objType As System.Type = Me.GetType
      Dim szColumn As DataColumn
      Dim objMembers() As System.Reflection.MemberInfo
      Dim objInfo As System.Reflection.MemberInfo
      Dim objField As System.Reflection.FieldInfo
      Dim objProp As System.Reflection.PropertyInfo
      Dim objMethod As System.Reflection.MethodInfo
      For Each szColumn In dr.Table.Columns
         objMembers = objType.GetMember(szColumn.ColumnName)
         If Not objMembers Is Nothing Then
            For Each objInfo In objMembers
               Select Case objInfo.MemberType
                  Case System.Reflection.MemberTypes.Field
                     objField = objType.GetField(objInfo.Name)
                     ' If substitutes DBNull for Nothing, because a DataRow does not accept
                     ' Nothing for a column value.
                     dr(szColumn.ColumnName) = If(objField.GetValue(Me), DBNull.Value)
                  Case System.Reflection.MemberTypes.Property
                     objProp = objType.GetProperty(objInfo.Name)
                     dr(szColumn.ColumnName) = If(objProp.GetValue(Me, Nothing), DBNull.Value)
                  Case System.Reflection.MemberTypes.Method
                     objMethod = objType.GetMethod(objInfo.Name)
                     dr(szColumn.ColumnName) = If(objMethod.Invoke(Me, Nothing), DBNull.Value)
               End Select
            Next
         End If
      Next
      Return
   End Sub

#Region " Public Methods "
   Public Function CourseShortName() As String
      Return modTPPRealTimeFunctions.GenericGetCourseShortName(TeeObject)
   End Function
#End Region

#Region " Public Properties "
   Public ReadOnly Property Holes() As CRealTimeStrokeResultRoundHoles
      Get
         ' Created on first read, so Holes is never Nothing for callers.
         If m_objHoles Is Nothing Then
            m_objHoles = New CRealTimeStrokeResultRoundHoles
         End If
         Return m_objHoles
      End Get
   End Property
#End Region

#Region " Public Methods "
   Public Function Round() As Integer
      ' When RoundObject is Nothing the function falls through and returns the Integer default of
      ' 0.
      If Not RoundObject Is Nothing Then
         Return RoundObject.Round
      End If
   End Function

   Public Function Completed() As Boolean
      If RoundObject Is Nothing Then Return False
      ' The round counts as complete once Hole reaches the round length. For example, Hole = 18
      ' with RoundLength = 18 gives True, and 17 gives False.
      Return (Hole >= CType(RoundObject.RoundLength, System.Int32))
   End Function

#End Region

End Class
Friend Class CRealTimeStrokeResultRoundHoles
   Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection

#Region " Public Methods "
   ''' <summary>
   ''' Stores the hole under its hole number as the key. ScoreRaw keeps the numeric score, while
   ''' Score holds the display text.
   ''' </summary>
   Public Function Add(ByVal Hole As Integer, ByVal ScoreRaw As Integer, ByVal Score As String) As CRealTimeStrokeResultRoundHole
      Dim objHole As New CRealTimeStrokeResultRoundHole
      With objHole
         .Hole = Hole
         .ScoreRaw = ScoreRaw
         .Score = Score
      End With
      MyBase.Add(CObj(objHole), Hole)
      Return objHole
   End Function
#End Region

#Region " Public Properties "
   Default ReadOnly Property Item(ByVal Index As Integer) As CRealTimeStrokeResultRoundHole
      Get
         Item = CType(MyBase.Item(Index), CRealTimeStrokeResultRoundHole)
      End Get
   End Property
#End Region

#Region " Public Methods "
   ''' <summary>
   ''' Passes Hole to the base collection's Find and casts what it returns.
   ''' </summary>
   Public Function Find(ByVal Hole As Integer) As CRealTimeStrokeResultRoundHole
      Find = CType(MyBase.Find(Hole), CRealTimeStrokeResultRoundHole)
   End Function
#End Region

End Class
Friend Class CRealTimeStrokeResultRoundHole
   Public Hole, ScoreRaw As Integer
   Public Score As String
End Class
