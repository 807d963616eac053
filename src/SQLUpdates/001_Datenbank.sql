-- Tables, views and first data of the reservation database. UpdateDatabase runs this script at
-- start, batch by batch, and every statement is guarded, so a second run leaves the data as it is.
IF OBJECT_ID('dbo.StammdatenRaum') IS NULL CREATE TABLE dbo.StammdatenRaum (
    Raum_ID int IDENTITY(1,1) PRIMARY KEY,
    Raum_Bezeichnung nvarchar(100) NOT NULL DEFAULT '',
    Raum_Sortierung int NOT NULL DEFAULT 0,
    Raum_Icon_im_Kalender int NOT NULL DEFAULT 0)
GO
IF OBJECT_ID('dbo.StammdatenTische') IS NULL CREATE TABLE dbo.StammdatenTische (
    Tisch_ID int IDENTITY(1,1) PRIMARY KEY,
    Tisch_Raum_ID int NOT NULL,
    Tisch_Nummer nvarchar(50) NOT NULL DEFAULT '',
    Tisch_MaxPersonen int NOT NULL DEFAULT 4,
    Tisch_Pos_Top int NOT NULL DEFAULT 10,
    Tisch_Pos_Left int NOT NULL DEFAULT 10,
    Tisch_Pos_Height int NOT NULL DEFAULT 120,
    Tisch_Pos_Width int NOT NULL DEFAULT 120)
GO
IF OBJECT_ID('dbo.Termine') IS NULL CREATE TABLE dbo.Termine (
    Termin_ID int IDENTITY(1,1) PRIMARY KEY,
    Termin_GUID nvarchar(50) NOT NULL DEFAULT '',
    Termin_Angelegt_Am datetime NULL,
    Termin_Angelegt_von_ID int NOT NULL DEFAULT 0,
    Termin_Angelegt_von_Terminal_ID int NOT NULL DEFAULT 0,
    Termin_VonDatumUhrzeit datetime NULL,
    Termin_Dauer int NOT NULL DEFAULT 0,
    Termin_Kunde_ID int NOT NULL DEFAULT 0,
    Termin_Anlass_ID int NOT NULL DEFAULT 0,
    Termin_FreierGastname nvarchar(255) NOT NULL DEFAULT '',
    Termin_Telefonnummer nvarchar(100) NOT NULL DEFAULT '',
    Termin_Bemerkung nvarchar(max) NOT NULL DEFAULT '',
    Termin_Anzahl_Personen int NOT NULL DEFAULT 0,
    Termin_Wahrgenommen bit NOT NULL DEFAULT 0,
    Termin_Raumreservierung bit NOT NULL DEFAULT 0,
    Termin_Raum_ID int NOT NULL DEFAULT 0,
    Termin_Tisch_ID int NOT NULL DEFAULT 0,
    Termin_TischCollection nvarchar(max) NULL)
GO
IF OBJECT_ID('dbo.TermineToTische') IS NULL CREATE TABLE dbo.TermineToTische (
    TTisch_ID int IDENTITY(1,1) PRIMARY KEY,
    TTisch_Termin_ID int NOT NULL,
    TTisch_Tisch_ID int NOT NULL)
GO
IF OBJECT_ID('dbo.Kunden') IS NULL CREATE TABLE dbo.Kunden (
    Kunde_ID int IDENTITY(1,1) PRIMARY KEY,
    Kunde_GUID nvarchar(50) NOT NULL DEFAULT '',
    Kunde_Angelegt_Am datetime NULL,
    Kunde_Name nvarchar(255) NOT NULL DEFAULT '',
    Kunde_Vorname nvarchar(100) NOT NULL DEFAULT '',
    Kunde_Nachname nvarchar(100) NOT NULL DEFAULT '',
    Kunde_Telefon nvarchar(100) NOT NULL DEFAULT '',
    Kunde_Mail nvarchar(255) NOT NULL DEFAULT '',
    Kunde_Fax nvarchar(100) NOT NULL DEFAULT '',
    Kunde_Handy nvarchar(100) NOT NULL DEFAULT '',
    Kunde_Strasse nvarchar(255) NOT NULL DEFAULT '',
    Kunde_Wohnort nvarchar(100) NOT NULL DEFAULT '',
    Kunde_PLZ nvarchar(20) NOT NULL DEFAULT '',
    Kunde_Bemerkung nvarchar(max) NOT NULL DEFAULT '',
    Kunde_Notiz nvarchar(max) NOT NULL DEFAULT '',
    Kunde_Kennwort nvarchar(100) NOT NULL DEFAULT '',
    Kunde_AlsMitarbeiter int NOT NULL DEFAULT 0,
    Kunde_IstAdministrator int NOT NULL DEFAULT 0,
    Kunde_Deaktiviert int NOT NULL DEFAULT 0)
