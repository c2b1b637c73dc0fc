<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDEPCollection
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDEPCollection))
        Me.grpMethod = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtFilename = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboScanTypes = New System.Windows.Forms.ComboBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.grpScannerDAta = New System.Windows.Forms.GroupBox()
        Me.lbxCommMessages = New System.Windows.Forms.ListBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.grpScannerSettings = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnDeviceMan = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.txtCommPort = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.chkCDREAN8 = New System.Windows.Forms.CheckBox()
        Me.chkAddItemsNotInFile = New System.Windows.Forms.CheckBox()
        Me.grpMethod.SuspendLayout()
        Me.grpScannerDAta.SuspendLayout()
        Me.grpScannerSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpMethod
        '
        Me.grpMethod.Controls.Add(Me.Label5)
        Me.grpMethod.Controls.Add(Me.txtFilename)
        Me.grpMethod.Controls.Add(Me.Label4)
        Me.grpMethod.Controls.Add(Me.cboScanTypes)
        Me.grpMethod.Enabled = False
        Me.grpMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpMethod.Location = New System.Drawing.Point(12, 12)
        Me.grpMethod.Name = "grpMethod"
        Me.grpMethod.Size = New System.Drawing.Size(739, 67)
        Me.grpMethod.TabIndex = 28
        Me.grpMethod.TabStop = False
        Me.grpMethod.Text = "Data Collection"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(396, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 20)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Filename"
        '
        'txtFilename
        '
        Me.txtFilename.BackColor = System.Drawing.SystemColors.MenuBar
        Me.txtFilename.Enabled = False
        Me.txtFilename.Location = New System.Drawing.Point(476, 23)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.Size = New System.Drawing.Size(248, 26)
        Me.txtFilename.TabIndex = 21
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 20)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Load Method"
        '
        'cboScanTypes
        '
        Me.cboScanTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScanTypes.FormattingEnabled = True
        Me.cboScanTypes.Location = New System.Drawing.Point(146, 23)
        Me.cboScanTypes.Name = "cboScanTypes"
        Me.cboScanTypes.Size = New System.Drawing.Size(230, 28)
        Me.cboScanTypes.TabIndex = 19
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Location = New System.Drawing.Point(12, 555)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(84, 44)
        Me.btnHelp.TabIndex = 27
        Me.btnHelp.Text = "Help"
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.Location = New System.Drawing.Point(102, 555)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(84, 44)
        Me.btnEdit.TabIndex = 24
        Me.btnEdit.Text = "&Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'grpScannerDAta
        '
        Me.grpScannerDAta.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpScannerDAta.Controls.Add(Me.lbxCommMessages)
        Me.grpScannerDAta.Enabled = False
        Me.grpScannerDAta.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpScannerDAta.Location = New System.Drawing.Point(273, 85)
        Me.grpScannerDAta.Name = "grpScannerDAta"
        Me.grpScannerDAta.Size = New System.Drawing.Size(478, 454)
        Me.grpScannerDAta.TabIndex = 23
        Me.grpScannerDAta.TabStop = False
        Me.grpScannerDAta.Text = "Scanner Data"
        '
        'lbxCommMessages
        '
        Me.lbxCommMessages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbxCommMessages.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbxCommMessages.FormattingEnabled = True
        Me.lbxCommMessages.HorizontalScrollbar = True
        Me.lbxCommMessages.ItemHeight = 20
        Me.lbxCommMessages.Location = New System.Drawing.Point(8, 39)
        Me.lbxCommMessages.Name = "lbxCommMessages"
        Me.lbxCommMessages.Size = New System.Drawing.Size(463, 384)
        Me.lbxCommMessages.TabIndex = 0
        Me.lbxCommMessages.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(668, 555)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 44)
        Me.btnCancel.TabIndex = 26
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(578, 555)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(84, 44)
        Me.btnSave.TabIndex = 25
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'grpScannerSettings
        '
        Me.grpScannerSettings.Controls.Add(Me.chkAddItemsNotInFile)
        Me.grpScannerSettings.Controls.Add(Me.chkCDREAN8)
        Me.grpScannerSettings.Controls.Add(Me.Label3)
        Me.grpScannerSettings.Controls.Add(Me.btnDeviceMan)
        Me.grpScannerSettings.Controls.Add(Me.Label2)
        Me.grpScannerSettings.Controls.Add(Me.btnClear)
        Me.grpScannerSettings.Controls.Add(Me.Label1)
        Me.grpScannerSettings.Controls.Add(Me.btnTest)
        Me.grpScannerSettings.Controls.Add(Me.txtCommPort)
        Me.grpScannerSettings.Enabled = False
        Me.grpScannerSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpScannerSettings.Location = New System.Drawing.Point(11, 85)
        Me.grpScannerSettings.Name = "grpScannerSettings"
        Me.grpScannerSettings.Size = New System.Drawing.Size(256, 454)
        Me.grpScannerSettings.TabIndex = 22
        Me.grpScannerSettings.TabStop = False
        Me.grpScannerSettings.Text = "Scanner Settings"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(21, 241)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(213, 81)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'btnDeviceMan
        '
        Me.btnDeviceMan.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeviceMan.Location = New System.Drawing.Point(18, 143)
        Me.btnDeviceMan.Name = "btnDeviceMan"
        Me.btnDeviceMan.Size = New System.Drawing.Size(82, 73)
        Me.btnDeviceMan.TabIndex = 2
        Me.btnDeviceMan.Text = "&Device Manager"
        Me.btnDeviceMan.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(21, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(213, 105)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'btnClear
        '
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Location = New System.Drawing.Point(132, 339)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(84, 44)
        Me.btnClear.TabIndex = 7
        Me.btnClear.Text = "Clea&r"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(128, 166)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Port"
        '
        'btnTest
        '
        Me.btnTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTest.Location = New System.Drawing.Point(16, 339)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(84, 44)
        Me.btnTest.TabIndex = 6
        Me.btnTest.Text = "&Test"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'txtCommPort
        '
        Me.txtCommPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCommPort.Location = New System.Drawing.Point(177, 166)
        Me.txtCommPort.Name = "txtCommPort"
        Me.txtCommPort.Size = New System.Drawing.Size(39, 26)
        Me.txtCommPort.TabIndex = 4
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(192, 556)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(383, 44)
        Me.lblMessage.TabIndex = 29
        Me.lblMessage.Text = "..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkCDREAN8
        '
        Me.chkCDREAN8.AutoSize = True
        Me.chkCDREAN8.Checked = True
        Me.chkCDREAN8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCDREAN8.Location = New System.Drawing.Point(16, 389)
        Me.chkCDREAN8.Name = "chkCDREAN8"
        Me.chkCDREAN8.Size = New System.Drawing.Size(234, 24)
        Me.chkCDREAN8.TabIndex = 30
        Me.chkCDREAN8.Text = "Enable SELTAVO EAN8 Scanning"
        Me.chkCDREAN8.UseVisualStyleBackColor = True
        '
        'chkAddItemsNotInFile
        '
        Me.chkAddItemsNotInFile.AutoSize = True
        Me.chkAddItemsNotInFile.Checked = True
        Me.chkAddItemsNotInFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddItemsNotInFile.Location = New System.Drawing.Point(16, 419)
        Me.chkAddItemsNotInFile.Name = "chkAddItemsNotInFile"
        Me.chkAddItemsNotInFile.Size = New System.Drawing.Size(175, 24)
        Me.chkAddItemsNotInFile.TabIndex = 31
        Me.chkAddItemsNotInFile.Text = "Add Items Not in File"
        Me.chkAddItemsNotInFile.UseVisualStyleBackColor = True
        '
        'frmDEPCollection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(764, 609)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.grpMethod)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.grpScannerDAta)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.grpScannerSettings)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmDEPCollection"
        Me.Text = "DAC Express - Collection Device"
        Me.grpMethod.ResumeLayout(False)
        Me.grpMethod.PerformLayout()
        Me.grpScannerDAta.ResumeLayout(False)
        Me.grpScannerSettings.ResumeLayout(False)
        Me.grpScannerSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpMethod As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboScanTypes As System.Windows.Forms.ComboBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents grpScannerDAta As System.Windows.Forms.GroupBox
    Friend WithEvents lbxCommMessages As System.Windows.Forms.ListBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents grpScannerSettings As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnDeviceMan As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents txtCommPort As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents chkCDREAN8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAddItemsNotInFile As System.Windows.Forms.CheckBox
End Class
