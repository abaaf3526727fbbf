-- Schema of the store-keeping app's database hs (SQL Server), in plain T-SQL.
-- Written from the typed DataSet hsDataSet (its DataTables, columns and relations), the TableAdapters'
-- SQL and the SQL in balance.vb, upload.vb, synchronize.vb, webbased.vb and LIMS.vb. Column order follows
-- synchronize.vb, which copies "select *" rows by position. Seed rows: the office, the current fiscal year,
-- the programs and their LMIS items, the districts with the current one, the health facility types and the Bikram Sambat calendar.

CREATE TABLE officeName (
    id int IDENTITY(1,1) PRIMARY KEY,
    districtcode nvarchar(200) NULL,
    officename nvarchar(200) NULL,
    address nvarchar(200) NULL
);

CREATE TABLE Table_1 (
    id nvarchar(10) NOT NULL PRIMARY KEY,
    name nvarchar(50) NULL,
    year nvarchar(50) NULL
);

CREATE TABLE district (
    id int NOT NULL PRIMARY KEY,
    districtName nvarchar(200) NULL,
    currentDistrict bit NULL
);

CREATE TABLE currentDistrict (
    ids int IDENTITY(1,1) PRIMARY KEY,
    id int NOT NULL,
    districtname nvarchar(50) NULL
);

CREATE TABLE healthFacilityType (
    id int NOT NULL PRIMARY KEY,
    type nvarchar(200) NULL
);

CREATE TABLE healthFacilityDetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    districts int NULL REFERENCES district (id),
    healthFacilityTypes int NULL REFERENCES healthFacilityType (id),
    healthFacilityName nvarchar(200) NULL
);

CREATE TABLE healthFacility (
    district nvarchar(10) NULL,
    healthFacilityType nvarchar(10) NULL
);

CREATE TABLE groupName (
    id int IDENTITY(1,1) PRIMARY KEY,
    groupName nvarchar(200) NULL
);

CREATE TABLE groupDetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    itemId nvarchar(50) NULL UNIQUE,
    lmisSN nvarchar(50) NULL,
    groupId int NULL REFERENCES groupName (id),
    itemName nvarchar(200) NULL,
    unit nvarchar(50) NULL,
    refNo int NULL,
    lmisItem bit NULL,
    itemEdit bit NULL,
    sn int NULL
);

CREATE TABLE donors (
    id int IDENTITY(1,1) PRIMARY KEY,
    name nvarchar(200) NULL,
    pan nvarchar(50) NULL
);

CREATE TABLE fiscalYear (
    year nvarchar(50) NOT NULL PRIMARY KEY,
    currentfy bit NULL,
    closed bit NULL
);

CREATE TABLE openingBalance (
    id int IDENTITY(1,1) PRIMARY KEY,
    fiscalYear nvarchar(50) NULL REFERENCES fiscalYear (year),
    itemId int NULL REFERENCES groupDetails (id),
    openingBal decimal(18,2) NULL,
    rate decimal(18,2) NULL,
    stockBookNo nvarchar(50) NULL,
    code nvarchar(50) NULL,
    unit nvarchar(50) NULL,
    itemname nvarchar(200) NULL,
    UNIQUE (fiscalYear, itemId)
);

CREATE TABLE itemPurchase (
    id int IDENTITY(1,1) PRIMARY KEY,
    doNo nvarchar(50) NULL,
    year nvarchar(50) NULL,
    month nvarchar(50) NULL,
    day nvarchar(50) NULL,
    donor int NULL REFERENCES donors (id),
    purchaseNo nvarchar(50) NULL,
    fiscalyear nvarchar(50) NULL REFERENCES fiscalYear (year),
    UNIQUE (fiscalyear, doNo)
);

