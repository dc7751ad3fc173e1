' Declares the state a DevExpress form keeps across its members: the computer name and resolved
' paths, a destination path, the current job and backup type, a Serilog logger with its log file
' and folder, a bindable list of progress data, an updater module path, and twelve counters of
' analysis results. No methods appear here, so no call order is set by this code.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Text
Imports DevExpress.XtraEditors
Imports FastColoredTextBoxNS
Imports RoboSharp
Imports Serilog
Imports Serilog.Core

Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Global Parameters"

    Private ComputerName As String
    Private paths As GetPaths.Paths

    Private destinationpath As String

    Private AnalysisSummary As StringBuilder
    Private CurrentJob As JobType
    Private SelectedBackupType As BackupType

#Region "File Backup Class Labels"
#End Region
#Region "Dir Backup Class Labels"

#End Region
#Region "Logging Objects"
    ''' <summary>
    ''' Dim at class level declares a Private field, so these fields are as private as the ones
    ''' declared with Private above.
    ''' </summary>
    Dim Serilog_logger As Logger

    Dim LogFile As String
    Dim LogPath As String
#End Region

    ''' <summary>
    ''' A BindingList raises ListChanged when items are added or removed, so a control bound to it
    ''' can refresh without being reset by hand.
    ''' </summary>
    Dim progressData As BindingList(Of ProgressData)

#Region "Analysis Results"
    ''' <summary>
    ''' The counters are Long because byte totals can pass the Int32 limit of 2,147,483,647, which
    ''' is about 2 GB.
    ''' </summary>
    Dim AnalysisResultsFiles_Total As Long
    Dim AnalysisResultsFiles_Copied As Long
    Dim AnalysisResultsFiles_Skipped As Long
    Dim AnalysisResultsFiles_Extras As Long

    Dim AnalysisResultsDirectories_Total As Long
    Dim AnalysisResultsDirectories_Copied As Long
    Dim AnalysisResultsDirectories_Skipped As Long
    Dim AnalysisResultsDirectories_Extras As Long

    Dim AnalysisResultsBytes_Total As Long
    Dim AnalysisResultsBytes_Copied As Long
    Dim AnalysisResultsBytes_Skipped As Long
    Dim AnalysisResultsBytes_Extras As Long
#End Region

#Region "Security"
    Private updaterModulePath As String
#End Region

#Region "Error Tracking and Display"
#End Region

#End Region

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls' events, and Friend makes the
    ''' controls reachable from anywhere in the assembly.
    ''' </summary>
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents cbSystem As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cbShowAnalysisSummary As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupControl_CustomSources As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl8 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl7 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl5 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents XtraTabPage_About As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PictureBox_Logo As PictureBox
    Friend WithEvents HyperlinkLabelControl1 As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents lblVersion As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDonate As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnCheckForUpdates As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDonate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSaveCustomPaths As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnLoadCustomPaths As DevExpress.XtraEditors.SimpleButton

End Class
