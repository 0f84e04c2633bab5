Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms

Public Class MapFunctionsTests
    <Fact>
    Public Sub SetMapTypePreferenceChoosesTheProviderOfEachMapType()
        Using map As New GMapControl
            Dim expected As GMapProvider() = {BingSatelliteMapProvider.Instance, BingMapProvider.Instance, BingHybridMapProvider.Instance, OpenStreetMapProvider.Instance, BaseMapProvider.Instance}
            For preference = 0 To expected.Length - 1
                MapFunctions.SetMapTypePreference(map, preference)
                Assert.Same(expected(preference), map.MapProvider)
            Next
        End Using
    End Sub
End Class
