-- The application database (medb) in its plainest working form: only what the programs' jobs use.
-- Run by the SQL Server stand-in when the database does not exist yet.
CREATE DATABASE medb ON (NAME = medbLE_dat) LOG ON (NAME = medbLE_log)
GO
CREATE TABLE MM_GlobalSettings (FieldName nvarchar(50) PRIMARY KEY, FieldValue nvarchar(256));
-- The data-operation password (LegacyDecrypter ciphertext of "medb-delete").
INSERT INTO MM_GlobalSettings (FieldName, FieldValue) VALUES ('DeletePassword', N'ICANEVkBFyAgOSA=');
GO
CREATE TABLE M_Maker (MakerCode smallint PRIMARY KEY, MakerName nvarchar(50), MakerKana nvarchar(50), SortOrder int);
CREATE TABLE M_Model (ModelCode int PRIMARY KEY, MakerCode smallint, Model nvarchar(50), CurrentSeqNo smallint, CheckAfterReturn bit NOT NULL);
CREATE TABLE M_Supplier (SupplierCode smallint PRIMARY KEY, SupplierName nvarchar(50), SupplierKana nvarchar(50));
CREATE TABLE M_Post (PostCode smallint PRIMARY KEY, PostName nvarchar(40), SortOrder int, FacilityCode smallint);
CREATE TABLE M_Category (CategoryCode varchar(4) PRIMARY KEY, CategoryName nvarchar(50), CurrentSeqNo smallint, SortOrder int);
CREATE TABLE M_CategoryColor (CategoryCode varchar(4) PRIMARY KEY, R smallint, G smallint, B smallint);
CREATE TABLE M_Catalog (CatalogCode smallint PRIMARY KEY, CatalogName nvarchar(50), CategoryCode varchar(4), CategoryCodeSub1 varchar(4),
    CategoryCodeSub2 varchar(4), ModelCode int, SupplierCode smallint, MakerCode smallint, ApprovalNo varchar(50), EndOfSales bit,
    EndOfSupport bit, BoughtF bit, FixedPrice money, MainteContract bit, ContractInterval smallint, ContractCost money, Life smallint,
    PeriodicCheckA smallint, PeriodicCheckB smallint, ClassDivCode smallint, ExMainteDivCode smallint, DateOfRegistration datetime,
    Capacitance nvarchar(50));
CREATE TABLE M_Disease (DiseaseCode smallint PRIMARY KEY, DiseaseName nvarchar(50), Memo nvarchar(256));
CREATE TABLE M_User (UserCode smallint PRIMARY KEY, UserName nvarchar(50));
CREATE TABLE M_AdditionalInfoCaption (Value1 nvarchar(50) NOT NULL, Value2 nvarchar(50) NOT NULL, Value3 nvarchar(50) NOT NULL,
    Value4 nvarchar(50) NOT NULL, Value5 nvarchar(50) NOT NULL, Value6 nvarchar(50) NOT NULL, Value7 nvarchar(50) NOT NULL,
    Value8 nvarchar(50) NOT NULL, Value9 nvarchar(50) NOT NULL, Value10 nvarchar(50) NOT NULL);
CREATE TABLE T_AdditionalInfoValue (EquipCode varchar(17) PRIMARY KEY, Value1 nvarchar(256), Value2 nvarchar(256), Value3 nvarchar(256),
    Value4 nvarchar(256), Value5 nvarchar(256), Value6 nvarchar(256), Value7 nvarchar(256), Value8 nvarchar(256), Value9 nvarchar(256),
    Value10 nvarchar(256));
CREATE TABLE T_StatusHistory (HistoryID int IDENTITY(1,1) PRIMARY KEY, EquipCode varchar(17), StatusCode smallint, DateOfStatusStart datetime,
    MaintenanceDivisionCode smallint, AbandonmentReasonCode smallint, ManagementPostCode smallint, ManagementPostName nvarchar(40),
    DispositionPostCode smallint, DispositionPostName nvarchar(40), DepartmentCode smallint, DepartmentName nvarchar(50),
    UserCode smallint, Memo nvarchar(256), DailyCheckID int);
