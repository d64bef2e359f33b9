''' <summary>
''' Stand-in for the one member of System.Diagnostics.Process that the program calls, Start(FileName).
''' Compiled into SELLEDOR.exe in its root namespace, so the program's Process.Start calls bind to it.
''' Mono's shell-execute cannot open a web address: it throws Win32Exception, which left the click
''' handler, and the program answered no button after it. There the address goes to xdg-open, the
''' desktop's opener.
''' Everything else, and everything on Windows, starts as before.
''' </summary>
Friend Class Process
    Shared Function Start(ByVal FileName As String) As System.Diagnostics.Process
        Try
            Return System.Diagnostics.Process.Start(FileName)
        Catch Problem As System.ComponentModel.Win32Exception When Environment.OSVersion.Platform = PlatformID.Unix
            Return System.Diagnostics.Process.Start("xdg-open", FileName)
        End Try
    End Function
End Class
