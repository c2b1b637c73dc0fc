<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiaZALVERIA10KeyLg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiaZALVERIA10KeyLg))
        Me.TxtItem = New System.Windows.Forms.TextBox
        Me.lblItem = New System.Windows.Forms.Label
        Me.TxtCust = New System.Windows.Forms.TextBox
        Me.lblCustItem = New System.Windows.Forms.Label
        Me.lblQty = New System.Windows.Forms.Label
        Me.TxtQty = New System.Windows.Forms.TextBox
        Me.LblMessage = New System.Windows.Forms.Label
        Me.BtnBack = New System.Windows.Forms.Button
        Me.BtnEach = New System.Windows.Forms.Button
        Me.Btn2 = New System.Windows.Forms.Button
        Me.Btn1 = New System.Windows.Forms.Button
        Me.Btn6 = New System.Windows.Forms.Button
        Me.Btn5 = New System.Windows.Forms.Button
        Me.Btn4 = New System.Windows.Forms.Button
        Me.Btn9 = New System.Windows.Forms.Button
        Me.Btn8 = New System.Windows.Forms.Button
        Me.BtnEnter = New System.Windows.Forms.Button
        Me.Btn0 = New System.Windows.Forms.Button
        Me.Btn7 = New System.Windows.Forms.Button
        Me.Btn3 = New System.Windows.Forms.Button
        Me.ChkUnit = New System.Windows.Forms.CheckBox
        Me.rtbTest = New System.Windows.Forms.RichTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'TxtItem
        '
        Me.TxtItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxtItem.Enabled = False
        Me.TxtItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItem.Location = New System.Drawing.Point(138, 29)
        Me.TxtItem.Name = "TxtItem"
        Me.TxtItem.Size = New System.Drawing.Size(339, 20)
        Me.TxtItem.TabIndex = 62
        Me.TxtItem.TabStop = False
        '
        'lblItem
        '
        Me.lblItem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblItem.AutoSize = True
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblItem.Location = New System.Drawing.Point(15, 52)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(13, 20)
        Me.lblItem.TabIndex = 68
        Me.lblItem.Text = "."
        '
        'TxtCust
        '
        Me.TxtCust.BackColor = System.Drawing.Color.LightGreen
        Me.TxtCust.Enabled = False
        Me.TxtCust.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCust.Location = New System.Drawing.Point(19, 29)
        Me.TxtCust.Name = "TxtCust"
        Me.TxtCust.Size = New System.Drawing.Size(110, 20)
        Me.TxtCust.TabIndex = 66
        Me.TxtCust.TabStop = False
        '
        'lblCustItem
        '
        Me.lblCustItem.AutoSize = True
        Me.lblCustItem.Location = New System.Drawing.Point(135, 11)
        Me.lblCustItem.Name = "lblCustItem"
        Me.lblCustItem.Size = New System.Drawing.Size(61, 13)
        Me.lblCustItem.TabIndex = 65
        Me.lblCustItem.Text = "Item#/UPC"
        '
        'lblQty
        '
        Me.lblQty.AutoSize = True
        Me.lblQty.Location = New System.Drawing.Point(480, 11)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(23, 13)
        Me.lblQty.TabIndex = 64
        Me.lblQty.Text = "Qty"
        '
        'TxtQty
        '
        Me.TxtQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxtQty.Enabled = False
        Me.TxtQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtQty.Location = New System.Drawing.Point(483, 29)
        Me.TxtQty.Name = "TxtQty"
        Me.TxtQty.Size = New System.Drawing.Size(110, 20)
        Me.TxtQty.TabIndex = 46
        Me.TxtQty.TabStop = False
        '
        'LblMessage
        '
        Me.LblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblMessage.Location = New System.Drawing.Point(135, 426)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(458, 61)
        Me.LblMessage.TabIndex = 60
        Me.LblMessage.Text = "..."
        '
        'BtnBack
        '
        Me.BtnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBack.Location = New System.Drawing.Point(367, 78)
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.Size = New System.Drawing.Size(110, 110)
        Me.BtnBack.TabIndex = 59
        Me.BtnBack.Text = "Back"
        Me.BtnBack.UseVisualStyleBackColor = True
        '
        'BtnEach
        '
        Me.BtnEach.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnEach.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEach.Location = New System.Drawing.Point(367, 310)
        Me.BtnEach.Name = "BtnEach"
        Me.BtnEach.Size = New System.Drawing.Size(110, 110)
        Me.BtnEach.TabIndex = 57
        Me.BtnEach.Text = "Each"
        Me.BtnEach.UseVisualStyleBackColor = True
        '
        'Btn2
        '
        Me.Btn2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn2.Location = New System.Drawing.Point(135, 78)
        Me.Btn2.Name = "Btn2"
        Me.Btn2.Size = New System.Drawing.Size(110, 110)
        Me.Btn2.TabIndex = 48
        Me.Btn2.Text = "2"
        Me.Btn2.UseVisualStyleBackColor = True
        '
        'Btn1
        '
        Me.Btn1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn1.Location = New System.Drawing.Point(19, 78)
        Me.Btn1.Name = "Btn1"
        Me.Btn1.Size = New System.Drawing.Size(110, 110)
        Me.Btn1.TabIndex = 47
        Me.Btn1.Text = "1"
        Me.Btn1.UseVisualStyleBackColor = True
        '
        'Btn6
        '
        Me.Btn6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn6.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn6.Location = New System.Drawing.Point(251, 194)
        Me.Btn6.Name = "Btn6"
        Me.Btn6.Size = New System.Drawing.Size(110, 110)
        Me.Btn6.TabIndex = 52
        Me.Btn6.Text = "6"
        Me.Btn6.UseVisualStyleBackColor = True
        '
        'Btn5
        '
        Me.Btn5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn5.Location = New System.Drawing.Point(135, 194)
        Me.Btn5.Name = "Btn5"
        Me.Btn5.Size = New System.Drawing.Size(110, 110)
        Me.Btn5.TabIndex = 51
        Me.Btn5.Text = "5"
        Me.Btn5.UseVisualStyleBackColor = True
        '
        'Btn4
        '
        Me.Btn4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn4.Location = New System.Drawing.Point(19, 194)
        Me.Btn4.Name = "Btn4"
        Me.Btn4.Size = New System.Drawing.Size(110, 110)
        Me.Btn4.TabIndex = 50
        Me.Btn4.Text = "4"
        Me.Btn4.UseVisualStyleBackColor = True
        '
        'Btn9
        '
        Me.Btn9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn9.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn9.Location = New System.Drawing.Point(251, 310)
        Me.Btn9.Name = "Btn9"
        Me.Btn9.Size = New System.Drawing.Size(110, 110)
        Me.Btn9.TabIndex = 55
        Me.Btn9.Text = "9"
        Me.Btn9.UseVisualStyleBackColor = True
        '
        'Btn8
        '
        Me.Btn8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn8.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn8.Location = New System.Drawing.Point(135, 310)
        Me.Btn8.Name = "Btn8"
        Me.Btn8.Size = New System.Drawing.Size(110, 110)
        Me.Btn8.TabIndex = 54
        Me.Btn8.Text = "8"
        Me.Btn8.UseVisualStyleBackColor = True
        '
        'BtnEnter
        '
        Me.BtnEnter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnEnter.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEnter.Location = New System.Drawing.Point(483, 78)
        Me.BtnEnter.Name = "BtnEnter"
        Me.BtnEnter.Size = New System.Drawing.Size(110, 340)
        Me.BtnEnter.TabIndex = 58
        Me.BtnEnter.Text = "Enter"
        Me.BtnEnter.UseVisualStyleBackColor = True
        '
        'Btn0
        '
        Me.Btn0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn0.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn0.Location = New System.Drawing.Point(19, 426)
        Me.Btn0.Name = "Btn0"
        Me.Btn0.Size = New System.Drawing.Size(110, 110)
        Me.Btn0.TabIndex = 56
        Me.Btn0.Text = "0"
        Me.Btn0.UseVisualStyleBackColor = True
        '
        'Btn7
        '
        Me.Btn7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn7.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn7.Location = New System.Drawing.Point(19, 310)
        Me.Btn7.Name = "Btn7"
        Me.Btn7.Size = New System.Drawing.Size(110, 110)
        Me.Btn7.TabIndex = 53
        Me.Btn7.Text = "7"
        Me.Btn7.UseVisualStyleBackColor = True
        '
        'Btn3
        '
        Me.Btn3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn3.Location = New System.Drawing.Point(251, 78)
        Me.Btn3.Name = "Btn3"
        Me.Btn3.Size = New System.Drawing.Size(110, 110)
        Me.Btn3.TabIndex = 49
        Me.Btn3.Text = "3"
        Me.Btn3.UseVisualStyleBackColor = True
        '
        'ChkUnit
        '
        Me.ChkUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkUnit.AutoSize = True
        Me.ChkUnit.Enabled = False
        Me.ChkUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkUnit.Location = New System.Drawing.Point(453, 508)
        Me.ChkUnit.Name = "ChkUnit"
        Me.ChkUnit.Size = New System.Drawing.Size(140, 28)
        Me.ChkUnit.TabIndex = 61
        Me.ChkUnit.TabStop = False
        Me.ChkUnit.Text = "Standard Sell"
        Me.ChkUnit.UseVisualStyleBackColor = True
        '
        'rtbTest
        '
        Me.rtbTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbTest.Enabled = False
        Me.rtbTest.Location = New System.Drawing.Point(367, 336)
        Me.rtbTest.Name = "rtbTest"
        Me.rtbTest.Size = New System.Drawing.Size(226, 82)
        Me.rtbTest.TabIndex = 63
        Me.rtbTest.TabStop = False
        Me.rtbTest.Text = ""
        Me.rtbTest.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Enabled = False
        Me.Label1.Location = New System.Drawing.Point(16, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "Customer#"
        '
        'DiaZALVERIA10KeyLg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(609, 547)
        Me.Controls.Add(Me.TxtItem)
        Me.Controls.Add(Me.lblItem)
        Me.Controls.Add(Me.TxtCust)
        Me.Controls.Add(Me.lblCustItem)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.TxtQty)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.BtnBack)
        Me.Controls.Add(Me.BtnEach)
        Me.Controls.Add(Me.Btn2)
        Me.Controls.Add(Me.Btn1)
        Me.Controls.Add(Me.Btn6)
        Me.Controls.Add(Me.Btn5)
        Me.Controls.Add(Me.Btn4)
        Me.Controls.Add(Me.Btn9)
        Me.Controls.Add(Me.Btn8)
        Me.Controls.Add(Me.BtnEnter)
        Me.Controls.Add(Me.Btn0)
        Me.Controls.Add(Me.Btn7)
        Me.Controls.Add(Me.Btn3)
        Me.Controls.Add(Me.ChkUnit)
        Me.Controls.Add(Me.rtbTest)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DiaZALVERIA10KeyLg"
        Me.Text = "CALRODOR Express - 10 Key"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtItem As System.Windows.Forms.TextBox
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents TxtCust As System.Windows.Forms.TextBox
    Friend WithEvents lblCustItem As System.Windows.Forms.Label
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents TxtQty As System.Windows.Forms.TextBox
    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Friend WithEvents BtnBack As System.Windows.Forms.Button
    Friend WithEvents BtnEach As System.Windows.Forms.Button
    Friend WithEvents Btn2 As System.Windows.Forms.Button
    Friend WithEvents Btn1 As System.Windows.Forms.Button
    Friend WithEvents Btn6 As System.Windows.Forms.Button
    Friend WithEvents Btn5 As System.Windows.Forms.Button
    Friend WithEvents Btn4 As System.Windows.Forms.Button
    Friend WithEvents Btn9 As System.Windows.Forms.Button
    Friend WithEvents Btn8 As System.Windows.Forms.Button
    Friend WithEvents BtnEnter As System.Windows.Forms.Button
    Friend WithEvents Btn0 As System.Windows.Forms.Button
    Friend WithEvents Btn7 As System.Windows.Forms.Button
    Friend WithEvents Btn3 As System.Windows.Forms.Button
    Friend WithEvents ChkUnit As System.Windows.Forms.CheckBox
    Friend WithEvents rtbTest As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
