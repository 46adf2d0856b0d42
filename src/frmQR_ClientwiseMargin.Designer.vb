<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQR_ClientwiseMargin
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmQR_ClientwiseMargin"
        Me.Text = "Clientwise Margin"
        Me.ResumeLayout(False)
    End Sub

End Class
