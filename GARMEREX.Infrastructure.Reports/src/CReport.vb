Option Strict On
Option Explicit On
Imports GARMEREX.Infrastructure.ADO.OLEDB

Public Class CReport
 Inherits GARMEREX.Infrastructure.Utilities.GARMEREXIntelligentNameTypeDescriptor
 Implements IDisposable
 Implements ICloneable

#Region "Class Variables"
 Public Const gc_szReportCustomSize As String = "MelviLorCustomPaper"
 Public Const DateNull As Date = #12/30/1899#
#End Region

#Region "Properties"
  ''' <summary> Gets the properties in their display order. </summary>
  Protected Overrides Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection
     Dim objList As System.ComponentModel.PropertyDescriptorCollection
     objList = MyBase.GetProperties()
     Return objList.Sort(New String() {"Landscape", "MarginLeft", "MarginTop", "MarginRight", "MarginBottom", "PaperKind", "PaperSize", "PaperWidth", "PaperHeight", "PrintWidth"})
  End Function

  ''' <summary> Gets the description. </summary>
  ''' <remarks> Retrieve the Description from the XML File. </remarks>
  Protected Overrides Function GetDescription(ByVal objProp As System.ComponentModel.PropertyDescriptor) As String
     Dim szDesc As String

     szDesc = m_objParent.Parent.GetDescriptionFromXML(Me, objProp.Name)
     If szDesc Is Nothing Then szDesc = MyBase.GetDescription(objProp)

     Return szDesc
  End Function

  ''' <summary> Gets the Intelligent Name. </summary>
  ''' <remarks> Retrieve the Intelligent Name from the XML File. </remarks>
  Protected Overrides Function GetIntelligentName(ByVal objProp As System.ComponentModel.PropertyDescriptor) As String
     Return m_objParent.Parent.GetIntelligentNameFromXML(Me, objProp.Name)
  End Function

  ''' <summary> Gets or Sets ReadOnly ability of a Property</summary>
  Protected Overrides Function GetSetReadOnly(ByVal objProp As System.ComponentModel.PropertyDescriptor) As Boolean
     Dim szName As String, bFlag As Boolean

     szName = objProp.Name.ToUpper
     If szName = "PAPERWIDTH" OrElse szName = "PAPERHEIGHT" Then
        'Read only when using a particular PaperKind (not Custom), when a Paper Size is selected, or when the Paper Size is fixed.
        bFlag = (m_nPaperKind <> Nothing)
        If Not bFlag Then bFlag = (Not m_objPaperSize Is Nothing)
        If Not bFlag Then bFlag = Parent.FixedPaperSize

        Return bFlag
     ElseIf szName = "PAPERKIND" Then
        Return Parent.FixedPaperSize
     ElseIf szName = "PAPERSIZE" Then
        If m_nPaperKind = Nothing AndAlso Not Parent.FixedPaperSize Then Return False

        Return True
     End If

     Return MyBase.GetSetReadOnly(objProp)
  End Function
#End Region

#Region "Variables"
  Private m_objParent As CReportGroup
  Private m_bReadOnly As Boolean
  Private m_bStatic As Boolean
  Private m_nID As Integer
  Private m_szName As String
  Private m_szOptionForm As String
  Private m_szOptionalCondition As String
  Private m_szOptionFormNamespace As String
  Private m_bLandscape As Boolean
  Private m_sMarginLeft As Single = gc_sMarginDefault
  Private m_sMarginRight As Single = gc_sMarginDefault
  Private m_sMarginTop As Single = gc_sMarginDefault
  Private m_sMarginBottom As Single = gc_sMarginDefault
  Private m_objPaperSize As Printing.PaperSize
  Private m_nPaperKind As Printing.PaperKind = Printing.PaperKind.Letter
  Private m_szPrinter As String
  Private m_sPaperWidth As Single
  Private m_sPaperHeight As Single
  Private m_dtCreated As Date = DateNull
  Private m_dtUpdated As Date = DateNull
  Private m_dtRun As Date = DateNull
  Private m_bFromTemplate As Boolean
  Private m_bFromGARMEREXServer As Boolean

  Private m_objSections As CSections
  Private m_objSortFields As CSortFields
#End Region

#Region "Friend Methods"
  ''' <summary>Sets the Parent Report Group</summary>
  Friend Sub SetParent(ByVal obj As CReportGroup)
     m_objParent = obj
  End Sub

  ''' <summary>Gets the Parent Report Group</summary>
  Public Function Parent() As CReportGroup
     Return m_objParent
  End Function

  ''' <summary>Constructor</summary>
  Public Sub New(ByVal obj As CReportGroup)
     m_objParent = obj
     ' If the passed-in Report Group has a Fixed Paper Size, default for the Report is the same!
     If obj.FixedPaperSize Then
        m_nPaperKind = Nothing
        m_sPaperWidth = obj.FixedPaperWidth
        m_sPaperHeight = obj.FixedPaperHeight
     End If
  End Sub

  ''' <summary> Releases the Parent Report Group and calls KillObjects(). </summary>
  Friend Sub Dispose() Implements System.IDisposable.Dispose
     m_objParent = Nothing
     KillObjects()
  End Sub

  ''' <summary> Free all referenced Object (such as Section and SortFields). </summary>
  ''' <remarks> Set reference to NULL (Nothing). </remarks>
  Friend Sub KillObjects(Optional ByVal bDispose As Boolean = True)
     If bDispose AndAlso Not m_objSections Is Nothing Then m_objSections.Dispose()
     m_objSections = Nothing

     If bDispose AndAlso Not m_objSortFields Is Nothing Then m_objSortFields.Dispose()
     m_objSortFields = Nothing
  End Sub

  ''' <summary> Report Information (ID)</summary>
  Friend Property ID() As Integer
     Get
        Return m_nID
     End Get
     Set(ByVal Value As Integer)
        m_nID = Value
     End Set
  End Property
#End Region

#Region "Public Properties"
  ''' <summary>Report Information (Created Date) </summary>
  <System.ComponentModel.BrowsableAttribute(False)> _
  Public Property CreatedDate() As Date
     Get
        Return m_dtCreated
     End Get
     Set(ByVal Value As Date)
        m_dtCreated = Value
     End Set
  End Property

  ''' <summary>Report Information (Updated Date) </summary>
  <System.ComponentModel.BrowsableAttribute(False)> _
  Public Property UpdatedDate() As Date
     Get
        Return m_dtUpdated
     End Get
     Set(ByVal Value As Date)
        m_dtUpdated = Value
     End Set
  End Property

  ''' <summary>Property to set the Last Run date of the Report</summary>
  <System.ComponentModel.BrowsableAttribute(False)> _
  Public Property RunDate() As Date
     Get
        Return m_dtRun
     End Get
     Set(ByVal Value As Date)
        m_dtRun = Value
     End Set
  End Property

  ''' <summary>Report Information (From Template) </summary>
  Friend Property FromTemplate() As Boolean
     Get
        Return m_bFromTemplate
     End Get
     Set(ByVal Value As Boolean)
        m_bFromTemplate = Value
     End Set
  End Property

  ''' <summary>Report Information (From GARMEREX Server) </summary>
  Friend Property FromGARMEREXServer() As Boolean
     Get
        Return m_bFromGARMEREXServer
     End Get
     Set(ByVal Value As Boolean)
        m_bFromGARMEREXServer = Value
     End Set
  End Property

  ''' <summary>Report Information (Default Printer Name) </summary>
  Friend ReadOnly Property PrinterNameEntered() As String
     Get
        Return m_szPrinter
     End Get
  End Property

#Region "Printer Information"
  ''' <summary>Default Printer Name </summary>
  <System.ComponentModel.CategoryAttribute("Printer Information")> _
  Public ReadOnly Property PrinterNameDefault() As String
     Get
        Dim printerset As New System.Drawing.Printing.PrinterSettings
        Return printerset.PrinterName
     End Get
  End Property

  ''' <summary>Report Information (Printer Name) </summary>
  <System.ComponentModel.CategoryAttribute("Printer Information")> _
  <System.ComponentModel.TypeConverter(GetType(CPrinterConverter)), _
  System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
  Public Property PrinterName() As String
     Get
        If GARMEREX.Infrastructure.Utilities.General.StringEmpty(m_szPrinter) Then
           Dim printerset As New System.Drawing.Printing.PrinterSettings
           Return printerset.PrinterName
        Else
           Return m_szPrinter
        End If
     End Get
     Set(ByVal Value As String)
        If String.Compare(m_szPrinter, Value, True) <> 0 Then
           m_szPrinter = Value
           Me.SetPaperSize()
        End If
     End Set
  End Property
#End Region

  ''' <summary>Report Information (OptionFormNamespace) </summary>
  <System.ComponentModel.BrowsableAttribute(False)> _
  Public ReadOnly Property OptionFormNamespace() As String
     Get
        Return m_szOptionFormNamespace
     End Get
  End Property

  ''' <summary>Report Information (OptionalCondition) </summary>
  <System.ComponentModel.BrowsableAttribute(False)> _
  Public ReadOnly Property OptionalCondition() As String
     Get
        Return m_szOptionalCondition
     End Get
  End Property

  ''' <summary>Report Information (ID) </summary>
  <System.ComponentModel.BrowsableAttribute(False)> _
  Public ReadOnly Property ReportID() As Integer
     Get
        Return m_nID
     End Get
  End Property

  ''' <summary>Report Information (ReadOnly) </summary>
  <System.ComponentModel.BrowsableAttribute(False)> _
  Public Property [ReadOnly]() As Boolean
     Get
        Return m_bReadOnly
     End Get
     Set(ByVal Value As Boolean)
        m_bReadOnly = Value
     End Set
  End Property

#Region "Page Layout"
  ''' <summary>Report Layout (Landscape) </summary>
  <System.ComponentModel.DefaultValueAttribute(False)> _
  <System.ComponentModel.CategoryAttribute("Page Layout")> _
  <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
  Public Property Landscape() As Boolean
     Get
        Return m_bLandscape
     End Get
     Set(ByVal Value As Boolean)
        If Not m_bReadOnly Then m_bLandscape = Value
     End Set
  End Property

  ''' <summary>Report Layout (OptionForm) </summary>
  <System.ComponentModel.BrowsableAttribute(False)> _
  Public Property OptionForm() As String
     Get
        Return m_szOptionForm
     End Get
     Set(ByVal Value As String)
        If Not m_bReadOnly Then m_szOptionForm = Value
     End Set
  End Property

  ''' <summary>Report Layout (Paper Size)</summary>
  <System.ComponentModel.TypeConverter(GetType(CPaperSizeTypeConverter)), _
   System.ComponentModel.CategoryAttribute("Page Layout"), _
   System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
  Public Property PaperSize() As Printing.PaperSize
     Get
        If m_objPaperSize Is Nothing AndAlso m_nPaperKind <> Nothing Then
           Me.SetPaperSize()
        End If

        Return m_objPaperSize
     End Get
     Set(ByVal Value As Printing.PaperSize)
        m_objPaperSize = Value

        ' Since the Paper Size was just changed, manually set the Paper Width and Height.
        Me.SetPaperWidthHeight()

        ' Refresh the property information because PaperWidth and PaperHeight may have changed.
        System.ComponentModel.TypeDescriptor.Refresh(Me)
     End Set
  End Property

  ''' <summary>Report Layout (Paper Kind) </summary>
  <System.ComponentModel.CategoryAttribute("Page Layout"), _
     System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All), _
     System.ComponentModel.DefaultValue(GetType(System.Drawing.Printing.PaperKind), "Letter"), _
     System.ComponentModel.TypeConverter(GetType(CPaperKindTypeConverter))> _
  Public Property PaperKind() As Printing.PaperKind
     Get
        Return m_nPaperKind
     End Get
     Set(ByVal Value As Printing.PaperKind)
        If (Not m_objParent.FixedPaperSize) AndAlso Value <> m_nPaperKind Then
           m_nPaperKind = Value
           Me.SetPaperSize()
           Me.SetPaperWidthHeight()

           ' Refresh the property information because valid PaperSize may have changed.
           System.ComponentModel.TypeDescriptor.Refresh(Me)
        End If
     End Set
  End Property

  ''' <summary>Report Layout (Paper Width)</summary>
  <System.ComponentModel.CategoryAttribute("Page Layout")> _
  Public Property PaperWidth() As Single
     Get
        If m_objPaperSize Is Nothing AndAlso m_nPaperKind <> Nothing Then
           Me.SetPaperSize()
        End If

        If m_objPaperSize Is Nothing Then Return m_sPaperWidth
        Return CSng(m_objPaperSize.Width / 100)
     End Get
     Set(ByVal Value As Single)
        If (Not m_objParent.FixedPaperSize) AndAlso m_nPaperKind = Nothing AndAlso Value <= 1000 Then
           m_sPaperWidth = Value
        End If
     End Set
  End Property

  ''' <summary>Report Layout (Paper Height) </summary>
  <System.ComponentModel.CategoryAttribute("Page Layout")> _
  Public Property PaperHeight() As Single
     Get
        If m_objPaperSize Is Nothing AndAlso m_nPaperKind <> Nothing Then
           Me.SetPaperSize()
        End If

        If m_objPaperSize Is Nothing Then Return m_sPaperHeight
        Return CSng(m_objPaperSize.Height / 100)
     End Get
     Set(ByVal Value As Single)
        If (Not m_objParent.FixedPaperSize) AndAlso m_nPaperKind = Nothing AndAlso Value <= 1000 Then
           m_sPaperHeight = Value
        End If
     End Set
  End Property

  ''' <summary>Report Layout (Print Width)</summary>
  <System.ComponentModel.CategoryAttribute("Page Layout")> _
  Public ReadOnly Property PrintWidth() As Single
     Get
        Dim sWidth As Single
        If m_bLandscape Then
           sWidth = Me.PaperHeight
        Else
           sWidth = Me.PaperWidth
        End If
        sWidth -= m_sMarginLeft
        sWidth -= m_sMarginRight
        Return sWidth
     End Get
  End Property

  ''' <summary>Report Layout (Margin Left) </summary>
  <System.ComponentModel.DefaultValueAttribute(gc_sMarginDefault)> _
  <System.ComponentModel.CategoryAttribute("Page Layout")> _
  <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
  Public Property MarginLeft() As Single
     Get
        Return m_sMarginLeft
     End Get
     Set(ByVal Value As Single)
        If Not m_bReadOnly Then m_sMarginLeft = Value
     End Set
  End Property

  ''' <summary>Report Layout (Margin Right) </summary>
  <System.ComponentModel.DefaultValueAttribute(gc_sMarginDefault)> _
  <System.ComponentModel.CategoryAttribute("Page Layout")> _
  <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
  Public Property MarginRight() As Single
     Get
        Return m_sMarginRight
     End Get
     Set(ByVal Value As Single)
        If Not m_bReadOnly Then m_sMarginRight = Value
     End Set
  End Property

  ''' <summary>Report Layout (Margin Top) </summary>
  <System.ComponentModel.DefaultValueAttribute(gc_sMarginDefault)> _
  <System.ComponentModel.CategoryAttribute("Page Layout")> _
  <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
  Public Property MarginTop() As Single
     Get
        Return m_sMarginTop
     End Get
     Set(ByVal Value As Single)
        If Not m_bReadOnly Then m_sMarginTop = Value
     End Set
  End Property

  ''' <summary>Report Layout (Margin Bottom) </summary>
  <System.ComponentModel.DefaultValueAttribute(gc_sMarginDefault)> _
  <System.ComponentModel.CategoryAttribute("Page Layout")> _
  <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
  Public Property MarginBottom() As Single
     Get
        Return m_sMarginBottom
     End Get
     Set(ByVal Value As Single)
        If Not m_bReadOnly Then m_sMarginBottom = Value
     End Set
  End Property