GO
IF OBJECT_ID('dbo.Anlass') IS NULL CREATE TABLE dbo.Anlass (
    Anlass_ID int IDENTITY(1,1) PRIMARY KEY,
    Anlass_text nvarchar(100) NOT NULL DEFAULT '',
    Anlass_Order int NOT NULL DEFAULT 0)
GO
IF OBJECT_ID('dbo.Dokumente') IS NULL CREATE TABLE dbo.Dokumente (
    Dokument_ID int IDENTITY(1,1) PRIMARY KEY,
    Termin_ID int NOT NULL DEFAULT 0,
    Dokument_Name nvarchar(255) NOT NULL DEFAULT '',
    Dokument varbinary(max) NULL,
    Dokument_Deaktiviert bit NOT NULL DEFAULT 0,
    Dokument_Angelegt_von_ID int NOT NULL DEFAULT 0,
    Dokument_ErstellDatum datetime NULL)
GO
IF OBJECT_ID('dbo.Call') IS NULL CREATE TABLE dbo.Call (
    Call_ID int IDENTITY(1,1) PRIMARY KEY,
    Call_CallerNumber nvarchar(100) NOT NULL DEFAULT '',
    Call_CalledNumber nvarchar(100) NOT NULL DEFAULT '',
    Call_DateFromSystemTime datetime NULL,
    Call_Disabled bit NOT NULL DEFAULT 0)
GO
IF OBJECT_ID('dbo.Terminal') IS NULL CREATE TABLE dbo.Terminal (
    Terminal_ID int IDENTITY(1,1) PRIMARY KEY,
    Terminal_GUID nvarchar(50) NOT NULL DEFAULT '',
    Terminal_AddDate datetime NULL,
    Terminal_Name nvarchar(100) NOT NULL DEFAULT '')
GO
IF OBJECT_ID('dbo.ProgramSettings') IS NULL CREATE TABLE dbo.ProgramSettings (
    Settings_ID int IDENTITY(1,1) PRIMARY KEY,
    Settings_Zeitraum_Mittag_von int NOT NULL DEFAULT 11,
    Settings_Zeitraum_Mittag_bis int NOT NULL DEFAULT 15,
    Settings_Zeitraum_Abends_von int NOT NULL DEFAULT 16,
    Settings_Zeitraum_Abends_bis int NOT NULL DEFAULT 22)
GO
IF OBJECT_ID('dbo.Zeiterfassung') IS NULL CREATE TABLE dbo.Zeiterfassung (
    Zeiterfassung_ID int IDENTITY(1,1) PRIMARY KEY,
    Zeiterfassung_Mitarbeiter_ID int NOT NULL DEFAULT 0,
    Zeiterfassung_AngelegtAm datetime NULL,
    Zeiterfassung_DatetimeFrom datetime NULL,
    Zeiterfassung_DatetimeTo datetime NULL)
