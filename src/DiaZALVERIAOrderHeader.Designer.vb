<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiaZALVERIAOrderHeader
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblOrderType = New System.Windows.Forms.Label()
        Me.CboOrderType = New System.Windows.Forms.ComboBox()
        Me.LblPONum = New System.Windows.Forms.Label()
        Me.TxtPONum = New System.Windows.Forms.TextBox()
        Me.LblMsg = New System.Windows.Forms.Label()
        Me.TxtMessage = New System.Windows.Forms.TextBox()
        Me.LblRoute = New System.Windows.Forms.Label()
        Me.TxtRoute = New System.Windows.Forms.TextBox()
        Me.LblShipDate = New System.Windows.Forms.Label()
        Me.DtpShipDate = New System.Windows.Forms.DateTimePicker()
        Me.LblWarehouse = New System.Windows.Forms.Label()
        Me.CboWarehouse = New System.Windows.Forms.ComboBox()
        Me.LblReason = New System.Windows.Forms.Label()
        Me.CboReason = New System.Windows.Forms.ComboBox()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.LblMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.LblOrderType.AutoSize = True
        Me.LblOrderType.Location = New System.Drawing.Point(12, 18)
        Me.LblOrderType.Name = "LblOrderType"
        Me.LblOrderType.Text = "Order type:"
        Me.CboOrderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboOrderType.Location = New System.Drawing.Point(110, 15)
        Me.CboOrderType.Name = "CboOrderType"
        Me.CboOrderType.Size = New System.Drawing.Size(250, 20)
        Me.CboOrderType.TabIndex = 0
        Me.LblPONum.AutoSize = True
        Me.LblPONum.Location = New System.Drawing.Point(12, 48)
        Me.LblPONum.Name = "LblPONum"
        Me.LblPONum.Text = "PO number:"
        Me.TxtPONum.Location = New System.Drawing.Point(110, 45)
        Me.TxtPONum.Name = "TxtPONum"
        Me.TxtPONum.Size = New System.Drawing.Size(250, 20)
        Me.TxtPONum.TabIndex = 1
        Me.LblMsg.AutoSize = True
        Me.LblMsg.Location = New System.Drawing.Point(12, 78)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.Text = "Message:"
        Me.TxtMessage.Location = New System.Drawing.Point(110, 75)
        Me.TxtMessage.Name = "TxtMessage"
        Me.TxtMessage.Size = New System.Drawing.Size(250, 20)
        Me.TxtMessage.TabIndex = 2
        Me.LblRoute.AutoSize = True
        Me.LblRoute.Location = New System.Drawing.Point(12, 108)
        Me.LblRoute.Name = "LblRoute"
        Me.LblRoute.Text = "Route:"
        Me.TxtRoute.Location = New System.Drawing.Point(110, 105)
        Me.TxtRoute.Name = "TxtRoute"
        Me.TxtRoute.Size = New System.Drawing.Size(250, 20)
        Me.TxtRoute.TabIndex = 3
        Me.LblShipDate.AutoSize = True
        Me.LblShipDate.Location = New System.Drawing.Point(12, 138)
        Me.LblShipDate.Name = "LblShipDate"
        Me.LblShipDate.Text = "Ship date:"
        Me.DtpShipDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DtpShipDate.ShowCheckBox = True
        Me.DtpShipDate.Location = New System.Drawing.Point(110, 135)
        Me.DtpShipDate.Name = "DtpShipDate"
        Me.DtpShipDate.Size = New System.Drawing.Size(250, 20)
        Me.DtpShipDate.TabIndex = 4
        Me.LblWarehouse.AutoSize = True
        Me.LblWarehouse.Location = New System.Drawing.Point(12, 168)
        Me.LblWarehouse.Name = "LblWarehouse"
        Me.LblWarehouse.Text = "Warehouse:"
        Me.CboWarehouse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboWarehouse.Location = New System.Drawing.Point(110, 165)
        Me.CboWarehouse.Name = "CboWarehouse"
        Me.CboWarehouse.Size = New System.Drawing.Size(250, 20)
        Me.CboWarehouse.TabIndex = 5
        Me.LblReason.AutoSize = True
        Me.LblReason.Location = New System.Drawing.Point(12, 198)
        Me.LblReason.Name = "LblReason"
        Me.LblReason.Text = "Default reason:"
        Me.CboReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboReason.Location = New System.Drawing.Point(110, 195)
        Me.CboReason.Name = "CboReason"
        Me.CboReason.Size = New System.Drawing.Size(250, 20)
        Me.CboReason.TabIndex = 6
        '
        'BtnSave
        '
        Me.BtnSave.Location = New System.Drawing.Point(184, 225)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(85, 30)
        Me.BtnSave.TabIndex = 7
        Me.BtnSave.Text = "Save"
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(275, 225)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(85, 30)
        Me.BtnCancel.TabIndex = 8
        Me.BtnCancel.Text = "Cancel"
        '
        'LblMessage
        '
        Me.LblMessage.Location = New System.Drawing.Point(12, 261)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(348, 30)
        '
        'DiaZALVERIAOrderHeader
        '
        Me.AcceptButton = Me.BtnSave
        Me.CancelButton = Me.BtnCancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 297)
        Me.Controls.Add(Me.LblOrderType)
        Me.Controls.Add(Me.CboOrderType)
        Me.Controls.Add(Me.LblPONum)
        Me.Controls.Add(Me.TxtPONum)
        Me.Controls.Add(Me.LblMsg)
        Me.Controls.Add(Me.TxtMessage)
        Me.Controls.Add(Me.LblRoute)
        Me.Controls.Add(Me.TxtRoute)
        Me.Controls.Add(Me.LblShipDate)
        Me.Controls.Add(Me.DtpShipDate)
        Me.Controls.Add(Me.LblWarehouse)
        Me.Controls.Add(Me.CboWarehouse)
        Me.Controls.Add(Me.LblReason)
        Me.Controls.Add(Me.CboReason)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.LblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DiaZALVERIAOrderHeader"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CALRODOR Express - Order Header"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblOrderType As System.Windows.Forms.Label
    Friend WithEvents CboOrderType As System.Windows.Forms.ComboBox
    Friend WithEvents LblPONum As System.Windows.Forms.Label
    Friend WithEvents TxtPONum As System.Windows.Forms.TextBox
    Friend WithEvents LblMsg As System.Windows.Forms.Label
    Friend WithEvents TxtMessage As System.Windows.Forms.TextBox
    Friend WithEvents LblRoute As System.Windows.Forms.Label
    Friend WithEvents TxtRoute As System.Windows.Forms.TextBox
    Friend WithEvents LblShipDate As System.Windows.Forms.Label
    Friend WithEvents DtpShipDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblWarehouse As System.Windows.Forms.Label
    Friend WithEvents CboWarehouse As System.Windows.Forms.ComboBox
    Friend WithEvents LblReason As System.Windows.Forms.Label
    Friend WithEvents CboReason As System.Windows.Forms.ComboBox
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents LblMessage As System.Windows.Forms.Label
End Class
