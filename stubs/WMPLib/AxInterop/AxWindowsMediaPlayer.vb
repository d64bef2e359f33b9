''' <summary>
''' Stand-in for the Windows Media Player control (AxInterop.WMPLib), an ActiveX renderer that
''' cannot be had here. It shows black and reports its play state for the file set in URL: playing
''' for as long as the AVI's main header says the video lasts, then ended.
''' </summary>
Public Class AxWindowsMediaPlayer
    Inherits System.Windows.Forms.Control

    Private WithEvents Clock As New System.Windows.Forms.Timer
    Private State As WMPLib.WMPPlayState = WMPLib.WMPPlayState.wmppsUndefined
    Private Source As String = ""

    Public Sub New()
        BackColor = System.Drawing.Color.Black
    End Sub

    Public Property URL As String
        Get
            Return Source
        End Get
        Set(ByVal Value As String)
            Source = Value
            ' The AVI main header ("avih") holds the microseconds per frame at byte 32 and the
            ' number of frames at byte 48.
            Dim Header(51) As Byte
            Using Video As IO.FileStream = IO.File.OpenRead(Value)
                Video.Read(Header, 0, Header.Length)
            End Using
            Clock.Interval = Math.Max(1, CLng(BitConverter.ToUInt32(Header, 32)) * BitConverter.ToUInt32(Header, 48) \ 1000)
            State = WMPLib.WMPPlayState.wmppsPlaying
            Clock.Start()
        End Set
    End Property

    Public ReadOnly Property playState As WMPLib.WMPPlayState
        Get
            Return State
        End Get
    End Property

    Private Sub Ended(ByVal sender As Object, ByVal e As EventArgs) Handles Clock.Tick
        Clock.Stop()
        State = WMPLib.WMPPlayState.wmppsMediaEnded
    End Sub
End Class
