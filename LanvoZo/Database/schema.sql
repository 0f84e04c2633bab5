-- The dispatch database the web service serves (its stand-in, stubs/DispatchService, creates its SQLite file from this).
-- GUIDs are TEXT holding lowercase GUID text, flags INTEGER 0/1, dates DATETIME holding 'yyyy-MM-dd HH:mm:ss'.

CREATE TABLE Clients (
    ID INTEGER PRIMARY KEY,
    ClientName TEXT NOT NULL,
    ActivationToken INTEGER NOT NULL
);

CREATE TABLE Sites (
    ID INTEGER PRIMARY KEY,
    ClientID INTEGER NOT NULL,
    SiteDescription TEXT NOT NULL,
    Site_Address1 TEXT NOT NULL DEFAULT '',
    Site_City TEXT NOT NULL DEFAULT '',
    Site_State TEXT NOT NULL DEFAULT '',
    Site_Zip TEXT NOT NULL DEFAULT '',
    SiteCenterLat FLOAT NOT NULL DEFAULT 0,
    SiteCenterLong FLOAT NOT NULL DEFAULT 0,
    SiteZoomLevel INTEGER NOT NULL DEFAULT 16,
    GeoFenceLatitude FLOAT NOT NULL DEFAULT 0,
    GeoFenceLongitude FLOAT NOT NULL DEFAULT 0,
    GeoFenceWidthLongitude FLOAT NOT NULL DEFAULT 0,
    GeoFenceHeightLatitude FLOAT NOT NULL DEFAULT 0,
    TimeZone INTEGER NOT NULL DEFAULT -4,
    DisableDST INTEGER NOT NULL DEFAULT 0,
    EnableDispatching INTEGER NOT NULL DEFAULT 1,
    BaseMap TEXT NOT NULL DEFAULT '',
    AllowCustomerGeocoding INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE Clients_Users (
    ID TEXT PRIMARY KEY,
    ClientID INTEGER NOT NULL,
    Username TEXT NOT NULL,
    Initials TEXT,
    Password TEXT,
    ProductType INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE Clients_UserACLs (
    ID INTEGER PRIMARY KEY,
    UserID TEXT NOT NULL,
    SiteID INTEGER NOT NULL,
    Description TEXT NOT NULL
);

CREATE VIEW View_UserACLs AS
SELECT Clients_UserACLs.UserID, Clients_UserACLs.SiteID, Clients_Users.ClientID, Clients_UserACLs.Description
FROM Clients_UserACLs INNER JOIN Clients_Users ON Clients_UserACLs.UserID = Clients_Users.ID;

CREATE TABLE Clients_Codes (
    ID TEXT PRIMARY KEY,
    ClientID INTEGER NOT NULL,
    Code TEXT NOT NULL,
    Description TEXT NOT NULL,
    AutoDispatch INTEGER NOT NULL DEFAULT 0,
    OnlyMobileIntiation INTEGER NOT NULL DEFAULT 0,
    AllowMapLocation INTEGER NOT NULL DEFAULT 0,
    AutoGenerateCode TEXT NOT NULL DEFAULT '00000000-0000-0000-0000-000000000000',
    DispatcherProgressTrackingNumber TEXT NOT NULL DEFAULT '00000000-0000-0000-0000-000000000000',
    DispatcherInspectionNumber TEXT NOT NULL DEFAULT '00000000-0000-0000-0000-000000000000'
);

CREATE TABLE Clients_Inspections (
    ID TEXT PRIMARY KEY,
    ClientID INTEGER NOT NULL,
    Description TEXT NOT NULL,
    ProductType INTEGER NOT NULL DEFAULT 0
);

-- QuestionType: 0/11 text, 1 list (AnswerList "a~b~c"), 8/9 number, 12 phone, 13 contact, 14 checked list, 15 vehicle.
CREATE TABLE Clients_Inspections_Questions (
    ID TEXT PRIMARY KEY,
    InspectionID TEXT NOT NULL,
    ClientID INTEGER NOT NULL,
    OrderNumber INTEGER NOT NULL DEFAULT 0,
    QuestionTitle TEXT NOT NULL,
    QuestionType INTEGER NOT NULL DEFAULT 0,
    Optional INTEGER NOT NULL DEFAULT 1,
    AnswerList TEXT,
    ValueMinimum FLOAT,
    ValueMaximum FLOAT
);

CREATE TABLE Clients_Progress (
    ID TEXT PRIMARY KEY,
    ClientID INTEGER NOT NULL,
    Description TEXT NOT NULL,
    ProductType INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE Clients_Progress_Definitions (
    ID TEXT PRIMARY KEY,
    ProgressID TEXT NOT NULL,
    StageName TEXT NOT NULL,
    StageOptional INTEGER NOT NULL DEFAULT 1,
    OrderNumber INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE Clients_Dispatch_Callers (
    ID INTEGER PRIMARY KEY,
    ClientID INTEGER NOT NULL,
    Description TEXT NOT NULL
);

CREATE TABLE Clients_ReportCreation (
    ID INTEGER PRIMARY KEY,
    ClientID INTEGER NOT NULL,
    Filename TEXT NOT NULL,
    FriendlyName TEXT NOT NULL
);

CREATE TABLE _ReportRDLCFiles2 (
    ID INTEGER PRIMARY KEY,
    Filename TEXT NOT NULL,
    RDLC BLOB NOT NULL
);

CREATE TABLE Dwellings (
    ID INTEGER PRIMARY KEY,
    SiteID INTEGER NOT NULL,
    Address TEXT NOT NULL,
    House_Number TEXT,
    Street TEXT,
    LotNumber TEXT,
    UnitNumber TEXT,
    CodeNumber TEXT,
    ExtraSearchField TEXT,
    Password TEXT,
    ClassificationID TEXT,
    OutOfTown INTEGER NOT NULL DEFAULT 0,
    OutOfTownNotes TEXT,
    Latitude FLOAT NOT NULL DEFAULT 0,
    Longitude FLOAT NOT NULL DEFAULT 0
);

-- InformationType 'Occupant' (Info1 "Last, First") or 'OP' (Info1 "Key#: ..^LB^Alarm Code: ..^LB^", Info2, Info3, Info4 warning).
CREATE TABLE Dwellings_Info (
    ID INTEGER PRIMARY KEY,
    DwellingID INTEGER NOT NULL,
    InformationType TEXT NOT NULL,
    Info1 TEXT,
    Info2 TEXT,
    Info3 TEXT,
    Info4 TEXT
);

CREATE TABLE Sites_OutdoorMarkerTypes (
    ID TEXT PRIMARY KEY,
    SiteID INTEGER NOT NULL,
    Description TEXT NOT NULL,
    TreatAsInfoLayer INTEGER NOT NULL DEFAULT 0,
    InfoLayerIllustrationOnly INTEGER NOT NULL DEFAULT 0,
    InfoLayerIllustrationRelatedLayer TEXT
);

-- GeoZone: "lat,lon;lat,lon;..." or 'N/A' for a plain box.
CREATE TABLE Sites_OutdoorMarkers (
    ID TEXT PRIMARY KEY,
    SiteID INTEGER NOT NULL,
    TypeID TEXT NOT NULL,
    CodeID TEXT NOT NULL,
    Description TEXT NOT NULL,
    Latitude FLOAT NOT NULL,
    Longitude FLOAT NOT NULL,
    GeoZone TEXT NOT NULL DEFAULT 'N/A'
);

CREATE TABLE Sites_PatrolPoints (
    ID INTEGER PRIMARY KEY,
    SiteID INTEGER NOT NULL,
    Description TEXT NOT NULL,
    Latitude FLOAT NOT NULL,
    Longitude FLOAT NOT NULL,
    GeoZone TEXT NOT NULL DEFAULT 'N/A',
    LastCheckDate DATETIME NOT NULL
);

CREATE VIEW View_StressMapData2 AS
SELECT Sites_PatrolPoints.ID, Sites_PatrolPoints.SiteID, Sites_PatrolPoints.Description, Sites_PatrolPoints.Latitude,
       Sites_PatrolPoints.Longitude, Sites_PatrolPoints.GeoZone, Sites_PatrolPoints.LastCheckDate AS AuthoredDate
FROM Sites_PatrolPoints;

-- One row per device, one device per user; ClientBasedServerTime is the time of its last report, kept as text (the map edits it as text).
CREATE TABLE Sites_Devices (
    ID INTEGER PRIMARY KEY,
    SiteID INTEGER NOT NULL,
    UserID TEXT NOT NULL UNIQUE,
    DeviceDescription TEXT NOT NULL,
    DeviceInitials TEXT,
    Latitude FLOAT NOT NULL DEFAULT 0,
    Longitude FLOAT NOT NULL DEFAULT 0,
    SpeedMPH FLOAT NOT NULL DEFAULT 0,
    LastEventDescription TEXT NOT NULL DEFAULT '',
    ClientBasedServerTime TEXT NOT NULL,
    Status INTEGER NOT NULL DEFAULT 1
);

CREATE TABLE Sites_Hazards (
    ID INTEGER PRIMARY KEY,
    SiteID INTEGER NOT NULL,
    Status INTEGER NOT NULL DEFAULT 1,
    Latitude FLOAT NOT NULL,
    Longitude FLOAT NOT NULL,
    Description TEXT NOT NULL,
    Conditions TEXT NOT NULL DEFAULT ''
);

-- CallTypeID: 00000000-... for a dwelling (DwellingID), 22222222-... for a map point.
CREATE TABLE Sites_Dispatch_Calls (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    SiteID INTEGER NOT NULL,
    Caller TEXT,
    Notes TEXT,
    CreationTime DATETIME NOT NULL,
    CallClosed INTEGER NOT NULL DEFAULT 0,
    DontAutoClose INTEGER NOT NULL DEFAULT 0,
    NeedsAutoClose INTEGER NOT NULL DEFAULT 0,
    AdminOnlyView INTEGER NOT NULL DEFAULT 0,
    DispatcherID TEXT,
    CallTypeID TEXT NOT NULL DEFAULT '00000000-0000-0000-0000-000000000000',
    CodeID TEXT NOT NULL,
    Priority INTEGER,
    Description TEXT NOT NULL,
    Assigned1 TEXT NOT NULL DEFAULT '00000000-0000-0000-0000-000000000000',
    Assigned2 TEXT NOT NULL DEFAULT '00000000-0000-0000-0000-000000000000',
    Assigned3 TEXT NOT NULL DEFAULT '00000000-0000-0000-0000-000000000000',
    Assigned4 TEXT NOT NULL DEFAULT '00000000-0000-0000-0000-000000000000',
    Assigned5 TEXT NOT NULL DEFAULT '00000000-0000-0000-0000-000000000000',
    Assigned6 TEXT NOT NULL DEFAULT '00000000-0000-0000-0000-000000000000',
    Priority1 INTEGER,
    Priority2 INTEGER,
    Priority3 INTEGER,
    Priority4 INTEGER,
    Priority5 INTEGER,
    Priority6 INTEGER,
    Assigned1Done TEXT,
    Assigned2Done TEXT,
    Assigned3Done TEXT,
    Latitude FLOAT NOT NULL DEFAULT 0,
    Longitude FLOAT NOT NULL DEFAULT 0,
    DwellingID INTEGER,
    InfoLayerID TEXT,
    MultiplePersonsAssigned INTEGER NOT NULL DEFAULT 0,
    AutoGenerateOther INTEGER NOT NULL DEFAULT 0,
    AutoGenerateOtherID TEXT,
    DispatchLocationDescription TEXT,
    CaseNumber TEXT,
    ClosingTime DATETIME,
    ClosingUserID TEXT,
    ClosingComments TEXT
);

-- Itinerary events of the assigned officers: EventID 17 en route, 18 busy (until SubEventDelayStamp), 19 declining, 20 progress.
CREATE TABLE Logs_Itinerary (
    ID INTEGER PRIMARY KEY,
    CallLogID INTEGER NOT NULL,
    UserID TEXT NOT NULL,
    EventID INTEGER NOT NULL,
    ClientBasedServerTime DATETIME NOT NULL,
    SubEventDelayStamp DATETIME,
    LogoffReason TEXT,
    ProgressDescription TEXT
);

CREATE TABLE Logs_ProgressFromDispatches (
    ID INTEGER PRIMARY KEY,
    CallLogID INTEGER NOT NULL,
    SiteID INTEGER NOT NULL,
    ProgressID TEXT,
    StageName TEXT NOT NULL,
    AuthoredDate DATETIME NOT NULL,
    AuthorID TEXT NOT NULL,
    DeviceDescription TEXT NOT NULL DEFAULT 'Dispatch'
);

CREATE TABLE Logs_InspectionsFromDispatches (
    ID INTEGER PRIMARY KEY,
    LinkID INTEGER NOT NULL,
    SiteID INTEGER NOT NULL,
    InspectionTypeID TEXT
);

CREATE TABLE Logs_InspectionsFromDispatches_Details (
    ID INTEGER PRIMARY KEY,
    InspectionID INTEGER NOT NULL,
    QuestionID TEXT NOT NULL,
    QuestionDescription TEXT,
    ResponseType INTEGER,
    ResponseText TEXT
);
