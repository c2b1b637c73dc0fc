Partial Class frmDEPmain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDEPmain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.StartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InitialSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaintenanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HostConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollectionDeviceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModeSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PassthroughToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewTemplatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GettingStartedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreditRequestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrebookOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelBatchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RetailInventoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkExcludePricing = New System.Windows.Forms.CheckBox()
        Me.btnUpdateAll = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCustUpdate = New System.Windows.Forms.Button()
        Me.btnScanUpdate = New System.Windows.Forms.Button()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblItemDate = New System.Windows.Forms.Label()
        Me.lblItemCnt = New System.Windows.Forms.Label()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblScanDate = New System.Windows.Forms.Label()
        Me.lblScanCnt = New System.Windows.Forms.Label()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblCustDate = New System.Windows.Forms.Label()
        Me.lblCustCnt = New System.Windows.Forms.Label()
        Me.btnItemUpdate = New System.Windows.Forms.Button()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDODate = New System.Windows.Forms.Label()
        Me.lblDOHdr = New System.Windows.Forms.Label()
        Me.lblDOCnt = New System.Windows.Forms.Label()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPriceDate = New System.Windows.Forms.Label()
        Me.lblPriceHdr = New System.Windows.Forms.Label()
        Me.lblPriceCnt = New System.Windows.Forms.Label()
        Me.btnPriceUpdate = New System.Windows.Forms.Button()
        Me.btnDOUpdate = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btnCreateFileOnly = New System.Windows.Forms.Button()
        Me.lblPbar = New System.Windows.Forms.Label()
        Me.pbar = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RdoClearAll = New System.Windows.Forms.RadioButton()
        Me.RdoSelectAll = New System.Windows.Forms.RadioButton()
        Me.dgOrders = New System.Windows.Forms.DataGridView()
        Me.Send = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.picCnnOffline = New System.Windows.Forms.PictureBox()
        Me.btnTelxon = New System.Windows.Forms.Button()
        Me.chkAutoLoad = New System.Windows.Forms.CheckBox()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.lblInst = New System.Windows.Forms.Label()
        Me.btnTestCnn = New System.Windows.Forms.Button()
        Me.picCnnOnline = New System.Windows.Forms.PictureBox()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.rtbNotes = New System.Windows.Forms.RichTextBox()
        Me.mnuOrders = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrTicker = New System.Windows.Forms.Timer(Me.components)
        Me.tmrTickerLoad = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCnnOffline, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCnnOnline, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.mnuOrders.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartToolStripMenuItem, Me.MaintenanceToolStripMenuItem, Me.OrdersToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(11, 4, 0, 4)
        Me.MenuStrip1.Size = New System.Drawing.Size(1008, 37)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'StartToolStripMenuItem
        '
        Me.StartToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InitialSettingsToolStripMenuItem})
        Me.StartToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.StartToolStripMenuItem.Name = "StartToolStripMenuItem"
        Me.StartToolStripMenuItem.Size = New System.Drawing.Size(62, 29)
        Me.StartToolStripMenuItem.Text = "&Start"
        '
        'InitialSettingsToolStripMenuItem
        '
        Me.InitialSettingsToolStripMenuItem.Name = "InitialSettingsToolStripMenuItem"
        Me.InitialSettingsToolStripMenuItem.Size = New System.Drawing.Size(203, 30)
        Me.InitialSettingsToolStripMenuItem.Text = "&Initial Settings"
        '
        'MaintenanceToolStripMenuItem
        '
        Me.MaintenanceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HostConnectToolStripMenuItem, Me.CollectionDeviceToolStripMenuItem, Me.ModeSettingsToolStripMenuItem, Me.PassthroughToolStripMenuItem, Me.LabelsToolStripMenuItem})
        Me.MaintenanceToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.MaintenanceToolStripMenuItem.Name = "MaintenanceToolStripMenuItem"
        Me.MaintenanceToolStripMenuItem.Size = New System.Drawing.Size(134, 29)
        Me.MaintenanceToolStripMenuItem.Text = "&Maintenance"
        '
        'HostConnectToolStripMenuItem
        '
        Me.HostConnectToolStripMenuItem.Name = "HostConnectToolStripMenuItem"
        Me.HostConnectToolStripMenuItem.Size = New System.Drawing.Size(230, 30)
        Me.HostConnectToolStripMenuItem.Text = "&Host Connect"
        '
        'CollectionDeviceToolStripMenuItem
        '
        Me.CollectionDeviceToolStripMenuItem.Name = "CollectionDeviceToolStripMenuItem"
        Me.CollectionDeviceToolStripMenuItem.Size = New System.Drawing.Size(230, 30)
        Me.CollectionDeviceToolStripMenuItem.Text = "&Collection Device"
        '
        'ModeSettingsToolStripMenuItem
        '
        Me.ModeSettingsToolStripMenuItem.Name = "ModeSettingsToolStripMenuItem"
        Me.ModeSettingsToolStripMenuItem.Size = New System.Drawing.Size(230, 30)
        Me.ModeSettingsToolStripMenuItem.Text = "&Mode Settings"
        '
        'PassthroughToolStripMenuItem
        '
        Me.PassthroughToolStripMenuItem.Name = "PassthroughToolStripMenuItem"
        Me.PassthroughToolStripMenuItem.Size = New System.Drawing.Size(230, 30)
        Me.PassthroughToolStripMenuItem.Text = "&Passthrough"
        '
        'LabelsToolStripMenuItem
        '
        Me.LabelsToolStripMenuItem.Name = "LabelsToolStripMenuItem"
        Me.LabelsToolStripMenuItem.Size = New System.Drawing.Size(230, 30)
        Me.LabelsToolStripMenuItem.Text = "&Labels"
        '
        'OrdersToolStripMenuItem
        '
        Me.OrdersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewHistoryToolStripMenuItem, Me.ViewTemplatesToolStripMenuItem})
        Me.OrdersToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.OrdersToolStripMenuItem.Name = "OrdersToolStripMenuItem"
        Me.OrdersToolStripMenuItem.Size = New System.Drawing.Size(81, 29)
        Me.OrdersToolStripMenuItem.Text = "&Orders"
        '
        'ViewHistoryToolStripMenuItem
        '
        Me.ViewHistoryToolStripMenuItem.Name = "ViewHistoryToolStripMenuItem"
        Me.ViewHistoryToolStripMenuItem.Size = New System.Drawing.Size(214, 30)
        Me.ViewHistoryToolStripMenuItem.Text = "&View History"
        '
        'ViewTemplatesToolStripMenuItem
        '
        Me.ViewTemplatesToolStripMenuItem.Name = "ViewTemplatesToolStripMenuItem"
        Me.ViewTemplatesToolStripMenuItem.Size = New System.Drawing.Size(214, 30)
        Me.ViewTemplatesToolStripMenuItem.Text = "View &Templates"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.GettingStartedToolStripMenuItem, Me.NewOrderToolStripMenuItem, Me.CreditRequestToolStripMenuItem, Me.PrebookOrderToolStripMenuItem, Me.LabelBatchToolStripMenuItem, Me.RetailInventoryToolStripMenuItem})
        Me.HelpToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(63, 29)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(234, 30)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'GettingStartedToolStripMenuItem
        '
        Me.GettingStartedToolStripMenuItem.Name = "GettingStartedToolStripMenuItem"
        Me.GettingStartedToolStripMenuItem.Size = New System.Drawing.Size(234, 30)
        Me.GettingStartedToolStripMenuItem.Text = "1-Getting Started"
        '
        'NewOrderToolStripMenuItem
        '
        Me.NewOrderToolStripMenuItem.Name = "NewOrderToolStripMenuItem"
        Me.NewOrderToolStripMenuItem.Size = New System.Drawing.Size(234, 30)
        Me.NewOrderToolStripMenuItem.Text = "2-New Order"
        '
        'CreditRequestToolStripMenuItem
        '
        Me.CreditRequestToolStripMenuItem.Name = "CreditRequestToolStripMenuItem"
        Me.CreditRequestToolStripMenuItem.Size = New System.Drawing.Size(234, 30)
        Me.CreditRequestToolStripMenuItem.Text = "3-Credit Request"
        '
        'PrebookOrderToolStripMenuItem
        '
        Me.PrebookOrderToolStripMenuItem.Name = "PrebookOrderToolStripMenuItem"
        Me.PrebookOrderToolStripMenuItem.Size = New System.Drawing.Size(234, 30)
        Me.PrebookOrderToolStripMenuItem.Text = "4-Pre-book Order"
        '
        'LabelBatchToolStripMenuItem
        '
        Me.LabelBatchToolStripMenuItem.Name = "LabelBatchToolStripMenuItem"
        Me.LabelBatchToolStripMenuItem.Size = New System.Drawing.Size(234, 30)
        Me.LabelBatchToolStripMenuItem.Text = "5-Label Batch"
        '
        'RetailInventoryToolStripMenuItem
        '
        Me.RetailInventoryToolStripMenuItem.Name = "RetailInventoryToolStripMenuItem"
        Me.RetailInventoryToolStripMenuItem.Size = New System.Drawing.Size(234, 30)
        Me.RetailInventoryToolStripMenuItem.Text = "6-Retail Inventory"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(1039, 142)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(6)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(521, 820)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox2.Controls.Add(Me.chkExcludePricing)
        Me.GroupBox2.Controls.Add(Me.btnUpdateAll)
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox2.Location = New System.Drawing.Point(767, 62)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(229, 528)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Last Update"
        '
        'chkExcludePricing
        '
        Me.chkExcludePricing.Checked = True
        Me.chkExcludePricing.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcludePricing.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludePricing.Location = New System.Drawing.Point(15, 31)
        Me.chkExcludePricing.Name = "chkExcludePricing"
        Me.chkExcludePricing.Size = New System.Drawing.Size(196, 30)
        Me.chkExcludePricing.TabIndex = 25
        Me.chkExcludePricing.Text = "Exclude Pricing and History"
        Me.chkExcludePricing.UseVisualStyleBackColor = True
        '
        'btnUpdateAll
        '
        Me.btnUpdateAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdateAll.Location = New System.Drawing.Point(15, 64)
        Me.btnUpdateAll.Name = "btnUpdateAll"
        Me.btnUpdateAll.Size = New System.Drawing.Size(202, 32)
        Me.btnUpdateAll.TabIndex = 24
        Me.btnUpdateAll.Text = "Update All"
        Me.btnUpdateAll.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnCustUpdate, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnScanUpdate, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel4, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel5, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnItemUpdate, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel6, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel7, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnPriceUpdate, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnDOUpdate, 0, 4)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(15, 103)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 5
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(202, 412)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'btnCustUpdate
        '
        Me.btnCustUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCustUpdate.Location = New System.Drawing.Point(3, 167)
        Me.btnCustUpdate.Name = "btnCustUpdate"
        Me.btnCustUpdate.Size = New System.Drawing.Size(74, 72)
        Me.btnCustUpdate.TabIndex = 23
        Me.btnCustUpdate.Text = "Update Customers"
        Me.btnCustUpdate.UseVisualStyleBackColor = True
        '
        'btnScanUpdate
        '
        Me.btnScanUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScanUpdate.Location = New System.Drawing.Point(3, 85)
        Me.btnScanUpdate.Name = "btnScanUpdate"
        Me.btnScanUpdate.Size = New System.Drawing.Size(74, 72)
        Me.btnScanUpdate.TabIndex = 23
        Me.btnScanUpdate.Text = "Update UPCs"
        Me.btnScanUpdate.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lblItemDate, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.lblItemCnt, 0, 2)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(83, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(116, 72)
        Me.TableLayoutPanel3.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 24)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Products"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblItemDate
        '
        Me.lblItemDate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblItemDate.AutoSize = True
        Me.lblItemDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemDate.ForeColor = System.Drawing.Color.Red
        Me.lblItemDate.Location = New System.Drawing.Point(3, 27)
        Me.lblItemDate.Name = "lblItemDate"
        Me.lblItemDate.Size = New System.Drawing.Size(110, 22)
        Me.lblItemDate.TabIndex = 21
        Me.lblItemDate.Text = "None"
        Me.lblItemDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItemCnt
        '
        Me.lblItemCnt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblItemCnt.AutoSize = True
        Me.lblItemCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemCnt.ForeColor = System.Drawing.Color.Red
        Me.lblItemCnt.Location = New System.Drawing.Point(3, 49)
        Me.lblItemCnt.Name = "lblItemCnt"
        Me.lblItemCnt.Size = New System.Drawing.Size(110, 23)
        Me.lblItemCnt.TabIndex = 22
        Me.lblItemCnt.Text = "0"
        Me.lblItemCnt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lblScanDate, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lblScanCnt, 0, 2)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(83, 85)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 3
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(116, 72)
        Me.TableLayoutPanel4.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 24)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "UPCs"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblScanDate
        '
        Me.lblScanDate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblScanDate.AutoSize = True
        Me.lblScanDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScanDate.ForeColor = System.Drawing.Color.Red
        Me.lblScanDate.Location = New System.Drawing.Point(3, 27)
        Me.lblScanDate.Name = "lblScanDate"
        Me.lblScanDate.Size = New System.Drawing.Size(110, 22)
        Me.lblScanDate.TabIndex = 21
        Me.lblScanDate.Text = "None"
        Me.lblScanDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblScanCnt
        '
        Me.lblScanCnt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblScanCnt.AutoSize = True
        Me.lblScanCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScanCnt.ForeColor = System.Drawing.Color.Red
        Me.lblScanCnt.Location = New System.Drawing.Point(3, 49)
        Me.lblScanCnt.Name = "lblScanCnt"
        Me.lblScanCnt.Size = New System.Drawing.Size(110, 23)
        Me.lblScanCnt.TabIndex = 22
        Me.lblScanCnt.Text = "0"
        Me.lblScanCnt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.lblCustDate, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.lblCustCnt, 0, 2)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(83, 167)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 3
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(116, 72)
        Me.TableLayoutPanel5.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 24)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Customers"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblCustDate
        '
        Me.lblCustDate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCustDate.AutoSize = True
        Me.lblCustDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustDate.ForeColor = System.Drawing.Color.Red
        Me.lblCustDate.Location = New System.Drawing.Point(3, 27)
        Me.lblCustDate.Name = "lblCustDate"
        Me.lblCustDate.Size = New System.Drawing.Size(110, 22)
        Me.lblCustDate.TabIndex = 21
        Me.lblCustDate.Text = "None"
        Me.lblCustDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCustCnt
        '
        Me.lblCustCnt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCustCnt.AutoSize = True
        Me.lblCustCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustCnt.ForeColor = System.Drawing.Color.Red
        Me.lblCustCnt.Location = New System.Drawing.Point(3, 49)
        Me.lblCustCnt.Name = "lblCustCnt"
        Me.lblCustCnt.Size = New System.Drawing.Size(110, 23)
        Me.lblCustCnt.TabIndex = 22
        Me.lblCustCnt.Text = "0"
        Me.lblCustCnt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnItemUpdate
        '
        Me.btnItemUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnItemUpdate.Location = New System.Drawing.Point(3, 3)
        Me.btnItemUpdate.Name = "btnItemUpdate"
        Me.btnItemUpdate.Size = New System.Drawing.Size(74, 72)
        Me.btnItemUpdate.TabIndex = 23
        Me.btnItemUpdate.Text = "Update Products"
        Me.btnItemUpdate.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 1
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.lblDODate, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.lblDOHdr, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.lblDOCnt, 0, 2)
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(83, 331)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 3
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(116, 72)
        Me.TableLayoutPanel6.TabIndex = 4
        '
        'lblDODate
        '
        Me.lblDODate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDODate.AutoSize = True
        Me.lblDODate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDODate.ForeColor = System.Drawing.Color.Red
        Me.lblDODate.Location = New System.Drawing.Point(3, 27)
        Me.lblDODate.Name = "lblDODate"
        Me.lblDODate.Size = New System.Drawing.Size(110, 22)
        Me.lblDODate.TabIndex = 21
        Me.lblDODate.Text = "None"
        Me.lblDODate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDOHdr
        '
        Me.lblDOHdr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDOHdr.AutoSize = True
        Me.lblDOHdr.Location = New System.Drawing.Point(3, 0)
        Me.lblDOHdr.Name = "lblDOHdr"
        Me.lblDOHdr.Size = New System.Drawing.Size(110, 24)
        Me.lblDOHdr.TabIndex = 19
        Me.lblDOHdr.Text = "History"
        Me.lblDOHdr.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDOCnt
        '
        Me.lblDOCnt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDOCnt.AutoSize = True
        Me.lblDOCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDOCnt.ForeColor = System.Drawing.Color.Red
        Me.lblDOCnt.Location = New System.Drawing.Point(3, 49)
        Me.lblDOCnt.Name = "lblDOCnt"
        Me.lblDOCnt.Size = New System.Drawing.Size(110, 23)
        Me.lblDOCnt.TabIndex = 22
        Me.lblDOCnt.Text = "0"
        Me.lblDOCnt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 1
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.lblPriceDate, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.lblPriceHdr, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.lblPriceCnt, 0, 2)
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(83, 249)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 3
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(116, 72)
        Me.TableLayoutPanel7.TabIndex = 24
        '
        'lblPriceDate
        '
        Me.lblPriceDate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPriceDate.AutoSize = True
        Me.lblPriceDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceDate.ForeColor = System.Drawing.Color.Red
        Me.lblPriceDate.Location = New System.Drawing.Point(3, 27)
        Me.lblPriceDate.Name = "lblPriceDate"
        Me.lblPriceDate.Size = New System.Drawing.Size(110, 22)
        Me.lblPriceDate.TabIndex = 21
        Me.lblPriceDate.Text = "None"
        Me.lblPriceDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPriceHdr
        '
        Me.lblPriceHdr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPriceHdr.AutoSize = True
        Me.lblPriceHdr.Location = New System.Drawing.Point(3, 0)
        Me.lblPriceHdr.Name = "lblPriceHdr"
        Me.lblPriceHdr.Size = New System.Drawing.Size(110, 24)
        Me.lblPriceHdr.TabIndex = 19
        Me.lblPriceHdr.Text = "Pricing"
        Me.lblPriceHdr.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPriceCnt
        '
        Me.lblPriceCnt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPriceCnt.AutoSize = True
        Me.lblPriceCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceCnt.ForeColor = System.Drawing.Color.Red
        Me.lblPriceCnt.Location = New System.Drawing.Point(3, 49)
        Me.lblPriceCnt.Name = "lblPriceCnt"
        Me.lblPriceCnt.Size = New System.Drawing.Size(110, 23)
        Me.lblPriceCnt.TabIndex = 22
        Me.lblPriceCnt.Text = "0"
        Me.lblPriceCnt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnPriceUpdate
        '
        Me.btnPriceUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPriceUpdate.Location = New System.Drawing.Point(3, 249)
        Me.btnPriceUpdate.Name = "btnPriceUpdate"
        Me.btnPriceUpdate.Size = New System.Drawing.Size(74, 66)
        Me.btnPriceUpdate.TabIndex = 0
        Me.btnPriceUpdate.Text = "Update Pricing"
        Me.btnPriceUpdate.UseVisualStyleBackColor = True
        '
        'btnDOUpdate
        '
        Me.btnDOUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDOUpdate.Location = New System.Drawing.Point(3, 331)
        Me.btnDOUpdate.Name = "btnDOUpdate"
        Me.btnDOUpdate.Size = New System.Drawing.Size(74, 66)
        Me.btnDOUpdate.TabIndex = 25
        Me.btnDOUpdate.Text = "Update History"
        Me.btnDOUpdate.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.TabControl1)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(738, 528)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Current Orders"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(9, 31)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(6, 6)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(720, 488)
        Me.TabControl1.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.btnCreateFileOnly)
        Me.TabPage1.Controls.Add(Me.lblPbar)
        Me.TabPage1.Controls.Add(Me.pbar)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.picCnnOffline)
        Me.TabPage1.Controls.Add(Me.btnTelxon)
        Me.TabPage1.Controls.Add(Me.chkAutoLoad)
        Me.TabPage1.Controls.Add(Me.btnEdit)
        Me.TabPage1.Controls.Add(Me.btnNew)
        Me.TabPage1.Controls.Add(Me.lblInst)
        Me.TabPage1.Controls.Add(Me.btnTestCnn)
        Me.TabPage1.Controls.Add(Me.picCnnOnline)
        Me.TabPage1.Controls.Add(Me.btnExport)
        Me.TabPage1.Location = New System.Drawing.Point(4, 35)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(6)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(6)
        Me.TabPage1.Size = New System.Drawing.Size(712, 449)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Orders"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'btnCreateFileOnly
        '
        Me.btnCreateFileOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCreateFileOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateFileOnly.Location = New System.Drawing.Point(619, 295)
        Me.btnCreateFileOnly.Name = "btnCreateFileOnly"
        Me.btnCreateFileOnly.Size = New System.Drawing.Size(84, 44)
        Me.btnCreateFileOnly.TabIndex = 38
        Me.btnCreateFileOnly.Text = "&Create Selected"
        Me.btnCreateFileOnly.UseVisualStyleBackColor = False
        '
        'lblPbar
        '
        Me.lblPbar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPbar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPbar.Location = New System.Drawing.Point(619, 190)
        Me.lblPbar.Name = "lblPbar"
        Me.lblPbar.Size = New System.Drawing.Size(84, 20)
        Me.lblPbar.TabIndex = 37
        Me.lblPbar.Text = "Customers"
        Me.lblPbar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPbar.Visible = False
        '
        'pbar
        '
        Me.pbar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbar.Location = New System.Drawing.Point(619, 213)
        Me.pbar.Name = "pbar"
        Me.pbar.Size = New System.Drawing.Size(84, 23)
        Me.pbar.TabIndex = 36
        Me.pbar.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.RdoClearAll)
        Me.GroupBox1.Controls.Add(Me.RdoSelectAll)
        Me.GroupBox1.Controls.Add(Me.dgOrders)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 65)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(610, 375)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        '
        'RdoClearAll
        '
        Me.RdoClearAll.AutoSize = True
        Me.RdoClearAll.Location = New System.Drawing.Point(117, 22)
        Me.RdoClearAll.Name = "RdoClearAll"
        Me.RdoClearAll.Size = New System.Drawing.Size(85, 24)
        Me.RdoClearAll.TabIndex = 42
        Me.RdoClearAll.TabStop = True
        Me.RdoClearAll.Text = "Clear All"
        Me.RdoClearAll.UseVisualStyleBackColor = True
        '
        'RdoSelectAll
        '
        Me.RdoSelectAll.AutoSize = True
        Me.RdoSelectAll.Location = New System.Drawing.Point(9, 22)
        Me.RdoSelectAll.Name = "RdoSelectAll"
        Me.RdoSelectAll.Size = New System.Drawing.Size(93, 24)
        Me.RdoSelectAll.TabIndex = 41
        Me.RdoSelectAll.TabStop = True
        Me.RdoSelectAll.Text = "Select All"
        Me.RdoSelectAll.UseVisualStyleBackColor = True
        '
        'dgOrders
        '
        Me.dgOrders.AllowUserToAddRows = False
        Me.dgOrders.AllowUserToDeleteRows = False
        Me.dgOrders.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgOrders.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgOrders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgOrders.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Send})
        Me.dgOrders.Location = New System.Drawing.Point(9, 57)
        Me.dgOrders.MultiSelect = False
        Me.dgOrders.Name = "dgOrders"
        Me.dgOrders.ReadOnly = True
        Me.dgOrders.RowHeadersVisible = False
        Me.dgOrders.RowTemplate.Height = 44
        Me.dgOrders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgOrders.Size = New System.Drawing.Size(595, 312)
        Me.dgOrders.StandardTab = True
        Me.dgOrders.TabIndex = 34
        '
        'Send
        '
        Me.Send.HeaderText = "Send"
        Me.Send.Name = "Send"
        Me.Send.ReadOnly = True
        Me.Send.Width = 53
        '
        'picCnnOffline
        '
        Me.picCnnOffline.Image = CType(resources.GetObject("picCnnOffline.Image"), System.Drawing.Image)
        Me.picCnnOffline.Location = New System.Drawing.Point(194, 37)
        Me.picCnnOffline.Name = "picCnnOffline"
        Me.picCnnOffline.Size = New System.Drawing.Size(17, 17)
        Me.picCnnOffline.TabIndex = 34
        Me.picCnnOffline.TabStop = False
        Me.picCnnOffline.Visible = False
        '
        'btnTelxon
        '
        Me.btnTelxon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTelxon.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTelxon.Location = New System.Drawing.Point(619, 133)
        Me.btnTelxon.Name = "btnTelxon"
        Me.btnTelxon.Size = New System.Drawing.Size(84, 44)
        Me.btnTelxon.TabIndex = 32
        Me.btnTelxon.Text = "Load From Telxon"
        Me.btnTelxon.UseVisualStyleBackColor = True
        Me.btnTelxon.Visible = False
        '
        'chkAutoLoad
        '
        Me.chkAutoLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAutoLoad.Checked = True
        Me.chkAutoLoad.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoLoad.Location = New System.Drawing.Point(619, 16)
        Me.chkAutoLoad.Name = "chkAutoLoad"
        Me.chkAutoLoad.Size = New System.Drawing.Size(84, 48)
        Me.chkAutoLoad.TabIndex = 31
        Me.chkAutoLoad.Text = "Auto-load Orders"
        Me.chkAutoLoad.UseVisualStyleBackColor = False
        Me.chkAutoLoad.Visible = False
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.Location = New System.Drawing.Point(619, 345)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(84, 44)
        Me.btnEdit.TabIndex = 28
        Me.btnEdit.Text = "&Edit Selected"
        Me.btnEdit.UseVisualStyleBackColor = False
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.Location = New System.Drawing.Point(619, 83)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(84, 44)
        Me.btnNew.TabIndex = 26
        Me.btnNew.Text = "Create &New"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'lblInst
        '
        Me.lblInst.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInst.AutoEllipsis = True
        Me.lblInst.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInst.ForeColor = System.Drawing.Color.Black
        Me.lblInst.Location = New System.Drawing.Point(225, 16)
        Me.lblInst.Name = "lblInst"
        Me.lblInst.Size = New System.Drawing.Size(382, 43)
        Me.lblInst.TabIndex = 25
        Me.lblInst.Text = "..."
        '
        'btnTestCnn
        '
        Me.btnTestCnn.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestCnn.Location = New System.Drawing.Point(12, 16)
        Me.btnTestCnn.Name = "btnTestCnn"
        Me.btnTestCnn.Size = New System.Drawing.Size(176, 44)
        Me.btnTestCnn.TabIndex = 27
        Me.btnTestCnn.Text = "&Verify Connection"
        Me.btnTestCnn.UseVisualStyleBackColor = False
        '
        'picCnnOnline
        '
        Me.picCnnOnline.Image = CType(resources.GetObject("picCnnOnline.Image"), System.Drawing.Image)
        Me.picCnnOnline.Location = New System.Drawing.Point(194, 16)
        Me.picCnnOnline.Name = "picCnnOnline"
        Me.picCnnOnline.Size = New System.Drawing.Size(19, 17)
        Me.picCnnOnline.TabIndex = 30
        Me.picCnnOnline.TabStop = False
        Me.picCnnOnline.Visible = False
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExport.Location = New System.Drawing.Point(619, 395)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(84, 44)
        Me.btnExport.TabIndex = 29
        Me.btnExport.Text = "&Send All Checked"
        Me.btnExport.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lblVersion)
        Me.TabPage2.Controls.Add(Me.btnClear)
        Me.TabPage2.Controls.Add(Me.rtbNotes)
        Me.TabPage2.Location = New System.Drawing.Point(4, 35)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(6)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(6)
        Me.TabPage2.Size = New System.Drawing.Size(712, 449)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Log"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(18, 24)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(82, 20)
        Me.lblVersion.TabIndex = 28
        Me.lblVersion.Text = "Version: X"
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Location = New System.Drawing.Point(616, 12)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(84, 44)
        Me.btnClear.TabIndex = 27
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'rtbNotes
        '
        Me.rtbNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbNotes.Location = New System.Drawing.Point(12, 59)
        Me.rtbNotes.Margin = New System.Windows.Forms.Padding(6)
        Me.rtbNotes.Name = "rtbNotes"
        Me.rtbNotes.ReadOnly = True
        Me.rtbNotes.Size = New System.Drawing.Size(688, 381)
        Me.rtbNotes.TabIndex = 2
        Me.rtbNotes.Text = ""
        '
        'mnuOrders
        '
        Me.mnuOrders.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.mnuOrders.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.mnuOrders.Name = "mnuOrders"
        Me.mnuOrders.Size = New System.Drawing.Size(125, 56)
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(124, 26)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(124, 26)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'tmrTickerLoad
        '
        Me.tmrTickerLoad.Interval = 30
        '
        'frmDEPmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1008, 609)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.MaximizeBox = False
        Me.Name = "frmDEPmain"
        Me.Text = "ZALVERIA - DAC Express for Windows Devices"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgOrders, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCnnOffline, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCnnOnline, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.mnuOrders.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
