''' <summary>
''' The program's start. Sets the globals that the code reads (application path, error handler,
''' help, assistant), creates the engine (which upgrades the database from the *.sql scripts in
''' the data path), the report engine and the plug-in host, opens the main window, finds the
''' plug-ins in the program's folder (each is initialised with the host and adds its menus), and
''' runs the main window.
''' </summary>
Friend Module modStart

    <STAThread()> _
    Public Sub Main()
        Start()
        Application.Run(g_frmMain)
    End Sub

    ''' <summary>
    ''' Everything before the main window runs; the tests start the program through this.
    ''' </summary>
    Friend Sub Start()
        Application.EnableVisualStyles()

        g_szAppPath = Application.StartupPath
        g_objError = New GARMEREX.Infrastructure.ErrorHandling.GARMEREXErrorHandler("Tournament Pairing Program")
        AddHandler Application.ThreadException, AddressOf g_objError.ErrorHandler
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf g_objError.ErrorHandler

        g_objHelp = New CContextSensitiveHelp()
        g_objAssistant = New CAssistant()
        g_objTPP = New BusinessLayer.CTPPEngine()
        g_objTPPRE = New CTPPReportEngine()
        g_objPlugInHost = New CTPPPlugInHost()

        g_frmMain = New frmMain()
        g_objPlugInList = GARMEREX.TPP.Infrastructure.PlugIn.TPPPlugInServices.FindPlugins(g_szAppPath, g_objPlugInHost)
        g_objTPPRE.SetupOptionalConditions()
    End Sub

End Module
