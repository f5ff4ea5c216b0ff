Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.ProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramConfigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExecutorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConditionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditCancelConditionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tslMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbNol3 = New System.Windows.Forms.ToolStripButton()
        Me.tsbNewOrder = New System.Windows.Forms.ToolStripButton()
        Me.tsbSelectionChange = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbExecutorStart = New System.Windows.Forms.ToolStripButton()
        Me.tsbExecutorStop = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsb1Offer = New System.Windows.Forms.ToolStripButton()
        Me.tsb2Offers = New System.Windows.Forms.ToolStripButton()
        Me.tsb3Offers = New System.Windows.Forms.ToolStripButton()
        Me.tsb4Offers = New System.Windows.Forms.ToolStripButton()
        Me.tsb5Offers = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbExit = New System.Windows.Forms.ToolStripButton()
        Me.splMain = New System.Windows.Forms.SplitContainer()
        Me.dgvSecurities = New System.Windows.Forms.DataGridView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabOrdersActive = New System.Windows.Forms.TabPage()
        Me.dgvOrders = New System.Windows.Forms.DataGridView()
        Me.cmnuOrders = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IDShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IDShowCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.tsbOrderModify = New System.Windows.Forms.ToolStripButton()
        Me.tsbOrderCancel = New System.Windows.Forms.ToolStripButton()
        Me.lblOrdersActive = New System.Windows.Forms.Label()
        Me.tabOrdersArchive = New System.Windows.Forms.TabPage()
        Me.dgvOrdersArchive = New System.Windows.Forms.DataGridView()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.tsbDelArchive = New System.Windows.Forms.ToolStripButton()
        Me.lblOrdersArchive = New System.Windows.Forms.Label()
        Me.tabLog = New System.Windows.Forms.TabPage()
        Me.rtfLog = New System.Windows.Forms.RichTextBox()
        Me.lblLog = New System.Windows.Forms.Label()
        Me.cmnuSecurities = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NewOrderContextMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChooseSecuritiesContextMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.OneOfferToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TwoOffersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ThreeOffersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FourOffersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FiveOffersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.imlIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.tmrExecutor = New System.Windows.Forms.Timer(Me.components)
        Me.tmrBlink = New System.Windows.Forms.Timer(Me.components)
        Me.tmrReconnect = New System.Windows.Forms.Timer(Me.components)
        Me.mnuMain.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splMain.Panel1.SuspendLayout()
        Me.splMain.Panel2.SuspendLayout()
        Me.splMain.SuspendLayout()
        CType(Me.dgvSecurities, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tabOrdersActive.SuspendLayout()
        CType(Me.dgvOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuOrders.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.tabOrdersArchive.SuspendLayout()
        CType(Me.dgvOrdersArchive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        Me.tabLog.SuspendLayout()
        Me.cmnuSecurities.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgramToolStripMenuItem, Me.ConfigToolStripMenuItem, Me.ConditionsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(791, 24)
        Me.mnuMain.TabIndex = 2
        Me.mnuMain.Text = "MenuStrip1"
        '
        'ProgramToolStripMenuItem
        '
        Me.ProgramToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewOrderToolStripMenuItem, Me.ChangeListToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExitToolStripMenuItem})
        Me.ProgramToolStripMenuItem.Name = "ProgramToolStripMenuItem"
        Me.ProgramToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.ProgramToolStripMenuItem.Text = "Program"
        '
        'NewOrderToolStripMenuItem
        '
        Me.NewOrderToolStripMenuItem.Name = "NewOrderToolStripMenuItem"
        Me.NewOrderToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.NewOrderToolStripMenuItem.Text = "New Order"
        '
        'ChangeListToolStripMenuItem
        '
        Me.ChangeListToolStripMenuItem.Name = "ChangeListToolStripMenuItem"
        Me.ChangeListToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ChangeListToolStripMenuItem.Text = "Change List"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(133, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ConfigToolStripMenuItem
        '
        Me.ConfigToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgramConfigToolStripMenuItem, Me.ExecutorToolStripMenuItem})
        Me.ConfigToolStripMenuItem.Name = "ConfigToolStripMenuItem"
        Me.ConfigToolStripMenuItem.Size = New System.Drawing.Size(55, 20)
        Me.ConfigToolStripMenuItem.Text = "Config"
        '
        'ProgramConfigToolStripMenuItem
        '
        Me.ProgramConfigToolStripMenuItem.Name = "ProgramConfigToolStripMenuItem"
        Me.ProgramConfigToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.ProgramConfigToolStripMenuItem.Text = "Program Config"
        '
        'ExecutorToolStripMenuItem
        '
        Me.ExecutorToolStripMenuItem.Name = "ExecutorToolStripMenuItem"
        Me.ExecutorToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.ExecutorToolStripMenuItem.Text = "Executor"
        '
        'ConditionsToolStripMenuItem
        '
        Me.ConditionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditCancelConditionsToolStripMenuItem})
        Me.ConditionsToolStripMenuItem.Name = "ConditionsToolStripMenuItem"
        Me.ConditionsToolStripMenuItem.Size = New System.Drawing.Size(77, 20)
        Me.ConditionsToolStripMenuItem.Text = "Conditions"
        '
        'EditCancelConditionsToolStripMenuItem
        '
        Me.EditCancelConditionsToolStripMenuItem.Name = "EditCancelConditionsToolStripMenuItem"
        Me.EditCancelConditionsToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.EditCancelConditionsToolStripMenuItem.Text = "EditCancelConditions"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GuideToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'GuideToolStripMenuItem
        '
        Me.GuideToolStripMenuItem.Name = "GuideToolStripMenuItem"
        Me.GuideToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.GuideToolStripMenuItem.Text = "Guide"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.AboutToolStripMenuItem.Text = "About..."
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 540)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(791, 22)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tslMessage
        '
        Me.tslMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tslMessage.Name = "tslMessage"
        Me.tslMessage.Size = New System.Drawing.Size(162, 17)
        Me.tslMessage.Text = "ToolStripStatusLabel1"
        Me.tslMessage.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNol3, Me.tsbNewOrder, Me.tsbSelectionChange, Me.ToolStripSeparator1, Me.tsbExecutorStart, Me.tsbExecutorStop, Me.ToolStripSeparator2, Me.ToolStripLabel1, Me.tsb1Offer, Me.tsb2Offers, Me.tsb3Offers, Me.tsb4Offers, Me.tsb5Offers, Me.ToolStripSeparator3, Me.tsbExit})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(791, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbNol3
        '
        Me.tsbNol3.CheckOnClick = True
        Me.tsbNol3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNol3.Image = CType(resources.GetObject("tsbNol3.Image"), System.Drawing.Image)
        Me.tsbNol3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNol3.Name = "tsbNol3"
        Me.tsbNol3.Size = New System.Drawing.Size(23, 22)
        Me.tsbNol3.Text = "NOL3"
        '
        'tsbNewOrder
        '
        Me.tsbNewOrder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNewOrder.Image = CType(resources.GetObject("tsbNewOrder.Image"), System.Drawing.Image)
        Me.tsbNewOrder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNewOrder.Name = "tsbNewOrder"
        Me.tsbNewOrder.Size = New System.Drawing.Size(23, 22)
        Me.tsbNewOrder.Text = "New Order"
        '
        'tsbSelectionChange
        '
        Me.tsbSelectionChange.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSelectionChange.Image = CType(resources.GetObject("tsbSelectionChange.Image"), System.Drawing.Image)
        Me.tsbSelectionChange.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSelectionChange.Name = "tsbSelectionChange"
        Me.tsbSelectionChange.Size = New System.Drawing.Size(23, 22)
        Me.tsbSelectionChange.Text = "Selection Change"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbExecutorStart
        '
        Me.tsbExecutorStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExecutorStart.Enabled = False
        Me.tsbExecutorStart.Image = CType(resources.GetObject("tsbExecutorStart.Image"), System.Drawing.Image)
        Me.tsbExecutorStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExecutorStart.Name = "tsbExecutorStart"
        Me.tsbExecutorStart.Size = New System.Drawing.Size(23, 22)
        Me.tsbExecutorStart.Text = "ToolStripButton1"
        '
        'tsbExecutorStop
        '
        Me.tsbExecutorStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExecutorStop.Enabled = False
        Me.tsbExecutorStop.Image = CType(resources.GetObject("tsbExecutorStop.Image"), System.Drawing.Image)
        Me.tsbExecutorStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExecutorStop.Name = "tsbExecutorStop"
        Me.tsbExecutorStop.Size = New System.Drawing.Size(23, 22)
        Me.tsbExecutorStop.Text = "ToolStripButton2"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(62, 22)
        Me.ToolStripLabel1.Text = "Ilość ofert:"
        '
        'tsb1Offer
        '
        Me.tsb1Offer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsb1Offer.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsb1Offer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb1Offer.Name = "tsb1Offer"
        Me.tsb1Offer.Size = New System.Drawing.Size(23, 22)
        Me.tsb1Offer.Text = "1"
        Me.tsb1Offer.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'tsb2Offers
        '
        Me.tsb2Offers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsb2Offers.Image = CType(resources.GetObject("tsb2Offers.Image"), System.Drawing.Image)
        Me.tsb2Offers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb2Offers.Name = "tsb2Offers"
        Me.tsb2Offers.Size = New System.Drawing.Size(23, 22)
        Me.tsb2Offers.Text = "2"
        Me.tsb2Offers.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        '
        'tsb3Offers
        '
        Me.tsb3Offers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsb3Offers.Image = CType(resources.GetObject("tsb3Offers.Image"), System.Drawing.Image)
        Me.tsb3Offers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb3Offers.Name = "tsb3Offers"
        Me.tsb3Offers.Size = New System.Drawing.Size(23, 22)
        Me.tsb3Offers.Text = "3"
        Me.tsb3Offers.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        '
        'tsb4Offers
        '
        Me.tsb4Offers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsb4Offers.Image = CType(resources.GetObject("tsb4Offers.Image"), System.Drawing.Image)
        Me.tsb4Offers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb4Offers.Name = "tsb4Offers"
        Me.tsb4Offers.Size = New System.Drawing.Size(23, 22)
        Me.tsb4Offers.Text = "4"
        Me.tsb4Offers.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        '
        'tsb5Offers
        '
        Me.tsb5Offers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsb5Offers.Image = CType(resources.GetObject("tsb5Offers.Image"), System.Drawing.Image)
        Me.tsb5Offers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb5Offers.Name = "tsb5Offers"
        Me.tsb5Offers.Size = New System.Drawing.Size(23, 22)
        Me.tsb5Offers.Text = "5"
        Me.tsb5Offers.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbExit
        '
        Me.tsbExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExit.Image = CType(resources.GetObject("tsbExit.Image"), System.Drawing.Image)
        Me.tsbExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExit.Name = "tsbExit"
        Me.tsbExit.Size = New System.Drawing.Size(23, 22)
        Me.tsbExit.Text = "ToolStripButton1"
        '
        'splMain
        '
        Me.splMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splMain.Location = New System.Drawing.Point(0, 49)
        Me.splMain.Name = "splMain"
        Me.splMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splMain.Panel1
        '
        Me.splMain.Panel1.AutoScroll = True
        Me.splMain.Panel1.Controls.Add(Me.dgvSecurities)
        '
        'splMain.Panel2
        '
        Me.splMain.Panel2.Controls.Add(Me.TabControl1)
        Me.splMain.Size = New System.Drawing.Size(791, 491)
        Me.splMain.SplitterDistance = 280
        Me.splMain.TabIndex = 6
        '
        'dgvSecurities
        '
        Me.dgvSecurities.AllowUserToAddRows = False
        Me.dgvSecurities.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSecurities.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvSecurities.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSecurities.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSecurities.Location = New System.Drawing.Point(0, 0)
        Me.dgvSecurities.MultiSelect = False
        Me.dgvSecurities.Name = "dgvSecurities"
        Me.dgvSecurities.ReadOnly = True
        Me.dgvSecurities.Size = New System.Drawing.Size(791, 280)
        Me.dgvSecurities.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl1.Controls.Add(Me.tabOrdersActive)
        Me.TabControl1.Controls.Add(Me.tabOrdersArchive)
        Me.TabControl1.Controls.Add(Me.tabLog)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(791, 207)
        Me.TabControl1.TabIndex = 3
        '
        'tabOrdersActive
        '
        Me.tabOrdersActive.Controls.Add(Me.dgvOrders)
        Me.tabOrdersActive.Controls.Add(Me.ToolStrip2)
        Me.tabOrdersActive.Controls.Add(Me.lblOrdersActive)
        Me.tabOrdersActive.Location = New System.Drawing.Point(4, 4)
        Me.tabOrdersActive.Name = "tabOrdersActive"
        Me.tabOrdersActive.Size = New System.Drawing.Size(783, 181)
        Me.tabOrdersActive.TabIndex = 0
        Me.tabOrdersActive.Text = "Active"
        Me.tabOrdersActive.UseVisualStyleBackColor = True
        '
        'dgvOrders
        '
        Me.dgvOrders.AllowUserToAddRows = False
        Me.dgvOrders.AllowUserToDeleteRows = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOrders.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvOrders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOrders.ContextMenuStrip = Me.cmnuOrders
        Me.dgvOrders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOrders.Location = New System.Drawing.Point(0, 42)
        Me.dgvOrders.Name = "dgvOrders"
        Me.dgvOrders.ReadOnly = True
        Me.dgvOrders.Size = New System.Drawing.Size(783, 139)
        Me.dgvOrders.TabIndex = 0
        '
        'cmnuOrders
        '
        Me.cmnuOrders.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IDShowToolStripMenuItem, Me.IDShowCopyToolStripMenuItem})
        Me.cmnuOrders.Name = "cmnuOrders"
        Me.cmnuOrders.Size = New System.Drawing.Size(150, 48)
        '
        'IDShowToolStripMenuItem
        '
        Me.IDShowToolStripMenuItem.Name = "IDShowToolStripMenuItem"
        Me.IDShowToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.IDShowToolStripMenuItem.Text = "ID Show"
        '
        'IDShowCopyToolStripMenuItem
        '
        Me.IDShowCopyToolStripMenuItem.Name = "IDShowCopyToolStripMenuItem"
        Me.IDShowCopyToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.IDShowCopyToolStripMenuItem.Text = "ID Show & copy"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbOrderModify, Me.tsbOrderCancel})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 17)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(783, 25)
        Me.ToolStrip2.TabIndex = 5
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'tsbOrderModify
        '
        Me.tsbOrderModify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOrderModify.Image = CType(resources.GetObject("tsbOrderModify.Image"), System.Drawing.Image)
        Me.tsbOrderModify.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOrderModify.Name = "tsbOrderModify"
        Me.tsbOrderModify.Size = New System.Drawing.Size(23, 22)
        Me.tsbOrderModify.Text = "ToolStripButton1"
        '
        'tsbOrderCancel
        '
        Me.tsbOrderCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOrderCancel.Image = CType(resources.GetObject("tsbOrderCancel.Image"), System.Drawing.Image)
        Me.tsbOrderCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOrderCancel.Name = "tsbOrderCancel"
        Me.tsbOrderCancel.Size = New System.Drawing.Size(23, 22)
        Me.tsbOrderCancel.Text = "ToolStripButton3"
        '
        'lblOrdersActive
        '
        Me.lblOrdersActive.BackColor = System.Drawing.Color.CornflowerBlue
        Me.lblOrdersActive.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblOrdersActive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblOrdersActive.ForeColor = System.Drawing.Color.White
        Me.lblOrdersActive.Location = New System.Drawing.Point(0, 0)
        Me.lblOrdersActive.Name = "lblOrdersActive"
        Me.lblOrdersActive.Size = New System.Drawing.Size(783, 17)
        Me.lblOrdersActive.TabIndex = 4
        Me.lblOrdersActive.Text = "Orders"
        Me.lblOrdersActive.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabOrdersArchive
        '
        Me.tabOrdersArchive.Controls.Add(Me.dgvOrdersArchive)
        Me.tabOrdersArchive.Controls.Add(Me.ToolStrip3)
        Me.tabOrdersArchive.Controls.Add(Me.lblOrdersArchive)
        Me.tabOrdersArchive.Location = New System.Drawing.Point(4, 4)
        Me.tabOrdersArchive.Margin = New System.Windows.Forms.Padding(0)
        Me.tabOrdersArchive.Name = "tabOrdersArchive"
        Me.tabOrdersArchive.Size = New System.Drawing.Size(783, 181)
        Me.tabOrdersArchive.TabIndex = 2
        Me.tabOrdersArchive.Text = "Archive"
        Me.tabOrdersArchive.UseVisualStyleBackColor = True
        '
        'dgvOrdersArchive
        '
        Me.dgvOrdersArchive.AllowUserToAddRows = False
        Me.dgvOrdersArchive.AllowUserToDeleteRows = False
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOrdersArchive.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvOrdersArchive.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOrdersArchive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOrdersArchive.Location = New System.Drawing.Point(0, 42)
        Me.dgvOrdersArchive.Name = "dgvOrdersArchive"
        Me.dgvOrdersArchive.ReadOnly = True
        Me.dgvOrdersArchive.Size = New System.Drawing.Size(783, 139)
        Me.dgvOrdersArchive.TabIndex = 0
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbDelArchive})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 17)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(783, 25)
        Me.ToolStrip3.TabIndex = 6
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'tsbDelArchive
        '
        Me.tsbDelArchive.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDelArchive.Image = CType(resources.GetObject("tsbDelArchive.Image"), System.Drawing.Image)
        Me.tsbDelArchive.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelArchive.Name = "tsbDelArchive"
        Me.tsbDelArchive.Size = New System.Drawing.Size(23, 22)
        Me.tsbDelArchive.Text = "ToolStripButton3"
        '
        'lblOrdersArchive
        '
        Me.lblOrdersArchive.BackColor = System.Drawing.Color.CornflowerBlue
        Me.lblOrdersArchive.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblOrdersArchive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblOrdersArchive.ForeColor = System.Drawing.Color.White
        Me.lblOrdersArchive.Location = New System.Drawing.Point(0, 0)
        Me.lblOrdersArchive.Name = "lblOrdersArchive"
        Me.lblOrdersArchive.Size = New System.Drawing.Size(783, 17)
        Me.lblOrdersArchive.TabIndex = 5
        Me.lblOrdersArchive.Text = "Orders Archive"
        Me.lblOrdersArchive.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabLog
        '
        Me.tabLog.Controls.Add(Me.rtfLog)
        Me.tabLog.Controls.Add(Me.lblLog)
        Me.tabLog.Location = New System.Drawing.Point(4, 4)
        Me.tabLog.Margin = New System.Windows.Forms.Padding(0)
        Me.tabLog.Name = "tabLog"
        Me.tabLog.Size = New System.Drawing.Size(783, 181)
        Me.tabLog.TabIndex = 1
        Me.tabLog.Text = "Log"
        Me.tabLog.UseVisualStyleBackColor = True
        '
        'rtfLog
        '
        Me.rtfLog.BackColor = System.Drawing.Color.White
        Me.rtfLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfLog.Location = New System.Drawing.Point(0, 17)
        Me.rtfLog.Name = "rtfLog"
        Me.rtfLog.ReadOnly = True
        Me.rtfLog.Size = New System.Drawing.Size(783, 164)
        Me.rtfLog.TabIndex = 2
        Me.rtfLog.Text = ""
        '
        'lblLog
        '
        Me.lblLog.BackColor = System.Drawing.Color.CornflowerBlue
        Me.lblLog.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLog.ForeColor = System.Drawing.Color.White
        Me.lblLog.Location = New System.Drawing.Point(0, 0)
        Me.lblLog.Name = "lblLog"
        Me.lblLog.Size = New System.Drawing.Size(783, 17)
        Me.lblLog.TabIndex = 3
        Me.lblLog.Text = "Log"
        Me.lblLog.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmnuSecurities
        '
        Me.cmnuSecurities.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewOrderContextMenuItem, Me.ChooseSecuritiesContextMenuItem, Me.ToolStripSeparator4, Me.OneOfferToolStripMenuItem, Me.TwoOffersToolStripMenuItem, Me.ThreeOffersToolStripMenuItem, Me.FourOffersToolStripMenuItem, Me.FiveOffersToolStripMenuItem})
        Me.cmnuSecurities.Name = "cmnuSecurities"
        Me.cmnuSecurities.Size = New System.Drawing.Size(168, 164)
        '
        'NewOrderContextMenuItem
        '
        Me.NewOrderContextMenuItem.Name = "NewOrderContextMenuItem"
        Me.NewOrderContextMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.NewOrderContextMenuItem.Text = "New Order"
        '
        'ChooseSecuritiesContextMenuItem
        '
        Me.ChooseSecuritiesContextMenuItem.Name = "ChooseSecuritiesContextMenuItem"
        Me.ChooseSecuritiesContextMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.ChooseSecuritiesContextMenuItem.Text = "Choose Securities"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(164, 6)
        '
        'OneOfferToolStripMenuItem
        '
        Me.OneOfferToolStripMenuItem.Name = "OneOfferToolStripMenuItem"
        Me.OneOfferToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.OneOfferToolStripMenuItem.Text = "One Offer"
        '
        'TwoOffersToolStripMenuItem
        '
        Me.TwoOffersToolStripMenuItem.Name = "TwoOffersToolStripMenuItem"
        Me.TwoOffersToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.TwoOffersToolStripMenuItem.Text = "Two Offers"
        '
        'ThreeOffersToolStripMenuItem
        '
        Me.ThreeOffersToolStripMenuItem.Name = "ThreeOffersToolStripMenuItem"
        Me.ThreeOffersToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.ThreeOffersToolStripMenuItem.Text = "Three Offers"
        '
        'FourOffersToolStripMenuItem
        '
        Me.FourOffersToolStripMenuItem.Name = "FourOffersToolStripMenuItem"
        Me.FourOffersToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.FourOffersToolStripMenuItem.Text = "Four Offers"
        '
        'FiveOffersToolStripMenuItem
        '
        Me.FiveOffersToolStripMenuItem.Name = "FiveOffersToolStripMenuItem"
        Me.FiveOffersToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.FiveOffersToolStripMenuItem.Text = "Five Offers"
        '
        'imlIcons
        '
        Me.imlIcons.ImageStream = CType(resources.GetObject("imlIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imlIcons.Images.SetKeyName(0, "favicon.ico")
        Me.imlIcons.Images.SetKeyName(1, "zlec_gpw.png")
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(791, 562)
        Me.Controls.Add(Me.splMain)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "miriZa"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.splMain.Panel1.ResumeLayout(False)
        Me.splMain.Panel2.ResumeLayout(False)
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMain.ResumeLayout(False)
        CType(Me.dgvSecurities, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tabOrdersActive.ResumeLayout(False)
        Me.tabOrdersActive.PerformLayout()
        CType(Me.dgvOrders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuOrders.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.tabOrdersArchive.ResumeLayout(False)
        Me.tabOrdersArchive.PerformLayout()
        CType(Me.dgvOrdersArchive, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.tabLog.ResumeLayout(False)
        Me.cmnuSecurities.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
