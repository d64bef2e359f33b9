Public Class Aform

    Private Sub Starting(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fixed 1920x1080 size, which replaces the designer's ClientSize.
        Me.Size = New Size(1920, 1080)
    End Sub

    Public Sub AddBmp(ByVal image As Bitmap, ByVal loc As Rectangle)
        ' The image is drawn on the form's background picture, so the repaint below shows it and
        ' later repaints keep it.
        If Me.BackgroundImage Is Nothing Then Me.BackgroundImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
        Dim theGraphics As Graphics = Graphics.FromImage(Me.BackgroundImage)
        theGraphics.DrawImage(image, loc)
        theGraphics.Dispose()
        Me.Refresh()
    End Sub

End Class
