''' <summary>
''' One segment of IntroForm's level meters: lit with FullBrush while its channel ("l" or "r") is
''' above MaxLevel percent, else drawn with EmptyBrush.
''' </summary>
Public Class VolumeMeterClass
    Public ReadOnly Channel As String
    Public ReadOnly MaxLevel As Integer
    Public ReadOnly FullBrush As Brush
    Public ReadOnly EmptyBrush As Brush
    Public ReadOnly Bounds As Rectangle

    Public Sub New(ByVal Channel As String, ByVal MaxLevel As Integer, ByVal FullBrush As Brush, ByVal EmptyBrush As Brush, ByVal Bounds As Rectangle)
        Me.Channel = Channel
        Me.MaxLevel = MaxLevel
        Me.FullBrush = FullBrush
        Me.EmptyBrush = EmptyBrush
        Me.Bounds = Bounds
    End Sub
End Class
