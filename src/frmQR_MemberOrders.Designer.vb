<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQR_MemberOrders
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmQR_MemberOrders"
        Me.Text = "TM's Pending Orders"
        Me.ResumeLayout(False)
    End Sub

End Class
