-- The web platform's database in Access mode (App_Data\velleno.mdb): its base tables, in Access (Jet) SQL.
-- These are the tables that no code creates. At the first start DbHelper.UpgradeDataBase finds them in this form and
-- adds the rest: the columns its steps add (Templets.SecOptions/FolderID/Relations/..., Fields.Note/Regex/Remark,
-- TempletPower.ReadComment/..., RolePower.Info_*/Sms_*/Msg_*/Mail_*/Wx_*/Fs_*/UserAdmin, UserExInfo.ID/RealName/
-- RectedUnits/Weixin/More, Units.Deep) and the tables it creates (Info, InfoComment, Tags, TempletFolders, Comment,
-- WorkFlow, WorkFlows, Tasks, History, Message, Notify, Remind, Files, Snapshot, BackHistory, BackRequest, AppBinds,
-- VsTemp, Plans, Tokens, ReadLog). Each form's own data table is made by Templets when the form is created.
-- The ASP.NET membership, role and profile tables live in App_Data\ASPNetDB.mdb (connection AccessProviderDB), which
-- the Access membership providers keep; the user admin below signs in through them, in the role admin.
-- Make the file: mono Jet.exe App_Data/velleno.mdb App_Data/velleno.access.sql

-- Settings: the row 'Vars' holds the site options (Sys.getVars/Sys.Save; an empty value gives the defaults),
-- 'UpgradeMark' the upgrade level: this base needs no conversion of older data below level 4.
CREATE TABLE [Vars] ([Key] TEXT(50) NOT NULL PRIMARY KEY, Remark MEMO, BinValue IMAGE);
INSERT INTO [Vars] ([Key], Remark) VALUES ('Vars', '系统选项');
INSERT INTO [Vars] ([Key], Remark) VALUES ('UpgradeMark', '4');

-- Forms (templets) and their fields. EShop and PriceField are folded into ExtSetting by the upgrade.
CREATE TABLE [Templets] ([ID] AUTOINCREMENT PRIMARY KEY, [Name] TEXT(255) NOT NULL, TableName TEXT(50) NOT NULL,
  DefaultDir INTEGER DEFAULT -1, DefaultSecLevel BYTE DEFAULT 0, FirstIdenField TEXT(255), LastMender TEXT(255),
  Filters IMAGE, ViewSetting MEMO, EShop YESNO DEFAULT false, PriceField TEXT(255));

CREATE TABLE [Fields] ([ID] AUTOINCREMENT PRIMARY KEY, [Name] TEXT(255) NOT NULL, FieldName TEXT(255) NOT NULL,
  DataType BYTE DEFAULT 0, ContentLen INTEGER DEFAULT 0, EnEditor YESNO DEFAULT false, AllowNull YESNO DEFAULT true,
  AllowRepeat YESNO DEFAULT true, DefaultVal MEMO, Options MEMO, SecLevel BYTE DEFAULT 0, TempletID INTEGER DEFAULT 0,
  InnerLink IMAGE, AutoComplete IMAGE, Formula MEMO, Query IMAGE, Visible YESNO DEFAULT true,
  ColIndex_Display INTEGER DEFAULT 0, RowIndex_Display INTEGER DEFAULT 0, ColIndex_MultiRowEdit INTEGER DEFAULT 0,
  ColWidth_MultiRowEdit INTEGER DEFAULT 0, RowIndex_Design INTEGER DEFAULT 0, RowIndex_SingleColEdit INTEGER DEFAULT 0);

-- The columns every form's data table starts with: Templets copies them when a form is created
-- ("select * into [table] from Tem_Init where 1 <> 1"); the form's fields are added to that copy.
CREATE TABLE [Tem_Init] ([ID] AUTOINCREMENT PRIMARY KEY, DirID INTEGER DEFAULT 0, SecLevel BYTE DEFAULT 0,
  Builder TEXT(255), LastMender TEXT(255), LastModified DATETIME);

-- Permissions of roles on forms, directories and the system.
CREATE TABLE [TempletPower] (TempletID INTEGER NOT NULL, [Role] TEXT(255) NOT NULL, Power BYTE DEFAULT 0,
  ReadPower INTEGER DEFAULT 0, WritableAllFields YESNO DEFAULT false, WritableFields MEMO,
  AdminMadeByOther YESNO DEFAULT false, PRIMARY KEY (TempletID, [Role]));

