''' <summary>
''' Reads, writes and deletes named values through VB's SaveSetting, GetSetting and DeleteSetting.
''' The application, section and key names are all passed through Encoder first. The String overload
''' also encodes the stored value and the default, then decodes on read. The Boolean and Single
''' overloads store their values unencoded.
''' </summary>
Public Module Setting
    Public Sub RemoveSetting(ByVal SettingName As String)
        DeleteSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName))
    End Sub
    Public Property MySetting(ByVal SettingName As String, Optional ByVal DefaultValue As String = "n/a") As String
        Get
            ' The default is encoded here so that Decoder gives DefaultValue back unchanged when
            ' the key is absent.
            Return Decoder(GetSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName), Encoder(DefaultValue)))
        End Get
        Set(ByVal value As String)
            SaveSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName), Encoder(value))
        End Set
    End Property
    Public Property MySetting(ByVal SettingName As String, ByVal DefaultValue As Boolean) As Boolean
        Get
            ' GetSetting returns a string, which is converted implicitly to Boolean here and to
            ' Single in the overload below.
            Return GetSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName), DefaultValue)
        End Get
        Set(ByVal value As Boolean)
            SaveSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName), value)
        End Set
    End Property
    Public Property MySetting(ByVal SettingName As String, ByVal DefaultValue As Single) As Single
        Get
            Return GetSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName), DefaultValue)
        End Get
        Set(ByVal value As Single)
            SaveSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName), value)
        End Set
    End Property

End Module
