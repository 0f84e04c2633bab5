Imports System.Reflection

Public Class StartTests
    Inherits WindowTests

    <Fact>
    Public Sub SettingsStoreKeepsValuesAcrossRunsAndGivesDefaults()
        ' Without the sample data the service has no account, but the settings still hold what
        ' ResetProgram wrote, so the store can be read before any window opens.
        TestApp.Start(sample:=False)
        ' A key absent from the store gives back the default passed as the second argument.
        Assert.Equal("d", TestApp.INI("Missing", "d"))
        Assert.Equal("False", TestApp.INI("EnableCaseNumbers", ""))
        TestApp.INI("Missing") = "x"
        ' Save writes the file, and Saved reads it back through a new IniSettings, so the check
        ' shows the value outlives the store in memory.
        TestApp.INI.Save()
        Assert.Equal("x", TestApp.Saved("Missing"))
        Assert.Equal("1234", SharedFunctions.ReadSetting("AT"))
    End Sub

    <Fact>
    Public Sub StartShowsTheActivationUntilActivatedAndItChecksItsFieldsAndIsRefused()
        TestApp.Start(sample:=False)
        ' With setting "A" at "False" instead of the reset's "True", start must show the
        ' activation form and not the site picker.
        SharedFunctions.WriteSetting("False", "A")
        Dim activation As frmActivation = StartProgram()
        Try
            Assert.True(activation.Visible)
            Assert.Empty(Application.OpenForms.OfType(Of frmSitePicker))
            ' Answering runs each OK click and notes the message box text, so the field checks
            ' show their order: account name before licence number.
            Assert.Equal({"Account Name is missing!"}, TestApp.Answering(AddressOf activation.OK.PerformClick))
            activation.accountNameTextbox.Text = "Sample Client"
            Assert.Equal({"Account License # is missing!"}, TestApp.Answering(AddressOf activation.OK.PerformClick))
            activation.passwordTextBox.Text = "1234"
            ' Both fields are filled, but this service has no sample account, so activation is
            ' refused: the form stays, no picker opens and "A" keeps "False".
            Assert.Equal({"Account Activation Failure!"}, TestApp.Answering(AddressOf activation.OK.PerformClick))
            Assert.True(activation.Visible)
            Assert.Empty(Application.OpenForms.OfType(Of frmSitePicker))
            Assert.Equal("False", SharedFunctions.ReadSetting("A"))
        Finally
            ' allowshowdisplay is Shared, so it is put back to False for later tests, as
            ' StartProgram also sets it.
            activation.Dispose()
            frmActivation.allowshowdisplay = False
        End Try
    End Sub

    <Fact>
    Public Sub StartWhenActivatedShowsTheSitePickerWhoseOkStoresTheSiteAndOpensTheMap()
        TestApp.Start()
        Dim activation As Form = StartProgram()
        Dim picker As frmSitePicker = Application.OpenForms.OfType(Of frmSitePicker).Single
        Assert.False(activation.Visible)
        Assert.True(picker.Visible)
        Assert.Equal(1, picker.ListSites.Items.Count)
        Assert.Equal("Sample Village", picker.ListSites.GetItemText(picker.ListSites.Items(0)))

        ' OK disposes the picker and the hidden activation form and opens the map through its
        ' My.Forms default instance.
        picker.OK.PerformClick()
        Dim map As frmStatusMap = Global.LanvoZo.My.MyProject.Forms.frmStatusMap
        Try
            Assert.True(picker.IsDisposed)
            Assert.True(activation.IsDisposed)
            Assert.True(map.Visible)
            Assert.Contains("Sample Village", map.Text)
            Assert.Equal(40.0015, map.GMapControl1.Position.Lat, 6)
        Finally
            map.Dispose()
        End Try
        ' These are the site values the picker's OK stores in the settings, as the sample service
        ' returns them.
        Dim expected As New Dictionary(Of String, String) From {
            {"SiteCenterLat", "40.0015"}, {"SiteCenterLong", "-75.0025"}, {"SiteZoomLevel", "17"}, {"GeoFenceLatitude", "40.005"},
            {"GeoFenceLongitude", "-75.006"}, {"GeoFenceWidthLongitude", "0.007"}, {"GeoFenceHeightLatitude", "0.006"}, {"TimeZone", "-4"},
            {"DispatchLatitude", "40.0015"}, {"DispatchLongitude", "-75.0025"}, {"DispatchDescription", "Sample Village"}}
        For Each pair In expected
            ' Both sides carry the key, so a failure names the setting that differs.
            Assert.Equal(pair.Key & "=" & pair.Value, pair.Key & "=" & TestApp.INI(pair.Key))
        Next
        Assert.Equal("10", SharedFunctions.ReadSetting("S"))
    End Sub

    ''' <summary>Starts the program as the framework does: My.Application creates its main form, which is then shown.</summary>
    Private Function StartProgram() As Form
        Dim app As Object = Global.LanvoZo.My.MyProject.Application
        frmActivation.allowshowdisplay = False
        ' OnCreateMainForm is not public, so Raise invokes it by reflection, as the framework does
        ' at startup; it sets the protected MainForm read next.
        TestApp.Raise(app, "OnCreateMainForm")
        Dim mainForm As Form = app.GetType.GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app)
        mainForm.Show()
        ' Pumping lets the form's Load and any window it opens run before the test looks at them.
        TestApp.Pump()
        Return mainForm
    End Function

End Class
