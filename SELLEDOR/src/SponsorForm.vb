''' <summary>
''' The full-screen sponsor slideshow after a sponsored login: ShowSponsor sets the slides as
''' BackgroundImage, fades it through Opacity, waits for a key on a message slide (StartWaitKey,
''' then PreviewKeyed) and plays the sponsor's video (PlayVideo).
''' </summary>
Public Class SponsorForm
    Inherits Form

    Public PreviewKeyed As Boolean = True

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.Manual
        BackgroundImageLayout = ImageLayout.Stretch
        BackColor = Color.Black
        DoubleBuffered = True
        KeyPreview = True
        ShowInTaskbar = False
    End Sub

    Public Sub StartWaitKey()
        PreviewKeyed = False
        Activate()
    End Sub

    Private Sub KeyReceived(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        PreviewKeyed = True
    End Sub

    ''' <summary>
    ''' Plays the video full-screen in a Windows Media Player control and returns when it has
    ''' ended.
    ''' </summary>
    Public Function PlayVideo(ByVal FileName As String) As Boolean
        Dim Player As New AxWMPLib.AxWindowsMediaPlayer With {.Dock = DockStyle.Fill}
        Controls.Add(Player)
        Player.URL = FileName
        Do While Player.playState = WMPLib.WMPPlayState.wmppsPlaying
            Application.DoEvents()
        Loop
        Controls.Remove(Player)
        Player.Dispose()
        Return True
    End Function
End Class
