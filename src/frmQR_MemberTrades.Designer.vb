<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQR_MemberTrades
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmQR_MemberTrades"
        Me.Text = "Member's Trades"
        Me.ResumeLayout(False)
    End Sub

End Class
