SELECT Logs_Itinerary.ClientBasedServerTime, Logs_Itinerary.UserID AS UserName, Logs_Itinerary.CallLogID AS ID,
       Logs_Itinerary.EventID, Logs_Itinerary.SubEventDelayStamp, Logs_Itinerary.LogoffReason, Logs_Itinerary.ProgressDescription
FROM Logs_Itinerary
INNER JOIN Sites_Dispatch_Calls ON Logs_Itinerary.CallLogID = Sites_Dispatch_Calls.ID
WHERE Sites_Dispatch_Calls.SiteID = @SiteID AND Sites_Dispatch_Calls.CallClosed = 0 AND Logs_Itinerary.EventID BETWEEN 17 AND 20
ORDER BY Logs_Itinerary.ClientBasedServerTime DESC
