''' <summary>
''' Plays music and sound effects through the Windows MCI command-string interface, with 101
''' channels (0 to 100) each for music and effects, plus one background loop through
''' My.Computer.Audio. An MCI alias is the file name followed by the channel number, so pause,
''' resume and close need the same name and channel that opened it. Per-channel arrays remember what
''' is open and its requested volume, and the percent properties scale that volume and reapply it to
''' every open channel. Mute and volume choices are read from and saved back through
''' Setting.MySetting.
''' </summary>
Public Class Sound

    ''' <summary>
    ''' Requested volume per music channel, 0 to 1000, before MusicModifier is applied; the index is
    ''' the channel.
    ''' </summary>
    Private CurrentMusicVolume(100) As Integer
    Private MusicOn As Boolean = Setting.MySetting("Music On", True)
    ''' <summary>
    ''' File name open on each music channel; an empty string marks a free channel, and the loops
    ''' and PlayMusic test for it.
    ''' </summary>
    Private CurrentMusic(100) As String
    ''' <summary>
    ''' Factor from 0.0 to 1.0 multiplied into every music volume sent to MCI.
    ''' </summary>
    Private MusicModifier As Single = Setting.MySetting("Music Volume", 1.0F)

    ''' <summary>
    ''' Set by PlayBg even while audio is muted, so unmuting through AudioMuted can restart
    ''' NowPlaying.
    ''' </summary>
    Private AudioOnPlay As Boolean = False
    Private NowPlaying As String = ""

    Private FxOn As Boolean = Setting.MySetting("Fx On", True)
    Private CurrentFxVolume(100) As Integer
    Private CurrentFx(100) As String
    Private FxModifier As Single = Setting.MySetting("Fx Volume", 1.0F)

    Private AudioOn As Boolean = Setting.MySetting("Audio On", True)

    Declare Function mciSendString Lib "winmm.dll" _
    Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, _
     ByVal uReturnLength As Integer, ByVal hwndCallback As Integer) As Integer

    Private Sub Open(ByVal FileName As String, ByVal FileExt As String, ByVal Channel As Integer)
        ' For FileName "theme" on channel 2 this opens the quoted path under the alias "theme2";
        ' the quotes keep spaces in the path intact.
        Dim Start As String = "open " & Chr(34) & GlobalDeclerations.AppRoot & "res\audio\" & FileName & "." & FileExt & Chr(34) & " alias " & FileName & Channel
        mciSendString(Start, 0, 0, 0)
    End Sub

    Private Sub SetVolume(ByVal FileName As String, ByVal Vol As Integer, ByVal Channel As Integer)
        Dim Start As String = "setaudio " & FileName & Channel & " volume to " & Vol
        mciSendString(Start, 0, 0, 0)
    End Sub

    Private Sub ArrangeMusicVolume()
        For i = 0 To 100
            If CurrentMusic(i) <> "" Then
                ' The scaled volume is converted to Integer on the way in, so 800 with a modifier
                ' of 0.5 sends 400.
                SetVolume(CurrentMusic(i), CurrentMusicVolume(i) * MusicModifier, i)
            End If
        Next i
    End Sub

    Private Sub ArrangeFxVolume()
        For i = 0 To 100
            If CurrentFx(i) <> "" Then
                SetVolume(CurrentFx(i), CurrentFxVolume(i) * FxModifier, i)
            End If
        Next i
    End Sub

    Private Sub Play(ByVal FileName As String, ByVal repeat As Boolean, ByVal Channel As Integer)
        Dim Start As String
        If repeat = True Then
            ' With repeat, MCI restarts the file each time it ends until it is stopped or closed.
            Start = "play " & FileName & Channel & " repeat"
            mciSendString(Start, 0, 0, 0)
        Else
            Start = "play " & FileName & Channel
            mciSendString(Start, 0, 0, 0)
        End If
    End Sub

    Private Sub Pause(ByVal FileName As String, ByVal Channel As Integer)
        ' Sends MCI stop on the alias rather than closing it, so the channel stays open.
        Dim Start As String = "stop " & FileName & Channel
        mciSendString(Start, 0, 0, 0)
    End Sub

    Private Sub ResumePlay(ByVal FileName As String, ByVal Channel As Integer)
        Dim Start As String = "resume " & FileName & Channel
        mciSendString(Start, 0, 0, 0)
    End Sub


    Private Sub Close(ByVal FileName As String, ByVal Channel As Integer)
        Dim Start As String = "close " & FileName & Channel
        mciSendString(Start, 0, 0, 0)
    End Sub

    Public Sub New()
        Dim i As Integer
        For i = 0 To 100
            CurrentMusic(i) = ""
            ' Every channel starts empty at full volume 1000.
            CurrentMusicVolume(i) = 1000
            CurrentFx(i) = ""
            CurrentFxVolume(i) = 1000
        Next i
    End Sub

    Public Sub PlayMusic(ByVal FileName As String, ByVal Channel As Integer, Optional ByVal Volume As Integer = 1000, Optional ByVal Repeat As Boolean = True)
        'opened for playing vars
        If CurrentMusic(Channel) <> "" Then Close(CurrentMusic(Channel), Channel)
        CurrentMusic(Channel) = ""
        'arrangments done.
        If MusicOn = False Then Exit Sub
        Open(FileName, "mp3", Channel)
        SetVolume(FileName, Volume * MusicModifier, Channel)
        Play(FileName, Repeat, Channel)
        CurrentMusic(Channel) = FileName
        CurrentMusicVolume(Channel) = Volume
    End Sub

    Public Sub PlayBg(ByVal filename As String)
        ' The path is stored even when audio is muted, so AudioMuted can start it later.
        NowPlaying = GlobalDeclerations.AppRoot & "res\audio\" & filename & ".zsa"
        AudioOnPlay = True
        If AudioOn = True Then My.Computer.Audio.Play(NowPlaying, AudioPlayMode.BackgroundLoop)
    End Sub

    Public Sub StopBg()
        My.Computer.Audio.Stop()
        AudioOnPlay = False
    End Sub

    Public Sub PauseMusic(ByVal filename As String, ByVal channel As Integer)
        Pause(filename, channel)
    End Sub

    Public Sub ResumeMusic(ByVal filename As String, ByVal channel As Integer)
        ResumePlay(filename, channel)
    End Sub

    Public Sub CloseMusic(ByVal filename As String, ByVal channel As Integer)
        Close(filename, channel)
    End Sub

    Public Sub PlayFx(ByVal FileName As String, ByVal Channel As Integer, Optional ByVal Volume As Integer = 1000)
        'opened for playing vars
        If CurrentFx(Channel) <> "" Then Close(CurrentFx(Channel), Channel)
        CurrentFx(Channel) = ""
        'arrangments done.
        If FxOn = False Then Exit Sub
        Open(FileName, "wav", Channel)
        SetVolume(FileName, Volume * FxModifier, Channel)
        Play(FileName, False, Channel)
        CurrentFx(Channel) = FileName
        CurrentFxVolume(Channel) = Volume
    End Sub

    Public Property SystemFxVolumePercent() As Integer
        Get
            ' A modifier of 0.5 reads back as 50.
            Return FxModifier * 100.0F
        End Get
        Set(ByVal value As Integer)
            ' Input is clamped before scaling: 150 becomes 1.0, -5 becomes 0, 40 becomes 0.4.
            FxModifier = Math.Min(Math.Max(0, value), 100) / 100.0
            Setting.MySetting("Fx Volume") = FxModifier
            ArrangeFxVolume()
        End Set
    End Property

    Public Property SystemMusicVolumePercent() As Integer
        Get
            Return MusicModifier * 100.0F
        End Get
        Set(ByVal value As Integer)
            MusicModifier = Math.Min(Math.Max(0, value), 100) / 100.0
            Setting.MySetting("Music Volume") = MusicModifier
            ArrangeMusicVolume()
        End Set
    End Property

    Public Property MusicMuted() As Boolean
        Get
            Return MusicOn = False
        End Get
        Set(ByVal value As Boolean)
            MusicOn = Not value
            Setting.MySetting("Music On") = MusicOn
            ' Muting stops each open music channel but keeps its name, so unmuting can play it
            ' again with repeat.
            If MusicOn = False Then
                For i = 0 To 100
                    If CurrentMusic(i) <> "" Then
                        Pause(CurrentMusic(i), i)
                    End If
                Next i
            Else
                For i = 0 To 100
                    If CurrentMusic(i) <> "" Then
                        Play(CurrentMusic(i), True, i)
                    End If
                Next i
            End If
        End Set
    End Property

    ''' <summary>
    ''' As the default property, sound(2) = 500 sets channel 2's music volume; the value is clamped
    ''' to 0 to 1000 and sent at once if a file is open there.
    ''' </summary>
    Public Default Property MusicVolume(ByVal Channel As Long) As Integer
        Get
            Return CurrentMusicVolume(Channel)
        End Get
        Set(ByVal value As Integer)
            CurrentMusicVolume(Channel) = Math.Min(1000, Math.Max(0, value))
            If CurrentMusic(Channel) <> "" Then SetVolume(CurrentMusic(Channel), CurrentMusicVolume(Channel) * MusicModifier, Channel)
        End Set
    End Property

    Public Property FxMuted() As Boolean
        Get
            Return FxOn = False
        End Get
        Set(ByVal value As Boolean)
            ' Unlike music, muting effects closes and forgets every open channel, so nothing
            ' resumes on unmute.
            FxOn = Not value
            Setting.MySetting("Fx On") = FxOn
            If FxOn = False Then
                For i = 0 To 100
                    If CurrentFx(i) <> "" Then
                        Close(CurrentFx(i), i)
                        CurrentFx(i) = ""
                    End If
                Next i
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same clamping and immediate update as MusicVolume, but scaled by the effects modifier.
    ''' </summary>
    Public Property FxVolume(ByVal Channel As Long) As Integer
        Get
            Return CurrentFxVolume(Channel)
        End Get
        Set(ByVal value As Integer)
            CurrentFxVolume(Channel) = Math.Min(1000, Math.Max(0, value))
            If CurrentFx(Channel) <> "" Then SetVolume(CurrentFx(Channel), CurrentFxVolume(Channel) * FxModifier, Channel)
        End Set
    End Property

    Public Property AudioMuted() As Boolean
        Get
            Return AudioOn = False
        End Get
        Set(ByVal value As Boolean)
            AudioOn = Not value
            Setting.MySetting("Audio On") = AudioOn
            ' Muting stops whatever My.Computer.Audio is playing; unmuting restarts only a loop
            ' that PlayBg started and StopBg has not cleared.
            If AudioOn = False Then
                My.Computer.Audio.Stop()
            ElseIf AudioOnPlay = True Then
                ' A background loop, as PlayBg asks for.
                My.Computer.Audio.Play(NowPlaying, AudioPlayMode.BackgroundLoop)
            End If
        End Set
    End Property

End Class
