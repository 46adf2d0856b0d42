<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShortcuts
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
        Me.lvKeys = New System.Windows.Forms.ListView()
        Me.colKey = New System.Windows.Forms.ColumnHeader()
        Me.colAction = New System.Windows.Forms.ColumnHeader()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lvKeys
        '
        Me.lvKeys.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colKey, Me.colAction})
        Me.lvKeys.FullRowSelect = True
        Me.lvKeys.GridLines = True
        Me.lvKeys.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvKeys.Location = New System.Drawing.Point(8, 8)
        Me.lvKeys.MultiSelect = False
        Me.lvKeys.Name = "lvKeys"
        Me.lvKeys.Size = New System.Drawing.Size(416, 340)
        Me.lvKeys.TabIndex = 0
        Me.lvKeys.UseCompatibleStateImageBehavior = False
        Me.lvKeys.View = System.Windows.Forms.View.Details
        '
        'colKey
        '
        Me.colKey.Text = "Key"
        Me.colKey.Width = 120
        '
        'colAction
        '
        Me.colAction.Text = "Action"
        Me.colAction.Width = 285
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(340, 356)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(84, 24)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmShortcuts
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(432, 388)
        Me.Controls.Add(Me.lvKeys)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShortcuts"
        Me.ShowInTaskbar = False
        Me.Text = "Keyboard Shortcuts"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvKeys As System.Windows.Forms.ListView
    Friend WithEvents colKey As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAction As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
