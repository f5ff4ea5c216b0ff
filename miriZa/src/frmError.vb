''' <summary>
''' Shows an error dialog whose caption and three labels take their text from clsTexts, and closes
''' when OK is clicked.
''' </summary>
Public Class frmError
    Private Sub frmError_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The texts are read each time the form loads, so the dialog shows whatever clsTexts holds
        ' at that moment.
        Me.Text = clsTexts._frmError_Caption

        lblErrorHeader.Text = clsTexts._frmError_Header
        lblErrorDescription.Text = clsTexts._frmError_Description
        lblErrorDetails.Text = clsTexts._frmError_Details
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
