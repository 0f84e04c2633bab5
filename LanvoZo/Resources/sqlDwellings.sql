SELECT Dwellings.ID, Dwellings.SiteID, Dwellings.Address, Dwellings.House_Number, Dwellings.Street, Dwellings.LotNumber,
       Dwellings.UnitNumber, Dwellings.CodeNumber, Dwellings.ExtraSearchField, Dwellings.Password, Dwellings.ClassificationID,
       Dwellings.OutOfTown, Dwellings.OutOfTownNotes, Dwellings.Latitude, Dwellings.Longitude,
       COALESCE(Dwellings_Info.InformationType, '') AS InformationType, Dwellings_Info.Info1, Dwellings_Info.Info2,
       Dwellings_Info.Info3, Dwellings_Info.Info4
FROM Dwellings LEFT JOIN Dwellings_Info ON Dwellings_Info.DwellingID = Dwellings.ID
WHERE Dwellings.SiteID = @SiteID
ORDER BY Dwellings.ID, Dwellings_Info.ID
