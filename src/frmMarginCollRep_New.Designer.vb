<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMarginCollRep_New
    Inherits frmQR_ClientwisePosition

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmMarginCollRep_New"
        Me.Text = "Margin Utilization / MTM"
        Me.ResumeLayout(False)
    End Sub

End Class
