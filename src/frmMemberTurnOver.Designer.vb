<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMemberTurnOver
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmMemberTurnOver"
        Me.Text = "Member Turnover"
        Me.ResumeLayout(False)
    End Sub

End Class
