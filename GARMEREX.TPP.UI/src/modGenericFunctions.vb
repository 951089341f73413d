' Small UI helpers: a nesting counter for the wait cursor, thin wrappers over the infrastructure
' handicap formatters, a lower-case time formatter and a routine that centres a row of buttons.
' CenterButtons takes its gap from gc_nButtonSep in modConstants.
Imports System.Windows.Forms

Module modGenericFunctions

#Region "SetWaitCursor Function"

   ''' <summary>
   ''' Counts outstanding wait requests, so nested callers need as many off calls as on calls before
   ''' the default cursor returns.
   ''' </summary>
   Private m_nWaitCount As Integer

   Public Sub SetWaitCursor(ByVal bOn As Boolean)

      If bOn = True Then
         Cursor.Current = Cursors.WaitCursor
         m_nWaitCount += 1
      Else
         m_nWaitCount -= 1
         ' Extra off calls clamp the count at 0, so one unmatched off does not leave the next on
         ' call unbalanced.
         If m_nWaitCount <= 0 Then
            m_nWaitCount = 0
            Cursor.Current = Cursors.Default
         End If
      End If

   End Sub

#End Region

#Region "HandicapIndexFromString Function"

   Public Function HandicapIndexFromString(ByVal szIndex As String) As Decimal
      Return GARMEREX.Infrastructure.Utilities.General.HandicapIndexFromString(szIndex)
   End Function

#End Region

#Region "HandicapIndexFormat Function"

   Public Function HandicapIndexFormat(ByVal decIndex As Decimal, _
                        Optional ByVal szFormat As String = Nothing) As String

      Return GARMEREX.Infrastructure.Utilities.General.HandicapIndexFormat(decIndex, szFormat)

   End Function

#End Region

#Region "CourseHandicapFormat Function"

   Public Function CourseHandicapFormat(ByVal decCH As Decimal) As String
      ' Whole values such as 12 or -3 go through the integer course-handicap format; a fractional
      ' value such as 12.4 falls back to the one-decimal handicap-index format.
      If CDbl(decCH) = Math.Floor(CDbl(decCH)) Then
         Return GARMEREX.Infrastructure.Utilities.General.CourseHandicapFormat(CInt(decCH))
      Else
         Return GARMEREX.Infrastructure.Utilities.General.HandicapIndexFormat(decCH, Nothing)
      End If
   End Function

#End Region

#Region "FormatTimeString Function"

   Public Function FormatTimeString(ByVal dtTime As Date) As String

      Dim szTimeString As String

      ' 14:05 becomes "2:05 pm" under an English culture; other cultures give their own AM/PM text
      ' before lower-casing.
      szTimeString = dtTime.ToString("h:mm tt").ToLower()

      Return szTimeString

   End Function

#End Region

#Region "CenterButtons Subroutine"

   Public Sub CenterButtons(ByVal nContainerWidth As Integer, _
                ByVal ParamArray objButton() As Control)

      ' With no buttons the upper bound is -1, so both loops are skipped and nothing moves.
      Dim nMaxIndex As Integer = objButton.GetUpperBound(0)
      Dim i As Integer
      Dim bFirst As Boolean

      ' Subtracts every width plus one gap between each pair. A 300-wide container with two
      ' 65-wide buttons leaves 300 - 65 - 8 - 65 = 162, which halves to 81, so the buttons land at
      ' 81 and 154. If the buttons are wider than the container, the start is negative.
      For i = 0 To nMaxIndex
         If bFirst = True Then
            'Allow for separation space between buttons
            nContainerWidth -= gc_nButtonSep
         End If
         bFirst = True
         nContainerWidth -= objButton(i).Width
      Next i

      'Compute start
      nContainerWidth = nContainerWidth \ 2

      For i = 0 To nMaxIndex
         objButton(i).Left = nContainerWidth
         nContainerWidth += objButton(i).Width
         nContainerWidth += gc_nButtonSep
      Next i

   End Sub

#End Region

End Module
