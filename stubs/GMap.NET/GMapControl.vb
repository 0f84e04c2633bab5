' Stand-in for GMap.NET.WindowsForms.GMapControl: fetches no tiles and paints a plain EmptyTileColor background, with the
' overlays' polygons and markers at the pixels a Web-Mercator projection of Position and Zoom gives (Position at the centre).

Namespace GMap.NET.WindowsForms

    Public Enum HelperLineOptions
        DontShow
        DontShowHelperLines
    End Enum

    Public Enum ScaleModes
        [Integer]
    End Enum

    Public Class GMapControl
        Inherits UserControl

        Private ReadOnly Projection As Projections.MercatorProjection = Projections.MercatorProjection.Instance
        Private _position As PointLatLng
        Private _zoom As Double
        Private _mapProvider As MapProviders.GMapProvider
        Private _hover As GMapMarker
        Private _dragStart As Point
        Private _dragCenter As GPoint
        Private _dragged As Boolean

        Public Event OnMarkerClick(item As GMapMarker, e As MouseEventArgs)
        Public Event OnPositionChanged(point As PointLatLng)

        ''' <summary>
        ''' Of these settings, only CanDragMap, EmptyTileColor, MarkersEnabled, MaxZoom, MinZoom and
        ''' PolygonsEnabled are read here. The rest, such as Bearing, GrayScaleMode, NegativeMode
        ''' and ShowTileGridLines, rotate or recolour the map or draw tile grid lines in GMap.NET,
        ''' but are only stored in this stub.
        ''' </summary>
        Public Property Bearing As Single
        Public Property CanDragMap As Boolean = True
        Public Property CacheLocation As String
        Public Property EmptyTileColor As Color = Color.Navy
        Public Property GrayScaleMode As Boolean
        Public Property HelperLineOption As HelperLineOptions
        Public Property LevelsKeepInMemmory As Integer
        Public Property MarkersEnabled As Boolean = True
        Public Property MaxZoom As Integer = 17
        Public Property MinZoom As Integer = 2
        Public Property MouseWheelZoomType As MouseWheelZoomType
        Public Property NegativeMode As Boolean
        Public Property PolygonsEnabled As Boolean = True
        Public Property RetryLoadTile As Integer
        Public Property RoutesEnabled As Boolean
        Public Property ScaleMode As ScaleModes
        Public Property SelectedAreaFillColor As Color
        Public Property ShowTileGridLines As Boolean
        Public ReadOnly Property Manager As New GMaps
        Public ReadOnly Property Overlays As New ObservableCollection(Of GMapOverlay)

        Public Sub New()
            DoubleBuffered = True
            AddHandler Overlays.CollectionChanged, AddressOf OverlaysChanged
        End Sub

        Public Property MapProvider As MapProviders.GMapProvider
            Get
                Return _mapProvider
            End Get
            Set(value As MapProviders.GMapProvider)
                _mapProvider = value
                Invalidate()
            End Set
        End Property

        Public Property Position As PointLatLng
            Get
                Return _position
            End Get
            Set(value As PointLatLng)
                _position = value
                UpdateLocalPositions()
                RaiseEvent OnPositionChanged(value)
            End Set
        End Property

        ''' <summary>
        ''' Reads within MinZoom..MaxZoom; the map is drawn at the whole level CInt(Zoom).
        ''' </summary>
        Public Property Zoom As Double
            Get
                Return Math.Max(MinZoom, Math.Min(MaxZoom, _zoom))
            End Get
            Set(value As Double)
                ' The value is stored unclamped, unlike GMap.NET, which keeps Zoom within
                ' MinZoom..MaxZoom when set. Three wheel notches up from 17 leave _zoom at 20, so
                ' four notches down are needed before the drawn level drops to 16.
                _zoom = value
                UpdateLocalPositions()
            End Set
        End Property

        Private ReadOnly Property Center As GPoint
            Get
                Return Projection.FromLatLngToPixel(_position.Lat, _position.Lng, CInt(Zoom))
            End Get
        End Property

        Private Function FromLatLngToLocal(p As PointLatLng) As Point
            Dim pixel As GPoint = Projection.FromLatLngToPixel(p.Lat, p.Lng, CInt(Zoom))
            Dim c As GPoint = Center
            Return New Point(CInt(pixel.X - c.X) + Width \ 2, CInt(pixel.Y - c.Y) + Height \ 2)
        End Function

        Public Function FromLocalToLatLng(x As Integer, y As Integer) As PointLatLng
            Dim c As GPoint = Center
            Return Projection.FromPixelToLatLng(New GPoint(c.X + x - Width \ 2, c.Y + y - Height \ 2), CInt(Zoom))
        End Function

        Public Sub UpdateMarkerLocalPosition(marker As GMapMarker)
            Dim p As Point = FromLatLngToLocal(marker.Position)
            marker.LocalPosition = New Point(p.X + marker.Offset.X, p.Y + marker.Offset.Y)
            Invalidate()
        End Sub

        Friend Sub UpdateLocalPositions()
            For Each o As GMapOverlay In Overlays
                For Each m As GMapMarker In o.Markers
                    UpdateMarkerLocalPosition(m)
                Next
                For Each polygon As GMapPolygon In o.Polygons
                    polygon.LocalPoints.Clear()
                    For Each p As PointLatLng In polygon.Points
                        Dim l As Point = FromLatLngToLocal(p)
                        polygon.LocalPoints.Add(New GPoint(l.X, l.Y))
                    Next
                Next
            Next
            Invalidate()
        End Sub

        ''' <summary>
        ''' Fits the deepest zoom that shows every marker of the overlays with this Id, centred on them.
        ''' </summary>
        Public Function ZoomAndCenterMarkers(overlayId As String) As Boolean
            Dim points As List(Of PointLatLng) = Overlays.Where(Function(o) o.Id = overlayId).SelectMany(Function(o) o.Markers).Select(Function(m) m.Position).ToList()
            If points.Count = 0 Then Return False
            Dim z As Integer = MaxZoom + 1
            Dim topLeft, bottomRight As GPoint
            Do
                z -= 1
                topLeft = Projection.FromLatLngToPixel(points.Max(Function(p) p.Lat), points.Min(Function(p) p.Lng), z)
                bottomRight = Projection.FromLatLngToPixel(points.Min(Function(p) p.Lat), points.Max(Function(p) p.Lng), z)
            Loop While z > MinZoom AndAlso (bottomRight.X - topLeft.X > Width OrElse bottomRight.Y - topLeft.Y > Height)
            _zoom = z
            Position = Projection.FromPixelToLatLng(New GPoint((topLeft.X + bottomRight.X) \ 2, (topLeft.Y + bottomRight.Y) \ 2), z)
            Return True
        End Function

        Private Sub OverlaysChanged(sender As Object, e As NotifyCollectionChangedEventArgs)
            If e.NewItems IsNot Nothing Then
                For Each o As GMapOverlay In e.NewItems
                    o.Control = Me
                Next
            End If
            UpdateLocalPositions()
        End Sub

        Private Function MarkerAt(p As Point) As GMapMarker
            If Not MarkersEnabled Then Return Nothing
            For Each o As GMapOverlay In Overlays.Reverse()
                For Each m As GMapMarker In o.Markers.Reverse()
                    If m.IsVisible AndAlso New Rectangle(m.LocalPosition, m.Size).Contains(p) Then Return m
                Next
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            If Overlays IsNot Nothing Then UpdateLocalPositions()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.Clear(EmptyTileColor)
            For Each o As GMapOverlay In Overlays
                If PolygonsEnabled Then
                    For Each polygon As GMapPolygon In o.Polygons
                        If polygon.LocalPoints.Count > 2 Then
                            Dim points As Point() = polygon.LocalPoints.Select(Function(p) New Point(CInt(p.X), CInt(p.Y))).ToArray()
                            Using fill As New SolidBrush(Color.FromArgb(60, Color.Yellow))
                                e.Graphics.FillPolygon(fill, points)
                            End Using
                            e.Graphics.DrawPolygon(Pens.Yellow, points)
                        End If
                    Next
                End If
                If MarkersEnabled Then
                    For Each m As GMapMarker In o.Markers
                        If m.IsVisible Then
                            m.OnRender(e.Graphics)
                            If m.ToolTipText <> "" AndAlso (m.ToolTipMode = MarkerTooltipMode.Always OrElse (m.ToolTipMode = MarkerTooltipMode.OnMouseOver AndAlso m Is _hover)) Then
                                Dim at As New Point(m.LocalPosition.X + m.Size.Width, m.LocalPosition.Y)
                                e.Graphics.FillRectangle(Brushes.White, New RectangleF(at, e.Graphics.MeasureString(m.ToolTipText, Font)))
                                e.Graphics.DrawString(m.ToolTipText, Font, Brushes.Black, at)
                            End If
                        End If
                    Next
                End If
            Next
            If MapProvider IsNot Nothing Then e.Graphics.DrawString(MapProvider.Name, Font, Brushes.White, 4, Height - Font.Height - 4)
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            _dragStart = e.Location
            _dragCenter = Center
            _dragged = False
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            ' Only the left button drags. GMap.NET uses its DragButton setting instead, which is
            ' the right button by default and which this stub lacks.
            If e.Button = MouseButtons.Left AndAlso CanDragMap AndAlso (_dragged OrElse Math.Abs(e.X - _dragStart.X) + Math.Abs(e.Y - _dragStart.Y) > 3) Then
                _dragged = True
                Position = Projection.FromPixelToLatLng(New GPoint(_dragCenter.X + _dragStart.X - e.X, _dragCenter.Y + _dragStart.Y - e.Y), CInt(Zoom))
            ElseIf e.Button = MouseButtons.None AndAlso MarkerAt(e.Location) IsNot _hover Then
                _hover = MarkerAt(e.Location)
                Invalidate()
            End If
        End Sub

        ''' <summary>
        ''' A click that ended a drag is not a click on the map.
        ''' </summary>
        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            If _dragged Then Return
            Dim m As GMapMarker = MarkerAt(e.Location)
            If m IsNot Nothing Then RaiseEvent OnMarkerClick(m, e)
            MyBase.OnMouseClick(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            ' Each notch changes the level by one around the current Position and ignores
            ' MouseWheelZoomType. GMap.NET's MousePositionAndCenter instead brings the point under
            ' the cursor to the centre.
            Zoom += Math.Sign(e.Delta)
        End Sub

    End Class

End Namespace
