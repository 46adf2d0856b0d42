<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewsHeadLines
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmNewsHeadLines"
        Me.Text = "Exchange Messages Details"
        Me.ResumeLayout(False)
    End Sub

End Class
