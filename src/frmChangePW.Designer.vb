<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangePW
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
        Me.lblOldPW = New System.Windows.Forms.Label()
        Me.txtOldPW = New System.Windows.Forms.TextBox()
        Me.lblNewPW = New System.Windows.Forms.Label()
        Me.txtNewPW = New System.Windows.Forms.TextBox()
        Me.lblConfirmPW = New System.Windows.Forms.Label()
        Me.txtConfirmPW = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblReplyImage = New System.Windows.Forms.Label()
        Me.lblReplyText = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblOldPW
        '
        Me.lblOldPW.Location = New System.Drawing.Point(20, 18)
        Me.lblOldPW.Name = "lblOldPW"
        Me.lblOldPW.Size = New System.Drawing.Size(100, 20)
        Me.lblOldPW.TabIndex = 0
        Me.lblOldPW.Text = "&Old Password"
        Me.lblOldPW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOldPW
        '
        Me.txtOldPW.Location = New System.Drawing.Point(126, 18)
        Me.txtOldPW.MaxLength = 20
        Me.txtOldPW.Name = "txtOldPW"
        Me.txtOldPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtOldPW.Size = New System.Drawing.Size(150, 20)
        Me.txtOldPW.TabIndex = 1
        '
        'lblNewPW
        '
        Me.lblNewPW.Location = New System.Drawing.Point(20, 48)
        Me.lblNewPW.Name = "lblNewPW"
        Me.lblNewPW.Size = New System.Drawing.Size(100, 20)
        Me.lblNewPW.TabIndex = 2
        Me.lblNewPW.Text = "&New Password"
        Me.lblNewPW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNewPW
        '
        Me.txtNewPW.Location = New System.Drawing.Point(126, 48)
        Me.txtNewPW.MaxLength = 20
        Me.txtNewPW.Name = "txtNewPW"
        Me.txtNewPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPW.Size = New System.Drawing.Size(150, 20)
        Me.txtNewPW.TabIndex = 3
        '
        'lblConfirmPW
        '
        Me.lblConfirmPW.Location = New System.Drawing.Point(20, 78)
        Me.lblConfirmPW.Name = "lblConfirmPW"
        Me.lblConfirmPW.Size = New System.Drawing.Size(100, 20)
        Me.lblConfirmPW.TabIndex = 4
        Me.lblConfirmPW.Text = "Con&firm Password"
        Me.lblConfirmPW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtConfirmPW
        '
        Me.txtConfirmPW.Location = New System.Drawing.Point(126, 78)
        Me.txtConfirmPW.MaxLength = 20
        Me.txtConfirmPW.Name = "txtConfirmPW"
        Me.txtConfirmPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConfirmPW.Size = New System.Drawing.Size(150, 20)
        Me.txtConfirmPW.TabIndex = 5
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(98, 114)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 22)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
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
        'frmChangePW
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(298, 167)
        Me.Controls.Add(Me.lblReplyText)
        Me.Controls.Add(Me.lblReplyImage)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtConfirmPW)
        Me.Controls.Add(Me.lblConfirmPW)
        Me.Controls.Add(Me.txtNewPW)
        Me.Controls.Add(Me.lblNewPW)
        Me.Controls.Add(Me.txtOldPW)
        Me.Controls.Add(Me.lblOldPW)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangePW"
        Me.ShowInTaskbar = False
        Me.Text = "Change Password"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOldPW As System.Windows.Forms.Label
    Friend WithEvents txtOldPW As System.Windows.Forms.TextBox
    Friend WithEvents lblNewPW As System.Windows.Forms.Label
    Friend WithEvents txtNewPW As System.Windows.Forms.TextBox
    Friend WithEvents lblConfirmPW As System.Windows.Forms.Label
    Friend WithEvents txtConfirmPW As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblReplyImage As System.Windows.Forms.Label
    Friend WithEvents lblReplyText As System.Windows.Forms.Label
End Class
