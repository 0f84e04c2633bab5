' Defines GMap.NET markers that draw custom graphics at a map point. Each constructor sets a pixel
' Size and an Offset of minus half that size, so the marker's box is centred on the point. The map
' then calls OnRender, which draws either an image or lines. Image markers need faceImage set
' first, and GMapMarkerFaceCircle also needs InnerMarker set first. GMapBoundarySquare draws
' whatever BoundaryRectangle the caller has assigned.
Imports GMap.NET
Imports GMap.NET.WindowsForms

Namespace CustomMarkers
Public Class GMapMarkerRect
    Inherits GMapMarker
    Public Pen As Pen = New Pen(Brushes.LightGreen, 3)
    Public InnerMarker As GMap.NET.WindowsForms.Markers.GMarkerGoogle
    Public isBuilding As Boolean

    Public Sub New(p As PointLatLng, Optional building As Boolean = False)
        MyBase.New(p)
        isBuilding = building
        Size = New Size(70, 70)
        ' Integer division \ truncates, so a 70x70 marker gets Offset (-35,-35), centring the box
        ' on the point.
        Offset = New Point(-Size.Width \ 2, -Size.Height \ 2)

    End Sub

    Public Overrides Sub OnRender(g As Graphics)

        If isBuilding Then
        End If

    End Sub

End Class
Public Class GMapMarkerHQ
    Inherits GMapMarker
    Public Pen As Pen = New Pen(Brushes.LightGreen, 3)
    Public InnerMarker As GMap.NET.WindowsForms.Markers.GMarkerGoogle
    Public isBuilding As Boolean

    Public Sub New(p As PointLatLng, Optional building As Boolean = False)
        MyBase.New(p)
        isBuilding = building
        Size = New Size(70, 70)
        Offset = New Point(-Size.Width \ 2, -Size.Height \ 2)

    End Sub

    Public Overrides Sub OnRender(g As Graphics)

        If isBuilding Then
        End If

    End Sub