GO
IF OBJECT_ID('dbo.RaumTischView') IS NULL EXEC('CREATE VIEW dbo.RaumTischView AS
    SELECT r.Raum_ID, r.Raum_Bezeichnung, r.Raum_Sortierung, r.Raum_Icon_im_Kalender,
        (SELECT isnull(sum(s.Tisch_MaxPersonen), 0) FROM dbo.StammdatenTische s WHERE s.Tisch_Raum_ID = r.Raum_ID) AS Raum_MaxPersonen,
        t.Tisch_ID, t.Tisch_Nummer, t.Tisch_MaxPersonen, t.Tisch_Pos_Top, t.Tisch_Pos_Left, t.Tisch_Pos_Height, t.Tisch_Pos_Width
    FROM dbo.StammdatenRaum r LEFT JOIN dbo.StammdatenTische t ON t.Tisch_Raum_ID = r.Raum_ID')
GO
IF OBJECT_ID('dbo.TermineView') IS NULL EXEC('CREATE VIEW dbo.TermineView AS
    SELECT t.Termin_ID, t.Termin_GUID, t.Termin_Wahrgenommen, t.Termin_Kunde_ID, t.Termin_VonDatumUhrzeit, t.Termin_Dauer,
        t.Termin_Anzahl_Personen, t.Termin_FreierGastname, t.Termin_Raumreservierung, t.Termin_Bemerkung, t.Termin_Telefonnummer,
        k.Kunde_Name, k.Kunde_Mail, k.Kunde_Fax, k.Kunde_Handy, k.Kunde_Strasse, k.Kunde_Wohnort, k.Kunde_PLZ, k.Kunde_Bemerkung,
        k.Kunde_Notiz, a.Anlass_text, m.Kunde_Name AS Mitarbeiter_Name,
        (SELECT dbo.GROUP_CONCAT(distinct tt.TTisch_Tisch_ID) FROM dbo.TermineToTische tt WHERE tt.TTisch_Termin_ID = t.Termin_ID) AS Termin_Tisch_ID_Collection,
        (SELECT dbo.GROUP_CONCAT(distinct s.Tisch_Nummer) FROM dbo.TermineToTische tt JOIN dbo.StammdatenTische s ON s.Tisch_ID = tt.TTisch_Tisch_ID WHERE tt.TTisch_Termin_ID = t.Termin_ID) AS Termin_Tisch_Name_Collection,
        (SELECT dbo.GROUP_CONCAT(distinct s.Tisch_Raum_ID) FROM dbo.TermineToTische tt JOIN dbo.StammdatenTische s ON s.Tisch_ID = tt.TTisch_Tisch_ID WHERE tt.TTisch_Termin_ID = t.Termin_ID) AS Termin_Raum_ID_Collection,
        (SELECT dbo.GROUP_CONCAT(distinct r.Raum_Bezeichnung) FROM dbo.TermineToTische tt JOIN dbo.StammdatenTische s ON s.Tisch_ID = tt.TTisch_Tisch_ID JOIN dbo.StammdatenRaum r ON r.Raum_ID = s.Tisch_Raum_ID WHERE tt.TTisch_Termin_ID = t.Termin_ID) AS Termin_Raum_Name_Collection,
        (SELECT max(d.Dokument_Name) FROM dbo.Dokumente d WHERE d.Termin_ID = t.Termin_ID AND d.Dokument_Deaktiviert = 0) AS Dokument_Name
    FROM dbo.Termine t LEFT JOIN dbo.Kunden k ON k.Kunde_ID = t.Termin_Kunde_ID
        LEFT JOIN dbo.Anlass a ON a.Anlass_ID = t.Termin_Anlass_ID LEFT JOIN dbo.Kunden m ON m.Kunde_ID = t.Termin_Angelegt_von_ID')
GO
IF OBJECT_ID('dbo.TermineViewGantt') IS NULL EXEC('CREATE VIEW dbo.TermineViewGantt AS
    SELECT v.Termin_ID, v.Termin_GUID, v.Termin_Wahrgenommen, v.Termin_Kunde_ID, v.Termin_VonDatumUhrzeit, v.Termin_Dauer,
        v.Termin_Anzahl_Personen, v.Termin_FreierGastname, v.Termin_Raumreservierung, v.Termin_Bemerkung, v.Termin_Telefonnummer,
        v.Kunde_Name, v.Kunde_Mail, v.Kunde_Fax, v.Kunde_Handy, v.Kunde_Strasse, v.Kunde_Wohnort, v.Kunde_PLZ, v.Kunde_Bemerkung,
        v.Kunde_Notiz, v.Anlass_text, v.Mitarbeiter_Name, v.Dokument_Name,
        CAST(s.Tisch_ID AS nvarchar(20)) AS Termin_Tisch_ID_Collection, s.Tisch_Nummer AS Termin_Tisch_Name_Collection,
        CAST(r.Raum_ID AS nvarchar(20)) AS Termin_Raum_ID_Collection, r.Raum_Bezeichnung AS Termin_Raum_Name_Collection
    FROM dbo.TermineView v LEFT JOIN dbo.TermineToTische tt ON tt.TTisch_Termin_ID = v.Termin_ID
        LEFT JOIN dbo.StammdatenTische s ON s.Tisch_ID = tt.TTisch_Tisch_ID LEFT JOIN dbo.StammdatenRaum r ON r.Raum_ID = s.Tisch_Raum_ID')
GO
IF OBJECT_ID('dbo.TermineViewTische') IS NULL EXEC('CREATE VIEW dbo.TermineViewTische AS
    SELECT Termin_ID, Termin_VonDatumUhrzeit, Termin_Dauer, Termin_Anzahl_Personen, Termin_FreierGastname, Kunde_Name,
        Termin_Bemerkung, Termin_Tisch_ID_Collection, Termin_Raum_ID_Collection
    FROM dbo.TermineView WHERE Termin_GUID = ''''')
GO
IF OBJECT_ID('dbo.TermineViewFast') IS NULL EXEC('CREATE VIEW dbo.TermineViewFast AS
    SELECT Termin_ID, Termin_VonDatumUhrzeit, Termin_Dauer, Termin_Anzahl_Personen, Termin_Tisch_ID_Collection, Termin_Raum_ID_Collection
    FROM dbo.TermineView WHERE Termin_GUID = ''''')
GO
IF OBJECT_ID('dbo.TermineViewTischeFast') IS NULL EXEC('CREATE VIEW dbo.TermineViewTischeFast AS
    SELECT Termin_ID, Termin_VonDatumUhrzeit, Termin_Dauer, Termin_Anzahl_Personen, Termin_Tisch_ID_Collection, Termin_Raum_ID_Collection
    FROM dbo.TermineView WHERE Termin_GUID = ''''')
GO
IF OBJECT_ID('dbo.TermineViewKomplett') IS NULL EXEC('CREATE VIEW dbo.TermineViewKomplett AS
    SELECT v.*, t.Termin_Anlass_ID, t.Termin_Angelegt_Am, t.Termin_Angelegt_von_ID AS Mitarbeiter_ID,
        t.Termin_Angelegt_von_Terminal_ID AS Terminal_ID
    FROM dbo.TermineView v JOIN dbo.Termine t ON t.Termin_ID = v.Termin_ID')
GO
IF OBJECT_ID('dbo.KundenView') IS NULL EXEC('CREATE VIEW dbo.KundenView AS SELECT * FROM dbo.Kunden')
GO
IF OBJECT_ID('dbo.DokumenteView') IS NULL EXEC('CREATE VIEW dbo.DokumenteView AS
    SELECT d.Dokument_ID, d.Dokument_Name, d.Dokument_ErstellDatum, d.Dokument_Deaktiviert, d.Termin_ID,
        k.Kunde_Name, k.Kunde_Vorname, k.Kunde_Nachname
    FROM dbo.Dokumente d LEFT JOIN dbo.Kunden k ON k.Kunde_ID = d.Dokument_Angelegt_von_ID')
GO
IF OBJECT_ID('dbo.CallList') IS NULL EXEC('CREATE VIEW dbo.CallList AS
    SELECT c.Call_DateFromSystemTime AS Anrufzeit, c.Call_CallerNumber AS Anrufer, c.Call_CalledNumber AS Angerufen,
        (SELECT max(k.Kunde_Name) FROM dbo.Kunden k WHERE k.Kunde_Telefon = c.Call_CallerNumber AND k.Kunde_Telefon <> '''') AS Gast,
        c.Call_ID
    FROM dbo.Call c')
GO
IF OBJECT_ID('dbo.ZeiterfassungView') IS NULL EXEC('CREATE VIEW dbo.ZeiterfassungView AS
    SELECT z.Zeiterfassung_ID, z.Zeiterfassung_Mitarbeiter_ID, z.Zeiterfassung_AngelegtAm, z.Zeiterfassung_DatetimeFrom,
        z.Zeiterfassung_DatetimeTo, datediff(n, z.Zeiterfassung_DatetimeFrom, z.Zeiterfassung_DatetimeTo) AS Zeiterfassung_VonBisMinuten,
        k.Kunde_Name AS Mitarbeiter_Name
    FROM dbo.Zeiterfassung z LEFT JOIN dbo.Kunden k ON k.Kunde_ID = z.Zeiterfassung_Mitarbeiter_ID')
GO
IF NOT EXISTS (SELECT * FROM dbo.StammdatenRaum) INSERT INTO dbo.StammdatenRaum (Raum_Bezeichnung, Raum_Sortierung, Raum_Icon_im_Kalender) VALUES ('Gastraum', 1, 1)
GO
IF NOT EXISTS (SELECT * FROM dbo.StammdatenTische) INSERT INTO dbo.StammdatenTische (Tisch_Raum_ID, Tisch_Nummer, Tisch_MaxPersonen, Tisch_Pos_Top, Tisch_Pos_Left, Tisch_Pos_Height, Tisch_Pos_Width)
    SELECT Raum_ID, '1', 4, 20, 20, 120, 120 FROM dbo.StammdatenRaum WHERE Raum_Sortierung = 1
    UNION ALL SELECT Raum_ID, '2', 4, 20, 160, 120, 120 FROM dbo.StammdatenRaum WHERE Raum_Sortierung = 1
    UNION ALL SELECT Raum_ID, '3', 6, 160, 20, 120, 120 FROM dbo.StammdatenRaum WHERE Raum_Sortierung = 1
GO
IF NOT EXISTS (SELECT * FROM dbo.Anlass) INSERT INTO dbo.Anlass (Anlass_text, Anlass_Order) VALUES ('Reservierung', 1)
GO
IF NOT EXISTS (SELECT * FROM dbo.Kunden WHERE Kunde_IstAdministrator = 1) INSERT INTO dbo.Kunden (Kunde_Angelegt_Am, Kunde_Name, Kunde_Vorname, Kunde_Nachname, Kunde_Kennwort, Kunde_AlsMitarbeiter, Kunde_IstAdministrator, Kunde_Deaktiviert) VALUES (GETDATE(), 'Administrator', '', 'Administrator', 'admin', 1, 1, 0)
