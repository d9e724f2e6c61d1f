Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTreeViewer = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.lblLastTagTitle = New System.Windows.Forms.Label()
        Me.lblLastTagInfo = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me._components)
        Me.tmrMonitor = New System.Windows.Forms.Timer(Me._components)
        Me.lblPrinterStatus = New System.Windows.Forms.Label()
        Me.lblBarcodeStatus = New System.Windows.Forms.Label()
        Me.lblInboundUnits = New System.Windows.Forms.Label()
        Me.lblPrevScanUnit = New System.Windows.Forms.Label()
        Me.btnCreateOutbound = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnMenu = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblStartup = New System.Windows.Forms.Label()
        Me.picNAPEX = New System.Windows.Forms.PictureBox()
        Me.lblOutboundUnits = New System.Windows.Forms.Label()
        Me.btnEndProdRun = New System.Windows.Forms.Button()
        Me.TabControlMain = New DevExpress.XtraTab.XtraTabControl()
        Me.tbpInboundOutbound = New DevExpress.XtraTab.XtraTabPage()
        Me.lblOutboundNone = New System.Windows.Forms.Label()
        Me.lblInboundNone = New System.Windows.Forms.Label()
        Me.tcInbound = New DevExpress.XtraEditors.TileControl()
        Me.tgInbound = New DevExpress.XtraEditors.TileGroup()
        Me.tcOutbound = New DevExpress.XtraEditors.TileControl()
        Me.tgOutbound = New DevExpress.XtraEditors.TileGroup()
        Me.tbpSummary = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgvSummary = New System.Windows.Forms.DataGridView()
        Me.FieldName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FieldValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbpTreeViewer = New DevExpress.XtraTab.XtraTabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cbOutputProcess = New System.Windows.Forms.ComboBox()
        Me.txTicketNum = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.labelTree = New System.Windows.Forms.Label()
        Me.treeUnitRelationships = New System.Windows.Forms.TreeView()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker()
        Me.lblSummary = New System.Windows.Forms.Label()
        Me.lblCoreStatus = New System.Windows.Forms.Label()
        Me.btnStartProductionRun = New System.Windows.Forms.Button()
        Me.lblProductionRun = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnExitTreeView = New System.Windows.Forms.Button()
        Me.cmsMenu.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNAPEX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabControlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlMain.SuspendLayout()
        Me.tbpInboundOutbound.SuspendLayout()
        Me.tbpSummary.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpTreeViewer.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(241, 40)
        Me.mnuExit.Text = ""
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuSep1.Size = New System.Drawing.Size(238, 6)
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(241, 40)
        Me.mnuOptions.Text = ""
        '
        'mnuTreeViewer
        '
        Me.mnuTreeViewer.Name = "mnuTreeViewer"
        Me.mnuTreeViewer.Size = New System.Drawing.Size(241, 40)
        Me.mnuTreeViewer.Text = ""
        '
        'cmsMenu
        '
        Me.cmsMenu.Font = New System.Drawing.Font("", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTreeViewer, Me.mnuOptions, Me.mnuSep1, Me.mnuExit})
        Me.cmsMenu.Name = "cmsMenu"
        Me.cmsMenu.Size = New System.Drawing.Size(242, 130)
        '
        'lblLastTagTitle
        '
        Me.lblLastTagTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLastTagTitle.AutoSize = True
        Me.lblLastTagTitle.BackColor = System.Drawing.Color.AntiqueWhite
        Me.lblLastTagTitle.Font = New System.Drawing.Font("", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastTagTitle.Location = New System.Drawing.Point(3475, 24)
        Me.lblLastTagTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLastTagTitle.Name = "lblLastTagTitle"
        Me.lblLastTagTitle.Size = New System.Drawing.Size(259, 31)
        Me.lblLastTagTitle.TabIndex = 96
        Me.lblLastTagTitle.Tag = ""
        Me.lblLastTagTitle.Text = ""
        Me.lblLastTagTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblLastTagTitle.Visible = False
        '
        'lblLastTagInfo
        '
        Me.lblLastTagInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLastTagInfo.BackColor = System.Drawing.Color.AntiqueWhite
        Me.lblLastTagInfo.Font = New System.Drawing.Font("", 10.75!, System.Drawing.FontStyle.Bold)
        Me.lblLastTagInfo.Location = New System.Drawing.Point(3399, 138)
        Me.lblLastTagInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLastTagInfo.Name = "lblLastTagInfo"
        Me.lblLastTagInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastTagInfo.Size = New System.Drawing.Size(455, 31)
        Me.lblLastTagInfo.TabIndex = 97
        Me.lblLastTagInfo.Tag = ""
        Me.lblLastTagInfo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblLastTagInfo.Visible = False
        '
        'tmrMonitor
        '
        Me.tmrMonitor.Enabled = True
        Me.tmrMonitor.Interval = 2000
        '
        'lblPrinterStatus
        '
        Me.lblPrinterStatus.AutoSize = True
        Me.lblPrinterStatus.BackColor = System.Drawing.Color.Red
        Me.lblPrinterStatus.Font = New System.Drawing.Font("", 18.0!)
        Me.lblPrinterStatus.ForeColor = System.Drawing.Color.White
        Me.lblPrinterStatus.Location = New System.Drawing.Point(13, 768)
        Me.lblPrinterStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPrinterStatus.Name = "lblPrinterStatus"
        Me.lblPrinterStatus.Size = New System.Drawing.Size(308, 36)
        Me.lblPrinterStatus.TabIndex = 120
        Me.lblPrinterStatus.Tag = ""
        Me.lblPrinterStatus.Text = ""
        '
        'lblBarcodeStatus
        '
        Me.lblBarcodeStatus.AutoSize = True
        Me.lblBarcodeStatus.BackColor = System.Drawing.Color.Red
        Me.lblBarcodeStatus.Font = New System.Drawing.Font("", 18.0!)
        Me.lblBarcodeStatus.ForeColor = System.Drawing.Color.White
        Me.lblBarcodeStatus.Location = New System.Drawing.Point(13, 814)
        Me.lblBarcodeStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBarcodeStatus.Name = "lblBarcodeStatus"
        Me.lblBarcodeStatus.Size = New System.Drawing.Size(323, 36)
        Me.lblBarcodeStatus.TabIndex = 128
        Me.lblBarcodeStatus.Tag = ""
        Me.lblBarcodeStatus.Text = ""
        '
        'lblInboundUnits
        '
        Me.lblInboundUnits.AutoSize = True
        Me.lblInboundUnits.BackColor = System.Drawing.SystemColors.Control
        Me.lblInboundUnits.Font = New System.Drawing.Font("", 20.0!, System.Drawing.FontStyle.Bold)
        Me.lblInboundUnits.Location = New System.Drawing.Point(1, 5)
        Me.lblInboundUnits.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInboundUnits.Name = "lblInboundUnits"
        Me.lblInboundUnits.Size = New System.Drawing.Size(241, 39)
        Me.lblInboundUnits.TabIndex = 148
        Me.lblInboundUnits.Tag = ""
        Me.lblInboundUnits.Text = ""
        '
        'lblPrevScanUnit
        '
        Me.lblPrevScanUnit.BackColor = System.Drawing.Color.AntiqueWhite
        Me.lblPrevScanUnit.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblPrevScanUnit.Location = New System.Drawing.Point(344, 46)
        Me.lblPrevScanUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPrevScanUnit.Name = "lblPrevScanUnit"
        Me.lblPrevScanUnit.Size = New System.Drawing.Size(711, 37)
        Me.lblPrevScanUnit.TabIndex = 149
        Me.lblPrevScanUnit.Tag = ""
        Me.lblPrevScanUnit.Text = ""
        Me.lblPrevScanUnit.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblPrevScanUnit.Visible = False
        '
        'btnCreateOutbound
        '
        Me.btnCreateOutbound.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnCreateOutbound.Font = New System.Drawing.Font("", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateOutbound.Location = New System.Drawing.Point(360, 767)
        Me.btnCreateOutbound.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCreateOutbound.Name = "btnCreateOutbound"
        Me.btnCreateOutbound.Padding = New System.Windows.Forms.Padding(13, 0, 0, 0)
        Me.btnCreateOutbound.Size = New System.Drawing.Size(349, 83)
        Me.btnCreateOutbound.TabIndex = 151
        Me.btnCreateOutbound.Text = ""
        Me.btnCreateOutbound.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnCreateOutbound.UseVisualStyleBackColor = False
        Me.btnCreateOutbound.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(ImageHolder.Images.velvalin_NEW_logo_WHITE, System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(13, 9)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(323, 104)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 146
        Me.PictureBox1.TabStop = False
        '
        'btnMenu
        '
        Me.btnMenu.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnMenu.Font = New System.Drawing.Font("", 20.0!)
        Me.btnMenu.Image = CType(resources.GetObject("btnMenu.Image"), System.Drawing.Image)
        Me.btnMenu.Location = New System.Drawing.Point(1155, 754)
        Me.btnMenu.Margin = New System.Windows.Forms.Padding(4)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Padding = New System.Windows.Forms.Padding(13, 0, 0, 0)
        Me.btnMenu.Size = New System.Drawing.Size(200, 97)
        Me.btnMenu.TabIndex = 143
        Me.btnMenu.Text = ""
        Me.btnMenu.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMenu.UseVisualStyleBackColor = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(ImageHolder.Images.renletro_72553f8f6f61367528f00422928013c0, System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(1063, 9)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(292, 121)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 113
        Me.PictureBox2.TabStop = False
        '
        'lblStartup
        '
        Me.lblStartup.BackColor = System.Drawing.Color.AntiqueWhite
        Me.lblStartup.Font = New System.Drawing.Font("", 20.0!)
        Me.lblStartup.Location = New System.Drawing.Point(450, 350)
        Me.lblStartup.Name = "lblStartup"
        Me.lblStartup.Size = New System.Drawing.Size(500, 40)
        Me.lblStartup.TabIndex = 3
        Me.lblStartup.Text = ""
        Me.lblStartup.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'picNAPEX
        '
        Me.picNAPEX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picNAPEX.Image = CType(ImageHolder.Images.RenleTroRFIDLogo255x133, System.Drawing.Image)
        Me.picNAPEX.Location = New System.Drawing.Point(4646, 0)
        Me.picNAPEX.Margin = New System.Windows.Forms.Padding(4)
        Me.picNAPEX.Name = "picNAPEX"
        Me.picNAPEX.Size = New System.Drawing.Size(219, 113)
        Me.picNAPEX.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picNAPEX.TabIndex = 78
        Me.picNAPEX.TabStop = False
        '
        'lblOutboundUnits
        '
        Me.lblOutboundUnits.AutoSize = True
        Me.lblOutboundUnits.BackColor = System.Drawing.SystemColors.Control
        Me.lblOutboundUnits.Font = New System.Drawing.Font("", 20.0!, System.Drawing.FontStyle.Bold)
        Me.lblOutboundUnits.Location = New System.Drawing.Point(2, 180)
        Me.lblOutboundUnits.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOutboundUnits.Name = "lblOutboundUnits"
        Me.lblOutboundUnits.Size = New System.Drawing.Size(267, 39)
        Me.lblOutboundUnits.TabIndex = 154
        Me.lblOutboundUnits.Tag = ""
        Me.lblOutboundUnits.Text = ""
        '
        'btnEndProdRun
        '
        Me.btnEndProdRun.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnEndProdRun.Font = New System.Drawing.Font("", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEndProdRun.Location = New System.Drawing.Point(750, 766)
        Me.btnEndProdRun.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEndProdRun.Name = "btnEndProdRun"
        Me.btnEndProdRun.Padding = New System.Windows.Forms.Padding(13, 0, 0, 0)
        Me.btnEndProdRun.Size = New System.Drawing.Size(383, 84)
        Me.btnEndProdRun.TabIndex = 157
        Me.btnEndProdRun.Text = ""
        Me.btnEndProdRun.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnEndProdRun.UseVisualStyleBackColor = False
        Me.btnEndProdRun.Visible = False
        '
        'TabControlMain
        '
        Me.TabControlMain.Appearance.BackColor = System.Drawing.Color.AntiqueWhite
        Me.TabControlMain.Appearance.Options.UseBackColor = True
        Me.TabControlMain.AppearancePage.PageClient.BackColor = System.Drawing.Color.AntiqueWhite
        Me.TabControlMain.AppearancePage.PageClient.Options.UseBackColor = True
        Me.TabControlMain.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.TabControlMain.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.TabControlMain.Location = New System.Drawing.Point(13, 127)
        Me.TabControlMain.LookAndFeel.UseDefaultLookAndFeel = False
        Me.TabControlMain.Name = "TabControlMain"
        Me.TabControlMain.SelectedTabPage = Me.tbpInboundOutbound
        Me.TabControlMain.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.TabControlMain.Size = New System.Drawing.Size(1342, 578)
        Me.TabControlMain.TabIndex = 158
        Me.TabControlMain.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tbpInboundOutbound, Me.tbpSummary, Me.tbpTreeViewer})
        Me.TabControlMain.Visible = False
        '
        'tbpInboundOutbound
        '
        Me.tbpInboundOutbound.Appearance.PageClient.BackColor = System.Drawing.Color.AntiqueWhite
        Me.tbpInboundOutbound.Appearance.PageClient.Options.UseBackColor = True
        Me.tbpInboundOutbound.Controls.Add(Me.lblOutboundNone)
        Me.tbpInboundOutbound.Controls.Add(Me.lblInboundNone)
        Me.tbpInboundOutbound.Controls.Add(Me.tcInbound)
        Me.tbpInboundOutbound.Controls.Add(Me.tcOutbound)
        Me.tbpInboundOutbound.Controls.Add(Me.lblInboundUnits)
        Me.tbpInboundOutbound.Controls.Add(Me.lblOutboundUnits)
        Me.tbpInboundOutbound.Name = "tbpInboundOutbound"
        Me.tbpInboundOutbound.Size = New System.Drawing.Size(1340, 576)
        Me.tbpInboundOutbound.Text = "tbpInboundOutbound"
        '
        'lblOutboundNone
        '
        Me.lblOutboundNone.AutoSize = True
        Me.lblOutboundNone.BackColor = System.Drawing.SystemColors.Control
        Me.lblOutboundNone.Font = New System.Drawing.Font("", 20.0!)
        Me.lblOutboundNone.Location = New System.Drawing.Point(731, 469)
        Me.lblOutboundNone.Name = "lblOutboundNone"
        Me.lblOutboundNone.Size = New System.Drawing.Size(120, 51)
        Me.lblOutboundNone.TabIndex = 165
        Me.lblOutboundNone.Text = ""
        Me.lblOutboundNone.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblOutboundNone.Visible = False
        '
        'lblInboundNone
        '
        Me.lblInboundNone.AutoSize = True
        Me.lblInboundNone.BackColor = System.Drawing.SystemColors.Control
        Me.lblInboundNone.Font = New System.Drawing.Font("", 20.0!)
        Me.lblInboundNone.Location = New System.Drawing.Point(536, 64)
        Me.lblInboundNone.Name = "lblInboundNone"
        Me.lblInboundNone.Size = New System.Drawing.Size(120, 51)
        Me.lblInboundNone.TabIndex = 163
        Me.lblInboundNone.Text = ""
        Me.lblInboundNone.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblInboundNone.Visible = False
        '
        'tcInbound
        '
        Me.tcInbound.AllowDrag = False
        Me.tcInbound.AllowDragTilesBetweenGroups = False
        Me.tcInbound.AllowSelectedItem = True
        Me.tcInbound.AppearanceItem.Normal.BackColor = System.Drawing.Color.SlateGray
        Me.tcInbound.AppearanceItem.Normal.Options.UseBackColor = True
        Me.tcInbound.Groups.Add(Me.tgInbound)
        Me.tcInbound.HorizontalContentAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.tcInbound.ItemPadding = New System.Windows.Forms.Padding(12, 8, 5, 8)
        Me.tcInbound.Location = New System.Drawing.Point(0, 10)
        Me.tcInbound.MaxId = 1
        Me.tcInbound.Name = "tcInbound"
        Me.tcInbound.Padding = New System.Windows.Forms.Padding(5)
        Me.tcInbound.Size = New System.Drawing.Size(278, 34)
        Me.tcInbound.TabIndex = 163
        Me.tcInbound.Text = "tcInbound"
        Me.tcInbound.VerticalContentAlignment = DevExpress.Utils.VertAlignment.Top
        '
        'tgInbound
        '
        Me.tgInbound.Name = "tgInbound"
        Me.tgInbound.Text = "tgInbound"
        '
        'tcOutbound
        '
        Me.tcOutbound.AllowDrag = False
        Me.tcOutbound.AllowDragTilesBetweenGroups = False
        Me.tcOutbound.AllowSelectedItem = True
        Me.tcOutbound.AppearanceItem.Normal.BackColor = System.Drawing.Color.SlateGray
        Me.tcOutbound.AppearanceItem.Normal.Options.UseBackColor = True
        Me.tcOutbound.ColumnCount = 10
        Me.tcOutbound.Groups.Add(Me.tgOutbound)
        Me.tcOutbound.HorizontalContentAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.tcOutbound.Location = New System.Drawing.Point(0, 59)
        Me.tcOutbound.MaxId = 2
        Me.tcOutbound.Name = "tcOutbound"
        Me.tcOutbound.Padding = New System.Windows.Forms.Padding(5)
        Me.tcOutbound.RowCount = 10
        Me.tcOutbound.Size = New System.Drawing.Size(278, 36)
        Me.tcOutbound.TabIndex = 164
        Me.tcOutbound.Text = ""
        Me.tcOutbound.VerticalContentAlignment = DevExpress.Utils.VertAlignment.Top
        '
        'tgOutbound
        '
        Me.tgOutbound.Name = "tgOutbound"
        Me.tgOutbound.Text = "tgOutbound"
        '
        'tbpSummary
        '
        Me.tbpSummary.Controls.Add(Me.GroupBox1)
        Me.tbpSummary.Name = "tbpSummary"
        Me.tbpSummary.Size = New System.Drawing.Size(1340, 576)
        Me.tbpSummary.Text = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.dgvSummary)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(178, 78)
        Me.GroupBox1.TabIndex = 161
        Me.GroupBox1.TabStop = False
        '
        'dgvSummary
        '
        Me.dgvSummary.AllowUserToResizeColumns = False
        Me.dgvSummary.AllowUserToResizeRows = False
        Me.dgvSummary.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvSummary.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvSummary.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSummary.ColumnHeadersVisible = False
        Me.dgvSummary.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FieldName, Me.FieldValue})
        Me.dgvSummary.Location = New System.Drawing.Point(356, 22)
        Me.dgvSummary.Name = "dgvSummary"
        Me.dgvSummary.ReadOnly = True
        Me.dgvSummary.RowHeadersVisible = False
        Me.dgvSummary.RowHeadersWidth = 51
        Me.dgvSummary.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSummary.RowTemplate.Height = 40
        Me.dgvSummary.Size = New System.Drawing.Size(647, 533)
        Me.dgvSummary.TabIndex = 178
        '
        'FieldName
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Font = New System.Drawing.Font("", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 0, 40, 0)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.FieldName.DefaultCellStyle = DataGridViewCellStyle1
        Me.FieldName.FillWeight = 270.0!
        Me.FieldName.HeaderText = ""
        Me.FieldName.MinimumWidth = 270
        Me.FieldName.Name = "FieldName"
        Me.FieldName.ReadOnly = True
        Me.FieldName.Width = 270
        '
        'FieldValue
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.Font = New System.Drawing.Font("", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.FieldValue.DefaultCellStyle = DataGridViewCellStyle2
        Me.FieldValue.FillWeight = 200.0!
        Me.FieldValue.HeaderText = ""
        Me.FieldValue.MinimumWidth = 200
        Me.FieldValue.Name = "FieldValue"
        Me.FieldValue.ReadOnly = True
        Me.FieldValue.Width = 200
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("", 15.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(244, 19)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(284, 31)
        Me.Label9.TabIndex = 173
        Me.Label9.Tag = ""
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbpTreeViewer
        '
        Me.tbpTreeViewer.Appearance.PageClient.BackColor = System.Drawing.Color.AntiqueWhite
        Me.tbpTreeViewer.Appearance.PageClient.Options.UseBackColor = True
        Me.tbpTreeViewer.Controls.Add(Me.Label7)
        Me.tbpTreeViewer.Controls.Add(Me.cbOutputProcess)
        Me.tbpTreeViewer.Controls.Add(Me.txTicketNum)
        Me.tbpTreeViewer.Controls.Add(Me.Label6)
        Me.tbpTreeViewer.Controls.Add(Me.Label2)
        Me.tbpTreeViewer.Controls.Add(Me.labelTree)
        Me.tbpTreeViewer.Controls.Add(Me.treeUnitRelationships)
        Me.tbpTreeViewer.Controls.Add(Me.btnSearch)
        Me.tbpTreeViewer.Controls.Add(Me.dtpEndDate)
        Me.tbpTreeViewer.Controls.Add(Me.dtpStartDate)
        Me.tbpTreeViewer.Name = "tbpTreeViewer"
        Me.tbpTreeViewer.Size = New System.Drawing.Size(1340, 576)
        Me.tbpTreeViewer.Text = "tbpTreeViewer"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("", 16.0!)
        Me.Label7.Location = New System.Drawing.Point(92, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(27, 7)
        Me.Label7.TabIndex = 171
        Me.Label7.Text = ""
        '
        'cbOutputProcess
        '
        Me.cbOutputProcess.Font = New System.Drawing.Font("", 14.0!)
        Me.cbOutputProcess.FormattingEnabled = True
        Me.cbOutputProcess.Location = New System.Drawing.Point(94, 10)
        Me.cbOutputProcess.Name = "cbOutputProcess"
        Me.cbOutputProcess.Size = New System.Drawing.Size(62, 29)
        Me.cbOutputProcess.TabIndex = 170
        '
        'txTicketNum
        '
        Me.txTicketNum.Font = New System.Drawing.Font("", 14.0!)
        Me.txTicketNum.Location = New System.Drawing.Point(263, 10)
        Me.txTicketNum.Name = "txTicketNum"
        Me.txTicketNum.Size = New System.Drawing.Size(41, 29)
        Me.txTicketNum.TabIndex = 169
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("", 16.0!)
        Me.Label6.Location = New System.Drawing.Point(263, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 18)
        Me.Label6.TabIndex = 168
        Me.Label6.Text = ""
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("", 16.0!)
        Me.Label2.Location = New System.Drawing.Point(44, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 9)
        Me.Label2.TabIndex = 167
        Me.Label2.Text = ""
        '
        'labelTree
        '
        Me.labelTree.BackColor = System.Drawing.SystemColors.Control
        Me.labelTree.Font = New System.Drawing.Font("", 16.0!)
        Me.labelTree.Location = New System.Drawing.Point(3, 2)
        Me.labelTree.Name = "labelTree"
        Me.labelTree.Size = New System.Drawing.Size(32, 9)
        Me.labelTree.TabIndex = 166
        Me.labelTree.Text = ""
        '
        'treeUnitRelationships
        '
        Me.treeUnitRelationships.BackColor = System.Drawing.Color.White
        Me.treeUnitRelationships.Font = New System.Drawing.Font("", 25.0!)
        Me.treeUnitRelationships.Location = New System.Drawing.Point(10, 35)
        Me.treeUnitRelationships.Name = "treeUnitRelationships"
        Me.treeUnitRelationships.Size = New System.Drawing.Size(421, 185)
        Me.treeUnitRelationships.TabIndex = 165
        '
        'btnSearch
        '
        Me.btnSearch.Font = New System.Drawing.Font("", 14.0!)
        Me.btnSearch.Location = New System.Drawing.Point(319, 5)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(42, 15)
        Me.btnSearch.TabIndex = 164
        Me.btnSearch.Text = ""
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Font = New System.Drawing.Font("", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(46, 11)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(32, 27)
        Me.dtpEndDate.TabIndex = 163
        Me.dtpEndDate.Value = New Date(2024, 12, 17, 13, 42, 27, 335)
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Font = New System.Drawing.Font("", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpStartDate.Location = New System.Drawing.Point(5, 11)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(32, 27)
        Me.dtpStartDate.TabIndex = 162
        Me.dtpStartDate.Value = New Date(2024, 12, 17, 16, 30, 43, 0)
        '
        'lblSummary
        '
        Me.lblSummary.BackColor = System.Drawing.Color.AntiqueWhite
        Me.lblSummary.Font = New System.Drawing.Font("", 25.0!, System.Drawing.FontStyle.Bold)
        Me.lblSummary.Location = New System.Drawing.Point(577, 48)
        Me.lblSummary.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSummary.Name = "lblSummary"
        Me.lblSummary.Size = New System.Drawing.Size(255, 49)
        Me.lblSummary.TabIndex = 159
        Me.lblSummary.Tag = ""
        Me.lblSummary.Text = ""
        Me.lblSummary.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblSummary.Visible = False
        '
        'lblCoreStatus
        '
        Me.lblCoreStatus.AutoSize = True
        Me.lblCoreStatus.BackColor = System.Drawing.Color.Red
        Me.lblCoreStatus.Font = New System.Drawing.Font("", 18.0!)
        Me.lblCoreStatus.ForeColor = System.Drawing.Color.White
        Me.lblCoreStatus.Location = New System.Drawing.Point(13, 720)
        Me.lblCoreStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCoreStatus.Name = "lblCoreStatus"
        Me.lblCoreStatus.Size = New System.Drawing.Size(284, 36)
        Me.lblCoreStatus.TabIndex = 159
        Me.lblCoreStatus.Tag = ""
        Me.lblCoreStatus.Text = ""
        '
        'btnStartProductionRun
        '
        Me.btnStartProductionRun.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnStartProductionRun.Font = New System.Drawing.Font("", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartProductionRun.Location = New System.Drawing.Point(457, 766)
        Me.btnStartProductionRun.Margin = New System.Windows.Forms.Padding(4)
        Me.btnStartProductionRun.Name = "btnStartProductionRun"
        Me.btnStartProductionRun.Padding = New System.Windows.Forms.Padding(13, 0, 0, 0)
        Me.btnStartProductionRun.Size = New System.Drawing.Size(511, 84)
        Me.btnStartProductionRun.TabIndex = 160
        Me.btnStartProductionRun.Text = ""
        Me.btnStartProductionRun.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnStartProductionRun.UseVisualStyleBackColor = False
        Me.btnStartProductionRun.Visible = False
        '
        'lblProductionRun
        '
        Me.lblProductionRun.BackColor = System.Drawing.Color.AntiqueWhite
        Me.lblProductionRun.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblProductionRun.Location = New System.Drawing.Point(562, 9)
        Me.lblProductionRun.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProductionRun.Name = "lblProductionRun"
        Me.lblProductionRun.Size = New System.Drawing.Size(280, 37)
        Me.lblProductionRun.TabIndex = 161
        Me.lblProductionRun.Tag = ""
        Me.lblProductionRun.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblProductionRun.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.AntiqueWhite
        Me.Label1.Font = New System.Drawing.Font("", 25.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(424, -1)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(544, 49)
        Me.Label1.TabIndex = 162
        Me.Label1.Tag = ""
        Me.Label1.Text = ""
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label1.Visible = False
        '
        'btnExitTreeView
        '
        Me.btnExitTreeView.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnExitTreeView.Font = New System.Drawing.Font("", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExitTreeView.Location = New System.Drawing.Point(457, 766)
        Me.btnExitTreeView.Margin = New System.Windows.Forms.Padding(4)
        Me.btnExitTreeView.Name = "btnExitTreeView"
        Me.btnExitTreeView.Padding = New System.Windows.Forms.Padding(13, 0, 0, 0)
        Me.btnExitTreeView.Size = New System.Drawing.Size(511, 84)
        Me.btnExitTreeView.TabIndex = 163
        Me.btnExitTreeView.Text = ""
        Me.btnExitTreeView.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnExitTreeView.UseVisualStyleBackColor = False
        Me.btnExitTreeView.Visible = False
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AntiqueWhite
        Me.ClientSize = New System.Drawing.Size(1372, 878)
        Me.Controls.Add(Me.btnExitTreeView)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblStartup)
        Me.Controls.Add(Me.lblProductionRun)
        Me.Controls.Add(Me.btnStartProductionRun)
        Me.Controls.Add(Me.lblSummary)
        Me.Controls.Add(Me.lblCoreStatus)
        Me.Controls.Add(Me.TabControlMain)
        Me.Controls.Add(Me.btnEndProdRun)
        Me.Controls.Add(Me.btnCreateOutbound)
        Me.Controls.Add(Me.lblPrevScanUnit)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnMenu)
        Me.Controls.Add(Me.lblBarcodeStatus)
        Me.Controls.Add(Me.lblPrinterStatus)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.lblLastTagInfo)
        Me.Controls.Add(Me.lblLastTagTitle)
        Me.Controls.Add(Me.picNAPEX)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmMain"
        Me.Text = ""
        Me.cmsMenu.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNAPEX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabControlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlMain.ResumeLayout(False)
        Me.tbpInboundOutbound.ResumeLayout(False)
        Me.tbpInboundOutbound.PerformLayout()
        Me.tbpSummary.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgvSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpTreeViewer.ResumeLayout(False)
        Me.tbpTreeViewer.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents mnuExit As ToolStripMenuItem
    Friend WithEvents mnuSep1 As ToolStripSeparator
    Friend WithEvents mnuOptions As ToolStripMenuItem
    Friend WithEvents mnuTreeViewer As ToolStripMenuItem
    Friend WithEvents cmsMenu As ContextMenuStrip
    Friend WithEvents lblLastTagTitle As Label
    Friend WithEvents lblLastTagInfo As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents tmrMonitor As Timer
    Friend WithEvents lblPrinterStatus As Label
    Friend WithEvents lblEPCUnitNum As Label
    Friend WithEvents lblBarcodeStatus As Label
    Friend WithEvents lblInboundUnits As Label
    Friend WithEvents lblPrevScanUnit As Label
    Friend WithEvents btnCreateOutbound As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents btnMenu As Button
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents lblStartup As Label
    Friend WithEvents picNAPEX As PictureBox
    Friend WithEvents lblOutboundUnits As Label
    Friend WithEvents btnEndProdRun As Button
    Friend WithEvents TabControlMain As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tbpInboundOutbound As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tbpSummary As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents dgvSummary As DataGridView
    Friend WithEvents FieldName As DataGridViewTextBoxColumn
    Friend WithEvents FieldValue As DataGridViewTextBoxColumn
    Friend WithEvents Label9 As Label
    Friend WithEvents tbpTreeViewer As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents Label7 As Label
    Friend WithEvents cbOutputProcess As ComboBox
    Friend WithEvents txTicketNum As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents labelTree As Label
    Friend WithEvents treeUnitRelationships As TreeView
    Friend WithEvents btnSearch As Button
    Friend WithEvents dtpEndDate As DateTimePicker
    Friend WithEvents dtpStartDate As DateTimePicker
    Friend WithEvents lblSummary As Label
    Friend WithEvents lblCoreStatus As Label
    Friend WithEvents btnStartProductionRun As Button
    Friend WithEvents lblProductionRun As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents btnExitTreeView As Button
    Friend WithEvents tcInbound As DevExpress.XtraEditors.TileControl
    Friend WithEvents tgInbound As DevExpress.XtraEditors.TileGroup
    Friend WithEvents tcOutbound As DevExpress.XtraEditors.TileControl
    Friend WithEvents tgOutbound As DevExpress.XtraEditors.TileGroup
    Friend WithEvents lblInboundNone As Label
    Friend WithEvents lblOutboundNone As Label
End Class
