''' <summary>
''' Checks that the status map keeps its twelve cached lists and the site settings in step with the
''' service. A map load with cache files missing downloads every list, and a restart reads the files
''' back. The sync timer and Refresh Live fetch again what changed or what an emptied CRC key
''' forces, and Download_If_Different fetches again a list whose file or table is gone. Cache files
''' are stamped with the year-2000 time Old, so a newer write time shows a file was rewritten and an
''' unchanged one shows it was left. The local ShowMap opens the map directly with placeholder site
''' values; one test instead takes the picker path through TestApp.ShowMap.
''' </summary>
Public Class SyncTests
    Inherits WindowTests

    ''' <summary>
    ''' The dwellings list is cached as "dwellings.xmlE", and the test expects no plain
    ''' "dwellings.xml" to be written.
    ''' </summary>
    Private Shared ReadOnly Lists As String() = {"reportbinaries.xml", "users.xml", "codes.xml", "mapcodes.xml", "geozones.xml", "dwellings.xmlE", "inspections.xml", "milestones.xml", "reportcreation.xml", "userrights.xml", "outdoormarkers.xml", "callers.xml"}
    Private Shared ReadOnly Old As New Date(2000, 1, 1, 0, 0, 0, DateTimeKind.Utc)

    <Fact>
    Public Sub MapLoadWithoutCachesSyncsTheSiteSettingsAndTheTwelveLists()
        TestApp.Start()
        ShowMap()
        ' The map is the only window, so the sync ran without opening any dialog.
        Assert.Equal(1, Application.OpenForms.Count)
        For Each name In Lists
            Assert.True(File.Exists(CachePath(name)), name)
        Next
        Assert.False(File.Exists(CachePath("dwellings.xml")))
        ' The caller table is left out here and checked below by its two descriptions.
        For Each table In {frmStatusMap.cachedReportBinaries, frmStatusMap.cachedUsers, frmStatusMap.cachedCodes, frmStatusMap.cachedMapCodes, frmStatusMap.cacheGeoZones, frmStatusMap.cachedDwellings, frmStatusMap.cachedInspections, frmStatusMap.cachedMilestones, frmStatusMap.cachedReportCreation, frmStatusMap.cachedUserRights, frmStatusMap.cachedOutdoorMarkers}
            Assert.NotEmpty(table.Rows)
        Next
        Assert.Equal({"Front Desk", "Security Office"}, frmStatusMap.cachedCallers.Rows.Cast(Of DataRow).Select(Function(r) r("Description").ToString))
        Assert.Equal("40.0015", TestApp.INI("SiteCenterLat"))
        Assert.Equal("Sample Village", TestApp.INI("SN"))
        Assert.Equal("10", SharedFunctions.ReadSetting("S"))
        ' Saved reads the file on disk, so these checks show the sync also saved the settings.
        Assert.NotEqual("", TestApp.Saved("LastCRCDwellings"))
        Assert.InRange(CDate(TestApp.Saved("LastSyncDate")), Now.AddMinutes(-1), Now)
        Assert.Equal("True", TestApp.Saved("LastSyncOK"))
    End Sub

    <Fact>
    Public Sub SyncAndRefreshLiveKeepTheSiteThePickerChoseOfTheAccountsSites()
        TestApp.Start()
        TestApp.Sql("INSERT INTO Sites (ID, ClientID, SiteDescription, SiteCenterLat, SiteCenterLong) VALUES (20, 1, 'Another Park', 41.5, -76.5)")
        ' This test picks the second site through the picker to show that neither the sync nor
        ' Refresh Live falls back to site 10.
        Dim map As frmStatusMap = TestApp.ShowMap("Another Park")
        Assert.Equal({"20", "Another Park", "41.5"}, {SharedFunctions.ReadSetting("S"), TestApp.INI("SN"), TestApp.INI("SiteCenterLat")})
        map.ButtonRefreshLive.PerformClick()
        Assert.Equal({"20", "Another Park", "41.5"}, {SharedFunctions.ReadSetting("S"), TestApp.INI("SN"), TestApp.INI("SiteCenterLat")})
    End Sub

    <Fact>
    Public Sub RestartReadsTheCachesBackAndItsSyncDownloadsNothingUnchanged()
        TestApp.Start()
        ShowMap().Dispose()
        ' The row count is kept so the restart below can be compared against it, and the files are
        ' stamped Old so any download shows.
        Dim dwellings As Integer = frmStatusMap.cachedDwellings.Rows.Count
        For Each name In Lists
            File.SetLastWriteTimeUtc(CachePath(name), Old)
        Next
        ' Emptying the Shared tables with the files still on disk is what a fresh start of the
        ' program looks like.
        TestApp.ForgetTables()

        ShowMap()
        Assert.Equal(dwellings, frmStatusMap.cachedDwellings.Rows.Count)
        Assert.Equal(2, frmStatusMap.cachedCallers.Rows.Count)
        ' The load never reads reportcreation.xml, so its empty table is fetched again.
        For Each name In Lists.Except({"reportcreation.xml"})
            Assert.True(Old = File.GetLastWriteTimeUtc(CachePath(name)), name)
        Next
    End Sub

    <Fact>
    Public Sub PeriodicSyncCheckDownloadsAListChangedOnTheService()
        TestApp.Start()
        Dim map As frmStatusMap = ShowMap()
        ' users.xml is stamped Old and left unchanged on the service, while a caller is renamed
        ' there.
        File.SetLastWriteTimeUtc(CachePath("users.xml"), Old)
        TestApp.Sql("UPDATE Clients_Dispatch_Callers SET Description = 'Lobby' WHERE Description = 'Front Desk'")
        TestApp.Raise(map, "TimerSyncCheck_Tick", Nothing, EventArgs.Empty)

        Assert.Equal("Lobby", frmStatusMap.cachedCallers.Rows(0)("Description"))
        Assert.Contains("Lobby", File.ReadAllText(CachePath("callers.xml")))
        ' The timer rewrites the callers file with the new name, and users.xml keeps its old
        ' stamp, so only the changed list was fetched.
        Assert.Equal(Old, File.GetLastWriteTimeUtc(CachePath("users.xml")))
    End Sub

    <Fact>
    Public Sub RefreshLiveEmptiesTheCrcKeysSyncsAgainAndReloadsTheGeozones()
        TestApp.Start()
        Dim map As frmStatusMap = ShowMap()
        ' The nine lists are stamped Old, and after Refresh Live each must have a newer write
        ' time.
        Dim refreshed As String() = {"users.xml", "codes.xml", "mapcodes.xml", "geozones.xml", "dwellings.xmlE", "inspections.xml", "milestones.xml", "reportcreation.xml", "outdoormarkers.xml"}
        For Each name In refreshed
            File.SetLastWriteTimeUtc(CachePath(name), Old)
        Next
        TestApp.Sql("INSERT INTO Sites_PatrolPoints (SiteID, Description, Latitude, Longitude, LastCheckDate) VALUES (10, 'Back Lot', 40.003, -75.001, '2025-01-15 08:30:00')")
        map.ButtonRefreshLive.PerformClick()

        ' The geozone table holds two rows after the refresh reloads it.
        Assert.Equal(2, frmStatusMap.cacheGeoZones.Rows.Count)
        For Each name In refreshed
            Assert.True(Old < File.GetLastWriteTimeUtc(CachePath(name)), name)
        Next
        Assert.NotEqual("", TestApp.INI("LastCRCCodes"))
    End Sub

    <Fact>
    Public Sub DownloadIfDifferentFetchesAnUnchangedListWhoseFileOrTableIsMissing()
        TestApp.Start()
        SharedFunctions.WriteSetting("10", "S")
        Dim file As String = CachePath("dwellings.xmlE")
        ' The first call fills the table and writes the file, so the CRC key then matches the
        ' service.
        Lanvodex.Download_If_Different(Global.LanvoZo.My.Resources.Resources.sqlDwellings, "LastCRCDwellings", frmStatusMap.cachedDwellings, "dwellings.xml", True)
        Dim rows As Integer = frmStatusMap.cachedDwellings.Rows.Count

        ' The file is deleted while the CRC still matches, and the call must fetch the list again,
        ' writing only the ".xmlE" name.
        IO.File.Delete(file)
        Lanvodex.Download_If_Different(Global.LanvoZo.My.Resources.Resources.sqlDwellings, "LastCRCDwellings", frmStatusMap.cachedDwellings, "dwellings.xml", True)
        Assert.True(IO.File.Exists(file))
        Assert.False(IO.File.Exists(CachePath("dwellings.xml")))

        ' With the table set to Nothing and the file stamped Old, the call must refill the field
        ' it was given with the same rows and rewrite the file.
        frmStatusMap.cachedDwellings = Nothing
        IO.File.SetLastWriteTimeUtc(file, Old)
        Lanvodex.Download_If_Different(Global.LanvoZo.My.Resources.Resources.sqlDwellings, "LastCRCDwellings", frmStatusMap.cachedDwellings, "dwellings.xml", True)
        Assert.Equal(rows, frmStatusMap.cachedDwellings.Rows.Count)
        Assert.True(Old < IO.File.GetLastWriteTimeUtc(file))
    End Sub

    ''' <summary>
    ''' Shows the map as the site picker leaves the program, with its site stored and a site centre the sync must replace;
    ''' its load syncs when a cache file is missing.
    ''' </summary>
    Private Function ShowMap() As frmStatusMap
        SharedFunctions.WriteSetting("10", "S")
        ' The site centre is set to 0 so that the checks can show the sync wrote the real one.
        TestApp.INI("SiteCenterLat") = "0"
        TestApp.INI("SiteCenterLong") = "0"
        TestApp.INI("SiteZoomLevel") = "10"
        Dim map As frmStatusMap = Global.LanvoZo.My.MyProject.Forms.frmStatusMap
        map.Show()
        TestApp.Pump()
        Return map
    End Function

    Private Function CachePath(ByVal name As String) As String
        ' The caches live beside the program in Application.StartupPath, which ResetProgram clears
        ' before each test.
        Return Path.Combine(Application.StartupPath, name)
    End Function

End Class
