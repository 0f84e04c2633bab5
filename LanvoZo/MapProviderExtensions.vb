Imports System.Runtime.CompilerServices
Imports GMap.NET.MapProviders

Module MapProviderExtensions
    ''' <summary>
    ''' Gives the site's own base-map provider its source, whichever provider this is called on.
    ''' </summary>
    <Extension>
    Public Sub SetBaseMap(provider As GMapProvider, baseMap As String)
        LogicFunctions.BaseMapProvider.Instance.Source = baseMap
    End Sub
End Module
