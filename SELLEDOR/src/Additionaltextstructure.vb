' Holds one text item's box, string, font, brush, size, alignment and flags as public fields
' without behaviour.
Imports System.Drawing.Drawing2D
Public Class AdditionalTextStructure
    Public Bounds As Rectangle
    Public Text As String
    Public FontFamily As String
    Public FontBrush As SolidBrush
    Public ToRender As Boolean
    Public DrawLines As Boolean
    Public Scrambling As Graphic.TextScramble
    Public FontSize As Single
    Public RightAlign As Boolean

End Class
