' Stand-in for GMap.NET (core: GMap.NET, GMap.NET.Projections, GMap.NET.MapProviders): the points, the Web-Mercator
' arithmetic and the map providers the app names. No tiles are fetched or cached.
Namespace GMap.NET

    Public Structure PointLatLng
        Public Property Lat As Double
        Public Property Lng As Double

        Public Sub New(lat As Double, lng As Double)
            Me.Lat = lat
            Me.Lng = lng
        End Sub

        Public Shared Operator =(a As PointLatLng, b As PointLatLng) As Boolean
            Return a.Lat = b.Lat AndAlso a.Lng = b.Lng
        End Operator

        Public Shared Operator <>(a As PointLatLng, b As PointLatLng) As Boolean
            Return Not a = b
        End Operator
    End Structure

    ''' <summary>
    ''' Lat is the top edge; the rectangle spans down by heightLat and right by widthLng.
    ''' </summary>
    Public Structure RectLatLng
        Private ReadOnly _lat, _lng, _widthLng, _heightLat As Double

        Public Sub New(lat As Double, lng As Double, widthLng As Double, heightLat As Double)
            _lat = lat
            _lng = lng
            _widthLng = widthLng
            _heightLat = heightLat
        End Sub

        Public Function Contains(p As PointLatLng) As Boolean
            Return p.Lat <= _lat AndAlso p.Lat >= _lat - _heightLat AndAlso p.Lng >= _lng AndAlso p.Lng <= _lng + _widthLng
        End Function
    End Structure

    Public Structure GPoint
        Public Property X As Long
        Public Property Y As Long

        Public Sub New(x As Long, y As Long)
            Me.X = x
            Me.Y = y
        End Sub
    End Structure

    Public Enum AccessMode
        ServerAndCache
    End Enum

    Public Enum MouseWheelZoomType
        MousePositionAndCenter
    End Enum

    Public Class GMaps
        Public Mode As AccessMode
        Public ReadOnly PrimaryCache As New PureImageCache
    End Class

    Public Class PureImageCache
        ''' <summary>
        ''' Nothing is cached, so nothing is deleted.
        ''' </summary>
        Public Function DeleteOlderThan(olderThan As Date, type As Integer?) As Integer
            Return 0
        End Function
    End Class

End Namespace

Namespace GMap.NET.Projections

    ''' <summary>
    ''' Web Mercator on 256-pixel tiles: the world is 256 * 2^zoom pixels square.
    ''' </summary>
    Public Class MercatorProjection
        Public Shared ReadOnly Instance As New MercatorProjection
        Public ReadOnly TileSize As Integer = 256
        Private Const MaxLat As Double = 85.05112878

        Private Function MapSize(zoom As Integer) As Double
            Return TileSize * Math.Pow(2, zoom)
        End Function

        Public Function FromLatLngToPixel(lat As Double, lng As Double, zoom As Integer) As GPoint
            ' Only the latitude is clipped, to ±85.05112878. GMap.NET also clips the longitude to
            ' ±180 and keeps the pixel within 0..MapSize-1, but here a longitude of 190 at zoom 0
            ' gives X = 263, past the 256-pixel map.
            Dim s As Double = Math.Sin(Math.Max(-MaxLat, Math.Min(MaxLat, lat)) * Math.PI / 180)
            Dim x As Double = (lng + 180) / 360
            Dim y As Double = 0.5 - Math.Log((1 + s) / (1 - s)) / (4 * Math.PI)
            Return New GPoint(CLng(Math.Round(x * MapSize(zoom))), CLng(Math.Round(y * MapSize(zoom))))
        End Function

        Public Function FromPixelToLatLng(p As GPoint, zoom As Integer) As PointLatLng
            Dim x As Double = p.X / MapSize(zoom) - 0.5
            Dim y As Double = 0.5 - p.Y / MapSize(zoom)
            Return New PointLatLng(90 - 360 * Math.Atan(Math.Exp(-y * 2 * Math.PI)) / Math.PI, 360 * x)
        End Function

        Public Function FromPixelToTileXY(p As GPoint) As GPoint
            Return New GPoint(p.X \ TileSize, p.Y \ TileSize)
        End Function
    End Class

End Namespace

Namespace GMap.NET.MapProviders

    Public MustInherit Class GMapProvider
        Public ReadOnly Property Name As String
        Public ReadOnly Property Projection As Projections.MercatorProjection = Projections.MercatorProjection.Instance

        Protected Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class BingSatelliteMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Instance As New BingSatelliteMapProvider

        Private Sub New()
            MyBase.New("BingSatelliteMap")
        End Sub
    End Class

    Public Class BingHybridMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Instance As New BingHybridMapProvider

        Private Sub New()
            MyBase.New("BingHybridMap")
        End Sub
    End Class

    Public Class BingMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Instance As New BingMapProvider

        Private Sub New()
            MyBase.New("BingMap")
        End Sub
    End Class

    Public Class OpenStreetMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Instance As New OpenStreetMapProvider

        Private Sub New()
            MyBase.New("OpenStreetMap")
        End Sub
    End Class

End Namespace
