<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDEPLogin
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.lblUser.Location = New System.Drawing.Point(12, 15)
        Me.lblUser.Size = New System.Drawing.Size(70, 20)
        Me.lblUser.Text = "User"
        Me.txtUser.Location = New System.Drawing.Point(90, 12)
        Me.txtUser.Size = New System.Drawing.Size(180, 20)
        Me.txtUser.TabIndex = 0
        Me.lblPassword.Location = New System.Drawing.Point(12, 45)
        Me.lblPassword.Size = New System.Drawing.Size(70, 20)
        Me.lblPassword.Text = "Password"
        Me.txtPassword.Location = New System.Drawing.Point(90, 42)
        Me.txtPassword.Size = New System.Drawing.Size(180, 20)
        Me.txtPassword.PasswordChar = "*"c
        Me.txtPassword.TabIndex = 1
        Me.btnOK.Location = New System.Drawing.Point(114, 75)
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(195, 75)
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        Me.lblMessage.Location = New System.Drawing.Point(12, 108)
        Me.lblMessage.Size = New System.Drawing.Size(258, 35)
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(284, 150)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblUser, Me.txtUser, Me.lblPassword, Me.txtPassword, Me.btnOK, Me.btnCancel, Me.lblMessage})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDEPLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Administrator Login"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
