Partial Class frmNewOrder
    Inherits System.Windows.Forms.Form

    Friend WithEvents numDelay As NumericUpDown
    Friend WithEvents numTakeProfit As NumericUpDown
    Friend WithEvents numStopLoss As NumericUpDown
    Friend WithEvents lblOtherParams As Label
    Friend WithEvents pnlDates As Panel
    Friend WithEvents txtNextSess As TextBox
    Friend WithEvents dtDateTimeStartEnd As DateTimePicker
    Friend WithEvents lblDates As Label
    Friend WithEvents dtDateBegin As DateTimePicker
    Friend WithEvents dtDateEnd As DateTimePicker
    Friend WithEvents pnlTimeInForce As Panel
    Friend WithEvents cmbTimeInForce As ComboBoxIcon
    Friend WithEvents lblTimeInForce As Label
    Friend WithEvents pnlPrice As Panel
    Friend WithEvents numPriceLimit As NumericUpDown
    Friend WithEvents lblPrice As Label
    Friend WithEvents numPriceActivation As NumericUpDown
    Friend WithEvents pnlAmount As Panel
    Friend WithEvents numSecurityAmountRevealed As NumericUpDown
    Friend WithEvents numSecurityAmountMin As NumericUpDown
    Friend WithEvents numSecurityAmount As NumericUpDown
    Friend WithEvents lblAmount As Label
    Friend WithEvents CtrHorizontalLine1 As ctrHorizontalLine
    Friend WithEvents pnlOrderType As Panel
    Friend WithEvents lblAccount As Label
    Friend WithEvents btnOrderInfo As Button
    Friend WithEvents cmbOrderType As ComboBoxIcon
    Friend WithEvents lblOrderType As Label
    Friend WithEvents pnlAccountError As Panel
    Friend WithEvents cmbAccount As ComboBox
    Friend WithEvents pnlParamsHeader As Panel
    Friend WithEvents lblLockedSecAmountValue As Label
    Friend WithEvents lblLockedSecAmount As Label
    Friend WithEvents lblPriceLimitType As Label
    Friend WithEvents pnlTPOrderTypeError As Panel
    Friend WithEvents cmbTakeProfitOrderType As ComboBox
    Friend WithEvents pnlSLOrderTypeError As Panel
    Friend WithEvents cmbStopLossOrderType As ComboBox
    Friend WithEvents pnlTSOrderTypeError As Panel
    Friend WithEvents cmbTrailingStopOrderType As ComboBox
    Friend WithEvents pnlLimitStopOrderTypeError As Panel
    Friend WithEvents cmbLimitStopOrderType As ComboBox
End Class
