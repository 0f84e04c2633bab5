' Keeps a live status map up to date on a timer, using data tables cached from the server. Each
' TimerRefreshMarkers tick starts BackgroundWorker1 if it is idle, then builds new overlays for
' devices, hazards, patrol points and open calls from whatever cacheMarkers, cacheHazards,
' cacheGeoZones and cachedRecentCalls hold at that moment. GetDevices keeps the previous device
' table in lastcacheMarkers and keys the new one by UserID, so the tick can look each user up and
' spot movement. ClockCheck sets My.Application.ServerClock, which the tick uses to age positions
' and patrol checks. The rest handles signing on and off and opening a new call form.
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET
Imports System.Drawing
Imports System.ComponentModel
Imports System.Math
Imports SharedFunctions
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraNavBar
Imports System.IO.Ports
Imports System.Xml
Imports System.Web.HttpUtility
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Security.Permissions

Partial Public Class frmStatusMap
    Inherits System.Windows.Forms.Form

#Region " working boxes "


#End Region

#Region "GMAP"

    Private Sub TimerRefreshMarkers_Tick(sender As Object, e As EventArgs) Handles TimerRefreshMarkers.Tick
        Try
            ' The refresh is skipped while a frmNewCall form is open, so the map and lists hold
            ' still during call entry.
            If My.Application.OpenForms(frmNewCall.Name) IsNot Nothing Then
                Exit Sub
            End If

            Dim myData As DataTable = Nothing

            Dim myDataHazards As DataTable = Nothing
            Dim myDataRecentCalls As DataTable = Nothing
            Dim myGeoZoneBoxes As DataTable = Nothing

            If Not BackgroundWorker1.IsBusy = True Then
                BackgroundWorker1.RunWorkerAsync()
            End If

            ' The previous table is read before the current one, so each row can be compared with
            ' the same user's position from the last download.
            Dim myLastData As DataTable = lastcacheMarkers
            If cacheMarkers IsNot Nothing Then
                myData = cacheMarkers
            Else
                ' A missing current device table ends the tick before anything is cleared, so the
                ' old markers stay on the map.
                Exit Sub
            End If

            If cacheHazards IsNot Nothing Then
                myDataHazards = cacheHazards
            End If

            If cachedRecentCalls IsNot Nothing Then
                myDataRecentCalls = cachedRecentCalls
            End If

            If cacheGeoZones IsNot Nothing Then
                myGeoZoneBoxes = cacheGeoZones
            End If

            ' The geofence comes from the INI settings, with latitude and longitude as one corner
            ' plus a width and height in degrees. Devices outside it are flagged as Off Property
            ' below.
            Dim ClearZone As GMap.NET.RectLatLng = New RectLatLng(My.Application.INI("GeoFenceLatitude", ""), My.Application.INI("GeoFenceLongitude", ""), My.Application.INI("GeoFenceWidthLongitude", ""), My.Application.INI("GeoFenceHeightLatitude", ""))

            ' These lists are emptied on every tick and filled again only through the AddStatusBox
            ' and AddOOBUser calls in the loop, so entries that no longer apply drop off.
            ListAlerts.Items.Clear()
            ListAlerts.Visible = False
            ListView2.Items.Clear()
            ListView2.Visible = False

            devicesOverlay = New GMapOverlay("devices")
            devicesOverlay.Markers.Clear()


            If myData IsNot Nothing Then
                For Each row As DataRow In myData.Rows
                    Dim usrMovement As String = "IDLE"
                    Dim userMovementColour As Color = Color.White
                    If myLastData IsNot Nothing Then
                        Try
                            ' Rows.Find returns Nothing for a user missing from the previous
                            ' table, so indexing it throws. The Catch then leaves the user at IDLE
                            ' and white.
                            Debug.Print(myLastData.Rows.Find(row("UserID"))("Username"))
                            ' Movement counts only when both latitude and longitude differ from
                            ' the last download. Moving along a single axis leaves the user IDLE.
                            If myLastData.Rows.Find(row("UserID"))("Latitude") <> row("Latitude") And myLastData.Rows.Find(row("UserID"))("Longitude") <> row("Longitude") Then
                                usrMovement = CDbl(row("SpeedMPH")).ToString("0") & "MPH"
                                userMovementColour = Color.Lime
                                ' Speed thresholds come from the INI, defaulting to 17 and 27. At
                                ' 20 MPH the colour becomes yellow, and at 30 MPH it passes both
                                ' checks and ends as pink.
                                If row("SpeedMPH") >= My.Application.INI("SpeedYellow", "17") Then
                                    userMovementColour = Color.Yellow
                                End If
                                If row("SpeedMPH") >= My.Application.INI("SpeedRed", "27") Then
                                    userMovementColour = Color.Pink
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                    End If

                    ' Every row gets a status box, logged-out users included. The text shows the
                    ' distance from the dispatch point, worked out by GetDistance, plus the
                    ' movement label.
                    AddStatusBox(row("UserID"), row("Initials"), row("DeviceDescription") & " - " & row("Username") & " (" & GetDistance(Guid.Parse(row("UserID")), New PointLatLng(My.Application.INI("DispatchLatitude", ""), My.Application.INI("DispatchLongitude", ""))) & ") " & usrMovement, 0, userMovementColour)
                    Dim DeviceName As String
                    ' A null DeviceInitials shows as "?" on the marker face.
                    DeviceName = IIf(IsDBNull(row("DeviceInitials")), "?", row("DeviceInitials"))
                    Dim tempMarker As New CustomMarkers.GMapMarkerDeviceFace(New PointLatLng(row("Latitude"), row("Longitude")), TextAsBox(DeviceName))
                    tempMarker.ToolTipText = row("Username").ToString & " / " & row("DeviceDescription")
                    tempMarker.Tag = row("UserID").ToString
                    ' Logged-out users get no marker and no Off Property or No Motion alert.
                    If Not row("LastEventDescription").ToString = "Logged Out" Then
                        GMapControl1.UpdateMarkerLocalPosition(tempMarker)
                        devicesOverlay.Markers.Add(tempMarker)
                        If Not ClearZone.Contains(tempMarker.Position) Then
                            AddOOBUser(row("UserID"), row("Initials"), "Off Property")
                        End If

                        'Last Moved Check
                        Dim realWorldTime As Date
                        ' The "+00:00" suffix is stripped before the text is converted to a Date.
                        realWorldTime = row("ClientBasedServerTime").replace("+00:00", "")
                        ' A position more than ten minutes older than the server clock raises a No
                        ' Motion alert with its age. At 14 minutes the label reads "No Motion
                        ' (14m)".
                        If DateDiff(DateInterval.Minute, realWorldTime, My.Application.ServerClock) > 10 Then
                            AddOOBUser(row("UserID"), row("DeviceInitials").ToString, "No Motion" & " (" & Math.Abs(DateDiff(DateInterval.Minute, My.Application.ServerClock, realWorldTime)).ToString & "m)")
                        End If
                    End If
                Next
            End If


            hazardsOverlay = New GMapOverlay("hazards")
            hazardsOverlay.Markers.Clear()

            If myDataHazards IsNot Nothing Then
                For Each row As DataRow In myDataHazards.Rows
                    ' Only hazards whose Status is 1 are drawn.
                    If row("Status") = 1 Then


                        Dim tempMarker As New CustomMarkers.GMapMarkerDeviceHazard(New PointLatLng(row("Latitude"), row("Longitude")), My.Resources.attention)
                        tempMarker.ToolTipText = "Attention! " & row("Description").ToString & " / " & row("Conditions")
                        ' Hazard tooltips stay visible at all times, unlike the patrol and call
                        ' markers, which show theirs only on mouse-over.
                        tempMarker.ToolTipMode = MarkerTooltipMode.Always
                        GMapControl1.UpdateMarkerLocalPosition(tempMarker)
                        hazardsOverlay.Markers.Add(tempMarker)

                    End If
                Next
            End If

            'Geo Zones
            patrolstatusOverlay = New GMapOverlay("hazards")
            patrolstatusOverlay.Markers.Clear()

            ' The ShowPatrolStatus INI setting can turn the whole patrol layer off. It defaults to
            ' "True".
            If My.Application.INI("ShowPatrolStatus", "True") = "True" Then
                If myGeoZoneBoxes IsNot Nothing Then
                    For Each row As DataRow In myGeoZoneBoxes.Rows
                        Dim tempMarker As New CustomMarkers.GMapMarkerDeviceHazard(New PointLatLng(row("Latitude"), row("Longitude")), My.Resources._40_circle_no)
                        ' The row's own value, so that a time read as UTC stays UTC into the conversion.
                        Dim authDate As Object = row("AuthoredDate")
                        If row("AuthoredDate").ToString.Contains("T") Then
                            authDate = Microsoft.VisualBasic.Left(row("AuthoredDate"), InStrRev(row("AuthoredDate"), "-") - 1)
                            authDate = CDate(row("AuthoredDate"))
                        End If

                        ' The converted time feeds both the age gap and the tooltip text.
                        Dim myDate As Date = ReturnDTAsREALLocalTime(CDate(authDate))

                        Dim gap = DateDiff(DateInterval.Minute, myDate, My.Application.ServerClock)

                        ' The two spin boxes set the age bands in minutes. With 30 and 60, a check
                        ' 20 minutes old shows green, one 45 minutes old shows the plain attention
                        ' icon, and one 90 minutes old shows red.
                        If gap < Convert.ToInt64(NumericUpDown1.Value) Then
                            tempMarker = New CustomMarkers.GMapMarkerDeviceHazard(New PointLatLng(row("Latitude"), row("Longitude")), My.Resources.greenattention)

                        ElseIf gap < Convert.ToInt64(NumericUpDown2.Value) Then
                            tempMarker = New CustomMarkers.GMapMarkerDeviceHazard(New PointLatLng(row("Latitude"), row("Longitude")), My.Resources.attention)

                        Else
                            tempMarker = New CustomMarkers.GMapMarkerDeviceHazard(New PointLatLng(row("Latitude"), row("Longitude")), My.Resources.redattention)
                        End If

                        tempMarker.ToolTipText = row("Description").ToString & " Last Check: " & myDate.ToShortDateString & " " & myDate.ToShortTimeString
                        tempMarker.ToolTipMode = MarkerTooltipMode.OnMouseOver
                        GMapControl1.UpdateMarkerLocalPosition(tempMarker)
                        patrolstatusOverlay.Markers.Add(tempMarker)

                    Next
                End If
            End If

            'Calls
            callsOverlay = New GMapOverlay("calls")
            callsOverlay.Markers.Clear()

            If myDataRecentCalls IsNot Nothing Then
                For Each row As DataRow In myDataRecentCalls.Rows
                    ' Only calls whose CallClosed reads "0" get a marker.
                    If row("CallClosed").ToString = "0" Then
                        Dim tempMarker As New CustomMarkers.GMapDwellingSquare(New PointLatLng(row("Latitude"), row("Longitude")), False)
                        tempMarker.ToolTipText = row("Description").ToString
                        tempMarker.ToolTipMode = MarkerTooltipMode.OnMouseOver
                        GMapControl1.UpdateMarkerLocalPosition(tempMarker)
                        callsOverlay.Markers.Add(tempMarker)

                    End If
                Next
            End If

            ' The old overlays are cleared only now, so a failure above keeps the map's last
            ' picture. Overlays are added in this order and later ones draw over earlier ones, so
            ' open calls sit on top and hazards near the bottom.
            GMapControl1.Overlays.Clear()
            ' topOverlay is not rebuilt here. It is re-added first on each refresh, so it sits
            ' beneath the other layers.
            GMapControl1.Overlays.Add(topOverlay)
            GMapControl1.Overlays.Add(hazardsOverlay)

            GMapControl1.Overlays.Add(patrolstatusOverlay)
            GMapControl1.Overlays.Add(devicesOverlay)
            GMapControl1.Overlays.Add(callsOverlay)

        Catch ex As Exception
            ' Any failure is only printed to the debug output. The next tick tries again.
            Debug.Print(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The user's row is searched in cacheMarkers rather than passed in, so the distance reflects
    ''' the latest downloaded position.
    ''' </summary>
    Public Function GetDistance(_UserID As Guid, _ToWhere As PointLatLng) As String
        Try
            For Each row As DataRow In cacheMarkers.Rows
                If row("UserID").ToString = _UserID.ToString Then
                    Dim dist As Double

                    ' CalcDistance is called with "M", and the thresholds below treat its result
                    ' as miles.
                    dist = CalcDistance(CDbl(row("Latitude")), CDbl(row("Longitude")), _ToWhere.Lat, _ToWhere.Lng, "M")

                    Dim display As String = "N/A"

                    ' 0.189393939 mi is 1000 ft, and 0.000189393939 mi is one foot. A distance of
                    ' 0.1 mi becomes 528.0ft, while 0.5 mi shows as 0.50mi.
                    If dist < 0.189393939 Then
                        dist = dist / 0.000189393939
                        display = FormatNumber(dist, 1) & "ft"
                    Else
                        display = FormatNumber(dist, 2) & "mi"
                    End If
                    ' A latitude of exactly 0 is taken to mean no GPS fix and overrides the
                    ' distance text.
                    If row("Latitude") = 0 Then
                        display = "GPS OFF"
                    End If
                    Return display
                End If
            Next
        Catch ex As Exception

        End Try
        ' An unknown user, a missing cache or any exception gives "N/A".
        Return "N/A"
    End Function

    ''' <summary>
    ''' Creates string of initials from full name
    ''' </summary>
    ''' <param name="fullName">full name string to operate on</param>
    Public Shared Function GetInitialsFromString(fullName As String) As String
        Try
            ' The "OP " prefix is removed before splitting. A "Last, First" name is then swapped,
            ' so "Smith, John" becomes "John Smith" and gives "JS".
            fullName = fullName.Replace("OP ", "")
            If fullName.Contains(",") Then
                fullName = NormalizeName(fullName)
            End If
            Dim matches As String() = fullName.Split(" ")
            Dim initials As String = String.Empty

            For Each item As String In matches
                ' The first character of each space-separated piece is taken. Two spaces in a row
                ' leave an empty piece, and indexing it throws, which makes the result "N/A".
                initials += item(0)
            Next

            Return initials.ToUpper
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function

    ''' <summary>
    ''' Normalizes string by taking in a last name, first name format.
    ''' We will switch the positions of the names.
    ''' </summary>
    ''' <param name="fullName">full name string to operate on</param>
    Public Shared Function NormalizeName(fullName As String) As String
        Try
            Dim names As String() = fullName.Split(",")

            ' Only the first two comma parts are used, trimmed and swapped. "Doe, Jane" gives
            ' "Jane Doe", and a name with no comma throws on names(1), which returns "N/A".
            Return String.Format("{0} {1}", Microsoft.VisualBasic.Trim(names(1)), Microsoft.VisualBasic.Trim(names(0)))
        Catch ex As Exception
            Return "N/A"
        End Try

    End Function


    Public Function GetDevices(_baseURL As String, _siteID As String) As Boolean
        Try
            Dim _URL As String = String.Format("{0}ReturnStatusMap.aspx?s={1}&pt=0", _baseURL, _siteID)
            Dim xmlReader As New XmlTextReader(_URL)
            ' Clearing the resolver stops the reader from fetching external resources named inside
            ' the returned XML.
            xmlReader.XmlResolver = Nothing
            Dim ds As New DataSet
            ds.ReadXml(xmlReader)
            xmlReader.Close()

            ' Only a response that parses to exactly one table is accepted.
            If ds.Tables.Count = 1 Then
                If cacheMarkers IsNot Nothing Then
                    ' The outgoing table becomes lastcacheMarkers only when one exists, so the
                    ' first successful download leaves no previous table to compare against.
                    lastcacheMarkers = cacheMarkers
                End If

                cacheMarkers = ds.Tables(0)

                ' Keying on UserID is what lets the refresh tick use Rows.Find against the
                ' previous table.
                cacheMarkers.PrimaryKey = New DataColumn() {ds.Tables(0).Columns("UserID")}
                Return True
            Else
                ' A malformed response clears the device cache, so the next refresh tick exits
                ' early. An exception instead leaves the cache as it was.
                cacheMarkers = Nothing
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function GetHazards(_baseURL As String, _siteID As String) As Boolean
        Try
            Dim _URL As String = String.Format("{0}ReturnHazardMap.aspx?s={1}&pt=0", _baseURL, _siteID)
            Dim xmlReader As New XmlTextReader(_URL)
            xmlReader.XmlResolver = Nothing
            Dim ds As New DataSet
            ds.ReadXml(xmlReader)
            xmlReader.Close()

            ' Unlike GetDevices, a bad response here keeps the previous hazards table.
            If ds.Tables.Count = 1 Then
                cacheHazards = ds.Tables(0)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs)

        frmActions.Show()
    End Sub

    Private Sub LogoPictureBox_Click(sender As Object, e As EventArgs)
    End Sub

#End Region

    Private Sub ButtonNewCall_Click(sender As Object, e As EventArgs) Handles ButtonNewCall.Click
        Try
            If My.Application.INI("debugMode", "False") = True Then

            End If

            Dim tempFrm As New frmNewCall
            ' In debug mode the new call form is not kept on top, so other windows can be reached.
            If My.Application.INI("debugMode", "False") = True Then
                tempFrm.TopMost = False
            End If
            tempFrm.Show(Me, False, 0, Nothing)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonSignOut_Click(sender As Object, e As EventArgs) Handles ButtonSignOut.Click
        Try
            ' The loop runs backwards because closing a form removes it from OpenForms. Counting
            ' down keeps the remaining indexes valid.
            For i As Integer = (Application.OpenForms.Count - 1) To 0 Step -1
                If Application.OpenForms(i).Name = "frmWebDetail" Or Application.OpenForms(i).Name = "frmRecentCalls" Then
                    Application.OpenForms(i).Close()
                End If
            Next
            ' The button text doubles as the sign-on state. Only the Sign Off branch clears the
            ' stored dispatcher and disables the call buttons. Both branches then fall through to
            ' the login dialog.
            Select Case ButtonSignOut.Text   'Sign Out
                Case "Sign Off (ESC)"
                    My.Application.INI("LastDispatcherID") = ""
                    My.Application.INI("LastDispatcherName") = ""
                    LabelDispatcherName.Text = "Not Signed On"
                    ButtonNewCall.Enabled = False
                    ButtonShowCalls.Enabled = False
                    ButtonSignOut.Text = "Sign On (ESC)"
                    ButtonSignOut.BackColor = Color.Lime
                Case "Sign On (ESC)"


            End Select

            If My.Application.INI("debugMode", "False") = True Then

            End If

            Dim myLoginFrm As New coreLogin
            myLoginFrm.TopMost = True
            If My.Application.INI("debugMode", "False") = True Then
                myLoginFrm.TopMost = False
            End If
            ' The login dialog is modal, so this handler waits until it closes.
            myLoginFrm.ShowDialog()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TimerClock_Tick(sender As Object, e As EventArgs) Handles TimerClock.Tick
        Try
            ' The clock is checked with the cached site ID each time the timer fires, and failures
            ' are swallowed here.
            ClockCheck(cachedSiteID)
        Catch ex As Exception

        End Try
    End Sub

    Public Function ClockCheck(_siteID As String) As Boolean
        Try
            Dim _URL As String = String.Format("{0}ReturnClock.aspx?s={1}", cachedURL, _siteID)
            Dim xmlReader As New XmlTextReader(_URL)
            xmlReader.XmlResolver = Nothing
            Dim ds As New DataSet
            ds.ReadXml(xmlReader)
            xmlReader.Close()

            If ds.Tables.Count = 1 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    ' Status "0" shows a message and exits the application, while "1" updates the
                    ' clock. Any other value falls through to the default False result.
                    Select Case ds.Tables(0).Rows(0)("Status")
                        Case "0"
                            MsgBox("Fatal Error #SC1, Contact SeldaVel!")
                            Application.Exit()
                        Case "1"
                            Try
                                My.Application.ServerClock = CDate(CDate(ds.Tables(0).Rows(0)("ServerClock")).ToString)
                                My.Application.INI("OfflineMode") = "False"
                                ' ServerClockDiff is stored in seconds, positive when the server
                                ' runs ahead. A server 30 seconds ahead of this machine stores 30.
                                My.Application.INI("ServerClockDiff") = DateDiff(DateInterval.Second, Now(), My.Application.ServerClock)
                                My.Application.INI.Save()
                                Return True
                            Catch ex As Exception

                            End Try
                        Case Else

                    End Select
                End If
            Else

            End If
        Catch ex As Exception
            ' Only an exception, such as an unreachable server, switches on offline mode. A
            ' missing or empty table leaves the setting unchanged.
            My.Application.INI("OfflineMode") = "True"
            Return False
        End Try
    End Function
End Class
