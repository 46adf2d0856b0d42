<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptionExercise
    Inherits frmAssignedOptions

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnExercise = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnExercise
        '
        Me.btnExercise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExercise.FlatAppearance.BorderColor = System.Drawing.Color.SlateGray
        Me.btnExercise.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExercise.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExercise.Location = New System.Drawing.Point(531, 6)
        Me.btnExercise.Name = "btnExercise"
        Me.btnExercise.Size = New System.Drawing.Size(74, 22)
        Me.btnExercise.TabIndex = 2
        Me.btnExercise.Text = "&Exercise"
        Me.Panel3.Controls.Add(Me.btnExercise)
        '
        'frmOptionExercise
        '
        Me.Name = "frmOptionExercise"
        Me.Text = "Options Exercise"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents btnExercise As System.Windows.Forms.Button

End Class
