Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms

''' <summary>
''' Map window that centres on one device's last recorded position and marks it with a face marker
''' carrying the device's initials.
''' </summary>
Public Class frmBreadcrumbViewer

    ''' <summary>
    ''' Tag holds the DeviceDescription; the device is shown at its last row in
    ''' frmStatusMap.cacheMarkers, or the site centre is shown when it has none.
    ''' </summary>
    Private Sub frmBreadcrumbViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim description As String = Convert.ToString(Tag)
        Dim device As DataRow = Nothing
        If frmStatusMap.cacheMarkers IsNot Nothing Then
            For Each row As DataRow In frmStatusMap.cacheMarkers.Rows
                ' There is no Exit For, so when several rows share the description, the later row
                ' replaces the earlier one.
                If row("DeviceDescription").ToString = description Then device = row
            Next
        End If

        GMapControl1.MapProvider = BingHybridMapProvider.Instance
        ' The setting strings are converted implicitly to numbers for Zoom and for the coordinates
        ' below.
        GMapControl1.Zoom = My.Application.INI("SiteZoomLevel", "")
        If device Is Nothing Then
            Text = "Breadcrumbs - " & description & " - no position on record"
            GMapControl1.Position = New PointLatLng(My.Application.INI("SiteCenterLat", ""), My.Application.INI("SiteCenterLong", ""))
            Return
        End If

        ' The title reads, for example, "Breadcrumbs - Unit 4 - " followed by the row's Username.
        Text = "Breadcrumbs - " & description & " - " & device("Username").ToString
        Dim position As New PointLatLng(device("Latitude"), device("Longitude"))
        GMapControl1.Position = position
        Dim overlay As New GMapOverlay("device")
        GMapControl1.Overlays.Add(overlay)
        ' DBNull initials fall back to "?" before the text goes to TextAsBox.
        Dim marker As New CustomMarkers.GMapMarkerDeviceFace(position, TextAsBox(IIf(IsDBNull(device("DeviceInitials")), "?", device("DeviceInitials"))))
        ' Computes the marker's screen position from its coordinates so it is drawn in place.
        GMapControl1.UpdateMarkerLocalPosition(marker)
        overlay.Markers.Add(marker)
    End Sub
End Class
