<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQR_ClientwisePosition
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmQR_ClientwisePosition"
        Me.Text = "Clientwise Position"
        Me.ResumeLayout(False)
    End Sub

End Class
