''' <summary>
''' A circle of IntroForm: drawn at Origin while Size is above 0, shrinking each paint.
''' </summary>
Public Class CircleClass
    Public Size As Single
    Public Origin As Point
    Public Pen As Pen
End Class
