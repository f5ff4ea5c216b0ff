<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCancelCondition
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCancelCondition))
        Me.pnlCancelCondition = New System.Windows.Forms.Panel
        Me.cmbCancelDependencyType = New System.Windows.Forms.ComboBox
        Me.pnlCancelElementError = New System.Windows.Forms.Panel
        Me.cmbCancelElement = New System.Windows.Forms.ComboBox
        Me.pnlCancelOperatorError = New System.Windows.Forms.Panel
        Me.cmbCancelOperator = New System.Windows.Forms.ComboBox
        Me.pnlCancelValueError = New System.Windows.Forms.Panel
        Me.cmbCancelValue = New System.Windows.Forms.ComboBox
        Me.lblOrderCancelCondition = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.pnlCancelCondition.SuspendLayout()
        Me.pnlCancelElementError.SuspendLayout()
        Me.pnlCancelOperatorError.SuspendLayout()
        Me.pnlCancelValueError.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlCancelCondition
        '
        Me.pnlCancelCondition.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCancelCondition.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pnlCancelCondition.Controls.Add(Me.cmbCancelDependencyType)
        Me.pnlCancelCondition.Controls.Add(Me.pnlCancelElementError)
        Me.pnlCancelCondition.Controls.Add(Me.pnlCancelOperatorError)
        Me.pnlCancelCondition.Controls.Add(Me.pnlCancelValueError)
        Me.pnlCancelCondition.ForeColor = System.Drawing.Color.Black
        Me.pnlCancelCondition.Location = New System.Drawing.Point(6, 29)
        Me.pnlCancelCondition.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlCancelCondition.Name = "pnlCancelCondition"
        Me.pnlCancelCondition.Size = New System.Drawing.Size(667, 35)
        Me.pnlCancelCondition.TabIndex = 46
        '
        'cmbCancelDependencyType
        '
        Me.cmbCancelDependencyType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCancelDependencyType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbCancelDependencyType.FormattingEnabled = True
        Me.cmbCancelDependencyType.Location = New System.Drawing.Point(7, 4)
        Me.cmbCancelDependencyType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbCancelDependencyType.Name = "cmbCancelDependencyType"
        Me.cmbCancelDependencyType.Size = New System.Drawing.Size(157, 24)
        Me.cmbCancelDependencyType.TabIndex = 31
        '
        'pnlCancelElementError
        '
        Me.pnlCancelElementError.Controls.Add(Me.cmbCancelElement)
        Me.pnlCancelElementError.Location = New System.Drawing.Point(170, 2)
        Me.pnlCancelElementError.Name = "pnlCancelElementError"
        Me.pnlCancelElementError.Size = New System.Drawing.Size(161, 28)
        Me.pnlCancelElementError.TabIndex = 35
        '
        'cmbCancelElement
        '
        Me.cmbCancelElement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbCancelElement.FormattingEnabled = True
        Me.cmbCancelElement.Location = New System.Drawing.Point(2, 2)
        Me.cmbCancelElement.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbCancelElement.MaxLength = 250
        Me.cmbCancelElement.Name = "cmbCancelElement"
        Me.cmbCancelElement.Size = New System.Drawing.Size(157, 24)
        Me.cmbCancelElement.TabIndex = 33
        '
        'pnlCancelOperatorError
        '
        Me.pnlCancelOperatorError.Controls.Add(Me.cmbCancelOperator)
        Me.pnlCancelOperatorError.Location = New System.Drawing.Point(335, 2)
        Me.pnlCancelOperatorError.Name = "pnlCancelOperatorError"
        Me.pnlCancelOperatorError.Size = New System.Drawing.Size(161, 28)
        Me.pnlCancelOperatorError.TabIndex = 36
        '
        'cmbCancelOperator
        '
        Me.cmbCancelOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCancelOperator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbCancelOperator.FormattingEnabled = True
        Me.cmbCancelOperator.Location = New System.Drawing.Point(2, 2)
        Me.cmbCancelOperator.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbCancelOperator.Name = "cmbCancelOperator"
        Me.cmbCancelOperator.Size = New System.Drawing.Size(157, 24)
        Me.cmbCancelOperator.TabIndex = 34
        '
        'pnlCancelValueError
        '
        Me.pnlCancelValueError.Controls.Add(Me.cmbCancelValue)
        Me.pnlCancelValueError.Location = New System.Drawing.Point(500, 2)
        Me.pnlCancelValueError.Name = "pnlCancelValueError"
        Me.pnlCancelValueError.Size = New System.Drawing.Size(161, 28)
        Me.pnlCancelValueError.TabIndex = 51
        '
        'cmbCancelValue
        '
        Me.cmbCancelValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbCancelValue.FormattingEnabled = True
        Me.cmbCancelValue.Location = New System.Drawing.Point(2, 2)
        Me.cmbCancelValue.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbCancelValue.MaxLength = 10
        Me.cmbCancelValue.Name = "cmbCancelValue"
        Me.cmbCancelValue.Size = New System.Drawing.Size(157, 24)
        Me.cmbCancelValue.TabIndex = 35
        '
        'lblOrderCancelCondition
        '
        Me.lblOrderCancelCondition.AutoSize = True
        Me.lblOrderCancelCondition.Location = New System.Drawing.Point(3, 9)
        Me.lblOrderCancelCondition.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOrderCancelCondition.Name = "lblOrderCancelCondition"
        Me.lblOrderCancelCondition.Size = New System.Drawing.Size(172, 16)
        Me.lblOrderCancelCondition.TabIndex = 47
        Me.lblOrderCancelCondition.Text = "Order Cancel Condition:"
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(343, 72)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Padding = New System.Windows.Forms.Padding(15, 5, 15, 5)
        Me.btnCancel.Size = New System.Drawing.Size(125, 42)
        Me.btnCancel.TabIndex = 49
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(210, 72)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Padding = New System.Windows.Forms.Padding(30, 5, 30, 5)
        Me.btnOK.Size = New System.Drawing.Size(125, 42)
        Me.btnOK.TabIndex = 48
        Me.btnOK.Text = "OK"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'frmCancelCondition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(677, 119)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblOrderCancelCondition)
        Me.Controls.Add(Me.pnlCancelCondition)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCancelCondition"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCancelCondition"
        Me.pnlCancelCondition.ResumeLayout(False)
        Me.pnlCancelElementError.ResumeLayout(False)
        Me.pnlCancelOperatorError.ResumeLayout(False)
        Me.pnlCancelValueError.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlCancelCondition As System.Windows.Forms.Panel
    Friend WithEvents cmbCancelDependencyType As System.Windows.Forms.ComboBox
    Friend WithEvents lblOrderCancelCondition As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pnlCancelElementError As System.Windows.Forms.Panel
    Friend WithEvents cmbCancelElement As System.Windows.Forms.ComboBox
    Friend WithEvents pnlCancelOperatorError As System.Windows.Forms.Panel
    Friend WithEvents cmbCancelOperator As System.Windows.Forms.ComboBox
    Friend WithEvents pnlCancelValueError As System.Windows.Forms.Panel
    Friend WithEvents cmbCancelValue As System.Windows.Forms.ComboBox
End Class
