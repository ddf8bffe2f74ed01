-- Travel.sql: schema and seed rows of the site's database (Travel System Centralized admin site).
-- SQLite dialect. The SQL Server stand-in in stubs/sqlserver loads this file at its start,
-- running it through SQLite into a fresh in-memory database attached under the schema name
-- dbo, so every table is written as [dbo].[Name].
-- Dates are stored as text 'yyyy-MM-dd HH:mm:ss'; flags are BIT (0/1).
-- No foreign-key constraints are declared; the seed rows keep every ID pointing at a real row
-- where the referenced table exists here (CityID, CountryID and AgentID have no table of their own).

-- ---------------------------------------------------------------------------
-- Sign-in tables
-- ---------------------------------------------------------------------------

CREATE TABLE [dbo].[UserLevels] (
    [UserLevelID]   INTEGER PRIMARY KEY,
    [UserLevelName] NVARCHAR(80)
);

-- Permission is a bit mask: Add=1, Delete=2, Edit=4, List=8, View=32.
-- Administrator (-1) has no rows: it may do everything.
CREATE TABLE [dbo].[UserLevelPermissions] (
    [UserLevelID] INTEGER NOT NULL,
    [TableName]   NVARCHAR(255) NOT NULL,
    [Permission]  INTEGER NOT NULL,
    PRIMARY KEY ([UserLevelID], [TableName])
);

CREATE TABLE [dbo].[Users] (
    [UserID]      INTEGER PRIMARY KEY AUTOINCREMENT,
    [Username]    NVARCHAR(50) NOT NULL UNIQUE,
    [Password]    NVARCHAR(50) NOT NULL,
    [FullName]    NVARCHAR(100),
    [JobTitle]    NVARCHAR(100),
    [Mobile]      NVARCHAR(50),
    [UserLevelID] INT NOT NULL DEFAULT 0
);

-- ---------------------------------------------------------------------------
-- Lookup tables
-- ---------------------------------------------------------------------------

CREATE TABLE [dbo].[Language] (
    [LanguageID]   INTEGER PRIMARY KEY AUTOINCREMENT,
    [LanguageName] NVARCHAR(50) NOT NULL
);

CREATE TABLE [dbo].[Application] (
    [ApplicationID]   INTEGER PRIMARY KEY AUTOINCREMENT,
    [ApplicationName] NVARCHAR(100) NOT NULL
);

CREATE TABLE [dbo].[Company] (
    [CompanyID]   INTEGER PRIMARY KEY AUTOINCREMENT,
    [Name_Unused] NVARCHAR(100),
    [CompanyCode] NVARCHAR(20),
    [CountryID]   INT,
    [CityID]      INT,
    [HotLine]     NVARCHAR(50),
    [Phone]       NVARCHAR(50)
);

-- ---------------------------------------------------------------------------
-- Currency
-- ---------------------------------------------------------------------------

CREATE TABLE [dbo].[Currency] (
    [CurrencyID]  INTEGER PRIMARY KEY AUTOINCREMENT,
    [Name_Unused] NVARCHAR(100),
    [ISO_Name]    NVARCHAR(10) NOT NULL,
    [Symbol]      NVARCHAR(10),
    [Show]        BIT NOT NULL DEFAULT 1,
    [UserID_Add]  INT,
    [Date_Add]    DATETIME,
    [UserID_Edit] INT,
    [Date_Edit]   DATETIME
);