CREATE TABLE [RolePower] ([Role] TEXT(255) NOT NULL PRIMARY KEY, SysAdmin YESNO DEFAULT false,
  EnCreatTemplet YESNO DEFAULT false, OrderAdmin YESNO DEFAULT false);

CREATE TABLE [Dirs] ([ID] AUTOINCREMENT PRIMARY KEY, DirName TEXT(255) NOT NULL, ParentID INTEGER DEFAULT 0,
  BuildTime DATETIME, Builder TEXT(255), LastMender TEXT(255));

CREATE TABLE [DirPower] (DirID INTEGER NOT NULL, [Role] TEXT(255) NOT NULL, Power BYTE DEFAULT 0, PRIMARY KEY (DirID, [Role]));

CREATE TABLE [DirIndex] (TempletID INTEGER NOT NULL, DirID INTEGER NOT NULL, PRIMARY KEY (TempletID, DirID));

-- Users' own data beside their membership account, and the organisation units.
CREATE TABLE [Units] ([ID] AUTOINCREMENT PRIMARY KEY, UnitName TEXT(255) NOT NULL, ParentID INTEGER DEFAULT 0,
  SortNum INTEGER DEFAULT 0);

CREATE TABLE [UserExInfo] ([UserName] TEXT(255) NOT NULL PRIMARY KEY, UnitID INTEGER DEFAULT 0,
  IsRector YESNO DEFAULT false, ManagedUnits MEMO, Sex YESNO DEFAULT true, Phone TEXT(50), [Address] TEXT(255),
  Zip TEXT(20));

-- The comments of an older version; the upgrade replaces this table.
CREATE TABLE [Comment] ([ID] AUTOINCREMENT PRIMARY KEY, [Content] MEMO);

-- Shop.
CREATE TABLE [Orders] ([ID] TEXT(50) NOT NULL PRIMARY KEY, SumPrice DOUBLE DEFAULT 0, TotalPrice DOUBLE DEFAULT 0,
  BusinessMent IMAGE, PriceUnit TEXT(20), SendWay TEXT(255), PayWay TEXT(255), NeedInvoice YESNO DEFAULT false,
  InvoiceTitle TEXT(255), [Address] TEXT(255), Zip TEXT(20), Contact TEXT(255), Phone TEXT(50), Email TEXT(255),
  CustomComment MEMO, AdminComment MEMO, OrderStatus BYTE DEFAULT 0, SubmitTime DATETIME, Submiter TEXT(255),
  OperaLog IMAGE);

CREATE TABLE [OrderDetail] (OrderID TEXT(50) NOT NULL, Tid INTEGER NOT NULL, Rid INTEGER NOT NULL,
  GoodsName TEXT(255), Amount INTEGER DEFAULT 0, Price DOUBLE DEFAULT 0);

CREATE TABLE [Pay_Send_Ways] ([ID] AUTOINCREMENT PRIMARY KEY, [Item] TEXT(20) NOT NULL, ItemName TEXT(255) NOT NULL,
  Comment MEMO);

CREATE TABLE [BusinessRules] (RuleName TEXT(255) NOT NULL PRIMARY KEY, Basis TEXT(50), CondOperator TEXT(50),
  Value1 TEXT(255), Value2 TEXT(255), OperaChar TEXT(10), OperaNum DOUBLE DEFAULT 0);

-- AI: the chat history and the knowledge base's chunks.
CREATE TABLE [AI_Message] ([ID] AUTOINCREMENT PRIMARY KEY, AppId TEXT(255), [Role] TEXT(20) NOT NULL, Content MEMO,
  Intent MEMO, UserName TEXT(255), CreateAt DATETIME);

CREATE TABLE [KbChunk] ([ID] AUTOINCREMENT PRIMARY KEY, Tid INTEGER NOT NULL, Rid INTEGER NOT NULL, Content MEMO,
  ContentHash TEXT(64), EmbeddingAppID TEXT(255), EmbeddingModel TEXT(255), EmbeddingDim INTEGER DEFAULT 0,
  Vector IMAGE, VectorNorm DOUBLE DEFAULT 0, UpdateAt DATETIME);

-- The administrator: user admin in the role admin, which holds the system administration right.
INSERT INTO [RolePower] ([Role], SysAdmin, EnCreatTemplet, OrderAdmin) VALUES ('admin', true, true, true);
INSERT INTO [UserExInfo] ([UserName], UnitID, IsRector) VALUES ('admin', 0, false);
