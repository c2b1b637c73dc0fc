<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDEPTelxonImport
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCommPort = New System.Windows.Forms.Label()
        Me.txtCommPort = New System.Windows.Forms.TextBox()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lbxMessages = New System.Windows.Forms.ListBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.lblCommPort.Location = New System.Drawing.Point(12, 15)
        Me.lblCommPort.Size = New System.Drawing.Size(70, 20)
        Me.lblCommPort.Text = "Comm port"
        Me.txtCommPort.Location = New System.Drawing.Point(90, 12)
        Me.txtCommPort.Size = New System.Drawing.Size(60, 20)
        Me.txtCommPort.TabIndex = 0
        Me.btnImport.Location = New System.Drawing.Point(216, 10)
        Me.btnImport.Size = New System.Drawing.Size(75, 25)
        Me.btnImport.TabIndex = 1
        Me.btnImport.Text = "&Import"
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(297, 10)
        Me.btnClose.Size = New System.Drawing.Size(75, 25)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "&Close"
        Me.lbxMessages.Location = New System.Drawing.Point(12, 45)
        Me.lbxMessages.Size = New System.Drawing.Size(360, 186)
        Me.lbxMessages.TabIndex = 3
        Me.lblMessage.Location = New System.Drawing.Point(12, 238)
        Me.lblMessage.Size = New System.Drawing.Size(360, 35)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(384, 281)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblCommPort, Me.txtCommPort, Me.btnImport, Me.btnClose, Me.lbxMessages, Me.lblMessage})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmDEPTelxonImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Telxon Import"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents lblCommPort As System.Windows.Forms.Label
    Friend WithEvents txtCommPort As System.Windows.Forms.TextBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lbxMessages As System.Windows.Forms.ListBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
