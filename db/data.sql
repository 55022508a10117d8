-- POSSessionModule: minimal seed (one shop, one terminal, one staff); INSERT IGNORE so it can be loaded again.
SET NAMES utf8mb4;

INSERT IGNORE INTO ProductLevel (ProductLevelID, ProductLevelCode, ProductLevelName, ShopType, HasBankAccountFeature, PrintStockOnlyInSession, AccountingCode, DisplayReceiptVATableType)
VALUES (1, 'S01', 'ร้านทดสอบ', 1, 0, 0, '', 0);

INSERT IGNORE INTO ComputerName (ComputerID, ComputerName, POSFunction, RegistrationNumber, CanChangeTransactionDate, IsTouchScreen)
VALUES (1, 'POS-1', 0, '', 0, 0);

INSERT IGNORE INTO ComputerAccess (ComputerID, ProductLevelID) VALUES (1, 1);

INSERT IGNORE INTO Staffs (StaffID, StaffCode, StaffFirstName, StaffLastName)
VALUES (1, '0001', 'สมชาย', 'ใจดี');

INSERT IGNORE INTO MainProperty (MainPropertyID, FrontSystemType) VALUES (1, 0);

-- 1 dine-in, 2 take-away, 3 delivery (4 = deposit is left off)
INSERT IGNORE INTO ShopSaleMode (ShopID, SaleMode) VALUES (1, 1), (1, 2), (1, 3);

INSERT IGNORE INTO PayType (TypeID, PayType, PayTypeCode, DisplayName, IsSale, ConvertPayTypeTo, IsDisplayNameByOriginalPayType, DisplayInSession) VALUES
  (1, 'เงินสด', 'CASH', 'เงินสด', 1, 0, 0, 1),
  (2, 'บัตรเครดิต', 'CREDIT', 'บัตรเครดิต', 1, 0, 0, 1),
  (1001, 'ปรับเศษสตางค์', 'ADJ', 'ปรับเศษสตางค์', 1, 0, 0, 1);

-- Program properties at the code's own defaults (5 = 1, 7 = 1 copy, the rest 0 / '')
INSERT IGNORE INTO ProgramProperty (ProgramTypeID, PropertyValue, PropertyTextValue) VALUES
  (1, 0, ''), (3, 0, ''), (5, 1, ''), (7, 1, ''), (8, 0, ''), (19, 0, ''), (23, 0, ''), (30, 0, ''),
  (64, 0, ''), (70, 0, ''), (74, 0, ''), (77, 0, ''), (93, 0, ''), (143, 0, '');

-- 9 = shift header, 8 = day-summary header
INSERT IGNORE INTO ReceiptHeaderFooter (ShopID, DetailType, LineOrder, TextInLine) VALUES
  (1, 9, 1, 'ร้านทดสอบ'), (1, 8, 1, 'ร้านทดสอบ');
