-- MariaDB schema of the POS database that POSExportDataToOtherSystem reads and writes (utf8mb4).
-- Load it into an empty database: mariadb pos < db/schema.sql
-- Table names are spelled exactly as the VB code spells them: on Linux with
-- lower_case_table_names=0 they are case-sensitive (note the lower-case paybyvoucher / voucherdetail).
-- No TINYINT(1)/BOOLEAN anywhere: MySql.Data returns TINYINT(1) as System.Boolean by default,
-- which breaks VB comparisons such as  Rows(0)("SendStockOnlyReceipt") = 1  (True -> -1).
-- DummySaleSummary and DummyDocType are NOT here: the code drops and creates them itself.

SET NAMES utf8mb4;

-- ===================== core POS tables (expected to exist) =====================

CREATE TABLE ProductLevel (
  ProductLevelID            INT          NOT NULL,
  ProductLevelCode          VARCHAR(50)  NULL,
  ProductLevelName          VARCHAR(200) NOT NULL DEFAULT '',
  ProductLevelOrder         INT          NOT NULL DEFAULT 0,
  IsShop                    TINYINT      NOT NULL DEFAULT 1,
  MasterShop                TINYINT      NOT NULL DEFAULT 0,
  Deleted                   TINYINT      NOT NULL DEFAULT 0,
  DisplayReceiptVATableType INT          NOT NULL DEFAULT 1,
  PRIMARY KEY (ProductLevelID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ComputerName (
  ComputerID         INT          NOT NULL,
  ComputerName       VARCHAR(100) NOT NULL DEFAULT '',   -- read only via FrontUtil POSComputerProperty
  RegistrationNumber VARCHAR(50)  NULL,
  PRIMARY KEY (ComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE CompanyProfile (
  CompanyID      INT          NOT NULL,                  -- joined to OrderTransaction.ShopID
  AccountingCode VARCHAR(100) NOT NULL DEFAULT '',        -- 'Branch|Production|IDN|ComID'
  PRIMARY KEY (CompanyID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE Property (
  ID              INT NOT NULL,                           -- row ID=1 must exist
  FrontSystemType INT NOT NULL DEFAULT 0,
  PRIMARY KEY (ID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ProgramPropertyValue (
  ProgramTypeID     INT          NOT NULL,
  PropertyID        INT          NOT NULL,
  KeyID             INT          NOT NULL,
  PropertyValue     INT          NULL,
  PropertyTextValue VARCHAR(255) NULL,
  PRIMARY KEY (ProgramTypeID, PropertyID, KeyID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE DocumentType (
  DocumentTypeID     INT          NOT NULL,
  ShopID             INT          NOT NULL DEFAULT 0,
  ComputerID         INT          NOT NULL DEFAULT 0,
  LangID             INT          NOT NULL DEFAULT 1,
  DocumentTypeName   VARCHAR(100) NOT NULL DEFAULT '',
  DocumentTypeHeader VARCHAR(50)  NULL,                  -- <=50: copied into DummyDocType.varchar(50)
  ShowOnSearch       TINYINT      NOT NULL DEFAULT 1,
  MovementInStock    INT          NOT NULL DEFAULT 0,
  PRIMARY KEY (DocumentTypeID, ShopID, ComputerID, LangID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE OrderTransaction (
  TransactionID         INT           NOT NULL,
  ComputerID            INT           NOT NULL,
  ShopID                INT           NOT NULL,
  SaleDate              DATE          NOT NULL,
  DocType               INT           NOT NULL,           -- 8 = POS receipt; 35, 37 also handled
  CloseComputerID       INT           NOT NULL DEFAULT 0,
  SessionID             INT           NOT NULL DEFAULT 0,
  ReceiptYear           INT           NOT NULL DEFAULT 0,
  ReceiptMonth          INT           NOT NULL DEFAULT 0,
  ReceiptID             INT           NOT NULL DEFAULT 0,
  TransactionStatusID   INT           NOT NULL,           -- 2 = paid; 5 = void (AOT); 11 in stock export
  PaidTime              DATETIME      NULL,
  VoidTime              DATETIME      NULL,
  VoidReason            VARCHAR(255)  NULL,
  VATPercent            DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceChargePercent  DECIMAL(18,4) NOT NULL DEFAULT 0,
  TransactionVAT        DECIMAL(18,4) NOT NULL DEFAULT 0,
  TransactionVATable    DECIMAL(18,4) NOT NULL DEFAULT 0,
  TransactionExcludeVAT DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceCharge         DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceChargeVAT      DECIMAL(18,4) NOT NULL DEFAULT 0,
  MemberID              INT           NOT NULL DEFAULT 0,   -- 0 = no member (BuzzeBee stand-in)
  PRIMARY KEY (TransactionID, ComputerID),
  KEY ix_ot_saledate_shop (SaleDate, ShopID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE OrderDetail (
  TransactionID       INT           NOT NULL,
  ComputerID          INT           NOT NULL,
  OrderDetailID       INT           NOT NULL,
  ProductID           INT           NOT NULL DEFAULT 0,   -- 0 = free-text item
  OtherFoodName       VARCHAR(255)  NOT NULL DEFAULT '',
  OtherProductGroupID INT           NOT NULL DEFAULT 0,
  Amount              DECIMAL(18,4) NOT NULL DEFAULT 0,
  Price               DECIMAL(18,4) NOT NULL DEFAULT 0,
  OrderStatusID       INT           NOT NULL,             -- 3 (and 4) = voided line
  ProductSetType      INT           NOT NULL DEFAULT 0,   -- signed: -1,-3,-4 used
  VATType             INT           NOT NULL DEFAULT 1,   -- 0 none, 1 incl., 2 excl.
  HasServiceCharge    TINYINT       NOT NULL DEFAULT 0,
  SaleMode            INT           NOT NULL DEFAULT 1,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE OrderDiscountDetail (
  TransactionID    INT           NOT NULL,
  ComputerID       INT           NOT NULL,
  OrderDetailID    INT           NOT NULL,
  TotalPrice       DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalRetailPrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  SalePrice        DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE PayType (
  TypeID                 INT           NOT NULL,
  PayType                VARCHAR(100)  NOT NULL DEFAULT '',
  DisplayName            VARCHAR(100)  NULL,
  PayTypeCode            VARCHAR(50)   NOT NULL DEFAULT '',
  PrepaidDiscountPercent DECIMAL(18,4) NOT NULL DEFAULT 0,
  IsVAT                  TINYINT       NOT NULL DEFAULT 0,
  IsSale                 TINYINT       NOT NULL DEFAULT 0,
  IsOtherReceipt         TINYINT       NOT NULL DEFAULT 0,
  PRIMARY KEY (TypeID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE PayDetail (
  TransactionID INT           NOT NULL,
  ComputerID    INT           NOT NULL,
  PayDetailID   INT           NOT NULL,
  PayTypeID     INT           NOT NULL,
  Amount        DECIMAL(18,4) NOT NULL DEFAULT 0,
  CreditCardNo  VARCHAR(50)   NOT NULL DEFAULT '',
  IsFromEDC     TINYINT       NOT NULL DEFAULT 0,
  ChequeNumber  VARCHAR(50)   NULL,
  CreditCardType INT          NOT NULL DEFAULT 0,         -- -> CreditCardType.CCTypeID (POSCalculateDataForExport)
  PRIMARY KEY (TransactionID, ComputerID, PayDetailID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- The front program's tables of sales not yet moved to the ones above, of the same shape; read by
-- POSCalculateDataForExport and the BuzzeBee stand-in when isFrontTable.
CREATE TABLE OrderTransactionFront LIKE OrderTransaction;
CREATE TABLE OrderDetailFront LIKE OrderDetail;
CREATE TABLE OrderDiscountDetailFront LIKE OrderDiscountDetail;
CREATE TABLE PayDetailFront LIKE PayDetail;

CREATE TABLE CreditCardType (
  CCTypeID       INT          NOT NULL,
  CreditCardType VARCHAR(100) NULL,                       -- a NAME here; an ID in Export_Sale_PaymentDetail
  PRIMARY KEY (CCTypeID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE Products (
  ProductID     INT          NOT NULL,
  ProductCode   VARCHAR(50)  NOT NULL DEFAULT '',
  ProductName   VARCHAR(255) NOT NULL DEFAULT '',
  ProductName1  VARCHAR(255) NOT NULL DEFAULT '',
  ProductDeptID INT          NOT NULL DEFAULT 0,
  PRIMARY KEY (ProductID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ProductDept (
  ProductDeptID   INT          NOT NULL,
  ProductDeptCode VARCHAR(50)  NULL,
  ProductDeptName VARCHAR(255) NULL,
  ProductGroupID  INT          NOT NULL DEFAULT 0,
  PRIMARY KEY (ProductDeptID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ProductGroup (
  ProductGroupID   INT          NOT NULL,
  ProductGroupCode VARCHAR(50)  NOT NULL DEFAULT '',
  ProductGroupName VARCHAR(255) NOT NULL DEFAULT '',
  Deleted          TINYINT      NOT NULL DEFAULT 0,
  PRIMARY KEY (ProductGroupID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE paybyvoucher (
  TransactionID INT NOT NULL,
  ComputerID    INT NOT NULL,
  VoucherTypeID INT NOT NULL,
  KEY ix_pbv_trans (TransactionID, ComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE voucherdetail (
  VoucherTypeID INT         NOT NULL,
  PromoCode     VARCHAR(50) NULL,                         -- optional: code checks Columns.Contains("PromoCode")
  KEY ix_vd_type (VoucherTypeID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE PromotionPriceGroup (
  PriceGroupID       INT          NOT NULL,
  PromotionCode      VARCHAR(50)  NULL,
  PromotionPriceName VARCHAR(255) NULL,
  PRIMARY KEY (PriceGroupID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE OrderPromotionDiscountDetail (
  TransactionID INT           NOT NULL,
  ComputerID    INT           NOT NULL,
  PriceGroupID  INT           NOT NULL,
  DiscountPrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  KEY ix_opdd_trans (TransactionID, ComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE Staffs (                                    -- read by POSMemberStaff.GetStaffDetail
  StaffID     INT         NOT NULL,
  StaffCode   VARCHAR(50) NOT NULL DEFAULT '',
  StaffRoleID INT         NOT NULL DEFAULT 0,
  PRIMARY KEY (StaffID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- ----- inventory documents (SaleStockMaterialSQL) -----

CREATE TABLE Document (
  DocumentID     INT  NOT NULL,
  ShopID         INT  NOT NULL,
  DocumentTypeID INT  NOT NULL,
  ProductLevelID INT  NOT NULL,
  DocumentDate   DATE NOT NULL,
  DocumentStatus INT  NOT NULL DEFAULT 0,
  PRIMARY KEY (DocumentID, ShopID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE DocDetail (
  DocumentID      INT           NOT NULL,
  ShopID          INT           NOT NULL,
  ProductID       INT           NOT NULL,                 -- holds a MaterialID
  UnitSmallAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  KEY ix_dd_doc (DocumentID, ShopID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE Materials (
  MaterialID   INT          NOT NULL,
  MaterialCode VARCHAR(50)  NOT NULL DEFAULT '',
  MaterialName VARCHAR(255) NOT NULL DEFAULT '',
  PRIMARY KEY (MaterialID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE PaymentTypeMaterialDocument (
  SaleDocumentTypeID INT NOT NULL,                       -- both joined into an IN (...) list
  VoidDocumentTypeID INT NOT NULL
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- ===================== Export_Sale_* (filled by POSCalculateDataForExport, outside this repo) =====================

CREATE TABLE Export_Sale_OrderTransaction (
  TransactionID             INT           NOT NULL,
  ComputerID                INT           NOT NULL,
  CloseComputerID           INT           NOT NULL DEFAULT 0,
  SaleDate                  DATE          NOT NULL,
  ReceiptNo                 VARCHAR(50)   NOT NULL DEFAULT '',
  TotalRetailPrice          DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalRetailPriceBeforeVAT DECIMAL(18,4) NOT NULL DEFAULT 0,
  DiscountPrice             DECIMAL(18,4) NOT NULL DEFAULT 0,
  DiscountPriceBeforeVAT    DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceCharge             DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceChargeBeforeVAT    DECIMAL(18,4) NOT NULL DEFAULT 0,
  TransactionVAT            DECIMAL(18,4) NOT NULL DEFAULT 0,
  ReceiptSalePrice          DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE Export_Sale_OrderDetail (
  TransactionID             INT           NOT NULL,
  ComputerID                INT           NOT NULL,
  OrderDetailID             INT           NOT NULL,
  ProductID                 INT           NOT NULL DEFAULT 0,
  ProductCode               VARCHAR(50)   NOT NULL DEFAULT '',
  ProductName               VARCHAR(255)  NOT NULL DEFAULT '',
  Amount                    DECIMAL(18,4) NOT NULL DEFAULT 0,
  ProductSetType            INT           NOT NULL DEFAULT 0,
  VATType                   INT           NOT NULL DEFAULT 1,
  HasServiceCharge          TINYINT       NOT NULL DEFAULT 0,
  OrderStatusID             INT           NOT NULL DEFAULT 1,
  TotalRetailPrice          DECIMAL(18,4) NOT NULL DEFAULT 0,
  DiscountPrice             DECIMAL(18,4) NOT NULL DEFAULT 0,
  SalePrice                 DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceCharge             DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalRetailPriceBeforeVAT DECIMAL(18,4) NOT NULL DEFAULT 0,
  DiscountPriceBeforeVAT    DECIMAL(18,4) NOT NULL DEFAULT 0,
  SalePriceBeforeVAT        DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceChargeBeforeVAT    DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalRetailPriceVAT       DECIMAL(18,4) NOT NULL DEFAULT 0,
  DiscountPriceVAT          DECIMAL(18,4) NOT NULL DEFAULT 0,
  SalePriceVAT              DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceChargeVAT          DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE Export_Sale_PaymentDetail (
  TransactionID  INT           NOT NULL,
  ComputerID     INT           NOT NULL,
  PayDetailID    INT           NOT NULL,
  PayTypeID      INT           NOT NULL,
  PayPrice       DECIMAL(18,4) NOT NULL DEFAULT 0,
  CreditCardType INT           NOT NULL DEFAULT 0,        -- an ID -> CreditCardType.CCTypeID
  PRIMARY KEY (TransactionID, ComputerID, PayDetailID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- ===================== add-on tables owned by this module (never created by the code) =====================

CREATE TABLE ExportSaleToAOT_ShopSetting (
  ProductLevelID       INT          NOT NULL,
  CompanyCode          VARCHAR(100) NULL,
  ShopCode             VARCHAR(100) NULL,
  RCServerURL          VARCHAR(100) NULL,
  SendStockOnlyReceipt TINYINT      NOT NULL DEFAULT 1,
  KeepSendLogMonth     INT          NOT NULL DEFAULT 6,
  UpdateStaffID        INT          NOT NULL DEFAULT 0,
  UpdateDate           DATETIME     NULL,
  PRIMARY KEY (ProductLevelID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ExportSaleToAOT_TerminalSetting (
  ComputerID    INT          NOT NULL,
  POSID         VARCHAR(100) NULL,
  POSName       VARCHAR(100) NULL,
  POSIPAddress  VARCHAR(100) NULL,
  MACAddress    VARCHAR(100) NULL,
  UpdateStaffID INT          NOT NULL DEFAULT 0,
  UpdateDate    DATETIME     NULL,
  PRIMARY KEY (ComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ExportSaleToAOT_RCForTransaction (
  TransactionID       INT          NOT NULL,
  ComputerID          INT          NOT NULL,
  TransactionStatusID INT          NOT NULL,
  RCCode              VARCHAR(100) NOT NULL DEFAULT '',
  RCDate              DATE         NULL,
  RefNo               INT          NOT NULL DEFAULT 0,
  InsertDateTime      DATETIME     NULL,
  PRIMARY KEY (TransactionID, ComputerID, TransactionStatusID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ExportSaleToAOT_MaxAOTRefNo (
  ComputerID INT  NOT NULL,
  RefDate    DATE NOT NULL,
  MaxRefNo   INT  NOT NULL DEFAULT 0,
  PRIMARY KEY (ComputerID, RefDate)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ExportSaleToAOT_SendDataLog (
  ShopID             INT          NOT NULL,
  SaleDate           DATE         NOT NULL,
  SendDataType       INT          NOT NULL,               -- 1 login, 2 request RC, 3 confirm RC, 4 logout
  Status             VARCHAR(255) NULL,
  Message            TEXT         NULL,
  ErrorStatus        VARCHAR(255) NULL,
  ErrorMessage       TEXT         NULL,
  RCServerURL        VARCHAR(255) NULL,
  RCServerStatus     VARCHAR(255) NULL,
  POSRegisterStatus  VARCHAR(255) NULL,
  ForTransactionID   INT          NOT NULL DEFAULT 0,
  ForComputerID      INT          NOT NULL DEFAULT 0,
  RCCode             VARCHAR(100) NULL,
  SendFromComputerID INT          NOT NULL DEFAULT 0,
  InsertDateTime     DATETIME     NULL,
  KEY ix_aotlog_shop_date (ShopID, SaleDate)              -- append-only log: no key in the code
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ExportDataToAirport_SaleHeader (
  TransactionID             INT           NOT NULL,
  ComputerID                INT           NOT NULL,
  ShopID                    INT           NOT NULL,
  SaleDate                  DATE          NOT NULL,
  ReceiptNumber             VARCHAR(50)   NOT NULL DEFAULT '',
  TotalRetailPriceBeforeVAT DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalRetailPriceVAT       DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalRetailPrice          DECIMAL(18,4) NOT NULL DEFAULT 0,
  DiscountExcludeVAT        DECIMAL(18,4) NOT NULL DEFAULT 0,
  DiscountIncludeVAT        DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceCharge             DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID),
  KEY ix_apsh_shop_date (ShopID, SaleDate)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ExportDataToAirport_SaleDetail (
  TransactionID             INT           NOT NULL,
  ComputerID                INT           NOT NULL,
  DetailID                  INT           NOT NULL,
  ShopID                    INT           NOT NULL,
  SaleDate                  DATE          NOT NULL,
  ReceiptNumber             VARCHAR(50)   NOT NULL DEFAULT '',
  ProductCode               VARCHAR(50)   NOT NULL DEFAULT '',
  ProductName               VARCHAR(255)  NOT NULL DEFAULT '',
  Amount                    DECIMAL(18,4) NOT NULL DEFAULT 0,
  PricePerUnitBeforeVAT     DECIMAL(18,4) NOT NULL DEFAULT 0,
  PricePerUnitAfterVAT      DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalRetailPriceBeforeVAT DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalRetailPriceVAT       DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalRetailPrice          DECIMAL(18,4) NOT NULL DEFAULT 0,
  DiscountExcludeVAT        DECIMAL(18,4) NOT NULL DEFAULT 0,
  DiscountIncludeVAT        DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceCharge             DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, DetailID),
  KEY ix_apsd_shop_date (ShopID, SaleDate)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ExportSaleToAirportShopSetting (            -- sic: no underscore (ExportSaleForGardeVex.vb:151)
  ProductLevelID       INT         NOT NULL,
  ShopCodeToTextFile   VARCHAR(50) NULL,
  BranchCodeToTextFile VARCHAR(50) NULL,
  PRIMARY KEY (ProductLevelID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ExportSaleToAirport_PaymentPromoCode (
  PayTypeID        INT         NOT NULL,
  AirportPromoCode VARCHAR(50) NULL,
  PRIMARY KEY (PayTypeID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ExportInvOnCloud_ConfigSetting (            -- only the first row is read
  BrandCode                      VARCHAR(50) NULL,
  CSVDelimeterString             VARCHAR(10) NULL,
  QtyFormat                      VARCHAR(50) NULL,
  PriceFormat                    VARCHAR(50) NULL,
  DateFormat                     VARCHAR(50) NULL,
  DateTimeFormat                 VARCHAR(50) NULL,
  ExportIncludeHeader            INT         NOT NULL DEFAULT 0,
  DefaultDocumentTypeMappingCode VARCHAR(50) NULL
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE ExportInvOnCloud_MappingDocumentType (
  DocumentTypeID INT         NOT NULL,
  MappingCode    VARCHAR(50) NULL,
  PRIMARY KEY (DocumentTypeID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE TELRETRO_ExportTextFile_MappingShop (
  ProductLevelID INT          NOT NULL,
  CompanyCode    VARCHAR(10)  NULL,
  ShopCode       VARCHAR(5)   NULL,
  ShopName       VARCHAR(100) NULL,
  PRIMARY KEY (ProductLevelID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE TELRETRO_ExportTextFile_MappingProductGroup (
  ProductGroupID           INT        NOT NULL,            -- signed: -1 = VAT, -2 = service charge
  TELRETROProductGroupCode VARCHAR(5) NULL,
  PRIMARY KEY (ProductGroupID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE TELRETRO_ExportTextFile_MappingPayType (
  PayTypeID           INT        NOT NULL,
  TELRETROPaymentCode VARCHAR(5) NULL,
  PRIMARY KEY (PayTypeID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE TELRETRO_PaymentInfo (                      -- used only by GetExportDataToTELRETRO_Old
  TransactionID   INT           NOT NULL,
  ComputerID      INT           NOT NULL,
  ReceiptNo       VARCHAR(50)   NULL,                    -- ambiguous: could equally be OrderTransaction's
  ReceiptPayPrice DECIMAL(18,4) NOT NULL DEFAULT 0,      -- ambiguous: could equally be OrderTransaction's
  PaymentCode     VARCHAR(50)   NULL,
  CustomerCode    VARCHAR(50)   NULL,
  PRIMARY KEY (TransactionID, ComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;
