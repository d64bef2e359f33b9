''' <summary>
''' Stores program settings with Visual Basic's SaveSetting, GetSetting and DeleteSetting, passing
''' the application name, section and key through Encoder. String values are encoded on write and
''' decoded on read. The Boolean and Single overloads store their values as they are, under an
''' encoded key.
''' </summary>
Public Module Setting
    Sub RemoveSetting(ByVal SettingName As String)
        DeleteSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName))
    End Sub
    Property MySetting(ByVal SettingName As String, Optional ByVal DefaultValue As String = "n/a") As String
        Get
            ' The default is encoded before the lookup, so Decoder turns a missing key back into
            ' DefaultValue.
            Return Decoder(GetSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName), Encoder(DefaultValue)))
        End Get
        Set(ByVal value As String)
            SaveSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName), Encoder(value))
        End Set
    End Property
    Property MySetting(ByVal SettingName As String, ByVal DefaultValue As Boolean) As Boolean
        Get
            Return GetSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName), DefaultValue)
        End Get
        Set(ByVal value As Boolean)
            SaveSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName), value)
        End Set
    End Property
    Property MySetting(ByVal SettingName As String, ByVal DefaultValue As Single) As Single
        Get
            Return GetSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName), DefaultValue)
        End Get
        Set(ByVal value As Single)
            SaveSetting(Encoder("SELLEDOR"), Encoder("Settings"), Encoder(SettingName), value)
        End Set
    End Property

End Module
