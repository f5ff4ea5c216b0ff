' Paints an etched divider across the full width: a light gray line at half height with a white
' line one pixel below.
Imports System.Drawing.Graphics

Public Class ctrHorizontalLine

    Private Sub ctrHorizontalLine_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim objDark As New Pen(Brushes.LightGray)
        Dim objWhite As New Pen(Brushes.White)

        objDark.Width = 1
        objWhite.Width = 1

        'białe tło
        e.Graphics.DrawLine(objWhite, 0, CInt(Me.Height / 2) + 1, Me.Width, _
          CInt(Me.Height / 2) + 1)

        ' CInt rounds half to even, so height 5 puts the gray line at y 2.
        e.Graphics.DrawLine(objDark, 0, CInt(Me.Height / 2), Me.Width, _
          CInt(Me.Height / 2))
        objDark.Dispose()
        objWhite.Dispose()
    End Sub
End Class
