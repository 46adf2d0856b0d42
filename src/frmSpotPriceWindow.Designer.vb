<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpotPriceWindow
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmSpotPriceWindow"
        Me.Text = "Spot Price Window"
        Me.ResumeLayout(False)
    End Sub

End Class
