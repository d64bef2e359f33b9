''' <summary>
''' Declares the InitialiserForm class, which has no members here.
''' </summary>
Public Class InitialiserForm
End Class
