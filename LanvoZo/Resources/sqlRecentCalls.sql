SELECT Sites_Dispatch_Calls.ID, Sites_Dispatch_Calls.SiteID, Sites_Dispatch_Calls.CreationTime, Sites_Dispatch_Calls.Description,
       Sites_Dispatch_Calls.Assigned1, Sites_Dispatch_Calls.Assigned2, Sites_Dispatch_Calls.Assigned3,
       Sites_Dispatch_Calls.Assigned4, Sites_Dispatch_Calls.Assigned5, Sites_Dispatch_Calls.Assigned6,
       Sites_Dispatch_Calls.Assigned1Done, Sites_Dispatch_Calls.Assigned2Done, Sites_Dispatch_Calls.Assigned3Done,
       Sites_Dispatch_Calls.ClosingTime, Sites_Dispatch_Calls.CaseNumber, Sites_Dispatch_Calls.DispatcherID,
       Sites_Dispatch_Calls.DispatchLocationDescription, Sites_Dispatch_Calls.CallClosed, Sites_Dispatch_Calls.NeedsAutoClose,
       Sites_Dispatch_Calls.DwellingID, Sites_Dispatch_Calls.AdminOnlyView, Sites_Dispatch_Calls.CallTypeID,
       Sites_Dispatch_Calls.CodeID, Sites_Dispatch_Calls.Latitude, Sites_Dispatch_Calls.Longitude,
       Sites_Dispatch_Calls.Caller AS NotesCaller, Sites_Dispatch_Calls.Notes AS NotesNotes
FROM Sites_Dispatch_Calls
INNER JOIN Sites ON Sites_Dispatch_Calls.SiteID = Sites.ID
WHERE Sites.ClientID = @ClientID AND Sites_Dispatch_Calls.SiteID = @SiteID
ORDER BY Sites_Dispatch_Calls.CreationTime DESC
