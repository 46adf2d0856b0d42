<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMWBBO
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvBBO = New System.Windows.Forms.ListView()
        Me.chBuyQty = New System.Windows.Forms.ColumnHeader()
        Me.chBuyPrice = New System.Windows.Forms.ColumnHeader()
        Me.chSellPrice = New System.Windows.Forms.ColumnHeader()
        Me.chSellQty = New System.Windows.Forms.ColumnHeader()
        Me.lblQuote = New System.Windows.Forms.Label()
        Me.lblTimer = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lvBBO
        '
        Me.lvBBO.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chBuyQty, Me.chBuyPrice, Me.chSellPrice, Me.chSellQty})
        Me.lvBBO.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lvBBO.FullRowSelect = True
        Me.lvBBO.GridLines = True
        Me.lvBBO.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvBBO.Location = New System.Drawing.Point(6, 6)
        Me.lvBBO.MultiSelect = False
        Me.lvBBO.Name = "lvBBO"
        Me.lvBBO.Size = New System.Drawing.Size(372, 128)
        Me.lvBBO.TabIndex = 0
        Me.lvBBO.UseCompatibleStateImageBehavior = False
        Me.lvBBO.View = System.Windows.Forms.View.Details
        '
        'chBuyQty
        '
        Me.chBuyQty.Text = "Buy Qty"
        Me.chBuyQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chBuyQty.Width = 85
        '
        'chBuyPrice
        '
        Me.chBuyPrice.Text = "Buy Price"
        Me.chBuyPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chBuyPrice.Width = 95
        '
        'chSellPrice
        '
        Me.chSellPrice.Text = "Sell Price"
        Me.chSellPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chSellPrice.Width = 95
        '
        'chSellQty
        '
        Me.chSellQty.Text = "Sell Qty"
        Me.chSellQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chSellQty.Width = 85
        '
        'lblQuote
        '
        Me.lblQuote.BackColor = System.Drawing.Color.Ivory
        Me.lblQuote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblQuote.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.lblQuote.Location = New System.Drawing.Point(6, 140)
        Me.lblQuote.Name = "lblQuote"
        Me.lblQuote.Size = New System.Drawing.Size(372, 84)
        '
        'lblTimer
        '
        Me.lblTimer.Location = New System.Drawing.Point(6, 228)
        Me.lblTimer.Name = "lblTimer"
        Me.lblTimer.Size = New System.Drawing.Size(372, 16)
        '
        'frmMWBBO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 248)
        Me.Controls.Add(Me.lvBBO)
        Me.Controls.Add(Me.lblQuote)
        Me.Controls.Add(Me.lblTimer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmMWBBO"
        Me.ShowInTaskbar = False
        Me.Text = "Best Bids & Offers"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lvBBO As System.Windows.Forms.ListView
    Friend WithEvents chBuyQty As System.Windows.Forms.ColumnHeader
    Friend WithEvents chBuyPrice As System.Windows.Forms.ColumnHeader
    Friend WithEvents chSellPrice As System.Windows.Forms.ColumnHeader
    Friend WithEvents chSellQty As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblQuote As System.Windows.Forms.Label
    Friend WithEvents lblTimer As System.Windows.Forms.Label
End Class
