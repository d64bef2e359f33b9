''' <summary>
''' Stand-in for Windows Media Player's type library (Interop.WMPLib), which cannot be had here:
''' the play states the stand-in player reports.
''' </summary>
Public Enum WMPPlayState
    wmppsUndefined = 0
    wmppsStopped = 1
    wmppsPlaying = 3
    wmppsMediaEnded = 8
End Enum
