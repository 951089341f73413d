#Region " Options "
Option Strict On
Option Explicit On
#End Region

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

''' -----------------------------------------------------------------------------
''' 
''' <summary>
''' 	 This class is used to select a Course/Tee in your golf network.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class ctlTreeviewCourse
    Inherits System.Windows.Forms.UserControl

#Region " Class SubRoutines/Functions "
    ''' <summary>
    '''  This class defines a Sort method that is used to sort the Course Clubs by name.
    ''' </summary>
    Private Class CCourseClubsSort
        Implements System.Collections.IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            'Sort Course Club by name.

            Dim objCourseClub1 As CCourseClub = DirectCast(x, CCourseClub)
            Dim objCourseClub2 As CCourseClub = DirectCast(y, CCourseClub)

            ' Clubs are ordered by name, ignoring case.
            Return String.Compare(objCourseClub1.Name, objCourseClub2.Name, True)
        End Function
    End Class

    ''' <summary>
    '''  This class defines a Sort method that is used to sort the Courses by name.
    ''' </summary>
    Private Class CCoursesSort
        Implements System.Collections.IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            'Sort Course by name.

            Dim objCourse1 As CCourse = DirectCast(x, CCourse)
            Dim objCourse2 As CCourse = DirectCast(y, CCourse)

            ' Courses are ordered by name, ignoring case.
            Return String.Compare(objCourse1.Name, objCourse2.Name, True)
        End Function
    End Class

    ''' <summary>
    '''  This class defines a Sort method that is used to sort the Course Tees by name.
    ''' </summary>
    Private Class CCourseTeesSort
        Implements System.Collections.IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            'Sort Course Tees by gender, then name.

            Dim objTee1 As CCourseTee = DirectCast(x, CCourseTee)
            Dim objTee2 As CCourseTee = DirectCast(y, CCourseTee)

            ' Male tees sort before all others, and tees of the same gender sort by name ignoring
            ' case. For example, Gold (W), White (M) and Blue (M) become Blue (M), White (M), Gold
            ' (W).
            If objTee1.Gender <> objTee2.Gender Then
                If objTee1.Gender = TPPGender.Male Then
                    Return -1
                Else
                    Return 1
                End If
            Else
                Return String.Compare(objTee1.Name, objTee2.Name, True)
            End If
        End Function
    End Class
#End Region

#Region " Class Data "
    Private m_objCourseClubs As CCourseClubs
    Private m_bShowTees As Boolean = True
    Private m_nGenderToShow As TPPGender = TPPGender.Mixed
    ''' <summary>
    ''' Each node's Tag is one of these single letters followed by the record ID, for example "L"
    ''' and CourseClubID 12 give "L12". The getters read the kind from the first character and the
    ''' ID from Substring(1), so every prefix must stay exactly one character long and differ from
    ''' the others.
    ''' </summary>
    Private Const mc_szTagCourseClub As String = "L"
    Private Const mc_szTagCourse As String = "C"
    Private Const mc_szTagTee As String = "T"
    Private m_bShowSide As Boolean = False
    Private m_bFreeze As Boolean
#End Region

#Region " Class Events "
    'These events provide drop down control.

    Public Event SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event BeforeSelectionChanged(ByVal Sender As Object, ByVal e As TreeViewCancelEventArgs)
#End Region

#Region " Class Methods "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Default Side to Front 9
        ogSide.Value = TPPSide.Front.ToString
    End Sub

    Public Sub SetupControl(ByVal objCourseClubs As CCourseClubs, Optional ByVal nGenderToShow As TPPGender = TPPGender.Mixed, Optional ByVal bShowTees As Boolean = True, Optional ByVal bShowSide As Boolean = False)
        '=========================================================================
        ' This routine populates the tree view with the Course Clubs, Courses and Tees passed in.
        '
        '   Params: objCourseClubs  - a collection of Course Clubs with associated Courses and Tees
        '           nGenderToShow   - the desired gender to show
        '           bShowTees       - a flag specifying whether to show Course Tees
        '           bShowSide       - a flag to show Front 9/Back 9
        '
        '=========================================================================

        m_objCourseClubs = objCourseClubs
        m_nGenderToShow = nGenderToShow
        m_bShowTees = bShowTees
        ' Visibility of the side panel is set before the tree is filled, so the final layout is in
        ' place when the first selection events fire.
        Me.VisibleSide = bShowSide

        PopulateTreeView()
    End Sub

    Private Function GetTeeName(ByVal objTee As CCourseTee) As String
        '=========================================================================
        ' Creates the Tee name with the gender
        ' appended to the end.
        '
        '   Params: objTee - the Course Tee object
        ' Returns the gender appended Tee name (ie. Gold (M), Silver (W), etc.)
        '
        '=========================================================================
        Dim szGender As String

        ' For any gender other than male or female, szGender stays Nothing and the result is the
        ' name followed by a trailing space.
        Select Case objTee.Gender
            Case TPPGender.Male
                szGender = "(M)"
            Case TPPGender.Female
                szGender = "(W)"
        End Select

        GetTeeName = String.Format("{0} {1}", objTee.Name, szGender)
    End Function

    Private Sub PopulateTreeView()
        '=========================================================================
        ' This routine populates the tree view with the Course Clubs, Courses and Tees passed in.
        '
        '=========================================================================

        Dim bShowCourse As Boolean
        Dim bShowCourseClub As Boolean
        Dim objClubNode As TreeNode
        Dim objCourseNode As TreeNode
        Dim objTeeNode As TreeNode
        Dim objCourses As CCourses
        Dim objTees As CCourseTees
        Dim objCoursesSort As New CCoursesSort
        Dim objTeesSort As New CCourseTeesSort
        Dim szName As String
        Dim szSelectedTag As String

        Dim objCourseClub As CCourseClub
        Dim objCourse As CCourse
        Dim objTee As CCourseTee

        ' Repainting is suspended while the whole tree is cleared and rebuilt, and EndUpdate below
        ' turns it back on.
        tvCourse.BeginUpdate()

        'Get the selected node.
        With tvCourse.Nodes
            objClubNode = tvCourse.SelectedNode
            If objClubNode IsNot Nothing Then
                ' When nothing is selected, szSelectedTag stays Nothing, FindNode matches no node,
                ' and the first club is selected instead.
                szSelectedTag = objClubNode.Tag.ToString
            End If

            'Clear the tree view.
            .Clear()

            'Sort Course Club by name.
            m_objCourseClubs.Sort(New CCourseClubsSort)

            For Each objCourseClub In m_objCourseClubs
                bShowCourseClub = False

                'Create the tree node for the Course Club Name.
                objClubNode = New TreeNode(objCourseClub.Name)
                objClubNode.Tag = String.Format("{0}{1}", mc_szTagCourseClub, objCourseClub.CourseClubID)
                .Add(objClubNode)

                'Retrieve the Courses for this Course Club.
                objCourses = objCourseClub.Courses

                'Sort Course by name.
                objCourses.Sort(objCoursesSort)

                For Each objCourse In objCourses
                    bShowCourse = False

                    ' A club with only one course gets no course node, and its tees hang directly
                    ' under the club node. RefreshControl and the Course, CourseClub and CourseTee
                    ' getters all depend on this same rule, so the tree has to be rebuilt with
                    ' SetupControl if a club's course count changes.
                    If objCourses.Count > 1 Then
                        'Only show the Course name if more than 1.

                        'Create the tree node for the Course Name.
                        objCourseNode = New TreeNode(objCourse.Name)
                        objClubNode.Nodes.Add(objCourseNode)
                        objCourseNode.Tag = String.Format("{0}{1}", mc_szTagCourse, objCourse.CourseID)
                    Else
                        objCourseNode = objClubNode
                    End If

                    If m_bShowTees Then
                        'Retrieve the Tees for this Course and sort
                        'them by Gender.
                        objTees = objCourse.Tees
                        objTees.Sort(objTeesSort)

                        For Each objTee In objTees
                            'Display the Tee if the tee is the gender requested.
                            'Display the Tee if the gender requested is Both.
                            If objTee.Gender = m_nGenderToShow OrElse m_nGenderToShow = TPPGender.Mixed Then

                                szName = GetTeeName(objTee)

                                'Create the tree node for the Tee Name.
                                objTeeNode = New TreeNode(szName)
                                objTeeNode.Tag = String.Format("{0}{1}", mc_szTagTee, objTee.CourseTeeID)
                                objCourseNode.Nodes.Add(objTeeNode)
                            End If
                        Next
                    End If
                Next
            Next

            'Expand the nodes.
            tvCourse.ExpandAll()

            If tvCourse.Nodes.Count > 0 Then
                'Try and restore the old selected node. If it isn't found, select the first one.
                objClubNode = FindNode(szSelectedTag)
                If objClubNode Is Nothing Then objClubNode = tvCourse.Nodes.Item(0)
                ' Assigning SelectedNode raises BeforeSelect and AfterSelect, so the host receives
                ' the selection events after every rebuild unless m_bFreeze is set.
                tvCourse.SelectedNode = objClubNode
                objClubNode.EnsureVisible()
            End If
        End With

        tvCourse.EndUpdate()
    End Sub

    ''' <summary>
    ''' Returns the first node anywhere in the tree whose Tag equals szTag, or Nothing if no node
    ''' matches.
    ''' </summary>
    Private Function FindNode(ByVal szTag As String) As TreeNode
        'Try and find the tag in an existing node.

        FindNode = FindNode(tvCourse.Nodes, szTag)
        Dim objClubNode As TreeNode
        Dim objCourseNode As TreeNode
        If FindNode Is Nothing Then
            For Each objClubNode In tvCourse.Nodes
                FindNode = FindNode(objClubNode.Nodes, szTag)
                If FindNode Is Nothing Then
                    For Each objCourseNode In objClubNode.Nodes
                        FindNode = FindNode(objCourseNode.Nodes, szTag)
                        If FindNode IsNot Nothing Then Exit For
                    Next
                End If
                If FindNode IsNot Nothing Then Exit For
            Next
        End If
    End Function

    ''' <summary>
    ''' Updates only the text of nodes that already exist. Added or removed clubs, courses and tees
    ''' are not shown, and nothing is re-sorted, until SetupControl is called again.
    ''' </summary>
    Public Sub RefreshControl()
        '=========================================================================
        ' This routine updates the tree view with the Course Clubs, Courses and Tees passed in.
        '
        '=========================================================================

        Dim objClubNode As TreeNode
        Dim objCourseNode As TreeNode
        Dim objTeeNode As TreeNode
        Dim objCourses As CCourses
        Dim objTees As CCourseTees
        Dim objCourseClub As CCourseClub
        Dim objCourse As CCourse
        Dim objTee As CCourseTee

        If m_objCourseClubs IsNot Nothing Then

            For Each objCourseClub In m_objCourseClubs
                'Update the tree node for the Course Club Name.
                objClubNode = FindNode(tvCourse.Nodes, String.Format("{0}{1}", mc_szTagCourseClub, objCourseClub.CourseClubID))
                If objClubNode IsNot Nothing Then
                    objClubNode.Text = objCourseClub.Name

                    'Retrieve the Courses for this Course Club.
                    objCourses = objCourseClub.Courses

                    For Each objCourse In objCourses
                        ' This must mirror the Count > 1 test in PopulateTreeView, so the tees are
                        ' looked for in the same place they were added.
                        If objCourses.Count = 1 Then
                            objCourseNode = objClubNode
                        Else
                            'Update the tree node for the Course Name.
                            objCourseNode = FindNode(objClubNode.Nodes, String.Format("{0}{1}", mc_szTagCourse, objCourse.CourseID))
                            If objCourseNode IsNot Nothing Then objCourseNode.Text = objCourse.Name
                        End If

                        If objCourseNode IsNot Nothing Then
                            'Retrieve the Tees for this Course.
                            objTees = objCourse.Tees

                            For Each objTee In objTees
                                'Update the tree node for the Tee Name.
                                objTeeNode = FindNode(objCourseNode.Nodes, String.Format("{0}{1}", mc_szTagTee, objTee.CourseTeeID))
                                If objTeeNode IsNot Nothing Then objTeeNode.Text = GetTeeName(objTee)
                            Next
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    Public Sub ExpandAll()
        tvCourse.ExpandAll()
    End Sub

    Public Sub CollapseAll()
        tvCourse.CollapseAll()
    End Sub
#End Region

#Region " Class Properties "

    ''' <summary>Get/Set the Show Side property.</summary>
    Public Property VisibleSide() As Boolean
        Get
            Return m_bShowSide
        End Get
        Set(ByVal Value As Boolean)
            m_bShowSide = Value
            ' The Front 9/Back 9 panel is docked at the bottom and hidden by default, so the tree
            ' fills the whole control until it is shown.
            pnlSide.Visible = Value
        End Set
    End Property

    ''' <summary>Get/Set the Side property.</summary>
    <System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Side() As TPPSide
        Get
            ' ogSide.Value must hold the name of a TPPSide member, and Enum.Parse throws
            ' otherwise. The constructor sets the default to Front.
            Return CType([Enum].Parse(GetType(TPPSide), ogSide.Value), TPPSide)
        End Get
        Set(ByVal Value As TPPSide)
            ' The option group offers only Front and Back, so Side18 is ignored and the current
            ' choice is kept.
            If Value <> TPPSide.Side18 Then
                ogSide.Value = Value.ToString
            End If
        End Set
    End Property

    ''' <summary>Get/Set the CourseTeeID property.</summary>
    <System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CourseTeeID() As Integer
        Get
            ' When no tee is selected, the getter falls through and returns the Integer default of
            ' 0.
            Dim objCourseTee As CCourseTee = Me.CourseTee
            If objCourseTee IsNot Nothing Then
                Return objCourseTee.CourseTeeID
            End If
        End Get
        Set(ByVal Value As Integer)
            Dim szNodeTag As String
            Dim objNode As TreeNode
            szNodeTag = String.Format("{0}{1}", mc_szTagTee, Value)
            objNode = FindNode(tvCourse.Nodes, szNodeTag)
            ' If the tee is not in the tree, for example because it was filtered out by gender or
            ' tees are hidden, the current selection is left unchanged.
            If objNode IsNot Nothing Then
                tvCourse.SelectedNode = objNode
                objNode.EnsureVisible()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Depth-first search through nodList and all of its descendants. Every node must have a
    ''' non-null Tag, which holds for all nodes built by PopulateTreeView.
    ''' </summary>
    Private Function FindNode(ByVal nodList As TreeNodeCollection, ByVal szTag As String) As TreeNode
        'Try and find the tag in this node collection.

        If nodList IsNot Nothing Then
            For Each objNode As TreeNode In nodList
                If objNode.Tag.ToString = szTag Then
                    Return objNode
                Else
                    FindNode = FindNode(objNode.Nodes, szTag)
                    If FindNode IsNot Nothing Then Return FindNode
                End If
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>Get/Set the CourseTee property.</summary>
    <System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CourseTee() As CCourseTee
        Get
            Dim objNode As TreeNode
            Dim szTag As String
            Dim objCourse As CCourse

            'Get the selected node.
            objNode = tvCourse.SelectedNode
            If objNode IsNot Nothing Then
                szTag = objNode.Tag.ToString

                'Return node if it is a Course Tee.
                If szTag.StartsWith(mc_szTagTee) Then
                    ' Tee IDs are looked up only within the course that owns the selected tee.
                    objCourse = Me.Course
                    Return objCourse.Tees.Find(Convert.ToInt32(szTag.Substring(1)))
                End If
            End If

            Return Nothing
        End Get
        Set(ByVal Value As CCourseTee)
            'Set to the new node.
            If Value IsNot Nothing Then
                Me.CourseTeeID = Value.CourseTeeID
            End If
        End Set
    End Property

    ''' <summary>Get/Set the Course property.</summary>
    <System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Course() As CCourse
        Get
            Dim objNode As TreeNode
            Dim szTag As String
            Dim szSub As String
            Dim objClub As CCourseClub

            'Get the selected node.
            objNode = tvCourse.SelectedNode
            If objNode IsNot Nothing Then
                szTag = objNode.Tag.ToString

                Select Case szTag.Substring(0, 1)
                    Case mc_szTagTee
                        'Selected node is a Course Tee, so return Course.

                        'Get the parent node.
                        objNode = objNode.Parent
                        szTag = objNode.Tag.ToString
                        szSub = szTag.Substring(0, 1)
                        If szSub = mc_szTagCourse Then
                            objClub = Me.CourseClub
                            Return objClub.Courses.Find(Convert.ToInt32(szTag.Substring(1)))
                        ElseIf szSub = mc_szTagCourseClub Then
                            objClub = Me.CourseClub
                            ' Here the tee sits directly under the club node, which only happens
                            ' for a single-course club, so the club's only course is the answer.
                            If objClub.Courses.Count = 1 Then Return objClub.Courses.Item(0)
                        End If

                    Case mc_szTagCourse
                        'Selected node is a Course, so return Course.
                        objClub = Me.CourseClub
                        Return objClub.Courses.Find(Convert.ToInt32(szTag.Substring(1)))

                    Case mc_szTagCourseClub
                        'Selected node is a Course Club, so return Course if only one exists.
                        objClub = Me.CourseClub
                        ' A club with several courses does not identify a single course, so
                        ' Nothing is returned in that case.
                        If objClub.Courses.Count = 1 Then Return objClub.Courses.Item(0)
                End Select
            End If

            Return Nothing
        End Get
        Set(ByVal Value As CCourse)
            'Set to the new node.
            If Value IsNot Nothing Then

                Dim bFound As Boolean
                ' Repainting is held off while the selection may move twice, first to the club and
                ' then to the course.
                tvCourse.BeginUpdate()

                'Save current node.
                Dim objNodeSave As TreeNode = tvCourse.SelectedNode

                Dim szTag As String = String.Format("{0}{1}", mc_szTagCourse, Value.CourseID)

                'Set to the Course Club node.
                Me.CourseClub = Value.CourseClub

                'Now set to the Course node.
                Dim objNode As TreeNode = tvCourse.SelectedNode
                If objNode IsNot Nothing Then
                    ' A single-course club has no course node, so the club node itself stands for
                    ' the course.
                    If Value.CourseClub.Courses.Count = 1 Then
                        'This Course Club has one Course.
                        bFound = True
                    Else
                        For Each objNodeChild As TreeNode In objNode.Nodes
                            If String.Compare(objNodeChild.Tag.ToString, szTag) = 0 Then
                                tvCourse.SelectedNode = objNodeChild
                                bFound = True
                                Exit For
                            End If
                        Next
                    End If
                End If

                If bFound Then
                    tvCourse.SelectedNode.EnsureVisible()
                Else
                    ' If the course was not found, the selection from before the call is restored.
                    tvCourse.SelectedNode = objNodeSave
                End If

                tvCourse.EndUpdate()
            End If
        End Set
    End Property

    ''' <summary>Get/Set the CourseClub property.</summary>
    <System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CourseClub() As CCourseClub
        Get
            Dim objNode As TreeNode
            Dim szTag As String
            Dim szSub As String

            'Get the selected node.
            objNode = tvCourse.SelectedNode
            If objNode IsNot Nothing Then
                szTag = objNode.Tag.ToString
                szSub = szTag.Substring(0, 1)

                Select Case szSub
                    Case mc_szTagTee
                        'Get the Node Parent, check to see if it is a Course if so get the parent.
                        'Return Course Club.
                        objNode = objNode.Parent
                        szTag = objNode.Tag.ToString
                        ' If the tee's parent is a course node, the club is one level higher.
                        ' Otherwise the parent is already the club node of a single-course club.
                        If szTag.StartsWith(mc_szTagCourse) Then
                            objNode = objNode.Parent
                            szTag = objNode.Tag.ToString
                            Return m_objCourseClubs.Find(Convert.ToInt32(szTag.Substring(1)))
                        Else
                            Return m_objCourseClubs.Find(Convert.ToInt32(szTag.Substring(1)))
                        End If

                    Case mc_szTagCourse
                        'Get the Node Parent, return Course Club.
                        objNode = objNode.Parent
                        szTag = objNode.Tag.ToString
                        Return m_objCourseClubs.Find(Convert.ToInt32(szTag.Substring(1)))

                    Case mc_szTagCourseClub
                        'Selected node is a Course Club, so return Course Club.
                        Return m_objCourseClubs.Find(Convert.ToInt32(szTag.Substring(1)))
                End Select
            End If

            Return Nothing
        End Get
        Set(ByVal Value As CCourseClub)
            'Set to the new node.
            If Value IsNot Nothing Then
                Dim szTag As String = String.Format("{0}{1}", mc_szTagCourseClub, Value.CourseClubID)
                ' Only top-level nodes are searched, because club nodes are always roots. The tag
                ' comparison is case-sensitive.
                For Each objNode As TreeNode In tvCourse.Nodes
                    If String.Compare(objNode.Tag.ToString, szTag) = 0 Then
                        tvCourse.SelectedNode = objNode
                        objNode.EnsureVisible()
                        Exit For
                    End If
                Next
            End If
        End Set
    End Property
#End Region

#Region " Events "
    Private Sub tvCourse_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvCourse.AfterSelect
        If Not m_bFreeze Then
            RaiseEvent SelectionChanged(Me, New EventArgs)
        End If
    End Sub

    Private Sub tvCourse_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvCourse.BeforeSelect
        If Not m_bFreeze Then
            ' The same TreeViewCancelEventArgs is passed on, so a host that sets Cancel blocks the
            ' new selection.
            RaiseEvent BeforeSelectionChanged(Me, e)
        End If
    End Sub


    Private Sub ctlTreeviewCourse_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' The highlight is hidden while the control is disabled, so a selection is not shown as
        ' active.
        tvCourse.HideSelection = Not Me.Enabled
        tvCourse.Enabled = Me.Enabled
    End Sub
#End Region

End Class