CREATE TABLE [dbo].[CurrencyDictionary] (
    [DictionaryID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [CurrencyID]   INT,
    [LanguageID]   INT,
    [Name]         NVARCHAR(100),
    [UserID_Add]   INT,
    [Date_Add]     DATETIME,
    [UserID_Edit]  INT,
    [Date_Edit]    DATETIME
);

-- ---------------------------------------------------------------------------
-- Dictionaries (CityID and AgentID refer to tables of the larger program)
-- ---------------------------------------------------------------------------

CREATE TABLE [dbo].[CityDictionary] (
    [DictionaryID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [CityID]       INT,
    [LanguageID]   INT,
    [Name]         NVARCHAR(255),
    [Summary]      NVARCHAR(1000),
    [Details]      NTEXT,
    [UserID_Add]   INT,
    [Date_Add]     DATETIME,
    [UserID_Edit]  INT,
    [Date_Edit]    DATETIME
);

CREATE TABLE [dbo].[AgentsDictionary] (
    [DictionaryID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [AgentID]      INT,
    [LanguageID]   INT,
    [AgentName]    NVARCHAR(255)
);

-- ---------------------------------------------------------------------------
-- Bookings
-- ---------------------------------------------------------------------------

CREATE TABLE [dbo].[Booking] (
    [BookingID]   INTEGER PRIMARY KEY AUTOINCREMENT,
    [BookingCode] NVARCHAR(50) NOT NULL
);

CREATE TABLE [dbo].[BookingClients] (
    [BookingClientID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ClientMail]      NVARCHAR(255) NOT NULL
);

CREATE TABLE [dbo].[BookingClientsContacts] (
    [BookingClientsContactID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [BookingClientID]         INT NOT NULL,
    [BookingID]               INT NOT NULL,
    [ApplicationID]           INT NOT NULL,
    [CompanyID]               INT NOT NULL,
    [ClientName]              NVARCHAR(50) NOT NULL,
    [ClientPhone]             NVARCHAR(50) NOT NULL,
    [CliendAddress]           NVARCHAR(500),
    [CreateDate]              DATETIME,
    [IsActive]                BIT NOT NULL DEFAULT 0
);

-- ---------------------------------------------------------------------------
-- Audit trail
-- ---------------------------------------------------------------------------

CREATE TABLE [dbo].[LogUsers] (
    [Id]       INTEGER PRIMARY KEY AUTOINCREMENT,
    [DateTime] DATETIME,
    [Script]   NVARCHAR(255),
    [User]     NVARCHAR(255),
    [Action]   NVARCHAR(255),
    [Table]    NVARCHAR(255),
    [Field]    NVARCHAR(255)
);

-- ---------------------------------------------------------------------------
-- Seed rows
-- ---------------------------------------------------------------------------

INSERT INTO [dbo].[UserLevels] ([UserLevelID], [UserLevelName]) VALUES (-1, 'Administrator');
INSERT INTO [dbo].[UserLevels] ([UserLevelID], [UserLevelName]) VALUES (0, 'Default');
INSERT INTO [dbo].[UserLevels] ([UserLevelID], [UserLevelName]) VALUES (1, 'Viewer');

-- Viewer (1): List + View = 8 + 32 = 40 on every table.
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'Currency', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'CurrencyDictionary', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'CityDictionary', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'AgentsDictionary', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'BookingClientsContacts', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'BookingClients', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'Booking', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'Application', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'Company', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'Language', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'Users', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'LogUsers', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'Cus_View_Users', 40);

-- Passwords are plain text.
INSERT INTO [dbo].[Users] ([UserID], [Username], [Password], [FullName], [JobTitle], [Mobile], [UserLevelID]) VALUES (1, 'admin', 'admin', 'Site Administrator', 'System Administrator', '+971 50 100 0001', -1);
INSERT INTO [dbo].[Users] ([UserID], [Username], [Password], [FullName], [JobTitle], [Mobile], [UserLevelID]) VALUES (2, 'viewer', 'viewer', 'View Only', 'Auditor', '+971 50 100 0002', 1);
INSERT INTO [dbo].[Users] ([UserID], [Username], [Password], [FullName], [JobTitle], [Mobile], [UserLevelID]) VALUES (3, 'sara', 'sara2024', 'Sara Haddad', 'Reservations Agent', '+971 50 100 0003', 0);
INSERT INTO [dbo].[Users] ([UserID], [Username], [Password], [FullName], [JobTitle], [Mobile], [UserLevelID]) VALUES (4, 'omar', 'omar2024', 'Omar Khalil', 'Accountant', '+971 50 100 0004', 0);

INSERT INTO [dbo].[Language] ([LanguageID], [LanguageName]) VALUES (1, 'English');
INSERT INTO [dbo].[Language] ([LanguageID], [LanguageName]) VALUES (2, 'Arabic');
INSERT INTO [dbo].[Language] ([LanguageID], [LanguageName]) VALUES (3, 'French');

INSERT INTO [dbo].[Application] ([ApplicationID], [ApplicationName]) VALUES (1, 'Web Site');
INSERT INTO [dbo].[Application] ([ApplicationID], [ApplicationName]) VALUES (2, 'Mobile App');
INSERT INTO [dbo].[Application] ([ApplicationID], [ApplicationName]) VALUES (3, 'Call Center');

INSERT INTO [dbo].[Company] ([CompanyID], [Name_Unused], [CompanyCode], [CountryID], [CityID], [HotLine], [Phone]) VALUES (1, 'Gulf Travel', 'GT01', 1, 1, '800 4868', '+971 4 555 0101');
INSERT INTO [dbo].[Company] ([CompanyID], [Name_Unused], [CompanyCode], [CountryID], [CityID], [HotLine], [Phone]) VALUES (2, 'Nile Tours', 'NT02', 2, 2, '19555', '+20 2 555 0202');
INSERT INTO [dbo].[Company] ([CompanyID], [Name_Unused], [CompanyCode], [CountryID], [CityID], [HotLine], [Phone]) VALUES (3, 'Atlas Voyages', 'AV03', 3, 3, '080 100 200', '+212 5 555 0303');
INSERT INTO [dbo].[Company] ([CompanyID], [Name_Unused], [CompanyCode], [CountryID], [CityID], [HotLine], [Phone]) VALUES (4, 'Cedar Holidays', 'CH04', 4, 4, '1515', '+961 1 555 0404');
INSERT INTO [dbo].[Company] ([CompanyID], [Name_Unused], [CompanyCode], [CountryID], [CityID], [HotLine], [Phone]) VALUES (5, 'Oasis Escapes', 'OE05', 1, 5, '800 6274', '+971 2 555 0505');

-- 45 currencies; CurrencyID order is unrelated to ISO_Name order.
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (1, 'Egyptian Pound', 'EGP', 'E.L', 1, 1, '2023-02-08 13:05:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (2, 'Tunisian Dinar', 'TND', 'DT', 1, 1, '2023-06-08 11:49:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (3, 'Canadian Dollar', 'CAD', 'C$', 1, 3, '2023-10-08 09:33:00', 1, '2024-10-08 14:51:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (4, 'Singapore Dollar', 'SGD', 'S$', 1, 3, '2023-02-08 17:17:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (5, 'Mexican Peso', 'MXN', 'Mex$', 1, 4, '2023-06-08 15:01:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (6, 'UAE Dirham', 'AED', 'Dh', 1, 1, '2023-01-01 08:00:00', 4, '2024-01-01 09:00:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (7, 'Qatari Riyal', 'QAR', 'QR', 1, 1, '2023-05-01 16:44:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (8, 'Swiss Franc', 'CHF', 'Fr', 1, 3, '2023-09-01 14:28:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (9, 'Swedish Krona', 'SEK', 'kr', 1, 3, '2023-01-01 12:12:00', 3, '2024-01-17 09:24:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (10, 'Thai Baht', 'THB', 'B', 1, 4, '2023-05-01 10:56:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (11, 'Czech Koruna', 'CZK', 'Kc', 1, 1, '2023-09-01 08:40:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (12, 'Euro', 'EUR', 'EUR', 0, 1, '2023-04-22 11:39:00', 1, '2024-04-10 12:33:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (13, 'Lebanese Pound', 'LBP', 'LL', 0, 3, '2023-08-22 09:23:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (14, 'Indian Rupee', 'INR', 'Rs', 0, 3, '2023-12-22 17:07:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (15, 'Russian Ruble', 'RUB', 'RUB', 0, 4, '2023-04-22 15:51:00', 4, '2024-04-26 12:57:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (16, 'South Korean Won', 'KRW', 'W', 0, 1, '2023-08-22 13:35:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (17, 'Syrian Pound', 'SYP', 'SP', 0, 1, '2023-12-22 11:19:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (18, 'Jordanian Dinar', 'JOD', 'JD', 1, 3, '2023-07-15 14:18:00', 3, '2024-07-19 15:06:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (19, 'Algerian Dinar', 'DZD', 'DA', 1, 3, '2023-11-15 12:02:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (20, 'Australian Dollar', 'AUD', 'A$', 1, 4, '2023-03-15 10:46:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (21, 'Hong Kong Dollar', 'HKD', 'HK$', 1, 1, '2023-07-15 08:30:00', 1, '2024-07-07 15:30:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (22, 'Argentine Peso', 'ARS', 'ARS', 1, 1, '2023-11-15 16:14:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (23, 'Saudi Riyal', 'SAR', 'SR', 1, 3, '2023-06-08 09:13:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (24, 'Bahraini Dinar', 'BHD', 'BD', 1, 3, '2023-10-08 17:57:00', 4, '2024-10-28 10:39:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (25, 'Japanese Yen', 'JPY', 'Y', 1, 4, '2023-02-08 15:41:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (26, 'Norwegian Krone', 'NOK', 'kr', 1, 1, '2023-06-08 13:25:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (27, 'Indonesian Rupiah', 'IDR', 'Rp', 1, 1, '2023-10-08 11:09:00', 3, '2024-10-16 10:03:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (28, 'Hungarian Forint', 'HUF', 'Ft', 1, 3, '2023-02-08 09:53:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (29, 'Pound Sterling', 'GBP', 'GBP', 1, 3, '2023-09-01 12:52:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (30, 'Moroccan Dirham', 'MAD', 'DH', 1, 4, '2023-01-01 10:36:00', 1, '2024-01-09 13:12:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (31, 'Pakistani Rupee', 'PKR', 'PKR', 1, 1, '2023-05-01 08:20:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (32, 'South African Rand', 'ZAR', 'R', 1, 1, '2023-09-01 16:04:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (33, 'Brazilian Real', 'BRL', 'R$', 1, 3, '2023-01-01 14:48:00', 4, '2024-01-25 13:36:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (34, 'Yemeni Rial', 'YER', 'YR', 1, 3, '2023-05-01 12:32:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (35, 'Kuwaiti Dinar', 'KWD', 'KD', 0, 4, '2023-12-22 15:31:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (36, 'Turkish Lira', 'TRY', 'TL', 0, 1, '2023-04-22 13:15:00', 3, '2024-04-18 16:45:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (37, 'New Zealand Dollar', 'NZD', 'NZ$', 0, 1, '2023-08-22 11:59:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (38, 'Malaysian Ringgit', 'MYR', 'RM', 0, 3, '2023-12-22 09:43:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (39, 'Polish Zloty', 'PLN', 'zl', 0, 3, '2023-04-22 17:27:00', 1, '2024-04-06 16:09:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (40, 'US Dollar', 'USD', '$', 1, 4, '2023-11-15 10:26:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (41, 'Omani Rial', 'OMR', 'RO', 1, 1, '2023-03-15 08:10:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (42, 'Chinese Yuan', 'CNY', 'CNY', 1, 1, '2023-07-15 16:54:00', 4, '2024-07-27 11:18:00');
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (43, 'Danish Krone', 'DKK', 'kr', 1, 3, '2023-11-15 14:38:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (44, 'Philippine Peso', 'PHP', 'P', 1, 3, '2023-03-15 12:22:00', NULL, NULL);
INSERT INTO [dbo].[Currency] ([CurrencyID], [Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (45, 'Iraqi Dinar', 'IQD', 'ID', 1, 4, '2023-07-15 10:06:00', 3, '2024-07-15 11:42:00');

INSERT INTO [dbo].[CurrencyDictionary] ([DictionaryID], [CurrencyID], [LanguageID], [Name], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (1, 6, 1, 'UAE Dirham', 1, '2023-02-01 10:00:00', NULL, NULL);
INSERT INTO [dbo].[CurrencyDictionary] ([DictionaryID], [CurrencyID], [LanguageID], [Name], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (2, 6, 2, 'Dirham Emarati', 3, '2023-02-01 10:05:00', 1, '2024-03-10 09:30:00');
INSERT INTO [dbo].[CurrencyDictionary] ([DictionaryID], [CurrencyID], [LanguageID], [Name], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (3, 12, 3, 'Euro', 4, '2023-02-02 11:15:00', NULL, NULL);
INSERT INTO [dbo].[CurrencyDictionary] ([DictionaryID], [CurrencyID], [LanguageID], [Name], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (4, 40, 1, 'US Dollar', 1, '2023-02-03 12:20:00', 3, '2024-04-11 14:45:00');
INSERT INTO [dbo].[CurrencyDictionary] ([DictionaryID], [CurrencyID], [LanguageID], [Name], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (5, 40, 3, 'Dollar americain', 3, '2023-02-03 12:25:00', NULL, NULL);

INSERT INTO [dbo].[CityDictionary] ([DictionaryID], [CityID], [LanguageID], [Name], [Summary], [Details], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (1, 1, 1, 'Dubai', 'Gateway city of the Gulf.', '<p><strong>Dubai</strong> is known for its <em>skyline</em> and desert trips.</p>', 1, '2023-03-01 09:00:00', NULL, NULL);
INSERT INTO [dbo].[CityDictionary] ([DictionaryID], [CityID], [LanguageID], [Name], [Summary], [Details], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (2, 1, 2, 'Dubay', 'Madinat al-khalij.', '<p>Dubay: <b>souq</b> al-dhahab.</p>', 3, '2023-03-01 09:10:00', 1, '2024-01-15 16:20:00');
INSERT INTO [dbo].[CityDictionary] ([DictionaryID], [CityID], [LanguageID], [Name], [Summary], [Details], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (3, 2, 1, 'Cairo', 'Capital of Egypt on the Nile.', '<h3>Cairo</h3><ul><li>Giza pyramids</li><li>Khan el-Khalili</li></ul>', 1, '2023-03-02 10:00:00', NULL, NULL);
INSERT INTO [dbo].[CityDictionary] ([DictionaryID], [CityID], [LanguageID], [Name], [Summary], [Details], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES (4, 3, 3, 'Marrakech', 'La ville rouge.', '<p>La <i>medina</i> et la place Jemaa el-Fna.</p>', 4, '2023-03-03 11:30:00', 4, '2024-02-20 08:45:00');

INSERT INTO [dbo].[AgentsDictionary] ([DictionaryID], [AgentID], [LanguageID], [AgentName]) VALUES (1, 1, 1, 'Desert Star Agency');
INSERT INTO [dbo].[AgentsDictionary] ([DictionaryID], [AgentID], [LanguageID], [AgentName]) VALUES (2, 1, 2, 'Wikalat Najm al-Sahra');
INSERT INTO [dbo].[AgentsDictionary] ([DictionaryID], [AgentID], [LanguageID], [AgentName]) VALUES (3, 2, 1, 'Blue Coast Travel');
INSERT INTO [dbo].[AgentsDictionary] ([DictionaryID], [AgentID], [LanguageID], [AgentName]) VALUES (4, 2, 3, 'Voyages Cote Bleue');

INSERT INTO [dbo].[Booking] ([BookingID], [BookingCode]) VALUES (1, 'BK-2024-0001');
INSERT INTO [dbo].[Booking] ([BookingID], [BookingCode]) VALUES (2, 'BK-2024-0002');
INSERT INTO [dbo].[Booking] ([BookingID], [BookingCode]) VALUES (3, 'BK-2024-0003');
INSERT INTO [dbo].[Booking] ([BookingID], [BookingCode]) VALUES (4, 'BK-2024-0004');

INSERT INTO [dbo].[BookingClients] ([BookingClientID], [ClientMail]) VALUES (1, 'layla.nasser@example.com');
INSERT INTO [dbo].[BookingClients] ([BookingClientID], [ClientMail]) VALUES (2, 'john.smith@example.com');
INSERT INTO [dbo].[BookingClients] ([BookingClientID], [ClientMail]) VALUES (3, 'marie.dupont@example.com');
INSERT INTO [dbo].[BookingClients] ([BookingClientID], [ClientMail]) VALUES (4, 'ahmed.saleh@example.com');

INSERT INTO [dbo].[BookingClientsContacts] ([BookingClientsContactID], [BookingClientID], [BookingID], [ApplicationID], [CompanyID], [ClientName], [ClientPhone], [CliendAddress], [CreateDate], [IsActive]) VALUES (1, 1, 1, 1, 1, 'Layla Nasser', '+971 55 200 1001', 'Al Wasl Road, Dubai', '2024-01-05 10:12:00', 1);
INSERT INTO [dbo].[BookingClientsContacts] ([BookingClientsContactID], [BookingClientID], [BookingID], [ApplicationID], [CompanyID], [ClientName], [ClientPhone], [CliendAddress], [CreateDate], [IsActive]) VALUES (2, 2, 2, 2, 2, 'John Smith', '+44 20 7946 0002', '10 Baker Street, London', '2024-01-09 15:40:00', 1);
INSERT INTO [dbo].[BookingClientsContacts] ([BookingClientsContactID], [BookingClientID], [BookingID], [ApplicationID], [CompanyID], [ClientName], [ClientPhone], [CliendAddress], [CreateDate], [IsActive]) VALUES (3, 3, 3, 3, 3, 'Marie Dupont', '+33 1 55 00 0003', NULL, '2024-02-14 09:05:00', 0);
INSERT INTO [dbo].[BookingClientsContacts] ([BookingClientsContactID], [BookingClientID], [BookingID], [ApplicationID], [CompanyID], [ClientName], [ClientPhone], [CliendAddress], [CreateDate], [IsActive]) VALUES (4, 4, 4, 1, 4, 'Ahmed Saleh', '+20 100 555 0004', 'Zamalek, Cairo', '2024-03-01 18:30:00', 1);

-- 45 audit rows; DateTime order differs from Id order.
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (1, '2024-02-22 15:49:17', '/Admin/Currencyedit.aspx', 'admin', 'U', 'Currency', 'Symbol');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (2, '2024-06-25 14:02:46', '/Admin/Currencyadd.aspx', 'sara', 'A', 'Currency', 'ISO_Name');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (3, '2024-01-01 08:00:00', '/Admin/CityDictionaryedit.aspx', 'omar', 'U', 'CityDictionary', 'Details');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (4, '2024-04-04 17:13:29', '/Admin/Companydelete.aspx', 'admin', 'D', 'Company', 'CompanyCode');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (5, '2024-08-07 16:26:58', '/Admin/BookingClientsContactsadd.aspx', 'admin', 'A', 'BookingClientsContacts', 'ClientName');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (6, '2024-03-10 10:24:12', '/Admin/AgentsDictionaryedit.aspx', 'sara', 'U', 'AgentsDictionary', 'AgentName');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (7, '2024-07-13 09:37:41', '/Admin/CurrencyDictionarydelete.aspx', 'omar', 'D', 'CurrencyDictionary', 'Name');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (8, '2024-02-16 13:35:55', '/Admin/login.aspx', 'admin', 'login', NULL, NULL);
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (9, '2024-05-19 12:48:24', '/Admin/Currencyedit.aspx', 'admin', 'U', 'Currency', 'Symbol');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (10, '2024-09-22 11:01:53', '/Admin/Currencyadd.aspx', 'sara', 'A', 'Currency', 'ISO_Name');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (11, '2024-04-25 15:59:07', '/Admin/CityDictionaryedit.aspx', 'omar', 'U', 'CityDictionary', 'Details');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (12, '2024-08-01 14:12:36', '/Admin/Companydelete.aspx', 'admin', 'D', 'Company', 'CompanyCode');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (13, '2024-03-04 08:10:50', '/Admin/BookingClientsContactsadd.aspx', 'admin', 'A', 'BookingClientsContacts', 'ClientName');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (14, '2024-06-07 17:23:19', '/Admin/AgentsDictionaryedit.aspx', 'sara', 'U', 'AgentsDictionary', 'AgentName');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (15, '2024-01-10 11:21:33', '/Admin/CurrencyDictionarydelete.aspx', 'omar', 'D', 'CurrencyDictionary', 'Name');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (16, '2024-05-13 10:34:02', '/Admin/login.aspx', 'viewer', 'login', NULL, NULL);
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (17, '2024-09-16 09:47:31', '/Admin/Currencyedit.aspx', 'admin', 'U', 'Currency', 'Symbol');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (18, '2024-04-19 13:45:45', '/Admin/Currencyadd.aspx', 'sara', 'A', 'Currency', 'ISO_Name');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (19, '2024-07-22 12:58:14', '/Admin/CityDictionaryedit.aspx', 'omar', 'U', 'CityDictionary', 'Details');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (20, '2024-02-25 16:56:28', '/Admin/Companydelete.aspx', 'admin', 'D', 'Company', 'CompanyCode');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (21, '2024-06-01 15:09:57', '/Admin/BookingClientsContactsadd.aspx', 'admin', 'A', 'BookingClientsContacts', 'ClientName');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (22, '2024-01-04 09:07:11', '/Admin/AgentsDictionaryedit.aspx', 'sara', 'U', 'AgentsDictionary', 'AgentName');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (23, '2024-05-07 08:20:40', '/Admin/CurrencyDictionarydelete.aspx', 'omar', 'D', 'CurrencyDictionary', 'Name');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (24, '2024-08-10 17:33:09', '/Admin/login.aspx', 'sara', 'login', NULL, NULL);
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (25, '2024-03-13 11:31:23', '/Admin/Currencyedit.aspx', 'admin', 'U', 'Currency', 'Symbol');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (26, '2024-07-16 10:44:52', '/Admin/Currencyadd.aspx', 'sara', 'A', 'Currency', 'ISO_Name');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (27, '2024-02-19 14:42:06', '/Admin/CityDictionaryedit.aspx', 'omar', 'U', 'CityDictionary', 'Details');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (28, '2024-06-22 13:55:35', '/Admin/Companydelete.aspx', 'admin', 'D', 'Company', 'CompanyCode');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (29, '2024-09-25 12:08:04', '/Admin/BookingClientsContactsadd.aspx', 'admin', 'A', 'BookingClientsContacts', 'ClientName');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (30, '2024-04-01 16:06:18', '/Admin/AgentsDictionaryedit.aspx', 'sara', 'U', 'AgentsDictionary', 'AgentName');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (31, '2024-08-04 15:19:47', '/Admin/CurrencyDictionarydelete.aspx', 'omar', 'D', 'CurrencyDictionary', 'Name');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (32, '2024-03-07 09:17:01', '/Admin/login.aspx', 'admin', 'login', NULL, NULL);
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (33, '2024-07-10 08:30:30', '/Admin/Currencyedit.aspx', 'admin', 'U', 'Currency', 'Symbol');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (34, '2024-01-13 12:28:44', '/Admin/Currencyadd.aspx', 'sara', 'A', 'Currency', 'ISO_Name');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (35, '2024-05-16 11:41:13', '/Admin/CityDictionaryedit.aspx', 'omar', 'U', 'CityDictionary', 'Details');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (36, '2024-09-19 10:54:42', '/Admin/Companydelete.aspx', 'admin', 'D', 'Company', 'CompanyCode');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (37, '2024-04-22 14:52:56', '/Admin/BookingClientsContactsadd.aspx', 'admin', 'A', 'BookingClientsContacts', 'ClientName');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (38, '2024-08-25 13:05:25', '/Admin/AgentsDictionaryedit.aspx', 'sara', 'U', 'AgentsDictionary', 'AgentName');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (39, '2024-02-01 17:03:39', '/Admin/CurrencyDictionarydelete.aspx', 'omar', 'D', 'CurrencyDictionary', 'Name');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (40, '2024-06-04 16:16:08', '/Admin/login.aspx', 'viewer', 'login', NULL, NULL);
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (41, '2024-01-07 10:14:22', '/Admin/Currencyedit.aspx', 'admin', 'U', 'Currency', 'Symbol');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (42, '2024-05-10 09:27:51', '/Admin/Currencyadd.aspx', 'sara', 'A', 'Currency', 'ISO_Name');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (43, '2024-09-13 08:40:20', '/Admin/CityDictionaryedit.aspx', 'omar', 'U', 'CityDictionary', 'Details');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (44, '2024-03-16 12:38:34', '/Admin/Companydelete.aspx', 'admin', 'D', 'Company', 'CompanyCode');
INSERT INTO [dbo].[LogUsers] ([Id], [DateTime], [Script], [User], [Action], [Table], [Field]) VALUES (45, '2024-07-19 11:51:03', '/Admin/BookingClientsContactsadd.aspx', 'admin', 'A', 'BookingClientsContacts', 'ClientName');
