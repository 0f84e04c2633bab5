''' <summary>
''' Base for settings classes that persist to an XML file. Load parses the file at SettingsPath and
''' then hands the reader to ReadSettings. Save lets WriteSettings fill a new writer and then saves
''' it to SettingsPath. Both pass EncryptionKey along for encrypted entries.
''' </summary>
Public MustInherit Class SettingsBase
    Public Property SettingsPath As String = Nothing
    Public Property EncryptionKey As String = Nothing

    Public MustOverride Sub ReadSettings(ByVal reader As UserSettingsReader)
    Public MustOverride Sub WriteSettings(ByVal writer As UserSettingsWriter)

    Public Sub Load()
        Dim reader As New UserSettingsReader(EncryptionKey)
        reader.Load(SettingsPath)
        ReadSettings(reader)
    End Sub

    Public Sub Save()
        Dim writer As New UserSettingsWriter(EncryptionKey)
        WriteSettings(writer)
        writer.Save(SettingsPath)
    End Sub
End Class
