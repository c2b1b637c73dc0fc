Partial Class FrmZALVERIAOrderEdit
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmZALVERIAOrderEdit))
        Me.grpItemLines = New System.Windows.Forms.GroupBox()
        Me.LblTotCtns = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LblItemCnt = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LblPieceCnt = New System.Windows.Forms.Label()
        Me.LblProblemItems = New System.Windows.Forms.Label()
        Me.BtnSaveAsTemplate = New System.Windows.Forms.Button()
        Me.BtnSend = New System.Windows.Forms.Button()
        Me.LblOrdTot = New System.Windows.Forms.Label()
        Me.lblCustomer = New System.Windows.Forms.Label()
        Me.grpLines = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtItemNum = New System.Windows.Forms.TextBox()
        Me.ChkSortDesc = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CboSortLinesBy = New System.Windows.Forms.ComboBox()
        Me.Btn10Key = New System.Windows.Forms.Button()
        Me.BtnLineDel = New System.Windows.Forms.Button()
        Me.ChkShowAllCol = New System.Windows.Forms.CheckBox()
        Me.ChkAudio = New System.Windows.Forms.CheckBox()
        Me.BtnScannerClear = New System.Windows.Forms.Button()
        Me.BtnItemSearch = New System.Windows.Forms.Button()
        Me.BtnScannerDump = New System.Windows.Forms.Button()
        Me.DgLines = New System.Windows.Forms.DataGridView()
        Me.grpItemEntry = New System.Windows.Forms.GroupBox()
        Me.LblLastOrdered = New System.Windows.Forms.Label()
        Me.LblQty = New System.Windows.Forms.Label()
        Me.LblQOH = New System.Windows.Forms.Label()
        Me.LblRtlPakDesc = New System.Windows.Forms.Label()
        Me.LblItemDescription = New System.Windows.Forms.Label()
        Me.CboItemUnit = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtEnteredData = New System.Windows.Forms.TextBox()
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.BtnDelete = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnHeader = New System.Windows.Forms.Button()
        Me.ChkExportOrder = New System.Windows.Forms.CheckBox()
        Me.CboOrderType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtRemoteOrderNo = New System.Windows.Forms.TextBox()
        Me.BtnCustSearch = New System.Windows.Forms.Button()
        Me.ChkShowAll = New System.Windows.Forms.CheckBox()
        Me.TxtCustNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CboCustomer = New System.Windows.Forms.ComboBox()
        Me.PicAutoSave = New System.Windows.Forms.PictureBox()
        Me.LblBattery = New System.Windows.Forms.Label()
        Me.LblMessage = New System.Windows.Forms.Label()
        Me.grpItemLines.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpLines.SuspendLayout()
        CType(Me.DgLines, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpItemEntry.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PicAutoSave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpItemLines
        '
        Me.grpItemLines.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpItemLines.BackColor = System.Drawing.SystemColors.Control
        Me.grpItemLines.Controls.Add(Me.LblTotCtns)
        Me.grpItemLines.Controls.Add(Me.GroupBox2)
        Me.grpItemLines.Controls.Add(Me.BtnSaveAsTemplate)
        Me.grpItemLines.Controls.Add(Me.BtnSend)
        Me.grpItemLines.Controls.Add(Me.LblOrdTot)
        Me.grpItemLines.Controls.Add(Me.lblCustomer)
        Me.grpItemLines.Controls.Add(Me.grpLines)
        Me.grpItemLines.Controls.Add(Me.grpItemEntry)
        Me.grpItemLines.Controls.Add(Me.BtnExit)
        Me.grpItemLines.Controls.Add(Me.BtnDelete)
        Me.grpItemLines.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.grpItemLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpItemLines.ForeColor = System.Drawing.Color.Blue
        Me.grpItemLines.Location = New System.Drawing.Point(12, 146)
        Me.grpItemLines.Name = "grpItemLines"
        Me.grpItemLines.Size = New System.Drawing.Size(1160, 547)
        Me.grpItemLines.TabIndex = 22
        Me.grpItemLines.TabStop = False
        Me.grpItemLines.Text = "Item Lines"
        '
        'LblTotCtns
        '
        Me.LblTotCtns.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTotCtns.AutoSize = True
        Me.LblTotCtns.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTotCtns.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblTotCtns.Location = New System.Drawing.Point(845, 18)
        Me.LblTotCtns.Name = "LblTotCtns"
        Me.LblTotCtns.Size = New System.Drawing.Size(104, 24)
        Me.LblTotCtns.TabIndex = 21
        Me.LblTotCtns.Text = "Cartons: 0"
        Me.LblTotCtns.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.LblItemCnt)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.LblPieceCnt)
        Me.GroupBox2.Controls.Add(Me.LblProblemItems)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(19, 482)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(749, 52)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Order Totals"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(15, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 20)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Item Count: "
        '
        'LblItemCnt
        '
        Me.LblItemCnt.AutoSize = True
        Me.LblItemCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemCnt.ForeColor = System.Drawing.Color.Black
        Me.LblItemCnt.Location = New System.Drawing.Point(135, 22)
        Me.LblItemCnt.Name = "LblItemCnt"
        Me.LblItemCnt.Size = New System.Drawing.Size(19, 20)
        Me.LblItemCnt.TabIndex = 1
        Me.LblItemCnt.Text = "0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(173, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(99, 20)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Piece Count:"
        '
        'LblPieceCnt
        '
        Me.LblPieceCnt.AutoSize = True
        Me.LblPieceCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPieceCnt.ForeColor = System.Drawing.Color.Black
        Me.LblPieceCnt.Location = New System.Drawing.Point(278, 22)
        Me.LblPieceCnt.Name = "LblPieceCnt"
        Me.LblPieceCnt.Size = New System.Drawing.Size(19, 20)
        Me.LblPieceCnt.TabIndex = 3
        Me.LblPieceCnt.Text = "0"
        '
        'LblProblemItems
        '
        Me.LblProblemItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblProblemItems.BackColor = System.Drawing.Color.Maroon
        Me.LblProblemItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblProblemItems.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblProblemItems.Location = New System.Drawing.Point(597, 15)
        Me.LblProblemItems.Name = "LblProblemItems"
        Me.LblProblemItems.Size = New System.Drawing.Size(146, 28)
        Me.LblProblemItems.TabIndex = 5
        Me.LblProblemItems.Text = "Lines without Pricing: "
        Me.LblProblemItems.Visible = False
        '
        'BtnSaveAsTemplate
        '
        Me.BtnSaveAsTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSaveAsTemplate.BackColor = System.Drawing.Color.DarkBlue
        Me.BtnSaveAsTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSaveAsTemplate.ForeColor = System.Drawing.Color.White
        Me.BtnSaveAsTemplate.Location = New System.Drawing.Point(955, 490)
        Me.BtnSaveAsTemplate.Name = "BtnSaveAsTemplate"
        Me.BtnSaveAsTemplate.Size = New System.Drawing.Size(84, 44)
        Me.BtnSaveAsTemplate.TabIndex = 18
        Me.BtnSaveAsTemplate.Text = "Save as Template"
        Me.BtnSaveAsTemplate.UseVisualStyleBackColor = False
        '
        'BtnSend
        '
        Me.BtnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSend.BackColor = System.Drawing.Color.Maroon
        Me.BtnSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSend.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnSend.Location = New System.Drawing.Point(865, 490)
        Me.BtnSend.Name = "BtnSend"
        Me.BtnSend.Size = New System.Drawing.Size(84, 44)
        Me.BtnSend.TabIndex = 17
        Me.BtnSend.Text = "Send and Exit"
        Me.BtnSend.UseVisualStyleBackColor = False
        '
        'LblOrdTot
        '
        Me.LblOrdTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblOrdTot.AutoSize = True
        Me.LblOrdTot.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOrdTot.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblOrdTot.Location = New System.Drawing.Point(1018, 18)
        Me.LblOrdTot.Name = "LblOrdTot"
        Me.LblOrdTot.Size = New System.Drawing.Size(21, 24)
        Me.LblOrdTot.TabIndex = 16
        Me.LblOrdTot.Text = "0"
        Me.LblOrdTot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCustomer
        '
        Me.lblCustomer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCustomer.AutoSize = True
        Me.lblCustomer.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCustomer.Location = New System.Drawing.Point(27, 24)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Size = New System.Drawing.Size(23, 17)
        Me.lblCustomer.TabIndex = 15
        Me.lblCustomer.Text = "..."
        '
        'grpLines
        '
        Me.grpLines.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLines.Controls.Add(Me.Label5)
        Me.grpLines.Controls.Add(Me.TxtItemNum)
        Me.grpLines.Controls.Add(Me.ChkSortDesc)
        Me.grpLines.Controls.Add(Me.Label11)
        Me.grpLines.Controls.Add(Me.CboSortLinesBy)
        Me.grpLines.Controls.Add(Me.Btn10Key)
        Me.grpLines.Controls.Add(Me.BtnLineDel)
        Me.grpLines.Controls.Add(Me.ChkShowAllCol)
        Me.grpLines.Controls.Add(Me.ChkAudio)
        Me.grpLines.Controls.Add(Me.BtnScannerClear)
        Me.grpLines.Controls.Add(Me.BtnItemSearch)
        Me.grpLines.Controls.Add(Me.BtnScannerDump)
        Me.grpLines.Controls.Add(Me.DgLines)
        Me.grpLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLines.Location = New System.Drawing.Point(20, 160)
        Me.grpLines.Name = "grpLines"
        Me.grpLines.Size = New System.Drawing.Size(1127, 316)
        Me.grpLines.TabIndex = 14
        Me.grpLines.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(15, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 17)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Search for Item#"
        '
        'TxtItemNum
        '
        Me.TxtItemNum.Location = New System.Drawing.Point(143, 17)
        Me.TxtItemNum.Name = "TxtItemNum"
        Me.TxtItemNum.Size = New System.Drawing.Size(117, 26)
        Me.TxtItemNum.TabIndex = 26
        '
        'ChkSortDesc
        '
        Me.ChkSortDesc.AutoSize = True
        Me.ChkSortDesc.Checked = True
        Me.ChkSortDesc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkSortDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSortDesc.Location = New System.Drawing.Point(615, 20)
        Me.ChkSortDesc.Name = "ChkSortDesc"
        Me.ChkSortDesc.Size = New System.Drawing.Size(92, 19)
        Me.ChkSortDesc.TabIndex = 25
        Me.ChkSortDesc.Text = "Descending"
        Me.ChkSortDesc.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(280, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(85, 17)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Sort Grid By"
        '
        'CboSortLinesBy
        '
        Me.CboSortLinesBy.BackColor = System.Drawing.Color.White
        Me.CboSortLinesBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboSortLinesBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboSortLinesBy.FormattingEnabled = True
        Me.CboSortLinesBy.Location = New System.Drawing.Point(413, 15)
        Me.CboSortLinesBy.Name = "CboSortLinesBy"
        Me.CboSortLinesBy.Size = New System.Drawing.Size(193, 28)
        Me.CboSortLinesBy.TabIndex = 23
        '
        'Btn10Key
        '
        Me.Btn10Key.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn10Key.Location = New System.Drawing.Point(11, 93)
        Me.Btn10Key.Name = "Btn10Key"
        Me.Btn10Key.Size = New System.Drawing.Size(117, 40)
        Me.Btn10Key.TabIndex = 20
        Me.Btn10Key.Text = "10-Key Entry"
        Me.Btn10Key.UseVisualStyleBackColor = True
        '
        'BtnLineDel
        '
        Me.BtnLineDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnLineDel.BackColor = System.Drawing.Color.Maroon
        Me.BtnLineDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnLineDel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnLineDel.Location = New System.Drawing.Point(8, 266)
        Me.BtnLineDel.Name = "BtnLineDel"
        Me.BtnLineDel.Size = New System.Drawing.Size(120, 44)
        Me.BtnLineDel.TabIndex = 22
        Me.BtnLineDel.Text = "Delete Line"
        Me.BtnLineDel.UseVisualStyleBackColor = False
        '
        'ChkShowAllCol
        '
        Me.ChkShowAllCol.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkShowAllCol.Location = New System.Drawing.Point(711, 15)
        Me.ChkShowAllCol.Name = "ChkShowAllCol"
        Me.ChkShowAllCol.Size = New System.Drawing.Size(125, 29)
        Me.ChkShowAllCol.TabIndex = 3
        Me.ChkShowAllCol.Text = "All Columns"
        Me.ChkShowAllCol.UseVisualStyleBackColor = True
        '
        'ChkAudio
        '
        Me.ChkAudio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAudio.Location = New System.Drawing.Point(9, 137)
        Me.ChkAudio.Name = "ChkAudio"
        Me.ChkAudio.Size = New System.Drawing.Size(125, 25)
        Me.ChkAudio.TabIndex = 2
        Me.ChkAudio.Text = "Audio Feedback"
        Me.ChkAudio.UseVisualStyleBackColor = True
        '
        'BtnScannerClear
        '
        Me.BtnScannerClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnScannerClear.Location = New System.Drawing.Point(8, 220)
        Me.BtnScannerClear.Name = "BtnScannerClear"
        Me.BtnScannerClear.Size = New System.Drawing.Size(120, 39)
        Me.BtnScannerClear.TabIndex = 5
        Me.BtnScannerClear.Text = "&Clear Scanner"
        Me.BtnScannerClear.UseVisualStyleBackColor = True
        Me.BtnScannerClear.Visible = False
        '
        'BtnItemSearch
        '
        Me.BtnItemSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnItemSearch.Location = New System.Drawing.Point(10, 49)
        Me.BtnItemSearch.Name = "BtnItemSearch"
        Me.BtnItemSearch.Size = New System.Drawing.Size(118, 40)
        Me.BtnItemSearch.TabIndex = 3
        Me.BtnItemSearch.Text = "Sea&rch Items"
        Me.BtnItemSearch.UseVisualStyleBackColor = True
        '
        'BtnScannerDump
        '
        Me.BtnScannerDump.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnScannerDump.Location = New System.Drawing.Point(9, 173)
        Me.BtnScannerDump.Name = "BtnScannerDump"
        Me.BtnScannerDump.Size = New System.Drawing.Size(119, 39)
        Me.BtnScannerDump.TabIndex = 4
        Me.BtnScannerDump.Text = "&Load From Scanner"
        Me.BtnScannerDump.UseVisualStyleBackColor = True
        Me.BtnScannerDump.Visible = False
        '
        'DgLines
        '
        Me.DgLines.AllowUserToAddRows = False
        Me.DgLines.AllowUserToDeleteRows = False
        Me.DgLines.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DgLines.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DgLines.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DgLines.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgLines.Location = New System.Drawing.Point(143, 49)
        Me.DgLines.MultiSelect = False
        Me.DgLines.Name = "DgLines"
        Me.DgLines.ReadOnly = True
        Me.DgLines.RowHeadersVisible = False
        Me.DgLines.RowTemplate.Height = 44
        Me.DgLines.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgLines.Size = New System.Drawing.Size(978, 261)
        Me.DgLines.TabIndex = 1
        '
        'grpItemEntry
        '
        Me.grpItemEntry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpItemEntry.Controls.Add(Me.LblLastOrdered)
        Me.grpItemEntry.Controls.Add(Me.LblQty)
        Me.grpItemEntry.Controls.Add(Me.LblQOH)
        Me.grpItemEntry.Controls.Add(Me.LblRtlPakDesc)
        Me.grpItemEntry.Controls.Add(Me.LblItemDescription)
        Me.grpItemEntry.Controls.Add(Me.CboItemUnit)
        Me.grpItemEntry.Controls.Add(Me.Label4)
        Me.grpItemEntry.Controls.Add(Me.Label6)
        Me.grpItemEntry.Controls.Add(Me.TxtEnteredData)
        Me.grpItemEntry.Enabled = False
        Me.grpItemEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpItemEntry.Location = New System.Drawing.Point(20, 45)
        Me.grpItemEntry.Name = "grpItemEntry"
        Me.grpItemEntry.Size = New System.Drawing.Size(1122, 109)
        Me.grpItemEntry.TabIndex = 12
        Me.grpItemEntry.TabStop = False
        Me.grpItemEntry.Text = "Order Entry (enter on Qty to add line)"
        '
        'LblLastOrdered
        '
        Me.LblLastOrdered.AutoSize = True
        Me.LblLastOrdered.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLastOrdered.ForeColor = System.Drawing.Color.Red
        Me.LblLastOrdered.Location = New System.Drawing.Point(513, 27)
        Me.LblLastOrdered.Name = "LblLastOrdered"
        Me.LblLastOrdered.Size = New System.Drawing.Size(105, 17)
        Me.LblLastOrdered.TabIndex = 28
        Me.LblLastOrdered.Text = "Last Ordered: -"
        '
        'LblQty
        '
        Me.LblQty.AutoSize = True
        Me.LblQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQty.ForeColor = System.Drawing.Color.Red
        Me.LblQty.Location = New System.Drawing.Point(435, 50)
        Me.LblQty.Name = "LblQty"
        Me.LblQty.Size = New System.Drawing.Size(50, 17)
        Me.LblQty.TabIndex = 23
        Me.LblQty.Text = "QTY: -"
        '
        'LblQOH
        '
        Me.LblQOH.AutoSize = True
        Me.LblQOH.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQOH.ForeColor = System.Drawing.Color.Red
        Me.LblQOH.Location = New System.Drawing.Point(435, 27)
        Me.LblQOH.Name = "LblQOH"
        Me.LblQOH.Size = New System.Drawing.Size(53, 17)
        Me.LblQOH.TabIndex = 22
        Me.LblQOH.Text = "QOH: -"
        '
        'LblRtlPakDesc
        '
        Me.LblRtlPakDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblRtlPakDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRtlPakDesc.ForeColor = System.Drawing.Color.Red
        Me.LblRtlPakDesc.Location = New System.Drawing.Point(438, 72)
        Me.LblRtlPakDesc.Name = "LblRtlPakDesc"
        Me.LblRtlPakDesc.Size = New System.Drawing.Size(47, 18)
        Me.LblRtlPakDesc.TabIndex = 21
        Me.LblRtlPakDesc.Text = "..."
        '
        'LblItemDescription
        '
        Me.LblItemDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblItemDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemDescription.ForeColor = System.Drawing.Color.Red
        Me.LblItemDescription.Location = New System.Drawing.Point(12, 75)
        Me.LblItemDescription.Name = "LblItemDescription"
        Me.LblItemDescription.Size = New System.Drawing.Size(408, 25)
        Me.LblItemDescription.TabIndex = 19
        Me.LblItemDescription.Text = "..."
        '
        'CboItemUnit
        '
        Me.CboItemUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboItemUnit.FormattingEnabled = True
        Me.CboItemUnit.Location = New System.Drawing.Point(310, 44)
        Me.CboItemUnit.Name = "CboItemUnit"
        Me.CboItemUnit.Size = New System.Drawing.Size(110, 28)
        Me.CboItemUnit.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(307, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 17)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Unit"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 17)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Item# or UPC#"
        '
        'TxtEnteredData
        '
        Me.TxtEnteredData.Location = New System.Drawing.Point(15, 46)
        Me.TxtEnteredData.Name = "TxtEnteredData"
        Me.TxtEnteredData.Size = New System.Drawing.Size(289, 26)
        Me.TxtEnteredData.TabIndex = 0
        '
        'BtnExit
        '
        Me.BtnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnExit.BackColor = System.Drawing.Color.Green
        Me.BtnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnExit.ForeColor = System.Drawing.Color.White
        Me.BtnExit.Location = New System.Drawing.Point(1063, 490)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Size = New System.Drawing.Size(84, 44)
        Me.BtnExit.TabIndex = 8
        Me.BtnExit.Text = "Save and E&xit"
        Me.BtnExit.UseVisualStyleBackColor = False
        '
        'BtnDelete
        '
        Me.BtnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDelete.BackColor = System.Drawing.Color.Maroon
        Me.BtnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDelete.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnDelete.Location = New System.Drawing.Point(775, 490)
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(84, 44)
        Me.BtnDelete.TabIndex = 5
        Me.BtnDelete.Text = "&Delete and Exit"
        Me.BtnDelete.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.BtnHeader)
        Me.GroupBox1.Controls.Add(Me.ChkExportOrder)
        Me.GroupBox1.Controls.Add(Me.CboOrderType)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TxtRemoteOrderNo)
        Me.GroupBox1.Controls.Add(Me.BtnCustSearch)
        Me.GroupBox1.Controls.Add(Me.ChkShowAll)
        Me.GroupBox1.Controls.Add(Me.TxtCustNo)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.CboCustomer)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Green
        Me.GroupBox1.Location = New System.Drawing.Point(12, 11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1160, 129)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Customer Details"
        '
        'BtnHeader
        '
        Me.BtnHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnHeader.Location = New System.Drawing.Point(1058, 72)
        Me.BtnHeader.Name = "BtnHeader"
        Me.BtnHeader.Size = New System.Drawing.Size(96, 40)
        Me.BtnHeader.TabIndex = 25
        Me.BtnHeader.Text = "Header"
        Me.BtnHeader.UseVisualStyleBackColor = True
        '
        'ChkExportOrder
        '
        Me.ChkExportOrder.Checked = True
        Me.ChkExportOrder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkExportOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkExportOrder.Location = New System.Drawing.Point(489, 73)
        Me.ChkExportOrder.Name = "ChkExportOrder"
        Me.ChkExportOrder.Size = New System.Drawing.Size(243, 25)
        Me.ChkExportOrder.TabIndex = 24
        Me.ChkExportOrder.Text = "Order is ready for Exporting"
        Me.ChkExportOrder.UseVisualStyleBackColor = True
        Me.ChkExportOrder.Visible = False
        '
        'CboOrderType
        '
        Me.CboOrderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboOrderType.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboOrderType.FormattingEnabled = True
        Me.CboOrderType.Location = New System.Drawing.Point(284, 72)
        Me.CboOrderType.Name = "CboOrderType"
        Me.CboOrderType.Size = New System.Drawing.Size(199, 28)
        Me.CboOrderType.TabIndex = 22
        Me.CboOrderType.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(197, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 17)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Order Type"
        Me.Label2.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 17)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Internal #"
        Me.Label1.Visible = False
        '
        'TxtRemoteOrderNo
        '
        Me.TxtRemoteOrderNo.Enabled = False
        Me.TxtRemoteOrderNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRemoteOrderNo.Location = New System.Drawing.Point(91, 72)
        Me.TxtRemoteOrderNo.Name = "TxtRemoteOrderNo"
        Me.TxtRemoteOrderNo.Size = New System.Drawing.Size(74, 26)
        Me.TxtRemoteOrderNo.TabIndex = 21
        Me.TxtRemoteOrderNo.Visible = False
        '
        'BtnCustSearch
        '
        Me.BtnCustSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCustSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCustSearch.Location = New System.Drawing.Point(1058, 26)
        Me.BtnCustSearch.Name = "BtnCustSearch"
        Me.BtnCustSearch.Size = New System.Drawing.Size(96, 40)
        Me.BtnCustSearch.TabIndex = 5
        Me.BtnCustSearch.Text = "Search"
        Me.BtnCustSearch.UseVisualStyleBackColor = True
        '
        'ChkShowAll
        '
        Me.ChkShowAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkShowAll.Location = New System.Drawing.Point(965, 17)
        Me.ChkShowAll.Name = "ChkShowAll"
        Me.ChkShowAll.Size = New System.Drawing.Size(87, 49)
        Me.ChkShowAll.TabIndex = 4
        Me.ChkShowAll.Text = "Show All Customers"
        Me.ChkShowAll.UseVisualStyleBackColor = True
        '
        'TxtCustNo
        '
        Me.TxtCustNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxtCustNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustNo.Location = New System.Drawing.Point(91, 28)
        Me.TxtCustNo.Name = "TxtCustNo"
        Me.TxtCustNo.Size = New System.Drawing.Size(103, 38)
        Me.TxtCustNo.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 38)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Customer Number"
        '
        'CboCustomer
        '
        Me.CboCustomer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboCustomer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCustomer.DropDownWidth = 700
        Me.CboCustomer.Font = New System.Drawing.Font("Courier New", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCustomer.FormattingEnabled = True
        Me.CboCustomer.ItemHeight = 30
        Me.CboCustomer.Items.AddRange(New Object() {"12-MARLA CORP                       ", "22-SSR TEST                                                         ", "59-TEST FOR NEW ENTRY                 ", "67-TOM'S PLACE ", "7-TEST CUST", "8-MARLA TEST", "91-AA KEN'S STORE 2                                           "})
        Me.CboCustomer.Location = New System.Drawing.Point(200, 28)
        Me.CboCustomer.Name = "CboCustomer"
        Me.CboCustomer.Size = New System.Drawing.Size(749, 38)
        Me.CboCustomer.Sorted = True
        Me.CboCustomer.TabIndex = 2
        '
        'PicAutoSave
        '
        Me.PicAutoSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PicAutoSave.Image = CType(resources.GetObject("PicAutoSave.Image"), System.Drawing.Image)
        Me.PicAutoSave.Location = New System.Drawing.Point(31, 709)
        Me.PicAutoSave.Name = "PicAutoSave"
        Me.PicAutoSave.Size = New System.Drawing.Size(51, 27)
        Me.PicAutoSave.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicAutoSave.TabIndex = 24
        Me.PicAutoSave.TabStop = False
        Me.PicAutoSave.Visible = False
        '
        'LblBattery
        '
        Me.LblBattery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblBattery.AutoSize = True
        Me.LblBattery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBattery.ForeColor = System.Drawing.Color.Maroon
        Me.LblBattery.Location = New System.Drawing.Point(13, 692)
        Me.LblBattery.Name = "LblBattery"
        Me.LblBattery.Size = New System.Drawing.Size(85, 13)
        Me.LblBattery.TabIndex = 25
        Me.LblBattery.Text = "Battery: 100%"
        Me.LblBattery.Visible = False
        '
        'LblMessage
        '
        Me.LblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblMessage.BackColor = System.Drawing.SystemColors.Control
        Me.LblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMessage.ForeColor = System.Drawing.Color.Red
        Me.LblMessage.Location = New System.Drawing.Point(150, 692)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(1022, 44)
        Me.LblMessage.TabIndex = 23
        Me.LblMessage.Text = "Messages go here."
        Me.LblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmZALVERIAOrderEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 746)
        Me.Controls.Add(Me.grpItemLines)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PicAutoSave)
        Me.Controls.Add(Me.LblBattery)
        Me.Controls.Add(Me.LblMessage)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmZALVERIAOrderEdit"
        Me.Text = "CALRODOR Express - Order Edit (v2)"
        Me.grpItemLines.ResumeLayout(False)
        Me.grpItemLines.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpLines.ResumeLayout(False)
        Me.grpLines.PerformLayout()
        CType(Me.DgLines, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpItemEntry.ResumeLayout(False)
        Me.grpItemEntry.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PicAutoSave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
