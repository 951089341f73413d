' Provides design-time and printing support for scorecards. A modal property-grid editor edits a
' clone of a scorecard row item. It then hands that clone back for a single row, or copies its
' style onto every selected row. A disposable print job holds a lazily created scorecard
' collection. Cloneable item and group collections back the printing data, and a comparer orders
' scorecard groups either by name or by a chain of tee-time keys.
Option Strict On
Option Explicit On 
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.Infrastructure.Utilities

#Region "Scorecard Items"


' Template for scorecard item editor
Friend Class CScorecardRowItemEditor
    Inherits System.Drawing.Design.UITypeEditor

    ''' <summary>
    ''' Returns the edited clone for a single row. For a multiple selection it writes a fresh copy
    ''' into every selected row through reflection and returns the clone marked Ignore. On cancel it
    ''' returns the original value, and when no row item can be found it defers to the base editor.
    ''' </summary>
    Public Overloads Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim blnMultiple As Boolean
        Dim objScorecardRowsArray As Array
        Dim objPropertyInfo As System.Reflection.PropertyInfo
        Dim objScorecardRowItem As ScorecardRowItem
        Dim objScorecardRow As ScoreCardRow
        Dim objSrcScorecardRowItem As ScorecardRowItem
        Dim objDestScorecardRowItem As ScorecardRowItem
        Dim intIndex As Integer
        Dim objScorecardRowObject As Object

        ' Check for a type of scorecard rows
        If context.Instance.GetType().IsSubclassOf(GetType(ScoreCardRow)) Then
            ' Context is a single row, get the scorecard row item to edit
            objScorecardRowItem = CType(value, ScorecardRowItem)
            objScorecardRow = CType(context.Instance, ScoreCardRow)
            blnMultiple = False
        ElseIf context.Instance.GetType().IsSubclassOf(GetType(System.Array)) Then
            ' Context is an array, check first element for a scorecard row
            blnMultiple = True
            objScorecardRowsArray = CType(context.Instance, Array)
            If objScorecardRowsArray.Length > 0 Then
                ' Only the first element is inspected to find the item and its property; the loop
                ' below later casts every element to ScoreCardRow.
                objScorecardRowObject = objScorecardRowsArray.GetValue(0)
                If objScorecardRowObject.GetType().IsSubclassOf(GetType(ScoreCardRow)) Then
                    objScorecardRow = CType(objScorecardRowObject, ScoreCardRow)
                    ' Get the scorecard row item to edit
                    objPropertyInfo = objScorecardRow.GetType().GetProperty(context.PropertyDescriptor.Name)
                    ' The property is looked up by the grid's descriptor name on the first row's
                    ' runtime type, and the same PropertyInfo is reused for every row in the loop.
                    objScorecardRowItem = CType(objPropertyInfo.GetValue(objScorecardRow, Nothing), ScorecardRowItem)
                End If
            End If
        End If

        If objScorecardRowItem IsNot Nothing Then
            ' Create clone of item so it is not tied to anything
            objScorecardRowItem = CType(objScorecardRowItem.Clone(), ScorecardRowItem)
            ' Edit it
            Dim f As New frmScorecardRowItemEditor(objScorecardRowItem, blnMultiple)
            ' If the dialog is not confirmed, nothing is written and execution falls through to
            ' return the unchanged value.
            If GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(f, True, Nothing) = DialogResult.OK Then
                objScorecardRowItem = f.RowItem
                ' Changing is raised before the rows are written and Changed after, so the
                ' designer records the change even though multiple rows are set through
                ' reflection instead of the returned value.
                context.OnComponentChanging()
                If blnMultiple Then
                    ' For multiple selections, loop through intersection of selected
                    ' itmes and change the styles of all
                    For intIndex = 0 To objScorecardRowsArray.Length - 1
                        objScorecardRow = CType(objScorecardRowsArray.GetValue(intIndex), ScoreCardRow)
                        objSrcScorecardRowItem = CType(objPropertyInfo.GetValue(objScorecardRow, Nothing), ScorecardRowItem)
                        ' Each row gets its own clone so the selected rows never share one item
                        ' instance.
                        objDestScorecardRowItem = CType(objScorecardRowItem.Clone(), ScorecardRowItem)
                        ' Do not copy text, just the style
                        objDestScorecardRowItem.Text = objSrcScorecardRowItem.Text
                        objPropertyInfo.SetValue(objScorecardRow, objDestScorecardRowItem, Nothing)
                    Next
                    context.OnComponentChanged()
                    ' Set to ignore in propertygrid
                    objScorecardRowItem.Ignore = True
                    Return objScorecardRowItem
                Else
                    context.OnComponentChanged()
                    Return objScorecardRowItem
                End If
            End If
        Else
            ' Reached when the context is neither a row nor an array, when the array is empty or
            ' when its first element is not a row.
            Return MyBase.EditValue(context, provider, value)
        End If

        Return value
    End Function

    ''' <summary>
    ''' A modal style makes the property grid show an ellipsis button that opens EditValue's dialog.
    ''' </summary>
    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        ' Use modal style
        Return System.Drawing.Design.UITypeEditorEditStyle.Modal
    End Function
End Class
#End Region

#Region "ScoreCardPrintJob"

Friend Class CScoreCardPrintJob
    Implements IDisposable

    Private m_objScoreCards As CScoreCards

    ' Scorecards to print
    Friend Property ScoreCards() As CScoreCards
        Get
            If m_objScoreCards Is Nothing Then
                m_objScoreCards = New CScoreCards
            End If
            Return m_objScoreCards
        End Get
        Set(ByVal Value As CScoreCards)
            m_objScoreCards = Value
        End Set
    End Property

    ' Dispose of print job
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clear acts on the collection object held here, so a collection assigned through the
        ' setter is emptied as well.
        If m_objScoreCards IsNot Nothing Then
            m_objScoreCards.Clear()
        End If
    End Sub
