''' <summary>
''' Fills the application bounds on load, and any click on the form or its label sets an OK dialog
''' result.
''' </summary>
Public Class CertForm
    Private Sub StartForm(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Bounds = GlobalDeclerations.AppBounds
    End Sub

    Private Sub CertForm_Click(sender As Object, e As EventArgs) Handles Me.Click, Label1.Click
        DialogResult = DialogResult.OK
    End Sub
End Class
