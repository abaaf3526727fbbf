-- Schema of the booking service's database (SQL Server), in plain T-SQL.
-- Written from the SQL in ProcessParamManager.asmx.cs: the reservations and their placements, the users and their
-- groups, the placement periods, the deals, the stands, the files, the documents that GetPictureName reads, and the
-- districts, types and formats of the seven cities. The service names some tables as elma3.dbo.<table>, so the
-- database is best served under the name elma3. Seed rows: the look-ups (districts, types, formats, periods),
-- a few stands and one user with his city group.

CREATE TABLE Reservation (
    Id int IDENTITY(1,1) PRIMARY KEY,
    Uid nvarchar(50) NULL,
    Name nvarchar(255) NULL,
    Gorod nvarchar(100) NULL,
    TipBroni nvarchar(50) NULL,
    [User] int NULL,
    CreatedDate datetime NULL
);

CREATE TABLE Reservation_ParametryRazmesc (
    Id int IDENTITY(1,1) PRIMARY KEY,
    Parent int NULL REFERENCES Reservation (Id),
    Uid nvarchar(50) NULL,
    Rayon nvarchar(255) NULL,
    Tip nvarchar(255) NULL,
    Format nvarchar(255) NULL,
    MarkStend nvarchar(max) NULL,
    Period int NULL,
    IsConform bit NOT NULL DEFAULT 0
);

CREATE TABLE [User] (
    Id int PRIMARY KEY,
    FullName nvarchar(255) NULL
);

CREATE TABLE UserGroup (
    Id int PRIMARY KEY,
    Name nvarchar(255) NULL
);

CREATE TABLE UserGroup_User_Map (
    UserId int NOT NULL,
    GroupId int NOT NULL,
    PRIMARY KEY (UserId, GroupId)
);

CREATE TABLE PeriodRazmescheniya (
    Id int IDENTITY(1,1) PRIMARY KEY,
    Uid nvarchar(50) NULL,
    NazvaniePerioda nvarchar(255) NULL,
    DataNachalaPerioda datetime NULL,
    DataOkonchaniyaPerioda datetime NULL
);

CREATE TABLE WorkflowInstance (
    Id int IDENTITY(1,1) PRIMARY KEY,
    ParentInstance int NULL
);

CREATE TABLE P_OsuschestvlenieSdelki1 (
    Id int IDENTITY(1,1) PRIMARY KEY,
    Uid nvarchar(50) NULL,
    IDBron int NULL,
    WorkflowInstance int NULL,
    IsDeleted bit NOT NULL DEFAULT 0
);

CREATE TABLE P_IzgotovlenieISoglasovani (
    Id int IDENTITY(1,1) PRIMARY KEY,
    WorkflowInstance int NULL
);

CREATE TABLE P_IzgotovlenieISoglasovani_V (
    Id int IDENTITY(1,1) PRIMARY KEY,
    Parent int NULL,
    Rayon nvarchar(255) NULL,
    Tip nvarchar(255) NULL,
    Format nvarchar(255) NULL,
    Period int NULL,
    IzgotovlennyyMaket int NULL
);

CREATE TABLE M_PIIS_IzgotovlennyyMaket1 (
    Parent int NOT NULL,
    Child int NOT NULL
);

CREATE TABLE [File] (
    Id int IDENTITY(1,1) PRIMARY KEY,
    Name nvarchar(255) NULL
);

CREATE TABLE Document (
    Id int PRIMARY KEY,
    CurrentVersion int NULL
);

CREATE TABLE DocumentVersion (
    Id int IDENTITY(1,1) PRIMARY KEY,
    [File] nvarchar(255) NULL
);

CREATE TABLE fs_files (
    Id int IDENTITY(1,1) PRIMARY KEY,
    Uid nvarchar(50) NULL
);

CREATE TABLE Stendy (
    Id int IDENTITY(1,1) PRIMARY KEY,
    Gorod nvarchar(100) NULL,
    Rayon nvarchar(255) NULL,
    Tip nvarchar(255) NULL,
    X float NULL,
    Y float NULL,
    IsA6Hor bit NOT NULL DEFAULT 0,
    IsSocial bit NOT NULL DEFAULT 0
);