GO
CREATE TABLE M_Equipment (
    EquipCode varchar(17) NOT NULL PRIMARY KEY,
    EquipPict nvarchar(256),
    EquipName nvarchar(50),
    MakerCode smallint,
    SupplierCode smallint,
    CategoryCode varchar(4),
    CategoryCodeSub1 varchar(4),
    CategoryCodeSub2 varchar(4),
    ModelCode int,
    SeqNo smallint,
    LotNo varchar(50),
    ParentCode varchar(17),
    BihinNo varchar(50),
    SPD_CommodityCode varchar(8),
    JANCode varchar(14),
    ApprovalNo varchar(50),
    CatalogCode smallint,
    ArticleCode smallint,
    ManagementPost smallint,
    DispositionPost smallint,
    CurrentPost smallint,
    ClassDivCode smallint,
    EXMainteDivCode smallint,
    Capacitance nvarchar(50),
    DateOfPurchase datetime,
    PurchasePrice money,
    FixedPrice money,
    Buyer nvarchar(50),
    RequestDocExistF bit,
    DateOfRequest varchar(10),
    RequestNo varchar(50),
    ExRequestDocExistF bit,
    DateOfExRequest varchar(10),
    ExRequestNo varchar(50),
    DateOfAbondonment datetime,
    ManifestoExistF bit,
    ManifestoNo varchar(50),
    MainteContract bit,
    MoneyOfMainte money,
    PeriodicCheckB smallint,
    OperationTime int,
    TimeCode smallint,
    PeriodicCheckA smallint,
    LastCheckA int,
    AssetCode smallint,
    Life smallint,
    StatusCode smallint,
    MakerMaintenancing bit,
    DateOfStatusStart datetime,
    DateOfRegistration datetime,
    UserCode smallint,
    Memo nvarchar(256),
    FacilityCode smallint,
    MaintenanceUserCode smallint,
    DateOfRentalLimit datetime);
GO
CREATE TABLE T_RentHistory (
    RentID int IDENTITY(1,1) PRIMARY KEY,
    EquipCode varchar(17),
    ParentCode varchar(17),
    SPD_CommodityCode varchar(8),
    BihinNo varchar(50),
    EquipName nvarchar(50),
    EquipPict nvarchar(256),
    CategoryCode varchar(4),
    CategoryName nvarchar(50),
    CategoryCodeSub1 varchar(4),
    CategoryNameSub1 nvarchar(50),
    CategoryCodeSub2 varchar(4),
    CategoryNameSub2 nvarchar(50),
    ModelCode int,
    Model nvarchar(50),
    SeqNo smallint,
    LotNo varchar(50),
    SupplierCode smallint,
    SupplierName nvarchar(50),
    SupplierKana nvarchar(50),
    MakerCode smallint,
    MakerName nvarchar(50),
    MakerKana nvarchar(50),
    ManagementPostCode smallint,
    ManagementPostName nvarchar(40),
    DispositionPostCode smallint,
    DispositionPostName nvarchar(40),
    StatusCode smallint,
    StatusName nvarchar(20),
    DateOfRent datetime,
    DateOfReturnExp datetime,
    DateOfReturn datetime,
    ReturnedFlag bit,
    UserCode_Return smallint,
    UserName_Return nvarchar(50),
    UserCode smallint,
    UserName nvarchar(50),
    Memo nvarchar(256),
    DiseaseCode smallint,
    DiseaseName nvarchar(50),
    DateOfRegister datetime,
    DateOfUpdate datetime);
