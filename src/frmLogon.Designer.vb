<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogon
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMemberId = New System.Windows.Forms.Label()
        Me.txtMemberId = New System.Windows.Forms.TextBox()
        Me.lblTraderId = New System.Windows.Forms.Label()
        Me.txtTraderId = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.btnLogOn = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblReplyImage = New System.Windows.Forms.Label()
        Me.lblReplyText = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblMemberId
        '
        Me.lblMemberId.Location = New System.Drawing.Point(20, 18)
        Me.lblMemberId.Name = "lblMemberId"
        Me.lblMemberId.Size = New System.Drawing.Size(90, 20)
        Me.lblMemberId.TabIndex = 0
        Me.lblMemberId.Text = "&Member Id"
        Me.lblMemberId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMemberId
        '
        Me.txtMemberId.Location = New System.Drawing.Point(116, 18)
        Me.txtMemberId.MaxLength = 10
        Me.txtMemberId.Name = "txtMemberId"
        Me.txtMemberId.Size = New System.Drawing.Size(160, 20)
        Me.txtMemberId.TabIndex = 1
        '
        'lblTraderId
        '
        Me.lblTraderId.Location = New System.Drawing.Point(20, 48)
        Me.lblTraderId.Name = "lblTraderId"
        Me.lblTraderId.Size = New System.Drawing.Size(90, 20)
        Me.lblTraderId.TabIndex = 2
        Me.lblTraderId.Text = "&Trader Id"
        Me.lblTraderId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTraderId
        '
        Me.txtTraderId.Location = New System.Drawing.Point(116, 48)
        Me.txtTraderId.MaxLength = 10
        Me.txtTraderId.Name = "txtTraderId"
        Me.txtTraderId.Size = New System.Drawing.Size(160, 20)
        Me.txtTraderId.TabIndex = 3
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(20, 78)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(90, 20)
        Me.lblPassword.TabIndex = 4
        Me.lblPassword.Text = "&Password"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(116, 78)
        Me.txtPassword.MaxLength = 20
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(160, 20)
        Me.txtPassword.TabIndex = 5
        '
        'btnLogOn
        '
        Me.btnLogOn.Location = New System.Drawing.Point(98, 114)
        Me.btnLogOn.Name = "btnLogOn"
        Me.btnLogOn.Size = New System.Drawing.Size(88, 22)
        Me.btnLogOn.TabIndex = 6
        Me.btnLogOn.Text = "&Log On"
        Me.btnLogOn.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(192, 114)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 22)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblReplyImage
        '
        Me.lblReplyImage.BackColor = System.Drawing.Color.Ivory
        Me.lblReplyImage.Location = New System.Drawing.Point(0, 148)
        Me.lblReplyImage.Name = "lblReplyImage"
        Me.lblReplyImage.Size = New System.Drawing.Size(21, 19)
        Me.lblReplyImage.TabIndex = 8
        '
        'lblReplyText
        '
        Me.lblReplyText.BackColor = System.Drawing.Color.Ivory
        Me.lblReplyText.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReplyText.ForeColor = System.Drawing.Color.Blue
        Me.lblReplyText.Location = New System.Drawing.Point(21, 148)
        Me.lblReplyText.Name = "lblReplyText"
        Me.lblReplyText.Size = New System.Drawing.Size(277, 19)
        Me.lblReplyText.TabIndex = 9
        Me.lblReplyText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmLogon
        '
        Me.AcceptButton = Me.btnLogOn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(298, 167)
        Me.Controls.Add(Me.lblReplyText)
        Me.Controls.Add(Me.lblReplyImage)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnLogOn)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtTraderId)
        Me.Controls.Add(Me.lblTraderId)
        Me.Controls.Add(Me.txtMemberId)
        Me.Controls.Add(Me.lblMemberId)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogon"
        Me.ShowInTaskbar = False
        Me.Text = "Log On"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMemberId As System.Windows.Forms.Label
    Friend WithEvents txtMemberId As System.Windows.Forms.TextBox
    Friend WithEvents lblTraderId As System.Windows.Forms.Label
    Friend WithEvents txtTraderId As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnLogOn As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblReplyImage As System.Windows.Forms.Label
    Friend WithEvents lblReplyText As System.Windows.Forms.Label
End Class
