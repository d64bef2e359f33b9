''' <summary>
''' Checks that a file packed into the installer comes out of GetResource identical to its source,
''' and that a setting with Turkish characters reads back unchanged, then falls back to the given
''' default once removed.
''' </summary>
Public Class InstallerTests

    <Fact>
    Public Sub GetResourceExtractsAPackedFileByteForByte()
        Dim Installer As New AlmeRex.AlmeRexulumu
        Installer.Show()
        Dim Target As String = IO.Path.GetTempFileName()
        Installer.GetResource("add.zbt", Target)
        Installer.Close()
        Dim Packed As String = IO.Path.Combine(AppContext.BaseDirectory, "../../../../../SELLEDOR/res/add.zbt")
        Assert.Equal(IO.File.ReadAllBytes(Packed), IO.File.ReadAllBytes(Target))
    End Sub

    <Fact>
    Public Sub SettingsRoundTripThroughTheEncoder()
        AlmeRex.Setting.MySetting("Test Path") = "C:\Oyunlar\SELLEDOR\ığüşöç"
        Assert.Equal("C:\Oyunlar\SELLEDOR\ığüşöç", AlmeRex.Setting.MySetting("Test Path"))
        AlmeRex.Setting.RemoveSetting("Test Path")
        Assert.Equal("yok", AlmeRex.Setting.MySetting("Test Path", "yok"))
    End Sub

End Class
