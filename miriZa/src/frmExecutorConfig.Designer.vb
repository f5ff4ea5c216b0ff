<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExecutorConfig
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExecutorConfig))
        Me.lblSeparator = New System.Windows.Forms.Label()
        Me.txtSeparator = New System.Windows.Forms.TextBox()
        Me.lblRefreshDelay = New System.Windows.Forms.Label()
        Me.numRefreshDelay = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblExample = New System.Windows.Forms.Label()
        Me.txtExample = New System.Windows.Forms.TextBox()
        Me.pnlOkCancel = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblFilePath = New System.Windows.Forms.Label()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.btnSelectDirectory = New System.Windows.Forms.Button()
        Me.dgvExecutorElements = New System.Windows.Forms.DataGridView()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.lblUsedElements = New System.Windows.Forms.Label()
        Me.fileOrders = New System.Windows.Forms.OpenFileDialog()
        Me.btnAddElement = New System.Windows.Forms.Button()
        Me.btnRemoveElement = New System.Windows.Forms.Button()
        Me.lblFreeElements = New System.Windows.Forms.Label()
        Me.cmbFreeElements = New miriZa.ComboBoxIcon()
        Me.ttExecutorConfig = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.numRefreshDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOkCancel.SuspendLayout()
        CType(Me.dgvExecutorElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSeparator
        '
        Me.lblSeparator.AutoSize = True
        Me.lblSeparator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSeparator.Location = New System.Drawing.Point(12, 66)
        Me.lblSeparator.Name = "lblSeparator"
        Me.lblSeparator.Size = New System.Drawing.Size(49, 16)
        Me.lblSeparator.TabIndex = 0
        Me.lblSeparator.Text = "Label1"
        '
        'txtSeparator
        '
        Me.txtSeparator.Location = New System.Drawing.Point(109, 63)
        Me.txtSeparator.MaxLength = 1
        Me.txtSeparator.Name = "txtSeparator"
        Me.txtSeparator.Size = New System.Drawing.Size(52, 22)
        Me.txtSeparator.TabIndex = 1
        Me.txtSeparator.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRefreshDelay
        '
        Me.lblRefreshDelay.AutoSize = True
        Me.lblRefreshDelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblRefreshDelay.Location = New System.Drawing.Point(12, 37)
        Me.lblRefreshDelay.Name = "lblRefreshDelay"
        Me.lblRefreshDelay.Size = New System.Drawing.Size(49, 16)
        Me.lblRefreshDelay.TabIndex = 2
        Me.lblRefreshDelay.Text = "Label2"
        '
        'numRefreshDelay
        '
        Me.numRefreshDelay.Location = New System.Drawing.Point(109, 35)
        Me.numRefreshDelay.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numRefreshDelay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRefreshDelay.Name = "numRefreshDelay"
        Me.numRefreshDelay.Size = New System.Drawing.Size(52, 22)
        Me.numRefreshDelay.TabIndex = 2
        Me.numRefreshDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numRefreshDelay.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(167, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "s."
        '
        'lblExample
        '
        Me.lblExample.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblExample.AutoSize = True
        Me.lblExample.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblExample.Location = New System.Drawing.Point(12, 284)
        Me.lblExample.Name = "lblExample"
        Me.lblExample.Size = New System.Drawing.Size(64, 16)
        Me.lblExample.TabIndex = 6
        Me.lblExample.Text = "Example:"
        '
        'txtExample
        '
        Me.txtExample.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtExample.Location = New System.Drawing.Point(0, 303)
        Me.txtExample.Multiline = True
        Me.txtExample.Name = "txtExample"
        Me.txtExample.ReadOnly = True
        Me.txtExample.Size = New System.Drawing.Size(500, 25)
        Me.txtExample.TabIndex = 11
        '
        'pnlOkCancel
        '
        Me.pnlOkCancel.Controls.Add(Me.btnCancel)
        Me.pnlOkCancel.Controls.Add(Me.btnOK)
        Me.pnlOkCancel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlOkCancel.Location = New System.Drawing.Point(0, 328)
        Me.pnlOkCancel.Name = "pnlOkCancel"
        Me.pnlOkCancel.Size = New System.Drawing.Size(500, 43)
        Me.pnlOkCancel.TabIndex = 12
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(259, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Padding = New System.Windows.Forms.Padding(3, 0, 5, 0)
        Me.btnCancel.Size = New System.Drawing.Size(95, 34)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(144, 6)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Padding = New System.Windows.Forms.Padding(3, 0, 20, 0)
        Me.btnOK.Size = New System.Drawing.Size(95, 34)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblFilePath
        '
        Me.lblFilePath.AutoSize = True
        Me.lblFilePath.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblFilePath.Location = New System.Drawing.Point(12, 9)
        Me.lblFilePath.Name = "lblFilePath"
        Me.lblFilePath.Size = New System.Drawing.Size(49, 16)
        Me.lblFilePath.TabIndex = 13
        Me.lblFilePath.Text = "Label2"
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(109, 6)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(356, 22)
        Me.txtFilePath.TabIndex = 3
        '
        'btnSelectDirectory
        '
        Me.btnSelectDirectory.Image = My.Resources.Resources.folder
        Me.btnSelectDirectory.Location = New System.Drawing.Point(471, 5)
        Me.btnSelectDirectory.Name = "btnSelectDirectory"
        Me.btnSelectDirectory.Size = New System.Drawing.Size(25, 25)
        Me.btnSelectDirectory.TabIndex = 4
        Me.btnSelectDirectory.UseVisualStyleBackColor = True
        '
        'dgvExecutorElements
        '
        Me.dgvExecutorElements.AllowUserToAddRows = False
        Me.dgvExecutorElements.AllowUserToDeleteRows = False
        Me.dgvExecutorElements.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvExecutorElements.Location = New System.Drawing.Point(109, 91)
        Me.dgvExecutorElements.Name = "dgvExecutorElements"
        Me.dgvExecutorElements.ReadOnly = True
        Me.dgvExecutorElements.Size = New System.Drawing.Size(356, 135)
        Me.dgvExecutorElements.TabIndex = 5
        '
        'btnUp
        '
        Me.btnUp.Image = My.Resources.Resources.arrow_up
        Me.btnUp.Location = New System.Drawing.Point(471, 125)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(25, 30)
        Me.btnUp.TabIndex = 6
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnDown
        '
        Me.btnDown.Image = My.Resources.Resources.arrow_down
        Me.btnDown.Location = New System.Drawing.Point(471, 160)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(25, 30)
        Me.btnDown.TabIndex = 7
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'lblUsedElements
        '
        Me.lblUsedElements.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblUsedElements.Location = New System.Drawing.Point(12, 91)
        Me.lblUsedElements.Name = "lblUsedElements"
        Me.lblUsedElements.Size = New System.Drawing.Size(91, 135)
        Me.lblUsedElements.TabIndex = 19
        Me.lblUsedElements.Text = "Used Elements:"
        '
        'fileOrders
        '
        Me.fileOrders.FileName = "orders.txt"
        '
        'btnAddElement
        '
        Me.btnAddElement.Image = My.Resources.Resources.add
        Me.btnAddElement.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddElement.Location = New System.Drawing.Point(371, 233)
        Me.btnAddElement.Name = "btnAddElement"
        Me.btnAddElement.Padding = New System.Windows.Forms.Padding(0, 0, 12, 0)
        Me.btnAddElement.Size = New System.Drawing.Size(94, 23)
        Me.btnAddElement.TabIndex = 9
        Me.btnAddElement.Text = "Add"
        Me.btnAddElement.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddElement.UseVisualStyleBackColor = True
        '
        'btnRemoveElement
        '
        Me.btnRemoveElement.Image = My.Resources.Resources.remove
        Me.btnRemoveElement.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRemoveElement.Location = New System.Drawing.Point(371, 260)
        Me.btnRemoveElement.Name = "btnRemoveElement"
        Me.btnRemoveElement.Padding = New System.Windows.Forms.Padding(0, 0, 15, 0)
        Me.btnRemoveElement.Size = New System.Drawing.Size(94, 23)
        Me.btnRemoveElement.TabIndex = 10
        Me.btnRemoveElement.Text = "Remove"
        Me.btnRemoveElement.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRemoveElement.UseVisualStyleBackColor = True
        '
        'lblFreeElements
        '
        Me.lblFreeElements.AutoSize = True
        Me.lblFreeElements.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblFreeElements.Location = New System.Drawing.Point(12, 235)
        Me.lblFreeElements.Name = "lblFreeElements"
        Me.lblFreeElements.Size = New System.Drawing.Size(97, 16)
        Me.lblFreeElements.TabIndex = 24
        Me.lblFreeElements.Text = "Free elements:"
        '
        'cmbFreeElements
        '
        Me.cmbFreeElements.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFreeElements.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFreeElements.FormattingEnabled = True
        Me.cmbFreeElements.Location = New System.Drawing.Point(109, 232)
        Me.cmbFreeElements.Name = "cmbFreeElements"
        Me.cmbFreeElements.Size = New System.Drawing.Size(256, 23)
        Me.cmbFreeElements.TabIndex = 8
        '
        'frmExecutorConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 371)
        Me.Controls.Add(Me.cmbFreeElements)
        Me.Controls.Add(Me.btnRemoveElement)
        Me.Controls.Add(Me.btnAddElement)
        Me.Controls.Add(Me.lblUsedElements)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.dgvExecutorElements)
        Me.Controls.Add(Me.btnSelectDirectory)
        Me.Controls.Add(Me.txtFilePath)
        Me.Controls.Add(Me.lblFilePath)
        Me.Controls.Add(Me.txtExample)
        Me.Controls.Add(Me.lblExample)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.numRefreshDelay)
        Me.Controls.Add(Me.lblRefreshDelay)
        Me.Controls.Add(Me.txtSeparator)
        Me.Controls.Add(Me.lblSeparator)
        Me.Controls.Add(Me.pnlOkCancel)
        Me.Controls.Add(Me.lblFreeElements)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExecutorConfig"
        Me.Text = "frmExecutorConfig"
        CType(Me.numRefreshDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOkCancel.ResumeLayout(False)
        CType(Me.dgvExecutorElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSeparator As System.Windows.Forms.Label
    Friend WithEvents txtSeparator As System.Windows.Forms.TextBox
    Friend WithEvents lblRefreshDelay As System.Windows.Forms.Label
    Friend WithEvents numRefreshDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblExample As System.Windows.Forms.Label
    Friend WithEvents txtExample As System.Windows.Forms.TextBox
    Friend WithEvents pnlOkCancel As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblFilePath As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectDirectory As System.Windows.Forms.Button
    Friend WithEvents dgvExecutorElements As System.Windows.Forms.DataGridView
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents lblUsedElements As System.Windows.Forms.Label
    Friend WithEvents fileOrders As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnAddElement As System.Windows.Forms.Button
    Friend WithEvents btnRemoveElement As System.Windows.Forms.Button
    Friend WithEvents cmbFreeElements As ComboBoxIcon
    Friend WithEvents lblFreeElements As System.Windows.Forms.Label
    Friend WithEvents ttExecutorConfig As System.Windows.Forms.ToolTip
End Class
