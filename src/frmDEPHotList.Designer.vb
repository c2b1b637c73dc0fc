Partial Class frmDEPHotList

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboHotList = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        Me.dgItems.Location = New System.Drawing.Point(12, 50)
        Me.dgItems.Size = New System.Drawing.Size(760, 446)
        Me.cboHotList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHotList.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHotList.Location = New System.Drawing.Point(12, 12)
        Me.cboHotList.Name = "cboHotList"
        Me.cboHotList.Size = New System.Drawing.Size(400, 28)
        Me.cboHotList.TabIndex = 4
        Me.Controls.Add(Me.cboHotList)
        Me.Name = "frmDEPHotList"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboHotList As System.Windows.Forms.ComboBox
End Class
