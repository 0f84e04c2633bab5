SELECT Sites_OutdoorMarkers.ID, Sites_OutdoorMarkers.CodeID, Sites_OutdoorMarkers.TypeID,
       Sites_OutdoorMarkerTypes.Description AS TypeDescription, Sites_OutdoorMarkerTypes.TreatAsInfoLayer,
       Sites_OutdoorMarkerTypes.InfoLayerIllustrationOnly, Sites_OutdoorMarkerTypes.InfoLayerIllustrationRelatedLayer,
       Sites_OutdoorMarkers.GeoZone, Sites_OutdoorMarkers.Latitude, Sites_OutdoorMarkers.Longitude,
       Sites_OutdoorMarkers.Description, Clients_Codes.Description AS CodeDescription
FROM Sites_OutdoorMarkers
INNER JOIN Sites_OutdoorMarkerTypes ON Sites_OutdoorMarkers.TypeID = Sites_OutdoorMarkerTypes.ID
LEFT JOIN Clients_Codes ON Sites_OutdoorMarkers.CodeID = Clients_Codes.ID
WHERE Sites_OutdoorMarkers.SiteID = @SiteID
ORDER BY Sites_OutdoorMarkers.Description
