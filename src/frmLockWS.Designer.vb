<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLockWS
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
        Me.pnlUnlock = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblTrader = New System.Windows.Forms.Label()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.btnUnlock = New System.Windows.Forms.Button()
        Me.lblReplyText = New System.Windows.Forms.Label()
        Me.pnlUnlock.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlUnlock
        '
        Me.pnlUnlock.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlUnlock.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlUnlock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlUnlock.Controls.Add(Me.lblTitle)
        Me.pnlUnlock.Controls.Add(Me.lblTrader)
        Me.pnlUnlock.Controls.Add(Me.lblPassword)
        Me.pnlUnlock.Controls.Add(Me.txtPassword)
        Me.pnlUnlock.Controls.Add(Me.btnUnlock)
        Me.pnlUnlock.Controls.Add(Me.lblReplyText)
        Me.pnlUnlock.Location = New System.Drawing.Point(50, 75)
        Me.pnlUnlock.Name = "pnlUnlock"
        Me.pnlUnlock.Size = New System.Drawing.Size(300, 150)
        Me.pnlUnlock.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(10, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(278, 24)
        Me.lblTitle.TabIndex = 4
        Me.lblTitle.Text = "Workstation Locked"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTrader
        '
        Me.lblTrader.Location = New System.Drawing.Point(10, 36)
        Me.lblTrader.Name = "lblTrader"
        Me.lblTrader.Size = New System.Drawing.Size(278, 20)
        Me.lblTrader.TabIndex = 5
        Me.lblTrader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(20, 66)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(70, 20)
        Me.lblPassword.TabIndex = 0
        Me.lblPassword.Text = "&Password"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(96, 66)
        Me.txtPassword.MaxLength = 20
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(180, 20)
        Me.txtPassword.TabIndex = 1
        '
        'btnUnlock
        '
        Me.btnUnlock.Location = New System.Drawing.Point(106, 96)
        Me.btnUnlock.Name = "btnUnlock"
        Me.btnUnlock.Size = New System.Drawing.Size(88, 22)
        Me.btnUnlock.TabIndex = 2
        Me.btnUnlock.Text = "&Unlock"
        Me.btnUnlock.UseVisualStyleBackColor = True
        '
        'lblReplyText
        '
        Me.lblReplyText.ForeColor = System.Drawing.Color.Red
        Me.lblReplyText.Location = New System.Drawing.Point(10, 124)
        Me.lblReplyText.Name = "lblReplyText"
        Me.lblReplyText.Size = New System.Drawing.Size(278, 18)
        Me.lblReplyText.TabIndex = 3
        Me.lblReplyText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmLockWS
        '
        Me.AcceptButton = Me.btnUnlock
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(400, 300)
        Me.Controls.Add(Me.pnlUnlock)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmLockWS"
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.Text = "Lock Workstation"
        Me.pnlUnlock.ResumeLayout(False)
        Me.pnlUnlock.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlUnlock As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblTrader As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnUnlock As System.Windows.Forms.Button
    Friend WithEvents lblReplyText As System.Windows.Forms.Label
End Class