CREATE TABLE RayonyKazanj (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Rayony nvarchar(255) NULL, IsStend bit NOT NULL DEFAULT 1);
CREATE TABLE TipKazanj (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Tip nvarchar(255) NULL);
CREATE TABLE FormatKazanj (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Format nvarchar(255) NULL);
CREATE TABLE RayonyMoskva (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Rayony nvarchar(255) NULL, IsStend bit NOT NULL DEFAULT 1);
CREATE TABLE TipMoskva (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Tip nvarchar(255) NULL);
CREATE TABLE FormatMoskva (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Format nvarchar(255) NULL);
CREATE TABLE RayonyNizhniyNovgorod (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Rayony nvarchar(255) NULL, IsStend bit NOT NULL DEFAULT 1);
CREATE TABLE TipNizhniyNovgorod (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Tip nvarchar(255) NULL);
CREATE TABLE FormatNizhniyNovgorod (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Format nvarchar(255) NULL);
CREATE TABLE RayonyPermj (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Rayony nvarchar(255) NULL, IsStend bit NOT NULL DEFAULT 1);
CREATE TABLE TipPermj (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Tip nvarchar(255) NULL);
CREATE TABLE FormatPermj (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Format nvarchar(255) NULL);
CREATE TABLE RayonySamara (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Rayony nvarchar(255) NULL, IsStend bit NOT NULL DEFAULT 1);
CREATE TABLE TipSamara (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Tip nvarchar(255) NULL);
CREATE TABLE FormatSamara (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Format nvarchar(255) NULL);
CREATE TABLE RayonySanktPeterburg (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Rayony nvarchar(255) NULL, IsStend bit NOT NULL DEFAULT 1);
CREATE TABLE TipSanktPeterburg (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Tip nvarchar(255) NULL);
CREATE TABLE FormatSanktPeterburg (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Format nvarchar(255) NULL);
CREATE TABLE RayonyToljyatti (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Rayony nvarchar(255) NULL, IsStend bit NOT NULL DEFAULT 1);
CREATE TABLE TipToljyatti (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Tip nvarchar(255) NULL);
CREATE TABLE FormatToljyatti (Id int IDENTITY(1,1) PRIMARY KEY, Uid nvarchar(50) NULL, Format nvarchar(255) NULL);

-- Look-ups of the seven cities (gorodId 1..7 in the service: Kazanj, Moskva, NizhniyNovgorod, Permj, Samara,
-- SanktPeterburg, Toljyatti).
INSERT INTO RayonyKazanj (Uid, Rayony) VALUES (NEWID(), N'Вахитовский'), (NEWID(), N'Приволжский'), (NEWID(), N'Советский');
INSERT INTO RayonyMoskva (Uid, Rayony) VALUES (NEWID(), N'Центральный'), (NEWID(), N'Северный'), (NEWID(), N'Южный');
INSERT INTO RayonyNizhniyNovgorod (Uid, Rayony) VALUES (NEWID(), N'Нижегородский'), (NEWID(), N'Советский');
INSERT INTO RayonyPermj (Uid, Rayony) VALUES (NEWID(), N'Ленинский'), (NEWID(), N'Свердловский');
INSERT INTO RayonySamara (Uid, Rayony) VALUES (NEWID(), N'Ленинский'), (NEWID(), N'Октябрьский');
INSERT INTO RayonySanktPeterburg (Uid, Rayony) VALUES (NEWID(), N'Адмиралтейский'), (NEWID(), N'Василеостровский');
INSERT INTO RayonyToljyatti (Uid, Rayony) VALUES (NEWID(), N'Автозаводский'), (NEWID(), N'Центральный');

INSERT INTO TipKazanj (Uid, Tip) VALUES (NEWID(), N'Стенд в подъезде'), (NEWID(), N'Лифт');
INSERT INTO TipMoskva (Uid, Tip) VALUES (NEWID(), N'Стенд в подъезде'), (NEWID(), N'Лифт');
INSERT INTO TipNizhniyNovgorod (Uid, Tip) VALUES (NEWID(), N'Стенд в подъезде'), (NEWID(), N'Лифт');
INSERT INTO TipPermj (Uid, Tip) VALUES (NEWID(), N'Стенд в подъезде'), (NEWID(), N'Лифт');
INSERT INTO TipSamara (Uid, Tip) VALUES (NEWID(), N'Стенд в подъезде'), (NEWID(), N'Лифт');
INSERT INTO TipSanktPeterburg (Uid, Tip) VALUES (NEWID(), N'Стенд в подъезде'), (NEWID(), N'Лифт');
INSERT INTO TipToljyatti (Uid, Tip) VALUES (NEWID(), N'Стенд в подъезде'), (NEWID(), N'Лифт');

