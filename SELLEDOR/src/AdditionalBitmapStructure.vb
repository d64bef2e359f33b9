''' <summary>
''' Pairs a bitmap with its rectangle as two plain public fields.
''' </summary>
Public Class AdditionalBitmapStructure

    Public Image As Bitmap
    Public Bounds As Rectangle
End Class
