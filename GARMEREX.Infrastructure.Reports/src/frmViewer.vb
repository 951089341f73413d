''' <summary>
''' Modal preview window that shows an ActiveReports report in a viewer control and swaps the stock
''' toolbar for an Export button at the front and a Close button at the end. The constructor passes
''' the engine, report, caption and run flag to SetupForm, which stores them and binds the viewer to
''' the report's Document. Load then rebuilds the toolbar and optionally runs the report. ToolClick
''' handles the two custom buttons by Id, either exporting through the engine or closing with a
''' Cancel result.
''' </summary>
Public Class frmViewer

    Public Sub New(ByVal objReportEngine As CReportEngine, ByVal objRpt As DataDynamics.ActiveReports.ActiveReport, _
                   ByVal szCaption As String, ByVal bRunReportOnLoad As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objReportEngine, objRpt, szCaption, bRunReportOnLoad)

    End Sub

    Private m_objReport As DataDynamics.ActiveReports.ActiveReport
    Private m_objEngine As CReportEngine
    Private m_bRunReport As Boolean
    Private m_szCaption As String

    ''' <summary>
    ''' Tool Ids for the added buttons. ToolClick matches on these values to tell them apart from
    ''' the viewer's own tools.
    ''' </summary>
    Private Enum GARMEREXButtons
        Export = 5001
        Close = 5002
    End Enum

    ''' <summary>
    ''' Positions of images in imgToolbar. Only Export is read, converted to an Integer index.
    ''' </summary>
    Private Enum GARMEREXImages
        First
        Last
        Export
        Ruler
        Open
        Save
    End Enum

    Private Sub SetupForm(ByVal objReportEngine As CReportEngine, ByVal objRpt As DataDynamics.ActiveReports.ActiveReport, _
                          ByVal szCaption As String, ByVal bRunReportOnLoad As Boolean)

        ' Toolbar tooltips are turned on only when running on a Win32NT platform.
        arViewer.Toolbar.DisplayToolTips = (System.Environment.OSVersion.Platform = PlatformID.Win32NT)
        Text = "Report Viewer" & " - " & szCaption

        m_szCaption = szCaption
        m_objEngine = objReportEngine
        m_objReport = objRpt
        m_bRunReport = bRunReportOnLoad
        ' The viewer shows the report's own Document object, so the document the report generates
        ' is the one displayed and later exported.
        arViewer.Document = objRpt.Document

    End Sub

    Public ReadOnly Property Report() As DataDynamics.ActiveReports.ActiveReport

        Get
            Return m_objReport
        End Get

    End Property

    Private Sub frmViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim objButton As DataDynamics.ActiveReports.Toolbar.Button

        With arViewer.Toolbar.Images.Images
            .Add(imgToolbar.Images.Item(Convert.ToInt32(GARMEREXImages.Export)))
        End With

        ' The tool at index 0 and the last two tools are removed. Each RemoveAt(.Count - 1) is
        ' evaluated after the previous removal, so it takes the final tool and then the new final
        ' tool.
        With arViewer.Toolbar.Tools
            .RemoveAt(0)
            .RemoveAt(.Count - 1) 'Help Button
            .RemoveAt(.Count - 1) 'First Seperator
        End With

        With arViewer.Toolbar.Images.Images
            .Add(imgToolbar.Images.Item(Convert.ToInt32(GARMEREXImages.Export)))
        End With

        With arViewer.Toolbar.Tools
            objButton = New DataDynamics.ActiveReports.Toolbar.Button
            With objButton
                .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.TextAndIcon
                .Caption = "&Export..."
                .ToolTip = "Export Report"
                ' The button uses the last image in the viewer's list, which is the Export image
                ' appended just above.
                .ImageIndex = arViewer.Toolbar.Images.Images.Count - 1
                .Id = Convert.ToInt32(GARMEREXButtons.Export)
            End With
            'Add export button
            .Insert(0, objButton)

            objButton = New DataDynamics.ActiveReports.Toolbar.Button
            With objButton
                .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.Text
                .Caption = " &Close"
                .ToolTip = "Close Report Preview"
                .Id = Convert.ToInt32(GARMEREXButtons.Close)
            End With
            .Add(objButton)
        End With

        ' The report is run here only when the caller asked for it at construction. Otherwise the
        ' viewer shows whatever the Document already holds.
        If m_bRunReport Then m_objReport.Run(True)

    End Sub

    Private Sub arViewer_ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) Handles arViewer.ToolClick

        Dim objFormat As ReportExportFormats
        Dim szFileName As String
        Dim sbFilter As System.Text.StringBuilder
        Dim c As Char

        Select Case e.Tool.Id
            Case Convert.ToInt32(GARMEREXButtons.Export)

                With dlgSave
                    .CheckFileExists = False
                    .CheckPathExists = True
                    .DereferenceLinks = True

                    ' The suggested file name is the caption with invalid path characters, both
                    ' directory separators and the volume separator stripped. For example, on
                    ' Windows the caption 'Sales 1/2: West' becomes 'Sales 12 West'.
                    szFileName = m_szCaption
                    For Each c In System.IO.Path.InvalidPathChars
                        szFileName = szFileName.Replace(c.ToString(), "")
                    Next
                    szFileName = szFileName.Replace(System.IO.Path.AltDirectorySeparatorChar.ToString(), "")
                    szFileName = szFileName.Replace(System.IO.Path.DirectorySeparatorChar.ToString(), "")
                    szFileName = szFileName.Replace(System.IO.Path.VolumeSeparatorChar.ToString(), "")
                    'Search did not find a separator value, so manuall remove.
                    szFileName = szFileName.Replace("/", "")

                    .FileName = szFileName

                    sbFilter = New System.Text.StringBuilder
                    sbFilter.Append("HTML Files (*.html; *.htm)|*.html;*.htm|")
                    sbFilter.Append("Adobe Acrobat Files (*.pdf)|*.pdf|")
                    sbFilter.Append("Microsoft Excel Files (*.xls)|*.xls|")
                    sbFilter.Append("Rich Text Format Files (*.rtf)|*.rtf|")
                    sbFilter.Append("Microsoft Word Files (*.doc)|*.doc|")
                    sbFilter.Append("Text Files (*.txt)|*.txt|")
                    sbFilter.Append("Comma Delimited Files (*.csv)|*.csv|")
                    sbFilter.Append("TIFF Files (*.tiff)|*.tiff")

                    .Filter = sbFilter.ToString
                    .FilterIndex = 0
                    .Title = "Select Export File and Format"
                    .ValidateNames = True
                    .OverwritePrompt = True

                    If .ShowDialog = System.Windows.Forms.DialogResult.OK Then

                        szFileName = .FileName
                        ' FilterIndex is 1-based, so the filters map to ReportExportFormats by
                        ' position minus one, giving HTML 0 and TIFF 7. The filter order above
                        ' must match that enum.
                        objFormat = CType(.FilterIndex - 1, ReportExportFormats)
                        ' The export uses the viewer's current Document and the caption, and the
                        ' confirmation box takes its title from the engine's ApplicationName.
                        m_objEngine.ExportReportToFile(arViewer.Document, szFileName, objFormat, m_szCaption)

                        MessageBox.Show("The report has been exported to: " & szFileName, m_objEngine.ApplicationName, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End If

                End With

            Case Convert.ToInt32(GARMEREXButtons.Close)

                ' DialogResult is set to Cancel before closing, so a caller showing this form with
                ' ShowDialog gets Cancel back.
                DialogResult = Windows.Forms.DialogResult.Cancel
                Close()

        End Select


    End Sub


End Class