CREATE TABLE itemPurchaseDetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    itemPurchaseId int NULL REFERENCES itemPurchase (id),
    itemName int NULL REFERENCES openingBalance (id),
    bugetNo nvarchar(50) NULL,
    specification nvarchar(200) NULL,
    purchaseQty int NULL,
    unit nvarchar(50) NULL,
    unitRate decimal(18,2) NULL,
    total decimal(18,2) NULL,
    remark nvarchar(200) NULL,
    items nvarchar(200) NULL
);

CREATE TABLE itemReceived (
    id int IDENTITY(1,1) PRIMARY KEY,
    daNo nvarchar(50) NULL,
    year nvarchar(50) NULL,
    month nvarchar(50) NULL,
    day nvarchar(50) NULL,
    donor int NULL REFERENCES donors (id),
    purchaseNo nvarchar(50) NULL,
    fiscalyear nvarchar(50) NULL REFERENCES fiscalYear (year)
);

CREATE TABLE itemReceivedDetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    itemReceivedId int NULL REFERENCES itemReceived (id),
    itemName int NULL REFERENCES openingBalance (id),
    stockBkPageNo nvarchar(50) NULL,
    stockRefNo nvarchar(50) NULL,
    specification nvarchar(200) NULL,
    unit nvarchar(50) NULL,
    receivedQty int NULL,
    unitRate decimal(18,2) NULL,
    vat decimal(18,2) NULL,
    unitCost decimal(18,2) NULL,
    otherExp decimal(18,2) NULL,
    total decimal(18,2) NULL,
    remark nvarchar(200) NULL,
    batchNo nvarchar(50) NULL,
    expireDate nvarchar(50) NULL,
    items nvarchar(200) NULL
);

CREATE TABLE itemReceivedPersonDetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    itemReceivedId int NULL REFERENCES itemReceived (id),
    issuedDate nvarchar(50) NULL,
    officerName nvarchar(200) NULL,
    officerPost nvarchar(200) NULL,
    secOffName nvarchar(200) NULL,
    secOffPost nvarchar(200) NULL,
    storeKeeperName nvarchar(200) NULL,
    storeKeeperPost nvarchar(200) NULL
);

CREATE TABLE itemIssued (
    id int IDENTITY(1,1) PRIMARY KEY,
    hfNo nvarchar(50) NULL,
    year nvarchar(50) NULL,
    month nvarchar(50) NULL,
    day nvarchar(50) NULL,
    donor nvarchar(200) NULL,
    purchaseNo nvarchar(50) NULL,
    distirct int NULL REFERENCES district (id),
    healthFacilityType int NULL REFERENCES healthFacilityType (id),
    healthFacilityName int NULL REFERENCES healthFacilityDetails (id),
    fiscalyear nvarchar(50) NULL REFERENCES fiscalYear (year),
    UNIQUE (fiscalyear, hfNo)
);

CREATE TABLE itemIssuedDetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    itemIssuedId int NULL REFERENCES itemIssued (id),
    itemId int NULL REFERENCES openingBalance (id),
    stockBookNo nvarchar(50) NULL,
    stockRefNo nvarchar(50) NULL,
    specification nvarchar(200) NULL,
    issueQuantity int NULL,
    unit nvarchar(50) NULL,
    unitRate decimal(18,2) NULL,
    receivedDate nvarchar(50) NULL,
    remark nvarchar(200) NULL,
    itemname nvarchar(200) NULL
);

CREATE TABLE itemIssuedPositionDetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    itemIssuedId int NULL REFERENCES itemIssued (id),
    receiverName nvarchar(200) NULL,
    receiverPost nvarchar(200) NULL
);

CREATE TABLE magfaram (
    id int IDENTITY(1,1) PRIMARY KEY,
    hfNo nvarchar(50) NULL,
    year nvarchar(50) NULL,
    month nvarchar(50) NULL,
    day nvarchar(50) NULL,
    donor nvarchar(50) NULL,
    purchaseNo nvarchar(50) NULL,
    district int NULL REFERENCES district (id),
    healthFacilityType int NULL REFERENCES healthFacilityType (id),
    healthFacilityName int NULL REFERENCES healthFacilityDetails (id),
    fiscalyear nvarchar(50) NULL REFERENCES fiscalYear (year),
    UNIQUE (fiscalyear, hfNo)
);