End Class
Public Class GMapMarkerFaceCircle
    Inherits GMapMarker
    Public Pen As Pen = New Pen(Brushes.LightGreen, 3)
    Public InnerMarker As GMap.NET.WindowsForms.Markers.GMarkerGoogle

    Public faceImage As Image

    ''' <summary>
    ''' img becomes faceImage, which OnRender draws, so it must not be Nothing by the first render.
    ''' </summary>
    Public Sub New(p As PointLatLng, img As Image)
        MyBase.New(p)
        faceImage = img
        Size = New Size(70, 70)
        Offset = New Point(-Size.Width \ 2, -Size.Height \ 2)
    End Sub

    ''' <summary>
    ''' Positions come from InnerMarker rather than this marker, so InnerMarker must be assigned
    ''' before the map renders this marker.
    ''' </summary>
    Public Overrides Sub OnRender(g As Graphics)
        ' Draws a 50x50 face whose top-left is 20 px left of the inner marker's X and level with
        ' its Y. For an inner marker at (200,100) the image spans x 180–230 and y 100–150.
        g.DrawImage(faceImage, InnerMarker.LocalPosition.X - 20, InnerMarker.LocalPosition.Y, 50, 50)

    End Sub

End Class
Public Class GMapMarkerDeviceFace
    Inherits GMapMarker
    Public Pen As Pen = New Pen(Brushes.LightGreen, 3)
    Public InnerMarker As GMap.NET.WindowsForms.Markers.GMarkerGoogle

    Public faceImage As Image

    Public Sub New(p As PointLatLng, img As Image)
        MyBase.New(p)
        faceImage = img
        Size = New Size(20, 15)
        ' For 20x15 the odd height truncates: Offset is (-10,-7).
        Offset = New Point(-Size.Width \ 2, -Size.Height \ 2)
    End Sub

    Public Overrides Sub OnRender(g As Graphics)
        ' The image is drawn at a fixed 25x15 with its top-left at LocalPosition, independent of
        ' Size.
        g.DrawImage(faceImage, LocalPosition.X, LocalPosition.Y, 25, 15)
    End Sub

End Class
Public Class GMapMarkerRedBox
    Inherits GMapMarker
    Public Pen As Pen = New Pen(Brushes.LightGreen, 3)
    Public InnerMarker As GMap.NET.WindowsForms.Markers.GMarkerGoogle
    Public faceImage As Image

    Public Sub New(p As PointLatLng, img As Image)
        MyBase.New(p)
        faceImage = img
        ' A 35x15 box gives Offset (-17,-7) after truncation.
        Size = New Size(35, 15)
        Offset = New Point(-Size.Width \ 2, -Size.Height \ 2)
    End Sub
    Public Overrides Sub OnRender(g As Graphics)
        g.DrawImage(faceImage, LocalPosition.X, LocalPosition.Y, 25, 15)
    End Sub
End Class
Public Class GMapMarkerOrangeBox
    Inherits GMapMarker
    Public Pen As Pen = New Pen(Brushes.LightGreen, 3)
    Public InnerMarker As GMap.NET.WindowsForms.Markers.GMarkerGoogle
    Public faceImage As Image

    Public Sub New(p As PointLatLng, img As Image)
        MyBase.New(p)
        faceImage = img
        ' Same 35x15 box and Offset (-17,-7) as GMapMarkerRedBox.
        Size = New Size(35, 15)
        Offset = New Point(-Size.Width \ 2, -Size.Height \ 2)
    End Sub
    Public Overrides Sub OnRender(g As Graphics)
        g.DrawImage(faceImage, LocalPosition.X, LocalPosition.Y, 25, 15)
    End Sub
End Class

Public Class GMapMarkerDeviceHazard
    Inherits GMapMarker
    Public Pen As Pen = New Pen(Brushes.LightGreen, 3)
    Public InnerMarker As GMap.NET.WindowsForms.Markers.GMarkerGoogle
    Public faceImage As Image

    Public Sub New(p As PointLatLng, img As Image)
        MyBase.New(p)
        faceImage = img
        ' 35x35 gives Offset (-17,-17); OnRender draws the image at 30x30.
        Size = New Size(35, 35)
        Offset = New Point(-Size.Width \ 2, -Size.Height \ 2)
    End Sub
    Public Overrides Sub OnRender(g As Graphics)
        g.DrawImage(faceImage, LocalPosition.X, LocalPosition.Y, 30, 30)
    End Sub
End Class


Public Class GMapBoundarySquare
    Inherits GMapMarker
    Public Pen As Pen = New Pen(Brushes.Orange, 3)
    ''' <summary>
    ''' In control pixel coordinates, set by the caller; until set it is an empty Rectangle at
    ''' (0,0).
    ''' </summary>
    Public BoundaryRectangle As Rectangle

    Public Sub New(p As PointLatLng, Optional b As Boolean = False)
        MyBase.New(p)
        Size = New Size(70, 70)
        Offset = New Point(-Size.Width \ 2, -Size.Height \ 2)
    End Sub

    Public Overrides Sub OnRender(g As Graphics)
        ' Draws at BoundaryRectangle's own coordinates, not at LocalPosition, so the caller must
        ' recompute the rectangle whenever the map moves or zooms.
        g.DrawRectangle(Pen, BoundaryRectangle)
    End Sub

End Class

Public Class GMapDwellingSquare
    Inherits GMapMarker
    Public Pen As Pen = New Pen(Brushes.Red, 2)
    Public BoundaryRectangle As Rectangle

    Public Sub New(p As PointLatLng, Optional b As Boolean = False)
        MyBase.New(p)
        Size = New Size(10, 10)
        Offset = New Point(-Size.Width \ 2, -Size.Height \ 2)
    End Sub

    ''' <summary>
    ''' Draws a red cross of two 20 px lines centred on LocalPosition. At (100,50) the vertical runs
    ''' (100,40)–(100,60) and the horizontal runs (90,50)–(110,50).
    ''' </summary>
    Public Overrides Sub OnRender(g As Graphics)
        Dim p1 As New Point(LocalPosition.X, LocalPosition.Y)
        ' Point is a structure, so Offset changes only this local copy.
        p1.Offset(0, -10)
        Dim p2 As New Point(LocalPosition.X, LocalPosition.Y)
        p2.Offset(0, 10)
        Dim p3 As New Point(LocalPosition.X, LocalPosition.Y)
        p3.Offset(-10, 0)
        Dim p4 As New Point(LocalPosition.X, LocalPosition.Y)
        p4.Offset(10, 0)

        g.DrawLine(Pen, p1.X, p1.Y, p2.X, p2.Y)
        g.DrawLine(Pen, p3.X, p3.Y, p4.X, p4.Y)
    End Sub

End Class
End Namespace
