-- The central (web-based) LMIS database that the store-keeping app's upload and synchronize write to, on the server
-- named by the setting lmisServer: synchronize copies the district's tables (each with district_id, deleted by district
-- and inserted again); upload checks the month's report items against tbl_itemdetails and writes tbl_itemusedetails.
-- Plain T-SQL, from the columns upload.vb and synchronize.vb write.
CREATE TABLE openingbalance (id int, fiscalYear nvarchar(10), itemId int, openingBal decimal(18,2), rate decimal(18,2), stockBookNo nvarchar(50),
  code nvarchar(50), unit nvarchar(50), itemname nvarchar(255), district_id int);
CREATE TABLE itemReceived (id int, daNo nvarchar(50), year nvarchar(10), month nvarchar(10), day nvarchar(10), donor int, purchaseNo nvarchar(50),
  fiscalyear nvarchar(10), district_id int);
CREATE TABLE itemReceivedDetails (id int, itemReceivedId int, itemName int, stockBkPageNo nvarchar(50), stockRefNo nvarchar(50),
  specification nvarchar(255), unit nvarchar(50), receivedQty decimal(18,2), unitRate decimal(18,2), vat decimal(18,2), unitCost decimal(18,2),
  otherExp decimal(18,2), total decimal(18,2), remark nvarchar(255), batchNo nvarchar(50), expireDate nvarchar(50), items nvarchar(255), district_id int);
CREATE TABLE itemIssued (id int, hfNo nvarchar(50), year nvarchar(10), month nvarchar(10), day nvarchar(10), donor int, purchaseNo nvarchar(50),
  distirct int, healthFacilityType int, healthFacilityName int, fiscalyear nvarchar(10), district_id int);
CREATE TABLE itemIssuedDetails (id int, itemIssuedId int, itemId int, stockBookNo nvarchar(50), stockRefNo nvarchar(50), specification nvarchar(255),
  issueQuantity decimal(18,2), unit nvarchar(50), unitRate decimal(18,2), receivedDate nvarchar(50), remark nvarchar(255), itemname nvarchar(255), district_id int);
CREATE TABLE itemIssuedPositionDetails (id int, itemIssuedId int, receiverName nvarchar(255), receiverPost nvarchar(255), district_id int);
CREATE TABLE itemPurchase (id int, doNo nvarchar(50), year nvarchar(10), month nvarchar(10), day nvarchar(10), donor int, purchaseNo nvarchar(50),
  fiscalyear nvarchar(10), district_id int);
CREATE TABLE itemPurchaseDetails (id int, itemPurchaseId int, itemName int, bugetNo nvarchar(50), specification nvarchar(255), purchaseQty decimal(18,2),
  unit nvarchar(50), unitRate decimal(18,2), total decimal(18,2), remark nvarchar(255), items nvarchar(255), district_id int);
CREATE TABLE magfaram (id int, hfNo nvarchar(50), year nvarchar(10), month nvarchar(10), day nvarchar(10), donor int, purchaseNo nvarchar(50),
  district int, healthFacilityType int, healthFacilityName int, fiscalyear nvarchar(10), district_id int);
CREATE TABLE magfaramdetails (id int, itemIssuedId int, itemId int, stockBookNo nvarchar(50), issueQuantity decimal(18,2), unit nvarchar(50),
  issueQuantityIssued decimal(18,2), district_id int);
CREATE TABLE itemDisposed (id int, disposalNo nvarchar(50), year nvarchar(10), month nvarchar(10), day nvarchar(10), fiscalyear nvarchar(10), district_id int);
CREATE TABLE itemDisposeDetails (id int, disposedId int, itemId int, disposedQuantity decimal(18,2), unitRate decimal(18,2), manufactureCountry nvarchar(100),
  ExpireDate nvarchar(50), BatchNo nvarchar(50), remarks nvarchar(255), itemName nvarchar(255), district_id int);
CREATE TABLE healthFacilityDetails (id int, districts int, healthfacilityTypes int, healthfacilityname nvarchar(255));
CREATE TABLE donors (id int, name nvarchar(255), pan nvarchar(50), district_id int);
CREATE TABLE groupdetails (id int, itemid nvarchar(50), lmissn nvarchar(50), groupid int, itemname nvarchar(255), unit nvarchar(50), refno int,
  lmisitem bit, itemedit bit, district_id int);
CREATE TABLE districtupdate (id int, updateddate nvarchar(50));
CREATE TABLE tbl_itemdetails (codenumber nvarchar(50) NOT NULL PRIMARY KEY);
CREATE TABLE tbl_itemusedetails (id int IDENTITY(1,1) PRIMARY KEY, codenumber nvarchar(50), pastmedicine decimal(18,2), currentMedicine decimal(18,2),
  currentUse decimal(18,2), notUseable decimal(18,2), remarks nvarchar(255), userid nvarchar(50), entrydate datetime, dataplace nvarchar(255),
  categoryname nvarchar(255), entrymonth int);
-- The items the central LMIS knows (its codes: the LMIS items' itemId in hs.sql).
INSERT INTO tbl_itemdetails (codenumber) VALUES (N'FP001');
INSERT INTO tbl_itemdetails (codenumber) VALUES (N'FP002');
INSERT INTO tbl_itemdetails (codenumber) VALUES (N'FP003');
INSERT INTO tbl_itemdetails (codenumber) VALUES (N'SM001');
INSERT INTO tbl_itemdetails (codenumber) VALUES (N'CH001');
INSERT INTO tbl_itemdetails (codenumber) VALUES (N'CH002');
