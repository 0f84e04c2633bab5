' Lets the user pick a map location in a modal dialog over a satellite map that shows copies of
' the status map's device markers. ShowDialog sets up the map from INI settings and centers it on
' the given point or the configured site center. It then adds a cross marker and the copied device
' overlay, and blocks until the form closes. The set-location handler stores the map center as the
' result, while the close handler stores (0, 0).
Imports WaitCursor
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips


Public Class frmProximity
    Protected m_ReturnPoint As PointLatLng = New PointLatLng(0, 0)
    Dim center As GMapMarker
    Dim isMouseDown As Boolean = False

    Private Sub DwellingInfoTypesForm_Load(sender As Object, e As EventArgs)


    End Sub

    ''' <summary>
    ''' The result is read only after the inner ShowDialog returns, so it holds whatever value a
    ''' handler left in m_ReturnPoint.
    ''' </summary>
    Overloads Function ShowDialog(owner As Form, int As Integer, Optional ByVal InitLocation As PointLatLng = Nothing) As PointLatLng

        Me.GMapControl1.CacheLocation = Application.StartupPath & "\"
        Me.GMapControl1.MapProvider = BingSatelliteMapProvider.Instance
        Me.GMapControl1.Zoom = My.Application.INI("SiteZoomLevel", "")
        Me.GMapControl1.Manager.Mode = AccessMode.ServerAndCache

        ' Nothing here is the default PointLatLng, so passing (0, 0) also falls back to the site
        ' center read from the INI settings.
        If InitLocation <> Nothing Then
            GMapControl1.Position = InitLocation
        Else
            GMapControl1.Position = New PointLatLng(My.Application.INI("SiteCenterLat", ""), My.Application.INI("SiteCenterLong", ""))
        End If


        'Overlays
        Dim devicesCopyOverlay As GMapOverlay = New GMapOverlay("devices")

        ' Each device gets its own marker here, placed for this control's zoom and offset, so the
        ' status map's markers keep their positions and overlay.
        For Each v As GMapMarker In frmStatusMap.devicesOverlay.Markers
            Dim copy As New CustomMarkers.GMapMarkerDeviceFace(v.Position, CType(v, CustomMarkers.GMapMarkerDeviceFace).faceImage) With {.ToolTipText = v.ToolTipText, .Tag = v.Tag}
            ' The copy's screen position is computed for this control before it joins the overlay.
            Me.GMapControl1.UpdateMarkerLocalPosition(copy)
            devicesCopyOverlay.Markers().Add(copy)

        Next

        center = New GMarkerCross(GMapControl1.Position)
        Dim top As New GMapOverlay("top")
        ' Clearing first stops overlays from an earlier call from piling up.
        Me.GMapControl1.Overlays.Clear()
        Me.GMapControl1.Overlays.Add(top)
        Me.GMapControl1.Overlays.Add(devicesCopyOverlay)

        Me.GMapControl1.UpdateMarkerLocalPosition(center)
        top.Markers.Add(center)

        ShowDialog(owner)

        Return m_ReturnPoint

    End Function

    Private Sub GMapControl1_OnPositionChanged(_point As PointLatLng) Handles GMapControl1.OnPositionChanged

    End Sub

    Private Sub GMapControl1_MouseDown(sender As Object, e As MouseEventArgs) Handles GMapControl1.MouseDown

    End Sub

    Private Sub ButtonCloseForm_Click(sender As Object, e As EventArgs)
        m_ReturnPoint = New PointLatLng(0, 0)
        Me.Close()
    End Sub

    Private Sub ButtonSetLocation_Click(sender As Object, e As EventArgs)
        ' The result is the map's current center position, not a clicked point.
        m_ReturnPoint = Me.GMapControl1.Position
        Me.Close()
    End Sub

    Private Sub ButtonResetMap_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub frmProximity_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes without setting m_ReturnPoint, so the dialog returns whatever it already
        ' held, which is (0, 0) on a new form.
        If e.KeyCode = Keys.Escape Then

            Me.Close()

        End If
    End Sub


End Class
