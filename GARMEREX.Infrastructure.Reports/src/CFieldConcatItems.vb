' CFieldConcatItems keeps the ordered pieces of a concatenated report field that belongs to one
' CFieldConcat parent. Update saves each piece with its position and then deletes database rows
' for pieces that are no longer in the list. GetConcatenatedField joins the pieces for one data
' row, as plain text or as RTF with per-piece styling. ToString and FromString turn the list into
' one Chr(1)-separated string and back, and Description builds a design-time text of the pieces.
Option Explicit On 
Option Strict On

Imports System
Imports System.Text
Imports System.Data
Imports System.Data.OleDb

Imports GARMEREXUserControls.General
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.ADO.OLEDB

Public Class CFieldConcatItems
    Inherits GARMEREXCollection

    ''' <summary>
    ''' Owning concat field. Its ID scopes the delete in Update, its RTF flag picks the output mode,
    ''' and FromString passes it to each new item.
    ''' </summary>
    Private m_objParent As CFieldConcat

    Friend Sub SetParent(ByVal obj As CFieldConcat)
        m_objParent = obj
    End Sub

    Public Function Parent() As CFieldConcat
        Parent = m_objParent
    End Function

    Friend Sub New(ByVal obj As CFieldConcat)
        m_objParent = obj
    End Sub

    Friend Overloads Sub Dispose()

        Clear()
        m_objParent = Nothing
    End Sub

    ''' <summary>
    ''' Positions are renumbered 0..n-1 in collection order on every save, so reordering the list
    ''' changes the stored order.
    ''' </summary>
    Friend Sub Update(ByVal objTrans As System.Data.OleDb.OleDbTransaction)

        Dim I As Integer = 0
        Dim objConcatItem As CFieldConcatItem
        Dim szCommand As StringBuilder = New StringBuilder
        Dim szValues As StringBuilder = New StringBuilder

        For Each objConcatItem In Me
            objConcatItem.Position = I
            objConcatItem.Update(objTrans)
            If szValues.Length > 0 Then szValues.Append(",")
            szValues.Append(objConcatItem.ID)
            I = I + 1
        Next

        'Now go back and delete any field concat items which are no longer in the table
        szCommand.Append("DELETE FROM ReportSectionFieldConcat WHERE ")
        ' With no items the NOT IN clause is left out, so every row for the parent's
        ' SectionFieldID is deleted. With IDs 4 and 7 and parent 12 the text is "DELETE FROM
        ' ReportSectionFieldConcat WHERE NOT ConcatFieldID IN (4,7) AND SectionFieldID = 12".
        If szValues.Length > 0 Then
            szCommand.Append("NOT ConcatFieldID IN (")
            szCommand.Append(szValues.ToString)
            szCommand.Append(") AND ")
        End If
        szCommand.Append("SectionFieldID = ")
        szCommand.Append(m_objParent.ID)

        ExecuteSQL(szCommand.ToString(), objTrans)

    End Sub

    Public Overloads Sub Add(ByVal obj As CFieldConcatItem)
        MyBase.Add(obj)
    End Sub

    Public Function CountFieldType(ByVal FieldType As ReportConcatFieldType) As Integer

        'Define local variables
        Dim nReturn As Integer = 0

        Dim CurrentItem As CFieldConcatItem

        'Loop through the items
        For Each CurrentItem In Me

            'Determine whether to count the item
            If CurrentItem.ConcatenationType = FieldType Then nReturn += 1
        Next

        CountFieldType = nReturn
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CFieldConcatItem
        Get
            'It is necessary to use MyBase because it tells that the function is from the mother class.
            Item = CType(MyBase.Item(Index), CFieldConcatItem)
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for an empty list. Each BuildResultString call appends one piece to szValue.
    ''' </summary>
    Friend Function GetConcatenatedField(ByVal dr As System.Data.DataRow) As String

        If Me.Count > 0 Then
            Dim szValue As New StringBuilder
            Dim bRTF As Boolean = m_objParent.RTF
            If bRTF Then
                Dim objRichText As New DataDynamics.ActiveReports.RichTextBox
                Dim bFound As Boolean = False

                'rtf array declared to hold results of each piece of string
                'before adding it to the concat field. This will help to calculate position of each piece
                '
                Dim rtfItems(Count - 1) As String
                Dim rtfText As New System.Text.StringBuilder
                Dim i As Integer

                ' Each piece is kept separately so the second loop can find its character range in
                ' the combined text.
                For i = 0 To Count - 1
                    Dim oConcatItem As CFieldConcatItem
                    oConcatItem = Item(i)
                    oConcatItem.BuildResultString(dr, szValue, False)
                    rtfText.Append(szValue.ToString)
                    rtfItems(i) = szValue.ToString
                    szValue.Length = 0
                Next

                objRichText.Text = rtfText.ToString
                rtfText.Length = 0

                ' Walking backward from the end, each non-empty piece's range is found by
                ' subtracting its length. For pieces "AB", "", "CDE" the total is 5: "CDE" covers
                ' 2..4 and "AB" covers 0..1. Empty pieces take no characters and are skipped.
                Dim nPosition As Integer = objRichText.Text.Length

                For i = Count - 1 To 0 Step -1
                    If Not StringEmpty(rtfItems(i)) Then

                        Dim oConcatItem As CFieldConcatItem
                        oConcatItem = Item(i)

                        nPosition -= rtfItems(i).Length

                        objRichText.SelectionStart = nPosition
                        objRichText.SelectionLength = rtfItems(i).Length
                        ' The loop runs backward, so the box's default font comes from the last
                        ' non-empty piece.
                        If Not bFound Then objRichText.Font = oConcatItem.Font
                        bFound = True
                        objRichText.SelectionFont = oConcatItem.Font
                        objRichText.SelectionColor = oConcatItem.ForeColor
                        objRichText.SelectionCharOffset = oConcatItem.CharOffset
                    End If
                Next

                Return objRichText.RTF
            Else
                ' In plain mode every piece appends to the same builder, giving their text in
                ' order with nothing between them.
                Dim oConcatItem As CFieldConcatItem
                For Each oConcatItem In Me
                    oConcatItem.BuildResultString(dr, szValue, False)
                Next
                Return szValue.ToString
            End If
        Else
            Return Nothing
        End If

    End Function


    'Convert to and from a string for storing in the text
    Public Overrides Function ToString() As String

        Dim objItem As CFieldConcatItem
        Dim szReturn As StringBuilder

        szReturn = New StringBuilder
        For Each objItem In Me
            ' Chr(1) separates items, so FromString can split the text again.
            If szReturn.Length > 0 Then szReturn.Append(Chr(1))
            szReturn.Append(objItem.ToString)
        Next

        ToString = szReturn.ToString
    End Function

    Public Function FromString(ByVal szItem As String) As String

        Dim szTemp As String
        Dim objItem As CFieldConcatItem

        Dim szElements() As String

        ' Each element becomes a new item appended after any existing ones. The list is not
        ' cleared first.
        szElements = Split(szItem, Chr(1))

        For Each szTemp In szElements
            objItem = New CFieldConcatItem(m_objParent)
            objItem.FromString(szTemp)
            Add(objItem)
        Next
    End Function

    Public Function Description() As String
        Dim szReturn As New StringBuilder
        Dim objItem As CFieldConcatItem

        ' The Nothing row and True flag make each item append its design-time description in place
        ' of data.
        For Each objItem In Me
            objItem.BuildResultString(Nothing, szReturn, True)
        Next

        Return (szReturn.ToString)
    End Function
End Class
