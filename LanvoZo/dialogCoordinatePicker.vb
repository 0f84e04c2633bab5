' Shows a modal map dialog where the user picks a latitude/longitude point. ShowDialog sets up the
' map and centers it on the given point or on the site center from the INI settings. It adds a
' cross marker, fills the site-type combo from the cached outdoor markers, then blocks until the
' form closes and returns the chosen point. The position-changed handler keeps the cross on the
' map center, so clicks and list picks all move the same point. Set Location returns that center;
' Cancel returns (0,0).
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Public Class dialogCoordinatePicker
    ''' <summary>
    ''' Both ShowDialog and Cancel reset this to (0,0), so (0,0) means no point was chosen.
    ''' </summary>
    Protected m_ReturnPoint As New PointLatLng(0.0, 0.0)
    Private center As GMapMarker
    Dim isMouseDown As Boolean = False
    Private Sub DwellingInfoTypesForm_Load(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' The int parameter is never read.
    ''' </summary>
    Public Overloads Function ShowDialog(owner As Form, int As Integer, Optional InitLocation As PointLatLng = Nothing) As PointLatLng

        m_ReturnPoint = New PointLatLng(0.0, 0.0)
        GMapControl1.MapProvider = BingHybridMapProvider.Instance
        GMapControl1.Zoom = My.Application.INI("SiteZoomLevel", "")
        GMapControl1.Manager.Mode = AccessMode.ServerAndCache

        ' For this structure, Nothing is its default value, so a passed point equal to that
        ' default falls back to the INI site center.
        If InitLocation <> Nothing Then
            GMapControl1.Position = InitLocation
        Else
            GMapControl1.Position = New PointLatLng(My.Application.INI("SiteCenterLat", ""), My.Application.INI("SiteCenterLong", ""))
        End If

        Me.center = New GMap.NET.WindowsForms.Markers.GMarkerCross(GMapControl1.Position)
        Dim top As New GMapOverlay("top")
        ' Clearing first keeps repeated calls from stacking overlays and crosses.
        GMapControl1.Overlays.Clear()
        GMapControl1.Overlays.Add(top)

        GMapControl1.UpdateMarkerLocalPosition(Me.center)


        top.Markers.Add(Me.center)

        Dim cpy As DataTable = frmStatusMap.cachedOutdoorMarkers.Copy
        Dim dv As New DataView(cpy)
        ' Passing True makes the table distinct, giving one row per type pair.
        Dim siteTypes As DataTable = dv.ToTable(True, "TypeID", "TypeDescription")
        siteTypes.DefaultView.Sort = "TypeDescription"
        ComboBox1.DisplayMember = "TypeDescription"
        ComboBox1.ValueMember = "TypeID"
        ComboBox1.DataSource = siteTypes

        ' The explicit call fills the list for the first type. It is skipped for an empty table,
        ' because SelectedValue would then be Nothing.
        If siteTypes.Rows.Count > 0 Then
            ComboBox1_SelectedIndexChanged(Nothing, Nothing)
        End If

        MyBase.ShowDialog(owner)
        Return m_ReturnPoint

    End Function

    ''' <summary>
    ''' The guard covers position events raised before ShowDialog creates the marker.
    ''' </summary>
    Private Sub GMapControl1_OnPositionChanged(ByVal _point As PointLatLng) Handles GMapControl1.OnPositionChanged
        If Me.center IsNot Nothing Then
            Me.center.Position = _point
        End If
    End Sub

    Private Sub GMapControl1_MouseDown(sender As Object, e As MouseEventArgs) Handles GMapControl1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.isMouseDown = True
            If Me.center.IsVisible Then
                ' Recentering the map on the click raises OnPositionChanged, which moves the cross
                ' again.
                Me.center.Position = GMapControl1.FromLocalToLatLng(e.X, e.Y)
                GMapControl1.Position = Me.center.Position
            End If
        End If

    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        m_ReturnPoint = New PointLatLng(0.0, 0.0)
        Me.Close()
    End Sub

    Private Sub ButtonSetLocation_Click(sender As Object, e As EventArgs) Handles ButtonSetLocation.Click
        m_ReturnPoint = GMapControl1.Position
        Me.Close()
    End Sub

    Private Sub ButtonResetMap_Click(sender As Object, e As EventArgs) Handles ButtonResetMap.Click
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

        Dim cpy As DataTable = frmStatusMap.cachedOutdoorMarkers.Copy
        Dim dv As New DataView(cpy)

        ' TypeID is compared as a quoted string value.
        dv.RowFilter = "TypeID='" & ComboBox1.SelectedValue.ToString & "'"
        Dim sitesOfType As DataTable = dv.ToTable()
        sitesOfType.DefaultView.Sort = "Description"

        ListBox1.DataSource = sitesOfType
        ListBox1.DisplayMember = "Description"
        ListBox1.ValueMember = "id"

    End Sub

    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick

        Dim oRowView As DataRowView = DirectCast(ListBox1.SelectedItem, DataRowView)
        GMapControl1.Position = New PointLatLng(oRowView("Latitude"), oRowView("Longitude"))
        ' This cast needs an open frmNewCall form.
        DirectCast(My.Application.OpenForms(frmNewCall.Name), frmNewCall).TextNotes.Text = oRowView("Description")
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub
End Class
