Partial Class frmDEPOrderEdit
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblCustomer As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCustNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnCustSearch As System.Windows.Forms.Button
    Friend WithEvents cboCustomer As System.Windows.Forms.ComboBox
    Friend WithEvents lblCitySt As System.Windows.Forms.Label
    Friend WithEvents lblAddr1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblPieceCnt As System.Windows.Forms.Label
    Friend WithEvents lblItemCnt As System.Windows.Forms.Label
    Friend WithEvents grpItemLines As System.Windows.Forms.GroupBox
    Friend WithEvents chkAudio As System.Windows.Forms.CheckBox
    Friend WithEvents btnScannerClear As System.Windows.Forms.Button
    Friend WithEvents btnScannerDump As System.Windows.Forms.Button
    Friend WithEvents grpLines As System.Windows.Forms.GroupBox
    Friend WithEvents dgLines As System.Windows.Forms.DataGridView
    Friend WithEvents grpItemEntry As System.Windows.Forms.GroupBox
    Friend WithEvents chkQtyEntry As System.Windows.Forms.CheckBox
    Friend WithEvents cboItemUnit As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnItemSearch As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents txtItemNo As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents mnuLineGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblItemDescription As System.Windows.Forms.Label
    Friend WithEvents chkShowAllCol As System.Windows.Forms.CheckBox
    Friend WithEvents lblProblemItems As System.Windows.Forms.Label
    Friend WithEvents lblOrdTot As System.Windows.Forms.Label
    Friend WithEvents picAutoSave As System.Windows.Forms.PictureBox
    Friend WithEvents lblBattery As System.Windows.Forms.Label
    Friend WithEvents btn10Key As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grpOrdHdr As System.Windows.Forms.GroupBox
    Friend WithEvents dtpShipDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDefReasonHdr As System.Windows.Forms.Label
    Friend WithEvents cboDefReason As System.Windows.Forms.ComboBox
    Friend WithEvents lblWarehouse As Label
    Friend WithEvents cboWarehouse As System.Windows.Forms.ComboBox
    Friend WithEvents lblUnit As Label
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents txtPO As System.Windows.Forms.TextBox
    'Creates every control of the order screen in plain code, as the Windows Form Designer does.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCustNo = New System.Windows.Forms.TextBox()
        Me.cboCustomer = New System.Windows.Forms.ComboBox()
        Me.chkShowAll = New System.Windows.Forms.CheckBox()
        Me.chkSortByNum = New System.Windows.Forms.CheckBox()
        Me.btnCustSearch = New System.Windows.Forms.Button()
        Me.lblAddr1 = New System.Windows.Forms.Label()
        Me.lblCitySt = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grpItemLines = New System.Windows.Forms.GroupBox()
        Me.lblCustomer = New System.Windows.Forms.Label()
        Me.lblOrdTot = New System.Windows.Forms.Label()
        Me.grpItemEntry = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtItemNo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboItemUnit = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtQty = New System.Windows.Forms.TextBox()
        Me.chkQtyEntry = New System.Windows.Forms.CheckBox()
        Me.LblQOH = New System.Windows.Forms.Label()
        Me.LblQty = New System.Windows.Forms.Label()
        Me.lblItemDescription = New System.Windows.Forms.Label()
        Me.lblRtlPakDesc = New System.Windows.Forms.Label()
        Me.grpLines = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboSortLinesBy = New System.Windows.Forms.ComboBox()
        Me.chkSortDesc = New System.Windows.Forms.CheckBox()
        Me.chkShowAllCol = New System.Windows.Forms.CheckBox()
        Me.btnItemSearch = New System.Windows.Forms.Button()
        Me.btn10Key = New System.Windows.Forms.Button()
        Me.Chk10KeyTL = New System.Windows.Forms.CheckBox()
        Me.chkAudio = New System.Windows.Forms.CheckBox()
        Me.btnScannerDump = New System.Windows.Forms.Button()
        Me.btnScannerClear = New System.Windows.Forms.Button()
        Me.btnLineDel = New System.Windows.Forms.Button()
        Me.dgLines = New System.Windows.Forms.DataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblItemCnt = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblPieceCnt = New System.Windows.Forms.Label()
        Me.lblProblemItems = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.btnSaveAsTemplate = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.grpOrdHdr = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRemoteOrderNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboOrderType = New System.Windows.Forms.ComboBox()
        Me.lblPOHeader = New System.Windows.Forms.Label()
        Me.txtPO = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.lblRouteHeader = New System.Windows.Forms.Label()
        Me.txtRoute = New System.Windows.Forms.TextBox()
        Me.dtpShipDate = New System.Windows.Forms.DateTimePicker()
        Me.lblDefReasonHdr = New System.Windows.Forms.Label()
        Me.cboDefReason = New System.Windows.Forms.ComboBox()
        Me.lblWarehouse = New System.Windows.Forms.Label()
        Me.cboWarehouse = New System.Windows.Forms.ComboBox()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.cboUnit = New System.Windows.Forms.ComboBox()
        Me.chkExportOrder = New System.Windows.Forms.CheckBox()
        Me.grpAccounting = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtARBalance = New System.Windows.Forms.TextBox()
        Me.lblLastPayment = New System.Windows.Forms.Label()
        Me.txtLastPayAmt = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboPrintFormat = New System.Windows.Forms.ComboBox()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnLabels = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CboAudioMode = New System.Windows.Forms.ComboBox()
        Me.BtnCatalog = New System.Windows.Forms.Button()
        Me.grpHistory = New System.Windows.Forms.GroupBox()
        Me.btnShowAll = New System.Windows.Forms.Button()
        Me.btnShowCat = New System.Windows.Forms.Button()
        Me.btnShowSC = New System.Windows.Forms.Button()
        Me.btnShowPC = New System.Windows.Forms.Button()
        Me.btnShowPH = New System.Windows.Forms.Button()
        Me.lblCatCnt = New System.Windows.Forms.Label()
        Me.lblSCCnt = New System.Windows.Forms.Label()
        Me.lblPCCnt = New System.Windows.Forms.Label()
        Me.lblPHcnt = New System.Windows.Forms.Label()
        Me.lblHistoryFilter = New System.Windows.Forms.Label()
        Me.cboCategories = New System.Windows.Forms.ComboBox()
        Me.cboClass = New System.Windows.Forms.ComboBox()
        Me.btnPHWhite = New System.Windows.Forms.Button()
        Me.btnPHPink = New System.Windows.Forms.Button()
        Me.btnPHYellow = New System.Windows.Forms.Button()
        Me.btnPHGreen = New System.Windows.Forms.Button()
        Me.btnPHTan = New System.Windows.Forms.Button()
        Me.btnPHBlue = New System.Windows.Forms.Button()
        Me.btnPHGray = New System.Windows.Forms.Button()
        Me.btnPHOrange = New System.Windows.Forms.Button()
        Me.btnPHPurple = New System.Windows.Forms.Button()
        Me.btnProductSearch = New System.Windows.Forms.Button()
        Me.btnHistory = New System.Windows.Forms.Button()
        Me.btnCustHistory = New System.Windows.Forms.Button()
        Me.chkUseNewCustHist = New System.Windows.Forms.CheckBox()
        Me.btnVoids = New System.Windows.Forms.Button()
        Me.grpDC = New System.Windows.Forms.GroupBox()
        Me.lblDCSite = New System.Windows.Forms.Label()
        Me.lblDCUser = New System.Windows.Forms.Label()
        Me.btnDC = New System.Windows.Forms.Button()
        Me.grpCompany = New System.Windows.Forms.GroupBox()
        Me.lblCompanySite = New System.Windows.Forms.Label()
        Me.btnPortal = New System.Windows.Forms.Button()
        Me.grpCompanyEmail = New System.Windows.Forms.GroupBox()
        Me.lblCompanyEmail = New System.Windows.Forms.Label()
        Me.btnEmail = New System.Windows.Forms.Button()
        Me.grpInfobate = New System.Windows.Forms.GroupBox()
        Me.lblInfobateLink = New System.Windows.Forms.Label()
        Me.btnInfobate = New System.Windows.Forms.Button()
        Me.btnDORefresh = New System.Windows.Forms.Button()
        Me.btnHotList = New System.Windows.Forms.Button()
        Me.dgDO = New System.Windows.Forms.DataGridView()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblBattery = New System.Windows.Forms.Label()
        Me.picAutoSave = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.mnuLineGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dgLines, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgDO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAutoSave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1 - customer details
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label3, Me.txtCustNo, Me.cboCustomer, Me.chkShowAll, Me.chkSortByNum, Me.btnCustSearch, Me.lblAddr1, Me.lblCitySt})
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Green
        Me.GroupBox1.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1160, 100)
        Me.GroupBox1.Text = "Customer Details"
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label3.Location = New System.Drawing.Point(17, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 38)
        Me.Label3.Text = "Customer Number"
        Me.txtCustNo.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.txtCustNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!)
        Me.txtCustNo.Location = New System.Drawing.Point(91, 28)
        Me.txtCustNo.Name = "txtCustNo"
        Me.txtCustNo.Size = New System.Drawing.Size(103, 38)
        Me.txtCustNo.TabIndex = 1
        Me.cboCustomer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCustomer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomer.DropDownWidth = 700
        Me.cboCustomer.Font = New System.Drawing.Font("Courier New", 20.0!)
        Me.cboCustomer.Location = New System.Drawing.Point(200, 28)
        Me.cboCustomer.Name = "cboCustomer"
        Me.cboCustomer.Size = New System.Drawing.Size(645, 38)
        Me.cboCustomer.TabIndex = 2
        Me.chkShowAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.chkShowAll.Location = New System.Drawing.Point(855, 17)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(100, 49)
        Me.chkShowAll.Text = "Show All Customers"
        Me.chkSortByNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSortByNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.chkSortByNum.Location = New System.Drawing.Point(958, 17)
        Me.chkSortByNum.Name = "chkSortByNum"
        Me.chkSortByNum.Size = New System.Drawing.Size(94, 49)
        Me.chkSortByNum.Text = "Sort by Number"
        Me.btnCustSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCustSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.btnCustSearch.Location = New System.Drawing.Point(1058, 26)
        Me.btnCustSearch.Name = "btnCustSearch"
        Me.btnCustSearch.Size = New System.Drawing.Size(96, 40)
        Me.btnCustSearch.Text = "Search"
        Me.lblAddr1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.lblAddr1.Location = New System.Drawing.Point(91, 72)
        Me.lblAddr1.Name = "lblAddr1"
        Me.lblAddr1.Size = New System.Drawing.Size(400, 20)
        Me.lblCitySt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.lblCitySt.Location = New System.Drawing.Point(500, 72)
        Me.lblCitySt.Name = "lblCitySt"
        Me.lblCitySt.Size = New System.Drawing.Size(345, 20)
        '
        'TabControl1 - order lines, header and history, company links, DAC Office reports
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabPage1, Me.TabPage4, Me.TabPage2, Me.TabPage3})
        Me.TabControl1.Location = New System.Drawing.Point(12, 110)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1160, 578)
        Me.TabControl1.TabIndex = 3
        For Each tabPage As System.Windows.Forms.TabPage In New System.Windows.Forms.TabPage() {Me.TabPage1, Me.TabPage2, Me.TabPage3, Me.TabPage4}
            tabPage.Location = New System.Drawing.Point(4, 22)
            tabPage.Size = New System.Drawing.Size(1152, 552)
        Next
        Me.TabPage1.Controls.Add(Me.grpItemLines)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Order"
        Me.TabPage4.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpOrdHdr, Me.grpAccounting, Me.Label10, Me.cboPrintFormat, Me.btnPrint, Me.btnLabels, Me.Label13, Me.CboAudioMode, Me.BtnCatalog, Me.grpHistory})
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Text = "Header and History"
        Me.TabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpDC, Me.grpCompany, Me.grpCompanyEmail, Me.grpInfobate})
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "Links"
        Me.TabPage3.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnDORefresh, Me.btnHotList, Me.dgDO})
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Text = "DAC Office"
        '
        'grpItemLines - item entry, lines grid, totals and the order buttons
        '
        Me.grpItemLines.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblCustomer, Me.lblOrdTot, Me.grpItemEntry, Me.grpLines, Me.GroupBox2, Me.btnDelete, Me.btnSend, Me.btnSaveAsTemplate, Me.btnExit})
        Me.grpItemLines.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpItemLines.Size = New System.Drawing.Size(1152, 552)
        Me.grpItemLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.grpItemLines.ForeColor = System.Drawing.Color.Blue
        Me.grpItemLines.Name = "grpItemLines"
        Me.grpItemLines.Text = "Item Lines"
        Me.lblCustomer.AutoSize = True
        Me.lblCustomer.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblCustomer.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblCustomer.Location = New System.Drawing.Point(27, 24)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Text = "..."
        Me.lblOrdTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOrdTot.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblOrdTot.ForeColor = System.Drawing.Color.FromArgb(0, 192, 0)
        Me.lblOrdTot.Location = New System.Drawing.Point(940, 18)
        Me.lblOrdTot.Name = "lblOrdTot"
        Me.lblOrdTot.Size = New System.Drawing.Size(190, 24)
        Me.lblOrdTot.Text = "0"
        Me.lblOrdTot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.grpItemEntry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpItemEntry.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label6, Me.txtItemNo, Me.Label4, Me.cboItemUnit, Me.Label7, Me.txtQty, Me.chkQtyEntry, Me.LblQOH, Me.LblQty, Me.lblItemDescription, Me.lblRtlPakDesc})
        Me.grpItemEntry.Enabled = False
        Me.grpItemEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.grpItemEntry.Location = New System.Drawing.Point(20, 45)
        Me.grpItemEntry.Name = "grpItemEntry"
        Me.grpItemEntry.Size = New System.Drawing.Size(1110, 109)
        Me.grpItemEntry.Text = "Order Entry (enter on Qty to add line)"
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label6.Location = New System.Drawing.Point(12, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Item# or UPC#"
        Me.txtItemNo.Location = New System.Drawing.Point(15, 46)
        Me.txtItemNo.Name = "txtItemNo"
        Me.txtItemNo.Size = New System.Drawing.Size(200, 26)
        Me.txtItemNo.TabIndex = 0
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label4.Location = New System.Drawing.Point(222, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Unit"
        Me.cboItemUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItemUnit.Location = New System.Drawing.Point(225, 44)
        Me.cboItemUnit.Name = "cboItemUnit"
        Me.cboItemUnit.Size = New System.Drawing.Size(110, 28)
        Me.cboItemUnit.TabIndex = 1
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label7.Location = New System.Drawing.Point(342, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Qty"
        Me.txtQty.Location = New System.Drawing.Point(345, 46)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(70, 26)
        Me.txtQty.TabIndex = 2
        Me.chkQtyEntry.Checked = True
        Me.chkQtyEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.chkQtyEntry.Location = New System.Drawing.Point(425, 46)
        Me.chkQtyEntry.Name = "chkQtyEntry"
        Me.chkQtyEntry.Size = New System.Drawing.Size(130, 26)
        Me.chkQtyEntry.Text = "Qty Entry"
        Me.LblQOH.AutoSize = True
        Me.LblQOH.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.LblQOH.ForeColor = System.Drawing.Color.Red
        Me.LblQOH.Location = New System.Drawing.Point(565, 27)
        Me.LblQOH.Name = "LblQOH"
        Me.LblQOH.Text = "QOH: -"
        Me.LblQty.AutoSize = True
        Me.LblQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.LblQty.ForeColor = System.Drawing.Color.Red
        Me.LblQty.Location = New System.Drawing.Point(565, 50)
        Me.LblQty.Name = "LblQty"
        Me.LblQty.Text = "QTY: -"
        Me.lblItemDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.lblItemDescription.ForeColor = System.Drawing.Color.Red
        Me.lblItemDescription.Location = New System.Drawing.Point(12, 77)
        Me.lblItemDescription.Name = "lblItemDescription"
        Me.lblItemDescription.Size = New System.Drawing.Size(540, 25)
        Me.lblItemDescription.Text = "..."
        Me.lblRtlPakDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.lblRtlPakDesc.ForeColor = System.Drawing.Color.Red
        Me.lblRtlPakDesc.Location = New System.Drawing.Point(565, 77)
        Me.lblRtlPakDesc.Name = "lblRtlPakDesc"
        Me.lblRtlPakDesc.Size = New System.Drawing.Size(300, 25)
        Me.lblRtlPakDesc.Text = "..."
        Me.grpLines.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLines.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label11, Me.cboSortLinesBy, Me.chkSortDesc, Me.chkShowAllCol, Me.btnItemSearch, Me.btn10Key, Me.Chk10KeyTL, Me.chkAudio, Me.btnScannerDump, Me.btnScannerClear, Me.btnLineDel, Me.dgLines})
        Me.grpLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.grpLines.Location = New System.Drawing.Point(20, 160)
        Me.grpLines.Name = "grpLines"
        Me.grpLines.Size = New System.Drawing.Size(1110, 300)
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label11.Location = New System.Drawing.Point(280, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Sort Grid By"
        Me.cboSortLinesBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSortLinesBy.Location = New System.Drawing.Point(413, 15)
        Me.cboSortLinesBy.Name = "cboSortLinesBy"
        Me.cboSortLinesBy.Size = New System.Drawing.Size(193, 28)
        Me.chkSortDesc.Checked = True
        Me.chkSortDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.chkSortDesc.Location = New System.Drawing.Point(615, 17)
        Me.chkSortDesc.Name = "chkSortDesc"
        Me.chkSortDesc.Size = New System.Drawing.Size(92, 25)
        Me.chkSortDesc.Text = "Descending"
        Me.chkShowAllCol.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.chkShowAllCol.Location = New System.Drawing.Point(711, 15)
        Me.chkShowAllCol.Name = "chkShowAllCol"
        Me.chkShowAllCol.Size = New System.Drawing.Size(125, 29)
        Me.chkShowAllCol.Text = "All Columns"
        Me.btnItemSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnItemSearch.Location = New System.Drawing.Point(10, 49)
        Me.btnItemSearch.Name = "btnItemSearch"
        Me.btnItemSearch.Size = New System.Drawing.Size(118, 40)
        Me.btnItemSearch.Text = "Sea&rch Items"
        Me.btn10Key.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btn10Key.Location = New System.Drawing.Point(10, 93)
        Me.btn10Key.Name = "btn10Key"
        Me.btn10Key.Size = New System.Drawing.Size(118, 40)
        Me.btn10Key.Text = "10-Key Entry"
        Me.Chk10KeyTL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Chk10KeyTL.Location = New System.Drawing.Point(10, 135)
        Me.Chk10KeyTL.Name = "Chk10KeyTL"
        Me.Chk10KeyTL.Size = New System.Drawing.Size(125, 22)
        Me.Chk10KeyTL.Text = "10-Key Top Left"
        Me.chkAudio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.chkAudio.Location = New System.Drawing.Point(10, 158)
        Me.chkAudio.Name = "chkAudio"
        Me.chkAudio.Size = New System.Drawing.Size(125, 25)
        Me.chkAudio.Text = "Audio Feedback"
        Me.btnScannerDump.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.btnScannerDump.Location = New System.Drawing.Point(10, 185)
        Me.btnScannerDump.Name = "btnScannerDump"
        Me.btnScannerDump.Size = New System.Drawing.Size(118, 30)
        Me.btnScannerDump.Text = "&Load From Scanner"
        Me.btnScannerDump.Visible = False
        Me.btnScannerClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.btnScannerClear.Location = New System.Drawing.Point(10, 218)
        Me.btnScannerClear.Name = "btnScannerClear"
        Me.btnScannerClear.Size = New System.Drawing.Size(118, 30)
        Me.btnScannerClear.Text = "&Clear Scanner"
        Me.btnScannerClear.Visible = False
        Me.btnLineDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLineDel.BackColor = System.Drawing.Color.Maroon
        Me.btnLineDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.btnLineDel.ForeColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.btnLineDel.Location = New System.Drawing.Point(8, 251)
        Me.btnLineDel.Name = "btnLineDel"
        Me.btnLineDel.Size = New System.Drawing.Size(120, 44)
        Me.btnLineDel.Text = "Delete Line"
        Me.btnLineDel.UseVisualStyleBackColor = False
        Me.dgLines.AllowUserToAddRows = False
        Me.dgLines.AllowUserToDeleteRows = False
        Me.dgLines.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLines.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgLines.Location = New System.Drawing.Point(143, 49)
        Me.dgLines.MultiSelect = False
        Me.dgLines.Name = "dgLines"
        Me.dgLines.ReadOnly = True
        Me.dgLines.RowHeadersVisible = False
        Me.dgLines.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgLines.Size = New System.Drawing.Size(955, 245)
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label8, Me.lblItemCnt, Me.Label9, Me.lblPieceCnt, Me.lblProblemItems})
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 466)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(740, 52)
        Me.GroupBox2.Text = "Order Totals"
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Item Count: "
        Me.lblItemCnt.AutoSize = True
        Me.lblItemCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblItemCnt.ForeColor = System.Drawing.Color.Black
        Me.lblItemCnt.Location = New System.Drawing.Point(115, 22)
        Me.lblItemCnt.Name = "lblItemCnt"
        Me.lblItemCnt.Text = "0"
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(173, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Piece Count:"
        Me.lblPieceCnt.AutoSize = True
        Me.lblPieceCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblPieceCnt.ForeColor = System.Drawing.Color.Black
        Me.lblPieceCnt.Location = New System.Drawing.Point(275, 22)
        Me.lblPieceCnt.Name = "lblPieceCnt"
        Me.lblPieceCnt.Text = "0"
        Me.lblProblemItems.AutoSize = True
        Me.lblProblemItems.ForeColor = System.Drawing.Color.Red
        Me.lblProblemItems.Location = New System.Drawing.Point(350, 22)
        Me.lblProblemItems.Name = "lblProblemItems"
        Me.lblProblemItems.Text = "Lines without pricing: "
        Me.lblProblemItems.Visible = False
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.BackColor = System.Drawing.Color.Maroon
        Me.btnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.btnDelete.ForeColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.btnDelete.Location = New System.Drawing.Point(775, 474)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(84, 44)
        Me.btnDelete.Text = "&Delete and Exit"
        Me.btnDelete.UseVisualStyleBackColor = False
        Me.btnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSend.BackColor = System.Drawing.Color.Maroon
        Me.btnSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.btnSend.ForeColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.btnSend.Location = New System.Drawing.Point(865, 474)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(84, 44)
        Me.btnSend.Text = "Send and Exit"
        Me.btnSend.UseVisualStyleBackColor = False
        Me.btnSaveAsTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAsTemplate.BackColor = System.Drawing.Color.DarkBlue
        Me.btnSaveAsTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.btnSaveAsTemplate.ForeColor = System.Drawing.Color.White
        Me.btnSaveAsTemplate.Location = New System.Drawing.Point(955, 474)
        Me.btnSaveAsTemplate.Name = "btnSaveAsTemplate"
        Me.btnSaveAsTemplate.Size = New System.Drawing.Size(84, 44)
        Me.btnSaveAsTemplate.Text = "Save as Template"
        Me.btnSaveAsTemplate.UseVisualStyleBackColor = False
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.BackColor = System.Drawing.Color.Green
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.Location = New System.Drawing.Point(1045, 474)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(84, 44)
        Me.btnExit.Text = "Save and E&xit"
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'grpOrdHdr - order header fields
        '
        Me.grpOrdHdr.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtRemoteOrderNo, Me.Label2, Me.cboOrderType, Me.lblPOHeader, Me.txtPO, Me.Label5, Me.txtMessage, Me.lblRouteHeader, Me.txtRoute, Me.dtpShipDate, Me.lblDefReasonHdr, Me.cboDefReason, Me.lblWarehouse, Me.cboWarehouse, Me.lblUnit, Me.cboUnit, Me.chkExportOrder})
        Me.grpOrdHdr.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.grpOrdHdr.Location = New System.Drawing.Point(6, 6)
        Me.grpOrdHdr.Name = "grpOrdHdr"
        Me.grpOrdHdr.Size = New System.Drawing.Size(560, 360)
        Me.grpOrdHdr.Text = "Order Header"
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Internal #"
        Me.txtRemoteOrderNo.Enabled = False
        Me.txtRemoteOrderNo.Location = New System.Drawing.Point(130, 27)
        Me.txtRemoteOrderNo.Name = "txtRemoteOrderNo"
        Me.txtRemoteOrderNo.Size = New System.Drawing.Size(100, 23)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Order Type"
        Me.cboOrderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOrderType.Location = New System.Drawing.Point(130, 59)
        Me.cboOrderType.Name = "cboOrderType"
        Me.cboOrderType.Size = New System.Drawing.Size(200, 24)
        Me.lblPOHeader.AutoSize = True
        Me.lblPOHeader.Location = New System.Drawing.Point(15, 94)
        Me.lblPOHeader.Name = "lblPOHeader"
        Me.lblPOHeader.Text = "PO Number"
        Me.txtPO.Location = New System.Drawing.Point(130, 91)
        Me.txtPO.Name = "txtPO"
        Me.txtPO.Size = New System.Drawing.Size(250, 23)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Message"
        Me.txtMessage.Location = New System.Drawing.Point(130, 123)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(250, 23)
        Me.lblRouteHeader.AutoSize = True
        Me.lblRouteHeader.Location = New System.Drawing.Point(15, 158)
        Me.lblRouteHeader.Name = "lblRouteHeader"
        Me.lblRouteHeader.Text = "Route"
        Me.txtRoute.Location = New System.Drawing.Point(130, 155)
        Me.txtRoute.Name = "txtRoute"
        Me.txtRoute.Size = New System.Drawing.Size(100, 23)
        Me.dtpShipDate.Location = New System.Drawing.Point(130, 187)
        Me.dtpShipDate.Name = "dtpShipDate"
        Me.dtpShipDate.Size = New System.Drawing.Size(250, 23)
        Me.lblDefReasonHdr.AutoSize = True
        Me.lblDefReasonHdr.Location = New System.Drawing.Point(15, 222)
        Me.lblDefReasonHdr.Name = "lblDefReasonHdr"
        Me.lblDefReasonHdr.Text = "Default Reason"
        Me.cboDefReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefReason.Location = New System.Drawing.Point(130, 219)
        Me.cboDefReason.Name = "cboDefReason"
        Me.cboDefReason.Size = New System.Drawing.Size(250, 24)
        Me.lblWarehouse.AutoSize = True
        Me.lblWarehouse.Location = New System.Drawing.Point(15, 254)
        Me.lblWarehouse.Name = "lblWarehouse"
        Me.lblWarehouse.Text = "Warehouse"
        Me.cboWarehouse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWarehouse.Location = New System.Drawing.Point(130, 251)
        Me.cboWarehouse.Name = "cboWarehouse"
        Me.cboWarehouse.Size = New System.Drawing.Size(200, 24)
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(15, 286)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Text = "Default Unit"
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.Location = New System.Drawing.Point(130, 283)
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Size = New System.Drawing.Size(200, 24)
        Me.chkExportOrder.Checked = True
        Me.chkExportOrder.Location = New System.Drawing.Point(130, 318)
        Me.chkExportOrder.Name = "chkExportOrder"
        Me.chkExportOrder.Size = New System.Drawing.Size(250, 24)
        Me.chkExportOrder.Text = "Order is ready for Exporting"
        Me.chkExportOrder.Visible = False
        Me.grpAccounting.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label12, Me.txtARBalance, Me.lblLastPayment, Me.txtLastPayAmt})
        Me.grpAccounting.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.grpAccounting.Location = New System.Drawing.Point(580, 6)
        Me.grpAccounting.Name = "grpAccounting"
        Me.grpAccounting.Size = New System.Drawing.Size(560, 90)
        Me.grpAccounting.Text = "Accounting"
        Me.grpAccounting.Visible = False
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(15, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "AR Balance"
        Me.txtARBalance.Location = New System.Drawing.Point(200, 25)
        Me.txtARBalance.Name = "txtARBalance"
        Me.txtARBalance.ReadOnly = True
        Me.txtARBalance.Size = New System.Drawing.Size(120, 23)
        Me.lblLastPayment.AutoSize = True
        Me.lblLastPayment.Location = New System.Drawing.Point(15, 58)
        Me.lblLastPayment.Name = "lblLastPayment"
        Me.lblLastPayment.Text = "Last Payment"
        Me.txtLastPayAmt.Location = New System.Drawing.Point(200, 55)
        Me.txtLastPayAmt.Name = "txtLastPayAmt"
        Me.txtLastPayAmt.ReadOnly = True
        Me.txtLastPayAmt.Size = New System.Drawing.Size(120, 23)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(585, 110)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Print Format"
        Me.cboPrintFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrintFormat.Location = New System.Drawing.Point(680, 106)
        Me.cboPrintFormat.Name = "cboPrintFormat"
        Me.cboPrintFormat.Size = New System.Drawing.Size(150, 21)
        Me.btnPrint.Location = New System.Drawing.Point(840, 101)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(100, 32)
        Me.btnPrint.Text = "&Print"
        Me.btnLabels.Location = New System.Drawing.Point(950, 101)
        Me.btnLabels.Name = "btnLabels"
        Me.btnLabels.Size = New System.Drawing.Size(100, 32)
        Me.btnLabels.Text = "Labels"
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(585, 148)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Audio Mode"
        Me.CboAudioMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboAudioMode.Items.AddRange(New Object() {"Wait To Complete", "Background"})
        Me.CboAudioMode.Location = New System.Drawing.Point(680, 144)
        Me.CboAudioMode.Name = "CboAudioMode"
        Me.CboAudioMode.Size = New System.Drawing.Size(150, 21)
        Me.BtnCatalog.Location = New System.Drawing.Point(840, 139)
        Me.BtnCatalog.Name = "BtnCatalog"
        Me.BtnCatalog.Size = New System.Drawing.Size(100, 32)
        Me.BtnCatalog.Text = "Catalog"
        '
        'grpHistory - item history filters and lookups
        '
        Me.grpHistory.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnShowAll, Me.btnShowCat, Me.btnShowSC, Me.btnShowPC, Me.btnShowPH, Me.lblCatCnt, Me.lblSCCnt, Me.lblPCCnt, Me.lblPHcnt, Me.lblHistoryFilter, Me.cboCategories, Me.cboClass, Me.btnPHWhite, Me.btnPHPink, Me.btnPHYellow, Me.btnPHGreen, Me.btnPHTan, Me.btnPHBlue, Me.btnPHGray, Me.btnPHOrange, Me.btnPHPurple, Me.btnProductSearch, Me.btnHistory, Me.btnCustHistory, Me.chkUseNewCustHist, Me.btnVoids})
        Me.grpHistory.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.grpHistory.Location = New System.Drawing.Point(580, 185)
        Me.grpHistory.Name = "grpHistory"
        Me.grpHistory.Size = New System.Drawing.Size(560, 355)
        Me.grpHistory.Text = "Item History"
        Me.btnShowAll.Location = New System.Drawing.Point(10, 25)
        Me.btnShowAll.Name = "btnShowAll"
        Me.btnShowAll.Size = New System.Drawing.Size(110, 30)
        Me.btnShowAll.Text = "Show All"
        Me.btnShowCat.Location = New System.Drawing.Point(10, 60)
        Me.btnShowCat.Name = "btnShowCat"
        Me.btnShowCat.Size = New System.Drawing.Size(110, 30)
        Me.btnShowCat.Text = "Category"
        Me.btnShowSC.Location = New System.Drawing.Point(10, 95)
        Me.btnShowSC.Name = "btnShowSC"
        Me.btnShowSC.Size = New System.Drawing.Size(110, 30)
        Me.btnShowSC.Text = "Sales Class"
        Me.btnShowPC.Location = New System.Drawing.Point(10, 130)
        Me.btnShowPC.Name = "btnShowPC"
        Me.btnShowPC.Size = New System.Drawing.Size(110, 30)
        Me.btnShowPC.Text = "Prod Class"
        Me.btnShowPH.Location = New System.Drawing.Point(10, 165)
        Me.btnShowPH.Name = "btnShowPH"
        Me.btnShowPH.Size = New System.Drawing.Size(110, 30)
        Me.btnShowPH.Text = "Prod Heading"
        Me.lblCatCnt.Location = New System.Drawing.Point(122, 67)
        Me.lblCatCnt.Name = "lblCatCnt"
        Me.lblCatCnt.Size = New System.Drawing.Size(40, 20)
        Me.lblSCCnt.Location = New System.Drawing.Point(122, 102)
        Me.lblSCCnt.Name = "lblSCCnt"
        Me.lblSCCnt.Size = New System.Drawing.Size(40, 20)
        Me.lblPCCnt.Location = New System.Drawing.Point(122, 137)
        Me.lblPCCnt.Name = "lblPCCnt"
        Me.lblPCCnt.Size = New System.Drawing.Size(40, 20)
        Me.lblPHcnt.Location = New System.Drawing.Point(122, 172)
        Me.lblPHcnt.Name = "lblPHcnt"
        Me.lblPHcnt.Size = New System.Drawing.Size(40, 20)
        Me.lblHistoryFilter.Location = New System.Drawing.Point(165, 25)
        Me.lblHistoryFilter.Name = "lblHistoryFilter"
        Me.lblHistoryFilter.Size = New System.Drawing.Size(385, 20)
        Me.lblHistoryFilter.Text = "No filter selected"
        Me.cboCategories.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategories.Enabled = False
        Me.cboCategories.Location = New System.Drawing.Point(165, 50)
        Me.cboCategories.Name = "cboCategories"
        Me.cboCategories.Size = New System.Drawing.Size(385, 24)
        Me.cboClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClass.Enabled = False
        Me.cboClass.Location = New System.Drawing.Point(165, 80)
        Me.cboClass.Name = "cboClass"
        Me.cboClass.Size = New System.Drawing.Size(385, 24)
        Me.btnPHWhite.BackColor = System.Drawing.Color.White
        Me.btnPHWhite.Text = "White"
        Me.btnPHPink.BackColor = System.Drawing.Color.Pink
        Me.btnPHPink.Text = "Pink"
        Me.btnPHYellow.BackColor = System.Drawing.Color.Yellow
        Me.btnPHYellow.Text = "Yellow"
        Me.btnPHGreen.BackColor = System.Drawing.Color.LightGreen
        Me.btnPHGreen.Text = "Green"
        Me.btnPHTan.BackColor = System.Drawing.Color.Tan
        Me.btnPHTan.Text = "Tan"
        Me.btnPHBlue.BackColor = System.Drawing.Color.LightBlue
        Me.btnPHBlue.Text = "Blue"
        Me.btnPHGray.BackColor = System.Drawing.Color.Silver
        Me.btnPHGray.Text = "Gray"
        Me.btnPHOrange.BackColor = System.Drawing.Color.Orange
        Me.btnPHOrange.Text = "Orange"
        Me.btnPHPurple.BackColor = System.Drawing.Color.Plum
        Me.btnPHPurple.Text = "Purple"
        Dim intPH As Integer = 0
        For Each btnPH As System.Windows.Forms.Button In New System.Windows.Forms.Button() {Me.btnPHWhite, Me.btnPHPink, Me.btnPHYellow, Me.btnPHGreen, Me.btnPHTan, Me.btnPHBlue, Me.btnPHGray, Me.btnPHOrange, Me.btnPHPurple}
            btnPH.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
            btnPH.Location = New System.Drawing.Point(165 + 43 * intPH, 112)
            btnPH.Name = "btnPH" & btnPH.Text
            btnPH.Size = New System.Drawing.Size(41, 28)
            btnPH.UseVisualStyleBackColor = False
            btnPH.Visible = False
            intPH += 1
        Next
        Me.btnProductSearch.Enabled = False
        Me.btnProductSearch.Location = New System.Drawing.Point(165, 150)
        Me.btnProductSearch.Name = "btnProductSearch"
        Me.btnProductSearch.Size = New System.Drawing.Size(140, 32)
        Me.btnProductSearch.Text = "Product Search"
        Me.btnHistory.Location = New System.Drawing.Point(315, 150)
        Me.btnHistory.Name = "btnHistory"
        Me.btnHistory.Size = New System.Drawing.Size(140, 32)
        Me.btnHistory.Text = "Device History"
        Me.btnCustHistory.Location = New System.Drawing.Point(165, 190)
        Me.btnCustHistory.Name = "btnCustHistory"
        Me.btnCustHistory.Size = New System.Drawing.Size(140, 32)
        Me.btnCustHistory.Text = "Customer History"
        Me.chkUseNewCustHist.Location = New System.Drawing.Point(315, 194)
        Me.chkUseNewCustHist.Name = "chkUseNewCustHist"
        Me.chkUseNewCustHist.Size = New System.Drawing.Size(200, 24)
        Me.chkUseNewCustHist.Text = "New History Screen"
        Me.btnVoids.Location = New System.Drawing.Point(165, 230)
        Me.btnVoids.Name = "btnVoids"
        Me.btnVoids.Size = New System.Drawing.Size(140, 32)
        Me.btnVoids.Text = "Voids Report"
        '
        'Links tab - DAC Connect, company site, company e-mail and Infobate
        '
        Me.grpDC.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDCSite, Me.lblDCUser, Me.btnDC})
        Me.grpDC.Location = New System.Drawing.Point(10, 10)
        Me.grpDC.Name = "grpDC"
        Me.grpDC.Size = New System.Drawing.Size(560, 90)
        Me.grpDC.Text = "DAC Connect"
        Me.lblDCSite.Location = New System.Drawing.Point(15, 25)
        Me.lblDCSite.Name = "lblDCSite"
        Me.lblDCSite.Size = New System.Drawing.Size(420, 20)
        Me.lblDCUser.Location = New System.Drawing.Point(15, 55)
        Me.lblDCUser.Name = "lblDCUser"
        Me.lblDCUser.Size = New System.Drawing.Size(420, 20)
        Me.btnDC.Location = New System.Drawing.Point(450, 25)
        Me.btnDC.Name = "btnDC"
        Me.btnDC.Size = New System.Drawing.Size(95, 50)
        Me.btnDC.Text = "Open"
        Me.grpCompany.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblCompanySite, Me.btnPortal})
        Me.grpCompany.Location = New System.Drawing.Point(10, 110)
        Me.grpCompany.Name = "grpCompany"
        Me.grpCompany.Size = New System.Drawing.Size(560, 70)
        Me.grpCompany.Text = "Company Web Site"
        Me.lblCompanySite.Location = New System.Drawing.Point(15, 30)
        Me.lblCompanySite.Name = "lblCompanySite"
        Me.lblCompanySite.Size = New System.Drawing.Size(420, 20)
        Me.btnPortal.Location = New System.Drawing.Point(450, 20)
        Me.btnPortal.Name = "btnPortal"
        Me.btnPortal.Size = New System.Drawing.Size(95, 40)
        Me.btnPortal.Text = "Open"
        Me.grpCompanyEmail.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblCompanyEmail, Me.btnEmail})
        Me.grpCompanyEmail.Location = New System.Drawing.Point(10, 190)
        Me.grpCompanyEmail.Name = "grpCompanyEmail"
        Me.grpCompanyEmail.Size = New System.Drawing.Size(560, 70)
        Me.grpCompanyEmail.Text = "Company E-mail"
        Me.lblCompanyEmail.Location = New System.Drawing.Point(15, 30)
        Me.lblCompanyEmail.Name = "lblCompanyEmail"
        Me.lblCompanyEmail.Size = New System.Drawing.Size(420, 20)
        Me.btnEmail.Location = New System.Drawing.Point(450, 20)
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.Size = New System.Drawing.Size(95, 40)
        Me.btnEmail.Text = "E-mail"
        Me.grpInfobate.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblInfobateLink, Me.btnInfobate})
        Me.grpInfobate.Location = New System.Drawing.Point(10, 270)
        Me.grpInfobate.Name = "grpInfobate"
        Me.grpInfobate.Size = New System.Drawing.Size(560, 70)
        Me.grpInfobate.Text = "Infobate"
        Me.lblInfobateLink.Location = New System.Drawing.Point(15, 30)
        Me.lblInfobateLink.Name = "lblInfobateLink"
        Me.lblInfobateLink.Size = New System.Drawing.Size(420, 20)
        Me.btnInfobate.Location = New System.Drawing.Point(450, 20)
        Me.btnInfobate.Name = "btnInfobate"
        Me.btnInfobate.Size = New System.Drawing.Size(95, 40)
        Me.btnInfobate.Text = "Open"
        '
        'DAC Office tab - offline reports and the hot list
        '
        Me.btnDORefresh.Location = New System.Drawing.Point(10, 10)
        Me.btnDORefresh.Name = "btnDORefresh"
        Me.btnDORefresh.Size = New System.Drawing.Size(120, 32)
        Me.btnDORefresh.Text = "Refresh"
        Me.btnHotList.Location = New System.Drawing.Point(140, 10)
        Me.btnHotList.Name = "btnHotList"
        Me.btnHotList.Size = New System.Drawing.Size(120, 32)
        Me.btnHotList.Text = "Hot List"
        Me.dgDO.AllowUserToAddRows = False
        Me.dgDO.AllowUserToDeleteRows = False
        Me.dgDO.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgDO.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgDO.Location = New System.Drawing.Point(10, 50)
        Me.dgDO.Name = "dgDO"
        Me.dgDO.ReadOnly = True
        Me.dgDO.RowHeadersVisible = False
        Me.dgDO.Size = New System.Drawing.Size(1125, 490)
        '
        'mnuLineGrid
        '
        Me.EditToolStripMenuItem.Text = "Edit"
        Me.EditAllToolStripMenuItem.Text = "Edit All"
        Me.DeleteToolStripMenuItem.Text = "Delete"
        Me.mnuLineGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.EditAllToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.mnuLineGrid.Name = "mnuLineGrid"
        '
        'Status line, battery and auto save
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(150, 692)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(1022, 44)
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBattery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBattery.AutoSize = True
        Me.lblBattery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBattery.ForeColor = System.Drawing.Color.Maroon
        Me.lblBattery.Location = New System.Drawing.Point(13, 692)
        Me.lblBattery.Name = "lblBattery"
        Me.lblBattery.Text = "Battery: 100%"
        Me.lblBattery.Visible = False
        Me.picAutoSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picAutoSave.Location = New System.Drawing.Point(31, 709)
        Me.picAutoSave.Name = "picAutoSave"
        Me.picAutoSave.Size = New System.Drawing.Size(51, 27)
        Me.picAutoSave.Visible = False
        '
        'frmDEPOrderEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 746)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.TabControl1, Me.lblMessage, Me.lblBattery, Me.picAutoSave})
        Me.Name = "frmDEPOrderEdit"
        Me.Text = "CALRODOR Express - Order Edit"
        CType(Me.dgLines, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgDO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAutoSave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
