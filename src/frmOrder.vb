Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.ComponentModel
Imports System.Collections.Concurrent
Imports System.Drawing.Font
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed parts are released only on an explicit Dispose, never from the finalizer, and
        ' components stays Nothing when the designer added no container-owned parts.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form must always be disposed, on both the explicit and the finalizer path, so
        ' this call sits outside the If.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbDutyCategoryCode As System.Windows.Forms.ComboBox

    Public FormType As Char 'Form Type (BUY / SELL)
    Public FillSeriesId As Integer 'Input Series id (gTokenNo)
    Public FillQty As Integer 'Input Order Quantity (int)
    Public FillPrice As Decimal 'Input Price (decimal)
    Public ModiFormRef As frmPendingOrders 'Input Order Modify Form Object
    Public ModiFlag As Boolean 'Modify order Flag
    Public OrgQty As Integer
    Public OrderId As String
    Public frmMWW As frmMarketwatch 'Input MarketWatch Object
    Public frmBBO As frmMWBBO 'Input BiddOffer Object
    Public ExitFlag As Boolean 'Input Order Exit Flag
    ''' <summary>
    ''' A Boolean is False by default anyway; this initializer only makes that state explicit.
    ''' </summary>
    Public ConfFlag As Boolean = False
    ''' <summary>
    ''' This starts as an empty string rather than Nothing, so it can be compared or appended to
    ''' without a null check.
    ''' </summary>
    Dim FindStr As String = ""
    Dim SubmitErrCode As Integer 'Return Order Submission error code
    Dim EnterPressed As Boolean
    Public TickSize As Integer
    Public BlnkPriceStr As String = "0.00"
    Public BlnkQtyStr As String = "0"
    Public CellClickFlag As Boolean
    Public IdxSeriesArr As Integer
    ''' <summary>
    ''' These lookups use the default ordinal string comparer, so keys are case-sensitive and a
    ''' duplicate code is refused by TryAdd.
    ''' </summary>
    Private dictAsset As New ConcurrentDictionary(Of String, Integer)
    Private dictProduct As New ConcurrentDictionary(Of String, Integer)
    Private dictContract As New ConcurrentDictionary(Of String, Integer)
    ''' <summary>
    ''' Unlike the other lookups, a client code maps to another string rather than to an Integer.
    ''' </summary>
    Private dictClient As New ConcurrentDictionary(Of String, String)
    Private dictClientDutyCategory As New ConcurrentDictionary(Of String, Integer)
    Private OwnClientCode As String

    ''' <summary>
    ''' Every WithEvents control is Nothing until InitializeComponent assigns it, so any code
    ''' touching controls has to come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
