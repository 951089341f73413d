' Holds four scorecard logo slots, one CLogoItem per TPPScorecardLogo value, and saves them to
' ScorecardsLogos.xml in the engine's Path folder. The constructor loads the file at once, so the
' engine's Path must already be valid. Update writes every slot back in the same table layout that
' LoadLogos reads, and Edit opens the logo form on this object. Errors in loading or saving reach
' the caller wrapped in TPPScorecardsException.
Imports System
Imports System.IO
Imports GARMEREX.Infrastructure.ADO.SQLServer


Public Class CLogo
    Implements IDisposable
    Private m_objEngine As CTppScoreCardEngine
    ''' <summary>
    ''' Four slots, indexed directly by TPPScorecardLogo, whose members Logo1 to Logo4 are 0 to 3.
    ''' </summary>
    Private m_objLogo(3) As CLogoItem
    Friend Sub SetParent(ByVal obj As CTppScoreCardEngine)
        m_objEngine = obj
    End Sub
    Public Function Parent() As CTppScoreCardEngine
        Return m_objEngine
    End Function
    Friend Sub New(ByVal obj As CTppScoreCardEngine)
        m_objEngine = obj
        LoadLogos()
    End Sub
    ''' <summary>
    ''' Drops the engine reference, then disposes the image held in each of the four slots.
    ''' </summary>
    Friend Sub Dispose()
        Dim objEnum As TPPScorecardLogo
        m_objEngine = Nothing
        For objEnum = TPPScorecardLogo.Logo1 To TPPScorecardLogo.Logo4
            m_objLogo(objEnum).Dispose()
        Next
    End Sub
    Private Sub IDisposable_Dispose() Implements System.IDisposable.Dispose
        Me.Dispose()
    End Sub
    Default Public ReadOnly Property Item(ByVal LogoPosition As TPPScorecardLogo) As CLogoItem
        Get
            ' Any position outside 0 to 3 falls through and returns Nothing.
            If LogoPosition >= 0 And LogoPosition <= 3 Then
                Return m_objLogo(LogoPosition)
            End If
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Dim objEnum As TPPScorecardLogo
            Count = 0
            For objEnum = TPPScorecardLogo.Logo1 To TPPScorecardLogo.Logo4
                ' Counts only filled slots; for example, images in Logo1 and Logo3 give 2.
                If m_objLogo(objEnum).Logo Is Nothing = False Then
                    Count = Count + 1
                End If
            Next
        End Get
    End Property
    Public Sub Update()
        Dim objDataSet As DataSet
        Dim objDT As DataTable
        Dim objDR As DataRow
        Dim objEnum As TPPScorecardLogo
        Dim objItem As CLogoItem
        Try
            objDT = New DataTable("Logos")
            With objDT.Columns
                .Add(New DataColumn("Item", GetType(String)))
                .Add(New DataColumn("Transparent", GetType(Boolean)))
                .Add(New DataColumn("Logo", GetType(String)))
            End With
            ' Writes one row per enum value, so the file always holds four rows; an empty slot
            ' leaves Logo as DBNull, which LoadLogos reads back as a cleared slot.
            For Each objEnum In [Enum].GetValues(GetType(TPPScorecardLogo))
                objDR = objDT.NewRow
                objDR("Item") = objEnum.ToString
                With m_objLogo(objEnum)
                    objDR("Transparent") = .MakeTransparent
                    If .Logo Is Nothing = False Then
                        objDR("Logo") = .SerializedLogo
                    End If
                End With
                objDT.Rows.Add(objDR)
            Next
            objDataSet = New DataSet("ScorecardLogos")
            objDataSet.Tables.Add(objDT)
            ' Same file name that LoadLogos reads, so the two stay in step.
            objDataSet.WriteXml(Path.Combine(m_objEngine.Path, "ScorecardsLogos.xml"))
        Catch objException As Exception
            Throw New TPPScorecardsException(objException)
        End Try
    End Sub
    Friend Sub LoadLogos()
        Dim szFile As String
        Dim objEnum As TPPScorecardLogo
        Dim objDS As DataSet
        Dim objDT As DataTable
        Dim objDR As DataRow
        Dim objValue As TPPScorecardLogo
        Dim objItem As CLogoItem
        Try
            szFile = Path.Combine(m_objEngine.Path, "ScorecardsLogos.xml")
            ' Every slot first gets a fresh empty item, so a slot missing from the file is empty
            ' rather than Nothing.
            For Each objEnum In [Enum].GetValues(GetType(TPPScorecardLogo))
                m_objLogo(objEnum) = New CLogoItem
            Next
            If File.Exists(szFile) Then
                objDS = New DataSet
                objDS.ReadXml(szFile)
                If objDS.Tables.Count > 0 Then
                    objDT = objDS.Tables(0)
                    With objDT.Columns
                        If .Contains("Item") Then
                            For Each objDR In objDT.Rows
                                ' An error on a single row, such as an Item name that doesn't
                                ' parse as a TPPScorecardLogo, is swallowed, so the remaining rows
                                ' still load.
                                Try
                                    objValue = CType([Enum].Parse(GetType(TPPScorecardLogo), objDR("Item").ToString), TPPScorecardLogo)
                                    objItem = m_objLogo(objValue)
                                    If .Contains("Transparent") Then
                                        ' A null Transparent value reads as False.
                                        objItem.MakeTransparent = CBool(NullToValue(objDR("Transparent"), False))
                                    End If
                                    If .Contains("Logo") AndAlso objDR("Logo") Is DBNull.Value Then
                                        objItem.Clear()
                                    Else
                                        objItem.SerializedLogo = CStr(objDR("Logo"))
                                    End If
                                Catch
                                End Try
                            Next
                        End If
                    End With
                End If
            End If
        Catch objException As Exception
            Throw New TPPScorecardsException(objException)
        End Try
    End Sub
    Public Function Edit() As Boolean
        Dim objForm As frmLogo
        SetWaitCursor(True)
        objForm = New frmLogo(Me)
        SetWaitCursor(False)
        ' Returns True only when the dialog closes with OK; the wait cursor covers just the form's
        ' construction.
        Edit = (GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objForm, True, Nothing) = DialogResult.OK)
    End Function
End Class
