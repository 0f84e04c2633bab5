' Runs the map side panel of the status map form. Layer buttons draw outdoor-marker boxes and
' geo-zone polygons onto topOverlay. Option controls read and write map settings through
' My.Application.INI, and other buttons open web pages, zoom the map or refresh cached data. Zone
' strings from cachedOutdoorMarkers and cacheGeoZones are parsed the same way in two handlers,
' then passed to one of the two ShowPolygon overloads. Settings written here, such as map type,
' rotation, saved position and thresholds, are read back when the options panel opens or the
' position is reset. Each handler with a body wraps its work in Try and swallows exceptions, so a
' failure stops that handler silently and keeps whatever it had already done.
Imports System.ComponentModel
Imports LogicFunctions
Imports System.Drawing.Imaging
Imports DevExpress.XtraEditors
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports GMap.NET.MapProviders
Imports GMap.NET.Internals
Imports System.Web
Partial Public Class frmStatusMap
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Bound to RadioButton1.Click but reads the layer from sender. The button whose Text is "No
    ''' Layers" only empties topOverlay; any other button uses its Tag as the layer key. Polygons
    ''' and markers are cleared first, so switching layers replaces the drawing instead of adding to
    ''' it. With no Tag, or no cachedOutdoorMarkers table, the overlay simply stays empty.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.Click
        Try
            If CType(sender, RadioButton).Text = "No Layers" Then
                topOverlay.Polygons.Clear()
                topOverlay.Markers.Clear()
                Exit Sub
            End If
            topOverlay.Polygons.Clear()
            topOverlay.Markers.Clear()

            If IsNothing(cachedOutdoorMarkers) = False Then
                For Each dr As DataRow In cachedOutdoorMarkers.Rows
                    If IsNothing(CType(sender, RadioButton).Tag) = False Then
                        ' A row qualifies when its TypeID or its InfoLayerIllustrationRelatedLayer
                        ' equals the Tag text. A row that matches on both gets a red box and an
                        ' orange box at the same spot.
                        If (dr("TypeID").ToString = CType(sender, RadioButton).Tag.ToString) Or (dr("InfoLayerIllustrationRelatedLayer").ToString = CType(sender, RadioButton).Tag.ToString) Then
                            If dr("InfoLayerIllustrationRelatedLayer").ToString = CType(sender, RadioButton).Tag.ToString Then
                                ' Rows whose zone is "N/A" are drawn as point labels. The red
                                ' variant removes every "Golf " from the description, so "Golf
                                ' Hole 7" shows as "Hole 7".
                                If dr("GeoZone").ToString = "N/A" Then
                                    Dim box As GMapMarker = New CustomMarkers.GMapMarkerRedBox(New PointLatLng(dr("Latitude"), dr("Longitude")), SharedFunctions.TextAsBox(dr("Description").ToString.Replace("Golf ", ""), Color.Red))
                                    box.Tag = dr("ID").ToString
                                    ' Computes the marker's screen position from its latitude and
                                    ' longitude using the control's current view, before the
                                    ' marker joins the overlay.
                                    GMapControl1.UpdateMarkerLocalPosition(box)
                                    topOverlay.Markers.Add(box)
                                End If
                            End If
                            If dr("TypeID").ToString = CType(sender, RadioButton).Tag.ToString Then
                                If dr("GeoZone").ToString = "N/A" Then
                                    Dim box As GMapMarker = New CustomMarkers.GMapMarkerOrangeBox(New PointLatLng(dr("Latitude"), dr("Longitude")), SharedFunctions.TextAsBox(dr("Description"), Color.Orange))
                                    box.Tag = dr("ID").ToString
                                    GMapControl1.UpdateMarkerLocalPosition(box)
                                    topOverlay.Markers.Add(box)
                                End If
                            End If
                            ' Point-only rows stop here; only rows with a real zone string go on
                            ' to become polygons.
                            If dr("GeoZone").ToString = "N/A" Then
                                Continue For
                            End If

                            ' GeoZone holds "lat,lon" pairs joined by ";", e.g. "1.5,2.5;3.0,4.0"
                            ' gives two points. Each part converts to Double with the current
                            ' culture. A malformed pair throws, and only that row's zone is
                            ' skipped; later rows are still drawn.
                            Dim pnts As String() = dr("GeoZone").ToString.Split(";")
                            Dim polygonPoints As New List(Of PointLatLng)

                            Try
                                For co = 0 To pnts.Length - 1
                                    Dim lat As Double = pnts(co).Split(",")(0)
                                    Dim lon As Double = pnts(co).Split(",")(1)

                                    Dim pnt As New PointLatLng(lat, lon)
                                    polygonPoints.Add(pnt)
                                Next
                            Catch
                                Continue For
                            End Try
                            ' Passes True so each zone is added next to the earlier ones instead
                            ' of clearing them, and the polygon is tagged with the row ID.
                            ShowPolygon(polygonPoints, True, dr("ID"))
                        End If
                    End If
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds one polygon to topOverlay, tagged with _Tag as text. When _DontClear is False, the
    ''' existing polygons are cleared first, so only this one remains. It also removes the first
    ''' marker tagged "circle shape". Exit For is needed because removing from Markers while the For
    ''' Each goes on would invalidate the enumeration.
    ''' </summary>
    Sub ShowPolygon(PointsList As List(Of PointLatLng), _DontClear As Boolean, _Tag As Object)
        Try
            If _DontClear = False Then topOverlay.Polygons.Clear()
            For Each m As GMapMarker In topOverlay.Markers
                If CStr(m.Tag) = "circle shape" Then
                    topOverlay.Markers.Remove(m)
                    Exit For
                End If
            Next
            Dim polygon As New GMapPolygon(PointsList, "polyShape")
            polygon.Tag = _Tag.ToString
            If _DontClear = False Then topOverlay.Polygons.Clear()
            topOverlay.Polygons.Add(polygon)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Tests the point against the closed shape through a GraphicsPath. For the square
    ''' (0,0),(10,0),(10,10),(0,10), the point (5,5) gives True and (15,5) gives False. Any
    ''' exception while building or testing the path counts as inside and returns True.
    ''' </summary>
    Public Shared Function IsInsidePolygon(polygon As PointF(), point As PointF) As Boolean
        Try
            Using p As New Drawing2D.GraphicsPath()
                p.AddPolygon(polygon)
                Return p.IsVisible(point.X, point.Y)
            End Using
        Catch ex As Exception
            Return True
        End Try
    End Function


    ''' <summary>
    ''' Toggles the options panel, using ButtonMapOptions.Tag as its state: 0 shows the panel, 1
    ''' hides it, and any other Tag value does nothing. Opening the panel loads the saved map type
    ''' and rotation into the combo boxes; a stored rotation of 90 shows as "90 degrees". When this
    ''' changes a selection, that combo's change handler runs and applies the value to the map.
    ''' </summary>
    Private Sub ButtonMapOptions_Click(sender As Object, e As EventArgs) Handles ButtonMapOptions.Click
        Try
            Select Case ButtonMapOptions.Tag
                Case 0
                    LabelMapOptionsTitle.Visible = True
                    FlowLayoutPanelMapOptions.Visible = True
                    Panel4.Visible = True
                    ButtonMapOptions.Tag = 1
                    ComboBoxMapType.SelectedIndex = My.Application.INI("CustomMapType", "0")
                    ComboBoxMapRotation.Text = My.Application.INI("CustomMapRotation", "0") & " degrees"
                Case 1
                    LabelMapOptionsTitle.Visible = False
                    FlowLayoutPanelMapOptions.Visible = False
                    Panel4.Visible = False
                    ButtonMapOptions.Tag = 0
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the chosen index, then picks the provider. Index 0 uses GMap.NET's Bing satellite
    ''' provider. Any higher index n passes n - 1 to SetMapTypePreference, so index 3 becomes
    ''' preference 2. When the saved index is 5, the provider's base map is then set from the
    ''' BaseMap setting.
    ''' </summary>
    Private Sub ComboBoxMapType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxMapType.SelectedIndexChanged
        Try
            My.Application.INI("CustomMapType", "0") = CStr(ComboBoxMapType.SelectedIndex)

            If ComboBoxMapType.SelectedIndex > 0 Then
                LogicFunctions.MapFunctions.SetMapTypePreference(GMapControl1, ComboBoxMapType.SelectedIndex - 1)
            Else
                GMapControl1.MapProvider = BingSatelliteMapProvider.Instance
            End If

            If CInt(My.Application.INI("CustomMapType", "0")) = "5" Then
                GMapControl1.MapProvider.SetBaseMap(My.Application.INI("BaseMap", ""))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the current zoom and centre under the same three keys that ButtonResetPosition_Click
    ''' sets to zero.
    ''' </summary>
    Private Sub ButtonLock_Click(sender As Object, e As EventArgs) Handles ButtonLock.Click
        Try
            My.Application.INI("CustomMapZoomLevel", "") = CStr(GMapControl1.Zoom)
            My.Application.INI("CustomMapPositionLatitude", "") = CStr(GMapControl1.Position.Lat)
            My.Application.INI("CustomMapPositionLongitude", "") = CStr(GMapControl1.Position.Lng)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Zeros the saved custom view, then moves the map to the site centre and zoom from
    ''' SiteCenterLat, SiteCenterLong and SiteZoomLevel. These INI strings convert implicitly, so an
    ''' empty or non-numeric value throws after the zeros are written, and the map stays where it
    ''' was.
    ''' </summary>
    Private Sub ButtonResetPosition_Click(sender As Object, e As EventArgs) Handles ButtonResetPosition.Click
        Try
            My.Application.INI("CustomMapZoomLevel", "") = CStr(0)
            My.Application.INI("CustomMapPositionLatitude", "") = CStr(0)
            My.Application.INI("CustomMapPositionLongitude", "") = CStr(0)

            GMapControl1.Position = New PointLatLng(My.Application.INI("SiteCenterLat", ""), My.Application.INI("SiteCenterLong", ""))
            GMapControl1.Zoom = My.Application.INI("SiteZoomLevel", "")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ButtonRefreshLive.Click is also handled by ButtonRefreshLiveGeoZones_Click, so one click runs both handlers.
    ''' </summary>
    Private Sub ButtonRefreshLive_Click(sender As Object, e As EventArgs) Handles ButtonRefreshLive.Click
        Try
            Dim dtGeoZones As DataTable = Nothing

            ' With RadioButton1 checked, the zone redraw is skipped, but the LastCRC reset and the
            ' sync dialog below still run.
            If Me.RadioButton1.Checked = True Then
            Else
                If IsNothing(cacheGeoZones) = False Then
                    dtGeoZones = cacheGeoZones
                Else
                    dtGeoZones = Nothing
                End If
                ' All polygons are removed before the redraw, so afterwards the overlay holds only
                ' the cached zones that parse.
                topOverlay.Polygons.Clear()
                If IsNothing(dtGeoZones) = False Then
                    For Each dr As DataRow In dtGeoZones.Rows

                        If dr("GeoZone").ToString = "N/A" Then
                            Continue For
                        End If

                        Dim pnts As String() = dr("GeoZone").ToString.Split(";")
                        Dim polygonPoints As New List(Of PointLatLng)

                        ' A malformed zone skips only its own row, so the reset and sync below
                        ' still run.
                        Try
                            For co = 0 To pnts.Length - 1
                                Dim lat As Double = pnts(co).Split(",")(0)
                                Dim lon As Double = pnts(co).Split(",")(1)

                                Dim pnt As New PointLatLng(lat, lon)
                                polygonPoints.Add(pnt)
                            Next
                        Catch
                            Continue For
                        End Try
                        ' Uses the DataRow overload with _DontClear True, so each zone adds to the
                        ' ones already drawn.
                        ShowPolygon(polygonPoints, dr, True)

                    Next
                End If


            End If

            ' Blanks every stored LastCRC value. LastCRCGeoZones is the same key that
            ' ButtonRefreshLiveGeoZones_Click passes to Download_If_Different. The sync dialog is
            ' modal, so this handler returns only after it closes.
            My.Application.INI("LastCRCCodes", "") = ""
            My.Application.INI("LastCRCDwellings", "") = ""
            My.Application.INI("LastCRCInspections", "") = ""
            My.Application.INI("LastCRCMilestones", "") = ""
            My.Application.INI("LastCRCUsers", "") = ""
            My.Application.INI("LastCRCRecentCalls", "") = ""
            My.Application.INI("LastCRCMapCodes", "") = ""
            My.Application.INI("LastCRCOutdoorMarkers", "") = ""
            My.Application.INI("LastCRCRecentCallsStatus", "") = ""
            My.Application.INI("LastCRCReportCreation", "") = ""
            My.Application.INI("LastCRCGeoZones", "") = ""
            frmSyncProgress.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds a polygon with no Tag. Clearing works as in the other overload, but markers are left
    ''' untouched.
    ''' </summary>
    Sub ShowPolygon(PointsList As List(Of PointLatLng), _dr As DataRow, Optional _DontClear As Boolean = False)
        Try
            If _DontClear = False Then topOverlay.Polygons.Clear()
            Dim polygon As New GMapPolygon(PointsList, "polyShape")
            If _DontClear = False Then topOverlay.Polygons.Clear()
            topOverlay.Polygons.Add(polygon)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Opens a web page window. Its address is the "U" setting with "gTour" replaced by "gTour2",
    ''' then the report page and query values: sid from the "S" setting, uid from LastDispatcherID
    ''' or a new Guid's text when none is saved, and dl from DispatchDescription. The button is
    ''' disabled afterwards, so one click opens one window.
    ''' </summary>
    Private Sub ButtonSS_Click(sender As Object, e As EventArgs) Handles ButtonSS.Click
        Try
            Dim webDetail As New frmWebDetail
            webDetail.Text = "OfficerPulse - Site Central"
            Dim dispatcherID, dispatchDescription As String

            If My.Application.INI("LastDispatcherID", "") = "" Then
                Dim u As New Guid
                dispatcherID = u.ToString
            Else
                dispatcherID = My.Application.INI("LastDispatcherID", "")
            End If

            ' UrlEncode keeps the description usable in the query string; "North Gate" becomes
            ' "North+Gate".
            dispatchDescription = HttpUtility.UrlEncode(My.Application.INI("DispatchDescription", ""))

            Dim url As String = SharedFunctions.ReadSetting("U").ToString.Replace("gTour", "gTour2")
            webDetail.WebBrowser1.Navigate(String.Format("{0}web/myReports/index.aspx?sid={1}&uid={2}&dl={3}&desktop=1", url, SharedFunctions.ReadSetting("S").ToString, dispatcherID, dispatchDescription))
            webDetail.Show(Me)
            ButtonSS.Enabled = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonRefreshLiveGeoZones_Click(sender As Object, e As EventArgs) Handles ButtonRefreshLive.Click
        Try
            Lanvodex.Download_If_Different("SELECT * from View_StressMapData2 WHERE SiteID = @SiteID", "LastCRCGeoZones", cacheGeoZones, "geozones.xml", False)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        Try
            ' Saves only while PanelParentLayers is visible, so values set on the control while
            ' the panel is hidden are not written back.
            If PanelParentLayers.Visible = False Then Exit Sub
            My.Application.INI("ShowPatrolStatus", "True") = CStr(CheckBox1.Checked)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        Try
            If PanelParentLayers.Visible = False Then Exit Sub
            My.Application.INI("GreenThreshold", "") = CStr(NumericUpDown1.Value)
            ' The green and yellow thresholds redraw the markers at once by calling the timer
            ' handler directly; the two speed limits below only save their value.
            TimerRefreshMarkers_Tick(Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub NumericUpDown2_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown2.ValueChanged
        Try
            If PanelParentLayers.Visible = False Then Exit Sub
            My.Application.INI("YellowThreshold", "") = CStr(NumericUpDown2.Value)
            TimerRefreshMarkers_Tick(Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub NumericUpDown3_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown3.ValueChanged
        Try
            If PanelParentLayers.Visible = False Then Exit Sub
            My.Application.INI("SpeedYellow", "") = CStr(NumericUpDown3.Value)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub NumericUpDown4_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown4.ValueChanged
        Try
            If PanelParentLayers.Visible = False Then Exit Sub
            My.Application.INI("SpeedRed", "") = CStr(NumericUpDown4.Value)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonBB_Click(sender As Object, e As EventArgs) Handles ButtonBB.Click
        Try
            Dim webDetail As New frmWebDetail
            webDetail.Text = "OfficerPulse - Bulletin Board"
            Dim dispatcherID, dispatchDescription As String


            If My.Application.INI("LastDispatcherID", "") = "" Then
                Dim u As New Guid
                dispatcherID = u.ToString
            Else
                dispatcherID = My.Application.INI("LastDispatcherID", "")
            End If

            dispatchDescription = HttpUtility.UrlEncode(My.Application.INI("DispatchDescription", ""))

            Dim url As String = SharedFunctions.ReadSetting("U").ToString.Replace("gTour", "gTour2")
            webDetail.WebBrowser1.Navigate(String.Format("{0}web/myReports/BulletinBoard.aspx?sid={1}&uid={2}&dl={3}&desktop=1", url, SharedFunctions.ReadSetting("S").ToString, dispatcherID, dispatchDescription))
            webDetail.Show(Me)
            ButtonBB.Enabled = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ComboBoxMapRotation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxMapRotation.SelectedIndexChanged
        Try
            ' Takes the number before the first space. For "90 degrees", InStr returns 3,
            ' Substring(0, 3) is "90 ", and CDbl gives 90, which is saved and applied as Bearing.
            ' Text with no space yields an empty string, CDbl throws, and nothing changes.
            My.Application.INI("CustomMapRotation", "0") = CStr(CDbl(ComboBoxMapRotation.Text.Substring(0, InStr(ComboBoxMapRotation.Text, " "))))
            GMapControl1.Bearing = CDbl(ComboBoxMapRotation.Text.Substring(0, InStr(ComboBoxMapRotation.Text, " ")))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmStatusMap_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            ' Keeps ToolStrip1 in the map control's bottom-right corner by offsetting its size
            ' from the control's width and height.
            ToolStrip1.Location = New Point(GMapControl1.Width - ToolStrip1.Width, GMapControl1.Height - ToolStrip1.Height)
            ListViewExtensions.AutoSizeControl(ListView2, 20, True, True)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonCloseMapOptions_Click(sender As Object, e As EventArgs) Handles ButtonCloseMapOptions.Click
        Try
            ' Goes through the toggle, so ButtonMapOptions.Tag stays in step with the panel's
            ' visibility.
            ButtonMapOptions.PerformClick()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonCloseLayers_Click(sender As Object, e As EventArgs) Handles ButtonCloseLayers.Click
        Try
            ' Goes through the menu item's own click, so the layers panel closes by the same path
            ' that opens it.
            ShowLayersToolStripMenuItem.PerformClick()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonZoomIn_Click(sender As Object, e As EventArgs) Handles ButtonZoomIn.Click
        Try
            GMapControl1.Zoom += 1
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonZoomOut_Click(sender As Object, e As EventArgs) Handles ButtonZoomOut.Click
        Try
            GMapControl1.Zoom += -1
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonZoomAndCenter_Click(sender As Object, e As EventArgs) Handles ButtonZoomAndCenter.Click
        Try
            ' Drops primary-cache entries stored before now, then fits the view to the markers of
            ' the overlay with id "devices".
            GMapControl1.Manager.PrimaryCache.DeleteOlderThan(DateTime.Now, Nothing)

            GMapControl1.ZoomAndCenterMarkers("devices")
        Catch ex As Exception

        End Try
    End Sub


    Private Sub ListView2_Click(sender As Object, e As EventArgs) Handles ListView2.Click
        Try
            ' Requires the ApproveReports right. Guid.Parse throws on an empty or malformed
            ' LastDispatcherID, and the Catch then ends the handler silently.
            If Lanvodex.CheckUserRight(Guid.Parse(My.Application.INI("LastDispatcherID", "")), "ApproveReports") = False Then
                MsgBox("Access Denied. You must have approve/delete rights.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            If ListView2.SelectedItems.Count = 1 Then
                If IsNothing(cacheMarkers) = False Then
                    Dim breadcrumbViewer As New frmBreadcrumbViewer
                    Dim itm As ListViewItem = ListView2.SelectedItems(0)
                    ' Looks up the item's Tag by primary key in cacheMarkers and hands the row's
                    ' DeviceDescription to the viewer through its Tag. A key with no row makes
                    ' Find return Nothing, and the indexing throws.
                    breadcrumbViewer.Tag = cacheMarkers.Rows.Find(itm.Tag)("DeviceDescription")
                    breadcrumbViewer.ShowDialog()
                    ' The viewer is modal, so it is disposed only after the user closes it.
                    breadcrumbViewer.Dispose()
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonChat_Click(sender As Object, e As EventArgs) Handles ButtonChat.Click
        Try
            Dim webDetail As New frmWebDetail
            webDetail.Text = "SeldaVelPulse Chat"
            Dim dispatcherID, dispatchDescription As String


            If My.Application.INI("LastDispatcherID", "") = "" Then
                Dim u As New Guid
                dispatcherID = u.ToString
            Else
                dispatcherID = My.Application.INI("LastDispatcherID", "")
            End If

            dispatchDescription = HttpUtility.UrlEncode(My.Application.INI("DispatchDescription", ""))

            Dim url As String = SharedFunctions.ReadSetting("U").ToString.Replace("gTour", "gTour2")
            ' frmWebDetail loads the chat page from its title on Reload; the Tag only keeps this
            ' address. The description goes as loc.
            webDetail.Tag = String.Format("https://chat.example/cometchat/pulse-sso.php?sid={1}&uid={2}&desktop=1&loc={3}", url, SharedFunctions.ReadSetting("S").ToString, dispatcherID, dispatchDescription)
            ' PerformClick raises the refresh item's Click before Show, so that handler runs while
            ' the window is still hidden.
            webDetail.RefreshToolStripMenuItem.PerformClick()
            webDetail.Show(Me)
            ButtonChat.Enabled = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BackgroundWorker2_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker2.DoWork
    End Sub
End Class
