''' <summary>
''' Drives the status map against the sample data of a fresh service: each test calls TestApp.Start,
''' opens the map through the site picker with TestApp.ShowMap so its load fills the caches, then
''' changes rows with SQL or settings through INI. It then reaches the map's handlers with Raise,
''' Key or PerformClick and checks the device strip, the Shared overlays, the settings and the
''' windows that open. Answering notes the message texts and dialog titles an action brings up, and
''' can hand a dialog to a step. ShowLayer and ClickMap are the shared ways to pick a layer and
''' click the map control, and WindowTests closes every window after each test.
''' </summary>
Public Class StatusMapTests
    Inherits WindowTests

    <Fact>
    Public Sub RefreshDrawsMarkersStripColoursAndAlertsFromTheDeviceRows()
        TestApp.Start()
        Dim map As frmStatusMap = ShowMap()
        ' Unit 1 moves a little, gets a speed and a report time of now, while Units 2 and 3 are
        ' placed at new points with their own speeds.
        TestApp.Sql("UPDATE Sites_Devices SET Latitude = Latitude + 0.0003, Longitude = Longitude + 0.0003, SpeedMPH = 10, ClientBasedServerTime = '" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "' WHERE DeviceDescription = 'Unit 1'")
        TestApp.Sql("UPDATE Sites_Devices SET Latitude = 40.006, Longitude = -75.0037, SpeedMPH = 30 WHERE DeviceDescription = 'Unit 2'")
        TestApp.Sql("UPDATE Sites_Devices SET Latitude = 40.001, Longitude = -75.001, SpeedMPH = 20 WHERE DeviceDescription = 'Unit 3'")
        ' GetDevices reads the changed rows again with the map's cached URL and site ID, and the
        ' timer tick then redraws the strip, markers and alerts from them.
        map.GetDevices(map.cachedURL, map.cachedSiteID)
        Raise(map, "TimerRefreshMarkers_Tick", Nothing, EventArgs.Empty)

        Dim strip As ListViewItem() = map.ListView2.Items.Cast(Of ListViewItem).ToArray
        ' Each strip text is the unit and driver before " (", and the speed is the last word.
        Assert.Equal({"UNIT 1 - LEE CARTER", "UNIT 2 - PAT NGUYEN", "UNIT 3 - KIM WALSH"}, strip.Select(Function(i) i.Text.Substring(0, i.Text.IndexOf(" ("))))
        Assert.Equal({"10MPH", "30MPH", "20MPH"}, strip.Select(Function(i) i.Text.Substring(i.Text.LastIndexOf(" ") + 1)))
        Assert.Equal({Color.Lime, Color.Pink, Color.Yellow}, strip.Select(Function(i) i.ForeColor))
        ' The Shared devices overlay holds markers for only the first two units, even though the
        ' strip lists three.
        Assert.Equal({"0f000000-0000-0000-0000-000000000001", "0f000000-0000-0000-0000-000000000002"}, frmStatusMap.devicesOverlay.Markers.Select(Function(m) m.Tag.ToString))
        Dim alerts As String() = map.ListAlerts.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
        Assert.Equal("PN (Off Property)", alerts(0))
        Assert.StartsWith("U2 (No Motion (", alerts(1))
        Assert.Equal(2, alerts.Length)
    End Sub

    <Fact>
    Public Sub AUnitStandingOnTheDispatchPointIsNoDistanceAway()
        TestApp.Start()
        ' The site centre and Unit 1 are moved to the same point, and the test expects the
        ' distance shown in the strip to be 0.0FT.
        TestApp.Sql("UPDATE Sites SET SiteCenterLat = 40.0032")
        TestApp.Sql("UPDATE Sites_Devices SET Latitude = 40.0032, Longitude = -75.0025 WHERE DeviceDescription = 'Unit 1'")
        Dim map As frmStatusMap = ShowMap()
        Assert.StartsWith("UNIT 1 - LEE CARTER (0.0FT)", map.ListView2.Items(0).Text)
    End Sub

    <Fact>
    Public Sub ProximityMapFromANewCallLeavesTheMapsDeviceMarkersInPlace()
        TestApp.Start()
        Dim map As frmStatusMap = ShowMap()
        SignOn()
        ' The first device marker and its screen position are taken before the new call opens, so
        ' the test can later prove the proximity window left that marker alone.
        Dim marker As GMap.NET.WindowsForms.GMapMarker = frmStatusMap.devicesOverlay.Markers(0)
        Dim at As Point = marker.LocalPosition
        Dim newCall As New frmNewCall
        newCall.Show(map, False, 0, Nothing)
        TestApp.Pump()
        ' F5 opens the coordinate picker as a modal dialog, and the step clicks its set-location
        ' button so the call has a location.
        Answering(Sub() Key(newCall, Keys.F5), steps:={Sub(f) CType(f, dialogCoordinatePicker).ButtonSetLocation.PerformClick()})
        Dim seen As Integer = 0
        ' F11 opens the proximity window, and the step counts the markers on its "devices" overlay
        ' before Escape closes it.
        Answering(Sub() Key(newCall, Keys.F11), steps:={
              Sub(f)
                  seen = CType(f, frmProximity).GMapControl1.Overlays.Single(Function(o) o.Id = "devices").Markers.Count
                  Key(f, Keys.Escape)
              End Sub})
        Assert.Equal(2, seen)
        ' The marker still belongs to the map's overlay and has not moved, so the two device
        ' markers the proximity window showed were its own.
        Assert.Same(frmStatusMap.devicesOverlay, marker.Overlay)
        Assert.Equal(at, marker.LocalPosition)
    End Sub

    <Fact>
    Public Sub SignOnRefusesAWrongPasswordTakesTheRightOneAndSignOffUndoesIt()
        TestApp.Start()
        Dim map As frmStatusMap = ShowMap()
        Dim login As New coreLogin
        login.Show()
        TestApp.Pump()
        ' "dispatch2" is not this dispatcher's password, so OK must leave no dispatcher stored and
        ' keep New Call disabled.
        login.ComboUsers.SelectedIndex = login.ComboUsers.FindStringExact("Dana Reyes")
        login.TextPassword.Text = "dispatch2"
        Assert.Equal({"Wrong user or password!"}, Answering(AddressOf login.OK.PerformClick))
        Assert.Equal("", TestApp.INI("LastDispatcherID"))
        Assert.False(map.ButtonNewCall.Enabled)

        login.TextPassword.Text = "dispatch1"
        login.OK.PerformClick()
        Assert.Equal(Dana, TestApp.INI("LastDispatcherID"))
        Assert.Equal("Dana Reyes", map.LabelDispatcherName.Text)
        Assert.True(map.ButtonNewCall.Enabled AndAlso map.ButtonShowCalls.Enabled AndAlso map.ButtonSS.Enabled AndAlso map.ButtonBB.Enabled)

        ' Sign-out opens the sign-on window, which Answering notes by title and OKs with empty
        ' fields, so afterwards the program is still signed off.
        Assert.Equal({"SeldaVelPulse - Sign On"}, Answering(AddressOf map.ButtonSignOut.PerformClick))
        Assert.Equal("", TestApp.INI("LastDispatcherID"))
        Assert.Equal("", TestApp.INI("LastDispatcherName"))
        Assert.Equal("Not Signed On", map.LabelDispatcherName.Text)
        Assert.Equal("Sign On (ESC)", map.ButtonSignOut.Text)
        Assert.False(map.ButtonNewCall.Enabled OrElse map.ButtonShowCalls.Enabled)
        ' F1 opens no new call while nobody is signed on.
        Key(map, Keys.F1)
        Assert.Empty(Application.OpenForms.OfType(Of frmNewCall))
    End Sub

    <Fact>
    Public Sub PatrolPointsShowTheirLastCheckInTheSiteTimeGreenMinutesAfterItAndRedHoursAfter()
        TestApp.Start()
        ' One patrol point was checked five minutes ago and an inserted one six hours ago, both
        ' stored in UTC, which the map must turn green and red respectively.
        Dim checkedAt As Date = Date.UtcNow.AddMinutes(-5)
        TestApp.Sql("UPDATE Sites_PatrolPoints SET LastCheckDate = '" & checkedAt.ToString("yyyy-MM-dd HH:mm:ss") & "'")
        TestApp.Sql("INSERT INTO Sites_PatrolPoints (SiteID, Description, Latitude, Longitude, GeoZone, LastCheckDate) VALUES (10, 'Back Fence', 40.0005, -75.0005, 'N/A', '" & Date.UtcNow.AddHours(-6).ToString("yyyy-MM-dd HH:mm:ss") & "')")
        ' The generated resources class builds its manager only while the Shared resourceMan field
        ' is Nothing, so putting NamedImages there tags every bitmap the map loads; the Finally
        ' block puts Nothing back.
        Dim resources As Reflection.FieldInfo = GetType(Global.LanvoZo.My.Resources.Resources).GetField("resourceMan", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        resources.SetValue(Nothing, New NamedImages)
        Try
            Dim map As frmStatusMap = ShowMap()
            Raise(map, "TimerRefreshMarkers_Tick", Nothing, EventArgs.Empty)
            Dim points = frmStatusMap.patrolstatusOverlay.Markers.Cast(Of CustomMarkers.GMapMarkerDeviceHazard).ToArray
            Assert.Equal({"greenattention", "redattention"}, points.Select(Function(p) p.faceImage.Tag))
            ' The tooltip shows the check time in the program's local zone, while the database
            ' holds it in UTC.
            Dim siteTime As Date = checkedAt.ToLocalTime
            Assert.Equal("Main Gate Last Check: " & siteTime.ToShortDateString & " " & siteTime.ToShortTimeString, points(0).ToolTipText)
        Finally
            resources.SetValue(Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>The program's resources with each image tagged by its name, so that the map's blank placeholders tell apart.</summary>
    Private Class NamedImages
        Inherits System.Resources.ResourceManager

        Public Sub New()
            MyBase.New("LanvoZo.Resources", GetType(frmStatusMap).Assembly)
        End Sub

        ''' <summary>
        ''' Only bitmaps get the name in their Tag; strings and other resources pass through
        ''' unchanged.
        ''' </summary>
        Public Overrides Function GetObject(ByVal name As String) As Object
            Dim value As Object = MyBase.GetObject(name)
            If TypeOf value Is Bitmap Then CType(value, Bitmap).Tag = name
            Return value
        End Function
    End Class

    <Fact>
    Public Sub LayerWindowAfterARestartDrawsTheChosenLayerAndNoLayersClearsIt()
        TestApp.Start()
        ' Opening and closing the map writes the caches, and ForgetTables then empties the Shared
        ' tables, so the second map builds its layers from the files as after a restart.
        ShowMap().Dispose()
        ForgetTables()
        Dim map As frmStatusMap = ShowMap()
        ShowLayer(map, "Pools")
        Assert.Equal({"No Layers", "Pools"}, map.FlowLayoutPanelLayers.Controls.OfType(Of RadioButton).Select(Function(r) r.Text))
        ' The layer draws one polygon and one orange box marker, each tagged with its own row ID.
        Assert.Equal("e2000000-0000-0000-0000-000000000001", map.topOverlay.Polygons.Single.Tag)
        Assert.IsType(Of CustomMarkers.GMapMarkerOrangeBox)(map.topOverlay.Markers.Single)
        Assert.Equal("e2000000-0000-0000-0000-000000000002", map.topOverlay.Markers.Single.Tag)

        ' Clicking RadioButton1 must clear both the polygons and the markers from the top overlay.
        map.RadioButton1.PerformClick()
        Assert.Empty(map.topOverlay.Polygons)
        Assert.Empty(map.topOverlay.Markers)
    End Sub

    <Fact>
    Public Sub MapOptionsPersistInTheSettingsForTheNextStartAndResetReturnsToTheSite()
        TestApp.Start()
        Dim map As frmStatusMap = ShowMap()
        map.ButtonMapOptions.PerformClick()
        ' Map type index 3 comes back as the Bing hybrid provider and rotation index 2 as 180
        ' degrees after the restart.
        map.ComboBoxMapType.SelectedIndex = 3
        map.ComboBoxMapRotation.SelectedIndex = 2
        ' Zooming out from the site's level 17 gives the 16 stored below.
        map.ButtonZoomOut.PerformClick()
        map.GMapControl1.Position = New GMap.NET.PointLatLng(40.002, -75.003)
        map.ButtonLock.PerformClick()
        map.Dispose()
        ' The settings are read from memory after Dispose, so closing the map is what must store
        ' them.
        Assert.Equal({"3", "180", "16", "40.002", "-75.003"}, {"CustomMapType", "CustomMapRotation", "CustomMapZoomLevel", "CustomMapPositionLatitude", "CustomMapPositionLongitude"}.Select(Function(k) TestApp.INI(k)))

        map = ShowMap()
        Assert.Same(GMap.NET.MapProviders.BingHybridMapProvider.Instance, map.GMapControl1.MapProvider)
        Assert.Equal(180.0F, map.GMapControl1.Bearing)
        Assert.Equal(16.0, map.GMapControl1.Zoom)
        Assert.Equal(40.002, map.GMapControl1.Position.Lat, 6)

        map.ButtonMapOptions.PerformClick()
        Assert.Equal("Hybrid View", map.ComboBoxMapType.Text)
        Assert.Equal("180 degrees", map.ComboBoxMapRotation.Text)
        ' Reset sets the stored zoom to "0" and returns the map to the site's own zoom 17 and
        ' centre 40.0015.
        map.ButtonResetPosition.PerformClick()
        Assert.Equal("0", TestApp.INI("CustomMapZoomLevel"))
        Assert.Equal(17.0, map.GMapControl1.Zoom)
        Assert.Equal(40.0015, map.GMapControl1.Position.Lat, 6)
    End Sub

    <Fact>
    Public Sub StatusBoxClickOpensTheBreadcrumbsOnlyWithTheRightWhereTheClientHasRights()
        TestApp.Start()
        Dim map As frmStatusMap = ShowMap()
        ' The click selects the first strip row and calls the non-public click handler directly.
        Dim click As Action = Sub()
                                  map.ListView2.Items(0).Selected = True
                                  Raise(map, "ListView2_Click", map.ListView2, EventArgs.Empty)
                              End Sub
        ' With setting "C" at the reset's "1" the click opens nothing.
        Assert.Empty(Answering(click))

        ' With "C" at "140" the signed-on dispatcher decides the outcome: Sam is refused, while
        ' Dana gets the breadcrumbs window.
        SharedFunctions.WriteSetting("140", "C")
        TestApp.INI("LastDispatcherID") = Sam
        Assert.Equal({"Access Denied. You must have approve/delete rights."}, Answering(click))

        TestApp.INI("LastDispatcherID") = Dana
        Assert.Equal({"Breadcrumbs - Unit 1 - Lee Carter"}, Answering(click))
    End Sub

    <Fact>
    Public Sub PolygonClickAsksAndOpensACallOfTheLayersCodeInInfoLayerMode()
        TestApp.Start()
        Dim map As frmStatusMap = ShowMap()
        ShowLayer(map, "Pools")
        Dim corners As List(Of GMap.NET.GPoint) = map.topOverlay.Polygons.Single.LocalPoints
        ' The average of the corners lies inside the polygon.
        Dim inside As New Point(CInt(corners.Average(Function(p) p.X)), CInt(corners.Average(Function(p) p.Y)))
        ' A point two thirds of the way to the leftmost corner lies left of the polygon: for a
        ' leftmost X of 300, beside is at 200.
        Dim beside As New Point(CInt(corners.Min(Function(p) p.X) * 2 \ 3), CInt(inside.Y * 2 \ 3))
        Dim question As String = "Would you like to open a new ""MEDICAL ASSIST"" call type at NORTH POOL?"

        Assert.Empty(Answering(Sub() ClickMap(map, beside)))
        ' With the reply Yes but nobody signed on, the question is followed by the login message
        ' and no call window opens.
        Assert.Equal({question, "You need to login first to contribute/edit a call!"}, Answering(Sub() ClickMap(map, inside), DialogResult.Yes))
        Assert.Empty(Application.OpenForms.OfType(Of frmNewCall))

        TestApp.INI("LastDispatcherID") = Dana
        ' With only the dispatcher ID set, the same click opens a new call in info-layer mode for
        ' the polygon's row ID.
        Assert.Equal({question}, Answering(Sub() ClickMap(map, inside), DialogResult.Yes))
        Dim newCall As frmNewCall = Application.OpenForms.OfType(Of frmNewCall).Single
        Assert.True(newCall.InfoLayerMode)
        Assert.Equal(Guid.Parse("e2000000-0000-0000-0000-000000000001"), newCall.InfoLayerID)
    End Sub

    Private Sub ShowLayer(ByVal map As frmStatusMap, ByVal layer As String)
        map.ShowLayersToolStripMenuItem.PerformClick()
        ' Checking the radio button is what draws the layer once the menu has opened the layer
        ' panel.
        map.FlowLayoutPanelLayers.Controls.OfType(Of RadioButton).Single(Function(r) r.Text = layer).Checked = True
    End Sub

    Private Sub ClickMap(ByVal map As frmStatusMap, ByVal at As Point)
        ' OnMouseClick is protected, so the left click is delivered through Raise at the given
        ' control coordinates.
        Raise(map.GMapControl1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0))
    End Sub

End Class