GO
-- Code 1 of each master stands for a blank value in an imported row.
INSERT INTO M_Maker (MakerCode, MakerName, MakerKana, SortOrder) VALUES (1, N'-', N'-', 0);
INSERT INTO M_Model (ModelCode, MakerCode, Model, CurrentSeqNo, CheckAfterReturn) VALUES (1, 1, N'-', 0, 0);
INSERT INTO M_Supplier (SupplierCode, SupplierName, SupplierKana) VALUES (1, N'-', N'-');
INSERT INTO M_Post (PostCode, PostName, SortOrder, FacilityCode) VALUES (1, N'-', 0, 0);
-- ZZZ is the default category (My.Settings.DefaultCategoryCode), sZZZ the placeholder subcategory.
INSERT INTO M_Category (CategoryCode, CategoryName, CurrentSeqNo, SortOrder) VALUES ('ZZZ', N'未分類', 0, 0);
INSERT INTO M_Category (CategoryCode, CategoryName, CurrentSeqNo, SortOrder) VALUES ('sZZZ', N'未分類(サブ)', 0, 0);
INSERT INTO M_CategoryColor (CategoryCode, R, G, B) VALUES ('ZZZ', 0, 0, 0);
INSERT INTO M_CategoryColor (CategoryCode, R, G, B) VALUES ('sZZZ', 0, 0, 0);
INSERT INTO M_AdditionalInfoCaption VALUES (N'付加情報1', N'付加情報2', N'付加情報3', N'付加情報4', N'付加情報5', N'付加情報6', N'付加情報7',
    N'付加情報8', N'付加情報9', N'付加情報10');
INSERT INTO M_User (UserCode, UserName) VALUES (1, N'管理者');
INSERT INTO M_User (UserCode, UserName) VALUES (2, N'山田 太郎');
INSERT INTO M_User (UserCode, UserName) VALUES (3, N'鈴木 花子');
GO
CREATE VIEW QM_Category AS SELECT CategoryCode, CategoryName FROM M_Category WHERE CategoryCode NOT LIKE 's%';
CREATE VIEW QM_SubCategory AS SELECT CategoryCode, CategoryName FROM M_Category WHERE CategoryCode LIKE 's%';
CREATE VIEW QM_Catalog AS
SELECT c.CatalogCode AS カタログコード, c.CatalogName AS カタログ機器名称, c.MakerCode AS メーカコード, mk.MakerName AS メーカ名,
    c.ModelCode AS 型式コード, md.Model AS 型式, c.SupplierCode AS 仕入先コード, s.SupplierName AS 仕入先名,
    c.CategoryCode AS カテゴリコード, c1.CategoryName AS カテゴリ名, c.CategoryCodeSub1 AS サブカテゴリコード1, c2.CategoryName AS サブカテゴリ名1,
    c.CategoryCodeSub2 AS サブカテゴリコード2, c3.CategoryName AS サブカテゴリ名2, c.ApprovalNo AS 医療用承認番号, c.Capacitance AS 電気容量,
    c.FixedPrice AS 定価, c.Life AS 耐用年数
FROM M_Catalog c
    LEFT JOIN M_Maker mk ON mk.MakerCode = c.MakerCode
    LEFT JOIN M_Model md ON md.ModelCode = c.ModelCode
    LEFT JOIN M_Supplier s ON s.SupplierCode = c.SupplierCode
    LEFT JOIN M_Category c1 ON c1.CategoryCode = c.CategoryCode
    LEFT JOIN M_Category c2 ON c2.CategoryCode = c.CategoryCodeSub1
    LEFT JOIN M_Category c3 ON c3.CategoryCode = c.CategoryCodeSub2;
CREATE VIEW QM_Equips AS
SELECT e.EquipCode AS 管理コード, e.ParentCode AS 親管理コード, e.SPD_CommodityCode AS SPD商品コード, e.BihinNo AS 院内備品No,
    ISNULL(e.EquipName, '') AS 機器名称, e.EquipPict AS 機器画像パス,
    ISNULL(e.CategoryCode, '') AS カテゴリコード, ISNULL(c1.CategoryName, '') AS カテゴリ名,
    ISNULL(e.CategoryCodeSub1, '') AS サブカテゴリコード1, ISNULL(c2.CategoryName, '') AS サブカテゴリ名1,
    e.CategoryCodeSub2 AS サブカテゴリコード2, c3.CategoryName AS サブカテゴリ名2,
    ISNULL(e.ModelCode, 1) AS 型式コード, ISNULL(md.Model, '') AS 型式名, ISNULL(e.SeqNo, 0) AS 型式内連番, e.LotNo AS 製造番号,
    ISNULL(e.SupplierCode, 1) AS 仕入先コード, ISNULL(s.SupplierName, '') AS 仕入先名, s.SupplierKana AS 仕入先カナ名,
    ISNULL(e.MakerCode, 1) AS メーカコード, ISNULL(mk.MakerName, '') AS メーカ名, mk.MakerKana AS カナメーカ名,
    ISNULL(e.ManagementPost, 1) AS 管理部署コード, ISNULL(p.PostName, '') AS 管理部署名
