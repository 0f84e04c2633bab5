' Handles startup and shutdown for the status map form, along with a few helpers for its alert
' lists and detail dialogs. On load it restores the speed and time thresholds and the map view
' from the INI settings, rewrites the stored service URL, and fills the clock, devices and markers
' once. It then loads each local XML cache into a shared DataTable field and opens the sync dialog
' if any cache is missing or unreadable, or if the last sync was more than an hour ago, before
' starting the marker timer. The background worker refreshes devices and hazards using cachedURL
' and cachedSiteID, so it depends on Load having set them first. Closing the form saves the INI
' and ends the application.
Partial Public Class frmStatusMap
    Inherits System.Windows.Forms.Form

    Private Sub frmStatusMap_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Turns off the WinForms cross-thread check, so controls touched from other threads, such
        ' as during the background worker's work, do not raise InvalidOperationException.
        CheckForIllegalCrossThreadCalls = False
        GMapControl1.CacheLocation = Application.StartupPath & "\"


        My.Application._raygunClient.User = My.Application.INI("SN") & " / " & My.Computer.Name
        ' debugMode follows whether a debugger is attached, while debugResponses is forced to
        ' False in both branches, so any stored True is overwritten on every start.
        If System.Diagnostics.Debugger.IsAttached = "True" Then
            My.Application.INI("debugMode") = "True"
            My.Application.INI("debugResponses") = "False"
        Else
            My.Application.INI("debugMode") = "False"
            My.Application.INI("debugResponses") = "False"
        End If
        ' Each stored value passes through CInt and is applied to its control, so a value outside
        ' the control's Minimum and Maximum raises ArgumentOutOfRangeException.
        NumericUpDown1.Value = CInt(My.Application.INI("GreenThreshold", "120"))
        NumericUpDown2.Value = CInt(My.Application.INI("YellowThreshold", "240"))
        NumericUpDown3.Value = CInt(My.Application.INI("SpeedYellow", "17"))
        NumericUpDown4.Value = CInt(My.Application.INI("SpeedRed", "27"))
        CheckBox1.Checked = My.Application.INI("ShowPatrolStatus", "True")

        ' A stored type of 0, or no stored type, gives Bing satellite. Any other value is shifted
        ' down by one before it is passed on, so a stored 3 becomes preference 2. Only a stored 5
        ' also applies the BaseMap setting to the current provider before the preference is set.
        If CInt(My.Application.INI("CustomMapType", "0")) <> 0 Then
            If CInt(My.Application.INI("CustomMapType", "0")) = "5" Then
                GMapControl1.MapProvider.SetBaseMap(My.Application.INI("BaseMap"))
            End If
            LogicFunctions.MapFunctions.SetMapTypePreference(GMapControl1, CInt(My.Application.INI("CustomMapType", "0")) - 1)
        Else
            GMapControl1.MapProvider = GMap.NET.MapProviders.BingSatelliteMapProvider.Instance
        End If
        GMapControl1.Bearing = CInt(My.Application.INI("CustomMapRotation", "0"))


        ' Tiles are fetched from the server and also written to the cache under CacheLocation,
        ' which is the startup folder.
        GMapControl1.Manager.Mode = GMap.NET.AccessMode.ServerAndCache
        GMapControl1.MarkersEnabled = True


        ' A custom zoom of 0, or no saved custom view, falls back to the site centre and site
        ' zoom. Any non-zero zoom restores the saved latitude, longitude and zoom instead.
        Select Case CInt(My.Application.INI("CustomMapZoomLevel", "0"))
            Case Is <> 0

                GMapControl1.Position = New GMap.NET.PointLatLng(My.Application.INI("CustomMapPositionLatitude"), My.Application.INI("CustomMapPositionLongitude"))
                GMapControl1.Zoom = My.Application.INI("CustomMapZoomLevel")

            Case Else

                GMapControl1.Position = New GMap.NET.PointLatLng(My.Application.INI("SiteCenterLat"), My.Application.INI("SiteCenterLong"))
                GMapControl1.Zoom = My.Application.INI("SiteZoomLevel")

        End Select

        Me.Text = "SeldaVelPulse - Security Dispatcher - " & My.Application.INI("SN") & " - v" & My.Application.Info.Version.ToString

        ' The new overlay is only created here; Clear then empties the control's overlay list, so
        ' nothing drawn before this point stays on the map.
        topOverlay = New GMap.NET.WindowsForms.GMapOverlay("top")

        GMapControl1.Overlays.Clear()
        cachedSiteID = SharedFunctions.ReadSetting("S")

        ' Replaces "pulse." with "pulse2." in the saved URL and writes it back. A value that
        ' already holds "pulse2." stays unchanged, because it no longer contains "pulse.", so
        ' running this on every start is harmless.
        SharedFunctions.WriteSetting(SharedFunctions.ReadSetting("U").ToString.Replace("pulse.", "pulse2."), "U")
        cachedURL = SharedFunctions.ReadSetting("U")
        ' The site ID and URL have to be cached first, because GetDevices and the marker refresh
        ' use them. The handlers are called directly with Nothing arguments to fill the screen
        ' before any timer fires.
        TimerClock_Tick(Nothing, Nothing)
        GetDevices(cachedURL, cachedSiteID)
        TimerRefreshMarkers_Tick(Nothing, Nothing)



        ' An empty setting keeps the button's designer visibility. Otherwise the text is converted
        ' to Boolean, so "True" or "False" work and other text raises InvalidCastException.
        If My.Application.INI("EnableDispatcher") <> "" Then
            ButtonShowCalls.Visible = My.Application.INI("EnableDispatcher")
        End If

        ' mustSync collects every reason to run a full sync, and the last dispatcher identity is
        ' cleared so no earlier session carries over.
        Dim mustSync As Boolean = False
        My.Application.INI("LastDispatcherID") = Nothing
        My.Application.INI("LastDispatcherName") = Nothing

        ' Only the dwellings cache is stored encrypted. A decrypt or parse failure forces a sync,
        ' but a dataset with other than one table just leaves cachedDwellings as it was.
        If System.IO.File.Exists(Application.StartupPath & "\dwellings.xmlE") Then
            Dim cacheDataset As New DataSet
            Try
                cacheDataset.ReadXml(New IO.StringReader(ReadEncXML(Application.StartupPath & "\dwellings.xmlE")))
            Catch ex As Exception
                mustSync = True
            End Try
            If cacheDataset.Tables.Count = 1 Then
                cachedDwellings = cacheDataset.Tables(0)
            End If
        Else
            mustSync = True
        End If

        ' Unlike most caches, codes.xml also forces a sync when it does not hold exactly one
        ' table.
        If System.IO.File.Exists(Application.StartupPath & "\codes.xml") Then
            Dim cacheDataset As New DataSet
            Try

                cacheDataset.ReadXml(Application.StartupPath & "\codes.xml")
                If cacheDataset.Tables.Count = 1 Then
                    cachedCodes = cacheDataset.Tables(0)
                Else
                    mustSync = True
                End If
            Catch ex As Exception
                mustSync = True
            End Try
        Else
            mustSync = True
        End If

        ' This block and the ones after it follow the same rule: a missing or unreadable file
        ' forces a sync, while a file with the wrong table count leaves its field unchanged
        ' without forcing one.
        If System.IO.File.Exists(Application.StartupPath & "\mapcodes.xml") Then
            Try
                Dim cacheDataset As New DataSet
                cacheDataset.ReadXml(Application.StartupPath & "\mapcodes.xml")
                If cacheDataset.Tables.Count = 1 Then
                    cachedMapCodes = cacheDataset.Tables(0)
                End If
            Catch
                mustSync = True
            End Try
        Else
            mustSync = True
        End If

        If System.IO.File.Exists(Application.StartupPath & "\users.xml") Then
            Try
                Dim cacheDataset As New DataSet
                cacheDataset.ReadXml(Application.StartupPath & "\users.xml")
                If cacheDataset.Tables.Count = 1 Then
                    cachedUsers = cacheDataset.Tables(0)
                End If
            Catch
                mustSync = True
            End Try
        Else
            mustSync = True
        End If

        If System.IO.File.Exists(Application.StartupPath & "\inspections.xml") Then
            Try
                Dim cacheDataset As New DataSet
                cacheDataset.ReadXml(Application.StartupPath & "\inspections.xml")
                If cacheDataset.Tables.Count = 1 Then
                    cachedInspections = cacheDataset.Tables(0)
                End If
            Catch
                mustSync = True
            End Try
        Else
            mustSync = True
        End If

        If System.IO.File.Exists(Application.StartupPath & "\milestones.xml") Then
            Try
                Dim cacheDataset As New DataSet
                cacheDataset.ReadXml(Application.StartupPath & "\milestones.xml")
                If cacheDataset.Tables.Count = 1 Then
                    cachedMilestones = cacheDataset.Tables(0)
                End If
            Catch
                mustSync = True
            End Try
        Else
            mustSync = True
        End If

        If System.IO.File.Exists(Application.StartupPath & "\recentcalls.xml") Then
            Try
                Dim cacheDataset As New DataSet
                cacheDataset.ReadXml(Application.StartupPath & "\recentcalls.xml")
                If cacheDataset.Tables.Count = 1 Then
                    cachedRecentCalls = cacheDataset.Tables(0)
                End If
            Catch
                mustSync = True
            End Try
        Else
            mustSync = True
        End If

        If System.IO.File.Exists(Application.StartupPath & "\recentcallsstatus.xml") Then
            Try
                Dim cacheDataset As New DataSet
                cacheDataset.ReadXml(Application.StartupPath & "\recentcallsstatus.xml")
                If cacheDataset.Tables.Count = 1 Then
                    cachedRecentCallsStatus = cacheDataset.Tables(0)
                End If
            Catch
                mustSync = True
            End Try
        Else
            mustSync = True
        End If

        If System.IO.File.Exists(Application.StartupPath & "\outdoormarkers.xml") Then
            Try
                Dim cacheDataset As New DataSet
                cacheDataset.ReadXml(Application.StartupPath & "\outdoormarkers.xml")
                If cacheDataset.Tables.Count = 1 Then
                    cachedOutdoorMarkers = cacheDataset.Tables(0)
                End If
            Catch
                mustSync = True
            End Try
        Else
            mustSync = True
        End If

        If System.IO.File.Exists(Application.StartupPath & "\geozones.xml") Then
            Try
                Dim cacheDataset As New DataSet
                cacheDataset.ReadXml(Application.StartupPath & "\geozones.xml")
                If cacheDataset.Tables.Count = 1 Then
                    cacheGeoZones = cacheDataset.Tables(0)
                End If
            Catch
                mustSync = True
            End Try
        Else
            mustSync = True
        End If

        If System.IO.File.Exists(Application.StartupPath & "\userrights.xml") Then
            Try
                Dim cacheDataset As New DataSet
                cacheDataset.ReadXml(Application.StartupPath & "\userrights.xml")
                If cacheDataset.Tables.Count = 1 Then
                    cachedUserRights = cacheDataset.Tables(0)
                End If
            Catch
                mustSync = True
            End Try
        Else
            mustSync = True
        End If

        If System.IO.File.Exists(Application.StartupPath & "\callers.xml") Then
            Try
                Dim cacheDataset As New DataSet
                cacheDataset.ReadXml(Application.StartupPath & "\callers.xml")
                If cacheDataset.Tables.Count = 1 Then
                    cachedCallers = cacheDataset.Tables(0)
                End If
            Catch
                mustSync = True
            End Try
        Else
            mustSync = True
        End If


        If System.IO.File.Exists(Application.StartupPath & "\reportbinaries.xml") Then
            Try
                Dim cacheDataset As New DataSet
                cacheDataset.ReadXml(Application.StartupPath & "\reportbinaries.xml")
                If cacheDataset.Tables.Count = 1 Then
                    cachedReportBinaries = cacheDataset.Tables(0)
                End If
            Catch
                mustSync = True
            End Try
        Else
            mustSync = True
        End If

        ' The default date makes a missing LastSyncDate count as very old. For example, 70 minutes
        ' since the last sync gives 70 > 60, so a sync runs, while exactly 60 does not. ShowDialog
        ' is modal, so startup waits here until the sync dialog closes.
        If mustSync = True Or (DateDiff(DateInterval.Minute, CDate(My.Application.INI("LastSyncDate", "01/01/1900")), Now) > 60) Then
            frmSyncProgress.ShowDialog()
        End If
        ' The timer starts only after any sync, and one immediate tick redraws the markers from
        ' the freshly loaded data.
        TimerRefreshMarkers.Enabled = True
        TimerRefreshMarkers_Tick(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Reads the whole file as text, decrypts it with CryptoZ.Decrypt using a fixed key, and
    ''' returns the plain XML string for DataSet.ReadXml.
    ''' </summary>
    Public Function ReadEncXML(ByVal _path As String) As String

        Return CryptoZ.Decrypt(System.IO.File.ReadAllText(_path), "ENCRYPTION_KEY_PLACEHOLDER")
    End Function

    ''' <summary>
    ''' Closing the map saves the settings, closes the activation form and ends the whole application.
    ''' </summary>
    Private Sub frmStatusMap_Close(sender As Object, e As EventArgs) Handles Me.FormClosed
        ' The INI is saved before anything else closes, so settings changed during the session
        ' persist. Application.Exit then closes every remaining form.
        My.Application.INI.Save()
        frmActivation.Close()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Adds an alert row tagged with the user ID and captioned as initials followed by the message,
    ''' for example "AB (Late)". ImageKey is a string property, so the 4 is used as the image key
    ''' "4", not as an index, and the list is shown once it has an item.
    ''' </summary>
    Public Sub AddOOBUser(_UserID, _Initials, _Message)

        Dim lvItem As ListViewItem
        lvItem = New ListViewItem
        lvItem.Tag = _UserID
        lvItem.Text = _Initials & " (" & _Message & ")"
        lvItem.ImageKey = 4
        ListAlerts.Items.Add(lvItem)
        ListAlerts.Visible = True

    End Sub
    ''' <summary>
    ''' Adds a status row tagged with the user ID that shows the message in upper case in the given
    ''' colour on black, then shows and resizes the list. Any exception is swallowed, so on failure
    ''' the row is simply not there.
    ''' </summary>
    Public Sub AddStatusBox(_UserID, _Initials, _Message, IconIndex, _textColor)
        Try
            Dim lvItem As ListViewItem
            lvItem = New ListViewItem
            lvItem.Tag = _UserID
            lvItem.Text = _Message.ToString.ToUpper
            lvItem.ForeColor = _textColor
            lvItem.BackColor = Color.Black
            ListView2.Items.Add(lvItem)
            ListView2.Visible = True
            ListView2.AutoSizeControl(20)


        Catch ex As Exception

        End Try
    End Sub

    Public Sub OffPropertyMapShow(_UserID)
    End Sub

    Public Sub ShowDeviceDetail(_UserID)

    End Sub

    ''' <summary>
    ''' Dims this form to half opacity while the detail dialog is open modally, using the clicked
    ''' sender's Tag as the dialog title through late binding. Full opacity is restored once the
    ''' dialog closes.
    ''' </summary>
    Public Sub ShowHazardDetail(sender As Object, e As EventArgs)
        AllowTransparency = True
        Opacity = 0.5

        Dim DeviceMessage As New frmDeviceDetail

        DeviceMessage.TextBoxTitle.Text = sender.Tag
        DeviceMessage.ShowDialog()
        Opacity = 1

    End Sub


    ''' <summary>
    ''' Shortcuts map to toolbar buttons: F1 new call, F2 show calls, F9 and F10 their buttons, Esc
    ''' sign out; a disabled button's key does nothing. F11 is taken but does nothing.
    ''' </summary>
    Private Sub frmStatusMap_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Exceptions thrown by the triggered button handlers are caught here, so a failing
        ' shortcut never reaches the user.
        Try
            Select Case e.KeyCode
                Case Keys.F1
                    If ButtonNewCall.Enabled Then ButtonNewCall.PerformClick()
                Case Keys.F2
                    If ButtonShowCalls.Enabled Then ButtonShowCalls.PerformClick()
                Case Keys.F9
                    If ButtonSS.Enabled Then ButtonSS.PerformClick()
                Case Keys.F10
                    If ButtonBB.Enabled Then ButtonBB.PerformClick()
                Case Keys.F11
                Case Keys.Escape
                    If ButtonSignOut.Enabled Then ButtonSignOut.PerformClick()

            End Select
        Catch ex As Exception
            'DoNothing
        End Try


    End Sub


    ''' <summary>
    ''' Reloads devices and then hazards off the UI thread. If either call throws, both hazard and
    ''' marker caches are set to Nothing, so no half-updated pair is left behind.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            GetDevices(cachedURL, cachedSiteID)
            GetHazards(cachedURL, cachedSiteID)
        Catch ex As Exception
            cacheHazards = Nothing
            cacheMarkers = Nothing
        End Try


    End Sub



End Class
