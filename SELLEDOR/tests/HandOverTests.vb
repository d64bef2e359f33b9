''' <summary>
''' Start-up hand-overs: the program, run as its own process, writes the downloader or updater
''' stand-in to the temp folder, starts it (it prints what it stands in for) and ends.
''' </summary>
Public Class HandOverTests

    ''' <summary>
    ''' Runs SELLEDOR.exe under mono as a separate process and returns everything it prints. A given
    ''' server URL is passed through the SELLEDOR_QUERY_SERVER environment variable.
    ''' </summary>
    Private Shared Function RunProgram(Optional ByVal Server As String = Nothing) As String
        Dim Start As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppContext.BaseDirectory, "SELLEDOR.exe") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        If Server IsNot Nothing Then Start.EnvironmentVariables("SELLEDOR_QUERY_SERVER") = Server
        Using Program As Diagnostics.Process = Diagnostics.Process.Start(Start)
            ' Output is read to its end before waiting, so a full output pipe cannot block the
            ' child while the test waits on it.
            Dim Output As String = Program.StandardOutput.ReadToEnd()
            Program.WaitForExit()
            Return Output
        End Using
    End Function

    ''' <summary>
    ''' Copies the repository's res tree into a fresh temp folder, keeping paths relative to
    ''' SELLEDOR/. For example, SELLEDOR/res/audio/pop.wav becomes Install &amp;
    ''' "res/audio/pop.wav".
    ''' </summary>
    Private Shared Function CopyOfRelease() As String
        Dim Install As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N")) & "/"
        For Each FilePath As String In IO.Directory.GetFiles(Repository & "SELLEDOR/res", "*", IO.SearchOption.AllDirectories)
            Dim Target As String = Install & FilePath.Substring(Repository.Length + "SELLEDOR/".Length)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Target))
            IO.File.Copy(FilePath, Target)
        Next
        Return Install
    End Function

    ''' <summary>
    ''' Three cases are each expected to print the downloader text: no install path, a deleted file,
    ''' and a file cut to three bytes. The cut file is expected to be gone afterwards.
    ''' </summary>
    <Fact>
    Public Sub NoInstallOrAMissingOrWrongSizedFileHandsOverToTheDownloader()
        SELLEDOR.Setting.RemoveSetting("Install Path")
        Assert.Contains("indiricisinin", RunProgram())

        Dim Install As String = CopyOfRelease()
        SELLEDOR.Setting.MySetting("Install Path") = Install
        IO.File.Delete(Install & "res/audio/pop.wav")
        Assert.Contains("indiricisinin", RunProgram())

        Install = CopyOfRelease()
        SELLEDOR.Setting.MySetting("Install Path") = Install
        IO.File.WriteAllBytes(Install & "res/main.zsb", {1, 2, 3})
        Assert.Contains("indiricisinin", RunProgram())
        Assert.False(IO.File.Exists(Install & "res/main.zsb"))
    End Sub

    <Fact>
    Public Sub NewerServerBuildHandsOverToTheUpdater()
        SELLEDOR.Setting.MySetting("Install Path") = CopyOfRelease()
        ' Binding to port 0 lets the system pick a free port; the listener stops so the server can
        ' take it.
        Dim Free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Free.Start()
        Dim Port As Integer = CType(Free.LocalEndpoint, Net.IPEndPoint).Port
        Free.Stop()
        Dim ServerStart As New ProcessStartInfo("dotnet", """" & Repository & "stubs/QueryServer/bin/Debug/net10.0/QueryServer.dll"" --port " & Port & " --build 1774 --state " & IO.Path.GetTempFileName()) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using Server As Diagnostics.Process = Diagnostics.Process.Start(ServerStart)
            ' Waits for the server's first output line before starting the program.
            Server.StandardOutput.ReadLine()
            Assert.Contains("güncelleyicisinin", RunProgram("http://127.0.0.1:" & Port & "/ahobquery.asp?"))
            Server.Kill()
        End Using
    End Sub

End Class
