' Holds the program's shared state as public module fields, which code anywhere in the assembly
' reads and assigns without qualification, plus a handicap format string and a
' conversion-direction enum.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Convert
Imports System.Collections.ArrayList
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ErrorHandling
Imports GARMEREX.Infrastructure.Exceptions
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Controls.Grid
Imports C1.Win.C1FlexGrid
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring.PostProcess
Imports GARMEREX.TPP.Scoring.OptionForms
Imports GARMEREX.TPP.ReportEngine
Imports GARMEREX.TPP.CALSAVIA
Imports GARMEREX.TPP.Scoring

Friend Module modGlobals

    'EXT: Used by the scoreboard and SS in the Tournament Round form
    Public g_objTPPRE As CTPPReportEngine
    Public g_objLogo As CLogos

    Public g_objError As GARMEREXErrorHandler
    Public g_objHelp As CContextSensitiveHelp

    Public g_objTPP As BusinessLayer.CTPPEngine
    ''' <summary>
    ''' The overloads of SetupDefaultsLoad and SetupDefaultsSave that take no tournament ID read its
    ''' TournamentID, so it must be set before they are called.
    ''' </summary>
    Public g_objTournament As BusinessLayer.CTournament
    Public g_frmMain As frmMain

    Public g_imgGridBackround As System.Drawing.Image

    ' Holds the application path
    Public g_szAppPath As String

    ' Define the PlugInHost object which will be instantiated 
    Public g_objPlugInHost As CTPPPlugInHost
    Public g_objPlugInList() As GARMEREX.TPP.Infrastructure.PlugIn.TPPPlugInServices.AvailablePlugin

    Public g_objAssistant As CAssistant

    ''' <summary>
    ''' Positive;negative;zero sections: 3 shows as 3, -3 as +3 with no minus sign, and 0 as 0.
    ''' </summary>
    Public Const gc_szCourseHandicapFormat As String = "0;+0;0"


    ''' <summary>
    ''' Covers each ordered pair of the Full, Abbr and Ap forms.
    ''' </summary>
    Public Enum StateFormatOptions
        FromFullToAbbr
        FromFullToAp
        FromApToFull
        FromApToAbbr
        FromAbbrToFull
        FromAbbrToAp
    End Enum


End Module
