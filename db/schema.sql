-- The site's database with a few sample rows. The site names its tables [dbo].[Table], as in
-- SQL Server; here the file is SQLite (see stubs/SqlClient.vb).
CREATE TABLE [Application] ([ApplicationID] INTEGER PRIMARY KEY, [Name] TEXT NOT NULL);
CREATE TABLE [ApplicationServices] ([ApplicationServiceID] INTEGER PRIMARY KEY,
    [ApplicationID] INTEGER NOT NULL REFERENCES [Application], [ServiceName] TEXT NOT NULL,
    [ServiceDescription] TEXT NOT NULL);
CREATE TABLE [Company] ([CompanyID] INTEGER PRIMARY KEY, [Name] TEXT NOT NULL);
CREATE TABLE [Country] ([CountryID] INTEGER PRIMARY KEY, [Name_Unused] TEXT NOT NULL,
    [IsActiveWebsite] INTEGER NOT NULL DEFAULT 1);
CREATE TABLE [City] ([CityID] INTEGER PRIMARY KEY, [CountryID] INTEGER NOT NULL REFERENCES [Country],
    [Name_Unused] TEXT NOT NULL);
CREATE TABLE [CompanyBranch] ([BranchID] INTEGER PRIMARY KEY,
    [CompanyID] INTEGER NOT NULL REFERENCES [Company], [CountryID] INTEGER NOT NULL REFERENCES [Country],
    [CityID] INTEGER NOT NULL REFERENCES [City], [Name_Unused] TEXT NOT NULL, [Email] TEXT,
    [Tele] TEXT, [Fax] TEXT, [WorkingHours] TEXT, [GoogleMap] TEXT, [Show] INTEGER NOT NULL DEFAULT 0,
    [Sort] INTEGER);
CREATE TABLE [CompanyBranchDictionary] ([ID] INTEGER PRIMARY KEY,
    [BranchID] INTEGER NOT NULL REFERENCES [CompanyBranch], [Language] TEXT NOT NULL, [Name] TEXT);
CREATE TABLE [CompanyBranchContactDictionary] ([ID] INTEGER PRIMARY KEY,
    [BranchID] INTEGER NOT NULL REFERENCES [CompanyBranch], [Language] TEXT NOT NULL, [Address] TEXT);
CREATE TABLE [HomeSection] ([HomeSectionID] INTEGER PRIMARY KEY, [Title_AR] TEXT, [Title_EN] TEXT,
    [Sort_AR] INTEGER, [Sort_EN] INTEGER, [Show_AR] INTEGER NOT NULL DEFAULT 0,
    [Show_EN] INTEGER NOT NULL DEFAULT 0, [Special_AR] INTEGER NOT NULL DEFAULT 0,
    [Special_EN] INTEGER NOT NULL DEFAULT 0);

INSERT INTO [Application] VALUES (1, 'Flights'), (2, 'Hotels'), (3, 'Holidays');
INSERT INTO [ApplicationServices] VALUES (1, 2, 'Room booking', 'Book hotel rooms online'),
    (2, 1, 'Seat selection', 'Choose a seat when booking a flight');
INSERT INTO [Company] VALUES (1, 'Travel Co'), (2, 'Travel Co Holidays');
INSERT INTO [Country] VALUES (1, 'United Arab Emirates', 1), (2, 'Egypt', 1), (3, 'Atlantis', 0);
INSERT INTO [City] VALUES (1, 1, 'Dubai'), (2, 1, 'Abu Dhabi'), (3, 2, 'Cairo'), (4, 2, 'Alexandria'),
    (5, 3, 'Poseidonia');
INSERT INTO [CompanyBranch] VALUES (1, 1, 1, 2, 'Abu Dhabi Branch', 'abudhabi@example.com', '+971 2 000 0000',
    '+971 2 000 0001', 'Sun-Thu 9:00-18:00', '', 1, 1),
    (2, 2, 2, 3, 'Cairo Branch', 'cairo@example.com', '+20 2 000 0000', '', 'Sat-Thu 9:00-17:00', '', 1, 2);
INSERT INTO [CompanyBranchDictionary] VALUES (1, 1, 'AR', 'فرع أبوظبي'), (2, 1, 'EN', 'Abu Dhabi Branch'),
    (3, 2, 'AR', 'فرع القاهرة'), (4, 2, 'EN', 'Cairo Branch');
INSERT INTO [CompanyBranchContactDictionary] VALUES (1, 1, 'AR', 'شارع الكورنيش، أبوظبي'),
    (2, 1, 'EN', 'Corniche Street, Abu Dhabi'), (3, 2, 'AR', 'ميدان التحرير، القاهرة'), (4, 2, 'EN', 'Tahrir Square, Cairo');
INSERT INTO [HomeSection] VALUES (1, 'عروض', 'Offers', 1, 1, 1, 1, 0, 1), (2, 'فنادق', 'Hotels & Resorts', 2, 2, 1, 0, 1, 0),
    (3, 'رحلات', 'Trips', 3, 3, 0, 1, 0, 0), (4, 'رحلات بحرية', 'Cruises', 4, 4, 1, 1, 0, 0);
