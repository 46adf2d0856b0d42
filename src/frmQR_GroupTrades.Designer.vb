<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQR_GroupTrades
    Inherits frmQR_MemberTrades

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmQR_GroupTrades"
        Me.Text = "Group Trades"
        Me.ResumeLayout(False)
    End Sub

End Class
