' Part of the application's main Windows Forms window: it declares a shared start timestamp, a few
' private state fields, the designer-created menu items, toolbar buttons and timers, and an import
' of the Windows Beep function.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.IO.Stream
Imports NORRANOR.General
Imports NORRANOR.LoginClass
Imports Microsoft.Win32
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so one value serves every Start instance and can be read without a form reference.
    ''' </summary>
    Public Shared ALOStartTime As DateTime
    Dim tabresized As Boolean

    Private RpLenght As Integer
    Private OutStr As String
    Private intCurrentChar As Integer
    Private SpotUpdtFlag As Boolean
    Private SpotUpdtCount As Integer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls through Handles clauses, and assigning a
    ''' new object to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents PrintTradeOnlineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteMarketWatchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can touch controls
    ''' directly but stall the form while they run.
    ''' </summary>
    Friend WithEvents UMSFetchTimer1 As System.Windows.Forms.Timer
    Friend WithEvents ImportantLinksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DailyMTMToolStripMenuItem_old As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptExeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AssOptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslEnv As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MarginViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarketWatchQueryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Also a UI-thread Windows Forms Timer.
    ''' </summary>
    Friend WithEvents tmrServerTime As System.Windows.Forms.Timer
    Friend WithEvents MsgBridge1 As MsgBridge
    Friend WithEvents MsgBridge2 As MsgBridge
    Friend WithEvents BroadcastTestingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderGenratorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TMsUtilizationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FundUtilizationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BDRUtilizationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnderlyingAssetMasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbOrderBook As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOrderBook_Returned As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbTradeBook As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Binds to the Win32 Beep in kernel32, with frequency in hertz and duration in milliseconds. A
    ''' Declare inside a class is implicitly Shared, so callers use Start.aBeep without an instance.
    ''' </summary>
    Public Declare Unicode Function aBeep Lib "KERNEL32.DLL" Alias "Beep" (ByVal dwFreq As Integer, ByVal dwDuration As Integer) As Boolean
End Class
