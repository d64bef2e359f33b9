Public Class DoubleBufferedPanel : Inherits Panel
    ' This class is requred to prevent flickering
    Sub New()
        DoubleBuffered = True
        ' Paints everything in WM_PAINT into a back buffer and repaints fully on resize.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.ResizeRedraw, True)
        UpdateStyles()
    End Sub
End Class
