<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroupLimit
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmGroupLimit"
        Me.Text = "Group Limits"
        Me.ResumeLayout(False)
    End Sub

End Class