INSERT INTO FormatKazanj (Uid, Format) VALUES (NEWID(), N'A4'), (NEWID(), N'A5'), (NEWID(), N'A6');
INSERT INTO FormatMoskva (Uid, Format) VALUES (NEWID(), N'A4'), (NEWID(), N'A5'), (NEWID(), N'A6');
INSERT INTO FormatNizhniyNovgorod (Uid, Format) VALUES (NEWID(), N'A4'), (NEWID(), N'A5'), (NEWID(), N'A6');
INSERT INTO FormatPermj (Uid, Format) VALUES (NEWID(), N'A4'), (NEWID(), N'A5'), (NEWID(), N'A6');
INSERT INTO FormatSamara (Uid, Format) VALUES (NEWID(), N'A4'), (NEWID(), N'A5'), (NEWID(), N'A6');
INSERT INTO FormatSanktPeterburg (Uid, Format) VALUES (NEWID(), N'A4'), (NEWID(), N'A5'), (NEWID(), N'A6');
INSERT INTO FormatToljyatti (Uid, Format) VALUES (NEWID(), N'A4'), (NEWID(), N'A5'), (NEWID(), N'A6');

-- Stands: one in each district of the first type, the first district's stand social.
INSERT INTO Stendy (Gorod, Rayon, Tip, X, Y, IsA6Hor, IsSocial) VALUES
    (N'Казань', N'Вахитовский', N'Стенд в подъезде', 10, 20, 0, 1),
    (N'Казань', N'Приволжский', N'Стенд в подъезде', 30, 40, 1, 0),
    (N'Казань', N'Советский', N'Стенд в подъезде', 50, 60, 0, 0),
    (N'Москва', N'Центральный', N'Стенд в подъезде', 10, 20, 0, 1),
    (N'Москва', N'Северный', N'Стенд в подъезде', 30, 40, 0, 0),
    (N'Нижний Новгород', N'Нижегородский', N'Стенд в подъезде', 10, 20, 0, 0),
    (N'Пермь', N'Ленинский', N'Стенд в подъезде', 10, 20, 0, 0),
    (N'Самара', N'Ленинский', N'Стенд в подъезде', 10, 20, 0, 0),
    (N'Санкт-Петербург', N'Адмиралтейский', N'Стенд в подъезде', 10, 20, 0, 0),
    (N'Тольятти', N'Автозаводский', N'Стенд в подъезде', 10, 20, 0, 0);

-- Placement periods: the coming months, counted from the day the database is made.
INSERT INTO PeriodRazmescheniya (Uid, NazvaniePerioda, DataNachalaPerioda, DataOkonchaniyaPerioda) VALUES
    (NEWID(), N'Период 1', DATEADD(day, 7, CONVERT(date, GETDATE())), DATEADD(day, 21, CONVERT(date, GETDATE()))),
    (NEWID(), N'Период 2', DATEADD(day, 21, CONVERT(date, GETDATE())), DATEADD(day, 35, CONVERT(date, GETDATE()))),
    (NEWID(), N'Период 3', DATEADD(day, 35, CONVERT(date, GETDATE())), DATEADD(day, 49, CONVERT(date, GETDATE())));

-- Users and the groups RetrieveUser reads.
INSERT INTO UserGroup (Id, Name) VALUES
    (1, N'Сотрудники города Казань (Центральный Офис)'), (2, N'Сотрудники города Москва'), (3, N'Сотрудники города Самара'),
    (4, N'Сотрудники города Нижний Новгород'), (5, N'Сотрудники города Пермь'), (6, N'Сотрудники города Санкт-Петербург'),
    (7, N'Сотрудники города Тольятти'), (8, N'Администраторы сайта бронирования'), (9, N'Руководители отделов продаж');
INSERT INTO [User] (Id, FullName) VALUES (1, N'Администратор'), (2, N'Менеджер Казань');
INSERT INTO UserGroup_User_Map (UserId, GroupId) VALUES (1, 1), (1, 8), (2, 1), (2, 9);
