Public Class Aform

    Private Sub Starting(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fixed 1920x1080 size, which replaces the designer's ClientSize.
        Me.Size = New Size(1920, 1080)
    End Sub

    Public Sub AddBmp(ByVal image As Bitmap, ByVal loc As Rectangle)
        ' CreateGraphics returns a new Graphics each call, so it is disposed right after
        ' drawing.
        Dim theGraphics As Graphics = Me.CreateGraphics()
        theGraphics.DrawImage(image, loc)
        theGraphics.Dispose()
        Me.Refresh()
    End Sub

End Class
