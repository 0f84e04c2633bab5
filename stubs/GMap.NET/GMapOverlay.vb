' Stand-in for GMap.NET.WindowsForms (overlays, markers, polygons) and GMap.NET.WindowsForms.Markers.

Namespace GMap.NET.WindowsForms

    Public Enum MarkerTooltipMode
        Always
        OnMouseOver
    End Enum

    Public Class GMapOverlay
        Public ReadOnly Property Id As String
        Public Property Control As GMapControl
        Public ReadOnly Property Markers As New ObservableCollection(Of GMapMarker)
        Public ReadOnly Property Polygons As New ObservableCollection(Of GMapPolygon)

        Public Sub New(id As String)
            Me.Id = id
            AddHandler Markers.CollectionChanged, AddressOf ItemsChanged
            AddHandler Polygons.CollectionChanged, AddressOf ItemsChanged
        End Sub

        Private Sub ItemsChanged(sender As Object, e As NotifyCollectionChangedEventArgs)
            If e.NewItems IsNot Nothing Then
                For Each item As Object In e.NewItems
                    If TypeOf item Is GMapMarker Then DirectCast(item, GMapMarker).Overlay = Me
                Next
            End If
            If Control IsNot Nothing Then Control.UpdateLocalPositions()
        End Sub
    End Class

    Public MustInherit Class GMapMarker
        Private _position As PointLatLng
        Public Tag As Object
        Public Property LocalPosition As Point
        Public Property Size As Size
        Public Property Offset As Point
        Public Property ToolTipText As String
        Public Property ToolTipMode As MarkerTooltipMode = MarkerTooltipMode.OnMouseOver
        Public Property IsVisible As Boolean = True
        Public Property Overlay As GMapOverlay

        Protected Sub New(pos As PointLatLng)
            _position = pos
        End Sub

        Public Property Position As PointLatLng
            Get
                Return _position
            End Get
            Set(value As PointLatLng)
                _position = value
                If Overlay IsNot Nothing AndAlso Overlay.Control IsNot Nothing Then Overlay.Control.UpdateMarkerLocalPosition(Me)
            End Set
        End Property

        Public Overridable Sub OnRender(g As Graphics)
        End Sub
    End Class

    Public Class GMapPolygon
        Public Tag As Object
        Public ReadOnly Property Name As String
        Public ReadOnly Property Points As List(Of PointLatLng)
        Public ReadOnly Property LocalPoints As New List(Of GPoint)

        Public Sub New(points As List(Of PointLatLng), name As String)
            Me.Points = points
            Me.Name = name
        End Sub
    End Class

End Namespace

Namespace GMap.NET.WindowsForms.Markers

    Public Class GMarkerGoogle
        Inherits GMapMarker

        ''' <summary>
        ''' OnRender is not overridden, so this marker draws nothing and only its tooltip can show.
        ''' In GMap.NET it draws a pin image.
        ''' </summary>
        Public Sub New(p As PointLatLng)
            MyBase.New(p)
        End Sub
    End Class

    Public Class GMarkerCross
        Inherits GMapMarker

        Public Sub New(p As PointLatLng)
            MyBase.New(p)
        End Sub

        Public Overrides Sub OnRender(g As Graphics)
            g.DrawLine(Pens.Red, LocalPosition.X - 5, LocalPosition.Y, LocalPosition.X + 5, LocalPosition.Y)
            g.DrawLine(Pens.Red, LocalPosition.X, LocalPosition.Y - 5, LocalPosition.X, LocalPosition.Y + 5)
        End Sub
    End Class

End Namespace
