<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBroadcastTest
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmBroadcastTest"
        Me.Text = "Broadcast Message"
        Me.ResumeLayout(False)
    End Sub

End Class
