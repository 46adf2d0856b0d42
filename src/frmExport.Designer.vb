<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExport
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
        Me.lblExpDet = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ExpGrid = New FarPoint.Win.Spread.FpSpread()
        Me.ExpGrid_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.NewExpGrid = New FarPoint.Win.Spread.FpSpread()
        Me.NewExpGrid_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.ExpGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExpGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewExpGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewExpGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblExpDet
        '
        Me.lblExpDet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblExpDet.ForeColor = System.Drawing.Color.Navy
        Me.lblExpDet.Location = New System.Drawing.Point(8, 8)
        Me.lblExpDet.Name = "lblExpDet"
        Me.lblExpDet.Size = New System.Drawing.Size(376, 32)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Click the first column to choose the columns to export."
        '
        'ExpGrid_Sheet1
        '
        Me.ExpGrid_Sheet1.Reset()
        Me.ExpGrid_Sheet1.SheetName = "Sheet1"
        Me.ExpGrid_Sheet1.RowHeader.Visible = False
        '
        'ExpGrid
        '
        Me.ExpGrid.AccessibleDescription = "ExpGrid"
        Me.ExpGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ExpGrid.Location = New System.Drawing.Point(8, 64)
        Me.ExpGrid.Name = "ExpGrid"
        Me.ExpGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.ExpGrid_Sheet1})
        Me.ExpGrid.Size = New System.Drawing.Size(376, 300)
        Me.ExpGrid.TabIndex = 0
        '
        'NewExpGrid_Sheet1
        '
        Me.NewExpGrid_Sheet1.Reset()
        Me.NewExpGrid_Sheet1.SheetName = "Sheet1"
        '
        'NewExpGrid
        '
        Me.NewExpGrid.Location = New System.Drawing.Point(8, 64)
        Me.NewExpGrid.Name = "NewExpGrid"
        Me.NewExpGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.NewExpGrid_Sheet1})
        Me.NewExpGrid.Size = New System.Drawing.Size(10, 10)
        Me.NewExpGrid.TabIndex = 3
        Me.NewExpGrid.Visible = False
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(218, 372)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(80, 25)
        Me.btnExport.TabIndex = 1
        Me.btnExport.Text = "&Export"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(304, 372)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 25)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmExport
        '
        Me.AcceptButton = Me.btnExport
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(392, 405)
        Me.Controls.Add(Me.lblExpDet)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ExpGrid)
        Me.Controls.Add(Me.NewExpGrid)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export"
        CType(Me.ExpGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExpGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewExpGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewExpGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblExpDet As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ExpGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents ExpGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents NewExpGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents NewExpGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
