<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelp
    Inherits System.Windows.Forms.Form

    'Form esponuje metodę dispose, aby wyczyścić listę składników.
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

    'Wymagane przez Projektanta formularzy systemu Windows
    Private components As System.ComponentModel.IContainer

    'UWAGA: następująca procedura jest wymagana przez Projektanta formularzy systemu Windows
    'Możesz to zmodyfikować, używając Projektanta formularzy systemu Windows.  
    'Nie należy modyfikować za pomocą edytora kodu.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rtfHelp = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'rtfHelp
        '
        Me.rtfHelp.BackColor = System.Drawing.Color.LemonChiffon
        Me.rtfHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfHelp.Location = New System.Drawing.Point(0, 0)
        Me.rtfHelp.Name = "rtfHelp"
        Me.rtfHelp.ReadOnly = True
        Me.rtfHelp.Size = New System.Drawing.Size(594, 372)
        Me.rtfHelp.TabIndex = 0
        Me.rtfHelp.Text = ""
        '
        'frmHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 372)
        Me.Controls.Add(Me.rtfHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmHelp"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rtfHelp As System.Windows.Forms.RichTextBox
End Class
