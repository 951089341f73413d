Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports System.Globalization
Imports System.Collections.Specialized
Imports GARMEREX.TPP.BusinessLayer

Public Class ctlWave

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        Call Me.InitializeComponent()

        ' Add the control setup code below
        Call Me.SetupControl()

    End Sub

    ' These constants are used for assigning column numbers
    ' to the grid of wave definitions when needing access to spreadsheet
    ' values.  If any columns are added or their order altered on the
    ' spreadsheet then this should be updated accordingly!
    Private Enum GARMEREXGridColumns
        WaveNumber = 0
        Groups = 1
        ''' <summary>
        ''' Every value column is paired with a hidden Boolean edit flag at value - 1.
        ''' GridCarryValueDown depends on this pairing.
        ''' </summary>
        StartTimeEdit = 2
        StartTime = 3
        StartTime36Edit = 4
        StartTime36 = 5
        StartTeeEdit = 6
        StartTee = 7
        MethodEdit = 8
        Method = 9
        Interval1Edit = 10
        Interval1 = 11
        Interval2Edit = 12
        Interval2 = 13
        StarterTimeEdit = 14
        StarterTime = 15
        ReverseEdit = 16
        Reverse = 17
    End Enum
    ''' <summary>
    ''' Must equal the number of enum members (0 to 17) or the grid will lack columns.
    ''' </summary>
    Const mc_nCols As Integer = 18
    Public Const MaximumWaves = 8

    ' The current number of groups and waves
    Private m_nGroupCount As Integer
    ''' <summary>
    ''' SetupWaves treats this as the previous count, and there is always at least one wave.
    ''' </summary>
    Private m_nWaveCount As Integer = 1

    ' This variable should be set to true by the calling 
    ' code once all data has been loaded so that the 
    ' context menu can be setup accordingly and other flags 
    ' can be properly set/cleared
    Private m_bLoading As Boolean 'Set to true (loading data)
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Property Loading() As Boolean
        Get
            Return m_bLoading
        End Get
        Set(ByVal Value As Boolean)
            ' The flag takes whatever value is assigned.
            m_bLoading = Value 'Set to end of form load function
        End Set
    End Property

    Private m_bFinal36 As Boolean
    Public Property Final36() As Boolean
        Get
            Return (m_bFinal36)
        End Get
        Set(ByVal Value As Boolean)
            m_bFinal36 = Value
            ' The column's visibility is reapplied at once when the flag changes.
            SetupGridFinal36()
        End Set
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Property Waves() As Integer
        Get
            Return (m_nWaveCount)
        End Get
        Set(ByVal Value As Integer)
            ' Values outside 1 to MaximumWaves are ignored without notice.
            If Value >= 1 AndAlso Value <= MaximumWaves Then
                ' SetupWaves compares rows against the old m_nWaveCount to decide which rows
                ' are new, so the field is assigned only afterwards.
                Me.SetupWaves(Value)
                m_nWaveCount = Value
            End If
        End Set
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Property Groups() As Integer
        Get
            Return (m_nGroupCount)
        End Get
        Set(ByVal Value As Integer)
            ' Zero or negative totals are ignored. A valid total redistributes groups over the
            ' current waves and overwrites any per-wave counts.
            If Value > 0 Then
                m_nGroupCount = Value
                Me.SetupWaves(m_nWaveCount)
            End If
        End Set
    End Property

    ' Returns the 1st interval for the specified wave
    Default Public ReadOnly Property Interval1(ByVal nWave As Integer) As Integer
        Get
            ' As the Default property, ctl(n) reads wave n's first interval.
            Return (GetWaveGridInteger(nWave, GARMEREXGridColumns.Interval1))
        End Get
    End Property
    ' Returns the 2nd interval for the specified wave
    Public ReadOnly Property Interval2(ByVal nWave As Integer) As Integer
        Get
            Return (GetWaveGridInteger(nWave, GARMEREXGridColumns.Interval2))
        End Get
    End Property

    ' Returns the listed starter's time for the specified wave
    Public ReadOnly Property StarterTime(ByVal nWave As Integer) As Integer
        Get
            Return (GetWaveGridInteger(nWave, GARMEREXGridColumns.StarterTime))
        End Get
    End Property

    ' Returns the number of groups for the specified wave
    Public ReadOnly Property GroupCount(ByVal nWave As Integer) As Integer
        Get
            Return (GetWaveGridInteger(nWave, GARMEREXGridColumns.Groups))
        End Get
    End Property

    ' Returns the starting time for the specified wave
    Public ReadOnly Property StartTime(ByVal nWave As Integer) As Date
        Get
            Return GetWaveTime(nWave, False)
        End Get
    End Property

    ' Returns the starting time for the specified wave
    Public ReadOnly Property StartTime36(ByVal nWave As Integer) As Date
        Get
            Return GetWaveTime(nWave, True)
        End Get
    End Property

    ' Returns the starting tee for the specified wave
    Public ReadOnly Property StartTee(ByVal nWave As Integer) As TPPPairingWaveTee
        Get
            Return GetWaveTee(nWave)
        End Get
    End Property

    ' Returns the starting method for the specified wave
    Public ReadOnly Property Method(ByVal nWave As Integer) As TPPPairingWaveMethod
        Get
            Return GetWaveMethod(nWave)
        End Get
    End Property

    ' Returns the reverse flag for the specified wave
    Public ReadOnly Property Reverse(ByVal nWave As Integer) As Boolean
        Get
            Return GetWaveReverse(nWave)
        End Get
    End Property

    ' Setup the wave control with all required columns 
    Private Sub SetupControl()

        ' Setup the grid of wave definitions
        Call Me.SetupGrid()

        ' Setup the final 36 column
        Call Me.SetupGridFinal36()

    End Sub

    Private Sub SetupGridFinal36()

        ' Set this according to whether or not this tournament
        ' has variable start times at hole 1 and 10
        With Me.grdWave
            .Redraw = False
            ' The literal 5 is GARMEREXGridColumns.StartTime36.
            Me.grdWave.Cols(5).Visible = m_bFinal36
            .Redraw = True
        End With

    End Sub

    Private Sub SetupGrid()
        Dim i As Integer
        Dim objDataMap As ListDictionary

        ' Setup the grid of wave definitions
        With Me.grdWave
            .Redraw = False

            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.Cell
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.FixedOnly
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.None
            .HighLight = HighLightEnum.WithFocus
            .Rows.Fixed = 1
            ' One header row plus eight wave rows, so grid row n is wave n. Every property and
            ' function here passes the wave number straight in as a row index.
            .Rows.Count = MaximumWaves + .Rows.Fixed   'One for header row
            .Cols.Count = mc_nCols
            .Cols.Fixed = 1
            ' The two Interval columns share the caption "Interval" and allow merging, so the
            ' header shows one heading across both.
            .Rows(0).AllowMerging = True

            With .Cols(GARMEREXGridColumns.WaveNumber)
                .DataType = GetType(Integer)
                .TextAlignFixed = TextAlignEnum.RightCenter
                .Caption = "Wave"
                .Width = 40
            End With

            With .Cols(GARMEREXGridColumns.Groups)
                .DataType = GetType(Integer)
                .TextAlignFixed = TextAlignEnum.RightCenter
                .Caption = "Groups"
                .Width = 50
            End With

            ' Setup the final 36 column
            With .Cols(GARMEREXGridColumns.StartTime36)
                .DataType = GetType(Date)
                .Format = "h:mm tt"
                .Caption = "Time (36)"
                .Style.WordWrap = True
                .Width = 70
                .Visible = m_bFinal36
                .Editor = New C1DateEdit
            End With


            With .Cols(GARMEREXGridColumns.StartTime36Edit)
                .Visible = False
                .DataType = GetType(Boolean)
            End With

            With .Cols(GARMEREXGridColumns.StartTime)
                .DataType = GetType(Date)
                .Format = "h:mm tt"
                .Caption = "Starting Time"
                .Style.WordWrap = True
                .Width = 80
                .Editor = New C1DateEdit()
            End With

            With .Cols(GARMEREXGridColumns.StartTimeEdit)
                .Visible = False
                .DataType = GetType(Boolean)
            End With

            ' Setup the starting tee combo
            objDataMap = New ListDictionary
            With objDataMap
                Call .Add(TPPPairingWaveTee.Tee1.ToString, "1st")
                Call .Add(TPPPairingWaveTee.Tee10.ToString, "10th")
                Call .Add(TPPPairingWaveTee.Tee1_10.ToString, "1st/10th")
                Call .Add(TPPPairingWaveTee.Tee10_1.ToString, "10th/1st")
                Call .Add(TPPPairingWaveTee.Shotgun.ToString, "Shotgun")
            End With

            With .Cols(GARMEREXGridColumns.StartTee)
                .DataType = GetType(String)
                .Caption = "Starting Tee"
                .DataMap = objDataMap
                .Width = 85
            End With

            With .Cols(GARMEREXGridColumns.StartTeeEdit)
                .Visible = False
                .DataType = GetType(Boolean)
            End With

            ' Setup the method data
            objDataMap = New ListDictionary
            With objDataMap
                ' "<None>" shows as a blank cell and marks a wave with no method.
                Call .Add("<None>", "")
                Call .Add(TPPPairingWaveMethod.Alternate.ToString, "Alternate")
                Call .Add(TPPPairingWaveMethod.High.ToString, "High")
                Call .Add(TPPPairingWaveMethod.Low.ToString, "Low")
                Call .Add(TPPPairingWaveMethod.N.ToString, "N")
                Call .Add(TPPPairingWaveMethod.U.ToString, "U")
            End With

            With .Cols(GARMEREXGridColumns.Method)
                .DataType = GetType(String)
                .Caption = "Method"
                .Width = 75
                .DataMap = objDataMap
            End With

            With .Cols(GARMEREXGridColumns.MethodEdit)
                .Visible = False
                .DataType = GetType(Boolean)
            End With

            With .Cols(GARMEREXGridColumns.Interval1)
                .AllowMerging = True
                .TextAlignFixed = TextAlignEnum.RightCenter
                .DataType = GetType(Integer)
                .Caption = "Interval"
                .Width = 30
            End With

            With .Cols(GARMEREXGridColumns.Interval1Edit)
                .Visible = False
                .TextAlignFixed = TextAlignEnum.RightCenter
                .Caption = "Interval"
                .DataType = GetType(Boolean)
            End With

            With .Cols(GARMEREXGridColumns.Interval2)
                .AllowMerging = True
                .TextAlignFixed = TextAlignEnum.RightCenter
                .DataType = GetType(Integer)
                .Caption = "Interval"
                .Width = 30
            End With

            With .Cols(GARMEREXGridColumns.Interval2Edit)
                .Visible = False
                .TextAlignFixed = TextAlignEnum.RightCenter
                .Caption = "Interval"
                .DataType = GetType(Boolean)
            End With

            With .Cols(GARMEREXGridColumns.StarterTime)
                .DataType = GetType(Integer)
                .TextAlignFixed = TextAlignEnum.RightCenter
                .Caption = "Starters's Time"
                .Width = 85
            End With

            With .Cols(GARMEREXGridColumns.StarterTimeEdit)
                .Visible = False
                .DataType = GetType(Boolean)
            End With

            With .Cols(GARMEREXGridColumns.Reverse)
                .DataType = GetType(Boolean)
                .Caption = "Reverse"
                .Width = 40
            End With

            With .Cols(GARMEREXGridColumns.ReverseEdit)
                .Visible = False
                .DataType = GetType(Boolean)
            End With

            ' Setup each row to the default state
            For i = .Rows.Fixed To .Rows.Count - 1
                .Item(i, GARMEREXGridColumns.WaveNumber) = i
                .Item(i, GARMEREXGridColumns.Interval1) = 10
                .Item(i, GARMEREXGridColumns.Interval2) = 10
                .Item(i, GARMEREXGridColumns.StarterTime) = 0
                ' A time-only literal, so only the time of day matters.
                .Item(i, GARMEREXGridColumns.StartTime) = #8:00:00 AM#
                .Item(i, GARMEREXGridColumns.StartTime36) = #8:00:00 AM#
                .Item(i, GARMEREXGridColumns.StartTee) = TPPPairingWaveTee.Tee1
                .Item(i, GARMEREXGridColumns.Method) = "<None>"
            Next

            ' Setup the edit flags
            Call Me.SetWaveDetailChangedFlags()
            .Redraw = True
        End With
    End Sub
    ' This function is used to set the wave detail changed flags before loading
    ' them from the database to avoid triggering THEIR changed routines which
    ' aren't tied to the originally loaded values
    Private Sub SetWaveDetailChangedFlags(Optional ByVal nStartRow As Integer = -1, Optional ByVal bOnly1Row As Boolean = False)
        Dim i As Integer, nRowCount As Integer
        With grdWave
            ' The default of -1 means the first data row.
            If nStartRow = -1 Then
                nStartRow = .Rows.Fixed
            End If
            If bOnly1Row Then
                ' nRowCount is the last row index, not a count.
                nRowCount = nStartRow
            Else
                nRowCount = .Rows.Count - 1
            End If
            ' Ensure that each row is setup to look like a non-edited cell
            For i = nStartRow To nRowCount
                .Item(i, GARMEREXGridColumns.Interval1Edit) = False
                .Item(i, GARMEREXGridColumns.Interval2Edit) = False
                .Item(i, GARMEREXGridColumns.StarterTimeEdit) = False
                .Item(i, GARMEREXGridColumns.StartTimeEdit) = False
                .Item(i, GARMEREXGridColumns.StartTime36Edit) = False
                .Item(i, GARMEREXGridColumns.StartTeeEdit) = False
                .Item(i, GARMEREXGridColumns.MethodEdit) = False
                .Item(i, GARMEREXGridColumns.ReverseEdit) = False
            Next
        End With
    End Sub

    ' Call this function to setup the wave controls with the passed information
    Public Sub SetupWaves(ByVal nWaves As Integer, ByVal nGroups As Integer)
        ' Set the number of groups 
        m_nGroupCount = nGroups
        If nWaves = 0 Then nWaves = 1
        SetupWaves(nWaves)
    End Sub

    'Call this function to setup the wave controls with the passed information
    Private Sub SetupWaves(ByVal nCount As Integer)
        Dim i As GARMEREXGridColumns
        Dim j As Integer, k As Integer, nRemainder As Integer, nGroupCount As Integer
        Dim bVisible As Boolean
        Dim nPrevWave As Integer

        ' Get the number of groups for each wave
        nGroupCount = m_nGroupCount \ nCount
        nRemainder = m_nGroupCount Mod nCount

        With grdWave
            For j = .Rows.Fixed To .Rows.Count - 1
                bVisible = (j - .Rows.Fixed + 1 <= nCount)
                ' Since we should always have at least 1 wave, if this wave is being
                ' added and we are adding more than just 1 to the base of 1, then
                ' go ahead and copy the data from the previous wave to this one
                ' so we don't have to spend all day time and time again.  Only 
                ' do this if the wave count is increasing when invoked.
                If bVisible AndAlso j > .Rows.Fixed AndAlso j > m_nWaveCount Then
                    nPrevWave = j - 1
                    ' Get the column values to edit
                    For Each i In [Enum].GetValues(GetType(GARMEREXGridColumns))
                        ' Copy the values from the previous wave and clear
                        ' the edit flags like all the others.
                        Select Case i
                            Case GARMEREXGridColumns.StartTime, _
                            GARMEREXGridColumns.StartTime36, _
                            GARMEREXGridColumns.StartTee, _
                            GARMEREXGridColumns.Method, _
                            GARMEREXGridColumns.Interval1, _
                            GARMEREXGridColumns.Interval2, _
                            GARMEREXGridColumns.StarterTime, _
                            GARMEREXGridColumns.Reverse
                                .Item(j, i) = .Item(nPrevWave, i)
                            Case GARMEREXGridColumns.StartTimeEdit, _
                            GARMEREXGridColumns.StartTime36Edit, _
                            GARMEREXGridColumns.StartTeeEdit, _
                            GARMEREXGridColumns.MethodEdit, _
                            GARMEREXGridColumns.Interval1Edit, _
                            GARMEREXGridColumns.Interval2Edit, _
                            GARMEREXGridColumns.StarterTimeEdit, _
                            GARMEREXGridColumns.ReverseEdit
                                .Item(j, i) = False
                        End Select
                    Next
                End If
                .Rows(j).UserData = bVisible
                .Rows(j).Visible = bVisible

                If bVisible Then
                    ' The row index doubles as the wave number. The first nRemainder waves
                    ' each get one extra group. Example: 17 groups over 3 waves gives 17 \ 3 =
                    ' 5 with remainder 2, so the waves get 6, 6 and 5.
                    If j <= nRemainder Then
                        k = nGroupCount + 1
                    Else
                        k = nGroupCount
                    End If
                Else
                    k = 0
                End If
                ' Hidden waves are left with zero groups.
                .Item(j, GARMEREXGridColumns.Groups) = k
            Next
            ' Disallow showing first column if we only have 1 wave
            .Cols(GARMEREXGridColumns.Groups).Visible = nCount > 1
        End With

        ' Setup the Detail Changed flags for any rows that are
        ' new after the user modifies the form mainly to trigger
        ' the loading of the row 1 parameters into the newly added
        ' rows.
        Call Me.SetWaveDetailChangedFlags(m_nWaveCount + 1)

        ' Now we are ready to save this value off to the class variable
        m_nWaveCount = nCount

    End Sub

    Public Sub LoadWave(ByVal objWave As CPairingWave)
        With objWave
            LoadWave(.Wave, .GroupCount, .Interval1, .Interval2, .StartTee, .Method, .StartersTime, .StartTime, .Reverse, Nothing, .StartTime36)
        End With
    End Sub
    ' Call this function to set the contents of the grid coming from the database.
    Public Sub LoadWave(ByVal nWave As Integer, _
                        ByVal nGroups As Integer, _
                        ByVal nInterval1 As Integer, _
                        ByVal nInterval2 As Integer, _
                        ByVal nTee As TPPPairingWaveTee, _
                        ByVal nMethod As TPPPairingWaveMethod, _
                        ByVal nStartersTime As Integer, _
                        ByVal dtTime As Date, _
                        ByVal bReverse As Boolean, _
                        Optional ByVal nShotgunHoles() As Integer = Nothing, _
                        Optional ByVal dtTime36 As Date = #12:00:00 AM#)

        Dim i As Integer

        ' Set the values for the grid row
        With grdWave
            ' With one fixed row this equals nWave.
            i = .Rows.Fixed + nWave - 1

            .Item(i, GARMEREXGridColumns.Groups) = nGroups              ' Set number of groups 

            .Item(i, GARMEREXGridColumns.Interval1) = nInterval1         ' Set interval value 1
            .Item(i, GARMEREXGridColumns.Interval2) = nInterval2         ' Set interval value 2
            ' A method is kept only for split 1st/10th starts. Every other tee stores
            ' "<None>", matching the rule AfterEdit applies.
            Select Case nTee
                Case TPPPairingWaveTee.Tee10_1, TPPPairingWaveTee.Tee1_10
                    .Item(i, GARMEREXGridColumns.Method) = nMethod.ToString
                Case Else
                    .Item(i, GARMEREXGridColumns.Method) = "<None>"
            End Select
            .Item(i, GARMEREXGridColumns.Reverse) = bReverse      ' Set this as the reverse starting time method
            .Item(i, GARMEREXGridColumns.StarterTime) = nStartersTime  ' Set starter's time 
            ' The tee is stored as its enum name so it matches the DataMap keys and GetWaveTee
            ' can parse it back.
            .Item(i, GARMEREXGridColumns.StartTee) = nTee.ToString       ' Set the start hole(s)
            .Item(i, GARMEREXGridColumns.StartTime) = dtTime             ' Set the start time 1st 9
            .Item(i, GARMEREXGridColumns.StartTime36) = dtTime36         ' Set the start time final 36

            ' Setup the Detail Changed flags for this row that are
            ' new after the user modifies the form mainly to trigger
            ' the loading of the next rows into the newly added
            ' rows.
            Call Me.SetWaveDetailChangedFlags(i, True)
        End With
    End Sub
    Public Function BuildWave(ByVal nWave As Integer, ByVal objWaves As CPairingWaves) As CPairingWave
        Return BuildWave(nWave, objWaves, Nothing)
    End Function
    Public Function BuildWave(ByVal nWave As Integer, ByVal objWaves As CPairingWaves, ByVal objWave As CPairingWave) As CPairingWave
        ' Without an existing wave a new one is added to objWaves. Otherwise the passed wave
        ' is overwritten field by field and Update is called.
        If objWave Is Nothing Then
            objWave = objWaves.Add(nWave, GetWaveGridInteger(nWave, GARMEREXGridColumns.Interval1), GetWaveGridInteger(nWave, GARMEREXGridColumns.Interval2), GetWaveGridInteger(nWave, GARMEREXGridColumns.StarterTime), GetWaveGridInteger(nWave, GARMEREXGridColumns.Groups), _
                                   GetWaveTee(nWave), GetWaveTime(nWave, False), GetWaveMethod(nWave), GetWaveReverse(nWave), GetWaveTime(nWave, True))
        Else
            With objWave
                .Interval1 = GetWaveGridInteger(nWave, GARMEREXGridColumns.Interval1)
                .Interval2 = GetWaveGridInteger(nWave, GARMEREXGridColumns.Interval2)
                .StartersTime = GetWaveGridInteger(nWave, GARMEREXGridColumns.StarterTime)
                .GroupCount = GetWaveGridInteger(nWave, GARMEREXGridColumns.Groups)
                .StartTee = GetWaveTee(nWave)
                .StartTime = GetWaveTime(nWave, False)
                .StartTime36 = GetWaveTime(nWave, True)
                .Method = GetWaveMethod(nWave)
                .Reverse = GetWaveReverse(nWave)
                .Update()
            End With
        End If
        Return objWave
    End Function
    Public Function CreatePairingWavesInfo(ByVal objWaves As CPairingWaves) As CPairingWavesInfo
        Dim objWavesInfo As New CPairingWavesInfo
        Dim objWaveInfo As CPairingWaveInfo
        Dim objWave As CPairingWave
        Dim i As Integer

        For i = 1 To m_nWaveCount
            ' Only shotgun waves get an info entry. When objWaves is Nothing or lacks the
            ' wave, the entry holds only the wave number and group count.
            If Me.StartTee(i) = TPPPairingWaveTee.Shotgun Then
                objWaveInfo = objWavesInfo.Add(i, Me.GroupCount(i))
                If Not objWaves Is Nothing Then
                    objWave = objWaves.Find(i, TPPPairingWaveFind.Wave)
                    If Not objWave Is Nothing Then
                        ' Copying from the stored wave comes first, then the group count from
                        ' this control replaces the copied one. Reversing the order would lose
                        ' the control's count.
                        objWaveInfo.CopyFromWave(objWave)
                        objWaveInfo.GroupCount = Me.GroupCount(i)
                    End If
                End If
            End If
        Next i
        Return (objWavesInfo)
    End Function

    ' Gets one of the integer values from the grid
    Private Function GetWaveGridInteger(ByVal nRow As Integer, _
                                        ByVal nCol As GARMEREXGridColumns) As Integer

        With grdWave
            ' Any other column falls through and returns 0.
            Select Case nCol
                Case GARMEREXGridColumns.Groups, _
                GARMEREXGridColumns.Interval1, _
                GARMEREXGridColumns.Interval2, _
                GARMEREXGridColumns.StarterTime

                    ' Retrieve either # of groups interval1, interval2 or starter's time
                    With .Item(nRow, nCol)
                        ' Throws if the cell is empty or does not hold an integer.
                        Dim i As Integer = Integer.Parse(.ToString)
                        Select Case nCol
                            Case GARMEREXGridColumns.Groups
                                ' A single wave always owns every group, whatever its cell
                                ' holds.
                                If m_nWaveCount = 1 Then
                                    Return m_nGroupCount
                                Else
                                    Return i
                                End If
                            Case Else
                                Return i
                        End Select
                    End With

            End Select
        End With

    End Function
    Private Function GetWaveReverse(ByVal nRow As Integer) As Boolean
        With Me.grdWave
            Return CType(.Item(nRow, GARMEREXGridColumns.Reverse), Boolean)
        End With
    End Function
    Private Function GetWaveTime(ByVal nRow As Integer, ByVal b36 As Boolean) As Date
        If b36 Then
            If m_bFinal36 Then
                With Me.grdWave
                    ' The literal 5 is GARMEREXGridColumns.StartTime36 and 3 below is
                    ' StartTime. They must track the enum.
                    Return CType(.Item(nRow, 5), Date)
                End With
            Else
                ' Without final 36 the result is midnight whatever the cell holds. This is the
                ' same value LoadWave uses as its default.
                Return #12:00:00 AM#
            End If
        Else
            With Me.grdWave
                Return CType(.Item(nRow, 3), Date)
            End With
        End If

    End Function
    Private Function GetWaveMethod(ByVal nRow As Integer) As TPPPairingWaveMethod
        Dim nMethod As TPPPairingWaveMethod
        Dim sMethod As String
        With Me.grdWave
            If .Item(nRow, GARMEREXGridColumns.Method) IsNot Nothing Then
                sMethod = .Item(nRow, GARMEREXGridColumns.Method).ToString
                ' The check ignores case. An empty cell or "<None>" falls through to the
                ' enum's zero value.
                If String.Compare(sMethod, "<None>", True) <> 0 Then
                    ' Enum.Parse throws if the text is not a member name.
                    nMethod = CType([Enum].Parse(GetType(TPPPairingWaveMethod), sMethod), TPPPairingWaveMethod)
                    Return (nMethod)
                End If
            End If
        End With
    End Function
    Private Function GetWaveTee(ByVal nRow As Integer) As TPPPairingWaveTee
        Dim nTee As TPPPairingWaveTee
        Dim sTee As String

        With Me.grdWave
            ' An empty cell returns the enum's zero value.
            If .Item(nRow, GARMEREXGridColumns.StartTee) IsNot Nothing Then
                sTee = .Item(nRow, GARMEREXGridColumns.StartTee).ToString
                nTee = CType([Enum].Parse(GetType(TPPPairingWaveTee), sTee), TPPPairingWaveTee)
                Return (nTee)
            End If
        End With
    End Function
    Private Sub StartEditing()

        ' Editors open automatically only while m_bLoading is False.
        If Not m_bLoading Then
            With Me.grdWave
                ' This skips the header row and the -1 that Row holds when no cell is
                ' selected.
                If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
                    Select Case .Col
                        Case GARMEREXGridColumns.Groups, _
                        GARMEREXGridColumns.StartTime, _
                        GARMEREXGridColumns.StartTime36, _
                        GARMEREXGridColumns.Interval1, _
                        GARMEREXGridColumns.Interval2, _
                        GARMEREXGridColumns.StarterTime
                            ' These columns open their editor as soon as the cell is entered.
                            ' Tee, method and reverse wait for the user.
                            Call .StartEditing(.Row, .Col)
                    End Select
                End If
            End With
        End If
    End Sub

    'A change has occured in the grid, allow the value to be carried down
    Private Sub GridCarryValueDown(ByVal nRow As Integer, ByVal nCol As GARMEREXGridColumns)
        Dim nEditColumn As GARMEREXGridColumns
        Dim i As Integer
        With grdWave
            ' Group counts are never carried down, because each wave's count is its own share
            ' of the total.
            If nCol <> GARMEREXGridColumns.Groups Then
                ' Each value column sits directly after its hidden edit flag, so value minus
                ' one is always that column's flag. The enum order must keep every flag right
                ' before its value.
                nEditColumn = nCol - 1
                ' The carry runs to the last grid row, hidden waves included, so waves shown
                ' later already hold the carried values.
                For i = nRow + 1 To .Rows.Count - 1
                    ' The copy stops at the first later wave the user has edited, so edited
                    ' waves act as barriers. Example: setting wave 2 Interval1 to 8 while wave
                    ' 5 is flagged changes waves 3 and 4 only.
                    If CType(.Item(i, nEditColumn), Boolean) Then Exit For
                    .Item(i, nCol) = .Item(nRow, nCol)
                Next
                ' The flag is set after the loop, and the loop starts at nRow + 1, so this
                ' row's own flag never stops its own carry.
                .Item(nRow, nEditColumn) = True
            End If
        End With
    End Sub

    '*********************************************************************************************
    '**
    '**   G R I D   E V E N T   R O U T I N E S
    '**
    '*********************************************************************************************

    Private Sub grdWave_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdWave.RowColChange
        Call StartEditing()
    End Sub

    Private Sub grdWave_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdWave.ValidateEdit
        Dim nValue As Double
        Dim nintValue As Integer
        Dim nCol As GARMEREXGridColumns
        Dim strValue As String
        With grdWave
            nCol = e.Col
            Select Case nCol
                Case GARMEREXGridColumns.Groups, _
                GARMEREXGridColumns.Interval1, _
                GARMEREXGridColumns.Interval2, _
                GARMEREXGridColumns.StarterTime
                    strValue = .Editor.Text


                    ' NumberStyles.Integer rejects decimals and thousands separators.
                    ' Convert.ToInt32 throws on values beyond the Int32 range.
                    If Double.TryParse(strValue, NumberStyles.Integer, NumberFormatInfo.CurrentInfo, nValue) AndAlso nValue >= Integer.MinValue AndAlso nValue <= Integer.MaxValue Then
                        nintValue = Convert.ToInt32(nValue)
                        Select Case nCol
                            Case GARMEREXGridColumns.Groups, _
                            GARMEREXGridColumns.Interval1, _
                            GARMEREXGridColumns.Interval2
                                ' Groups and intervals must be at least 1, while starter's
                                ' time may be 0.
                                e.Cancel = (nintValue <= 0)
                            Case GARMEREXGridColumns.StarterTime
                                e.Cancel = (nintValue < 0)
                        End Select
                    Else
                        e.Cancel = True
                    End If
            End Select
        End With

    End Sub

    Private Sub grdWave_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdWave.Enter
    End Sub

    Private Sub grdWave_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWave.BeforeEdit
        With Me
            Select Case CType(e.Col, GARMEREXGridColumns)
                Case GARMEREXGridColumns.Method
                    Select Case GetWaveTee(e.Row)
                        ' A method can only be chosen for 1st/10th or 10th/1st starts.
                        Case TPPPairingWaveTee.Tee10_1, TPPPairingWaveTee.Tee1_10
                            e.Cancel = False
                        Case Else
                            ' You cannot edit a wave without specifying 1st or 10th tee first!
                            e.Cancel = True
                    End Select
                Case GARMEREXGridColumns.Groups
                    ' Group counts are fixed to the total while there is one wave.
                    e.Cancel = (m_nWaveCount = 1)
            End Select
        End With
    End Sub

    Private Sub grdWave_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWave.AfterEdit
        Dim ctlColTee As GARMEREXGridColumns
        With Me.grdWave
            ctlColTee = CType(e.Col, GARMEREXGridColumns)
            Select Case ctlColTee
                Case GARMEREXGridColumns.StartTime, GARMEREXGridColumns.StartTime36, GARMEREXGridColumns.StartTee, GARMEREXGridColumns.Method, GARMEREXGridColumns.Interval1, GARMEREXGridColumns.Interval2, GARMEREXGridColumns.StarterTime, GARMEREXGridColumns.Reverse
                    ' If column is Interval I or II, Starter's Time, Reverse, Start Time, Start Time 36
                    ' then copy data to all subsequent waves
                    Call Me.GridCarryValueDown(e.Row, ctlColTee)
                    ' The method is also carried down on a tee change, because whether a
                    ' method is allowed depends on the tee.
                    If ctlColTee = GARMEREXGridColumns.StartTee Then
                        'If column is Start Tee then copy data to all subsequent waves
                        Call Me.GridCarryValueDown(e.Row, GARMEREXGridColumns.Method)
                    End If
            End Select
            ' This runs after the carry so it fixes every row the carry touched. Split-tee
            ' rows with no method get Alternate, and all other rows lose their method.
            Select Case CType(e.Col, GARMEREXGridColumns)
                Case GARMEREXGridColumns.StartTee, GARMEREXGridColumns.Method
                    Dim i As Integer
                    For i = .Rows.Fixed To .Rows.Count - 1
                        Select Case GetWaveTee(i)
                            Case TPPPairingWaveTee.Tee1_10, TPPPairingWaveTee.Tee10_1
                                ' Every row's Method cell is filled with "<None>" in
                                ' SetupGrid, so ToString has a value to work on here.
                                If String.Compare("<None>", .Item(i, GARMEREXGridColumns.Method).ToString, True) = 0 Then
                                    'Defaults to Alternate
                                    .Item(i, GARMEREXGridColumns.Method) = TPPPairingWaveMethod.Alternate.ToString
                                End If

                            Case Else
                                ' Otherwise if not a start tee of 1st/10th then disable method editing.
                                .Item(i, GARMEREXGridColumns.Method) = "<None>"
                        End Select
                    Next i

            End Select
        End With
    End Sub

    Private Sub grdWave_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWave.SetupEditor
        With Me.grdWave
            ' Placed in support of Dynamic Editing (set up editing)
            Dim oEdit As C1.Win.C1Input.C1DateEdit
            Select Case e.Col
                Case GARMEREXGridColumns.StartTime, GARMEREXGridColumns.StartTime36
                    ' The cast relies on the C1DateEdit editors assigned to these columns in
                    ' SetupGrid.
                    oEdit = CType(.Editor, C1.Win.C1Input.C1DateEdit)
                    With oEdit
                        .FormatType = C1.Win.C1Input.FormatTypeEnum.DateTime
                        .ShowUpDownButtons = True
                        .ShowDropDownButton = False
                    End With
            End Select
        End With
    End Sub
End Class
