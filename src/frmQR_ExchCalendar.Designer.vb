<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQR_ExchCalendar
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmQR_ExchCalendar"
        Me.Text = "Exchange Calendar"
        Me.ResumeLayout(False)
    End Sub

End Class