CREATE TABLE magfaramdetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    itemIssuedId int NULL REFERENCES magfaram (id),
    itemId int NULL REFERENCES openingBalance (id),
    stockBookNo nvarchar(50) NULL,
    stockRefNo nvarchar(50) NULL,
    specification nvarchar(200) NULL,
    issueQuantity int NULL,
    unit nvarchar(50) NULL,
    issueQuantityIssued int NULL,
    remark nvarchar(200) NULL,
    itemName nvarchar(200) NULL
);

CREATE TABLE magfaramPersonalDetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    itemIssuedId int NULL REFERENCES magfaram (id),
    receiverName nvarchar(200) NULL,
    receiverPost nvarchar(200) NULL
);

CREATE TABLE itemDisposed (
    id int IDENTITY(1,1) PRIMARY KEY,
    disposalNo nvarchar(50) NULL,
    year nvarchar(50) NULL,
    month nvarchar(50) NULL,
    day nvarchar(50) NULL,
    fiscalyear nvarchar(50) NULL REFERENCES fiscalYear (year),
    UNIQUE (fiscalyear, disposalNo)
);

CREATE TABLE itemDisposeDetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    disposedId int NULL REFERENCES itemDisposed (id),
    itemId int NULL REFERENCES openingBalance (id),
    disposedQuantity int NULL,
    unitRate decimal(18,2) NULL,
    manufactureCountry nvarchar(50) NULL,
    ExpireDate nvarchar(50) NULL,
    BatchNo nvarchar(50) NULL,
    remarks nvarchar(200) NULL,
    itemName nvarchar(200) NULL
);

CREATE TABLE itemExpire (
    id int NOT NULL PRIMARY KEY,
    year nvarchar(50) NULL,
    month nvarchar(50) NULL,
    day nvarchar(50) NULL,
    fiscalyear nvarchar(50) NULL REFERENCES fiscalYear (year)
);

CREATE TABLE itemExpireDetails (
    id int NOT NULL PRIMARY KEY,
    itemExpireId int NULL REFERENCES itemExpire (id),
    itemName int NULL REFERENCES openingBalance (id),
    expireQty int NULL
);

CREATE TABLE backupstatus (
    id int NOT NULL PRIMARY KEY,
    backupdate datetime NULL,
    status int NULL
);

CREATE TABLE personaldetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    field1 nvarchar(200) NULL,
    field2 nvarchar(200) NULL,
    field3 nvarchar(200) NULL,
    field4 nvarchar(200) NULL,
    field5 nvarchar(200) NULL,
    field6 nvarchar(200) NULL,
    dates nvarchar(50) NULL
);

CREATE TABLE month (
    id nvarchar(50) NULL,
    emonth nvarchar(50) NULL,
    nmonth nvarchar(50) NULL
);

-- Rebuilt by balance.bal_del (stock balance of an archived year).
CREATE TABLE balance (
    id int IDENTITY(1,1) PRIMARY KEY,
    fy nvarchar(50) NULL,
    da_ri_no nvarchar(50) NULL,
    received_qty decimal(18,2) NULL,
    issued_qty decimal(18,2) NULL,
    disposed_qty decimal(18,2) NULL,
    [Date] nvarchar(50) NULL,
    [month] nvarchar(50) NULL,
    [day] nvarchar(50) NULL,
    item_id nvarchar(50) NULL,
    itemname nvarchar(200) NULL,
    unit nvarchar(50) NULL,
    unit_rate decimal(18,2) NULL,
    distname nvarchar(200) NULL,
    opn_bal_id int NULL,
    groupid int NULL,
    gpname nvarchar(200) NULL
);