FROM M_Equipment e
    LEFT JOIN M_Maker mk ON mk.MakerCode = e.MakerCode
    LEFT JOIN M_Model md ON md.ModelCode = e.ModelCode
    LEFT JOIN M_Supplier s ON s.SupplierCode = e.SupplierCode
    LEFT JOIN M_Post p ON p.PostCode = e.ManagementPost
    LEFT JOIN M_Category c1 ON c1.CategoryCode = e.CategoryCode
    LEFT JOIN M_Category c2 ON c2.CategoryCode = e.CategoryCodeSub1
    LEFT JOIN M_Category c3 ON c3.CategoryCode = e.CategoryCodeSub2;
GO
CREATE PROCEDURE SP_GetAdditionalInfoCaption
AS
SELECT Value1, Value2, Value3, Value4, Value5, Value6, Value7, Value8, Value9, Value10 FROM M_AdditionalInfoCaption;
GO
CREATE PROCEDURE SP_AddNew_Equipment
    @EquipCode varchar(17),
    @EquipPict nvarchar(256),
    @EquipName nvarchar(50),
    @MakerCode smallint,
    @SupplierCode smallint,
    @CategoryCode varchar(4),
    @CategoryCodeSub1 varchar(4),
    @CategoryCodeSub2 varchar(4),
    @ModelCode int,
    @SeqNo smallint,
    @LotNo varchar(50),
    @ParentCode varchar(17),
    @BihinNo varchar(50),
    @SPD_CommodityCode varchar(8),
    @JANCode varchar(14),
    @ApprovalNo varchar(50),
    @CatalogCode smallint,
    @ArticleCode smallint,
    @ManagementPost smallint,
    @DispositionPost smallint,
    @CurrentPost smallint,
    @ClassDivCode smallint,
    @EXMainteDivCode smallint,
    @Capacitance nvarchar(50),
    @DateOfPurchase datetime,
    @PurchasePrice money,
    @FixedPrice money,
    @Buyer nvarchar(50),
    @RequestDocExistF bit,
    @DateOfRequest varchar(10),
    @RequestNo varchar(50),
    @ExRequestDocExistF bit,
    @DateOfExRequest varchar(10),
    @ExRequestNo varchar(50),
    @DateOfAbondonment datetime,
    @ManifestoExistF bit,
    @ManifestoNo varchar(50),
    @MainteContract bit,
    @MoneyOfMainte money,
    @PeriodicCheckB smallint,
    @OperationTime int,
    @TimeCode smallint,
    @PeriodicCheckA smallint,
    @LastCheckA int,
    @AssetCode smallint,
    @Life smallint,
    @StatusCode smallint,
    @MakerMaintenancing bit,
    @DateOfStatusStart datetime,
    @DateOfRegistration datetime,
    @UserCode smallint,
    @Memo nvarchar(256),
    @FacilityCode smallint,
    @MaintenanceUserCode smallint,
    @DateOfRentalLimit datetime
