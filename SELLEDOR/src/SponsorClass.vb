''' <summary>
''' Holds a file name and its show time, both set at construction.
''' </summary>
Public Class SponsorClass
    Public Property FileName As String
    Public Property ShowTime As Long

    Sub New(FName As String, WaitTime As Long)
        FileName = FName
        ShowTime = WaitTime
    End Sub

End Class
