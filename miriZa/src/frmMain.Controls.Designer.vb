Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents ProgramToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splMain As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvSecurities As System.Windows.Forms.DataGridView
    Friend WithEvents cmnuSecurities As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ChooseSecuritiesContextMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbNol3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabOrdersActive As System.Windows.Forms.TabPage
    Friend WithEvents tabLog As System.Windows.Forms.TabPage
    Friend WithEvents rtfLog As System.Windows.Forms.RichTextBox
    Friend WithEvents lblLog As System.Windows.Forms.Label
    Friend WithEvents dgvOrders As System.Windows.Forms.DataGridView
    Friend WithEvents lblOrdersActive As System.Windows.Forms.Label
    Friend WithEvents tabOrdersArchive As System.Windows.Forms.TabPage
    Friend WithEvents dgvOrdersArchive As System.Windows.Forms.DataGridView
    Friend WithEvents tsbSelectionChange As System.Windows.Forms.ToolStripButton
    Friend WithEvents NewOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewOrderContextMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imlIcons As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbOrderModify As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOrderCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNewOrder As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblOrdersArchive As System.Windows.Forms.Label
    Friend WithEvents GuideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbDelArchive As System.Windows.Forms.ToolStripButton
    Friend WithEvents ConfigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExecutorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrExecutor As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbExecutorStart As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbExecutorStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ConditionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditCancelConditionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tslMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmnuOrders As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IDShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IDShowCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgramConfigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsb1Offer As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb2Offers As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb3Offers As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb4Offers As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb5Offers As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OneOfferToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TwoOffersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThreeOffersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FourOffersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FiveOffersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrBlink As System.Windows.Forms.Timer
    Friend WithEvents tmrReconnect As System.Windows.Forms.Timer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
        dgvSecurities.ContextMenuStrip = cmnuSecurities
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