AS
INSERT INTO M_Equipment (EquipCode, EquipPict, EquipName, MakerCode, SupplierCode, CategoryCode, CategoryCodeSub1, CategoryCodeSub2, ModelCode, SeqNo, LotNo, ParentCode, BihinNo, SPD_CommodityCode, JANCode, ApprovalNo, CatalogCode, ArticleCode, ManagementPost, DispositionPost, CurrentPost, ClassDivCode, EXMainteDivCode, Capacitance, DateOfPurchase, PurchasePrice, FixedPrice, Buyer, RequestDocExistF, DateOfRequest, RequestNo, ExRequestDocExistF, DateOfExRequest, ExRequestNo, DateOfAbondonment, ManifestoExistF, ManifestoNo, MainteContract, MoneyOfMainte, PeriodicCheckB, OperationTime, TimeCode, PeriodicCheckA, LastCheckA, AssetCode, Life, StatusCode, MakerMaintenancing, DateOfStatusStart, DateOfRegistration, UserCode, Memo, FacilityCode, MaintenanceUserCode, DateOfRentalLimit)
VALUES (@EquipCode, @EquipPict, @EquipName, @MakerCode, @SupplierCode, @CategoryCode, @CategoryCodeSub1, @CategoryCodeSub2, @ModelCode, @SeqNo, @LotNo, @ParentCode, @BihinNo, @SPD_CommodityCode, @JANCode, @ApprovalNo, @CatalogCode, @ArticleCode, @ManagementPost, @DispositionPost, @CurrentPost, @ClassDivCode, @EXMainteDivCode, @Capacitance, @DateOfPurchase, @PurchasePrice, @FixedPrice, @Buyer, @RequestDocExistF, @DateOfRequest, @RequestNo, @ExRequestDocExistF, @DateOfExRequest, @ExRequestNo, @DateOfAbondonment, @ManifestoExistF, @ManifestoNo, @MainteContract, @MoneyOfMainte, @PeriodicCheckB, @OperationTime, @TimeCode, @PeriodicCheckA, @LastCheckA, @AssetCode, @Life, @StatusCode, @MakerMaintenancing, @DateOfStatusStart, @DateOfRegistration, @UserCode, @Memo, @FacilityCode, @MaintenanceUserCode, @DateOfRentalLimit);
RETURN 0;
GO
CREATE PROCEDURE SP_Update_Category_CurrentSeqNo @CategoryCode varchar(4)
AS
UPDATE M_Category SET CurrentSeqNo = CurrentSeqNo + 1 WHERE CategoryCode = @CategoryCode;
RETURN 0;
GO
CREATE PROCEDURE SP_Update_Model_CurrentSeqNo @MakerCode smallint, @ModelCode int, @CurrentSeqNo smallint
AS
UPDATE M_Model SET CurrentSeqNo = @CurrentSeqNo WHERE ModelCode = @ModelCode;
RETURN 0;
GO
CREATE PROCEDURE SP_SetStatus @EquipCode varchar(17), @Status smallint, @DateOfStatusStart datetime, @MaintenanceDivisionCode smallint,
    @AbandonmentReasonCode smallint, @ManagementPostCode smallint, @ManagementPostName nvarchar(40), @DispositionPostCode smallint,
    @DispositionPostName nvarchar(40), @DepartmentCode smallint, @DepartmentName nvarchar(50), @UserCode smallint, @Memo nvarchar(256),
    @DailyCheckID int
AS
INSERT INTO T_StatusHistory (EquipCode, StatusCode, DateOfStatusStart, MaintenanceDivisionCode, AbandonmentReasonCode, ManagementPostCode,
    ManagementPostName, DispositionPostCode, DispositionPostName, DepartmentCode, DepartmentName, UserCode, Memo, DailyCheckID)
VALUES (@EquipCode, @Status, @DateOfStatusStart, @MaintenanceDivisionCode, @AbandonmentReasonCode, @ManagementPostCode,
    @ManagementPostName, @DispositionPostCode, @DispositionPostName, @DepartmentCode, @DepartmentName, @UserCode, @Memo, @DailyCheckID);
UPDATE M_Equipment SET StatusCode = @Status, DateOfStatusStart = @DateOfStatusStart WHERE EquipCode = @EquipCode;
RETURN 0;
GO
CREATE PROCEDURE SP_Update_AdditionalInfoValue @EquipNo varchar(17), @Value1 nvarchar(256), @Value2 nvarchar(256), @Value3 nvarchar(256),
    @Value4 nvarchar(256), @Value5 nvarchar(256), @Value6 nvarchar(256), @Value7 nvarchar(256), @Value8 nvarchar(256),
    @Value9 nvarchar(256), @Value10 nvarchar(256)
AS
DELETE FROM T_AdditionalInfoValue WHERE EquipCode = @EquipNo;
INSERT INTO T_AdditionalInfoValue (EquipCode, Value1, Value2, Value3, Value4, Value5, Value6, Value7, Value8, Value9, Value10)
VALUES (@EquipNo, @Value1, @Value2, @Value3, @Value4, @Value5, @Value6, @Value7, @Value8, @Value9, @Value10);
RETURN 0;
GO
