-- POSSessionModule: fixed tables the SQL in src/ uses (shared/schema-notes.md section 1) plus the host's state tables.
SET NAMES utf8mb4;

-- Sessions and end of day
CREATE TABLE IF NOT EXISTS Session (
  SessionID int NOT NULL,
  ComputerID int NOT NULL,
  ProductLevelID int NOT NULL DEFAULT 0,
  SessionDate date NOT NULL,
  OpenStaffID int NOT NULL DEFAULT 0,
  CloseStaffID int NOT NULL DEFAULT 0,
  OpenSessionDateTime datetime NULL,
  CloseSessionDateTime datetime NULL,
  OpenSessionAmount decimal(18,4) NOT NULL DEFAULT 0,
  CloseSessionAmount decimal(18,4) NOT NULL DEFAULT 0,
  IsEndDaySession tinyint NOT NULL DEFAULT 0,
  SessionUpdateDate datetime NULL,
  CashShortOver decimal(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (SessionID, ComputerID),
  KEY (SessionDate, ProductLevelID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS SessionEndDayDetail (
  SessionDate date NOT NULL,
  ProductLevelID int NOT NULL,
  IsEndDay tinyint NOT NULL DEFAULT 0,
  EndDayStaffID int NOT NULL DEFAULT 0,
  EndDayDateTime datetime NULL,
  EndDayComputerID int NOT NULL DEFAULT 0,
  TotalReceipt int NOT NULL DEFAULT 0,
  TotalPayPrice decimal(18,4) NOT NULL DEFAULT 0,
  CloneTotalReceipt int NOT NULL DEFAULT 0,
  CloneTotalPayPrice decimal(18,4) NOT NULL DEFAULT 0,
  CloneTotalDiffPayPrice decimal(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (SessionDate, ProductLevelID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS SessionTerminalEndDayDetail (
  SessionDate date NOT NULL,
  ProductLevelID int NOT NULL,
  FromComputerID int NOT NULL,
  IsEndDay tinyint NOT NULL DEFAULT 0,
  PRIMARY KEY (SessionDate, ProductLevelID, FromComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS SessionMelvilorDailyDetail (
  SessionDate date NOT NULL,
  ProductLevelID int NOT NULL,
  CashAmount decimal(18,4) NOT NULL DEFAULT 0,
  EDC_BBL_Visa decimal(18,4) NOT NULL DEFAULT 0,
  EDC_BBL_Master decimal(18,4) NOT NULL DEFAULT 0,
  EDC_BBL_AMex decimal(18,4) NOT NULL DEFAULT 0,
  EDC_BBL_Other decimal(18,4) NOT NULL DEFAULT 0,
  EDC_Kasikorn_Visa decimal(18,4) NOT NULL DEFAULT 0,
  EDC_Kasikorn_Master decimal(18,4) NOT NULL DEFAULT 0,
  EDC_Kasikorn_AMex decimal(18,4) NOT NULL DEFAULT 0,
  EDC_Kasikorn_Other decimal(18,4) NOT NULL DEFAULT 0,
  TipAmount decimal(18,4) NOT NULL DEFAULT 0,
  TipPerson int NOT NULL DEFAULT 0,
  Remark varchar(255) NULL,
  UpdateDate datetime NULL,
  UpdateStaffID int NOT NULL DEFAULT 0,
  PRIMARY KEY (SessionDate, ProductLevelID)
) DEFAULT CHARSET=utf8mb4;

-- Bank-deposit accounting (reader names AccountReference/DepositStaffID; the UPDATE's AccountInfomation/DespositStaffID are left out)
CREATE TABLE IF NOT EXISTS SessionBankAccountDetail (
  AccountID int NOT NULL,
  AccountShopID int NOT NULL,
  SubAccountID int NOT NULL DEFAULT 0,
  AccountDate date NOT NULL,
  AmountInAccount decimal(18,4) NOT NULL DEFAULT 0,
  AmountToBankInAccount decimal(18,4) NOT NULL DEFAULT 0,
  AdjustAmount decimal(18,4) NOT NULL DEFAULT 0,
  AdjustCashChange decimal(18,4) NOT NULL DEFAULT 0,
  AccountFee decimal(18,4) NOT NULL DEFAULT 0,
  AmountFromSale decimal(18,4) NOT NULL DEFAULT 0,
  AmountFromCashIn decimal(18,4) NOT NULL DEFAULT 0,
  AmountFromCashOut decimal(18,4) NOT NULL DEFAULT 0,
  IsMultipleSession tinyint NOT NULL DEFAULT 0,
  SessionAccountStatus int NOT NULL DEFAULT 0,
  SessionUpdateDate datetime NULL,
  AccountBankID int NOT NULL DEFAULT 0,
  AccountReference varchar(255) NULL,
  DepositStaffID int NOT NULL DEFAULT 0,
  DepositDateTime datetime NULL,
  DepositNote varchar(255) NULL,
  PRIMARY KEY (AccountID, AccountShopID, SubAccountID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS SessionBankAccountLink (
  AccountID int NOT NULL,
  AccountShopID int NOT NULL,
  SessionID int NOT NULL,
  ComputerID int NOT NULL,
  PRIMARY KEY (AccountID, AccountShopID, SessionID, ComputerID),
  KEY (SessionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS SessionAdjustAmountInAccount (
  SessionID int NOT NULL,
  ComputerID int NOT NULL,
  AdjustAmount decimal(18,4) NOT NULL DEFAULT 0,
  KEY (SessionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS DepositBank (
  BankID int NOT NULL,
  BankName varchar(100) NOT NULL DEFAULT '',
  BankAccountNo varchar(50) NOT NULL DEFAULT '',
  BankDesp varchar(255) NOT NULL DEFAULT '',
  Deleted tinyint NOT NULL DEFAULT 0,
  PRIMARY KEY (BankID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS DepositShopBank (
  BankID int NOT NULL,
  ShopID int NOT NULL,
  DefaultBank tinyint NOT NULL DEFAULT 0,
  PRIMARY KEY (BankID, ShopID)
) DEFAULT CHARSET=utf8mb4;

-- Shop, terminal, staff, products (ProductLevel and ComputerName also carry the host's property columns)
CREATE TABLE IF NOT EXISTS ProductLevel (
  ProductLevelID int NOT NULL,
  ProductLevelCode varchar(50) NOT NULL DEFAULT '',
  ProductLevelName varchar(100) NOT NULL DEFAULT '',
  ShopType int NOT NULL DEFAULT 1,
  HasBankAccountFeature tinyint NOT NULL DEFAULT 0,
  PrintStockOnlyInSession tinyint NOT NULL DEFAULT 0,
  AccountingCode varchar(50) NULL,
  DisplayReceiptVATableType tinyint NOT NULL DEFAULT 0,
  PRIMARY KEY (ProductLevelID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS ComputerName (
  ComputerID int NOT NULL,
  ComputerName varchar(100) NOT NULL DEFAULT '',
  POSFunction int NOT NULL DEFAULT 0,
  RegistrationNumber varchar(50) NULL,
  CanChangeTransactionDate tinyint NOT NULL DEFAULT 0,
  IsTouchScreen tinyint NOT NULL DEFAULT 0,
  PRIMARY KEY (ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS ComputerAccess (
  ComputerID int NOT NULL,
  ProductLevelID int NOT NULL,
  PRIMARY KEY (ComputerID, ProductLevelID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS Staffs (
  StaffID int NOT NULL,
  StaffCode varchar(50) NOT NULL DEFAULT '',
  StaffFirstName varchar(100) NOT NULL DEFAULT '',
  StaffLastName varchar(100) NOT NULL DEFAULT '',
  PRIMARY KEY (StaffID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS ProductGroup (
  ProductGroupID int NOT NULL,
  ProductGroupCode varchar(50) NOT NULL DEFAULT '',
  ProductGroupName varchar(100) NOT NULL DEFAULT '',
  ProductGroupOrdering int NOT NULL DEFAULT 0,
  PrintDeptForSession tinyint NOT NULL DEFAULT 0,
  DisplayInSession tinyint NOT NULL DEFAULT 1,
  PRIMARY KEY (ProductGroupID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS ProductDept (
  ProductDeptID int NOT NULL,
  ProductGroupID int NOT NULL DEFAULT 0,
  ProductDeptName varchar(100) NOT NULL DEFAULT '',
  ProductDeptOrdering int NOT NULL DEFAULT 0,
  PrintProductForSession tinyint NOT NULL DEFAULT 0,
  PRIMARY KEY (ProductDeptID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS Products (
  ProductID int NOT NULL,
  ProductDeptID int NOT NULL DEFAULT 0,
  ProductName varchar(100) NOT NULL DEFAULT '',
  ProductOrdering int NOT NULL DEFAULT 0,
  PRIMARY KEY (ProductID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS MappingSessionDataGroupCodeType (
  MappingTypeID int NOT NULL,
  DisplayName varchar(100) NOT NULL DEFAULT '',
  PRIMARY KEY (MappingTypeID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS MappingSessionDataGroupCode (
  MappingTypeID int NOT NULL,
  GroupCode varchar(50) NOT NULL,
  PRIMARY KEY (MappingTypeID, GroupCode)
) DEFAULT CHARSET=utf8mb4;

-- Closed sales
CREATE TABLE IF NOT EXISTS OrderTransaction (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  SessionID int NOT NULL DEFAULT 0,
  CloseComputerID int NOT NULL DEFAULT 0,
  ShopID int NOT NULL DEFAULT 0,
  SaleDate date NOT NULL,
  TransactionStatusID int NOT NULL DEFAULT 0,
  IsFromOtherTransaction tinyint NOT NULL DEFAULT 0,
  PaidStaffID int NOT NULL DEFAULT 0,
  NoCustomer int NOT NULL DEFAULT 0,
  NoPrintBillDetail int NOT NULL DEFAULT 0,
  MemberPriceGroupID int NOT NULL DEFAULT 0,
  StaffPriceGroupID int NOT NULL DEFAULT 0,
  DocType int NOT NULL DEFAULT 0,
  ReceiptYear int NOT NULL DEFAULT 0,
  ReceiptMonth tinyint NOT NULL DEFAULT 0,
  ReceiptID int NOT NULL DEFAULT 0,
  SaleMode int NOT NULL DEFAULT 1,
  OtherAmountDiscount decimal(18,4) NOT NULL DEFAULT 0,
  OtherPercentDiscount decimal(5,2) NOT NULL DEFAULT 0,
  TransactionVATable decimal(18,4) NOT NULL DEFAULT 0,
  TransactionVAT decimal(18,6) NOT NULL DEFAULT 0,
  TransactionExcludeVAT decimal(18,4) NOT NULL DEFAULT 0,
  TransactionExemptVAT decimal(18,4) NOT NULL DEFAULT 0,
  ServiceCharge decimal(18,4) NOT NULL DEFAULT 0,
  ServiceChargeVAT decimal(18,4) NOT NULL DEFAULT 0,
  ServiceChargePercent decimal(5,2) NOT NULL DEFAULT 0,
  VATPercent decimal(5,2) NOT NULL DEFAULT 0,
  ReceiptPayPrice decimal(18,4) NOT NULL DEFAULT 0,
  ReceiptSalePrice decimal(18,4) NOT NULL DEFAULT 0,
  ReceiptDiscount decimal(18,4) NOT NULL DEFAULT 0,
  OtherIncome decimal(18,4) NOT NULL DEFAULT 0,
  OtherIncomeVAT decimal(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID),
  KEY (SessionID, CloseComputerID),
  KEY (SaleDate, ShopID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS OrderDetail (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  OrderDetailID int NOT NULL,
  ProductID int NOT NULL DEFAULT 0,
  OtherFoodName varchar(50) NULL,
  OtherProductGroupID int NOT NULL DEFAULT 0,
  Amount decimal(10,4) NOT NULL DEFAULT 0,
  ProductSetType int NOT NULL DEFAULT 0,
  SaleMode int NOT NULL DEFAULT 1,
  PromotionPriceID int NOT NULL DEFAULT 0,
  PromotionNPriceID int NOT NULL DEFAULT 0,
  OrderStatusID int NOT NULL DEFAULT 1,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS OrderDiscountDetail (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  OrderDetailID int NOT NULL,
  MemberDiscount decimal(18,4) NOT NULL DEFAULT 0,
  StaffDiscount decimal(18,4) NOT NULL DEFAULT 0,
  CouponDiscount decimal(18,4) NOT NULL DEFAULT 0,
  VoucherDiscount decimal(18,4) NOT NULL DEFAULT 0,
  OtherPercentDiscount decimal(18,4) NOT NULL DEFAULT 0,
  EachProductOtherDiscount decimal(18,4) NOT NULL DEFAULT 0,
  PricePromotionDiscount decimal(18,4) NOT NULL DEFAULT 0,
  TotalPrice decimal(18,4) NOT NULL DEFAULT 0,
  SalePrice decimal(18,4) NOT NULL DEFAULT 0,
  TotalRetailPrice decimal(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS OrderPromotionDiscountDetail (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  OrderDetailID int NOT NULL,
  PriceGroupID int NOT NULL DEFAULT 0,
  DiscountNo int NOT NULL DEFAULT 0,
  CalculateOrder int NOT NULL DEFAULT 0,
  DiscountPrice decimal(18,4) NOT NULL DEFAULT 0,
  OtherPercentDiscount decimal(5,2) NOT NULL DEFAULT 0,
  KEY (TransactionID, ComputerID, OrderDetailID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS OrderTransactionOtherIncomeDetail (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  IncomeTypeID int NOT NULL DEFAULT 0,
  Income decimal(18,4) NOT NULL DEFAULT 0,
  IncomeVAT decimal(18,4) NOT NULL DEFAULT 0,
  IncomeStatus int NOT NULL DEFAULT 0,
  IncomeAmount decimal(18,4) NOT NULL DEFAULT 1,
  KEY (TransactionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS OtherIncomeType (
  IncomeTypeID int NOT NULL,
  DisplayName varchar(100) NOT NULL DEFAULT '',
  PRIMARY KEY (IncomeTypeID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS PickTransactionDetail (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  DocType int NOT NULL DEFAULT 0,
  ReceiptYear int NOT NULL DEFAULT 0,
  ReceiptMonth tinyint NOT NULL DEFAULT 0,
  ReceiptID int NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS HistoryOfCreateTransactionFromVoidTransaction (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  FromVoidTransactionID int NOT NULL DEFAULT 0,
  FromVoidComputerID int NOT NULL DEFAULT 0,
  KEY (TransactionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

-- Open (unfinished) bills
CREATE TABLE IF NOT EXISTS OrderTransactionFront (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  ShopID int NOT NULL DEFAULT 0,
  SaleDate date NOT NULL,
  TransactionStatusID int NOT NULL DEFAULT 1,
  NoCustomer int NOT NULL DEFAULT 0,
  ReceiptID int NOT NULL DEFAULT 0,
  ReceiptPayPrice decimal(18,4) NOT NULL DEFAULT 0,
  TransactionExcludeVAT decimal(18,4) NOT NULL DEFAULT 0,
  ServiceCharge decimal(18,4) NOT NULL DEFAULT 0,
  ServiceChargeVAT decimal(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS OrderDetailFront (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  OrderDetailID int NOT NULL,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS OrderDetailPriceCalculateTemp (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  OrderID int NOT NULL,
  CalculatePrice decimal(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, OrderID)
) DEFAULT CHARSET=utf8mb4;

-- Payments
CREATE TABLE IF NOT EXISTS PayType (
  TypeID int NOT NULL,
  PayType varchar(100) NOT NULL DEFAULT '',
  PayTypeCode varchar(50) NOT NULL DEFAULT '',
  DisplayName varchar(100) NOT NULL DEFAULT '',
  IsSale tinyint NOT NULL DEFAULT 1,
  ConvertPayTypeTo int NOT NULL DEFAULT 0,
  IsDisplayNameByOriginalPayType tinyint NOT NULL DEFAULT 0,
  DisplayInSession tinyint NOT NULL DEFAULT 1,
  PRIMARY KEY (TypeID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS PayDetail (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  PayTypeID int NOT NULL DEFAULT 1,
  Amount decimal(18,4) NOT NULL DEFAULT 0,
  SmartCardType int NOT NULL DEFAULT 0,
  SmartCardID int NOT NULL DEFAULT 0,
  CreditCardType int NOT NULL DEFAULT 0,
  BankName int NOT NULL DEFAULT 0,
  PaidByName varchar(100) NOT NULL DEFAULT '',
  FromCurrencyID int NOT NULL DEFAULT 0,
  FromCurrencyPrice decimal(18,4) NOT NULL DEFAULT 0,
  ExchangeRate decimal(18,6) NOT NULL DEFAULT 1,
  MainCurrencyRatio decimal(18,6) NOT NULL DEFAULT 1,
  KEY (TransactionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS CreditCardType (
  CCTypeID int NOT NULL,
  CreditCardType varchar(100) NOT NULL DEFAULT '',
  PRIMARY KEY (CCTypeID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS BankName (
  BankNameID int NOT NULL,
  BankName varchar(100) NOT NULL DEFAULT '',
  PRIMARY KEY (BankNameID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS ExchangeRate_Currency (
  CurrencyID int NOT NULL,
  CurrencyName varchar(100) NOT NULL DEFAULT '',
  Ordering int NOT NULL DEFAULT 0,
  CurrencyFormat varchar(50) NOT NULL DEFAULT '',
  PRIMARY KEY (CurrencyID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS PaymentTypeMaterialDocument (
  PayTypeID int NOT NULL,
  SaleDocumentTypeID int NOT NULL DEFAULT 0,
  VoidDocumentTypeID int NOT NULL DEFAULT 0,
  PRIMARY KEY (PayTypeID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS PayByCreditMoney (
  SessionID int NOT NULL,
  CloseComputerID int NOT NULL,
  PayTypeID int NOT NULL DEFAULT 0,
  CreditMoneyStatusID int NOT NULL DEFAULT 0,
  PayAmount decimal(18,4) NOT NULL DEFAULT 0,
  KEY (SessionID, CloseComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS DepositTransaction (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  SessionID int NOT NULL DEFAULT 0,
  CloseComputerID int NOT NULL DEFAULT 0,
  DepositStatusID int NOT NULL DEFAULT 0,
  DepositStatus int NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS EDC_PaymentInfo (
  VoidSessionID int NOT NULL DEFAULT 0,
  VoidSessionComputerID int NOT NULL DEFAULT 0,
  IsManualVoid tinyint NOT NULL DEFAULT 0,
  PaymentAmount decimal(18,4) NOT NULL DEFAULT 0,
  KEY (VoidSessionID, VoidSessionComputerID)
) DEFAULT CHARSET=utf8mb4;

-- Documents, history, promotions
CREATE TABLE IF NOT EXISTS DocumentType (
  DocumentTypeID int NOT NULL,
  ShopID int NOT NULL DEFAULT 0,
  ComputerID int NOT NULL DEFAULT 0,
  LangID int NOT NULL DEFAULT 1,
  DocumentTypeHeader varchar(50) NOT NULL DEFAULT '',
  PRIMARY KEY (DocumentTypeID, ShopID, ComputerID, LangID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS Document (
  DocumentTypeID int NOT NULL,
  DocumentDate date NOT NULL,
  AlreadyExportToHQ tinyint NOT NULL DEFAULT 0,
  KEY (DocumentDate, DocumentTypeID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS FrontFunctionDescription (
  FrontFunctionID int NOT NULL,
  Description varchar(255) NOT NULL DEFAULT '',
  DisplayInReport tinyint NOT NULL DEFAULT 0,
  FrontFunctionGroupID int NOT NULL DEFAULT 0,
  PRIMARY KEY (FrontFunctionID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS HistoryOfChangeDetailSubmitOrder (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  ProductID int NOT NULL DEFAULT 0,
  FrontFunctionID int NOT NULL DEFAULT 0,
  ChangeComputerID int NOT NULL DEFAULT 0,
  ChangeDateTime datetime NOT NULL,
  ProductPrice decimal(18,4) NOT NULL DEFAULT 0,
  ChangeAmount decimal(18,4) NOT NULL DEFAULT 0,
  KEY (TransactionID, ComputerID),
  KEY (ChangeDateTime)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS HistoryOfPrintBillDetail (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  FrontFunctionID int NOT NULL DEFAULT 0,
  KEY (TransactionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS PromotionPriceGroup (
  PriceGroupID int NOT NULL,
  PromotionPriceName varchar(255) NOT NULL DEFAULT '',
  Deleted tinyint NOT NULL DEFAULT 0,
  Activated tinyint NOT NULL DEFAULT 1,
  PriceFromDate date NOT NULL,
  PriceToDate date NULL,
  PRIMARY KEY (PriceGroupID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS PromotionShopLink (
  PriceGroupID int NOT NULL,
  ShopID int NOT NULL,
  PRIMARY KEY (PriceGroupID, ShopID)
) DEFAULT CHARSET=utf8mb4;

-- Cash in/out
CREATE TABLE IF NOT EXISTS CashOutOrderTransaction (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  SessionID int NOT NULL DEFAULT 0,
  ShopID int NOT NULL DEFAULT 0,
  TransactionStatusID int NOT NULL DEFAULT 0,
  CashMovement int NOT NULL DEFAULT 1,
  TotalCashOutPrice decimal(18,4) NOT NULL DEFAULT 0,
  CashOutDateTime datetime NULL,
  PRIMARY KEY (TransactionID, ComputerID),
  KEY (SessionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS CashOutOrderDetail (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  OrderDetailID int NOT NULL,
  ProductID int NOT NULL DEFAULT 0,
  ProductName varchar(100) NOT NULL DEFAULT '',
  CashOutType int NOT NULL DEFAULT 0,
  CashOutPrice decimal(18,4) NOT NULL DEFAULT 0,
  CashOutAmount decimal(18,4) NOT NULL DEFAULT 1,
  OrderStatusID int NOT NULL DEFAULT 1,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS CashOutProducts (
  ProductID int NOT NULL,
  ProductCode varchar(50) NOT NULL DEFAULT '',
  ProductName varchar(100) NOT NULL DEFAULT '',
  CashOutType int NOT NULL DEFAULT 0,
  ProductOrdering int NOT NULL DEFAULT 0,
  Deleted tinyint NOT NULL DEFAULT 0,
  PRIMARY KEY (ProductID)
) DEFAULT CHARSET=utf8mb4;

-- Redeem points, vouchers, Thai smart card, questions
CREATE TABLE IF NOT EXISTS RedeemPointSetting (
  RedeemID int NOT NULL,
  RedeemTypeID int NOT NULL DEFAULT 0,
  RedeemFromDate date NOT NULL,
  RedeemToDate date NOT NULL,
  PRIMARY KEY (RedeemID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS RedeemShopLink (
  RedeemID int NOT NULL,
  ShopID int NOT NULL,
  PRIMARY KEY (RedeemID, ShopID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS RedeemPointOrderTransaction (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  SessionID int NOT NULL DEFAULT 0,
  ShopID int NOT NULL DEFAULT 0,
  TransactionStatusID int NOT NULL DEFAULT 0,
  DocType int NOT NULL DEFAULT 0,
  ReceiptYear int NOT NULL DEFAULT 0,
  ReceiptMonth tinyint NOT NULL DEFAULT 0,
  ReceiptID int NOT NULL DEFAULT 0,
  TotalRedeemPoint decimal(18,4) NOT NULL DEFAULT 0,
  PaymentAmount decimal(18,4) NOT NULL DEFAULT 0,
  IsForPayment tinyint NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS RedeemPointOrderDetail (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  OrderDetailID int NOT NULL,
  RedeemID int NOT NULL DEFAULT 0,
  ProductID int NOT NULL DEFAULT 0,
  Amount decimal(10,4) NOT NULL DEFAULT 0,
  IsCreateVoucherCoupon tinyint NOT NULL DEFAULT 0,
  VoucherTypeID int NOT NULL DEFAULT 0,
  TypeID int NOT NULL DEFAULT 0,
  PointPerUnit decimal(18,4) NOT NULL DEFAULT 0,
  TotalPoint decimal(18,4) NOT NULL DEFAULT 0,
  PaymentAmount decimal(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS VoucherDetail (
  VoucherTypeID int NOT NULL,
  VoucherTypeName varchar(100) NOT NULL DEFAULT '',
  PRIMARY KEY (VoucherTypeID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS TSC_PurseReloadFill (
  POS_SessionID int NOT NULL,
  ComputerID int NOT NULL,
  ReloadPurseAmount decimal(18,4) NOT NULL DEFAULT 0,
  KEY (POS_SessionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS TSC_PurseReloadCancel (
  POS_SessionID int NOT NULL,
  ComputerID int NOT NULL,
  CancelPurseAmount decimal(18,4) NOT NULL DEFAULT 0,
  KEY (POS_SessionID, ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS TSC_BuyECoupon (
  POS_SessionID int NOT NULL,
  POS_ComputerID int NOT NULL,
  TotalAmount decimal(18,4) NOT NULL DEFAULT 0,
  KEY (POS_SessionID, POS_ComputerID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS QuestionDefineDetail (
  TransactionID int NOT NULL,
  ComputerID int NOT NULL,
  QDDID int NOT NULL,
  OptionID int NOT NULL,
  PRIMARY KEY (TransactionID, ComputerID, QDDID, OptionID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS QuestionDefineData (
  QDDID int NOT NULL,
  QDDName varchar(255) NOT NULL DEFAULT '',
  PRIMARY KEY (QDDID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS QuestionDefineOption (
  OptionID int NOT NULL,
  OptionName varchar(255) NOT NULL DEFAULT '',
  PRIMARY KEY (OptionID)
) DEFAULT CHARSET=utf8mb4;

-- Host state (not named in schema-notes): main property row, shop sale modes, program properties, receipt header/footer, pay-type properties
CREATE TABLE IF NOT EXISTS MainProperty (
  MainPropertyID int NOT NULL DEFAULT 1,
  FrontSystemType int NOT NULL DEFAULT 0,
  PRIMARY KEY (MainPropertyID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS ShopSaleMode (
  ShopID int NOT NULL,
  SaleMode int NOT NULL,
  PRIMARY KEY (ShopID, SaleMode)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS ProgramProperty (
  ProgramTypeID int NOT NULL,
  PropertyValue int NOT NULL DEFAULT 0,
  PropertyTextValue varchar(1000) NOT NULL DEFAULT '',
  PRIMARY KEY (ProgramTypeID)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS ReceiptHeaderFooter (
  ShopID int NOT NULL,
  DetailType int NOT NULL,
  LineOrder int NOT NULL,
  TextInLine varchar(255) NULL,
  PRIMARY KEY (ShopID, DetailType, LineOrder)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS PayTypeProperty (
  PayTypeID int NOT NULL,
  PropertyID int NOT NULL,
  PRIMARY KEY (PayTypeID, PropertyID)
) DEFAULT CHARSET=utf8mb4;