-- Rebuilt by balance.new_bal_del for the monthly upload; dates as yyyymmdd.
CREATE TABLE newbalance (
    id int IDENTITY(1,1) PRIMARY KEY,
    fy nvarchar(50) NULL,
    da_ri_no nvarchar(50) NULL,
    received_qty decimal(18,2) NULL,
    issued_qty decimal(18,2) NULL,
    disposed_qty decimal(18,2) NULL,
    [Date] nvarchar(50) NULL,
    [month] nvarchar(50) NULL,
    [day] nvarchar(50) NULL,
    item_id nvarchar(50) NULL,
    itemname nvarchar(200) NULL,
    unit nvarchar(50) NULL,
    unit_rate decimal(18,2) NULL,
    distname nvarchar(200) NULL,
    opn_bal_id int NULL,
    groupid int NULL,
    gpname nvarchar(200) NULL,
    lmisSN nvarchar(50) NULL,
    refNo int NULL,
    lmisItem bit NULL
);

-- Rebuilt by balance.monthreport: one row an LMIS item, read by upload.
CREATE TABLE monthReport (
    id int IDENTITY(1,1) PRIMARY KEY,
    groupName nvarchar(200) NULL,
    itemNo nvarchar(50) NULL,
    lmisSN nvarchar(50) NULL,
    groupId int NULL,
    itemName nvarchar(200) NULL,
    unit nvarchar(50) NULL,
    refNo int NULL,
    prevBal decimal(18,2) NULL,
    recQty decimal(18,2) NULL,
    issQty decimal(18,2) NULL,
    disQty decimal(18,2) NULL,
    stock decimal(18,2) NULL
);

-- Bikram Sambat years: the length of each month, and the first and last day of the year counted from
-- 1 Baishakh 2001 (13 April 1944) as day 1. webbased.GetNepaliDate reads columns 1 to 12 by position.
CREATE TABLE defNepaliCalendar (
    BSYear int NOT NULL PRIMARY KEY,
    m1 int NOT NULL,
    m2 int NOT NULL,
    m3 int NOT NULL,
    m4 int NOT NULL,
    m5 int NOT NULL,
    m6 int NOT NULL,
    m7 int NOT NULL,
    m8 int NOT NULL,
    m9 int NOT NULL,
    m10 int NOT NULL,
    m11 int NOT NULL,
    m12 int NOT NULL,
    PTotal int NOT NULL,
    CTotal int NOT NULL
);

