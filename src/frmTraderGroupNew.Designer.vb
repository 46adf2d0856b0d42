<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTraderGroupNew
    Inherits frmTMLimit

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmTraderGroupNew"
        Me.Text = "Trader Group"
        Me.ResumeLayout(False)
    End Sub

End Class
