Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms

Public Class MapFunctions
    ''' <summary>
    ''' Sets the map's provider by preference: 0 satellite, 1 map, 2 hybrid, 3 OpenStreetMap, 4 the site's own
    ''' base map. Any other value leaves the provider as it is.
    ''' </summary>
    Public Shared Sub SetMapTypePreference(map As GMapControl, preference As Integer)
        Select Case preference
            Case 0
                map.MapProvider = BingSatelliteMapProvider.Instance
            Case 1
                map.MapProvider = BingMapProvider.Instance
            Case 2
                map.MapProvider = BingHybridMapProvider.Instance
            Case 3
                map.MapProvider = OpenStreetMapProvider.Instance
            Case 4
                map.MapProvider = BaseMapProvider.Instance
        End Select
    End Sub
End Class

''' <summary>
''' The site's own base map; Source is where its tiles come from (the setting BaseMap).
''' </summary>
Public Class BaseMapProvider
    Inherits GMapProvider
    Public Shared ReadOnly Instance As New BaseMapProvider
    Public Property Source As String

    Private Sub New()
        MyBase.New("BaseMap")
    End Sub
End Class