INSERT INTO officeName (districtcode, officename, address) VALUES (N'27', N'District Health Office', N'Kathmandu');
INSERT INTO fiscalYear (year, currentfy, closed) VALUES (N'83/84', 1, 0);
-- The signatories' row that the personal form edits and every new receipt copies (receivedetails reads its first row).
INSERT INTO personaldetails (field1, field2, field3, field4, field5, field6, dates) VALUES (N'', N'', N'', N'', N'', N'', N'');
-- The programs (commodity groups) that items belong to: reference data like the districts, which no form adds.
INSERT INTO groupName (groupName) VALUES (N'Family Planning');
INSERT INTO groupName (groupName) VALUES (N'Safe Motherhood');
INSERT INTO groupName (groupName) VALUES (N'Child Health');
INSERT INTO groupName (groupName) VALUES (N'Nutrition');
INSERT INTO groupName (groupName) VALUES (N'Immunization');
INSERT INTO groupName (groupName) VALUES (N'Tuberculosis and Leprosy');
INSERT INTO groupName (groupName) VALUES (N'Malaria and Kala-azar');
INSERT INTO groupName (groupName) VALUES (N'HIV/AIDS and STI');
INSERT INTO groupName (groupName) VALUES (N'Essential Drugs');
-- The LMIS items: the health commodities the monthly LMIS report covers (upload sends only these), reference data
-- that no form adds (groupdetails shows lmisItem read-only). itemId is the item's code in the central LMIS
-- (tbl_itemdetails.codenumber in lmis.sql, which upload matches), lmisSN its serial number on the report, refNo
-- its stock reference number (a receipt's or purchase's new line copies it).
INSERT INTO groupDetails (itemId, lmisSN, groupId, itemName, unit, refNo, lmisItem, itemEdit) VALUES (N'FP001', N'1', 1, N'Male Condom', N'Pcs', 1, 1, 0);
INSERT INTO groupDetails (itemId, lmisSN, groupId, itemName, unit, refNo, lmisItem, itemEdit) VALUES (N'FP002', N'2', 1, N'Oral Contraceptive Pills', N'Cycle', 2, 1, 0);
INSERT INTO groupDetails (itemId, lmisSN, groupId, itemName, unit, refNo, lmisItem, itemEdit) VALUES (N'FP003', N'3', 1, N'Depo-Provera Injection', N'Vial', 3, 1, 0);
INSERT INTO groupDetails (itemId, lmisSN, groupId, itemName, unit, refNo, lmisItem, itemEdit) VALUES (N'SM001', N'4', 2, N'Misoprostol Tablet', N'Tab', 4, 1, 0);
INSERT INTO groupDetails (itemId, lmisSN, groupId, itemName, unit, refNo, lmisItem, itemEdit) VALUES (N'CH001', N'5', 3, N'Oral Rehydration Salt', N'Packet', 5, 1, 0);
INSERT INTO groupDetails (itemId, lmisSN, groupId, itemName, unit, refNo, lmisItem, itemEdit) VALUES (N'CH002', N'6', 3, N'Amoxicillin Dispersible Tablet', N'Tab', 6, 1, 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (1, N'Taplejung', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (2, N'Panchthar', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (3, N'Ilam', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (4, N'Jhapa', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (5, N'Morang', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (6, N'Sunsari', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (7, N'Dhankuta', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (8, N'Terhathum', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (9, N'Sankhuwasabha', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (10, N'Bhojpur', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (11, N'Solukhumbu', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (12, N'Okhaldhunga', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (13, N'Khotang', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (14, N'Udayapur', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (15, N'Saptari', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (16, N'Siraha', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (17, N'Dhanusa', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (18, N'Mahottari', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (19, N'Sarlahi', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (20, N'Sindhuli', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (21, N'Ramechhap', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (22, N'Dolakha', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (23, N'Sindhupalchok', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (24, N'Kavrepalanchok', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (25, N'Lalitpur', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (26, N'Bhaktapur', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (27, N'Kathmandu', 1);
INSERT INTO district (id, districtName, currentDistrict) VALUES (28, N'Nuwakot', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (29, N'Rasuwa', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (30, N'Dhading', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (31, N'Makwanpur', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (32, N'Rautahat', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (33, N'Bara', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (34, N'Parsa', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (35, N'Chitwan', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (36, N'Gorkha', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (37, N'Lamjung', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (38, N'Tanahu', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (39, N'Syangja', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (40, N'Kaski', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (41, N'Manang', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (42, N'Mustang', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (43, N'Myagdi', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (44, N'Parbat', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (45, N'Baglung', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (46, N'Gulmi', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (47, N'Palpa', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (48, N'Nawalparasi', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (49, N'Rupandehi', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (50, N'Kapilvastu', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (51, N'Arghakhanchi', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (52, N'Pyuthan', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (53, N'Rolpa', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (54, N'Rukum', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (55, N'Salyan', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (56, N'Dang', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (57, N'Banke', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (58, N'Bardiya', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (59, N'Surkhet', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (60, N'Dailekh', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (61, N'Jajarkot', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (62, N'Dolpa', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (63, N'Jumla', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (64, N'Kalikot', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (65, N'Mugu', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (66, N'Humla', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (67, N'Bajura', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (68, N'Bajhang', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (69, N'Achham', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (70, N'Doti', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (71, N'Kailali', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (72, N'Kanchanpur', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (73, N'Dadeldhura', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (74, N'Baitadi', 0);
INSERT INTO district (id, districtName, currentDistrict) VALUES (75, N'Darchula', 0);
INSERT INTO currentDistrict (id, districtname) VALUES (27, N'Kathmandu');
INSERT INTO healthFacilityType (id, type) VALUES (1, N'Hospital');
INSERT INTO healthFacilityType (id, type) VALUES (2, N'Primary Health Care Centre');
INSERT INTO healthFacilityType (id, type) VALUES (3, N'Health Post');
INSERT INTO healthFacilityType (id, type) VALUES (4, N'Sub Health Post');
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2001, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 1, 365);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2002, 31, 31, 32, 32, 31, 30, 30, 29, 30, 29, 30, 30, 366, 730);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2003, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 731, 1096);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2004, 30, 32, 31, 32, 31, 30, 30, 30, 29, 30, 29, 31, 1097, 1461);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2005, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 1462, 1826);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2006, 31, 31, 32, 32, 31, 30, 30, 29, 30, 29, 30, 30, 1827, 2191);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2007, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 2192, 2557);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2008, 31, 31, 31, 32, 31, 31, 29, 30, 30, 29, 29, 31, 2558, 2922);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2009, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 2923, 3287);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2010, 31, 31, 32, 32, 31, 30, 30, 29, 30, 29, 30, 30, 3288, 3652);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2011, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 3653, 4018);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2012, 31, 31, 31, 32, 31, 31, 29, 30, 30, 29, 30, 30, 4019, 4383);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2013, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 4384, 4748);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2014, 31, 31, 32, 32, 31, 30, 30, 29, 30, 29, 30, 30, 4749, 5113);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2015, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 5114, 5479);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2016, 31, 31, 31, 32, 31, 31, 29, 30, 30, 29, 30, 30, 5480, 5844);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2017, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 5845, 6209);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2018, 31, 32, 31, 32, 31, 30, 30, 29, 30, 29, 30, 30, 6210, 6574);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2019, 31, 32, 31, 32, 31, 30, 30, 30, 29, 30, 29, 31, 6575, 6940);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2020, 31, 31, 31, 32, 31, 31, 30, 29, 30, 29, 30, 30, 6941, 7305);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2021, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 7306, 7670);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2022, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 30, 7671, 8035);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2023, 31, 32, 31, 32, 31, 30, 30, 30, 29, 30, 29, 31, 8036, 8401);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2024, 31, 31, 31, 32, 31, 31, 30, 29, 30, 29, 30, 30, 8402, 8766);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2025, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 8767, 9131);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2026, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 9132, 9497);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2027, 30, 32, 31, 32, 31, 30, 30, 30, 29, 30, 29, 31, 9498, 9862);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2028, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 9863, 10227);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2029, 31, 31, 32, 31, 32, 30, 30, 29, 30, 29, 30, 30, 10228, 10592);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2030, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 10593, 10958);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2031, 30, 32, 31, 32, 31, 30, 30, 30, 29, 30, 29, 31, 10959, 11323);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2032, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 11324, 11688);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2033, 31, 31, 32, 32, 31, 30, 30, 29, 30, 29, 30, 30, 11689, 12053);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2034, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 12054, 12419);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2035, 30, 32, 31, 32, 31, 31, 29, 30, 30, 29, 29, 31, 12420, 12784);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2036, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 12785, 13149);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2037, 31, 31, 32, 32, 31, 30, 30, 29, 30, 29, 30, 30, 13150, 13514);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2038, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 13515, 13880);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2039, 31, 31, 31, 32, 31, 31, 29, 30, 30, 29, 30, 30, 13881, 14245);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2040, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 14246, 14610);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2041, 31, 31, 32, 32, 31, 30, 30, 29, 30, 29, 30, 30, 14611, 14975);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2042, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 14976, 15341);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2043, 31, 31, 31, 32, 31, 31, 29, 30, 30, 29, 30, 30, 15342, 15706);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2044, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 15707, 16071);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2045, 31, 32, 31, 32, 31, 30, 30, 29, 30, 29, 30, 30, 16072, 16436);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2046, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 16437, 16802);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2047, 31, 31, 31, 32, 31, 31, 30, 29, 30, 29, 30, 30, 16803, 17167);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2048, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 17168, 17532);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2049, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 30, 17533, 17897);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2050, 31, 32, 31, 32, 31, 30, 30, 30, 29, 30, 29, 31, 17898, 18263);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2051, 31, 31, 31, 32, 31, 31, 30, 29, 30, 29, 30, 30, 18264, 18628);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2052, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 18629, 18993);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2053, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 30, 18994, 19358);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2054, 31, 32, 31, 32, 31, 30, 30, 30, 29, 30, 29, 31, 19359, 19724);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2055, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 19725, 20089);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2056, 31, 31, 32, 31, 32, 30, 30, 29, 30, 29, 30, 30, 20090, 20454);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2057, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 20455, 20820);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2058, 30, 32, 31, 32, 31, 30, 30, 30, 29, 30, 29, 31, 20821, 21185);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2059, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 21186, 21550);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2060, 31, 31, 32, 32, 31, 30, 30, 29, 30, 29, 30, 30, 21551, 21915);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2061, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 21916, 22281);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2062, 30, 32, 31, 32, 31, 31, 29, 30, 29, 30, 29, 31, 22282, 22646);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2063, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 22647, 23011);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2064, 31, 31, 32, 32, 31, 30, 30, 29, 30, 29, 30, 30, 23012, 23376);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2065, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 23377, 23742);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2066, 31, 31, 31, 32, 31, 31, 29, 30, 30, 29, 29, 31, 23743, 24107);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2067, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 24108, 24472);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2068, 31, 31, 32, 32, 31, 30, 30, 29, 30, 29, 30, 30, 24473, 24837);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2069, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 24838, 25203);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2070, 31, 31, 31, 32, 31, 31, 29, 30, 30, 29, 30, 30, 25204, 25568);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2071, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 25569, 25933);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2072, 31, 32, 31, 32, 31, 30, 30, 29, 30, 29, 30, 30, 25934, 26298);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2073, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 31, 26299, 26664);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2074, 31, 31, 31, 32, 31, 31, 30, 29, 30, 29, 30, 30, 26665, 27029);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2075, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 27030, 27394);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2076, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 30, 27395, 27759);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2077, 31, 32, 31, 32, 31, 30, 30, 30, 29, 30, 29, 31, 27760, 28125);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2078, 31, 31, 31, 32, 31, 31, 30, 29, 30, 29, 30, 30, 28126, 28490);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2079, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 28491, 28855);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2080, 31, 32, 31, 32, 31, 30, 30, 30, 29, 29, 30, 30, 28856, 29220);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2081, 31, 32, 31, 32, 31, 30, 30, 30, 29, 30, 29, 31, 29221, 29586);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2082, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 29587, 29951);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2083, 31, 31, 32, 31, 31, 31, 30, 29, 30, 29, 30, 30, 29952, 30316);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2084, 31, 31, 32, 31, 31, 30, 30, 30, 29, 30, 30, 30, 30317, 30681);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2085, 31, 32, 31, 32, 30, 31, 30, 30, 29, 30, 30, 30, 30682, 31047);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2086, 30, 32, 31, 32, 31, 30, 30, 30, 29, 30, 30, 30, 31048, 31412);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2087, 31, 31, 32, 31, 31, 31, 30, 30, 29, 30, 30, 30, 31413, 31778);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2088, 30, 31, 32, 32, 30, 31, 30, 30, 29, 30, 30, 30, 31779, 32143);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2089, 30, 32, 31, 32, 31, 30, 30, 30, 29, 30, 30, 30, 32144, 32508);
INSERT INTO defNepaliCalendar (BSYear, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, PTotal, CTotal) VALUES (2090, 30, 32, 31, 32, 31, 30, 30, 30, 29, 30, 30, 30, 32509, 32873);
