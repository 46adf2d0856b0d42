Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMarketwatch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer added no container-owned components, so it is
        ' checked first. It is disposed only on an explicit Dispose, not from the finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on every path, so the base form always releases its handle and its child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MnuMark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToXmlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents MainGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblZoom As System.Windows.Forms.LinkLabel
    Friend WithEvents udZoomFactor As System.Windows.Forms.NumericUpDown
    Friend WithEvents mnuSeriesSel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuColorSel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColumnSel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuExpToxlswithHD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUnfreezeCols As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbFrozenColumns As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreDefToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetAsDefToolStripMnuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApplySeriesSelectionToTickerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomSortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripComboBox2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripComboBox3 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ApplySortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveSortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BCastFetchTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolStripComboBox4 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents RefereshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Level1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Level2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Level3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToPDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToHTMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel

    ''' <summary>
    ''' tmpTable exists from construction, but tmpDataView stays Nothing until assigned, so reading
    ''' it earlier throws.
    ''' </summary>
    Dim tmpTable As New DataTable
    Dim tmpDataView As DataView
    'Col 0: Mast Code
    'Col 1: Text Code of Security
    'Col 2: Series Name
    'Col 3: Series Mat Date
    'Col 4: Series Mat Tenor
    'Col 5: Series Segment
    'Col 6: Series Settle Cycle
    'Col 7: Series Currency
    'Col 8: Series FIGI
    'Col 9: Series ISIN
    'Col 10: Series Issue Dt
    'Col 11: Series SubType
    'Col 12: Series Group
    'Col 13: Security Desc Name
    'Col 14: Shortcode
    'Col 15: Raw Institution name
    'Col 16: Exch Category
    'Col 17: Processed Institution name
    'col 18: Qty decimal
    'Col 19: Price decimal
    'Col 20: UMS Prd Type
    'Col 21: Insti Flag
    'Col 22: Creditrating
    'Col 23: Tenor Quotation Segment
    'Col 24: Sequence No (Note: All FCR Tenors, regardless of Quotation segment are mapped to a default FCR sequence no for MW display order)
    'Col 25: UMS avp
    'Col 26: UMS Subtype
    '27: Ticksize Nume 
    '28: Ticksize Deno
    '29: Prd for Flow
    '30: Sub Prd for Flow
    '31: Instru for Flow
    Dim SeriesIdArr(Init.SeriesArr.Length, 32, 2) As Object
    ''' <summary>
    ''' The array bounds above are upper bounds, so each dimension holds one slot more than the
    ''' number given. If Init.SeriesArr.Length is 100, the first index runs 0 to 100. The second
    ''' runs 0 to 32, one past the 31 listed columns. -1 lies below every valid index.
    ''' </summary>
    Dim LastSeriesIdArr As Integer = -1
    Dim LastCol As Integer


    Dim tmpMastCode As String

    Public SaveFrom As Form
    Dim tmpAutoSortCl As Integer
    Dim tmpZoomLevel As Integer
    Public DefFlag As Boolean = False

    Public TouchLineActFlag As Boolean = False
    Public BlankLineFlag As Boolean = False
    Public MarketWatchName As String
    Public MarketModiFlag As Boolean
    'MWColor Array. Tenor Level Color for filled up tenor
    Public ColorArr(27) As String
    'Last value array to keep track of last price and volume
    Public LastValArr As New Collections.Hashtable
    ''' <summary>
    ''' A Hashtable lookup on a missing key returns Nothing rather than throwing, so callers must
    ''' handle Nothing.
    ''' </summary>
    Public LastSprValArr As New Collections.Hashtable
    Public SelectedSeriesId As Integer

    Dim tmpChange As Boolean
    Dim FormName As String = "Market Watch"
    Dim NMCEDfltMsg As String = "Cannot Make changes to default Market Watch"
    Dim tmpfrmOrd As frmOrder
    Dim tmpfrmOrdSpread As frmOrderSpread
    Dim ActiveFlag As Boolean = False
    ''' <summary>
    ''' An upper bound of 27 gives 28 slots, indices 0 to 27, matching ColorArr.
    ''' </summary>
    Dim MyMWColArr(27) As Init.eMWColumn
    ''' <summary>
    ''' These hold Color.Empty until assigned.
    ''' </summary>
    Dim GridDefFG_ODD, GridDefBG_ODD, GridDefFG_EVEN, GridDefBG_EVEN As System.Drawing.Color

    Public MWBBOFormRef As frmMWBBO
    Public MWBBOFormOpenFlag As Boolean
    Public MWBBOSpreadFormRef As frmMWBBOSpread
    Public MWBBOSpreadFormOpenFlag As Boolean

    ''' <summary>
    ''' Created with the form. Handlers declared with Handles BCastRouteObj stay attached to
    ''' whatever object this field holds.
    ''' </summary>
    Public WithEvents BCastRouteObj As UMSRoute = New UMSRoute
    Public PostBCastFetchArr As New CirQueue(40000)
    Dim MWRefreshTimer As Integer = 0
    Dim CellClickFlag As Boolean = False
    ''' <summary>
    ''' The size 8.25 is in points, the default unit of this Font constructor.
    ''' </summary>
    Dim nFont As New Font("Arial", 8.25, FontStyle.Regular)

    ''' <summary>
    ''' InitializeComponent must run before any control field is read.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
