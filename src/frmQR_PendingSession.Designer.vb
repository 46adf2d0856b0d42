<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQR_PendingSession
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmQR_PendingSession"
        Me.Text = "Pending Session Timing"
        Me.ResumeLayout(False)
    End Sub

End Class
