<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class diaDEPLabels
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(diaDEPLabels))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.picSheet = New System.Windows.Forms.PictureBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.btnReload = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkNetworkPrinter = New System.Windows.Forms.CheckBox()
        Me.txtPrinter = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPrinterOffset = New System.Windows.Forms.TextBox()
        Me.chkRotate180 = New System.Windows.Forms.CheckBox()
        Me.chkScanPrint = New System.Windows.Forms.CheckBox()
        Me.chkExcRetail = New System.Windows.Forms.CheckBox()
        Me.chkExcLogo = New System.Windows.Forms.CheckBox()
        Me.lblRtlPakDesc = New System.Windows.Forms.Label()
        Me.lblItemDescription = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtItem = New System.Windows.Forms.TextBox()
        Me.chkSortCustNum = New System.Windows.Forms.CheckBox()
        Me.cboCusts = New System.Windows.Forms.ComboBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblSheet = New System.Windows.Forms.Label()
        Me.cboVersions = New System.Windows.Forms.ComboBox()
        Me.picVersion = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkShowLog = New System.Windows.Forms.CheckBox()
        Me.dgLabels = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnZebra = New System.Windows.Forms.Button()
        Me.lblSOdesc = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboSalesOrder = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboUPCUnit = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboDisplayRetail = New System.Windows.Forms.ComboBox()
        Me.grpHeader = New System.Windows.Forms.GroupBox()
        Me.chkPrint8511Sheet = New System.Windows.Forms.CheckBox()
        Me.chkPrintHeader = New System.Windows.Forms.CheckBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.rtbLog = New System.Windows.Forms.RichTextBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.picSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.picVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgLabels, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpHeader.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(938, 475)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.picSheet)
        Me.TabPage1.Controls.Add(Me.GroupBox8)
        Me.TabPage1.Controls.Add(Me.picVersion)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(930, 449)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Version"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'picSheet
        '
        Me.picSheet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.picSheet.Location = New System.Drawing.Point(446, 195)
        Me.picSheet.Name = "picSheet"
        Me.picSheet.Size = New System.Drawing.Size(478, 248)
        Me.picSheet.TabIndex = 110
        Me.picSheet.TabStop = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.btnReload)
        Me.GroupBox8.Controls.Add(Me.GroupBox1)
        Me.GroupBox8.Controls.Add(Me.lblVersion)
        Me.GroupBox8.Controls.Add(Me.lblSheet)
        Me.GroupBox8.Controls.Add(Me.cboVersions)
        Me.GroupBox8.Location = New System.Drawing.Point(6, 18)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(434, 425)
        Me.GroupBox8.TabIndex = 109
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Select a Label Version"
        '
        'btnReload
        '
        Me.btnReload.Location = New System.Drawing.Point(347, 22)
        Me.btnReload.Name = "btnReload"
        Me.btnReload.Size = New System.Drawing.Size(75, 23)
        Me.btnReload.TabIndex = 112
        Me.btnReload.Text = "Reload DB"
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtPrinterOffset)
        Me.GroupBox1.Controls.Add(Me.chkRotate180)
        Me.GroupBox1.Controls.Add(Me.chkScanPrint)
        Me.GroupBox1.Controls.Add(Me.chkExcRetail)
        Me.GroupBox1.Controls.Add(Me.chkExcLogo)
        Me.GroupBox1.Controls.Add(Me.lblRtlPakDesc)
        Me.GroupBox1.Controls.Add(Me.lblItemDescription)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtItem)
        Me.GroupBox1.Controls.Add(Me.chkSortCustNum)
        Me.GroupBox1.Controls.Add(Me.cboCusts)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 94)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(419, 310)
        Me.GroupBox1.TabIndex = 111
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Print a Single Label"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.chkNetworkPrinter)
        Me.GroupBox4.Controls.Add(Me.txtPrinter)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 200)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(404, 91)
        Me.GroupBox4.TabIndex = 122
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Network Printing"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(13, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(385, 34)
        Me.Label5.TabIndex = 122
        Me.Label5.Text = "Connect your printer to your network and put the printers IP in the box for netwo" &
    "rk printing. If unchecked, the default printer will be used."
        '
        'chkNetworkPrinter
        '
        Me.chkNetworkPrinter.AutoSize = True
        Me.chkNetworkPrinter.Location = New System.Drawing.Point(16, 55)
        Me.chkNetworkPrinter.Name = "chkNetworkPrinter"
        Me.chkNetworkPrinter.Size = New System.Drawing.Size(121, 17)
        Me.chkNetworkPrinter.TabIndex = 121
        Me.chkNetworkPrinter.Text = "Use Network Printer"
        Me.chkNetworkPrinter.UseVisualStyleBackColor = True
        '
        'txtPrinter
        '
        Me.txtPrinter.Location = New System.Drawing.Point(153, 53)
        Me.txtPrinter.Name = "txtPrinter"
        Me.txtPrinter.Size = New System.Drawing.Size(145, 20)
        Me.txtPrinter.TabIndex = 115
        Me.txtPrinter.Text = "192.168.1.13"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(259, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 13)
        Me.Label6.TabIndex = 120
        Me.Label6.Text = "Printer Offset"
        '
        'txtPrinterOffset
        '
        Me.txtPrinterOffset.Location = New System.Drawing.Point(360, 60)
        Me.txtPrinterOffset.Name = "txtPrinterOffset"
        Me.txtPrinterOffset.Size = New System.Drawing.Size(53, 20)
        Me.txtPrinterOffset.TabIndex = 119
        Me.txtPrinterOffset.Text = "0"
        '
        'chkRotate180
        '
        Me.chkRotate180.AutoSize = True
        Me.chkRotate180.Location = New System.Drawing.Point(131, 177)
        Me.chkRotate180.Name = "chkRotate180"
        Me.chkRotate180.Size = New System.Drawing.Size(122, 17)
        Me.chkRotate180.TabIndex = 118
        Me.chkRotate180.Text = "Rotate 180 Degrees"
        Me.chkRotate180.UseVisualStyleBackColor = True
        Me.chkRotate180.Visible = False
        '
        'chkScanPrint
        '
        Me.chkScanPrint.AutoSize = True
        Me.chkScanPrint.Location = New System.Drawing.Point(9, 113)
        Me.chkScanPrint.Name = "chkScanPrint"
        Me.chkScanPrint.Size = New System.Drawing.Size(96, 17)
        Me.chkScanPrint.TabIndex = 116
        Me.chkScanPrint.Text = "Scan and Print"
        Me.chkScanPrint.UseVisualStyleBackColor = True
        '
        'chkExcRetail
        '
        Me.chkExcRetail.AutoSize = True
        Me.chkExcRetail.Location = New System.Drawing.Point(131, 63)
        Me.chkExcRetail.Name = "chkExcRetail"
        Me.chkExcRetail.Size = New System.Drawing.Size(94, 17)
        Me.chkExcRetail.TabIndex = 114
        Me.chkExcRetail.Text = "Exclude Retail"
        Me.chkExcRetail.UseVisualStyleBackColor = True
        '
        'chkExcLogo
        '
        Me.chkExcLogo.AutoSize = True
        Me.chkExcLogo.Location = New System.Drawing.Point(9, 63)
        Me.chkExcLogo.Name = "chkExcLogo"
        Me.chkExcLogo.Size = New System.Drawing.Size(91, 17)
        Me.chkExcLogo.TabIndex = 113
        Me.chkExcLogo.Text = "Exclude Logo"
        Me.chkExcLogo.UseVisualStyleBackColor = True
        '
        'lblRtlPakDesc
        '
        Me.lblRtlPakDesc.AutoSize = True
        Me.lblRtlPakDesc.Location = New System.Drawing.Point(128, 149)
        Me.lblRtlPakDesc.Name = "lblRtlPakDesc"
        Me.lblRtlPakDesc.Size = New System.Drawing.Size(112, 13)
        Me.lblRtlPakDesc.TabIndex = 112
        Me.lblRtlPakDesc.Text = "Retail Pak Description"
        '
        'lblItemDescription
        '
        Me.lblItemDescription.AutoSize = True
        Me.lblItemDescription.Location = New System.Drawing.Point(128, 136)
        Me.lblItemDescription.Name = "lblItemDescription"
        Me.lblItemDescription.Size = New System.Drawing.Size(83, 13)
        Me.lblItemDescription.TabIndex = 111
        Me.lblItemDescription.Text = "Item Description"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(132, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 109
        Me.Label1.Text = "Search for Item"
        '
        'txtItem
        '
        Me.txtItem.Location = New System.Drawing.Point(131, 113)
        Me.txtItem.Name = "txtItem"
        Me.txtItem.Size = New System.Drawing.Size(145, 20)
        Me.txtItem.TabIndex = 108
        '
        'chkSortCustNum
        '
        Me.chkSortCustNum.Location = New System.Drawing.Point(9, 21)
        Me.chkSortCustNum.Name = "chkSortCustNum"
        Me.chkSortCustNum.Size = New System.Drawing.Size(116, 39)
        Me.chkSortCustNum.TabIndex = 1
        Me.chkSortCustNum.Text = "Sort by Customer Number"
        Me.chkSortCustNum.UseVisualStyleBackColor = True
        '
        'cboCusts
        '
        Me.cboCusts.FormattingEnabled = True
        Me.cboCusts.Location = New System.Drawing.Point(131, 30)
        Me.cboCusts.Name = "cboCusts"
        Me.cboCusts.Size = New System.Drawing.Size(282, 21)
        Me.cboCusts.TabIndex = 0
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(6, 66)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(42, 13)
        Me.lblVersion.TabIndex = 107
        Me.lblVersion.Text = "Version"
        '
        'lblSheet
        '
        Me.lblSheet.AutoSize = True
        Me.lblSheet.Location = New System.Drawing.Point(6, 48)
        Me.lblSheet.Name = "lblSheet"
        Me.lblSheet.Size = New System.Drawing.Size(35, 13)
        Me.lblSheet.TabIndex = 106
        Me.lblSheet.Text = "Sheet"
        '
        'cboVersions
        '
        Me.cboVersions.FormattingEnabled = True
        Me.cboVersions.Location = New System.Drawing.Point(6, 24)
        Me.cboVersions.Name = "cboVersions"
        Me.cboVersions.Size = New System.Drawing.Size(330, 21)
        Me.cboVersions.TabIndex = 1
        '
        'picVersion
        '
        Me.picVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picVersion.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.picVersion.Location = New System.Drawing.Point(446, 24)
        Me.picVersion.Name = "picVersion"
        Me.picVersion.Size = New System.Drawing.Size(478, 165)
        Me.picVersion.TabIndex = 105
        Me.picVersion.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkShowLog)
        Me.TabPage2.Controls.Add(Me.dgLabels)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.grpHeader)
        Me.TabPage2.Controls.Add(Me.btnClear)
        Me.TabPage2.Controls.Add(Me.rtbLog)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(930, 449)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chkShowLog
        '
        Me.chkShowLog.AutoSize = True
        Me.chkShowLog.Location = New System.Drawing.Point(419, 14)
        Me.chkShowLog.Name = "chkShowLog"
        Me.chkShowLog.Size = New System.Drawing.Size(74, 17)
        Me.chkShowLog.TabIndex = 9
        Me.chkShowLog.Text = "Show Log"
        Me.chkShowLog.UseVisualStyleBackColor = True
        '
        'dgLabels
        '
        Me.dgLabels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgLabels.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLabels.Location = New System.Drawing.Point(419, 43)
        Me.dgLabels.Name = "dgLabels"
        Me.dgLabels.Size = New System.Drawing.Size(506, 391)
        Me.dgLabels.TabIndex = 8
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnZebra)
        Me.GroupBox3.Controls.Add(Me.lblSOdesc)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.cboSalesOrder)
        Me.GroupBox3.Location = New System.Drawing.Point(19, 206)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(368, 228)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Print Multiple Labels"
        '
        'btnZebra
        '
        Me.btnZebra.Location = New System.Drawing.Point(243, 170)
        Me.btnZebra.Name = "btnZebra"
        Me.btnZebra.Size = New System.Drawing.Size(75, 23)
        Me.btnZebra.TabIndex = 3
        Me.btnZebra.Text = "Zebra"
        Me.btnZebra.UseVisualStyleBackColor = True
        '
        'lblSOdesc
        '
        Me.lblSOdesc.AutoSize = True
        Me.lblSOdesc.Location = New System.Drawing.Point(126, 43)
        Me.lblSOdesc.Name = "lblSOdesc"
        Me.lblSOdesc.Size = New System.Drawing.Size(16, 13)
        Me.lblSOdesc.TabIndex = 2
        Me.lblSOdesc.Text = "..."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Sales Order"
        '
        'cboSalesOrder
        '
        Me.cboSalesOrder.FormattingEnabled = True
        Me.cboSalesOrder.Location = New System.Drawing.Point(129, 19)
        Me.cboSalesOrder.Name = "cboSalesOrder"
        Me.cboSalesOrder.Size = New System.Drawing.Size(224, 21)
        Me.cboSalesOrder.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboUPCUnit)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cboDisplayRetail)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 89)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(368, 100)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Label Info"
        '
        'cboUPCUnit
        '
        Me.cboUPCUnit.FormattingEnabled = True
        Me.cboUPCUnit.Location = New System.Drawing.Point(126, 53)
        Me.cboUPCUnit.Name = "cboUPCUnit"
        Me.cboUPCUnit.Size = New System.Drawing.Size(227, 21)
        Me.cboUPCUnit.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "UPC Unit to Use"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Display Retail Price"
        '
        'cboDisplayRetail
        '
        Me.cboDisplayRetail.FormattingEnabled = True
        Me.cboDisplayRetail.Items.AddRange(New Object() {"Normal", "Blank", "Blank if Zero"})
        Me.cboDisplayRetail.Location = New System.Drawing.Point(126, 26)
        Me.cboDisplayRetail.Name = "cboDisplayRetail"
        Me.cboDisplayRetail.Size = New System.Drawing.Size(227, 21)
        Me.cboDisplayRetail.TabIndex = 10
        '
        'grpHeader
        '
        Me.grpHeader.Controls.Add(Me.chkPrint8511Sheet)
        Me.grpHeader.Controls.Add(Me.chkPrintHeader)
        Me.grpHeader.Location = New System.Drawing.Point(19, 14)
        Me.grpHeader.Name = "grpHeader"
        Me.grpHeader.Size = New System.Drawing.Size(368, 69)
        Me.grpHeader.TabIndex = 5
        Me.grpHeader.TabStop = False
        Me.grpHeader.Text = "Header Info"
        '
        'chkPrint8511Sheet
        '
        Me.chkPrint8511Sheet.AutoSize = True
        Me.chkPrint8511Sheet.Checked = True
        Me.chkPrint8511Sheet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrint8511Sheet.Location = New System.Drawing.Point(19, 42)
        Me.chkPrint8511Sheet.Name = "chkPrint8511Sheet"
        Me.chkPrint8511Sheet.Size = New System.Drawing.Size(114, 17)
        Me.chkPrint8511Sheet.TabIndex = 1
        Me.chkPrint8511Sheet.Text = "PDF View (8.5x11)"
        Me.chkPrint8511Sheet.UseVisualStyleBackColor = True
        '
        'chkPrintHeader
        '
        Me.chkPrintHeader.AutoSize = True
        Me.chkPrintHeader.Checked = True
        Me.chkPrintHeader.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrintHeader.Location = New System.Drawing.Point(19, 19)
        Me.chkPrintHeader.Name = "chkPrintHeader"
        Me.chkPrintHeader.Size = New System.Drawing.Size(85, 17)
        Me.chkPrintHeader.TabIndex = 0
        Me.chkPrintHeader.Text = "Print Header"
        Me.chkPrintHeader.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(850, 14)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 23)
        Me.btnClear.TabIndex = 4
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'rtbLog
        '
        Me.rtbLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rtbLog.Location = New System.Drawing.Point(419, 43)
        Me.rtbLog.Name = "rtbLog"
        Me.rtbLog.Size = New System.Drawing.Size(506, 391)
        Me.rtbLog.TabIndex = 3
        Me.rtbLog.Text = ""
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.AutoSize = True
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(159, 501)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(16, 13)
        Me.lblMessage.TabIndex = 185
        Me.lblMessage.Text = "..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.94521!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.05479!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(800, 511)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 186
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(64, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Export"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(74, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Location = New System.Drawing.Point(16, 501)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(84, 44)
        Me.btnHelp.TabIndex = 187
        Me.btnHelp.Text = "Help"
        '
        'diaDEPLabels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(962, 552)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "diaDEPLabels"
        Me.Text = "CALRODOR Express - Labels"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.picSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.picVersion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.dgLabels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpHeader.ResumeLayout(False)
        Me.grpHeader.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents picSheet As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblSheet As System.Windows.Forms.Label
    Friend WithEvents picVersion As System.Windows.Forms.PictureBox
    Friend WithEvents cboVersions As System.Windows.Forms.ComboBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents rtbLog As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboUPCUnit As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboDisplayRetail As System.Windows.Forms.ComboBox
    Friend WithEvents grpHeader As System.Windows.Forms.GroupBox
    Friend WithEvents chkPrint8511Sheet As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintHeader As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtItem As System.Windows.Forms.TextBox
    Friend WithEvents chkSortCustNum As System.Windows.Forms.CheckBox
    Friend WithEvents cboCusts As System.Windows.Forms.ComboBox
    Friend WithEvents lblItemDescription As System.Windows.Forms.Label
    Friend WithEvents lblRtlPakDesc As System.Windows.Forms.Label
    Friend WithEvents btnReload As System.Windows.Forms.Button
    Friend WithEvents chkExcRetail As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcLogo As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSOdesc As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboSalesOrder As System.Windows.Forms.ComboBox
    Friend WithEvents chkShowLog As System.Windows.Forms.CheckBox
    Friend WithEvents dgLabels As System.Windows.Forms.DataGridView
    Friend WithEvents txtPrinter As System.Windows.Forms.TextBox
    Friend WithEvents chkScanPrint As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPrinterOffset As System.Windows.Forms.TextBox
    Friend WithEvents chkRotate180 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNetworkPrinter As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnZebra As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button

End Class
