<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDEPInitialSettings
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtImportPath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtExportPath = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSavePath = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtHostSite = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtHostPort = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtHostFolder = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtHostUser = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtHostPassword = New System.Windows.Forms.TextBox()
        Me.chkPassive = New System.Windows.Forms.CheckBox()
        Me.chkSSL = New System.Windows.Forms.CheckBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.Text = "Import folder"
        Me.txtImportPath.Location = New System.Drawing.Point(140, 12)
        Me.txtImportPath.Name = "txtImportPath"
        Me.txtImportPath.Size = New System.Drawing.Size(330, 20)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtImportPath)
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Size = New System.Drawing.Size(120, 20)
        Me.Label2.Text = "Export folder"
        Me.txtExportPath.Location = New System.Drawing.Point(140, 40)
        Me.txtExportPath.Name = "txtExportPath"
        Me.txtExportPath.Size = New System.Drawing.Size(330, 20)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtExportPath)
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Size = New System.Drawing.Size(120, 20)
        Me.Label3.Text = "Save folder"
        Me.txtSavePath.Location = New System.Drawing.Point(140, 68)
        Me.txtSavePath.Name = "txtSavePath"
        Me.txtSavePath.Size = New System.Drawing.Size(330, 20)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSavePath)
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Size = New System.Drawing.Size(120, 20)
        Me.Label4.Text = "Host FTP site"
        Me.txtHostSite.Location = New System.Drawing.Point(140, 96)
        Me.txtHostSite.Name = "txtHostSite"
        Me.txtHostSite.Size = New System.Drawing.Size(330, 20)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtHostSite)
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.Text = "Host port"
        Me.txtHostPort.Location = New System.Drawing.Point(140, 124)
        Me.txtHostPort.Name = "txtHostPort"
        Me.txtHostPort.Size = New System.Drawing.Size(330, 20)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtHostPort)
        Me.Label6.Location = New System.Drawing.Point(12, 155)
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.Text = "Host folder"
        Me.txtHostFolder.Location = New System.Drawing.Point(140, 152)
        Me.txtHostFolder.Name = "txtHostFolder"
        Me.txtHostFolder.Size = New System.Drawing.Size(330, 20)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtHostFolder)
        Me.Label7.Location = New System.Drawing.Point(12, 183)
        Me.Label7.Size = New System.Drawing.Size(120, 20)
        Me.Label7.Text = "Host user"
        Me.txtHostUser.Location = New System.Drawing.Point(140, 180)
        Me.txtHostUser.Name = "txtHostUser"
        Me.txtHostUser.Size = New System.Drawing.Size(330, 20)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtHostUser)
        Me.Label8.Location = New System.Drawing.Point(12, 211)
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.Text = "Host password"
        Me.txtHostPassword.Location = New System.Drawing.Point(140, 208)
        Me.txtHostPassword.Name = "txtHostPassword"
        Me.txtHostPassword.Size = New System.Drawing.Size(330, 20)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtHostPassword)
        Me.txtHostPassword.UseSystemPasswordChar = True
        Me.chkPassive.Location = New System.Drawing.Point(140, 236)
        Me.chkPassive.Name = "chkPassive"
        Me.chkPassive.Text = "Passive"
        Me.Controls.Add(Me.chkPassive)
        Me.chkSSL.Location = New System.Drawing.Point(260, 236)
        Me.chkSSL.Name = "chkSSL"
        Me.chkSSL.Text = "SSL"
        Me.Controls.Add(Me.chkSSL)
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(12, 266)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(458, 20)
        Me.Controls.Add(Me.lblMessage)
        Me.btnOK.Location = New System.Drawing.Point(290, 294)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(85, 30)
        Me.btnOK.Text = "&OK"
        Me.Controls.Add(Me.btnOK)
        Me.btnCancel.Location = New System.Drawing.Point(385, 294)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 30)
        Me.btnCancel.Text = "&Cancel"
        Me.Controls.Add(Me.btnCancel)
        Me.AcceptButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(484, 339)
        Me.Name = "frmDEPInitialSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Initial Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtImportPath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtExportPath As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSavePath As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtHostSite As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtHostPort As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtHostFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtHostUser As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtHostPassword As System.Windows.Forms.TextBox
    Friend WithEvents chkPassive As System.Windows.Forms.CheckBox
    Friend WithEvents chkSSL As System.Windows.Forms.CheckBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
