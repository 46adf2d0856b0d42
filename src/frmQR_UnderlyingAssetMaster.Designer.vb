<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQR_UnderlyingAssetMaster
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmQR_UnderlyingAssetMaster"
        Me.Text = "Underlying Asset Master"
        Me.ResumeLayout(False)
    End Sub

End Class