End Class
#End Region

#Region "ScoreCardItems"

' Cloneable collection of scorecard items
Friend Class CScoreCardItems
    Inherits GARMEREXCollection
    Implements ICloneable

    ''' <summary>
    ''' Builds a new collection and adds a clone of each item in enumeration order. Every item must
    ''' be a ScorecardBase, or the CType throws an InvalidCastException.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim objScoreCardItemsClone As New CScoreCardItems
        Dim objScoreCardItem As Object

        For Each objScoreCardItem In Me
            objScoreCardItemsClone.Add(CType(objScoreCardItem, ScorecardBase).Clone, objScoreCardItemsClone.Count)
        Next

        Return objScoreCardItemsClone
    End Function
End Class
#End Region

#Region ")       Scorecard Groups"

' Struture for data defining scorecard printing groups
Friend Class CScoreCardGroups
    Inherits GARMEREXCollection

    Public Sub New()
        MyBase.New()
    End Sub
End Class

' Data for each member of a scorecard printing group
Friend Class CScorecardGroupMembers
    Inherits GARMEREXCollection

    Public Sub New()
        MyBase.New()
    End Sub
End Class
#End Region

#Region " Sorting"

Friend Class CScoreCardGroupsSort
    Implements IComparer

    Private m_nSort As ScoreCardSortOptions

    Public Sub New(ByVal nSort As ScoreCardSortOptions)
        MyBase.New()
        m_nSort = nSort
    End Sub

    ''' <summary>
    ''' A Nothing group sorts after any real group, and two Nothing groups compare equal. Any sort
    ''' option other than Name or TeeTime leaves nCompare at zero, so all groups count as equal.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim nCompare As Integer
        Dim objScoreCardGroupX As CScoreCardGroup
        Dim objScoreCardGroupY As CScoreCardGroup

        objScoreCardGroupX = CType(x, CScoreCardGroup)
        objScoreCardGroupY = CType(y, CScoreCardGroup)

        ' Check nothing conditions
        If objScoreCardGroupX Is Nothing AndAlso objScoreCardGroupY Is Nothing Then
            Return 0
        End If

        If objScoreCardGroupX Is Nothing Then
            Return 1
        End If

        If objScoreCardGroupY Is Nothing Then
            Return -1
        End If

        ' Actually compare
        Select Case m_nSort
            ' By name
            Case ScoreCardSortOptions.Name
                ' Culture-sensitive and case-sensitive, unlike the course comparison below, which
                ' ignores case.
                nCompare = String.Compare(objScoreCardGroupX.SelectName, objScoreCardGroupY.SelectName)

            ' By pairing group order
            Case ScoreCardSortOptions.TeeTime
                ' Groups with no Group sort after those that have one, mirroring the Nothing
                ' handling above.
                If objScoreCardGroupX.Group Is Nothing Then
                    If objScoreCardGroupY.Group Is Nothing Then
                        nCompare = 0
                    Else
                        nCompare = 1
                    End If
                Else
                    If objScoreCardGroupY.Group Is Nothing Then
                        nCompare = -1
                    Else
                        ' Both pairing groups are checked. When either has none, the pair
                        ' counts as equal.
                        If objScoreCardGroupX.PairingGroup IsNot Nothing AndAlso objScoreCardGroupY.PairingGroup IsNot Nothing Then
                            ' Course
                            nCompare = String.Compare(objScoreCardGroupX.Course.FullName, objScoreCardGroupY.Course.FullName, True)
                            ' Each later key is consulted only while all earlier keys tie. For
                            ' example, two groups on the same course with tees 1 and 10 are
                            ' ordered by tee, and their times are never compared.
                            If nCompare = 0 Then
                                ' Tee
                                nCompare = objScoreCardGroupX.PairingGroup.Tee.CompareTo(objScoreCardGroupY.PairingGroup.Tee)
                            End If
                            If nCompare = 0 Then
                                ' Sub Tee
                                nCompare = String.Compare(objScoreCardGroupX.PairingGroup.SubTee, objScoreCardGroupY.PairingGroup.SubTee)
                            End If
                            If nCompare = 0 Then
                                ' Tee time
                                nCompare = objScoreCardGroupX.PairingGroup.Time.CompareTo(objScoreCardGroupY.PairingGroup.Time)
                            End If
                            ' Boolean comparison puts a group with Use36 False before one with
                            ' True.
                            If nCompare = 0 Then
                                ' Back 9
                                nCompare = objScoreCardGroupX.Use36.CompareTo(objScoreCardGroupY.Use36)
                            End If
                            If nCompare = 0 Then
                                ' Blank scorecard
                                Dim objX, objY As Object

                                ' Only the first member is checked. A group whose first member is
                                ' Nothing sorts after one that has a member.
                                objX = objScoreCardGroupX.ScorecardGroupMembers()(0)
                                objY = objScoreCardGroupY.ScorecardGroupMembers()(0)

                                If objX Is Nothing Then
                                    If objY Is Nothing Then
                                        nCompare = 0
                                    Else
                                        nCompare = 1
                                    End If
                                Else
                                    If objY Is Nothing Then
                                        ' When both groups have a first member, the method returns
                                        ' directly, and pairing position decides the final order.
                                        Return -1
                                    Else
                                        ' Position in pairing group
                                        Return objScoreCardGroupX.PairingPosition.CompareTo(objScoreCardGroupY.PairingPosition)
                                    End If
                                End If
                            End If
                        Else
                            nCompare = 0
                        End If
                    End If
                End If
        End Select

        Return nCompare

    End Function
End Class
#End Region
