SELECT Sites.ID AS id, Clients.ClientName + ' - ' + Sites.SiteDescription AS JoinedName, Sites.SiteDescription,
       Sites.Site_Address1, Sites.Site_City, Sites.Site_State, Sites.Site_Zip, Sites.SiteCenterLat, Sites.SiteCenterLong,
       Sites.SiteZoomLevel, Sites.GeoFenceLatitude, Sites.GeoFenceLongitude, Sites.GeoFenceWidthLongitude,
       Sites.GeoFenceHeightLatitude, Sites.TimeZone, Sites.DisableDST, Sites.EnableDispatching, Sites.BaseMap,
       Sites.AllowCustomerGeocoding
FROM Sites INNER JOIN Clients ON Sites.ClientID = Clients.ID
WHERE Clients.ActivationToken = @ActivationToken AND Clients.ClientName = @ClientName
ORDER BY Sites.SiteDescription
