<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQFF
    Inherits frmDownload

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmSQFF"
        Me.Text = "Single Query for All Flat Files"
        Me.ResumeLayout(False)
    End Sub

End Class
