Public Class SettingsFilesTests
    Implements IDisposable

    Private ReadOnly _path As String = Path.GetTempFileName()

    Private Class TestSettings
        Inherits SettingsBase

        Public Name As String = "none"
        Public Count As Integer
        Public Ratio As Double
        Public Enabled As Boolean
        Public LastSync As Date
        Public Password As String = ""

        Public Overrides Sub ReadSettings(reader As UserSettingsReader)
            Name = reader.Read("Name", Name)
            Count = reader.Read("Count", Count)
            Ratio = reader.Read("Ratio", Ratio)
            Enabled = reader.Read("Enabled", Enabled)
            LastSync = reader.Read("LastSync", LastSync)
            Password = reader.ReadEncrypted("Password", Password)
        End Sub

        Public Overrides Sub WriteSettings(writer As UserSettingsWriter)
            writer.Write("Name", Name)
            writer.Write("Count", Count)
            writer.Write("Ratio", Ratio)
            writer.Write("Enabled", Enabled)
            writer.Write("LastSync", LastSync)
            writer.WriteEncrypted("Password", Password)
        End Sub
    End Class

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(_path)
    End Sub

    <Fact>
    Public Sub SavedSettingsLoadBack()
        Dim saved As New TestSettings With {.SettingsPath = _path, .Name = "Unit 7", .Count = 42, .Ratio = 2.5,
            .Enabled = True, .LastSync = New Date(2024, 5, 6, 7, 8, 9), .Password = "s3cret"}
        saved.Save()

        Dim loaded As New TestSettings With {.SettingsPath = _path}
        loaded.Load()
        Assert.Equal(("Unit 7", 42, 2.5, True, New Date(2024, 5, 6, 7, 8, 9), "s3cret"),
                     (loaded.Name, loaded.Count, loaded.Ratio, loaded.Enabled, loaded.LastSync, loaded.Password))
        Assert.DoesNotContain("s3cret", File.ReadAllText(_path))
    End Sub

    <Fact>
    Public Sub EncryptedSettingsReadBackOnlyWithTheKeyTheyWereSavedWith()
        Dim saved As New TestSettings With {.SettingsPath = _path, .EncryptionKey = "Unit 7 key", .Password = "s3cret"}
        saved.Save()

        Dim loaded As New TestSettings With {.SettingsPath = _path, .EncryptionKey = "Unit 7 key"}
        loaded.Load()
        Assert.Equal("s3cret", loaded.Password)
        Dim other As New TestSettings With {.SettingsPath = _path, .EncryptionKey = "Unit 9 key"}
        Assert.True(Record.Exception(AddressOf other.Load) IsNot Nothing OrElse other.Password <> "s3cret")
    End Sub

    <Fact>
    Public Sub MissingOrUnparsableKeysGiveTheDefaults()
        File.WriteAllText(_path, "<Settings><Name></Name><Count>many</Count><Ratio>half</Ratio><Enabled>yes</Enabled><LastSync>soon</LastSync></Settings>")
        Dim reader As New UserSettingsReader(Nothing)
        reader.Load(_path)

        Assert.Equal("none", reader.Read("Name", "none"))
        Assert.Equal(7, reader.Read("Count", 7))
        Assert.Equal(1.5, reader.Read("Ratio", 1.5))
        Assert.True(reader.Read("Enabled", True))
        Assert.Equal(New Date(2020, 1, 1), reader.Read("LastSync", New Date(2020, 1, 1)))
        Assert.Equal("dflt", reader.Read("Missing", "dflt"))
        Assert.Equal("dflt", reader.ReadEncrypted("Missing", "dflt"))
    End Sub

    <Fact>
    Public Sub StringEncryptionRoundTrips()
        Dim encryption As New StringEncryption()
        Dim cipher = encryption.Encrypt("https://example.test/ä")

        Assert.NotEqual("https://example.test/ä", cipher)
        Assert.Equal("https://example.test/ä", encryption.Decrypt(cipher))
        Assert.Equal("", encryption.Decrypt(encryption.Encrypt("")))
        Assert.Equal("", encryption.Decrypt(""))
        Assert.Equal("", encryption.Decrypt(Nothing))
    End Sub

End Class
