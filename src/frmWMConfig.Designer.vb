<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWMConfig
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMWName = New System.Windows.Forms.TextBox()
        Me.udFrozenCl = New System.Windows.Forms.NumericUpDown()
        Me.udZoomFactor = New System.Windows.Forms.NumericUpDown()
        Me.ChkSetDef = New System.Windows.Forms.CheckBox()
        Me.ChkBlnkLine = New System.Windows.Forms.CheckBox()
        Me.ChkTouchLine = New System.Windows.Forms.CheckBox()
        Me.btnSelAll = New System.Windows.Forms.Button()
        Me.btnDeSelAll = New System.Windows.Forms.Button()
        Me.SeriesGrid = New FarPoint.Win.Spread.FpSpread()
        Me.SeriesGrid_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.NewSeriesGrid = New FarPoint.Win.Spread.FpSpread()
        Me.NewSeriesGrid_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblHBG = New System.Windows.Forms.Label()
        Me.lblHDFG = New System.Windows.Forms.Label()
        Me.lblBackColor = New System.Windows.Forms.Label()
        Me.lblForeColor = New System.Windows.Forms.Label()
        Me.lblERBG = New System.Windows.Forms.Label()
        Me.lblERowFG = New System.Windows.Forms.Label()
        Me.lblSRowBG = New System.Windows.Forms.Label()
        Me.lblSRowFG = New System.Windows.Forms.Label()
        Me.lblFont = New System.Windows.Forms.Label()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ColorGrid = New FarPoint.Win.Spread.FpSpread()
        Me.ColorGrid_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.ExpGrid = New FarPoint.Win.Spread.FpSpread()
        Me.ExpGrid_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.NewExpGrid = New FarPoint.Win.Spread.FpSpread()
        Me.NewExpGrid_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.udFrozenCl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udZoomFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeriesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeriesGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewSeriesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewSeriesGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ColorGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ColorGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExpGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExpGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewExpGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewExpGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(6, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(680, 420)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txtMWName)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.udFrozenCl)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.udZoomFactor)
        Me.TabPage1.Controls.Add(Me.ChkSetDef)
        Me.TabPage1.Controls.Add(Me.ChkBlnkLine)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(672, 394)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Market Watch Name"
        '
        'txtMWName
        '
        Me.txtMWName.Location = New System.Drawing.Point(160, 21)
        Me.txtMWName.MaxLength = 40
        Me.txtMWName.Name = "txtMWName"
        Me.txtMWName.Size = New System.Drawing.Size(220, 20)
        Me.txtMWName.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Frozen Columns"
        '
        'udFrozenCl
        '
        Me.udFrozenCl.Location = New System.Drawing.Point(160, 58)
        Me.udFrozenCl.Maximum = New Decimal(New Integer() {28, 0, 0, 0})
        Me.udFrozenCl.Name = "udFrozenCl"
        Me.udFrozenCl.Size = New System.Drawing.Size(60, 20)
        Me.udFrozenCl.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Zoom Factor"
        '
        'udZoomFactor
        '
        Me.udZoomFactor.DecimalPlaces = 2
        Me.udZoomFactor.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udZoomFactor.Location = New System.Drawing.Point(160, 94)
        Me.udZoomFactor.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.udZoomFactor.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udZoomFactor.Name = "udZoomFactor"
        Me.udZoomFactor.Size = New System.Drawing.Size(60, 20)
        Me.udZoomFactor.TabIndex = 2
        Me.udZoomFactor.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ChkSetDef
        '
        Me.ChkSetDef.AutoSize = True
        Me.ChkSetDef.Location = New System.Drawing.Point(23, 134)
        Me.ChkSetDef.Name = "ChkSetDef"
        Me.ChkSetDef.TabIndex = 3
        Me.ChkSetDef.Text = "Set as Default Market Watch"
        Me.ChkSetDef.UseVisualStyleBackColor = True
        '
        'ChkBlnkLine
        '
        Me.ChkBlnkLine.AutoSize = True
        Me.ChkBlnkLine.Location = New System.Drawing.Point(23, 164)
        Me.ChkBlnkLine.Name = "ChkBlnkLine"
        Me.ChkBlnkLine.TabIndex = 4
        Me.ChkBlnkLine.Text = "Blank Line between Products"
        Me.ChkBlnkLine.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ChkTouchLine)
        Me.TabPage2.Controls.Add(Me.btnSelAll)
        Me.TabPage2.Controls.Add(Me.btnDeSelAll)
        Me.TabPage2.Controls.Add(Me.SeriesGrid)
        Me.TabPage2.Controls.Add(Me.NewSeriesGrid)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(672, 394)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Contract Selection"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ChkTouchLine
        '
        Me.ChkTouchLine.AutoSize = True
        Me.ChkTouchLine.Location = New System.Drawing.Point(8, 10)
        Me.ChkTouchLine.Name = "ChkTouchLine"
        Me.ChkTouchLine.TabIndex = 0
        Me.ChkTouchLine.Text = "Touch Line (only contracts with quotes or trades)"
        Me.ChkTouchLine.UseVisualStyleBackColor = True
        '
        'btnSelAll
        '
        Me.btnSelAll.Location = New System.Drawing.Point(420, 6)
        Me.btnSelAll.Name = "btnSelAll"
        Me.btnSelAll.Size = New System.Drawing.Size(115, 23)
        Me.btnSelAll.TabIndex = 1
        Me.btnSelAll.Text = "Select &All"
        Me.btnSelAll.UseVisualStyleBackColor = True
        '
        'btnDeSelAll
        '
        Me.btnDeSelAll.Location = New System.Drawing.Point(545, 6)
        Me.btnDeSelAll.Name = "btnDeSelAll"
        Me.btnDeSelAll.Size = New System.Drawing.Size(115, 23)
        Me.btnDeSelAll.TabIndex = 2
        Me.btnDeSelAll.Text = "&Deselect All"
        Me.btnDeSelAll.UseVisualStyleBackColor = True
        '
        'SeriesGrid_Sheet1
        '
        Me.SeriesGrid_Sheet1.Reset()
        Me.SeriesGrid_Sheet1.SheetName = "Sheet1"
        Me.SeriesGrid_Sheet1.RowHeader.Visible = False
        '
        'SeriesGrid
        '
        Me.SeriesGrid.AccessibleDescription = "SeriesGrid"
        Me.SeriesGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SeriesGrid.Location = New System.Drawing.Point(6, 36)
        Me.SeriesGrid.Name = "SeriesGrid"
        Me.SeriesGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.SeriesGrid_Sheet1})
        Me.SeriesGrid.Size = New System.Drawing.Size(660, 352)
        Me.SeriesGrid.TabIndex = 3
        '
        'NewSeriesGrid_Sheet1
        '
        Me.NewSeriesGrid_Sheet1.Reset()
        Me.NewSeriesGrid_Sheet1.SheetName = "Sheet1"
        '
        'NewSeriesGrid
        '
        Me.NewSeriesGrid.Location = New System.Drawing.Point(6, 36)
        Me.NewSeriesGrid.Name = "NewSeriesGrid"
        Me.NewSeriesGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.NewSeriesGrid_Sheet1})
        Me.NewSeriesGrid.Size = New System.Drawing.Size(10, 10)
        Me.NewSeriesGrid.TabIndex = 4
        Me.NewSeriesGrid.Visible = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.lblHBG)
        Me.TabPage3.Controls.Add(Me.lblHDFG)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.lblBackColor)
        Me.TabPage3.Controls.Add(Me.lblForeColor)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.lblERBG)
        Me.TabPage3.Controls.Add(Me.lblERowFG)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.lblSRowBG)
        Me.TabPage3.Controls.Add(Me.lblSRowFG)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.lblFont)
        Me.TabPage3.Controls.Add(Me.btnFont)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.ColorGrid)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(672, 394)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Colours"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(130, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Back"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(200, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Fore"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Header Row"
        '
        'lblHBG
        '
        Me.lblHBG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHBG.Location = New System.Drawing.Point(130, 24)
        Me.lblHBG.Name = "lblHBG"
        Me.lblHBG.Size = New System.Drawing.Size(55, 18)
        '
        'lblHDFG
        '
        Me.lblHDFG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHDFG.Location = New System.Drawing.Point(200, 24)
        Me.lblHDFG.Name = "lblHDFG"
        Me.lblHDFG.Size = New System.Drawing.Size(55, 18)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Odd Row"
        '
        'lblBackColor
        '
        Me.lblBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBackColor.Location = New System.Drawing.Point(130, 48)
        Me.lblBackColor.Name = "lblBackColor"
        Me.lblBackColor.Size = New System.Drawing.Size(55, 18)
        '
        'lblForeColor
        '
        Me.lblForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblForeColor.Location = New System.Drawing.Point(200, 48)
        Me.lblForeColor.Name = "lblForeColor"
        Me.lblForeColor.Size = New System.Drawing.Size(55, 18)
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Even Row"
        '
        'lblERBG
        '
        Me.lblERBG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblERBG.Location = New System.Drawing.Point(130, 72)
        Me.lblERBG.Name = "lblERBG"
        Me.lblERBG.Size = New System.Drawing.Size(55, 18)
        '
        'lblERowFG
        '
        Me.lblERowFG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblERowFG.Location = New System.Drawing.Point(200, 72)
        Me.lblERowFG.Name = "lblERowFG"
        Me.lblERowFG.Size = New System.Drawing.Size(55, 18)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 98)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Selected Row"
        '
        'lblSRowBG
        '
        Me.lblSRowBG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSRowBG.Location = New System.Drawing.Point(130, 96)
        Me.lblSRowBG.Name = "lblSRowBG"
        Me.lblSRowBG.Size = New System.Drawing.Size(55, 18)
        '
        'lblSRowFG
        '
        Me.lblSRowFG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSRowFG.Location = New System.Drawing.Point(200, 96)
        Me.lblSRowFG.Name = "lblSRowFG"
        Me.lblSRowFG.Size = New System.Drawing.Size(55, 18)
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(300, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Font"
        '
        'lblFont
        '
        Me.lblFont.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFont.Location = New System.Drawing.Point(340, 24)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(200, 18)
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(550, 21)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(75, 23)
        Me.btnFont.TabIndex = 0
        Me.btnFont.Text = "F&ont..."
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(300, 56)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(360, 60)
        Me.Label11.Text = "Click a colour box to change it. In the grid, double-click a Normal, Up or Down cell" & _
            " for its back colour (right-click for its text colour), double-click a column name" & _
            " to type it, and click On Trade to switch it."
        '
        'ColorGrid_Sheet1
        '
        Me.ColorGrid_Sheet1.Reset()
        Me.ColorGrid_Sheet1.SheetName = "Sheet1"
        Me.ColorGrid_Sheet1.RowHeader.Visible = False
        '
        'ColorGrid
        '
        Me.ColorGrid.AccessibleDescription = "ColorGrid"
        Me.ColorGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorGrid.Location = New System.Drawing.Point(6, 122)
        Me.ColorGrid.Name = "ColorGrid"
        Me.ColorGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.ColorGrid_Sheet1})
        Me.ColorGrid.Size = New System.Drawing.Size(660, 266)
        Me.ColorGrid.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ExpGrid)
        Me.TabPage4.Controls.Add(Me.NewExpGrid)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(672, 394)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Columns"
        Me.TabPage4.UseVisualStyleBackColor = True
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
        Me.ExpGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExpGrid.Name = "ExpGrid"
        Me.ExpGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.ExpGrid_Sheet1})
        Me.ExpGrid.TabIndex = 0
        '
        'NewExpGrid_Sheet1
        '
        Me.NewExpGrid_Sheet1.Reset()
        Me.NewExpGrid_Sheet1.SheetName = "Sheet1"
        '
        'NewExpGrid
        '
        Me.NewExpGrid.Name = "NewExpGrid"
        Me.NewExpGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.NewExpGrid_Sheet1})
        Me.NewExpGrid.Size = New System.Drawing.Size(10, 10)
        Me.NewExpGrid.TabIndex = 1
        Me.NewExpGrid.Visible = False
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(520, 434)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(80, 25)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(606, 434)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 25)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmWMConfig
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(692, 466)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWMConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Market Watch Configuration"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.udFrozenCl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udZoomFactor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeriesGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeriesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewSeriesGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewSeriesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ColorGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ColorGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExpGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExpGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewExpGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewExpGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtMWName As System.Windows.Forms.TextBox
    Friend WithEvents udFrozenCl As System.Windows.Forms.NumericUpDown
    Friend WithEvents udZoomFactor As System.Windows.Forms.NumericUpDown
    Friend WithEvents ChkSetDef As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBlnkLine As System.Windows.Forms.CheckBox
    Friend WithEvents ChkTouchLine As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelAll As System.Windows.Forms.Button
    Friend WithEvents btnDeSelAll As System.Windows.Forms.Button
    Friend WithEvents SeriesGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents SeriesGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents NewSeriesGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents NewSeriesGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents lblHBG As System.Windows.Forms.Label
    Friend WithEvents lblHDFG As System.Windows.Forms.Label
    Friend WithEvents lblBackColor As System.Windows.Forms.Label
    Friend WithEvents lblForeColor As System.Windows.Forms.Label
    Friend WithEvents lblERBG As System.Windows.Forms.Label
    Friend WithEvents lblERowFG As System.Windows.Forms.Label
    Friend WithEvents lblSRowBG As System.Windows.Forms.Label
    Friend WithEvents lblSRowFG As System.Windows.Forms.Label
    Friend WithEvents lblFont As System.Windows.Forms.Label
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents ColorGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents ColorGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents ExpGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents ExpGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents NewExpGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents NewExpGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
