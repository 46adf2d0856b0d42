<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlert
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpGeneral = New System.Windows.Forms.GroupBox()
        Me.lblOrdSubmitKey = New System.Windows.Forms.Label()
        Me.cmbOrdSubmitKey = New System.Windows.Forms.ComboBox()
        Me.chkConfirmation = New System.Windows.Forms.CheckBox()
        Me.chkFailover = New System.Windows.Forms.CheckBox()
        Me.grpAlerts = New System.Windows.Forms.GroupBox()
        Me.dgvAlert = New System.Windows.Forms.DataGridView()
        Me.colProduct = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAudible = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colChkLTPL = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colLTPL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colChkLTPM = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colLTPM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colChkQtyM = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colQtyM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colChkValM = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colValM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colChkPriceM = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colPriceM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblReplyText = New System.Windows.Forms.Label()
        Me.grpGeneral.SuspendLayout()
        Me.grpAlerts.SuspendLayout()
        CType(Me.dgvAlert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpGeneral
        '
        Me.grpGeneral.Controls.Add(Me.lblOrdSubmitKey)
        Me.grpGeneral.Controls.Add(Me.cmbOrdSubmitKey)
        Me.grpGeneral.Controls.Add(Me.chkConfirmation)
        Me.grpGeneral.Controls.Add(Me.chkFailover)
        Me.grpGeneral.Location = New System.Drawing.Point(8, 6)
        Me.grpGeneral.Name = "grpGeneral"
        Me.grpGeneral.Size = New System.Drawing.Size(776, 52)
        Me.grpGeneral.TabIndex = 0
        Me.grpGeneral.TabStop = False
        Me.grpGeneral.Text = "General"
        '
        'lblOrdSubmitKey
        '
        Me.lblOrdSubmitKey.Location = New System.Drawing.Point(10, 20)
        Me.lblOrdSubmitKey.Name = "lblOrdSubmitKey"
        Me.lblOrdSubmitKey.Size = New System.Drawing.Size(100, 20)
        Me.lblOrdSubmitKey.TabIndex = 0
        Me.lblOrdSubmitKey.Text = "Order Submit &Key"
        Me.lblOrdSubmitKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbOrdSubmitKey
        '
        Me.cmbOrdSubmitKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOrdSubmitKey.Items.AddRange(New Object() {"ENTER_ENTER", "ENTER_ONLY", "ALT_L"})
        Me.cmbOrdSubmitKey.Location = New System.Drawing.Point(112, 20)
        Me.cmbOrdSubmitKey.Name = "cmbOrdSubmitKey"
        Me.cmbOrdSubmitKey.Size = New System.Drawing.Size(130, 21)
        Me.cmbOrdSubmitKey.TabIndex = 1
        '
        'chkConfirmation
        '
        Me.chkConfirmation.Location = New System.Drawing.Point(270, 20)
        Me.chkConfirmation.Name = "chkConfirmation"
        Me.chkConfirmation.Size = New System.Drawing.Size(230, 20)
        Me.chkConfirmation.TabIndex = 2
        Me.chkConfirmation.Text = "C&onfirm Orders before Submission"
        Me.chkConfirmation.UseVisualStyleBackColor = True
        '
        'chkFailover
        '
        Me.chkFailover.Location = New System.Drawing.Point(520, 20)
        Me.chkFailover.Name = "chkFailover"
        Me.chkFailover.Size = New System.Drawing.Size(230, 20)
        Me.chkFailover.TabIndex = 3
        Me.chkFailover.Text = "Square Off on &Fail-over"
        Me.chkFailover.UseVisualStyleBackColor = True
        '
        'grpAlerts
        '
        Me.grpAlerts.Controls.Add(Me.dgvAlert)
        Me.grpAlerts.Location = New System.Drawing.Point(8, 62)
        Me.grpAlerts.Name = "grpAlerts"
        Me.grpAlerts.Size = New System.Drawing.Size(776, 300)
        Me.grpAlerts.TabIndex = 1
        Me.grpAlerts.TabStop = False
        Me.grpAlerts.Text = "Product Alerts (prices and turnover in rupees)"
        '
        'dgvAlert
        '
        Me.dgvAlert.AllowUserToAddRows = False
        Me.dgvAlert.AllowUserToDeleteRows = False
        Me.dgvAlert.AllowUserToResizeRows = False
        Me.dgvAlert.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAlert.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colProduct, Me.colAudible, Me.colChkLTPL, Me.colLTPL, Me.colChkLTPM, Me.colLTPM, Me.colChkQtyM, Me.colQtyM, Me.colChkValM, Me.colValM, Me.colChkPriceM, Me.colPriceM})
        Me.dgvAlert.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAlert.Name = "dgvAlert"
        Me.dgvAlert.RowHeadersVisible = False
        Me.dgvAlert.TabIndex = 0
        '
        'colProduct
        '
        Me.colProduct.HeaderText = "Product"
        Me.colProduct.Name = "colProduct"
        Me.colProduct.ReadOnly = True
        Me.colProduct.Width = 90
        '
        'colAudible
        '
        Me.colAudible.HeaderText = "Audible"
        Me.colAudible.Name = "colAudible"
        Me.colAudible.Width = 50
        '
        'colChkLTPL
        '
        Me.colChkLTPL.HeaderText = "LTP <"
        Me.colChkLTPL.Name = "colChkLTPL"
        Me.colChkLTPL.Width = 45
        '
        'colLTPL
        '
        Me.colLTPL.HeaderText = "Price"
        Me.colLTPL.Name = "colLTPL"
        Me.colLTPL.Width = 62
        '
        'colChkLTPM
        '
        Me.colChkLTPM.HeaderText = "LTP >"
        Me.colChkLTPM.Name = "colChkLTPM"
        Me.colChkLTPM.Width = 45
        '
        'colLTPM
        '
        Me.colLTPM.HeaderText = "Price"
        Me.colLTPM.Name = "colLTPM"
        Me.colLTPM.Width = 62
        '
        'colChkQtyM
        '
        Me.colChkQtyM.HeaderText = "Volume >"
        Me.colChkQtyM.Name = "colChkQtyM"
        Me.colChkQtyM.Width = 62
        '
        'colQtyM
        '
        Me.colQtyM.HeaderText = "Quantity"
        Me.colQtyM.Name = "colQtyM"
        Me.colQtyM.Width = 62
        '
        'colChkValM
        '
        Me.colChkValM.HeaderText = "Turnover >"
        Me.colChkValM.Name = "colChkValM"
        Me.colChkValM.Width = 70
        '
        'colValM
        '
        Me.colValM.HeaderText = "Value"
        Me.colValM.Name = "colValM"
        Me.colValM.Width = 75
        '
        'colChkPriceM
        '
        Me.colChkPriceM.HeaderText = "Avg. Price >"
        Me.colChkPriceM.Name = "colChkPriceM"
        Me.colChkPriceM.Width = 75
        '
        'colPriceM
        '
        Me.colPriceM.HeaderText = "Price"
        Me.colPriceM.Name = "colPriceM"
        Me.colPriceM.Width = 62
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(608, 370)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(84, 24)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(700, 370)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(84, 24)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblReplyText
        '
        Me.lblReplyText.Location = New System.Drawing.Point(8, 372)
        Me.lblReplyText.Name = "lblReplyText"
        Me.lblReplyText.Size = New System.Drawing.Size(590, 20)
        Me.lblReplyText.TabIndex = 4
        Me.lblReplyText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmAlert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(792, 402)
        Me.Controls.Add(Me.grpGeneral)
        Me.Controls.Add(Me.grpAlerts)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblReplyText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAlert"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Alert Settings"
        Me.grpGeneral.ResumeLayout(False)
        Me.grpAlerts.ResumeLayout(False)
        CType(Me.dgvAlert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents lblOrdSubmitKey As System.Windows.Forms.Label
    Friend WithEvents cmbOrdSubmitKey As System.Windows.Forms.ComboBox
    Friend WithEvents chkConfirmation As System.Windows.Forms.CheckBox
    Friend WithEvents chkFailover As System.Windows.Forms.CheckBox
    Friend WithEvents grpAlerts As System.Windows.Forms.GroupBox
    Friend WithEvents dgvAlert As System.Windows.Forms.DataGridView
    Friend WithEvents colProduct As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAudible As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colChkLTPL As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colLTPL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colChkLTPM As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colLTPM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colChkQtyM As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colQtyM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colChkValM As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colValM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colChkPriceM As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colPriceM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblReplyText As System.Windows.Forms.Label
End Class
