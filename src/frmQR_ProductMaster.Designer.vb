<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQR_ProductMaster
    Inherits frmQR_Base

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "frmQR_ProductMaster"
        Me.Text = "Product Master"
        Me.ResumeLayout(False)
    End Sub

End Class
