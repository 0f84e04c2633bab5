-- Sample data for trying the program against the web-service stand-in: client 1 (account "Sample Client", license # 1234), site 10.
-- Dispatchers: "Dana Reyes" password dispatch1, "Sam Ortiz" password dispatch2 (Password = CalculateSHA1(password, UTF8)).

INSERT INTO Clients (ID, ClientName, ActivationToken) VALUES (1, 'Sample Client', 1234);

INSERT INTO Sites (ID, ClientID, SiteDescription, Site_Address1, Site_City, Site_State, Site_Zip, SiteCenterLat, SiteCenterLong, SiteZoomLevel,
    GeoFenceLatitude, GeoFenceLongitude, GeoFenceWidthLongitude, GeoFenceHeightLatitude, TimeZone, DisableDST, EnableDispatching, BaseMap, AllowCustomerGeocoding)
VALUES (10, 1, 'Sample Village', '1 Village Way', 'Springfield', 'PA', '19000', 40.0015, -75.0025, 17,
    40.0050, -75.0060, 0.0070, 0.0060, -4, 0, 1, '', 0);

INSERT INTO Clients_Users (ID, ClientID, Username, Initials, Password, ProductType) VALUES
    ('d1000000-0000-0000-0000-000000000001', 1, 'Dana Reyes', 'DR', 'DE4B64F7252B20291D2BF4C7825F454BE3804EE4', 0),
    ('d1000000-0000-0000-0000-000000000002', 1, 'Sam Ortiz', 'SO', 'A30104E0B856F35BD8D1366EDBFF2E58CD6B2FEB', 0),
    ('0f000000-0000-0000-0000-000000000001', 1, 'Lee Carter', 'LC', NULL, 0),
    ('0f000000-0000-0000-0000-000000000002', 1, 'Pat Nguyen', 'PN', NULL, 0),
    ('0f000000-0000-0000-0000-000000000003', 1, 'Kim Walsh', 'KW', NULL, 0);

INSERT INTO Clients_UserACLs (UserID, SiteID, Description) VALUES ('d1000000-0000-0000-0000-000000000001', 10, 'ApproveReports');

INSERT INTO Clients_Inspections (ID, ClientID, Description, ProductType) VALUES ('a1000000-0000-0000-0000-000000000001', 1, 'Alarm Response', 0);

INSERT INTO Clients_Inspections_Questions (ID, InspectionID, ClientID, OrderNumber, QuestionTitle, QuestionType, Optional, AnswerList, ValueMinimum, ValueMaximum) VALUES
    ('a2000000-0000-0000-0000-000000000001', 'a1000000-0000-0000-0000-000000000001', 1, 1, 'Alarm zone', 0, 0, NULL, NULL, NULL),
    ('a2000000-0000-0000-0000-000000000002', 'a1000000-0000-0000-0000-000000000001', 1, 2, 'Alarm company notified?', 1, 0, 'Yes~No~N/A', NULL, NULL),
    ('a2000000-0000-0000-0000-000000000003', 'a1000000-0000-0000-0000-000000000001', 1, 3, 'Officers on scene', 8, 1, NULL, 0, 10),
    ('a2000000-0000-0000-0000-000000000004', 'a1000000-0000-0000-0000-000000000001', 1, 4, 'Callback number', 12, 1, NULL, NULL, NULL),
    ('a2000000-0000-0000-0000-000000000005', 'a1000000-0000-0000-0000-000000000001', 1, 5, 'Areas checked', 14, 1, 'Front~Rear~Garage~Yard', NULL, NULL),
    ('a2000000-0000-0000-0000-000000000006', 'a1000000-0000-0000-0000-000000000001', 1, 6, 'Keyholder contact', 13, 1, 'Name~Phone~Relationship', NULL, NULL),
    ('a2000000-0000-0000-0000-000000000007', 'a1000000-0000-0000-0000-000000000001', 1, 7, 'Vehicle on scene', 15, 1, 'Make~Model~Color~Plate', NULL, NULL);

INSERT INTO Clients_Progress (ID, ClientID, Description, ProductType) VALUES ('b1000000-0000-0000-0000-000000000001', 1, 'Response Times', 0);

INSERT INTO Clients_Progress_Definitions (ID, ProgressID, StageName, StageOptional, OrderNumber) VALUES
    ('b2000000-0000-0000-0000-000000000001', 'b1000000-0000-0000-0000-000000000001', 'Arrived On Scene', 0, 1),
    ('b2000000-0000-0000-0000-000000000002', 'b1000000-0000-0000-0000-000000000001', 'Cleared', 1, 2);

INSERT INTO Clients_Codes (ID, ClientID, Code, Description, AllowMapLocation, DispatcherProgressTrackingNumber, DispatcherInspectionNumber) VALUES
    ('c0000000-0000-0000-0000-000000000001', 1, '10-99', 'Unlock Door', 0, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),
    ('c0000000-0000-0000-0000-000000000002', 1, '10-33', 'Alarm Activation', 0, 'b1000000-0000-0000-0000-000000000001', 'a1000000-0000-0000-0000-000000000001'),
    ('c0000000-0000-0000-0000-000000000003', 1, '10-52', 'Medical Assist', 1, 'b1000000-0000-0000-0000-000000000001', '00000000-0000-0000-0000-000000000000');

INSERT INTO Clients_Dispatch_Callers (ClientID, Description) VALUES (1, 'Front Desk'), (1, 'Security Office');

INSERT INTO Clients_ReportCreation (ClientID, Filename, FriendlyName) VALUES (1, 'UnlockSheet', 'Notice of Entry'), (1, 'DI-Detail', 'Case Report');

INSERT INTO Dwellings (ID, SiteID, Address, House_Number, Street, LotNumber, UnitNumber, CodeNumber, ExtraSearchField, Password, ClassificationID,
    OutOfTown, OutOfTownNotes, Latitude, Longitude) VALUES
    (1001, 10, '12 Oak St', '12', 'Oak St', '7', NULL, 'A-12', 'corner lot', 'bluebird', '1', 0, NULL, 40.0012, -75.0021),
    (1002, 10, '14 Oak St', '14', 'Oak St', NULL, 'B', 'A-14', NULL, 'robin', '1', 1, 'Away until March^LB^Neighbor has key', 40.0013, -75.0024),
    (1003, 10, '3 Elm Ct', '3', 'Elm Ct', NULL, NULL, 'B-3', NULL, NULL, '2', 0, NULL, 40.0018, -75.0008);

INSERT INTO Dwellings_Info (DwellingID, InformationType, Info1, Info2, Info3, Info4) VALUES
    (1001, 'Occupant', 'Smith, John', NULL, NULL, NULL),
    (1001, 'Occupant', 'Smith, Mary', NULL, NULL, NULL),
    (1001, 'OP', 'Occupants:^LB^John Smith / 555-0101^LB^Mary Smith / 555-0102^LB^Contact Info:^LB^Key#: 42^LB^Alarm Code: 1234^LB^Security Code: 9876^LB^',
        'Dog: Rex', 'Gate code 4455^LB^Spare key with office', 'Beware of dog'),
    (1002, 'Occupant', 'Jones, Ann', NULL, NULL, NULL),
    (1002, 'OP', 'Key#: 7^LB^Alarm Code: 5500^LB^', NULL, NULL, NULL),
    (1003, 'Occupant', 'Brown, Lee', NULL, NULL, NULL);

INSERT INTO Sites_OutdoorMarkerTypes (ID, SiteID, Description, TreatAsInfoLayer, InfoLayerIllustrationOnly, InfoLayerIllustrationRelatedLayer) VALUES
    ('e1000000-0000-0000-0000-000000000001', 10, 'Pools', 1, 0, NULL);

INSERT INTO Sites_OutdoorMarkers (ID, SiteID, TypeID, CodeID, Description, Latitude, Longitude, GeoZone) VALUES
    ('e2000000-0000-0000-0000-000000000001', 10, 'e1000000-0000-0000-0000-000000000001', 'c0000000-0000-0000-0000-000000000003', 'North Pool', 40.0025, -75.0025,
        '40.0030,-75.0030;40.0030,-75.0020;40.0020,-75.0020;40.0020,-75.0030'),
    ('e2000000-0000-0000-0000-000000000002', 10, 'e1000000-0000-0000-0000-000000000001', 'c0000000-0000-0000-0000-000000000003', 'Kiddie Pool', 40.0010, -75.0010, 'N/A');

INSERT INTO Sites_PatrolPoints (SiteID, Description, Latitude, Longitude, GeoZone, LastCheckDate) VALUES
    (10, 'Main Gate', 40.0005, -75.0045, '40.0008,-75.0048;40.0008,-75.0042;40.0002,-75.0042;40.0002,-75.0048', '2025-01-15 08:30:00');

INSERT INTO Sites_Devices (SiteID, UserID, DeviceDescription, DeviceInitials, Latitude, Longitude, SpeedMPH, LastEventDescription, ClientBasedServerTime, Status) VALUES
    (10, '0f000000-0000-0000-0000-000000000001', 'Unit 1', 'U1', 40.0012, -75.0021, 0, 'Logged In', '2025-01-15 09:58:00', 1),
    (10, '0f000000-0000-0000-0000-000000000002', 'Unit 2', 'U2', 40.0025, -75.0040, 12.5, 'Moving', '2025-01-15 09:59:30', 1),
    (10, '0f000000-0000-0000-0000-000000000003', 'Unit 3', 'U3', 0, 0, 0, 'Logged Out', '2025-01-15 06:00:00', 0);

INSERT INTO Sites_Hazards (SiteID, Status, Latitude, Longitude, Description, Conditions) VALUES (10, 1, 40.0015, -75.0005, 'Road Closed', 'Flooding at Elm Ct');

INSERT INTO Sites_Dispatch_Calls (ID, SiteID, Caller, Notes, CreationTime, DispatcherID, CallTypeID, CodeID, Priority, Description, Assigned1, Priority1,
    Latitude, Longitude, DwellingID, InfoLayerID, AutoGenerateOtherID, DispatchLocationDescription, CaseNumber) VALUES
    (1, 10, 'Smith, John', 'Locked out', '2025-01-15 09:40:00', 'd1000000-0000-0000-0000-000000000001', '00000000-0000-0000-0000-000000000000',
        'c0000000-0000-0000-0000-000000000001', 9, 'Unlock Door/12 Oak St', '0f000000-0000-0000-0000-000000000001', 9,
        40.0012, -75.0021, 1001, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000', 'Main Office', '0');

INSERT INTO Sites_Dispatch_Calls (ID, SiteID, Caller, Notes, CreationTime, CallClosed, DispatcherID, CallTypeID, CodeID, Priority, Description, Assigned1, Priority1,
    Assigned1Done, Latitude, Longitude, DwellingID, InfoLayerID, AutoGenerateOtherID, DispatchLocationDescription, CaseNumber, ClosingTime, ClosingUserID, ClosingComments) VALUES
    (2, 10, 'Front Desk', 'Panel shows zone 3', '2025-01-15 07:00:00', 1, 'd1000000-0000-0000-0000-000000000002', '00000000-0000-0000-0000-000000000000',
        'c0000000-0000-0000-0000-000000000002', 9, 'Alarm Activation/14 Oak St', '0f000000-0000-0000-0000-000000000002', 9,
        '0f000000-0000-0000-0000-000000000002', 40.0013, -75.0024, 1002, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000', 'Main Office', '0',
        '2025-01-15 07:30:00', 'd1000000-0000-0000-0000-000000000002', 'False alarm');

INSERT INTO Logs_Itinerary (CallLogID, UserID, EventID, ClientBasedServerTime) VALUES (1, '0f000000-0000-0000-0000-000000000001', 17, '2025-01-15 09:42:00');

INSERT INTO Logs_ProgressFromDispatches (CallLogID, SiteID, ProgressID, StageName, AuthoredDate, AuthorID) VALUES
    (2, 10, 'b1000000-0000-0000-0000-000000000001', 'Arrived On Scene', '2025-01-15 07:10:00', 'd1000000-0000-0000-0000-000000000002');

INSERT INTO Logs_InspectionsFromDispatches (ID, LinkID, SiteID, InspectionTypeID) VALUES (1, 2, 10, 'a1000000-0000-0000-0000-000000000001');

INSERT INTO Logs_InspectionsFromDispatches_Details (InspectionID, QuestionID, QuestionDescription, ResponseType, ResponseText) VALUES
    (1, 'a2000000-0000-0000-0000-000000000001', 'Alarm zone', 0, 'Zone 3'),
    (1, 'a2000000-0000-0000-0000-000000000002', 'Alarm company notified?', 1, 'Yes');
