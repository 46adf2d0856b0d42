' A Windows Forms dialog that shows download progress and replies through many labels, a picture
' box, a continue button and a timer. It also holds three public fields for other code to read or
' set. The constructor builds the controls through InitializeComponent. Dispose releases the
' components container before handing cleanup to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmDownload
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts False, as a Boolean field always does; nothing here reads or sets it.
    ''' </summary>
    Public ExitFlag As Boolean
    ''' <summary>
    ''' Starts at 0, and TickSign below starts as Nothing until assigned.
    ''' </summary>
    Public CurrReq As Integer
    Public TickSign As String
    ''' <summary>
    ''' Calls the Win32 Beep function, taking a frequency in hertz and a duration in milliseconds,
    ''' and returns True on success. The Unicode marshalling has no effect because there are no
    ''' string arguments.
    ''' </summary>
    Declare Unicode Function aBeep Lib "KERNEL32.DLL" Alias "Beep" (ByVal dwFreq As Integer, ByVal dwDuration As Integer) As Boolean

    ''' <summary>
    ''' Starts as Nothing and holds only components that were registered with it, which is why
    ''' Dispose checks it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets event handlers elsewhere in the class bind to these controls with Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblHDFG As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblReplyText As System.Windows.Forms.Label
    Friend WithEvents lblReplyImage As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblPendSLOrd As System.Windows.Forms.Label
    Friend WithEvents lblPendInstOrd As System.Windows.Forms.Label
    Friend WithEvents lblPendOrd As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblBBO As System.Windows.Forms.Label
    Friend WithEvents lblGroups As System.Windows.Forms.Label
    Friend WithEvents lblNews As System.Windows.Forms.Label
    Friend WithEvents lblAdminSett As System.Windows.Forms.Label
    Friend WithEvents lblErrRect As System.Windows.Forms.Label
    Friend WithEvents lblSSD As System.Windows.Forms.Label
    Friend WithEvents lblTrades As System.Windows.Forms.Label
    Friend WithEvents lblRetSLOrd As System.Windows.Forms.Label
    Friend WithEvents lblRetInstOrd As System.Windows.Forms.Label
    Friend WithEvents lblRetOrd1 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents lblMOD As System.Windows.Forms.Label
    Friend WithEvents btnContinue As System.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handlers can update the labels
    ''' directly.
    ''' </summary>
    Friend WithEvents BBOTimer As System.Windows.Forms.Timer
    Friend WithEvents lblSpot As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblAsset As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblContractList As System.Windows.Forms.Label
    Friend WithEvents lblContractListH As System.Windows.Forms.Label
    Friend WithEvents lblProdList As System.Windows.Forms.Label
    Friend WithEvents lblProdListH As System.Windows.Forms.Label
    Friend WithEvents lblRetOrd As System.Windows.Forms.Label
    Friend WithEvents lblRetOrderH As System.Windows.Forms.Label
    Friend WithEvents lblDutyCategoryList As System.Windows.Forms.Label
    Friend WithEvents lblDutyCategoryListH As System.Windows.Forms.Label
    Friend WithEvents lblClientList As System.Windows.Forms.Label
    Friend WithEvents lblClientListH As System.Windows.Forms.Label
    Friend WithEvents lblULList As System.Windows.Forms.Label
    Friend WithEvents lblULListH As System.Windows.Forms.Label

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the container only on an explicit Dispose; during finalization, managed objects
        ' are left alone.
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        ' The base form then releases its window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub
End Class
