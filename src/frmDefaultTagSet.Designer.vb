<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefaultTagSet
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
        Me.lblEnvironment = New System.Windows.Forms.Label()
        Me.cbEnvironment = New System.Windows.Forms.ComboBox()
        Me.dgvDefSet = New System.Windows.Forms.DataGridView()
        Me.colParameterTag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCategory = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colParameterName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colProdServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTestServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvDefSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblEnvironment
        '
        Me.lblEnvironment.Location = New System.Drawing.Point(12, 12)
        Me.lblEnvironment.Name = "lblEnvironment"
        Me.lblEnvironment.Size = New System.Drawing.Size(80, 21)
        Me.lblEnvironment.TabIndex = 0
        Me.lblEnvironment.Text = "&Environment"
        Me.lblEnvironment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbEnvironment
        '
        Me.cbEnvironment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEnvironment.Items.AddRange(New Object() {"Production", "Test"})
        Me.cbEnvironment.Location = New System.Drawing.Point(98, 12)
        Me.cbEnvironment.Name = "cbEnvironment"
        Me.cbEnvironment.Size = New System.Drawing.Size(140, 21)
        Me.cbEnvironment.TabIndex = 1
        '
        'dgvDefSet
        '
        Me.dgvDefSet.AllowUserToAddRows = False
        Me.dgvDefSet.AllowUserToDeleteRows = False
        Me.dgvDefSet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvDefSet.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colParameterTag, Me.colCategory, Me.colParameterName, Me.colProdServer, Me.colTestServer})
        Me.dgvDefSet.Location = New System.Drawing.Point(12, 42)
        Me.dgvDefSet.Name = "dgvDefSet"
        Me.dgvDefSet.RowHeadersVisible = False
        Me.dgvDefSet.Size = New System.Drawing.Size(640, 260)
        Me.dgvDefSet.TabIndex = 2
        '
        'colParameterTag
        '
        Me.colParameterTag.HeaderText = "Tag"
        Me.colParameterTag.Name = "colParameterTag"
        Me.colParameterTag.ReadOnly = True
        Me.colParameterTag.Width = 70
        '
        'colCategory
        '
        Me.colCategory.HeaderText = "Category"
        Me.colCategory.Name = "colCategory"
        Me.colCategory.ReadOnly = True
        Me.colCategory.Width = 80
        '
        'colParameterName
        '
        Me.colParameterName.HeaderText = "Parameter"
        Me.colParameterName.Name = "colParameterName"
        Me.colParameterName.ReadOnly = True
        Me.colParameterName.Width = 200
        '
        'colProdServer
        '
        Me.colProdServer.HeaderText = "Production Server"
        Me.colProdServer.Name = "colProdServer"
        Me.colProdServer.Width = 140
        '
        'colTestServer
        '
        Me.colTestServer.HeaderText = "Test Server"
        Me.colTestServer.Name = "colTestServer"
        Me.colTestServer.Width = 140
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(470, 312)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(88, 22)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(564, 312)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 22)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmDefaultTagSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 346)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.dgvDefSet)
        Me.Controls.Add(Me.cbEnvironment)
        Me.Controls.Add(Me.lblEnvironment)
        Me.Name = "frmDefaultTagSet"
        Me.Text = "System Settings"
        CType(Me.dgvDefSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEnvironment As System.Windows.Forms.Label
    Friend WithEvents cbEnvironment As System.Windows.Forms.ComboBox
    Friend WithEvents dgvDefSet As System.Windows.Forms.DataGridView
    Friend WithEvents colParameterTag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCategory As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colParameterName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colProdServer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTestServer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
