Partial Class frmNewOrder
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewOrder))
        Me.gbxQuotes = New System.Windows.Forms.GroupBox()
        Me.lblRefPriceTitle = New System.Windows.Forms.Label()
        Me.lblRefPrice = New System.Windows.Forms.Label()
        Me.lblLastTransTitle = New System.Windows.Forms.Label()
        Me.lblSellTitle = New System.Windows.Forms.Label()
        Me.lblBuyTitle = New System.Windows.Forms.Label()
        Me.lblLastVolume = New System.Windows.Forms.Label()
        Me.lblPercent = New System.Windows.Forms.Label()
        Me.lblLastPrice = New System.Windows.Forms.Label()
        Me.lblAskCount = New System.Windows.Forms.Label()
        Me.lblAskVolume = New System.Windows.Forms.Label()
        Me.lblAskPrice = New System.Windows.Forms.Label()
        Me.lblBidPrice = New System.Windows.Forms.Label()
        Me.lblBidVolume = New System.Windows.Forms.Label()
        Me.lblBidCount = New System.Windows.Forms.Label()
        Me.lblLastVolumeTitle = New System.Windows.Forms.Label()
        Me.lblPercentTitle = New System.Windows.Forms.Label()
        Me.lblLastPriceTitle = New System.Windows.Forms.Label()
        Me.lblAskCountTitle = New System.Windows.Forms.Label()
        Me.lblAskVolumeTitle = New System.Windows.Forms.Label()
        Me.lblAskPriceTitle = New System.Windows.Forms.Label()
        Me.lblBidPriceTitle = New System.Windows.Forms.Label()
        Me.lblBidVolumeTitle = New System.Windows.Forms.Label()
        Me.lblBidCountTitle = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblLockedSecAmountValue = New System.Windows.Forms.Label()
        Me.lblLockedSecAmount = New System.Windows.Forms.Label()
        Me.lblFreeCashValue = New System.Windows.Forms.Label()
        Me.lblFreeCash = New System.Windows.Forms.Label()
        Me.lblSecurityAmountValue = New System.Windows.Forms.Label()
        Me.lblSecurityAmount = New System.Windows.Forms.Label()
        Me.picSecurityIcon = New System.Windows.Forms.PictureBox()
        Me.lblSecurityName = New System.Windows.Forms.Label()
        Me.pnlButtonsBuySell = New System.Windows.Forms.Panel()
        Me.btnOrderCancel = New System.Windows.Forms.Button()
        Me.btnOrderAccept = New System.Windows.Forms.Button()
        Me.btnBuy = New System.Windows.Forms.Button()
        Me.btnSell = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.chbCloseForm = New System.Windows.Forms.CheckBox()
        Me.ttNewOrderForm = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParamsAndConditions = New System.Windows.Forms.Panel()
        Me.pnlConditionsHeader = New System.Windows.Forms.Panel()
        Me.pnlParamsTP = New System.Windows.Forms.Panel()
        Me.lblLimitTakeProfitOrderType = New System.Windows.Forms.Label()
        Me.numTakeProfitLimit = New System.Windows.Forms.NumericUpDown()
        Me.numTakeProfitActivation = New System.Windows.Forms.NumericUpDown()
        Me.lblLimitTakeProfit = New System.Windows.Forms.Label()
        Me.pnlTPOrderTypeError = New System.Windows.Forms.Panel()
        Me.cmbTakeProfitOrderType = New System.Windows.Forms.ComboBox()
        Me.pnlParamsSL = New System.Windows.Forms.Panel()
        Me.lblLimitStopLossOrderType = New System.Windows.Forms.Label()
        Me.numStopLossLimit = New System.Windows.Forms.NumericUpDown()
        Me.numStopLossActivation = New System.Windows.Forms.NumericUpDown()
        Me.lblLimitStopLoss = New System.Windows.Forms.Label()
        Me.pnlSLOrderTypeError = New System.Windows.Forms.Panel()
        Me.cmbStopLossOrderType = New System.Windows.Forms.ComboBox()
        Me.pnlDates = New System.Windows.Forms.Panel()
        Me.txtNextSess = New System.Windows.Forms.TextBox()
        Me.dtDateTimeStartEnd = New System.Windows.Forms.DateTimePicker()
        Me.lblDates = New System.Windows.Forms.Label()
        Me.dtDateBegin = New System.Windows.Forms.DateTimePicker()
        Me.dtDateEnd = New System.Windows.Forms.DateTimePicker()
        Me.pnlTimeInForce = New System.Windows.Forms.Panel()
        Me.lblTimeInForce = New System.Windows.Forms.Label()
        Me.pnlOtherParams = New System.Windows.Forms.Panel()
        Me.pnlTSOrderTypeError = New System.Windows.Forms.Panel()
        Me.cmbTrailingStopOrderType = New System.Windows.Forms.ComboBox()
        Me.numDelay = New System.Windows.Forms.NumericUpDown()
        Me.lblTSOrderType = New System.Windows.Forms.Label()
        Me.numTSLimit = New System.Windows.Forms.NumericUpDown()
        Me.numTakeProfit = New System.Windows.Forms.NumericUpDown()
        Me.numStopLoss = New System.Windows.Forms.NumericUpDown()
        Me.lblOtherParams = New System.Windows.Forms.Label()
        Me.pnlPrice = New System.Windows.Forms.Panel()
        Me.lblPriceLimitType = New System.Windows.Forms.Label()
        Me.numPriceLimit = New System.Windows.Forms.NumericUpDown()
        Me.lblPrice = New System.Windows.Forms.Label()
        Me.numPriceActivation = New System.Windows.Forms.NumericUpDown()
        Me.pnlLimitStopOrderTypeError = New System.Windows.Forms.Panel()
        Me.cmbLimitStopOrderType = New System.Windows.Forms.ComboBox()
        Me.pnlAmount = New System.Windows.Forms.Panel()
        Me.numSecurityAmountRevealed = New System.Windows.Forms.NumericUpDown()
        Me.numSecurityAmountMin = New System.Windows.Forms.NumericUpDown()
        Me.numSecurityAmount = New System.Windows.Forms.NumericUpDown()
        Me.lblAmount = New System.Windows.Forms.Label()
        Me.pnlOrderType = New System.Windows.Forms.Panel()
        Me.lblAccount = New System.Windows.Forms.Label()
        Me.btnOrderInfo = New System.Windows.Forms.Button()
        Me.lblOrderType = New System.Windows.Forms.Label()
        Me.pnlAccountError = New System.Windows.Forms.Panel()
        Me.cmbAccount = New System.Windows.Forms.ComboBox()
        Me.pnlParamsHeader = New System.Windows.Forms.Panel()
        Me.ctrOrderConditionsControl = New miriZa.ctrOrderConditions()
        Me.cmbTimeInForce = New miriZa.ComboBoxIcon()
        Me.cmbTSAlg = New miriZa.ComboBoxIcon()
        Me.CtrHorizontalLine1 = New miriZa.ctrHorizontalLine()
        Me.cmbOrderType = New miriZa.ComboBoxIcon()
        Me.gbxQuotes.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picSecurityIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtonsBuySell.SuspendLayout()
        Me.pnlParamsAndConditions.SuspendLayout()
        Me.pnlParamsTP.SuspendLayout()
        CType(Me.numTakeProfitLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTakeProfitActivation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTPOrderTypeError.SuspendLayout()
        Me.pnlParamsSL.SuspendLayout()
        CType(Me.numStopLossLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numStopLossActivation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSLOrderTypeError.SuspendLayout()
        Me.pnlDates.SuspendLayout()
        Me.pnlTimeInForce.SuspendLayout()
        Me.pnlOtherParams.SuspendLayout()
        Me.pnlTSOrderTypeError.SuspendLayout()
        CType(Me.numDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTSLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTakeProfit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numStopLoss, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPrice.SuspendLayout()
        CType(Me.numPriceLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceActivation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLimitStopOrderTypeError.SuspendLayout()
        Me.pnlAmount.SuspendLayout()
        CType(Me.numSecurityAmountRevealed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSecurityAmountMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSecurityAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOrderType.SuspendLayout()
        Me.pnlAccountError.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxQuotes
        '
        Me.gbxQuotes.Controls.Add(Me.lblRefPriceTitle)
        Me.gbxQuotes.Controls.Add(Me.lblRefPrice)
        Me.gbxQuotes.Controls.Add(Me.lblLastTransTitle)
        Me.gbxQuotes.Controls.Add(Me.lblSellTitle)
        Me.gbxQuotes.Controls.Add(Me.lblBuyTitle)
        Me.gbxQuotes.Controls.Add(Me.lblLastVolume)
        Me.gbxQuotes.Controls.Add(Me.lblPercent)
        Me.gbxQuotes.Controls.Add(Me.lblLastPrice)
        Me.gbxQuotes.Controls.Add(Me.lblAskCount)
        Me.gbxQuotes.Controls.Add(Me.lblAskVolume)
        Me.gbxQuotes.Controls.Add(Me.lblAskPrice)
        Me.gbxQuotes.Controls.Add(Me.lblBidPrice)
        Me.gbxQuotes.Controls.Add(Me.lblBidVolume)
        Me.gbxQuotes.Controls.Add(Me.lblBidCount)
        Me.gbxQuotes.Controls.Add(Me.lblLastVolumeTitle)
        Me.gbxQuotes.Controls.Add(Me.lblPercentTitle)
        Me.gbxQuotes.Controls.Add(Me.lblLastPriceTitle)
        Me.gbxQuotes.Controls.Add(Me.lblAskCountTitle)
        Me.gbxQuotes.Controls.Add(Me.lblAskVolumeTitle)
        Me.gbxQuotes.Controls.Add(Me.lblAskPriceTitle)
        Me.gbxQuotes.Controls.Add(Me.lblBidPriceTitle)
        Me.gbxQuotes.Controls.Add(Me.lblBidVolumeTitle)
        Me.gbxQuotes.Controls.Add(Me.lblBidCountTitle)
        Me.gbxQuotes.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbxQuotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.gbxQuotes.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.gbxQuotes.Location = New System.Drawing.Point(0, 62)
        Me.gbxQuotes.Name = "gbxQuotes"
        Me.gbxQuotes.Size = New System.Drawing.Size(764, 98)
        Me.gbxQuotes.TabIndex = 2
        Me.gbxQuotes.TabStop = False
        Me.gbxQuotes.Text = "GroupBox1"
        '
        'lblRefPriceTitle
        '
        Me.lblRefPriceTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRefPriceTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblRefPriceTitle.ForeColor = System.Drawing.Color.Black
        Me.lblRefPriceTitle.Location = New System.Drawing.Point(669, 20)
        Me.lblRefPriceTitle.Name = "lblRefPriceTitle"
        Me.lblRefPriceTitle.Size = New System.Drawing.Size(93, 44)
        Me.lblRefPriceTitle.TabIndex = 22
        Me.lblRefPriceTitle.Text = "Ref."
        Me.lblRefPriceTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRefPrice
        '
        Me.lblRefPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRefPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblRefPrice.ForeColor = System.Drawing.Color.Black
        Me.lblRefPrice.Location = New System.Drawing.Point(669, 64)
        Me.lblRefPrice.Name = "lblRefPrice"
        Me.lblRefPrice.Size = New System.Drawing.Size(93, 22)
        Me.lblRefPrice.TabIndex = 21
        Me.lblRefPrice.Text = "0,00"
        Me.lblRefPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLastTransTitle
        '
        Me.lblLastTransTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLastTransTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLastTransTitle.ForeColor = System.Drawing.Color.Black
        Me.lblLastTransTitle.Location = New System.Drawing.Point(455, 20)
        Me.lblLastTransTitle.Name = "lblLastTransTitle"
        Me.lblLastTransTitle.Size = New System.Drawing.Size(214, 22)
        Me.lblLastTransTitle.TabIndex = 20
        Me.lblLastTransTitle.Text = "Label1"
        Me.lblLastTransTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSellTitle
        '
        Me.lblSellTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSellTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSellTitle.ForeColor = System.Drawing.Color.Black
        Me.lblSellTitle.Location = New System.Drawing.Point(229, 20)
        Me.lblSellTitle.Name = "lblSellTitle"
        Me.lblSellTitle.Size = New System.Drawing.Size(225, 22)
        Me.lblSellTitle.TabIndex = 19
        Me.lblSellTitle.Text = "Label1"
        Me.lblSellTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBuyTitle
        '
        Me.lblBuyTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBuyTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblBuyTitle.ForeColor = System.Drawing.Color.Black
        Me.lblBuyTitle.Location = New System.Drawing.Point(3, 20)
        Me.lblBuyTitle.Name = "lblBuyTitle"
        Me.lblBuyTitle.Size = New System.Drawing.Size(225, 22)
        Me.lblBuyTitle.TabIndex = 18
        Me.lblBuyTitle.Text = "Label1"
        Me.lblBuyTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLastVolume
        '
        Me.lblLastVolume.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLastVolume.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLastVolume.ForeColor = System.Drawing.Color.Black
        Me.lblLastVolume.Location = New System.Drawing.Point(603, 64)
        Me.lblLastVolume.Name = "lblLastVolume"
        Me.lblLastVolume.Size = New System.Drawing.Size(65, 22)
        Me.lblLastVolume.TabIndex = 17
        Me.lblLastVolume.Text = "0"
        Me.lblLastVolume.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPercent
        '
        Me.lblPercent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPercent.ForeColor = System.Drawing.Color.Black
        Me.lblPercent.Location = New System.Drawing.Point(551, 64)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(51, 22)
        Me.lblPercent.TabIndex = 16
        Me.lblPercent.Text = "0,00"
        Me.lblPercent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLastPrice
        '
        Me.lblLastPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLastPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLastPrice.ForeColor = System.Drawing.Color.Black
        Me.lblLastPrice.Location = New System.Drawing.Point(455, 64)
        Me.lblLastPrice.Name = "lblLastPrice"
        Me.lblLastPrice.Size = New System.Drawing.Size(95, 22)
        Me.lblLastPrice.TabIndex = 15
        Me.lblLastPrice.Text = "0,00"
        Me.lblLastPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAskCount
        '
        Me.lblAskCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAskCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAskCount.ForeColor = System.Drawing.Color.Black
        Me.lblAskCount.Location = New System.Drawing.Point(412, 64)
        Me.lblAskCount.Name = "lblAskCount"
        Me.lblAskCount.Size = New System.Drawing.Size(42, 22)
        Me.lblAskCount.TabIndex = 14
        Me.lblAskCount.Text = "0"
        Me.lblAskCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAskVolume
        '
        Me.lblAskVolume.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAskVolume.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAskVolume.ForeColor = System.Drawing.Color.Black
        Me.lblAskVolume.Location = New System.Drawing.Point(326, 64)
        Me.lblAskVolume.Name = "lblAskVolume"
        Me.lblAskVolume.Size = New System.Drawing.Size(85, 22)
        Me.lblAskVolume.TabIndex = 13
        Me.lblAskVolume.Text = "0"
        Me.lblAskVolume.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAskPrice
        '
        Me.lblAskPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAskPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAskPrice.ForeColor = System.Drawing.Color.Black
        Me.lblAskPrice.Location = New System.Drawing.Point(229, 64)
        Me.lblAskPrice.Name = "lblAskPrice"
        Me.lblAskPrice.Size = New System.Drawing.Size(96, 22)
        Me.lblAskPrice.TabIndex = 12
        Me.lblAskPrice.Text = "0,00"
        Me.lblAskPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBidPrice
        '
        Me.lblBidPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBidPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblBidPrice.ForeColor = System.Drawing.Color.Black
        Me.lblBidPrice.Location = New System.Drawing.Point(132, 64)
        Me.lblBidPrice.Name = "lblBidPrice"
        Me.lblBidPrice.Size = New System.Drawing.Size(96, 22)
        Me.lblBidPrice.TabIndex = 11
        Me.lblBidPrice.Text = "0,00"
        Me.lblBidPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBidVolume
        '
        Me.lblBidVolume.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBidVolume.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblBidVolume.ForeColor = System.Drawing.Color.Black
        Me.lblBidVolume.Location = New System.Drawing.Point(46, 64)
        Me.lblBidVolume.Name = "lblBidVolume"
        Me.lblBidVolume.Size = New System.Drawing.Size(85, 22)
        Me.lblBidVolume.TabIndex = 10
        Me.lblBidVolume.Text = "0"
        Me.lblBidVolume.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBidCount
        '
        Me.lblBidCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBidCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblBidCount.ForeColor = System.Drawing.Color.Black
        Me.lblBidCount.Location = New System.Drawing.Point(3, 64)
        Me.lblBidCount.Name = "lblBidCount"
        Me.lblBidCount.Size = New System.Drawing.Size(42, 22)
        Me.lblBidCount.TabIndex = 9
        Me.lblBidCount.Text = "0"
        Me.lblBidCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLastVolumeTitle
        '
        Me.lblLastVolumeTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLastVolumeTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLastVolumeTitle.ForeColor = System.Drawing.Color.Black
        Me.lblLastVolumeTitle.Location = New System.Drawing.Point(603, 42)
        Me.lblLastVolumeTitle.Name = "lblLastVolumeTitle"
        Me.lblLastVolumeTitle.Size = New System.Drawing.Size(65, 22)
        Me.lblLastVolumeTitle.TabIndex = 8
        Me.lblLastVolumeTitle.Text = "Label1"
        Me.lblLastVolumeTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPercentTitle
        '
        Me.lblPercentTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPercentTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPercentTitle.ForeColor = System.Drawing.Color.Black
        Me.lblPercentTitle.Location = New System.Drawing.Point(551, 42)
        Me.lblPercentTitle.Name = "lblPercentTitle"
        Me.lblPercentTitle.Size = New System.Drawing.Size(51, 22)
        Me.lblPercentTitle.TabIndex = 7
        Me.lblPercentTitle.Text = "Label1"
        Me.lblPercentTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLastPriceTitle
        '
        Me.lblLastPriceTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLastPriceTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLastPriceTitle.ForeColor = System.Drawing.Color.Black
        Me.lblLastPriceTitle.Location = New System.Drawing.Point(455, 42)
        Me.lblLastPriceTitle.Name = "lblLastPriceTitle"
        Me.lblLastPriceTitle.Size = New System.Drawing.Size(95, 22)
        Me.lblLastPriceTitle.TabIndex = 6
        Me.lblLastPriceTitle.Text = "Label1"
        Me.lblLastPriceTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAskCountTitle
        '
        Me.lblAskCountTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAskCountTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAskCountTitle.ForeColor = System.Drawing.Color.Black
        Me.lblAskCountTitle.Location = New System.Drawing.Point(412, 42)
        Me.lblAskCountTitle.Name = "lblAskCountTitle"
        Me.lblAskCountTitle.Size = New System.Drawing.Size(42, 22)
        Me.lblAskCountTitle.TabIndex = 5
        Me.lblAskCountTitle.Text = "Label1"
        Me.lblAskCountTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAskVolumeTitle
        '
        Me.lblAskVolumeTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAskVolumeTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAskVolumeTitle.ForeColor = System.Drawing.Color.Black
        Me.lblAskVolumeTitle.Location = New System.Drawing.Point(326, 42)
        Me.lblAskVolumeTitle.Name = "lblAskVolumeTitle"
        Me.lblAskVolumeTitle.Size = New System.Drawing.Size(85, 22)
        Me.lblAskVolumeTitle.TabIndex = 4
        Me.lblAskVolumeTitle.Text = "Label1"
        Me.lblAskVolumeTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAskPriceTitle
        '
        Me.lblAskPriceTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAskPriceTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAskPriceTitle.ForeColor = System.Drawing.Color.Black
        Me.lblAskPriceTitle.Location = New System.Drawing.Point(229, 42)
        Me.lblAskPriceTitle.Name = "lblAskPriceTitle"
        Me.lblAskPriceTitle.Size = New System.Drawing.Size(96, 22)
        Me.lblAskPriceTitle.TabIndex = 3
        Me.lblAskPriceTitle.Text = "Label1"
        Me.lblAskPriceTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBidPriceTitle
        '
        Me.lblBidPriceTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBidPriceTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblBidPriceTitle.ForeColor = System.Drawing.Color.Black
        Me.lblBidPriceTitle.Location = New System.Drawing.Point(132, 42)
        Me.lblBidPriceTitle.Name = "lblBidPriceTitle"
        Me.lblBidPriceTitle.Size = New System.Drawing.Size(96, 22)
        Me.lblBidPriceTitle.TabIndex = 2
        Me.lblBidPriceTitle.Text = "Label1"
        Me.lblBidPriceTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBidVolumeTitle
        '
        Me.lblBidVolumeTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBidVolumeTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblBidVolumeTitle.ForeColor = System.Drawing.Color.Black
        Me.lblBidVolumeTitle.Location = New System.Drawing.Point(46, 42)
        Me.lblBidVolumeTitle.Name = "lblBidVolumeTitle"
        Me.lblBidVolumeTitle.Size = New System.Drawing.Size(85, 22)
        Me.lblBidVolumeTitle.TabIndex = 1
        Me.lblBidVolumeTitle.Text = "Label1"
        Me.lblBidVolumeTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBidCountTitle
        '
        Me.lblBidCountTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBidCountTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblBidCountTitle.ForeColor = System.Drawing.Color.Black
        Me.lblBidCountTitle.Location = New System.Drawing.Point(3, 42)
        Me.lblBidCountTitle.Name = "lblBidCountTitle"
        Me.lblBidCountTitle.Size = New System.Drawing.Size(42, 22)
        Me.lblBidCountTitle.TabIndex = 0
        Me.lblBidCountTitle.Text = "Label1"
        Me.lblBidCountTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblLockedSecAmountValue)
        Me.Panel1.Controls.Add(Me.lblLockedSecAmount)
        Me.Panel1.Controls.Add(Me.lblFreeCashValue)
        Me.Panel1.Controls.Add(Me.lblFreeCash)
        Me.Panel1.Controls.Add(Me.lblSecurityAmountValue)
        Me.Panel1.Controls.Add(Me.lblSecurityAmount)
        Me.Panel1.Controls.Add(Me.picSecurityIcon)
        Me.Panel1.Controls.Add(Me.lblSecurityName)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(764, 62)
        Me.Panel1.TabIndex = 12
        '
        'lblLockedSecAmountValue
        '
        Me.lblLockedSecAmountValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLockedSecAmountValue.Location = New System.Drawing.Point(626, 21)
        Me.lblLockedSecAmountValue.Name = "lblLockedSecAmountValue"
        Me.lblLockedSecAmountValue.Size = New System.Drawing.Size(127, 20)
        Me.lblLockedSecAmountValue.TabIndex = 11
        Me.lblLockedSecAmountValue.Text = "0"
        Me.lblLockedSecAmountValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLockedSecAmount
        '
        Me.lblLockedSecAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLockedSecAmount.Location = New System.Drawing.Point(244, 24)
        Me.lblLockedSecAmount.Name = "lblLockedSecAmount"
        Me.lblLockedSecAmount.Size = New System.Drawing.Size(342, 16)
        Me.lblLockedSecAmount.TabIndex = 10
        Me.lblLockedSecAmount.Text = "Label8"
        Me.lblLockedSecAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFreeCashValue
        '
        Me.lblFreeCashValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblFreeCashValue.Location = New System.Drawing.Point(622, 40)
        Me.lblFreeCashValue.Name = "lblFreeCashValue"
        Me.lblFreeCashValue.Size = New System.Drawing.Size(131, 20)
        Me.lblFreeCashValue.TabIndex = 9
        Me.lblFreeCashValue.Text = "0.00"
        Me.lblFreeCashValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFreeCash
        '
        Me.lblFreeCash.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblFreeCash.Location = New System.Drawing.Point(244, 43)
        Me.lblFreeCash.Name = "lblFreeCash"
        Me.lblFreeCash.Size = New System.Drawing.Size(342, 16)
        Me.lblFreeCash.TabIndex = 8
        Me.lblFreeCash.Text = "Label10"
        Me.lblFreeCash.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSecurityAmountValue
        '
        Me.lblSecurityAmountValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSecurityAmountValue.Location = New System.Drawing.Point(626, 2)
        Me.lblSecurityAmountValue.Name = "lblSecurityAmountValue"
        Me.lblSecurityAmountValue.Size = New System.Drawing.Size(127, 20)
        Me.lblSecurityAmountValue.TabIndex = 7
        Me.lblSecurityAmountValue.Text = "0"
        Me.lblSecurityAmountValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSecurityAmount
        '
        Me.lblSecurityAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSecurityAmount.Location = New System.Drawing.Point(244, 5)
        Me.lblSecurityAmount.Name = "lblSecurityAmount"
        Me.lblSecurityAmount.Size = New System.Drawing.Size(342, 16)
        Me.lblSecurityAmount.TabIndex = 6
        Me.lblSecurityAmount.Text = "Label8"
        Me.lblSecurityAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'picSecurityIcon
        '
        Me.picSecurityIcon.Location = New System.Drawing.Point(8, 13)
        Me.picSecurityIcon.Name = "picSecurityIcon"
        Me.picSecurityIcon.Size = New System.Drawing.Size(32, 32)
        Me.picSecurityIcon.TabIndex = 3
        Me.picSecurityIcon.TabStop = False
        '
        'lblSecurityName
        '
        Me.lblSecurityName.AutoSize = True
        Me.lblSecurityName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSecurityName.Location = New System.Drawing.Point(46, 13)
        Me.lblSecurityName.Name = "lblSecurityName"
        Me.lblSecurityName.Size = New System.Drawing.Size(72, 24)
        Me.lblSecurityName.TabIndex = 2
        Me.lblSecurityName.Text = "Label1"
        '
        'pnlButtonsBuySell
        '
        Me.pnlButtonsBuySell.Controls.Add(Me.btnOrderCancel)
        Me.pnlButtonsBuySell.Controls.Add(Me.btnOrderAccept)
        Me.pnlButtonsBuySell.Controls.Add(Me.btnBuy)
        Me.pnlButtonsBuySell.Controls.Add(Me.btnSell)
        Me.pnlButtonsBuySell.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtonsBuySell.Location = New System.Drawing.Point(0, 673)
        Me.pnlButtonsBuySell.Name = "pnlButtonsBuySell"
        Me.pnlButtonsBuySell.Size = New System.Drawing.Size(764, 51)
        Me.pnlButtonsBuySell.TabIndex = 14
        '
        'btnOrderCancel
        '
        Me.btnOrderCancel.BackColor = System.Drawing.Color.Salmon
        Me.btnOrderCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnOrderCancel.Location = New System.Drawing.Point(385, 3)
        Me.btnOrderCancel.Name = "btnOrderCancel"
        Me.btnOrderCancel.Size = New System.Drawing.Size(150, 43)
        Me.btnOrderCancel.TabIndex = 15
        Me.btnOrderCancel.Text = "Cancel"
        Me.btnOrderCancel.UseVisualStyleBackColor = False
        '
        'btnOrderAccept
        '
        Me.btnOrderAccept.BackColor = System.Drawing.Color.SkyBlue
        Me.btnOrderAccept.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnOrderAccept.Location = New System.Drawing.Point(229, 4)
        Me.btnOrderAccept.Name = "btnOrderAccept"
        Me.btnOrderAccept.Size = New System.Drawing.Size(150, 43)
        Me.btnOrderAccept.TabIndex = 14
        Me.btnOrderAccept.Text = "Accept"
        Me.btnOrderAccept.UseVisualStyleBackColor = False
        '
        'btnBuy
        '
        Me.btnBuy.BackColor = System.Drawing.Color.SkyBlue
        Me.btnBuy.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnBuy.Location = New System.Drawing.Point(385, 3)
        Me.btnBuy.Name = "btnBuy"
        Me.btnBuy.Size = New System.Drawing.Size(150, 43)
        Me.btnBuy.TabIndex = 13
        Me.btnBuy.Text = "Buy"
        Me.btnBuy.UseVisualStyleBackColor = False
        '
        'btnSell
        '
        Me.btnSell.BackColor = System.Drawing.Color.Salmon
        Me.btnSell.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnSell.Location = New System.Drawing.Point(229, 3)
        Me.btnSell.Name = "btnSell"
        Me.btnSell.Size = New System.Drawing.Size(150, 43)
        Me.btnSell.TabIndex = 12
        Me.btnSell.Text = "Sell"
        Me.btnSell.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Enabled = False
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 724)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(764, 22)
        Me.StatusStrip1.TabIndex = 15
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'chbCloseForm
        '
        Me.chbCloseForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chbCloseForm.AutoSize = True
        Me.chbCloseForm.Checked = True
        Me.chbCloseForm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbCloseForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.chbCloseForm.Location = New System.Drawing.Point(3, 729)
        Me.chbCloseForm.Name = "chbCloseForm"
        Me.chbCloseForm.Size = New System.Drawing.Size(196, 17)
        Me.chbCloseForm.TabIndex = 16
        Me.chbCloseForm.Text = "Close form after order sending"
        Me.chbCloseForm.UseVisualStyleBackColor = True
        '
        'pnlParamsAndConditions
        '
        Me.pnlParamsAndConditions.Controls.Add(Me.ctrOrderConditionsControl)
        Me.pnlParamsAndConditions.Controls.Add(Me.pnlConditionsHeader)
        Me.pnlParamsAndConditions.Controls.Add(Me.pnlParamsTP)
        Me.pnlParamsAndConditions.Controls.Add(Me.pnlParamsSL)
        Me.pnlParamsAndConditions.Controls.Add(Me.pnlDates)
        Me.pnlParamsAndConditions.Controls.Add(Me.pnlTimeInForce)
        Me.pnlParamsAndConditions.Controls.Add(Me.pnlOtherParams)
        Me.pnlParamsAndConditions.Controls.Add(Me.pnlPrice)
        Me.pnlParamsAndConditions.Controls.Add(Me.pnlAmount)
        Me.pnlParamsAndConditions.Controls.Add(Me.CtrHorizontalLine1)
        Me.pnlParamsAndConditions.Controls.Add(Me.pnlOrderType)
        Me.pnlParamsAndConditions.Controls.Add(Me.pnlParamsHeader)
        Me.pnlParamsAndConditions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlParamsAndConditions.Location = New System.Drawing.Point(0, 160)
        Me.pnlParamsAndConditions.Name = "pnlParamsAndConditions"
        Me.pnlParamsAndConditions.Size = New System.Drawing.Size(764, 513)
        Me.pnlParamsAndConditions.TabIndex = 19
        '
        'pnlConditionsHeader
        '
        Me.pnlConditionsHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConditionsHeader.Location = New System.Drawing.Point(0, 278)
        Me.pnlConditionsHeader.Name = "pnlConditionsHeader"
        Me.pnlConditionsHeader.Size = New System.Drawing.Size(764, 23)
        Me.pnlConditionsHeader.TabIndex = 59
        '
        'pnlParamsTP
        '
        Me.pnlParamsTP.BackColor = System.Drawing.SystemColors.Control
        Me.pnlParamsTP.Controls.Add(Me.lblLimitTakeProfitOrderType)
        Me.pnlParamsTP.Controls.Add(Me.numTakeProfitLimit)
        Me.pnlParamsTP.Controls.Add(Me.numTakeProfitActivation)
        Me.pnlParamsTP.Controls.Add(Me.lblLimitTakeProfit)
        Me.pnlParamsTP.Controls.Add(Me.pnlTPOrderTypeError)
        Me.pnlParamsTP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlParamsTP.ForeColor = System.Drawing.Color.Black
        Me.pnlParamsTP.Location = New System.Drawing.Point(0, 247)
        Me.pnlParamsTP.Name = "pnlParamsTP"
        Me.pnlParamsTP.Size = New System.Drawing.Size(764, 31)
        Me.pnlParamsTP.TabIndex = 7
        '
        'lblLimitTakeProfitOrderType
        '
        Me.lblLimitTakeProfitOrderType.BackColor = System.Drawing.Color.Transparent
        Me.lblLimitTakeProfitOrderType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLimitTakeProfitOrderType.ForeColor = System.Drawing.Color.Black
        Me.lblLimitTakeProfitOrderType.Location = New System.Drawing.Point(267, 6)
        Me.lblLimitTakeProfitOrderType.Name = "lblLimitTakeProfitOrderType"
        Me.lblLimitTakeProfitOrderType.Size = New System.Drawing.Size(109, 21)
        Me.lblLimitTakeProfitOrderType.TabIndex = 29
        Me.lblLimitTakeProfitOrderType.Text = "Realizacja jako:"
        Me.lblLimitTakeProfitOrderType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numTakeProfitLimit
        '
        Me.numTakeProfitLimit.DecimalPlaces = 2
        Me.numTakeProfitLimit.Enabled = False
        Me.numTakeProfitLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numTakeProfitLimit.Location = New System.Drawing.Point(520, 5)
        Me.numTakeProfitLimit.Maximum = New Decimal(New Integer() {9000, 0, 0, 0})
        Me.numTakeProfitLimit.Name = "numTakeProfitLimit"
        Me.numTakeProfitLimit.Size = New System.Drawing.Size(121, 22)
        Me.numTakeProfitLimit.TabIndex = 2
        Me.numTakeProfitLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numTakeProfitActivation
        '
        Me.numTakeProfitActivation.DecimalPlaces = 2
        Me.numTakeProfitActivation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numTakeProfitActivation.Location = New System.Drawing.Point(140, 5)
        Me.numTakeProfitActivation.Maximum = New Decimal(New Integer() {9000, 0, 0, 0})
        Me.numTakeProfitActivation.Name = "numTakeProfitActivation"
        Me.numTakeProfitActivation.Size = New System.Drawing.Size(121, 22)
        Me.numTakeProfitActivation.TabIndex = 0
        Me.numTakeProfitActivation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLimitTakeProfit
        '
        Me.lblLimitTakeProfit.BackColor = System.Drawing.Color.Transparent
        Me.lblLimitTakeProfit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLimitTakeProfit.ForeColor = System.Drawing.Color.Black
        Me.lblLimitTakeProfit.Location = New System.Drawing.Point(9, 6)
        Me.lblLimitTakeProfit.Name = "lblLimitTakeProfit"
        Me.lblLimitTakeProfit.Size = New System.Drawing.Size(130, 21)
        Me.lblLimitTakeProfit.TabIndex = 26
        Me.lblLimitTakeProfit.Text = "Label4"
        Me.lblLimitTakeProfit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlTPOrderTypeError
        '
        Me.pnlTPOrderTypeError.Controls.Add(Me.cmbTakeProfitOrderType)
        Me.pnlTPOrderTypeError.Location = New System.Drawing.Point(394, 2)
        Me.pnlTPOrderTypeError.Name = "pnlTPOrderTypeError"
        Me.pnlTPOrderTypeError.Size = New System.Drawing.Size(123, 28)
        Me.pnlTPOrderTypeError.TabIndex = 1
        '
        'cmbTakeProfitOrderType
        '
        Me.cmbTakeProfitOrderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTakeProfitOrderType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbTakeProfitOrderType.FormattingEnabled = True
        Me.cmbTakeProfitOrderType.Location = New System.Drawing.Point(2, 2)
        Me.cmbTakeProfitOrderType.Name = "cmbTakeProfitOrderType"
        Me.cmbTakeProfitOrderType.Size = New System.Drawing.Size(119, 24)
        Me.cmbTakeProfitOrderType.TabIndex = 1
        '
        'pnlParamsSL
        '
        Me.pnlParamsSL.BackColor = System.Drawing.SystemColors.Control
        Me.pnlParamsSL.Controls.Add(Me.lblLimitStopLossOrderType)
        Me.pnlParamsSL.Controls.Add(Me.numStopLossLimit)
        Me.pnlParamsSL.Controls.Add(Me.numStopLossActivation)
        Me.pnlParamsSL.Controls.Add(Me.lblLimitStopLoss)
        Me.pnlParamsSL.Controls.Add(Me.pnlSLOrderTypeError)
        Me.pnlParamsSL.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlParamsSL.ForeColor = System.Drawing.Color.Black
        Me.pnlParamsSL.Location = New System.Drawing.Point(0, 216)
        Me.pnlParamsSL.Name = "pnlParamsSL"
        Me.pnlParamsSL.Size = New System.Drawing.Size(764, 31)
        Me.pnlParamsSL.TabIndex = 6
        '
        'lblLimitStopLossOrderType
        '
        Me.lblLimitStopLossOrderType.BackColor = System.Drawing.Color.Transparent
        Me.lblLimitStopLossOrderType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLimitStopLossOrderType.ForeColor = System.Drawing.Color.Black
        Me.lblLimitStopLossOrderType.Location = New System.Drawing.Point(267, 6)
        Me.lblLimitStopLossOrderType.Name = "lblLimitStopLossOrderType"
        Me.lblLimitStopLossOrderType.Size = New System.Drawing.Size(109, 21)
        Me.lblLimitStopLossOrderType.TabIndex = 28
        Me.lblLimitStopLossOrderType.Text = "Realizacja jako:"
        Me.lblLimitStopLossOrderType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numStopLossLimit
        '
        Me.numStopLossLimit.DecimalPlaces = 2
        Me.numStopLossLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numStopLossLimit.Location = New System.Drawing.Point(520, 5)
        Me.numStopLossLimit.Maximum = New Decimal(New Integer() {9000, 0, 0, 0})
        Me.numStopLossLimit.Name = "numStopLossLimit"
        Me.numStopLossLimit.Size = New System.Drawing.Size(121, 22)
        Me.numStopLossLimit.TabIndex = 3
        Me.numStopLossLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numStopLossActivation
        '
        Me.numStopLossActivation.DecimalPlaces = 2
        Me.numStopLossActivation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numStopLossActivation.Location = New System.Drawing.Point(140, 5)
        Me.numStopLossActivation.Maximum = New Decimal(New Integer() {9000, 0, 0, 0})
        Me.numStopLossActivation.Name = "numStopLossActivation"
        Me.numStopLossActivation.Size = New System.Drawing.Size(121, 22)
        Me.numStopLossActivation.TabIndex = 0
        Me.numStopLossActivation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLimitStopLoss
        '
        Me.lblLimitStopLoss.BackColor = System.Drawing.Color.Transparent
        Me.lblLimitStopLoss.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLimitStopLoss.ForeColor = System.Drawing.Color.Black
        Me.lblLimitStopLoss.Location = New System.Drawing.Point(9, 6)
        Me.lblLimitStopLoss.Name = "lblLimitStopLoss"
        Me.lblLimitStopLoss.Size = New System.Drawing.Size(130, 21)
        Me.lblLimitStopLoss.TabIndex = 26
        Me.lblLimitStopLoss.Text = "Label4"
        Me.lblLimitStopLoss.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlSLOrderTypeError
        '
        Me.pnlSLOrderTypeError.Controls.Add(Me.cmbStopLossOrderType)
        Me.pnlSLOrderTypeError.Location = New System.Drawing.Point(394, 2)
        Me.pnlSLOrderTypeError.Name = "pnlSLOrderTypeError"
        Me.pnlSLOrderTypeError.Size = New System.Drawing.Size(123, 28)
        Me.pnlSLOrderTypeError.TabIndex = 1
        '
        'cmbStopLossOrderType
        '
        Me.cmbStopLossOrderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStopLossOrderType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbStopLossOrderType.FormattingEnabled = True
        Me.cmbStopLossOrderType.Location = New System.Drawing.Point(2, 2)
        Me.cmbStopLossOrderType.Name = "cmbStopLossOrderType"
        Me.cmbStopLossOrderType.Size = New System.Drawing.Size(119, 24)
        Me.cmbStopLossOrderType.TabIndex = 0
        '
        'pnlDates
        '
        Me.pnlDates.BackColor = System.Drawing.SystemColors.Control
        Me.pnlDates.Controls.Add(Me.txtNextSess)
        Me.pnlDates.Controls.Add(Me.dtDateTimeStartEnd)
        Me.pnlDates.Controls.Add(Me.lblDates)
        Me.pnlDates.Controls.Add(Me.dtDateBegin)
        Me.pnlDates.Controls.Add(Me.dtDateEnd)
        Me.pnlDates.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDates.ForeColor = System.Drawing.Color.Black
        Me.pnlDates.Location = New System.Drawing.Point(0, 185)
        Me.pnlDates.Name = "pnlDates"
        Me.pnlDates.Size = New System.Drawing.Size(764, 31)
        Me.pnlDates.TabIndex = 5
        '
        'txtNextSess
        '
        Me.txtNextSess.Location = New System.Drawing.Point(648, 3)
        Me.txtNextSess.Name = "txtNextSess"
        Me.txtNextSess.Size = New System.Drawing.Size(121, 20)
        Me.txtNextSess.TabIndex = 43
        '
        'dtDateTimeStartEnd
        '
        Me.dtDateTimeStartEnd.CustomFormat = "yyyy-MM-dd HH:mm"
        Me.dtDateTimeStartEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dtDateTimeStartEnd.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtDateTimeStartEnd.Location = New System.Drawing.Point(394, 3)
        Me.dtDateTimeStartEnd.Name = "dtDateTimeStartEnd"
        Me.dtDateTimeStartEnd.Size = New System.Drawing.Size(248, 22)
        Me.dtDateTimeStartEnd.TabIndex = 4
        '
        'lblDates
        '
        Me.lblDates.BackColor = System.Drawing.Color.Transparent
        Me.lblDates.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblDates.ForeColor = System.Drawing.Color.Black
        Me.lblDates.Location = New System.Drawing.Point(9, 6)
        Me.lblDates.Name = "lblDates"
        Me.lblDates.Size = New System.Drawing.Size(130, 21)
        Me.lblDates.TabIndex = 42
        Me.lblDates.Text = "Label5"
        Me.lblDates.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtDateBegin
        '
        Me.dtDateBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dtDateBegin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDateBegin.Location = New System.Drawing.Point(140, 3)
        Me.dtDateBegin.Name = "dtDateBegin"
        Me.dtDateBegin.Size = New System.Drawing.Size(121, 22)
        Me.dtDateBegin.TabIndex = 0
        '
        'dtDateEnd
        '
        Me.dtDateEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dtDateEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDateEnd.Location = New System.Drawing.Point(267, 3)
        Me.dtDateEnd.Name = "dtDateEnd"
        Me.dtDateEnd.Size = New System.Drawing.Size(121, 22)
        Me.dtDateEnd.TabIndex = 1
        '
        'pnlTimeInForce
        '
        Me.pnlTimeInForce.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTimeInForce.Controls.Add(Me.cmbTimeInForce)
        Me.pnlTimeInForce.Controls.Add(Me.lblTimeInForce)
        Me.pnlTimeInForce.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTimeInForce.ForeColor = System.Drawing.Color.Black
        Me.pnlTimeInForce.Location = New System.Drawing.Point(0, 154)
        Me.pnlTimeInForce.Name = "pnlTimeInForce"
        Me.pnlTimeInForce.Size = New System.Drawing.Size(764, 31)
        Me.pnlTimeInForce.TabIndex = 4
        '
        'lblTimeInForce
        '
        Me.lblTimeInForce.BackColor = System.Drawing.Color.Transparent
        Me.lblTimeInForce.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblTimeInForce.ForeColor = System.Drawing.Color.Black
        Me.lblTimeInForce.Location = New System.Drawing.Point(9, 6)
        Me.lblTimeInForce.Name = "lblTimeInForce"
        Me.lblTimeInForce.Size = New System.Drawing.Size(130, 21)
        Me.lblTimeInForce.TabIndex = 32
        Me.lblTimeInForce.Text = "Label12"
        Me.lblTimeInForce.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlOtherParams
        '
        Me.pnlOtherParams.BackColor = System.Drawing.SystemColors.Control
        Me.pnlOtherParams.Controls.Add(Me.pnlTSOrderTypeError)
        Me.pnlOtherParams.Controls.Add(Me.numDelay)
        Me.pnlOtherParams.Controls.Add(Me.lblTSOrderType)
        Me.pnlOtherParams.Controls.Add(Me.numTSLimit)
        Me.pnlOtherParams.Controls.Add(Me.cmbTSAlg)
        Me.pnlOtherParams.Controls.Add(Me.numTakeProfit)
        Me.pnlOtherParams.Controls.Add(Me.numStopLoss)
        Me.pnlOtherParams.Controls.Add(Me.lblOtherParams)
        Me.pnlOtherParams.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOtherParams.ForeColor = System.Drawing.Color.Black
        Me.pnlOtherParams.Location = New System.Drawing.Point(0, 123)
        Me.pnlOtherParams.Name = "pnlOtherParams"
        Me.pnlOtherParams.Size = New System.Drawing.Size(764, 31)
        Me.pnlOtherParams.TabIndex = 3
        '
        'pnlTSOrderTypeError
        '
        Me.pnlTSOrderTypeError.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTSOrderTypeError.Controls.Add(Me.cmbTrailingStopOrderType)
        Me.pnlTSOrderTypeError.Location = New System.Drawing.Point(520, 2)
        Me.pnlTSOrderTypeError.Name = "pnlTSOrderTypeError"
        Me.pnlTSOrderTypeError.Size = New System.Drawing.Size(125, 28)
        Me.pnlTSOrderTypeError.TabIndex = 3
        '
        'cmbTrailingStopOrderType
        '
        Me.cmbTrailingStopOrderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTrailingStopOrderType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbTrailingStopOrderType.FormattingEnabled = True
        Me.cmbTrailingStopOrderType.Location = New System.Drawing.Point(2, 2)
        Me.cmbTrailingStopOrderType.Name = "cmbTrailingStopOrderType"
        Me.cmbTrailingStopOrderType.Size = New System.Drawing.Size(121, 24)
        Me.cmbTrailingStopOrderType.TabIndex = 36
        '
        'numDelay
        '
        Me.numDelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numDelay.Location = New System.Drawing.Point(520, 5)
        Me.numDelay.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numDelay.Name = "numDelay"
        Me.numDelay.Size = New System.Drawing.Size(106, 22)
        Me.numDelay.TabIndex = 3
        Me.numDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTSOrderType
        '
        Me.lblTSOrderType.BackColor = System.Drawing.Color.Transparent
        Me.lblTSOrderType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblTSOrderType.ForeColor = System.Drawing.Color.Black
        Me.lblTSOrderType.Location = New System.Drawing.Point(394, 6)
        Me.lblTSOrderType.Name = "lblTSOrderType"
        Me.lblTSOrderType.Size = New System.Drawing.Size(105, 21)
        Me.lblTSOrderType.TabIndex = 32
        Me.lblTSOrderType.Text = "Realizacja jako:"
        Me.lblTSOrderType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numTSLimit
        '
        Me.numTSLimit.DecimalPlaces = 2
        Me.numTSLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numTSLimit.Location = New System.Drawing.Point(648, 6)
        Me.numTSLimit.Maximum = New Decimal(New Integer() {9000, 0, 0, 0})
        Me.numTSLimit.Name = "numTSLimit"
        Me.numTSLimit.Size = New System.Drawing.Size(106, 22)
        Me.numTSLimit.TabIndex = 4
        Me.numTSLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numTakeProfit
        '
        Me.numTakeProfit.DecimalPlaces = 2
        Me.numTakeProfit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numTakeProfit.Location = New System.Drawing.Point(267, 5)
        Me.numTakeProfit.Maximum = New Decimal(New Integer() {9000, 0, 0, 0})
        Me.numTakeProfit.Name = "numTakeProfit"
        Me.numTakeProfit.Size = New System.Drawing.Size(121, 22)
        Me.numTakeProfit.TabIndex = 1
        Me.numTakeProfit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numStopLoss
        '
        Me.numStopLoss.DecimalPlaces = 2
        Me.numStopLoss.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numStopLoss.Location = New System.Drawing.Point(140, 5)
        Me.numStopLoss.Maximum = New Decimal(New Integer() {9000, 0, 0, 0})
        Me.numStopLoss.Name = "numStopLoss"
        Me.numStopLoss.Size = New System.Drawing.Size(121, 22)
        Me.numStopLoss.TabIndex = 0
        Me.numStopLoss.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOtherParams
        '
        Me.lblOtherParams.BackColor = System.Drawing.Color.Transparent
        Me.lblOtherParams.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblOtherParams.ForeColor = System.Drawing.Color.Black
        Me.lblOtherParams.Location = New System.Drawing.Point(9, 6)
        Me.lblOtherParams.Name = "lblOtherParams"
        Me.lblOtherParams.Size = New System.Drawing.Size(130, 21)
        Me.lblOtherParams.TabIndex = 26
        Me.lblOtherParams.Text = "Label4"
        Me.lblOtherParams.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlPrice
        '
        Me.pnlPrice.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPrice.Controls.Add(Me.lblPriceLimitType)
        Me.pnlPrice.Controls.Add(Me.numPriceLimit)
        Me.pnlPrice.Controls.Add(Me.lblPrice)
        Me.pnlPrice.Controls.Add(Me.numPriceActivation)
        Me.pnlPrice.Controls.Add(Me.pnlLimitStopOrderTypeError)
        Me.pnlPrice.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPrice.ForeColor = System.Drawing.Color.Black
        Me.pnlPrice.Location = New System.Drawing.Point(0, 92)
        Me.pnlPrice.Name = "pnlPrice"
        Me.pnlPrice.Size = New System.Drawing.Size(764, 31)
        Me.pnlPrice.TabIndex = 2
        '
        'lblPriceLimitType
        '
        Me.lblPriceLimitType.BackColor = System.Drawing.Color.Transparent
        Me.lblPriceLimitType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPriceLimitType.ForeColor = System.Drawing.Color.Black
        Me.lblPriceLimitType.Location = New System.Drawing.Point(394, 5)
        Me.lblPriceLimitType.Name = "lblPriceLimitType"
        Me.lblPriceLimitType.Size = New System.Drawing.Size(120, 21)
        Me.lblPriceLimitType.TabIndex = 33
        Me.lblPriceLimitType.Text = "Realizacja jako:"
        Me.lblPriceLimitType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPriceLimitType.Visible = False
        '
        'numPriceLimit
        '
        Me.numPriceLimit.DecimalPlaces = 2
        Me.numPriceLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numPriceLimit.Location = New System.Drawing.Point(140, 5)
        Me.numPriceLimit.Maximum = New Decimal(New Integer() {9000, 0, 0, 0})
        Me.numPriceLimit.Name = "numPriceLimit"
        Me.numPriceLimit.Size = New System.Drawing.Size(121, 22)
        Me.numPriceLimit.TabIndex = 0
        Me.numPriceLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPrice
        '
        Me.lblPrice.BackColor = System.Drawing.Color.Transparent
        Me.lblPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPrice.ForeColor = System.Drawing.Color.Black
        Me.lblPrice.Location = New System.Drawing.Point(9, 6)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(130, 21)
        Me.lblPrice.TabIndex = 29
        Me.lblPrice.Text = "Label6"
        Me.lblPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numPriceActivation
        '
        Me.numPriceActivation.DecimalPlaces = 2
        Me.numPriceActivation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numPriceActivation.Location = New System.Drawing.Point(267, 5)
        Me.numPriceActivation.Maximum = New Decimal(New Integer() {9000, 0, 0, 0})
        Me.numPriceActivation.Name = "numPriceActivation"
        Me.numPriceActivation.Size = New System.Drawing.Size(121, 22)
        Me.numPriceActivation.TabIndex = 1
        Me.numPriceActivation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlLimitStopOrderTypeError
        '
        Me.pnlLimitStopOrderTypeError.Controls.Add(Me.cmbLimitStopOrderType)
        Me.pnlLimitStopOrderTypeError.Location = New System.Drawing.Point(520, 2)
        Me.pnlLimitStopOrderTypeError.Name = "pnlLimitStopOrderTypeError"
        Me.pnlLimitStopOrderTypeError.Size = New System.Drawing.Size(125, 28)
        Me.pnlLimitStopOrderTypeError.TabIndex = 35
        '
        'cmbLimitStopOrderType
        '
        Me.cmbLimitStopOrderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLimitStopOrderType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbLimitStopOrderType.FormattingEnabled = True
        Me.cmbLimitStopOrderType.Location = New System.Drawing.Point(2, 2)
        Me.cmbLimitStopOrderType.Name = "cmbLimitStopOrderType"
        Me.cmbLimitStopOrderType.Size = New System.Drawing.Size(121, 24)
        Me.cmbLimitStopOrderType.TabIndex = 35
        '
        'pnlAmount
        '
        Me.pnlAmount.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAmount.Controls.Add(Me.numSecurityAmountRevealed)
        Me.pnlAmount.Controls.Add(Me.numSecurityAmountMin)
        Me.pnlAmount.Controls.Add(Me.numSecurityAmount)
        Me.pnlAmount.Controls.Add(Me.lblAmount)
        Me.pnlAmount.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAmount.ForeColor = System.Drawing.Color.Black
        Me.pnlAmount.Location = New System.Drawing.Point(0, 61)
        Me.pnlAmount.Name = "pnlAmount"
        Me.pnlAmount.Size = New System.Drawing.Size(764, 31)
        Me.pnlAmount.TabIndex = 1
        '
        'numSecurityAmountRevealed
        '
        Me.numSecurityAmountRevealed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numSecurityAmountRevealed.Location = New System.Drawing.Point(394, 5)
        Me.numSecurityAmountRevealed.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.numSecurityAmountRevealed.Name = "numSecurityAmountRevealed"
        Me.numSecurityAmountRevealed.Size = New System.Drawing.Size(120, 22)
        Me.numSecurityAmountRevealed.TabIndex = 2
        Me.numSecurityAmountRevealed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numSecurityAmountMin
        '
        Me.numSecurityAmountMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numSecurityAmountMin.Location = New System.Drawing.Point(267, 5)
        Me.numSecurityAmountMin.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.numSecurityAmountMin.Name = "numSecurityAmountMin"
        Me.numSecurityAmountMin.Size = New System.Drawing.Size(121, 22)
        Me.numSecurityAmountMin.TabIndex = 1
        Me.numSecurityAmountMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numSecurityAmount
        '
        Me.numSecurityAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numSecurityAmount.Location = New System.Drawing.Point(140, 5)
        Me.numSecurityAmount.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.numSecurityAmount.Name = "numSecurityAmount"
        Me.numSecurityAmount.Size = New System.Drawing.Size(121, 22)
        Me.numSecurityAmount.TabIndex = 0
        Me.numSecurityAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAmount
        '
        Me.lblAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAmount.ForeColor = System.Drawing.Color.Black
        Me.lblAmount.Location = New System.Drawing.Point(9, 6)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(130, 21)
        Me.lblAmount.TabIndex = 22
        Me.lblAmount.Text = "Label1"
        Me.lblAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlOrderType
        '
        Me.pnlOrderType.Controls.Add(Me.lblAccount)
        Me.pnlOrderType.Controls.Add(Me.btnOrderInfo)
        Me.pnlOrderType.Controls.Add(Me.cmbOrderType)
        Me.pnlOrderType.Controls.Add(Me.lblOrderType)
        Me.pnlOrderType.Controls.Add(Me.pnlAccountError)
        Me.pnlOrderType.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOrderType.ForeColor = System.Drawing.Color.Black
        Me.pnlOrderType.Location = New System.Drawing.Point(0, 23)
        Me.pnlOrderType.Name = "pnlOrderType"
        Me.pnlOrderType.Size = New System.Drawing.Size(764, 31)
        Me.pnlOrderType.TabIndex = 0
        '
        'lblAccount
        '
        Me.lblAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAccount.Location = New System.Drawing.Point(452, 8)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(119, 16)
        Me.lblAccount.TabIndex = 5
        Me.lblAccount.Text = "Account:"
        Me.lblAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnOrderInfo
        '
        Me.btnOrderInfo.Image = CType(resources.GetObject("btnOrderInfo.Image"), System.Drawing.Image)
        Me.btnOrderInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOrderInfo.Location = New System.Drawing.Point(394, 5)
        Me.btnOrderInfo.Name = "btnOrderInfo"
        Me.btnOrderInfo.Size = New System.Drawing.Size(24, 24)
        Me.btnOrderInfo.TabIndex = 3
        Me.btnOrderInfo.UseVisualStyleBackColor = True
        '
        'lblOrderType
        '
        Me.lblOrderType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblOrderType.Location = New System.Drawing.Point(2, 8)
        Me.lblOrderType.Name = "lblOrderType"
        Me.lblOrderType.Size = New System.Drawing.Size(137, 16)
        Me.lblOrderType.TabIndex = 0
        Me.lblOrderType.Text = "Order:"
        Me.lblOrderType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlAccountError
        '
        Me.pnlAccountError.Controls.Add(Me.cmbAccount)
        Me.pnlAccountError.Location = New System.Drawing.Point(575, 1)
        Me.pnlAccountError.Name = "pnlAccountError"
        Me.pnlAccountError.Size = New System.Drawing.Size(177, 28)
        Me.pnlAccountError.TabIndex = 6
        '
        'cmbAccount
        '
        Me.cmbAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbAccount.FormattingEnabled = True
        Me.cmbAccount.Location = New System.Drawing.Point(2, 2)
        Me.cmbAccount.Name = "cmbAccount"
        Me.cmbAccount.Size = New System.Drawing.Size(173, 24)
        Me.cmbAccount.TabIndex = 5
        '
        'pnlParamsHeader
        '
        Me.pnlParamsHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlParamsHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlParamsHeader.Name = "pnlParamsHeader"
        Me.pnlParamsHeader.Size = New System.Drawing.Size(764, 23)
        Me.pnlParamsHeader.TabIndex = 10
        '
        'ctrOrderConditionsControl
        '
        Me.ctrOrderConditionsControl.AutoScroll = True
        Me.ctrOrderConditionsControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrOrderConditionsControl.Location = New System.Drawing.Point(0, 301)
        Me.ctrOrderConditionsControl.Name = "ctrOrderConditionsControl"
        Me.ctrOrderConditionsControl.Padding = New System.Windows.Forms.Padding(3)
        Me.ctrOrderConditionsControl.Size = New System.Drawing.Size(764, 212)
        Me.ctrOrderConditionsControl.TabIndex = 60
        '
        'cmbTimeInForce
        '
        Me.cmbTimeInForce.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTimeInForce.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTimeInForce.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbTimeInForce.FormattingEnabled = True
        Me.cmbTimeInForce.Location = New System.Drawing.Point(140, 3)
        Me.cmbTimeInForce.Name = "cmbTimeInForce"
        Me.cmbTimeInForce.Size = New System.Drawing.Size(248, 25)
        Me.cmbTimeInForce.TabIndex = 0
        '
        'cmbTSAlg
        '
        Me.cmbTSAlg.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTSAlg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTSAlg.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbTSAlg.FormattingEnabled = True
        Me.cmbTSAlg.Location = New System.Drawing.Point(394, 3)
        Me.cmbTSAlg.Name = "cmbTSAlg"
        Me.cmbTSAlg.Size = New System.Drawing.Size(106, 25)
        Me.cmbTSAlg.TabIndex = 2
        '
        'CtrHorizontalLine1
        '
        Me.CtrHorizontalLine1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CtrHorizontalLine1.Location = New System.Drawing.Point(0, 54)
        Me.CtrHorizontalLine1.Margin = New System.Windows.Forms.Padding(4)
        Me.CtrHorizontalLine1.Name = "CtrHorizontalLine1"
        Me.CtrHorizontalLine1.Size = New System.Drawing.Size(764, 7)
        Me.CtrHorizontalLine1.TabIndex = 49
        '
        'cmbOrderType
        '
        Me.cmbOrderType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOrderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOrderType.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbOrderType.FormattingEnabled = True
        Me.cmbOrderType.Location = New System.Drawing.Point(140, 3)
        Me.cmbOrderType.Name = "cmbOrderType"
        Me.cmbOrderType.Size = New System.Drawing.Size(248, 25)
        Me.cmbOrderType.TabIndex = 0
        '
        'frmNewOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(764, 746)
        Me.Controls.Add(Me.pnlParamsAndConditions)
        Me.Controls.Add(Me.chbCloseForm)
        Me.Controls.Add(Me.pnlButtonsBuySell)
        Me.Controls.Add(Me.gbxQuotes)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewOrder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.gbxQuotes.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picSecurityIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtonsBuySell.ResumeLayout(False)
        Me.pnlParamsAndConditions.ResumeLayout(False)
        Me.pnlParamsTP.ResumeLayout(False)
        CType(Me.numTakeProfitLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTakeProfitActivation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTPOrderTypeError.ResumeLayout(False)
        Me.pnlParamsSL.ResumeLayout(False)
        CType(Me.numStopLossLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numStopLossActivation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSLOrderTypeError.ResumeLayout(False)
        Me.pnlDates.ResumeLayout(False)
        Me.pnlDates.PerformLayout()
        Me.pnlTimeInForce.ResumeLayout(False)
        Me.pnlOtherParams.ResumeLayout(False)
        Me.pnlTSOrderTypeError.ResumeLayout(False)
        CType(Me.numDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTSLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTakeProfit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numStopLoss, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPrice.ResumeLayout(False)
        CType(Me.numPriceLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceActivation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLimitStopOrderTypeError.ResumeLayout(False)
        Me.pnlAmount.ResumeLayout(False)
        CType(Me.numSecurityAmountRevealed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSecurityAmountMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSecurityAmount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOrderType.ResumeLayout(False)
        Me.pnlAccountError.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
