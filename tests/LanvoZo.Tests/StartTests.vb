Public Class StartTests

    <Fact>
    Public Sub SettingsStoreKeepsValuesAcrossRunsAndGivesDefaults()
        TestApp.Start(sample:=False)
        Assert.Equal("d", TestApp.INI("Missing", "d"))
        Assert.Equal("False", TestApp.INI("EnableCaseNumbers", ""))
        TestApp.INI("Missing") = "x"
        TestApp.INI.Save()
        Assert.Equal("x", New IniSettings(Path.Combine(Application.StartupPath, "LanvoZo.ini"), "").Item("Missing"))
        Assert.Equal("1234", SharedFunctions.ReadSetting("AT"))
    End Sub

End Class
