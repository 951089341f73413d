' Keeps a report's sections in print order: report header, page header, group headers by position,
' the detail band, group footers in reverse position order, page footer and report footer. Every
' lookup relies on this layout. The fixed types sit at fixed indexes, group headers start at index
' 2, and a footer's index mirrors its header's index around the detail band. Group headers and
' footers are added, moved and removed by group position, and removals do nothing while the parent
' report is read-only.
Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure.ADO
Imports System.Data.OleDb
Imports GARMEREX.Infrastructure.Utilities

Public Class CSections
    Inherits GARMEREXCollection

    '************************************************************************
    ' Member variables and properties
    '
    Private m_objParent As CReport
    ' The first groupheader after header, report header, page header
    ' This constant depends on this
    Private Const mc_nPositionFirstGH As Integer = 2

    ''' <summary>
    ''' Replaces the owning report after construction; Parent returns whatever was last set.
    ''' </summary>
    Friend Sub SetParent(ByVal obj As CReport)
        m_objParent = obj
    End Sub

    Public Function Parent() As CReport
        Return m_objParent
    End Function
    Friend Sub New(ByVal obj As CReport)

        m_objParent = obj

        ' The five fixed sections go in in print order, giving the starting layout that IndexOf
        ' assumes: report header 0, page header 1, detail 2, page footer 3, report footer 4.
        Add(New CSection(m_objParent, ReportSectionType.ReportHeader))
        Add(New CSection(m_objParent, ReportSectionType.PageHeader))
        Add(New CSectionDetail(m_objParent))
        Add(New CSection(m_objParent, ReportSectionType.PageFooter))
        Add(New CSection(m_objParent, ReportSectionType.ReportFooter))

        ' Must do after adding to collection
        Find(ReportSectionType.PageFooter).Height = 0
        Find(ReportSectionType.ReportFooter).Height = 0
        Find(ReportSectionType.ReportHeader).Height = 0

    End Sub

    Friend Sub Dispose()

        Clear()
        m_objParent = Nothing
    End Sub

    Private Function DeterminePosition(ByVal nPosition As Integer, ByVal bHeader As Boolean) As Integer
        ' Headers sit at index 2 plus the group position, e.g. position 1 gives index 3.
        If bHeader Then
            Return nPosition + mc_nPositionFirstGH
        Else
            ' A footer sits as far after the detail band as its header sits before it. With two
            ' groups, headers at 2 and 3 and detail at 4, the footer for position 0 goes to 4 + (4
            ' - 2) = 6 and the one for position 1 to 4 + (4 - 3) = 5, so the header must already
            ' be in place.
            Dim nFoot As Integer = IndexOf(ReportSectionType.GroupHeader, nPosition)
            Dim nDetail As Integer = IndexOf(ReportSectionType.Detail)
            Return nDetail + (nDetail - nFoot)
        End If
    End Function

    ''' <summary>
    ''' Scans the whole collection, adding to the function's implicit return variable for each
    ''' section of the given type.
    ''' </summary>
    Private Function SectionCount(ByVal SectionType As ReportSectionType) As Integer
        For Each objSection As CSection In Me
            If objSection.Section = SectionType Then
                SectionCount += 1
            End If
        Next
    End Function


    '***********************************************************************
    'Add new items to sections collection
    '
    ' Used internally to add headers, footers, pageheader, etc.
    Friend Overloads Sub Add(ByVal objSection As CSection)

        MyBase.Add(objSection)

    End Sub

    Friend Overloads Sub Add(ByVal objSectionGroup As CSectionGroup, ByVal Position As Integer)

        ' Only group headers and footers are placed; a section of any other type is ignored by
        ' this overload.
        Select Case objSectionGroup.Section
            Case ReportSectionType.GroupFooter
                MyBase.Insert(objSectionGroup, DeterminePosition(Position, False))
            Case ReportSectionType.GroupHeader
                MyBase.Insert(objSectionGroup, DeterminePosition(Position, True))
        End Select

    End Sub

    Public Overloads Sub Add(ByVal objGHSection As CSectionGroupHeader, _
                             ByVal objGFSection As CSectionGroupFooter, _
                             ByVal Position As Integer)

        ' The header goes in first because the footer's index is computed from the header's
        ' current index. Example with no groups, detail at 2: the header for position 0 lands at 2
        ' and pushes detail to 3, then the footer goes to 3 + (3 - 2) = 4.
        Insert(objGHSection, DeterminePosition(Position, True))
        Insert(objGFSection, DeterminePosition(Position, False))

    End Sub

    Public Overloads Sub Remove(ByVal Position As Integer)

        Dim nGroupHeader As Integer, nGroupFooter As Integer

        ' Both indexes are found before anything is removed, and each lookup gives -1 if its
        ' expected type is not at the computed index.
        nGroupHeader = IndexOf(ReportSectionType.GroupHeader, Position)
        nGroupFooter = IndexOf(ReportSectionType.GroupFooter, Position)

        ' The footer comes after the header, so remove it first to keep the header index valid
        If nGroupFooter > -1 Then
            RemoveAt(nGroupFooter)
        End If

        If nGroupHeader > -1 Then
            RemoveAt(nGroupHeader)
        End If

    End Sub

    Public Overrides Sub RemoveAt(ByVal Index As Integer)

        ' While the parent report is read-only, every removal routed through here, including
        ' Remove by position or by ARName, does nothing.
        If Not m_objParent.ReadOnly Then
            MyBase.RemoveAt(Index)
        End If

    End Sub

    '************************************************************************
    'Items in the collection

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CSection
        Get
            Return CType(MyBase.Item(Index), CSection)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal SectionType As ReportSectionType, _
                                          Optional ByVal Position As Integer = 0) As CSection
        Get

            Dim nIndex As Integer, objSection As CSection

            nIndex = IndexOf(SectionType, Position)
            ' Returns Nothing when no section of that type is at the expected index.
            If nIndex = -1 Then Return Nothing

            objSection = Item(nIndex)
            If objSection.Section = SectionType Then
                Return objSection
            End If

        End Get
    End Property

    Public Overloads Function IndexOf(ByVal objSection As CSection) As Integer
        Return MyBase.IndexOf(objSection)
    End Function

    Private Function IndexOfHelper(ByVal SectionType As ReportSectionType) As Integer
    End Function

    Public Overloads Function IndexOf(ByVal SectionType As ReportSectionType, _
                            Optional ByVal Position As Integer = 0) As Integer

        Dim objSection As CSection, nIndex As Integer = -1, i As Integer

        ' Position matters only for group headers and footers; the other types ignore it.
        Select Case SectionType

            Case ReportSectionType.GroupFooter
                nIndex = DeterminePosition(Position, False)

            Case ReportSectionType.GroupHeader
                nIndex = DeterminePosition(Position, True)

            Case ReportSectionType.Detail
                ' The detail band is the only type found by scanning, since its index shifts as
                ' groups are added.
                For i = 0 To Count - 1
                    If (Item(i).Section = ReportSectionType.Detail) Then
                        nIndex = i
                        Exit For
                    End If
                Next

            Case ReportSectionType.PageFooter
                ' PageFooter must come before the Report footer
                nIndex = Count - 2

            Case ReportSectionType.PageHeader
                nIndex = 1

            Case ReportSectionType.ReportHeader
                nIndex = 0

            Case ReportSectionType.ReportFooter
                nIndex = Count - 1

        End Select

        ' An index outside the list, such as one computed from a group position past the last
        ' group, gives -1.
        If nIndex < 0 OrElse nIndex >= Count Then Return -1

        ' Check that the correct section is at the given index
        objSection = Item(nIndex)
        ' The type check rejects a computed index that holds some other section, such as a header
        ' position that lands on the detail band.
        If objSection.Section = SectionType Then
            Return nIndex
        Else
            Return -1
        End If

    End Function

    Public Overloads Function Find(ByVal SectionType As ReportSectionType, _
                         Optional ByVal Position As Integer = 0) As CSection
        Return Item(SectionType, Position)
    End Function

    ''' <summary>
    ''' Linear search by section ID; returns Nothing when no section matches.
    ''' </summary>
    Public Overloads Function Find(ByVal SectionID As Integer) As CSection

        For Each objSection As CSection In Me
            If objSection.ID = SectionID Then
                Return objSection
            End If
        Next
    End Function

    Public Sub Move(ByVal objSection As CSection, ByVal GroupPositionNew As Integer, _
                    ByVal bHeader As Boolean)

        Dim nNew As Integer, nOld As Integer

        ' The target index uses the same header or footer rule as insertion, so a footer's target
        ' depends on where the header at GroupPositionNew currently sits.
        nNew = DeterminePosition(GroupPositionNew, bHeader)
        nOld = IndexOf(objSection)

        If nNew <> nOld Then
            MyBase.Move(nOld, nNew)
        End If

    End Sub

    Friend Overloads Function IndexOf(ByVal ARName As String) As Integer
        Dim objFound As CSection = Find(ARName)
        Return IndexOf(objFound)
    End Function

    Friend Overloads Function Find(ByVal ARName As String) As CSection

        For Each objSection As CSection In Me

            ' ARName matching ignores case, and the first match in print order wins.
            If String.Compare(objSection.ARName, ARName, True) = 0 Then
                Return objSection
            End If
        Next

    End Function

    Friend Overloads Sub Remove(ByVal ARName As String)
        Dim objSection As CSection = Find(ARName)
        Dim nIndex As Integer
        ' An unknown name removes nothing, and a found section still goes through RemoveAt and so
        ' honours the read-only check.
        If Not objSection Is Nothing Then
            nIndex = MyBase.IndexOf(objSection)
            RemoveAt(nIndex)
        End If

    End Sub

End Class
