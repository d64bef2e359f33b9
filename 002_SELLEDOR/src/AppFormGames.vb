Partial Public Class AppForm
    Inherits Form

    Private Sub RunFindObject(ByVal GameStage As String)
    End Sub

    Private Sub RunMatchObject(ByVal GameStage As String)
    End Sub

    Private Sub RunCatchNumbers(ByVal GameStage As String)
    End Sub

    Private Sub RunNumberSquare(ByVal GameStage As String)
    End Sub

End Class