#End Region

  ''' <summary>Report Information (Report Name) </summary>
  <System.ComponentModel.CategoryAttribute("(Name)")> _
  Public Property Name() As String
     Get
        Return m_szName
     End Get
     Set(ByVal Value As String)
        If Not m_bReadOnly Then m_szName = Value
     End Set
  End Property

  ''' <summary> Static Fields
  ''' <value></value>
  ''' </summary>
  ''' <remarks> True = report cannot be changed when selected in the Report Designer.</remarks>
  <System.ComponentModel.BrowsableAttribute(False)> _
  Public ReadOnly Property [Static]() As Boolean
     Get
        Return m_bStatic
     End Get
  End Property
#End Region

#Region "Public/Friend Methods"

  ''' <summary>Load the Report data from the passed data row into the object</summary>
  Friend Sub LoadData(ByVal dr As DataRow)
     Try
        With dr.Table.Columns
           If .Contains("ReportID") Then m_nID = CType(dr.Item("ReportID"), Integer)
           If .Contains("Name") Then m_szName = dr.Item("Name").ToString
           If .Contains("OptionForm") Then m_szOptionForm = dr.Item("OptionForm").ToString
           If .Contains("Landscape") Then m_bLandscape = CBool(dr.Item("Landscape"))
           If .Contains("MarginLeft") Then m_sMarginLeft = CSng(dr.Item("MarginLeft"))
           If .Contains("MarginRight") Then m_sMarginRight = CSng(dr.Item("MarginRight"))
           If .Contains("MarginTop") Then m_sMarginTop = CSng(dr.Item("MarginTop"))
           If .Contains("MarginBottom") Then m_sMarginBottom = CSng(dr.Item("MarginBottom"))
           Dim nPrevKind As Printing.PaperKind = m_nPaperKind
           If .Contains("PaperKind") Then m_nPaperKind = CType(NullToValue(dr.Item("PaperKind"), Printing.PaperKind.Letter), Printing.PaperKind)
           If .Contains("PaperWidth") Then m_sPaperWidth = CSng(NullToValue(dr.Item("PaperWidth"), 0))
           If .Contains("PaperHeight") Then m_sPaperHeight = CSng(NullToValue(dr.Item("PaperHeight"), 0))
           If .Contains("ReadOnly") Then m_bReadOnly = CBool(dr.Item("ReadOnly"))
           If .Contains("Static") Then m_bStatic = CBool(NullToValue(dr.Item("Static"), False))
           If .Contains("OptionalCondition") Then m_szOptionalCondition = dr.Item("OptionalCondition").ToString
           If .Contains("OptionFormNamespace") Then m_szOptionFormNamespace = dr.Item("OptionFormNamespace").ToString
           If .Contains("DateCreated") AndAlso Not dr.IsNull("DateCreated") Then m_dtCreated = CType(dr.Item("DateCreated"), Date)
           If .Contains("LastUpdated") AndAlso Not dr.IsNull("LastUpdated") Then m_dtUpdated = CType(dr.Item("LastUpdated"), Date)
           If .Contains("LastRun") AndAlso Not dr.IsNull("LastRun") Then m_dtRun = CType(dr.Item("LastRun"), Date)
           If .Contains("FromTemplate") AndAlso Not dr.IsNull("FromTemplate") Then m_bFromTemplate = CBool(dr.Item("FromTemplate"))
           If .Contains("FromGARMEREXServer") AndAlso Not dr.IsNull("FromGARMEREXServer") Then m_bFromGARMEREXServer = CBool(dr.Item("FromGARMEREXServer"))

           ' Get the Printer Name from the passed-in Data Row.
           ' Query against all installed Printers to see that it is
           ' an installed printer of the machine.  If it is not an installed printer, do not populate the
           ' PrinterName variable to allow the computer default to be used instead.
           If .Contains("PrinterName") Then
              If dr.IsNull("PrinterName") Then
                 m_szPrinter = Nothing
              Else
                 Dim szPrinter As String = dr.Item("PrinterName").ToString
                 For Each szprinterName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                    If String.Compare(szprinterName, szPrinter, True) = 0 Then

                       m_szPrinter = szPrinter
                       Exit For
                    End If
                 Next
              End If
           End If

           ' Get the Paper Size from the passed-in Data Row.
           ' Query against all installed Printers Paper Sizes to see that it is a Paper Size supported by the
           ' installed printer. If it is not a supported Paper Size, it is ignored; and the default Paper Size will need
           ' to be set by the user later.
           If .Contains("PaperSize") Then
              m_objPaperSize = Nothing
              If Not dr.IsNull("PaperSize") Then
                 Dim szPaperSize As String = dr.Item("PaperSize").ToString
                 Dim printer As New System.Drawing.Printing.PrinterSettings
                 If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(m_szPrinter) Then printer.PrinterName = m_szPrinter
                 For Each objPaperSize As System.Drawing.Printing.PaperSize In printer.PaperSizes
                    If String.Compare(objPaperSize.PaperName, szPaperSize, True) = 0 Then
                       m_objPaperSize = objPaperSize
                       Exit For
                    End If
                 Next
              End If
           End If

           ' Just in case we did not get something above, set a default.
           If m_sPaperWidth = Nothing Then
              If m_nPaperKind <> Nothing Then
                 m_sPaperWidth = Me.PaperWidth
              Else
                 m_sPaperWidth = gc_sPaperWidth
              End If
           End If
           If m_sPaperHeight = Nothing Then
              If m_nPaperKind <> Nothing Then
                 m_sPaperHeight = Me.PaperHeight
              Else
                 m_sPaperHeight = gc_sPaperHeight
              End If
           End If
        End With
     Catch ex As Exception
        Throw New ReportEngineException(ex)
     End Try
  End Sub

  ''' <summary> Update the Report in the database </summary>
  Public Sub Update()
     Try
        Dim dtUpdated As Date = m_dtUpdated 'in case of error, make sure the date updated is not changed!
        If Not Me.IsUnique() Then Throw New ReportEngineException(New UniqueIndexException("Report Name")) 'Name must be unique; NO NULLS!
        Dim szCnn As String
        szCnn = m_objParent.Parent().ReportDatabaseConnectionString
        Dim objcnn As New OleDb.OleDbConnection(szCnn)
        objcnn.Open()
        ' Begin a Transaction for both the Report and Report Sections/Fields related objects.
        ' Either perform a complete Rollback (no changes) or Commit (all changes);
        ' No partial entries!
        Dim objTrans As OleDb.OleDbTransaction = objcnn.BeginTransaction
        If m_dtUpdated = DateNull Then
           m_dtUpdated = Date.Now
        End If
        If m_dtCreated = DateNull Then
           m_dtCreated = Date.Now
        End If
        Try
           Dim objcmd As OleDb.OleDbCommand
           ' INSERT - use current date as last update; use report id generated by the insert.
           ' UPDATE - use passed date for Report update; use passed report id.
           If m_nID = Nothing Then
              objcmd = New OleDb.OleDbCommand("ReportInsert")
           Else
              objcmd = New OleDb.OleDbCommand("ReportUpdate")
              objcmd.Parameters.Add("nReportID", m_nID)
           End If
           With objcmd.Parameters
              .Add("nGroupID", m_objParent.ID)
              .Add("szName", OleDb.OleDbType.VarChar, 255)
              objcmd.Parameters("szName").Value = m_szName
              .Add("szOptionForm", OleDb.OleDbType.VarChar, 255)
              If m_szOptionForm Is Nothing Then
                 objcmd.Parameters("szOptionForm").Value = DBNull.Value
              Else
                 objcmd.Parameters("szOptionForm").Value = m_szOptionForm
              End If
              .Add("bReadOnly", m_bReadOnly)
              .Add("bLandscape", m_bLandscape)
              .Add("nMarginLeft", m_sMarginLeft)
              .Add("nMarginRight", m_sMarginRight)
              .Add("nMarginTop", m_sMarginTop)
              .Add("nMarginBottom", m_sMarginBottom)
              .Add("nPaperKind", CInt(m_nPaperKind))
              .Add("nPaperWidth", m_sPaperWidth)
              .Add("nPaperHeight", m_sPaperHeight)
              If m_objParent.Parent.TrackingFieldsExist Then
                 .Add("szPrinterName", OleDb.OleDbType.VarChar, 255)
                 If GARMEREX.Infrastructure.Utilities.General.StringEmpty(m_szPrinter) Then
                    objcmd.Parameters("szPrinterName").Value = DBNull.Value
                 Else
                    ' Get default printer and compare to see if the names are the same.
                    ' If they are the same, store a NULL in the database, to indicate to use default printer.
                    Dim printerDefault As New System.Drawing.Printing.PrinterSettings
                    If String.Compare(printerDefault.PrinterName, m_szPrinter, True) = 0 Then
                       m_szPrinter = Nothing
                       objcmd.Parameters("szPrinterName").Value = DBNull.Value
                    Else
                       objcmd.Parameters("szPrinterName").Value = m_szPrinter
                    End If
                 End If
                 .Add("bFromTemplate", m_bFromTemplate)
                 .Add("bFromGARMEREXServer", m_bFromGARMEREXServer)
                 If m_nID = Nothing Then
                    .Add("dtCreated", OleDb.OleDbType.Date)
                    objcmd.Parameters("dtCreated").Value = m_dtCreated

                    .Add("dtUpdated", OleDb.OleDbType.Date)
                    objcmd.Parameters("dtUpdated").Value = m_dtUpdated

                    .Add("dtRun", OleDb.OleDbType.Date)
                    objcmd.Parameters("dtRun").Value = m_dtRun
                 End If
                 .Add("szPaperSize", OleDb.OleDbType.VarChar, 255)
                 ' Only a Custom Paper Size (no specific Paper Kind) is saved with the Report by its name.
                 If m_objPaperSize Is Nothing OrElse m_nPaperKind <> Nothing Then
                    objcmd.Parameters("szPaperSize").Value = DBNull.Value
                 Else
                    objcmd.Parameters("szPaperSize").Value = m_objPaperSize.PaperName
                 End If
              End If
           End With

           ' Insert or Update Report, if successful, store new/updated value.
           If m_nID = Nothing Then
              m_nID = GARMEREX.Infrastructure.ADO.OLEDB.ExecuteStoredProcWithIdentity(objcmd, objTrans)
           Else
              GARMEREX.Infrastructure.ADO.OLEDB.ExecuteStoredProc(objcmd, objTrans)
              m_dtUpdated = Date.Now
           End If
           objcmd.Dispose()
           objcmd = Nothing

           If Not m_objSections Is Nothing Then
              Dim sbQuery As New System.Text.StringBuilder
              Dim sbQuerySection As New System.Text.StringBuilder
              Dim nSection As Integer

              ' Update each Section (group header/group footer must be updated separately to maintain
              ' the position value).  This part of the Update will also provide us with the list of Sections
              ' that must be kept in the database.
              For Each objSection As CSection In Me.Sections
                 Select Case objSection.Section
                    Case ReportSectionType.GroupFooter
                       nSection -= 1
                       With CType(objSection, CSectionGroup)
                          .Position = nSection
                          .Update(objTrans)
                       End With
                    Case ReportSectionType.GroupHeader
                       With CType(objSection, CSectionGroup)
                          .Position = nSection
                          .Update(objTrans)
                       End With
                       nSection += 1
                    Case Else
                       objSection.Update(objTrans)
                 End Select

                 If sbQuerySection.Length > 0 Then sbQuerySection.Append(",")
                 sbQuerySection.Append(objSection.ID)
              Next

              ' Delete all Sections not in the query list.  The query list is All Sections CONTAINED in the
              ' actual report; those not contained in the report, should be deleted.
              sbQuery.Append("DELETE FROM ReportSection WHERE ReportID = ")
              sbQuery.Append(m_nID)
              If sbQuerySection.Length > 0 Then
                 sbQuery.Append(" AND NOT SectionID IN (")
                 sbQuery.Append(sbQuerySection.ToString)
                 sbQuery.Append(")")
              End If
              ExecuteSQL(sbQuery.ToString(), objTrans)
           End If

           ' Delete all original ReportSort information, then rewrite the ReportSort
           ' information for the Report.
           If Not m_objSortFields Is Nothing Then
              Dim objCmdSortDelete As OleDb.OleDbCommand = New OleDb.OleDbCommand("ReportSortDelete")
              objCmdSortDelete.Parameters.Add("nReportID", m_nID)
              GARMEREX.Infrastructure.ADO.OLEDB.ExecuteStoredProc(objCmdSortDelete, objTrans)
              objCmdSortDelete.Dispose()
              objCmdSortDelete = Nothing

              Dim objCmdSortInsert As OleDb.OleDbCommand = New OleDb.OleDbCommand("ReportSortInsert")
              With objCmdSortInsert.Parameters
                 .Add("nReportID", m_nID)
                 .Add("nFieldID", OleDb.OleDbType.Integer)
                 .Add("bSortAscending", OleDb.OleDbType.Boolean)
                 .Add("nPosition", OleDb.OleDbType.Integer)
                 .Add("szPivotValue", OleDb.OleDbType.VarChar, 255)
              End With
              Dim nPos As Integer = 1
              For Each objField As CSortField In Me.SortFields
                 With objCmdSortInsert
                    .Parameters("nFieldID").Value = objField.FieldID
                    .Parameters("bSortAscending").Value = objField.SortAscending
                    .Parameters("nPosition").Value = nPos
                    If objField.PivotValue Is Nothing Then
                       .Parameters("szPivotValue").Value = ""
                    Else
                       .Parameters("szPivotValue").Value = objField.PivotValue
                    End If
                 End With
                 GARMEREX.Infrastructure.ADO.OLEDB.ExecuteStoredProc(objCmdSortInsert, objTrans)
                 nPos += 1
              Next
           End If

           objTrans.Commit()
        Catch ex As Exception
           Try
              ' Error part way through updating the report, rollback the report and make no changes!
              ' Also, reset the date updated field since the error in the update should not change it!
              m_dtUpdated = dtUpdated
              objTrans.Rollback()
           Catch 'ignore rollback errors, just throw original error.
           End Try
           Throw New ReportEngineException(ex)
        Finally
           objTrans = Nothing
           objcnn.Close()
           objcnn.Dispose()
           objcnn = Nothing
        End Try
     Catch ex As Exception
        Throw New ReportEngineException(ex)
     End Try
  End Sub

  ''' <summary> Load the Report's Sections from the database </summary>
  Friend Sub LoadSections(Optional ByVal dtSection As DataTable = Nothing, _
                          Optional ByVal dtField As DataTable = Nothing, _
                          Optional ByVal dtConcat As DataTable = Nothing, _
                          Optional ByVal bComplete As Boolean = False)
     Dim objCnn As OleDb.OleDbConnection
     Try
        Dim dr As DataRow, dsSection As DataSet
        Dim objCmd As OleDb.OleDbCommand
        Dim objSection As CSection
        Dim objField As CField
        Dim htConcat As New Hashtable
        If dtSection Is Nothing OrElse dtField Is Nothing Then
           objCnn = New OleDb.OleDbConnection(m_objParent.Parent().ReportDatabaseConnectionString)
           objCnn.Open()
        End If
        m_objSections = New CSections(Me)
        m_objSortFields = New CSortFields(Me)

        ' If ReportSection Data Table was not passed to routine,
        ' Retrieve list of Sections (with SectionType) from the database.
        If dtSection Is Nothing Then
           objCmd = New OleDb.OleDbCommand("ReportSectionList")
           objCmd.CommandType = CommandType.StoredProcedure
           objCmd.Parameters.Add("nReportID", m_nID)
           dsSection = GARMEREX.Infrastructure.ADO.OLEDB.ExecuteStoredProcWithQuery(objCmd, objCnn)
           objCmd.Connection = Nothing
           objCmd.Dispose()
           objCmd = Nothing
           If dsSection.Tables.Count > 0 Then dtSection = dsSection.Tables(0)
        End If

        If Not dtSection Is Nothing Then
           ' Read each ReportSection and create, at that time, a group header or footer object
           ' incrementing or decrementing the position of the group as needed.

           ' Each Section's specific information must now be retrieved (some of which may already be loaded).
           Dim nSectionPosition As Integer = 0
           Dim objSectionGroup As CSectionGroup
           For Each dr In dtSection.Rows
              ' First create the proper type of Section object depending on the Section Type.
              ' For Group Headers and Footers, the position value will be kept by adjusting the level.
              ' Group Footers will start at the lowest level of group; the sub GroupHeaders will increment
              ' the Group Header level in the Footers as necessary.
              Select Case CType(dr("SectionType"), ReportSectionType)
                 Case ReportSectionType.GroupFooter
                    objSection = New CSectionGroupFooter(Me)
                    objSectionGroup = CType(objSection, CSectionGroup)
                    nSectionPosition -= 1
                    m_objSections.Add(objSectionGroup, nSectionPosition)
                 Case ReportSectionType.GroupHeader
                    objSection = New CSectionGroupHeader(Me)
                    objSectionGroup = CType(objSection, CSectionGroup)
                    m_objSections.Add(objSectionGroup, nSectionPosition)
                    nSectionPosition += 1
                 Case Else
                    ' All other "Single Section per Report" (i.e., Detail, PT, PH, RT, RF, PF) will already
                    ' exist in the collection. Retrieve the object by Type.
                    ' The use of this Find routine will set the report pointer for each object.
                    objSection = m_objSections.Find(CType(dr("SectionType"), ReportSectionType), 0)
              End Select
              objSection.LoadData(dr)
           Next
           If Not dsSection Is Nothing Then dsSection.Dispose()
           dsSection = Nothing

           ' If ReportSectionField Data Table was not passed to routine,
           ' Retrieve list of Fields (for all Sections) from the database.
           If dtField Is Nothing Then
              objCmd = New OleDb.OleDbCommand("ReportSectionFieldList")
              objCmd.CommandType = CommandType.StoredProcedure
              objCmd.Parameters.Add("nReportID", m_nID)
              dsSection = GARMEREX.Infrastructure.ADO.OLEDB.ExecuteStoredProcWithQuery(objCmd, objCnn)
              If dsSection.Tables.Count > 0 Then dtField = dsSection.Tables(0)
              objCmd.Connection = Nothing
              objCmd.Dispose()
              objCmd = Nothing
           End If

           ' ReportSectionField List successfully retrieved, begin to process the List.
           ' First determine what type of Field it is, then have the Field load its own information.
           ' (Fields of the same Section are grouped together in order.)
           If Not dtField Is Nothing Then
              Dim nSectionID As Integer
              For Each dr In dtField.Rows
                 If nSectionID <> CType(dr("SectionID"), Integer) Then
                    objSection = Me.Sections.Find(CType(dr("SectionID"), Integer))
                 End If
                 objField = Nothing
                 Select Case CType(dr("FieldType"), ReportFieldTypes)
                    Case ReportFieldTypes.Database, ReportFieldTypes.Calculated
                       objField = New CFieldDatabase(objSection)
                    Case ReportFieldTypes.FreeText
                       objField = New CFieldFreeText(objSection)
                    Case ReportFieldTypes.Line
                       objField = New CFieldLine(objSection)
                    Case ReportFieldTypes.Logo
                       objField = New CFieldLogo(objSection)
                    Case ReportFieldTypes.Specialty
                       objField = New CFieldSpecialty(objSection)
                    Case ReportFieldTypes.Shape
                       objField = New CFieldShape(objSection)
                    Case ReportFieldTypes.Concatenation
                       objField = New CFieldConcat(objSection)
                       ' Store the object (with ID as the key for the Hashtable) for any concatenation field.
                       ' The Hashtable is used during the 2nd step of loading the Concatenated Options.
                       htConcat.Add(CType(dr("SectionFieldID"), Integer), objField)
                 End Select

                 ' If a Field was created, load the Field and add it to the Section.
                 If Not objField Is Nothing Then
                    objField.LoadData(dr)
                    objSection.Fields().Add(objField)
                 End If
              Next

              ' If ConcatenationOptions Data Table was not passed to routine,
              ' Retrieve list of Concatenation Options (for all Sections) from the database.
              If dtConcat Is Nothing Then
                 objCmd = New OleDb.OleDbCommand("ReportSectionFieldConcatList")
                 objCmd.CommandType = CommandType.StoredProcedure
                 objCmd.Parameters.Add("nReportID", m_nID)
                 dsSection = GARMEREX.Infrastructure.ADO.OLEDB.ExecuteStoredProcWithQuery(objCmd, objCnn)
                 If dsSection.Tables.Count > 0 Then dtConcat = dsSection.Tables(0)
                 objCmd.Connection = Nothing
                 objCmd.Dispose()
                 objCmd = Nothing
              End If

              ' ConcatenationOptions List successfully retrieved, begin to process the List.
              ' First determine if the options are for an already existing Concatenation Field Type
              ' Use the ID for the Concatenation Field Type as the key for the Hashtable to get the
              ' appropriate Concatenation Field.
              ' Then add the option to the appropriate collection within the field.
              If Not dtConcat Is Nothing Then
                 Dim nConcatID As Integer
                 Dim objFieldConcat As CFieldConcat
                 Dim objConcatItem As CFieldConcatItem
                 For Each dr In dtConcat.Rows
                    If nConcatID <> CType(dr("SectionFieldID"), Integer) Then
                       nConcatID = CType(dr("SectionFieldID"), Integer)
                       objFieldConcat = CType(htConcat(nConcatID), CFieldConcat)
                    End If
                    objConcatItem = New CFieldConcatItem(objFieldConcat)
                    objConcatItem.LoadData(dr)
                    objFieldConcat.Items.Add(objConcatItem)
                 Next
              End If
           End If
           If Not dsSection Is Nothing Then dsSection.Dispose()
           dsSection = Nothing

           If objCnn Is Nothing Then
              objCnn = New OleDb.OleDbConnection(m_objParent.Parent().ReportDatabaseConnectionString)
              objCnn.Open()
           End If
           objCmd = New OleDb.OleDbCommand("ReportSortList")
           objCmd.CommandType = CommandType.StoredProcedure
           objCmd.Parameters.Add("nReportID", m_nID)
           dsSection = GARMEREX.Infrastructure.ADO.OLEDB.ExecuteStoredProcWithQuery(objCmd, objCnn)
           Dim dtSort As DataTable
           If dsSection.Tables.Count > 0 Then dtSort = dsSection.Tables(0)

           Dim objAvailField As CAvailableField
           For Each dr In dtSort.Rows
              objAvailField = m_objParent.AvailableFields.Find(CType(dr("FieldID"), Integer))
              m_objSortFields.Add(objAvailField, CBool(NullToValue(dr("SortAscending"), 0)), dr("PivotValue").ToString)
           Next
           dsSection.Dispose()
           dsSection = Nothing

           If Not objCnn Is Nothing Then
              objCnn.Close()
              objCnn.Dispose()
              objCnn = Nothing
           End If
        End If

        ' Purge the IDs from all objects when creating a Copy of the report.
        If bComplete Then
           For Each objSection In Me.Sections
              For Each objField In objSection.Fields
                 objField.ID = Nothing
                 If objField.FieldType = ReportFieldTypes.Concatenation Then
                    With CType(objField, CFieldConcat)
                       For Each objConcatField As CFieldConcatItem In .Items
                          objConcatField.ID = Nothing
                       Next
                    End With
                 End If
              Next
              objSection.ID = Nothing
           Next
        End If
     Catch ex As Exception
        Throw New ReportEngineException(ex)
     Finally
        If Not objCnn Is Nothing Then
           objCnn.Close()
           objCnn.Dispose()
           objCnn = Nothing
        End If
     End Try
  End Sub

  ''' <summary> Checks to see if ReportName is Unique for the Report Group </summary>
  Public Function IsUnique(Optional ByVal szName As String = Nothing) As Boolean
     Try
        If szName Is Nothing Then szName = m_szName
        Return ReportIsUnique(szName, m_nID, m_objParent.ID, m_objParent.Parent.ReportDatabaseConnectionString)
     Catch ex As Exception
        Throw New ReportEngineException(ex)
     End Try
  End Function

  ''' <summary> Gets the unique name. </summary>
  ''' <remarks> Finds a unique name based on the report name by adding a number at the end of the name. </remarks>
  Public Function GetUniqueName() As String
     Dim szName As String = m_szName
     Dim nVal As Integer = 2
     While Not ReportIsUnique(szName, m_nID, m_objParent.ID, m_objParent.Parent.ReportDatabaseConnectionString)
        szName = m_szName & " (" & nVal & ")"
        nVal += 1
     End While
     Return szName
  End Function

  ''' <summary>Sets the Run Date for the Report to the current Date/Time</summary>
  Public Sub SetLastRunDate()
     Dim szCnn As String = m_objParent.Parent.ReportDatabaseConnectionString
     m_dtRun = Date.Now
     Dim objcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("ReportLastRun")
     objcmd.Parameters.Add("nReportID", m_nID)

     ' Update Report Last Run date field in the database.
     GARMEREX.Infrastructure.ADO.OLEDB.ExecuteStoredProc(objcmd, szCnn)
  End Sub

  ''' <summary> Sections in the report (read only)</summary>
  ''' <remarks>Used for reading/changing properties only.</remarks>
  Public Function Sections() As Infrastructure.Reports.CSections
     If m_objSections Is Nothing Then Me.LoadSections()
     Return m_objSections
  End Function

  ''' <summary> Sort fields in the report (read only)</summary>
  Public Function SortFields() As CSortFields
     If m_objSortFields Is Nothing Then Me.LoadSections()
     Return m_objSortFields
  End Function
  ''' <summary> Sets the Sort Fields collection. </summary>
  ''' <remarks> Used only when the object is to be discarded (e.g., User selected 'Cancel'), 
  ''' This is the very same collection as when the Sort option was power, so it needs to be
  ''' refreshed that very same way. </remarks>
  Friend Sub SetSortFields(ByVal objSortFields As Infrastructure.Reports.CSortFields)
     If Not m_objSortFields Is Nothing Then m_objSortFields.Dispose()
     m_objSortFields = Nothing
     m_objSortFields = objSortFields
  End Sub
#End Region

#Region "Private methods"
  ''' <summary> Sets the Paper Width and Height variable to that of the current (Valid) Paper Size. </summary>
  Friend Sub SetPaperWidthHeight()
     If Not m_objPaperSize Is Nothing Then
        m_sPaperHeight = m_objPaperSize.Height / 100.0F
        m_sPaperWidth = m_objPaperSize.Width / 100.0F
     End If
  End Sub

  ''' <summary> Sets the value for the PaperSize parameter based on the Report's PrinterName. </summary>
  ''' <remarks> 
  ''' The method should be called when the Report is opened or the Printer is changed.
  ''' The only time the PaperSize property would be NULL is when no printer is installed,
  ''' the PaperKind is NULL (custom) and there is no saved custom paper size in the database.
  ''' </remarks>
  Friend Sub SetPaperSize()
     Dim szCustomPaper As String
     If Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
        m_objPaperSize = Nothing
     Else
        If m_nPaperKind <> Nothing OrElse Not m_objPaperSize Is Nothing Then
           If Not m_objPaperSize Is Nothing AndAlso m_nPaperKind = Nothing Then
              szCustomPaper = m_objPaperSize.PaperName
           End If
           Dim objSize As System.Drawing.Printing.PaperSize
           Dim printer As New System.Drawing.Printing.PrinterSettings
           If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(m_szPrinter) Then
              printer.PrinterName = m_szPrinter
           End If
           m_objPaperSize = Nothing
           For Each objSize In printer.PaperSizes
              If objSize.Kind <> Nothing Then  'Paper Kind Specified
                 If objSize.Kind = m_nPaperKind Then
                    m_objPaperSize = objSize
                    Exit For
                 End If
              Else 'PaperSize is a Custom Specified Paper Size
                 If objSize.Kind = Nothing AndAlso (String.Compare(objSize.PaperName, szCustomPaper, True) = 0) Then
                    m_objPaperSize = objSize
                    Exit For
                 End If
              End If
           Next
        End If
     End If
     Me.SetPaperWidthHeight()
  End Sub

  ''' <summary> Edits the Report. (returns whether user hits SAVE or not) </summary>
  Public Function EditReport() As Boolean
     Dim bRet As Boolean = False

     ' If this is a New Report; ask for report name.

     If m_nID = Nothing Then
        Dim szName As String
        szName = ReportGetName(m_objParent.ID, m_szName, m_objParent.Parent.ReportDatabaseConnectionString)
        bRet = (Not szName Is Nothing AndAlso szName.Length > 0)
        If bRet Then m_szName = szName
     Else
        bRet = True
     End If
     If bRet Then
        SetWaitCursor(True)
        Dim frmRptDef As Infrastructure.Reports.frmReportDesigner = New frmReportDesigner(Me)
        SetWaitCursor(False)
        Dim dlgRet As DialogResult
        dlgRet = Infrastructure.Utilities.Forms.SetupModalDialog(frmRptDef, True, Nothing)
        bRet = (dlgRet = System.Windows.Forms.DialogResult.OK)
     End If
     EditReport = bRet
  End Function

  ''' <summary> Copies the Report. </summary>
  Public Function Copy() As CReport
     Dim frmCreate As Infrastructure.Reports.frmCopyReport = New Infrastructure.Reports.frmCopyReport(m_objParent.Parent.ReportGroups(), Me)

     ' Display the form and perform the insert (based on action)
     If Infrastructure.Utilities.Forms.SetupModalDialog(frmCreate, False, Nothing) = DialogResult.OK Then
        Copy = frmCreate.NewReport
     End If

     ' Close the Form and release the form from memory.
     frmCreate.Close()
     frmCreate.Dispose()
     frmCreate = Nothing
  End Function

  ''' <summary> Clear all of the report information (header and sections)</summary>
  Friend Sub Clear()
     m_bReadOnly = False
     m_szName = Nothing
     m_szOptionForm = Nothing
     m_bLandscape = False
     m_sMarginLeft = gc_sMarginDefault
     m_sMarginRight = gc_sMarginDefault
     m_sMarginTop = gc_sMarginDefault
     m_sMarginBottom = gc_sMarginDefault
     If Not m_nPaperKind = Printing.PaperKind.Letter Then
        m_nPaperKind = Printing.PaperKind.Letter
        m_objPaperSize = Nothing
     End If
     Me.KillObjects()
  End Sub

  ''' <summary> Reload the report (header and sections)</summary>
  Friend Sub Reload()
     ' Clear the reports information and collections
     Me.Clear()

     ' Load the report's information
     If m_nID > 0 Then
        Dim dt As DataTable
        dt = GetReportDataTable(m_objParent.Parent.ReportDatabaseConnectionString, m_objParent.ID, m_nID)
        If dt.Rows.Count > 0 Then
           Dim dr As DataRow
           dr = dt.Rows(0)
           Me.LoadData(dr)
        End If
     End If
  End Sub

  ''' <summary> Replaces the passed data table in the dataset with its Pivot table. </summary>
  Private Sub PivotReplaceTable(ByRef dsTables As DataSet, ByVal dtPassed As DataTable, _
                                ByVal dcCol As DataColumn, ByVal dcValue() As DataColumn)
     Dim colPass() As DataColumn
     Dim nCol, nPass As Integer
     Dim objArrayExemptColumns As New ArrayList

     If Not dtPassed Is Nothing AndAlso Not dcCol Is Nothing And Not dcValue Is Nothing Then
        objArrayExemptColumns.Add(dcCol)
        For nCol = 0 To dcValue.Length - 1
           objArrayExemptColumns.Add(dcValue(nCol))
        Next
        For Each dcPassCol As DataColumn In dtPassed.Columns
           If Not objArrayExemptColumns.Contains(dcPassCol) Then
              ReDim Preserve colPass(nPass)
              colPass(nPass) = dcPassCol
              nPass += 1
           End If
        Next

        Dim dt As DataTable
        dt = GARMEREX.Infrastructure.ADO.DataTableFunctions.CreatePivotTable(dtPassed, dcCol, colPass, dcValue)
        dt.TableName = dtPassed.TableName
        dsTables.Tables.Remove(dtPassed)
        dsTables.Tables.Add(dt)
     End If
  End Sub

  ''' <summary> Any tables in the dataset needing to be pivoted will be processed here.</summary>
  Private Sub PivotDataSetTables(ByRef dsTables As DataSet, _
                                 ByVal objArrayDataTables As ArrayList, _
                                 ByVal objGARMEREXFields As CGHINReportFields, _
                                 ByVal nvParams As System.Collections.Specialized.NameValueCollection)
     ' Get list of columns for all pivot tables needed for the report
     Dim dtFields As DataTable = Me.Parent.GetPivotTableFields()

     ' Get a list of pivot tables needed for the report
     Dim dtPivot As DataTable = Me.Parent.GetPivotTablesToBeMade()

     ' First build all of the pivot only tables
     Dim dtPassed, dtReturn As DataTable
     For Each dr As DataRow In dtPivot.Rows
        Dim szDataTable As String = dr("DataTable").ToString

        'Only pivot datatables that we want, based on the selected fields.
        If objArrayDataTables.Contains(szDataTable.ToUpper) Then
           Dim szQuery As String = dr("PivotQuery").ToString
           If Not nvParams Is Nothing AndAlso szQuery.IndexOf("@") >= 0 Then
              Dim szParam, szValue As String
              For i As Integer = 0 To nvParams.Count - 1
                 szParam = "@"
                 szParam &= nvParams.Keys(i)
                 szValue = nvParams.Item(i)
                 If Not szValue Is Nothing Then szValue = szValue.Replace("'", "''")
                 szQuery = szQuery.Replace(szParam, szValue)
              Next
           End If
           If Me.Parent.Parent.UseSQLClient Then
              dtPassed = GARMEREX.Infrastructure.ADO.SQLServer.PopulateDataTable(szQuery, Me.Parent.Parent.DataConnectionString, 300)
           Else
              dtPassed = GARMEREX.Infrastructure.ADO.OLEDB.PopulateDataTable(szQuery, Me.Parent.Parent.DataConnectionString, 300)
           End If
           dtPassed.TableName = szDataTable
           dsTables.Tables.Add(dtPassed)
        End If
     Next

     Dim szDataTableOrig As String = Nothing
     Dim colPC As DataColumn
     Dim coldcPV() As DataColumn
     Dim ncolpc As Integer
     ' Now with all of the unpivoted tables, set all of their columns
     For Each dr As DataRow In dtFields.Rows
        Dim szColumn As String = dr("Column").ToString
        Dim szDataTable As String = dr("DataTable").ToString

        ' Begin with processing for a new DataTable.
        If String.Compare(szDataTable, szDataTableOrig, True) <> 0 Then
           ' First, process the last Table (does nothing first time through);
           ' Then get the table to process and set all variables.
           PivotReplaceTable(dsTables, dtReturn, colPC, coldcPV)
           szDataTableOrig = szDataTable
           dtReturn = Nothing
           If objArrayDataTables.Contains(szDataTableOrig.ToUpper) AndAlso dsTables.Tables.Contains(szDataTableOrig.ToUpper) Then dtReturn = dsTables.Tables(szDataTableOrig)
           ncolpc = 0
           coldcPV = Nothing
           colPC = Nothing
        End If

        ' Now process the column that is a Pivot or Pivot Column used in the report,
        ' if not, do not process.
        If Not dtReturn Is Nothing Then
           ' Check to (1) be sure that it is a Pivot Column or Pivot Value and
           '                (2) the table name matches as it could be changing.
           If CBool(GARMEREX.Infrastructure.ADO.OLEDB.NullToValue(dr("PivotColumn"), False)) Then
              colPC = dtReturn.Columns(szColumn)
           Else
              ReDim Preserve coldcPV(ncolpc)
              coldcPV(ncolpc) = dtReturn.Columns(szColumn)
              ncolpc += 1
           End If
        End If
     Next
     PivotReplaceTable(dsTables, dtReturn, colPC, coldcPV)
  End Sub

  ''' <summary> Join all other DB fields to datasets field. </summary>
  ''' <remarks> Only datasets that have fields that are being used in the report are joined.</remarks>
  Private Function JoinDatabaseWithDataset(ByVal dtDatabase As DataTable, ByVal dsObject As DataSet, ByVal dtJoin As DataTable) As DataTable
     Dim szDataTable As String = Nothing
     Dim dtResult As DataTable = dtDatabase
     Dim dtJoinDS As DataTable
     Dim colJoin(), colJoinDS() As DataColumn
     Dim nLevel As Integer
     Dim nJoinType As ReportJoinType
     For Each dr As DataRow In dtJoin.Rows
        Dim szDataTableNew As String = dr("DataTable").ToString
        If String.Compare(szDataTableNew, szDataTable, True) <> 0 Then
           szDataTable = szDataTableNew
           If Not dtJoinDS Is Nothing Then dtResult = Me.JoinDataTables(dtResult, dtJoinDS, colJoin, colJoinDS, nJoinType)
           nLevel = 0
           dtJoinDS = Nothing
           If dsObject.Tables.Contains(szDataTable.ToUpper) Then
              dtJoinDS = dsObject.Tables(szDataTable.ToUpper)
              nJoinType = CType(dr("JoinType"), ReportJoinType)
           End If
        End If
        If Not dtJoinDS Is Nothing Then
           ReDim Preserve colJoin(nLevel)
           ReDim Preserve colJoinDS(nLevel)
           Dim szSourceField As String = dr("SourceField").ToString
           If CType(dr("SourceFieldDB"), Boolean) Then
              szSourceField = String.Format("{0}_{1}", Me.m_objParent.FromClause, szSourceField)
           End If
           colJoin(nLevel) = dtResult.Columns(szSourceField)
           colJoinDS(nLevel) = dtJoinDS.Columns(dr("DataTableField").ToString)
           nLevel += 1
        End If
     Next
     If Not dtJoinDS Is Nothing Then dtResult = Me.JoinDataTables(dtResult, dtJoinDS, colJoin, colJoinDS, nJoinType)
     Return dtResult
  End Function

  ''' <summary> Join all columns in a datatable to another table. </summary>
  ''' <remarks> Datatable rows are only returned if they also exist in another table.</remarks>
  Private Function JoinDataTables(ByVal dtSource As DataTable, ByVal dtDatatable As DataTable, _
                                  ByVal dcSource() As DataColumn, ByVal dcDataTable() As DataColumn, _
                                  ByVal nJoinType As ReportJoinType) As DataTable
     'Translates the ReportJoinType to ADOJoinTable type.
     Dim nADOJoinType As GARMEREX.Infrastructure.ADO.DataTableFunctions.JoinDataTablesType
     Dim dtReturn As DataTable
     If nJoinType = ReportJoinType.RightJoin Then
        nADOJoinType = GARMEREX.Infrastructure.ADO.DataTableFunctions.JoinDataTablesType.LeftJoin
        dtReturn = GARMEREX.Infrastructure.ADO.DataTableFunctions.JoinDataTables(dtDatatable, dtSource, dcDataTable, dcSource, nADOJoinType, True, False)
     Else
        If nJoinType = ReportJoinType.LeftJoin Then
           nADOJoinType = GARMEREX.Infrastructure.ADO.DataTableFunctions.JoinDataTablesType.LeftJoin
        Else
           nADOJoinType = GARMEREX.Infrastructure.ADO.DataTableFunctions.JoinDataTablesType.InnerJoin
        End If
        dtReturn = GARMEREX.Infrastructure.ADO.DataTableFunctions.JoinDataTables(dtSource, dtDatatable, dcSource, dcDataTable, nADOJoinType, False, True)
     End If
     Return dtReturn
  End Function

  ''' <summary>Sets up the dataset to be used in the report.</summary>
  Private Function RunReportSetupDataSet(ByVal dsSource As System.Data.DataSet, ByRef objArrayDataTableList As ArrayList) As DataSet
     Dim nRow As Integer   'Used for While Loop dataset deletion.
     If Not dsSource Is Nothing AndAlso dsSource.Tables.Count > 0 Then
        RunReportSetupDataSet = dsSource.Copy
        'We need to delete datasets not being used in report.
        If Not RunReportSetupDataSet Is Nothing Then
           Do
              If objArrayDataTableList.Contains(RunReportSetupDataSet.Tables(nRow).TableName.ToUpper) Then
                 RunReportSetupDataSet.Tables(nRow).TableName = RunReportSetupDataSet.Tables(nRow).TableName.ToUpper
                 nRow += 1
              Else
                 RunReportSetupDataSet.Tables.RemoveAt(nRow)
              End If
           Loop While nRow < RunReportSetupDataSet.Tables.Count
        End If
     Else
        Return New DataSet
     End If

  End Function

  ''' <summary>Used to store information about the report and its fields.</summary>
  Private Class RunReportFieldsInformation
     Public DataTableList As ArrayList   'List of Data Tables to be used for query.
     Public SpecialtyRowCount As ArrayList  'List of types of specialty: Total Rows
     Public ConcatDB As ArrayList      'List of concatenated fields DB fields.
     Public Concat As ArrayList        'List of concatenated fields no DB fields.
     Public ReportFields As CGHINReportFields
     Public Sub New()
        Me.DataTableList = New ArrayList
        Me.SpecialtyRowCount = New ArrayList
        Me.ConcatDB = New ArrayList
        Me.Concat = New ArrayList
        Me.ReportFields = New CGHINReportFields
     End Sub
  End Class

  ''' <summary>Will go through all sections and fields in a report and set the most apporiate value.</summary>
  ''' <remarks>Reason to use this function is many fields are stored into a hash table; this routine will
  ''' be able to handle all of those fields instead of being repetitive of code.</remarks>
  Private Function RunReportSetupFields(ByRef objProgress As GARMEREX.Infrastructure.Reports.CReportEngine.RunReportProgressEventArgs, _
                                        ByVal bShowEvents As Boolean) As RunReportFieldsInformation
     Dim dtPivot As DataTable
     Dim bCol As Boolean

     Dim nPosition As Integer = 1
     Dim objRep As New RunReportFieldsInformation   'Object to pass back.

     Dim nSection As Integer
     Dim nSections As Integer = Me.Sections.Count
     For Each objSection As CSection In Me.Sections
        Select Case objSection.Section
           Case ReportSectionType.GroupHeader
              With CType(objSection, CSectionGroupHeader)
                 Dim objField As CGHINReportField
                 objField = Me.RunReportAddFieldToQuery(objRep.ReportFields, .AvailableField, True, .SortAscending, objRep.DataTableList, .PivotValue, nPosition, True)
                 nPosition += 1
                 If Not objField Is Nothing Then
                    If objField.FieldClause <> objField.SortClause Then
                       CType(objSection, CSectionGroupHeader).DataTableField = objField.SortFullName
                    Else
                       CType(objSection, CSectionGroupHeader).DataTableField = objField.FullName
                    End If
                 Else
                    CType(objSection, CSectionGroupHeader).DataTableField = Nothing
                 End If
              End With
        End Select
        For Each objField As CField In objSection.Fields
           Select Case objField.FieldType
              Case ReportFieldTypes.Database
                 With CType(objField, CFieldDatabase)
                    Dim objRepField As CGHINReportField
                    objRepField = Me.RunReportAddFieldToQuery(objRep.ReportFields, .AvailableField, False, False, objRep.DataTableList, .PivotValue, 0, Not objSection.GetType Is GetType(CSectionDetail))
                    If objRepField Is Nothing Then
                       CType(objField, CFieldDatabase).DataTableField = Nothing
                    Else
                       CType(objField, CFieldDatabase).DataTableField = objRepField.FullName
                    End If
                 End With
              Case ReportFieldTypes.Specialty
                 With CType(objField, CFieldSpecialty)
                    If .FieldSubType = ReportFieldSubTypes.TotalRows Then
                       objRep.SpecialtyRowCount.Add(objField)
                    End If
                 End With
              Case ReportFieldTypes.Concatenation
                 With CType(objField, CFieldConcat)
                    If .DatabaseUsed Then
                       For Each objConcat As CFieldConcatItem In .Items
                          If objConcat.ConcatenationType = ReportConcatFieldType.Database Then
                             Dim objRepField As CGHINReportField
                             objRepField = Me.RunReportAddFieldToQuery(objRep.ReportFields, objConcat.AvailableField, False, False, objRep.DataTableList, objConcat.PivotValue, 0, Not objSection.GetType Is GetType(CSectionDetail))
                             If objRepField Is Nothing Then
                                objConcat.DataTableField = Nothing
                             Else
                                objConcat.DataTableField = objRepField.FullName
                             End If
                          End If
                       Next
                       CType(objField, CFieldConcat).DataTableField = mc_szConcatDataTableName & objRep.ConcatDB.Count
                       objRep.ConcatDB.Add(objField)
                    Else
                       objRep.Concat.Add(objField)
                    End If
                 End With
           End Select
        Next
        If bShowEvents Then
           nSection += 1
           objProgress.SetValue(25 * nSection / nSections)
           Me.Parent.Parent.RaiseRunReport(objProgress)
        End If
     Next
     If bShowEvents Then
        objProgress.SetValue(25)
        Me.Parent.Parent.RaiseRunReport(objProgress)
     End If

     'Now go through all sort fields (they are not currently in a section)
     For Each objSortField As CSortField In Me.SortFields
        RunReportAddFieldToQuery(objRep.ReportFields, objSortField.AvailableField, True, objSortField.SortAscending, objRep.DataTableList, objSortField.PivotValue, nPosition, False)
        nPosition += 1
     Next

     ' If a pivot table always needs to be processed, make sure all tables associated
     ' with the pivot table(s) to be made is also made!
     ' We need to add the datatable to the array list so that is doesn't get removed before
     ' joining with the other datatables.
     dtPivot = Me.Parent.GetPivotTablesToBeMade
     bCol = dtPivot.Columns.Contains("UseAlways")
     For Each dr As DataRow In dtPivot.Rows
        If (bCol AndAlso Not dr.IsNull("UseAlways") AndAlso CBool(dr("UseAlways"))) Then
           Dim szDataTable As String = dr("DataTable").ToString.ToUpper
           If Not objRep.DataTableList.Contains(szDataTable) Then
              objRep.DataTableList.Add(szDataTable)
           End If
        End If
     Next

     If bShowEvents Then
        objProgress.SetValue(30)
        Me.Parent.Parent.RaiseRunReport(objProgress)
     End If
     Return objRep
  End Function

  Private Function RunReportSetupJoinFields(ByRef objProgress As GARMEREX.Infrastructure.Reports.CReportEngine.RunReportProgressEventArgs, _
                                            ByRef objFields As RunReportFieldsInformation) As DataTable
     Dim dtJoin As DataTable

     'Get the Join Tables needed to build the entire dataset.
     dtJoin = Me.Parent.GetJoinFields()

     'Compile all database fields to retrieve from.
     'These fields are not needed until much later, after all of the datasets values are finished
     'being processed.
     Dim szField As String
     For Each dr As DataRow In dtJoin.Rows
        If objFields.DataTableList.Contains(dr("DataTable").ToString.ToUpper) AndAlso CBool(dr("SourceFieldDB")) Then
           szField = dr("SourceField").ToString
           RunReportAddFieldToQuery(objFields.ReportFields, szField)
        End If
     Next

     objProgress.SetValue(45)
     Me.Parent.Parent.RaiseRunReport(objProgress)

     Return dtJoin
  End Function

  Private Sub RunReportSetupConcatAndSpecialty(ByRef objProgress As GARMEREX.Infrastructure.Reports.CReportEngine.RunReportProgressEventArgs, _
                                               ByRef dtResult As DataTable, ByVal objFields As RunReportFieldsInformation, _
                                               ByVal bShowEvents As Boolean)

     ' Any database concatenated fields will now be added to the result table to
     ' enable sorting on them.
     AddConcatenatedFields(dtResult, objFields.ConcatDB)

     If bShowEvents Then
        objProgress.SetValue(60)
        Me.Parent.Parent.RaiseRunReport(objProgress)
     End If

     'Go through all specialty functions and perform the corresponding operations.
     'Count
     For Each objsf As CFieldSpecialty In objFields.SpecialtyRowCount
        objsf.RowCount = dtResult.Rows.Count
     Next

     'Set the row count for the concatenated fields without database fields.
     For Each objConcat As CFieldConcat In objFields.Concat
        objConcat.RowCount = dtResult.Rows.Count
     Next

  End Sub

  Private Function RunReportSetupSort(ByRef objProgress As GARMEREX.Infrastructure.Reports.CReportEngine.RunReportProgressEventArgs, _
                                      ByRef dtResult As DataTable, ByVal objFields As RunReportFieldsInformation, _
                                      Optional ByVal nRowsMax As Integer = 0, Optional ByVal bShowEvents As Boolean = True) As DataView
     Dim szSort As String

     'Set the Data View for the Result table.
     RunReportSetupSort = New DataView(dtResult)

     'Determine sort order.
     szSort = objFields.ReportFields.SortList(dtResult.Columns)
     If Not szSort Is Nothing AndAlso szSort.Length > 0 Then RunReportSetupSort.Sort = szSort

     If nRowsMax > 0 AndAlso Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szSort) Then
        Dim objOrder As New ArrayList()
        For Each objField As CGHINReportField In objFields.ReportFields
           If objField.Sort Then
              szSort = objField.SortFullName
              If dtResult.Columns.Contains(szSort) Then objOrder.Add(dtResult.Columns(szSort))
           End If
        Next
        RunReportSetupSort = GARMEREX.Infrastructure.ADO.DataTableFunctions.TopX(RunReportSetupSort, nRowsMax, DirectCast(objOrder.ToArray(GetType(DataColumn)), DataColumn()), False)
     End If

     If bShowEvents Then
        objProgress.SetValue(70)
        Me.Parent.Parent.RaiseRunReport(objProgress)
     End If

  End Function

  Private Function RunReportRun(ByRef objProgress As GARMEREX.Infrastructure.Reports.CReportEngine.RunReportProgressEventArgs, _
                                ByVal dvResult As DataView, _
                                Optional ByVal bRunReport As Boolean = False, _
                                Optional ByVal szPrinterName As String = Nothing, _
                                Optional ByVal nSkipPositions As Integer = 0, _
                                Optional ByVal nRepeatPerRecord As Integer = 0, _
                                Optional ByVal bShowEvents As Boolean = True) As DataDynamics.ActiveReports.ActiveReport
     'Prepare Report for the Source Table to be Printed.
     RunReportRun = BuildActiveReport(szPrinterName, nSkipPositions, nRepeatPerRecord, objProgress, bShowEvents)
     m_nSkipPositionTotal = nSkipPositions

     'If we actually will fill the report, do it now, everything is compiled.
     If bShowEvents Then
        objProgress.SetValue(95)
        Me.Parent.Parent.RaiseRunReport(objProgress)
     End If

     RunReportRun.DataSource = dvResult

     ' If we want the report to actually be run. OK into the actual report generation.
     If bRunReport Then RunReportRun.Run()

     If bShowEvents Then
        objProgress.SetValue(100)
        Me.Parent.Parent.RaiseRunReport(objProgress)
     End If

     'Set the Last Run of the Report
     If bShowEvents Then Me.SetLastRunDate()

     'Remove all possible event handlers in case the Report is shared with other users.
     If bRunReport Then
        m_objAR = Nothing

        RemoveHandler RunReportRun.Sections.Item("Detail").Format, AddressOf Me.Detail_Format_LowerUpper
        If nSkipPositions > 0 OrElse nRepeatPerRecord > 0 Then RemoveHandler RunReportRun.Sections.Item("Detail").Format, AddressOf Me.Detail_Format
        If m_bHideDuplicates Then
           RemoveHandler RunReportRun.Sections.Item("Detail").BeforePrint, AddressOf Detail_BeforePrint
           RemoveHandler RunReportRun.FetchData, AddressOf Report_FetchData
        End If
     End If

  End Function

  ''' <summary>Runs the report in the Viewer, returning the form. </summary>
  Public Function RunReportInViewer(ByVal dsSource As DataSet, ByVal ViewerCaption As String, _
                                    Optional ByVal bRunReport As Boolean = False) As frmViewer
     Dim arReport As DataDynamics.ActiveReports.ActiveReport
     arReport = Me.RunReport(dsSource, bRunReport)
     RunReportInViewer = New frmViewer(Me.m_objParent.Parent, arReport, ViewerCaption, Not bRunReport)
  End Function

  ''' <summary>Runs the report using the passed-in DataSet.</summary>
  Public Function RunReport(ByVal dsSource As DataSet, Optional ByVal bRunReport As Boolean = False) As DataDynamics.ActiveReports.ActiveReport
     Dim dsTables As DataSet
     Dim dtJoin As DataTable
     Dim dtResult As DataTable
     Dim dv As DataView
     Dim objDepProgress As CReportEngine.RunReportProgressEventArgs

     If m_objParent.DataTable Then
        objDepProgress = New CReportEngine.RunReportProgressEventArgs(Me, 0, "Building Report")
        Dim objFields As RunReportFieldsInformation = Me.RunReportSetupFields(objDepProgress, True)
        dsTables = Me.RunReportSetupDataSet(dsSource, objFields.DataTableList)
        Me.PivotDataSetTables(dsTables, objFields.DataTableList, objFields.ReportFields, Nothing)

        objDepProgress.SetValue(40)
        Me.Parent.Parent.RaiseRunReport(objDepProgress)

        dtJoin = Me.RunReportSetupJoinFields(objDepProgress, objFields)

        ' Must first add the table name to all column names of the From Clause Table.
        ' This is because the join will join based on the columns in the pass-in database
        ' table and the report group database table join columns; these two database tables
        ' may have similar column names that are used for completely separate purposes.
        Dim dt As DataTable = dsTables.Tables(m_objParent.FromClause)
        For Each dc As DataColumn In dt.Columns
           dc.ColumnName = String.Format("{0}_{1}", dt.TableName, dc.ColumnName)
        Next

        objDepProgress.SetValue(50)
        Me.Parent.Parent.RaiseRunReport(objDepProgress)
        dtResult = Me.JoinDatabaseWithDataset(dt, dsTables, dtJoin)

        ' Set up Fields Operations (specialty, concatenated) for the Result DataTable
        Me.RunReportSetupConcatAndSpecialty(objDepProgress, dtResult, objFields, True)

        ' Set the Data View for the Result table.
        dv = Me.RunReportSetupSort(objDepProgress, dtResult, objFields)

        ' Prepare Report for the Source Table to be Printed.
        Return RunReportRun(objDepProgress, dv, bRunReport)

     End If
     Return Nothing
  End Function

  Public Function RunReportPreview(ByVal nWidth As Integer, ByVal nHeight As Integer) As System.Drawing.Bitmap
     Dim image As System.Drawing.Graphics
     Try
        RunReportPreview = New System.Drawing.Bitmap(nWidth, nHeight)
        image = System.Drawing.Graphics.FromImage(RunReportPreview)
        image.Clear(System.Drawing.Color.White)

        If Not m_bStatic Then
           Dim dtResult As DataTable
           Dim dvResult As DataView
           Dim objFields As RunReportFieldsInformation = Me.RunReportSetupFields(New CReportEngine.RunReportProgressEventArgs, False)
           dtResult = New DataTable
           With dtResult.Columns
              For Each objRepField As CGHINReportField In objFields.ReportFields
                 Dim szFullName As String = objRepField.FullName
                 If Not .Contains(szFullName) Then
                    Select Case objRepField.PreviewDataType
                       Case CGHINReportField.FieldDataType.Integer : .Add(szFullName, GetType(Integer))
                       Case CGHINReportField.FieldDataType.Double : .Add(szFullName, GetType(Double))
                       Case CGHINReportField.FieldDataType.Date : .Add(szFullName, GetType(Date))
                       Case CGHINReportField.FieldDataType.String, CGHINReportField.FieldDataType.Time : .Add(szFullName, GetType(String))
                    End Select
                 End If
                 If objRepField.FieldClause <> objRepField.SortClause Then
                    Dim szSortFullName As String = objRepField.SortFullName
                    If Not .Contains(szSortFullName) Then
                       Select Case objRepField.PreviewDataType
                          Case CGHINReportField.FieldDataType.Integer : .Add(szSortFullName, GetType(Integer))
                          Case CGHINReportField.FieldDataType.Double : .Add(szSortFullName, GetType(Double))
                          Case CGHINReportField.FieldDataType.Date, CGHINReportField.FieldDataType.Time : .Add(szSortFullName, GetType(Date))
                          Case CGHINReportField.FieldDataType.String : .Add(szSortFullName, GetType(String))
                       End Select
                    End If
                 End If
              Next
           End With

           ' Get the Highest Group Level and see if it is a Database field; also,
           ' does it appear that there is a database field (used for Sorting)?
           Dim nGroupLevelMax As Integer = 0
           Dim bDatabaseFieldNothing As Boolean = False
           For Each objField As CGHINReportField In objFields.ReportFields
              If objField.GroupLevel AndAlso nGroupLevelMax < objField.SortPosition Then nGroupLevelMax = objField.SortPosition
              If objField.Database Then bDatabaseFieldNothing = Not (Not bDatabaseFieldNothing AndAlso objField.GroupLevel)
           Next

           Dim nRowsMax As Integer = Me.Parent.PreviewRows()
           Dim nRowsChange As Integer = Me.Parent.PreviewRowsChange()
           If nRowsChange = Nothing Then nRowsChange = nRowsMax
           Dim htFields As New Hashtable
           For nRow As Integer = 0 To nRowsMax - 1
              Dim dr As DataRow
              dr = dtResult.NewRow

              ' If sorting, add number of rows specified by a similar value of data.
              ' (so that the list looks like it changed due to the sort.)
              Dim nSortIncrement As Integer
              htFields.Clear()

              For Each objField As CGHINReportField In objFields.ReportFields
                 Dim szName As String = objField.FullName
                 Dim szValue As String = objField.PreviewValue
                 Dim sValue As Double = 0
                 Dim nValue As Integer = 0
                 Dim szValueString As String = Nothing
                 Dim dtTime As Date = CDate(Nothing)
                 Select Case objField.PreviewDataType
                    Case CGHINReportField.FieldDataType.Date, CGHINReportField.FieldDataType.Time
                       dtTime = CDate(szValue)
                    Case CGHINReportField.FieldDataType.Double 'Must segregate single and double but at this time they are the same field type
                       sValue = CDbl(szValue)
                    Case CGHINReportField.FieldDataType.Integer
                       nValue = CInt(szValue)
                    Case CGHINReportField.FieldDataType.String
                       szValueString = szValue
                 End Select

                 ' Create data for a Group Level field by row count span.
                 If nGroupLevelMax > 0 AndAlso objField.GroupLevel AndAlso objField.SortPosition = nGroupLevelMax Then
                    nSortIncrement = nRow
                    If bDatabaseFieldNothing Then nSortIncrement = nRow \ nRowsChange
                    If nSortIncrement >= 1 Then
                       Select Case objField.PreviewDataType
                          Case CGHINReportField.FieldDataType.Date
                             dtTime = dtTime.AddDays(nSortIncrement)
                          Case CGHINReportField.FieldDataType.Double
                             sValue += nSortIncrement
                          Case CGHINReportField.FieldDataType.Integer
                             nValue += nSortIncrement
                          Case CGHINReportField.FieldDataType.String
                             szValueString = String.Format("{0} {1}", szValueString, nSortIncrement)
                          Case CGHINReportField.FieldDataType.Time
                             ' Only increment Time by 5 minutes, add to preview value just to show that the values change!
                             dtTime = TimeSerial(dtTime.Hour, dtTime.Minute + (nSortIncrement * 5), dtTime.Second)
                             szValue = dtTime.ToLongTimeString()
                       End Select
                    End If
                 End If

                 If Not htFields.ContainsKey(szName) Then
                    htFields.Add(szName, szName)
                    Select Case objField.PreviewDataType
                       Case CGHINReportField.FieldDataType.Date : dr.Item(szName) = dtTime
                       Case CGHINReportField.FieldDataType.Time : dr.Item(szName) = szValue
                       Case CGHINReportField.FieldDataType.Double : dr.Item(szName) = sValue
                       Case CGHINReportField.FieldDataType.Integer : dr.Item(szName) = nValue
                       Case CGHINReportField.FieldDataType.String : dr.Item(szName) = szValueString
                    End Select
                 End If
                 If objField.FieldClause <> objField.SortClause Then
                    szName = objField.SortFullName
                    If Not htFields.ContainsKey(szName) Then
                       htFields.Add(szName, szName)
                       Select Case objField.PreviewDataType
                          Case CGHINReportField.FieldDataType.Date, CGHINReportField.FieldDataType.Time : dr.Item(szName) = dtTime
                          Case CGHINReportField.FieldDataType.Double : dr.Item(szName) = sValue
                          Case CGHINReportField.FieldDataType.Integer : dr.Item(szName) = nValue
                          Case CGHINReportField.FieldDataType.String : dr.Item(szName) = szValueString
                       End Select
                    End If
                 End If
              Next

              dtResult.Rows.Add(dr)
           Next


           ' Set up Fields Operations (specialty, concatenated) for the Result DataTable
           Me.RunReportSetupConcatAndSpecialty(New CReportEngine.RunReportProgressEventArgs, dtResult, objFields, False)

           ' Set the Data View for the Result table.
           dvResult = Me.RunReportSetupSort(New CReportEngine.RunReportProgressEventArgs, dtResult, objFields, 0, False)

           ' Build the Report.
           Dim objActiveReport As DataDynamics.ActiveReports.ActiveReport
           objActiveReport = Me.RunReportRun(New CReportEngine.RunReportProgressEventArgs, dvResult, False, Nothing, 0, 0, False)
           objActiveReport.Run()
           Dim rect As New System.Drawing.RectangleF(0, 0, CSng(nWidth / gc_nPixelsPerInch), CSng(nHeight / gc_nPixelsPerInch))
           objActiveReport.Document.Pages(0).Draw(image, rect)
           objActiveReport.Dispose()
           objActiveReport = Nothing
        Else
           ' using a Static Display; determine first text and center it.
           Dim myBrushText As System.Drawing.SolidBrush
           Dim myStringFormat As System.Drawing.StringFormat
           Dim myFontArial As System.Drawing.Font
           myBrushText = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
           myStringFormat = New System.Drawing.StringFormat
           myFontArial = New System.Drawing.Font("Arial", 24, System.Drawing.FontStyle.Bold)
           myStringFormat.Alignment = System.Drawing.StringAlignment.Near
           myStringFormat.LineAlignment = System.Drawing.StringAlignment.Near
           Dim szString As String = String.Format("Preview{0}Not{0}Available", vbNewLine)
           ' Measure string.
           Dim stringSize As New System.Drawing.SizeF
           stringSize = image.MeasureString(szString, myFontArial, New System.Drawing.SizeF(nWidth, nHeight), myStringFormat)
           image.DrawString(szString, myFontArial, myBrushText, (nWidth - stringSize.Width) / 2, (nHeight - stringSize.Height) / 2, myStringFormat)
           myBrushText.Dispose()
           myFontArial.Dispose()
           myStringFormat.Dispose()
        End If
     Finally
        If Not image Is Nothing Then image.Dispose()
     End Try
     Return RunReportPreview
  End Function

  ''' <summary>Runs the report in the Viewer, returning the form. </summary>
  Public Function RunReportInViewer(ByVal WhereClause As String, _
                                    ByVal ViewerCaption As String, _
                                    Optional ByVal nvParams As System.Collections.Specialized.NameValueCollection = Nothing, _
                                    Optional ByVal dsObject As DataSet = Nothing, _
                                    Optional ByVal bRunReport As Boolean = False, _
                                    Optional ByVal nSkipPositions As Integer = 0, _
                                    Optional ByVal nRepeatPerRecord As Integer = 0) As frmViewer
     Dim arReport As DataDynamics.ActiveReports.ActiveReport
     arReport = Me.RunReport(WhereClause, nvParams, dsObject, bRunReport, Nothing, nSkipPositions, nRepeatPerRecord)
     RunReportInViewer = New frmViewer(Me.m_objParent.Parent, arReport, ViewerCaption, Not bRunReport)
  End Function


  ''' <summary>Runs the report.</summary>
  Public Function RunReport(ByVal WhereClause As String, _
                            ByVal nRows As Integer, _
                            Optional ByVal nvParams As System.Collections.Specialized.NameValueCollection = Nothing, _
                            Optional ByVal dsObject As DataSet = Nothing, _
                            Optional ByVal bRunReport As Boolean = False, _
                            Optional ByVal szPrinterName As String = Nothing, _
                            Optional ByVal nSkipPositions As Integer = 0, _
                            Optional ByVal nRepeatPerRecord As Integer = 0) As DataDynamics.ActiveReports.ActiveReport
     Dim dsFromTable As DataTable
     ' Only actually run the report if there are database fields to run from.
     If Not m_objParent.DataTable Then
        Dim szQuery As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim dsTables As DataSet
        Dim dtResult As DataTable
        Dim dtJoin As DataTable
        Dim dv As DataView
        Dim objDepProgress As CReportEngine.RunReportProgressEventArgs
        Dim szField As String

        Dim objFields As RunReportFieldsInformation
        objDepProgress = New CReportEngine.RunReportProgressEventArgs(Me, 0, "Building Report")
        objFields = Me.RunReportSetupFields(objDepProgress, True)
        dsTables = Me.RunReportSetupDataSet(dsObject, objFields.DataTableList)
        Me.PivotDataSetTables(dsTables, objFields.DataTableList, objFields.ReportFields, nvParams)
        objDepProgress.SetValue(40)
        Me.Parent.Parent.RaiseRunReport(objDepProgress)

        dtJoin = Me.RunReportSetupJoinFields(objDepProgress, objFields)

        'Build Query String to get database values.
        szField = objFields.ReportFields.DatabaseFieldList()

        If Not szField Is Nothing AndAlso szField.Length > 0 Then
           If Me.m_objParent.UseDistinct Then
              szQuery.Append("SELECT DISTINCT ")
           Else
              szQuery.Append("SELECT ")
           End If
           szQuery.Append(szField)

           ' Add Parameters to the FROM Clause, if any exist!
           szQuery.Append(" FROM ")
           szQuery.Append(Me.m_objParent.FromClause)

           Dim dtParam As DataTable = Me.Parent.GetParameters()
           If dtParam.Rows.Count > 0 Then
              Dim sbParams As System.Text.StringBuilder = New System.Text.StringBuilder()
              Dim szParam As String
              Dim bStringLiteral As Boolean
              szQuery.Append("(")
              For Each dr As DataRow In dtParam.Rows
                 If sbParams.Length > 0 Then sbParams.Append(",")
                 If Not nvParams Is Nothing Then
                    szParam = nvParams.Item(dr("ParameterName").ToString())
                    If szParam Is Nothing Then
                       ' Parameter is missing, use NULL
                       sbParams.Append("NULL")
                    Else
                       bStringLiteral = CBool(NullToValue(dr("StringDataType"), False))
                       If bStringLiteral Then
                          ' Keep the string value within an appropriate STRING LITERAL.
                          ' Note: Two embedded single-quotes '' represent a one single quote.
                          sbParams.Append(GARMEREX.Infrastructure.ADO.OLEDB.StringLiteral(szParam))
                       Else
                          ' Add the value to the list without single quotes when it is a NUMBER;
                          ' any other value is kept within a STRING LITERAL.
                          Dim dblParam As Double
                          If Double.TryParse(szParam, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dblParam) Then
                             sbParams.Append(szParam.Trim())
                          Else
                             sbParams.Append(GARMEREX.Infrastructure.ADO.OLEDB.StringLiteral(szParam))
                          End If
                       End If
                    End If
                 Else
                    ' Parameter is missing, use NULL
                    sbParams.Append("NULL")
                 End If
              Next
              szQuery.Append(sbParams.ToString)
              szQuery.Append(")")
           End If

           ' Add the Where Criteria
           If Not WhereClause Is Nothing AndAlso WhereClause.Length > 0 Then
              szQuery.Append(" WHERE ")
              szQuery.Append(WhereClause)
              szQuery.Append(" ")
           End If

           ' Populates the result table with the query values.  
           If m_objParent.Parent.UseSQLClient Then
              dsFromTable = GARMEREX.Infrastructure.ADO.SQLServer.PopulateDataTable(szQuery.ToString, m_objParent.Parent.DataConnectionString, 300)
           Else
              dsFromTable = GARMEREX.Infrastructure.ADO.OLEDB.PopulateDataTable(szQuery.ToString, m_objParent.Parent.DataConnectionString, 300)
           End If

           objDepProgress.SetValue(50)
           Me.Parent.Parent.RaiseRunReport(objDepProgress)

           'Join all DB values with related dataset.
           dtResult = Me.JoinDatabaseWithDataset(dsFromTable, dsTables, dtJoin)

           ' Set up Fields Operations (specialty, concatenated) for the Result DataTable
           Me.RunReportSetupConcatAndSpecialty(objDepProgress, dtResult, objFields, True)

           ' Sets the Sort Order for the data table and then only keep in the data view
           ' the top x rows depending on the Sort order.
           dv = Me.RunReportSetupSort(objDepProgress, dtResult, objFields, nRows)
        End If

        ' Prepare Report for the Source Table to be Printed.
        Return Me.RunReportRun(objDepProgress, dv, bRunReport, szPrinterName, nSkipPositions, nRepeatPerRecord)

     End If
     Return Nothing
  End Function

  ''' <summary>Runs the report.</summary>
  Public Function RunReport(ByVal WhereClause As String, _
                            Optional ByVal nvParams As System.Collections.Specialized.NameValueCollection = Nothing, _
                            Optional ByVal dsObject As DataSet = Nothing, _
                            Optional ByVal bRunReport As Boolean = False, _
                            Optional ByVal szPrinterName As String = Nothing, _
                            Optional ByVal nSkipPositions As Integer = 0, _
                            Optional ByVal nRepeatPerRecord As Integer = 0) As DataDynamics.ActiveReports.ActiveReport
     Return Me.RunReport(WhereClause, 0, nvParams, dsObject, bRunReport, szPrinterName, nSkipPositions, nRepeatPerRecord)
  End Function

  ''' <summary>Adds a necessary field and assigns the necessary information.</summary>
  Private Function RunReportAddFieldToQuery(ByVal objGARMEREXFields As CGHINReportFields, _
                                            ByVal objAvailableField As Infrastructure.Reports.CAvailableField, _
                                            ByVal bIncludeSort As Boolean, _
                                            ByVal bSortAscending As Boolean, _
                                            ByVal objArrayDataTableList As ArrayList, _
                                            Optional ByVal szPivotValue As String = Nothing, _
                                            Optional ByVal nSortPosition As Integer = 0, _
                                            Optional ByVal bGroup As Boolean = False) As CGHINReportField
     If Not objAvailableField Is Nothing Then
        Dim objField As CGHINReportField
        With objAvailableField
           Dim szFieldClause As String
           Dim szFieldSort As String
           Dim szTable As String
           If .Database Then
              szTable = Me.m_objParent.FromClause
           Else
              szTable = .DataTable
           End If
           szFieldClause = .Column
           szFieldSort = .Sort
           If .PivotValue Then
              szFieldClause &= szPivotValue
              szFieldSort &= szPivotValue
           End If
           objField = New CGHINReportField(szFieldClause, .Database, bIncludeSort, bSortAscending, szFieldSort, szTable, .Column, .Sort, nSortPosition, .[Function], .FunctionSort, .PreviewValue, bGroup, .ID)
           objGARMEREXFields.Add(objField)
           If Not .Database Then
              If Not objArrayDataTableList.Contains(.DataTable.ToUpper) Then
                 objArrayDataTableList.Add(.DataTable.ToUpper)
              End If
           End If
        End With
        Return objField
     End If
  End Function

  Private Function RunReportAddFieldToQuery(ByVal objGARMEREXFields As CGHINReportFields, _
                                            ByVal szFieldName As String) As String
     Dim objField As New CGHINReportField(szFieldName, True, False, False, Nothing, Me.m_objParent.FromClause, szFieldName, Nothing, Nothing, szFieldName, Nothing, Nothing, False, Nothing)
     If objGARMEREXFields.Contains(objField) = False Then objGARMEREXFields.Add(objField)
     Return objField.FullName
  End Function


  Private Sub CleanDataTableColumns(ByVal dtFix As DataTable, ByVal objColIgnore As ArrayList, ByVal objGARMEREXFields As CGHINReportFields)
     Dim objdc As DataColumn
     Dim ncol As Integer
     Dim objArrayCol As New ArrayList
     Dim szTableName As String = dtFix.TableName
     objArrayCol.Clear()
     Dim objField As CGHINReportField
     For Each objField In objGARMEREXFields
        If Not objField.Database AndAlso String.Compare(objField.TableName, szTableName, True) = 0 Then
           If Not objArrayCol.Contains(objField.FieldNameRaw) Then objArrayCol.Add(objField.FieldNameRaw)
           If objField.Sort AndAlso Not objField.SortCriteriaRaw Is Nothing AndAlso Not objArrayCol.Contains(objField.SortCriteriaRaw) Then objArrayCol.Add(objField.SortCriteriaRaw)
        End If
     Next

     ncol = 0
     While ncol < dtFix.Columns.Count
        objdc = dtFix.Columns(ncol)
        If Not objColIgnore.Contains(objdc.ColumnName) AndAlso Not objArrayCol.Contains(objdc.ColumnName) Then
           dtFix.Columns.RemoveAt(ncol)
        Else
           ncol += 1
        End If
     End While
  End Sub

  Private Sub AddConcatenatedFields(ByVal dtData As DataTable, ByVal objArrayConcat As ArrayList)
     Dim dc As DataColumn
     Dim objConcat As CFieldConcat

     For Each objConcat In objArrayConcat
        'Create a column for the concatenation field
        dc = dtData.Columns.Add(objConcat.DataTableField, GetType(System.String))

        'Go throuth all rows, setting the concatenated value.
        For Each dr As DataRow In dtData.Rows
           dr.Item(dc.ColumnName) = objConcat.Items.GetConcatenatedField(dr)
        Next
     Next
  End Sub

  Private Class CGHINReportField
     Public [Function] As String
     Public SortFunction As String
     Public FieldName As String
     Public TableName As String
     Public SortCriteria As String
     Public FieldNameRaw As String
     Public SortCriteriaRaw As String
     Public Database As Boolean
     Public Sort As Boolean
     Public SortAscending As Boolean
     Public GroupLevel As Boolean
     Public SortPosition As Integer
     Public FieldID As Integer
     Private m_szPreviewValue As String
     Private m_nDataType As FieldDataType
     Public ReadOnly Property PreviewDataType() As FieldDataType
        Get
           Return m_nDataType
        End Get
     End Property
     Public Property PreviewValue() As String
        Get
           Return m_szPreviewValue
        End Get
        Set(ByVal Value As String)
           m_szPreviewValue = Value
           If GARMEREX.Infrastructure.Utilities.General.StringEmpty(Value) Then
              m_nDataType = FieldDataType.String
           Else
              Dim szJunk As Double
              If Double.TryParse(Value, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, szJunk) Then
                 m_nDataType = FieldDataType.Integer
              ElseIf Double.TryParse(Value, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, szJunk) Then
                 m_nDataType = FieldDataType.Double
              ElseIf IsDate(Value) Then
                 If IsDate("1/1/2000 " & Value) Then
                    m_nDataType = FieldDataType.Time
                 Else
                    m_nDataType = FieldDataType.Date
                 End If
              Else
                 m_nDataType = FieldDataType.String
              End If
           End If
        End Set
     End Property
     Public ReadOnly Property FieldClause() As String
        Get
           If [Function] Is Nothing OrElse [Function].Length = Nothing Then
              Return FieldName
           End If
           Return String.Format([Function], FieldName)
        End Get
     End Property
     Public ReadOnly Property SortClause() As String
        Get
           If SortFunction Is Nothing OrElse SortFunction.Length = Nothing Then
              If SortCriteria Is Nothing OrElse SortCriteria.Length = Nothing Then
                 Return FieldClause
              End If
              Return SortCriteria
           End If
           If SortCriteria Is Nothing OrElse SortCriteria.Length = Nothing Then
              Return String.Format(SortFunction, FieldName)
           End If
           Return String.Format(SortFunction, SortCriteria)
        End Get
     End Property
     Public ReadOnly Property FullName() As String
        Get
           Return String.Format("{0}_{1}", TableName, FieldName)
        End Get
     End Property
     Public ReadOnly Property SortFullName() As String
        Get
           Dim szName As String = FullName
           If Database Then
              If String.Compare(FieldClause, SortClause, True) <> 0 Then
                 szName = String.Format("Sort_{0}", szName)
              End If
           Else
              szName = String.Format("{0}_{1}", TableName, SortCriteria)
           End If
           Return szName
        End Get
     End Property
#Region "New"
     Public Sub New(ByVal szFieldName As String, ByVal bDatabase As Boolean, ByVal bSort As Boolean, ByVal bSortAscending As Boolean, _
                    ByVal szSortCriteria As String, ByVal szTableName As String, ByVal szFieldNameRaw As String, ByVal szSortCriteriaRaw As String, _
                    ByVal nSortPosition As Integer, ByVal szFunction As String, ByVal szFunctionSort As String, ByVal szPreviewValue As String, _
                    ByVal bGroupLevel As Boolean, ByVal nFieldID As Integer)
        MyBase.New()
        FieldName = szFieldName
        Database = bDatabase
        Sort = bSort
        TableName = szTableName
        SortAscending = bSortAscending
        SortCriteria = szSortCriteria
        FieldNameRaw = szFieldNameRaw
        SortCriteriaRaw = szSortCriteriaRaw
        SortPosition = nSortPosition
        [Function] = szFunction
        SortFunction = szFunctionSort
        PreviewValue = szPreviewValue
        GroupLevel = bGroupLevel
        FieldID = nFieldID
     End Sub
#End Region
     Public Enum FieldDataType
        [String]
        [Integer]
        [Double]
        [Date]
        Time
     End Enum
  End Class

  Private Class CGHINReportFields
     Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection

     Friend Overloads Sub Dispose()
        MyBase.Dispose()
     End Sub

     Public Overloads Sub Add(ByVal obj As CGHINReportField)
        Dim objField As CGHINReportField = Me.Find(obj)
        If objField Is Nothing Then
           MyBase.Add(obj, obj.FullName)
        Else
           If Not objField.Sort Then
              objField.Sort = obj.Sort
              objField.SortAscending = obj.SortAscending
              objField.SortCriteria = obj.SortCriteria
              objField.SortCriteriaRaw = obj.SortCriteriaRaw
              objField.SortPosition = obj.SortPosition
              objField.SortFunction = obj.SortFunction
           End If
        End If
     End Sub

     Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CGHINReportField
        Get
           Return CType(MyBase.Item(Index), CGHINReportField)
        End Get
     End Property
     Default Public Overloads ReadOnly Property Item(ByVal FullName As String, ByVal FieldID As Integer) As CGHINReportField
        Get
           Return CType(MyBase.Item(FullName), CGHINReportField)
        End Get
     End Property
     ''' <summary> Checks to see if the passed object is contained by the collection.</summary>
     Public Function Contains(ByVal FullName As String, ByVal FieldID As Integer) As Boolean
        Return Not (Me.Find(FullName, FieldID) Is Nothing)
     End Function
     ''' <summary> Checks to see if the passed object is contained by the collection.</summary>
     Public Function Contains(ByVal objField As CGHINReportField) As Boolean
        Return Not (Me.Find(objField.FullName, objField.FieldID) Is Nothing)
     End Function
     ''' <summary> Finds the specified object.</summary>
     Public Overloads Function Find(ByVal FullName As String, ByVal FieldID As Integer) As CGHINReportField
        Return Me.Item(FullName, FieldID)
     End Function
     ''' <summary> Checks to see if the passed object is contained by the collection.</summary>
     Public Function Contains(ByVal DataTableName As String, ByVal FieldNameRaw As String) As Boolean
        Return Not (Me.Find(DataTableName, FieldNameRaw) Is Nothing)
     End Function
     ''' <summary> Finds the specified object.</summary>
     Public Overloads Function Find(ByVal DataTableName As String, ByVal FieldNameRaw As String) As CGHINReportField
        Dim objField As CGHINReportField
        For Each objTemp As CGHINReportField In Me
           If Not objTemp.Database AndAlso String.Compare(DataTableName, objTemp.TableName, True) = 0 Then
              If String.Compare(FieldNameRaw, objTemp.FieldNameRaw, True) = 0 OrElse (objTemp.Sort AndAlso String.Compare(FieldNameRaw, objTemp.SortCriteriaRaw, True) = 0) Then
                 objField = objTemp
                 Exit For
              End If
           End If
        Next
        Return objField
     End Function
     ''' <summary> Finds the specified object.</summary>
     Public Overloads Function Find(ByVal objField As CGHINReportField) As CGHINReportField
        Return Me.Find(objField.FullName, objField.FieldID)
     End Function

     ''' <summary> Removes the specified object from the collection.</summary>
     Private Overloads Sub Remove(ByVal FieldName As String, ByVal FieldID As Integer)
        Dim objField As CGHINReportField

        objField = Me.Find(FieldName, FieldID)
        If Not objField Is Nothing Then
           Me.RemoveAt(Me.IndexOf(objField))
        End If
     End Sub

     Public Function DatabaseFieldList() As String
        Dim sb As New System.Text.StringBuilder
        Dim objField As CGHINReportField
        For Each objField In Me
           If objField.Database Then
              If sb.Length > 0 Then sb.Append(",")
              sb.Append(objField.FieldClause)
              sb.Append(" AS ")
              sb.Append(objField.FullName)
              If objField.Sort AndAlso String.Compare(objField.FieldClause, objField.SortClause, True) <> 0 Then
                 sb.Append(",")
                 sb.Append(objField.SortClause)
                 sb.Append(" AS ")
                 sb.Append(objField.SortFullName)
              End If
           End If
        Next
        Return sb.ToString()
     End Function

     Public Function SortList(ByVal dcList As DataColumnCollection) As String
        Dim sb As New System.Text.StringBuilder
        Dim objField As CGHINReportField
        Dim szFullName As String
        Me.Sort(New CGHINReportFieldSortField)
        For Each objField In Me
           If objField.Sort Then
              szFullName = objField.SortFullName
              If dcList.Contains(szFullName) Then
                 If sb.Length > 0 Then sb.Append(",")
                 sb.Append(objField.SortFullName)
                 If Not objField.SortAscending Then sb.Append(" DESC")
              End If
           End If
        Next
        Return sb.ToString()
     End Function
  End Class

  Private Class CGHINReportFieldSortField
     Implements IComparer
     Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim objFieldX, objFieldY As CGHINReportField
        objFieldX = CType(x, CGHINReportField)
        objFieldY = CType(y, CGHINReportField)
        Compare = objFieldX.SortPosition.CompareTo(objFieldY.SortPosition)
     End Function
  End Class

  ''' <summary>Build the Active Report.</summary>
  Private Function BuildActiveReport(ByVal szPrinterName As String, ByVal nSkipPositions As Integer, ByVal nRepeatPerRecord As Integer, ByRef objProgress As CReportEngine.RunReportProgressEventArgs, Optional ByVal bShowEvents As Boolean = True) As DataDynamics.ActiveReports.ActiveReport
     Dim bHideDuplicates As Boolean
     Dim bPaperSize As Boolean
     Dim nColumn As Integer = 0 ' Counts the Group Headers of the report
     Dim nProgressStart As Integer
     Dim nProgressRemain As Integer
     If bShowEvents Then nProgressStart = objProgress.Value
     nProgressRemain = 95 - nProgressStart
     bHideDuplicates = False

     BuildActiveReport = New DataDynamics.ActiveReports.ActiveReport
     With BuildActiveReport
        If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szPrinterName) Then
           For Each printer As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
              If String.Compare(szPrinterName, printer, True) = 0 Then
                 .Document.Printer.PrinterName = szPrinterName
                 Exit For
              End If
           Next
        End If

        ' Does the printer exist?
        Dim bPrinterExists As Boolean = Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(.Document.Printer.PrinterName)

        ' Set the orientation (using the correct type of enumerated list value).
        With .PageSettings
           If m_bLandscape Then
              .Orientation = DataDynamics.ActiveReports.Document.PageOrientation.Landscape
           Else
              .Orientation = DataDynamics.ActiveReports.Document.PageOrientation.Portrait
           End If

           ' Attempt to set the paper size; if not available, try to set appropriate custom paper size.
           If m_nPaperKind <> Nothing Then
              Try
                 ' Find the appropriate Paper Kind setting, if it is available.
                 For Each objSize As Printing.PaperSize In BuildActiveReport.Document.Printer.PaperSizes
                    If objSize.Kind = m_nPaperKind Then
                       .PaperKind = m_nPaperKind
                       bPaperSize = True
                       Exit For
                    End If
                 Next
              Catch ex As Exception
                 ' An issue occured trying to set the paper size.
                 ' There will be no side effect as the paper size will be set by the steps below.
              End Try
           End If

           ' Set the Margins of the Printed Report
           With .Margins
              .Left = m_sMarginLeft
              .Top = m_sMarginTop
              .Right = m_sMarginRight
              .Bottom = m_sMarginBottom
           End With

           If Not bPaperSize AndAlso Not m_objPaperSize Is Nothing Then
              For Each objSize As Printing.PaperSize In BuildActiveReport.Document.Printer.PaperSizes
                 If String.Compare(m_objPaperSize.PaperName, objSize.PaperName, True) = 0 Then
                    BuildActiveReport.Document.Printer.PaperSize = objSize
                    bPaperSize = True
                    Exit For
                 End If
              Next
           End If

           If Not bPaperSize Then
              If bPrinterExists AndAlso System.Environment.OSVersion.Platform = PlatformID.Win32NT Then
                 Try
                    CPrinterForm.AddCustomPaperSize(BuildActiveReport.Document.Printer.PrinterName, _
                       gc_szReportCustomSize, m_sPaperWidth, m_sPaperHeight)
                    For Each objSize As Printing.PaperSize In BuildActiveReport.Document.Printer.PaperSizes
                       If String.Compare(objSize.PaperName, gc_szReportCustomSize, True) = 0 Then
                          BuildActiveReport.Document.Printer.PaperSize = objSize
                          bPaperSize = True
                          Exit For
                       End If
                    Next
                 Catch ex As Exception
                    ' Custom Paper Sizes are only available on a handful of printers, and the
                    ' API will only work on a direct connect printer and not a network printer.
                    ' If there is an error, ignore it.
                 End Try
              End If

              If Not bPaperSize Then
                 ' Clear Printer Name, set Paper Kind to Custom, assign the physical
                 ' paper height and width.
                 BuildActiveReport.Document.Printer.PrinterName = ""
                 .PaperKind = Printing.PaperKind.Custom
                 .PaperHeight = m_sPaperHeight
                 .PaperWidth = m_sPaperWidth
              End If
           End If
        End With
     End With

     If bShowEvents Then
        objProgress.SetValue(nProgressStart + (0.1 * nProgressRemain))
        nProgressStart = objProgress.Value
        nProgressRemain = 95 - nProgressStart
        Me.Parent.Parent.RaiseRunReport(objProgress)
     End If
     ' The Detail Section must be available in all reports,
     ' set its section properties first.
     With CType(Me.Sections.Find(ReportSectionType.Detail, Nothing), CSectionDetail)
        .SetSectionProperties(BuildActiveReport, -1)
     End With

     ' Set the print width(): Width of the Printed Report
     BuildActiveReport.PrintWidth = Me.PrintWidth

     Dim nSectionCount As Integer = 1
     Dim nSections As Integer = Me.Sections.Count
     Dim nSection As Integer = 0
     For Each objSection As CSection In Me.Sections
        Dim szSection As String
        Select Case objSection.Section
           Case ReportSectionType.Detail
              szSection = "Detail"
           Case ReportSectionType.GroupHeader
              objSection.SetSectionProperties(BuildActiveReport, nSectionCount)
              szSection = objSection.Section.ToString & nSectionCount
              nColumn += 1
              nSectionCount += 1
           Case ReportSectionType.GroupFooter
              nSectionCount -= 1
              objSection.SetSectionProperties(BuildActiveReport, nSectionCount)
              szSection = objSection.Section.ToString & nSectionCount
           Case Else
              szSection = objSection.Section.ToString
              objSection.SetSectionProperties(BuildActiveReport, -1)
        End Select

        With BuildActiveReport.Sections.Item(szSection)
           If Not bHideDuplicates Then
              'Determine whether or not to check for Duplicates.
              'If none of the controls in the section use HIDE DUPLICATES true, the report does not need
              'to go through the Fetch Data sections of the report.
              For Each objField As CField In objSection.Fields
                 Select Case objField.FieldType
                    Case ReportFieldTypes.Database
                       With CType(objField, CFieldDatabase)
                          If .HideDuplicates Then
                             bHideDuplicates = True
                             Exit For
                          End If
                       End With
                    Case ReportFieldTypes.Concatenation
                       With CType(objField, CFieldConcat)
                          If .HideDuplicates Then
                             bHideDuplicates = True
                             Exit For
                          End If
                       End With
                 End Select
              Next
           End If
        End With

        nSection += 1
        If bShowEvents Then
           objProgress.SetValue(nProgressStart + ((nSection * nProgressRemain) / nSections))
           Me.Parent.Parent.RaiseRunReport(objProgress)
        End If
     Next
     m_bHideDuplicates = bHideDuplicates
     AddHandler BuildActiveReport.Sections.Item("Detail").Format, AddressOf Detail_Format_LowerUpper
     If bHideDuplicates Then
        AddHandler BuildActiveReport.Sections.Item("Detail").BeforePrint, AddressOf Detail_BeforePrint
        'We need to insert a GroupHeader section at the top of the report that will remove duplicate values
        'if not using a Break Level, we need to insert our own GroupHeader
        BuildActiveReport.Sections.InsertGroupHF()
        nColumn += 1
        Dim objGH As DataDynamics.ActiveReports.GroupHeader
        Dim objGF As DataDynamics.ActiveReports.GroupFooter
        objGH = CType(BuildActiveReport.Sections.Item("GroupHeader" & nColumn), DataDynamics.ActiveReports.GroupHeader)
        objGH.Height = 0
        objGH.ColumnLayout = True
        objGH.RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        AddHandler objGH.BeforePrint, AddressOf SectionRepeat_BeforePrint

        objGF = CType(BuildActiveReport.Sections.Item("GroupFooter" & nColumn), DataDynamics.ActiveReports.GroupFooter)
        objGF.Height = 0

        AddHandler BuildActiveReport.FetchData, AddressOf Report_FetchData
     End If

     'Set counters for Skip Positions and Repeat Per Record functionality
     m_nSkipPositionCount = 0
     m_nRepeatCount = 0

     ' Create event handlers only if the variables are passed in!
     If nSkipPositions > 0 OrElse nRepeatPerRecord > 0 Then
        m_nSkipPositionTotal = nSkipPositions
        m_nRepeatTotal = nRepeatPerRecord
        m_objAR = BuildActiveReport
        AddHandler BuildActiveReport.Sections.Item("Detail").Format, AddressOf Detail_Format
     Else
        m_nSkipPositionTotal = 0
        m_nRepeatTotal = 0
     End If
     If bShowEvents Then
        objProgress.SetValue(nProgressStart + nProgressRemain)
        Me.Parent.Parent.RaiseRunReport(objProgress)
     End If
  End Function

  Private Sub Detail_Format_LowerUpper(ByVal sender As Object, ByVal e As EventArgs)
     ' The report data is stored in a Detail section
     ' Change TextBoxes based on Formatting
     Dim obj As DataDynamics.ActiveReports.Detail
     Dim nPos As Integer
     obj = CType(sender, DataDynamics.ActiveReports.Detail)
     For nPos = 0 To obj.Controls.Count - 1
        Dim objct As DataDynamics.ActiveReports.ARControl
        objct = obj.Controls(nPos)
        If objct.GetType Is GetType(DataDynamics.ActiveReports.TextBox) AndAlso Not objct.Tag Is Nothing Then
           With CType(objct, DataDynamics.ActiveReports.TextBox)
              Dim szProperty As String
              szProperty = CField.FromStringProperty("Format", objct.Tag.ToString)
              If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szProperty) AndAlso Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(.Text) Then
                 Select Case CType(System.Enum.Parse(GetType(ReportFormats), szProperty), ReportFormats)
                    Case ReportFormats.GeneralLower
                       .Text = .Text.ToLower
                    Case ReportFormats.GeneralUpper
                       .Text = .Text.ToUpper
                    Case ReportFormats.GeneralFirstOnly
                       If .Text.Length > 0 Then .Text = .Text.Substring(0, 1)
                    Case ReportFormats.GeneralFirstOnlyLower
                       If .Text.Length > 0 Then .Text = .Text.Substring(0, 1).ToLower
                    Case ReportFormats.GeneralFirstOnlyUpper
                       If .Text.Length > 0 Then .Text = .Text.Substring(0, 1).ToUpper
                    Case ReportFormats.GeneralRemoveFirst
                       If .Text.Length > 0 Then .Text = .Text.Substring(1, .Text.Length - 1)
                    Case ReportFormats.GeneralRemoveFirstLower
                       If .Text.Length > 0 Then .Text = .Text.Substring(1, .Text.Length - 1).ToLower
                    Case ReportFormats.GeneralRemoveFirstUpper
                       If .Text.Length > 0 Then .Text = .Text.Substring(1, .Text.Length - 1).ToUpper
                 End Select
              End If
           End With
        ElseIf objct.GetType Is GetType(DataDynamics.ActiveReports.RichTextBox) Then
           With CType(objct, DataDynamics.ActiveReports.RichTextBox)
              For nCtr As Integer = 0 To .Text.Length - 1
                 .SelectionStart = nCtr
                 .SelectionLength = 1
                 .SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Xor System.Drawing.FontStyle.Underline)
              Next
           End With
        End If

     Next
  End Sub


  Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs)
     If m_nSkipPositionCount < m_nSkipPositionTotal Then
        m_objAR.LayoutAction = DataDynamics.ActiveReports.LayoutAction.MoveLayout
        m_nSkipPositionCount += 1
     ElseIf m_nRepeatCount < (m_nRepeatTotal - 1) Then
        m_objAR.LayoutAction = DataDynamics.ActiveReports.LayoutAction.PrintSection Or DataDynamics.ActiveReports.LayoutAction.MoveLayout
        m_nRepeatCount += 1
     Else
        m_nRepeatCount = 0
        m_objAR.LayoutAction = DataDynamics.ActiveReports.LayoutAction.PrintSection Or DataDynamics.ActiveReports.LayoutAction.MoveLayout Or DataDynamics.ActiveReports.LayoutAction.NextRecord
     End If
  End Sub


  Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As EventArgs)
     ' If may have pagebreaks
     ' Check to see if hide duplicates,
     ' Hide those duplicated values.
     ' This is for .Detail section
     If m_bNewPage Then
        Dim obj As DataDynamics.ActiveReports.Detail
        Dim nPos As Integer
        obj = CType(sender, DataDynamics.ActiveReports.Detail)
        For nPos = 0 To obj.Controls.Count - 1
           Dim objct As DataDynamics.ActiveReports.ARControl
           objct = obj.Controls(nPos)
           If Not objct.Tag Is Nothing Then
              Dim szProperty As String
              Dim bProperty As Boolean
              szProperty = objct.Tag.ToString
              bProperty = CField.FromStringPropertyBoolean("HideDuplicates", szProperty)
              If bProperty Then objct.Visible = CField.FromStringPropertyBoolean("Visible", szProperty)
           End If
        Next
     End If
     m_bNewPage = False
  End Sub

  Private Sub SectionRepeat_BeforePrint(ByVal sender As Object, ByVal e As EventArgs)
     'Every time GroupHeader Before Print Event is Fired: 
     'This is Important for determining new Page (it is only fired on new Page of Report)
     'Set Boolean Value to true which determines if Duplicates should be hidden in detail
     m_bNewPage = True
  End Sub

  Private Sub Report_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs)
     ' This is for the Fetch Data Event:
     If eArgs.EOF = False Then
        ' Report hide duplicate values.
        Dim objParent As DataDynamics.ActiveReports.ActiveReport
        Dim objsd As CSectionDetail
        objParent = CType(sender, DataDynamics.ActiveReports.ActiveReport)

        objsd = CType(Me.Sections.Find(ReportSectionType.Detail, 0), CSectionDetail)
        objsd.DuplicatesSetValue(objParent.Fields)
        Dim objSection As DataDynamics.ActiveReports.Section
        For Each objSection In objParent.Sections
           If objSection.Type = DataDynamics.ActiveReports.SectionType.GroupHeader Then
              With CType(objSection, DataDynamics.ActiveReports.GroupHeader)
                 If Not .DataField Is Nothing AndAlso .DataField.Length > 0 Then
                    If Not objsd.Duplicates(.DataField) Then
                       objsd.DuplicatesClear()
                       Exit For
                    End If
                 End If
              End With
           End If
        Next

        ' Hide duplicates in the Detail Section
        objSection = objParent.Sections.Item("Detail")
        Dim nPos As Integer
        For nPos = 0 To objSection.Controls.Count - 1
           With objSection.Controls.Item(nPos)
              'Hide those duplicated values
              If Not .Tag Is Nothing Then
                 Dim szProperty As String
                 Dim bProperty As Boolean
                 szProperty = .Tag.ToString
                 bProperty = CField.FromStringPropertyBoolean("HideDuplicates", szProperty)
                 If bProperty Then
                    bProperty = CField.FromStringPropertyBoolean("Visible", szProperty)
                    If bProperty Then .Visible = Not objsd.Duplicates(.DataField)
                 End If
              End If
           End With
        Next

     End If
  End Sub

  ''' <summary> Creates a copy of the Report with all of its Sections and Fields reloaded. </summary>
  Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
     Dim objReport As CReport = CType(Me.MemberwiseClone(), CReport)
     objReport.[ReadOnly] = False
     objReport.KillObjects(False)
     objReport.LoadSections(Nothing, Nothing, Nothing, True)
     objReport.SetPaperSize()
     objReport.SetPaperWidthHeight()
     objReport.ID = 0
     objReport.FromGARMEREXServer = False
     objReport.FromTemplate = False
     objReport.CreatedDate = Date.Now
     objReport.UpdatedDate = Date.Now
     objReport.RunDate = DateNull
     Return objReport
  End Function

  ''' <summary> Creates a copy of the Report by cloning its current Sections and Fields. </summary>
  Friend Overridable Function CopyObjects() As CReport
     Dim objReport As CReport = CType(Me.MemberwiseClone(), CReport)
     objReport.[ReadOnly] = False
     objReport.KillObjects(False)
     objReport.Sections().Clear()
     Dim objFields As CFields
     Dim objNewSection As CSection
     Dim objNewField As CField
     For Each objSection As CSection In Me.Sections
        objNewSection = CType(objSection.Clone(), CSection)
        objNewSection.SetParent(objReport)
        objNewSection.ID = 0
        objReport.Sections().Add(objNewSection)
        objFields = objSection.Fields()
        For Each objField As CField In objFields
           objNewField = CType(objField.Clone(), CField)
           objNewField.ID = 0
           objNewField.SetParent(objNewSection)
           objNewSection.Fields().Add(objNewField)
        Next
     Next
     objReport.SetPaperSize()
     objReport.SetPaperWidthHeight()
     objReport.ID = 0
     objReport.FromGARMEREXServer = False
     objReport.FromTemplate = False
     objReport.CreatedDate = Date.Now
     objReport.UpdatedDate = Date.Now
     objReport.RunDate = DateNull
     Return objReport
  End Function

  Private m_objAR As DataDynamics.ActiveReports.ActiveReport
  Private m_nSkipPositionTotal As Integer
  Private m_nSkipPositionCount As Integer
  Private m_nRepeatTotal As Integer
  Private m_nRepeatCount As Integer
  Private m_bNewPage As Boolean
  Private m_bHideDuplicates As Boolean
  Private Structure PageNumberField
     Public SectionType As DataDynamics.ActiveReports.SectionType
     Public Left, Top As Single ' Twips
     Public Width, Height As Single ' Twips
     Public GroupSize As Single
     Public PageNumber As Integer
     Public FieldSpecialty As CFieldSpecialty
     Public Sub New(ByVal nType As DataDynamics.ActiveReports.SectionType, ByVal nPageNumber As Integer, ByVal sX As Single, ByVal sY As Single, ByVal sWidth As Single, ByVal sHeight As Single, ByVal objFS As CFieldSpecialty, ByVal sGroupSize As Single)
        SectionType = nType
        Left = sX
        Top = sY
        Width = sWidth
        Height = sHeight
        PageNumber = nPageNumber
        FieldSpecialty = objFS
        GroupSize = sGroupSize
     End Sub
     Public Function RectangleF() As System.Drawing.RectangleF
        Dim rect As New System.Drawing.RectangleF(Left, Top, Width, Height)
        Return rect
     End Function
  End Structure
  Private Const mc_szConcatDataTableName As String = "___ConcatField___"
  Private Const mc_szParamValueBegin As String = "@"

#End Region

End Class
