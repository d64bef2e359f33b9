''' <summary>
''' One credit line of IntroForm, drawn once into its own image. Location.X is relative to the
''' horizontal centre and Location.Y is the line's top in the scrolling credits.
''' </summary>
Public Class IntroClass
    Implements IDisposable

    Public ReadOnly Image As Bitmap
    Public ReadOnly Location As PointF
    Public ReadOnly Size As SizeF

    Public Sub New(ByVal Text As String, ByVal Top As Single, ByVal G As Graphics)
        Using LineFont As New Font("Impact", 36 * AppScale.Height)
            ' Half a line of space below each row keeps the rows apart.
            Dim TextSize As SizeF = G.MeasureString(Text, LineFont)
            Size = New SizeF(TextSize.Width, TextSize.Height * 1.5F)
            Location = New PointF(-TextSize.Width / 2, Top)
            Image = New Bitmap(Math.Max(1, CInt(Size.Width)), Math.Max(1, CInt(Size.Height)), Imaging.PixelFormat.Format32bppArgb)
            Using IG As Graphics = Graphics.FromImage(Image)
                IG.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                IG.DrawString(Text, LineFont, Brushes.White, 0, 0)
            End Using
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Image.Dispose()
    End Sub
End Class
