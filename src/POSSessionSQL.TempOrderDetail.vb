Imports System.Data
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl
Imports System.Data.SqlClient
Imports POSTypeClass.POSConst
Imports POSFrontReport.FrontReport
Imports pRoMiSeUtil.clsUtil
Imports pRoMiSeUtil.clsUtilDataSpecific
Imports pRoMiSeUtil.clsUtilSQLDataValidate
Imports pRoMiSeProgramProperty.clsPMSProperty
Imports POSMySQL.clsDBUtil
Imports FrontUtil.clsUtilData

Partial Class POSSessionSQL
    ''' <summary>
    ''' Fills a set of scratch tables whose names end in sessionComID: session keys, then
    ''' transactions, then order lines, then promotion totals, and optionally redeem data. Each step
    ''' reads the table filled by the step before it, so the order of the inserts and updates below
    ''' must be kept. Callers read the results back by these table names on the same connection.
    ''' </summary>
    Public Shared Function SQLTempOrderDetailInSession(ByVal dbUtil As CDBUtil, ByVal objcnn As MySqlConnection, _
                                             ByVal dtTransactionField As DataTable, ByVal dtProductGroupField As DataTable, ByVal sessionID As Integer, ByVal comID As Integer, ByVal sessionStartDate As String, ByVal sessionEndDate As String, _
                                             ByVal sessionInShopID As Integer, ByVal sessionComID As Integer, ByVal isIncludeStockOnly As Boolean, ByVal isIncludeRedeem As Boolean, ByVal notIncludeDocType As String, ByVal useTransactionFromPickTransaction As Boolean, ByVal specificOnlyReceiptWithPayType As String, ByVal productGroupIDNotIn As String, ByVal payTypeIDNotIn As String, _
                                             ByVal noDecimalDigitForCalcatePrice As Integer) As Integer
        Dim sql As String
        Dim docTypeString As String
        Dim transactionStatusIDString As String, orderStatusIDString As String, productSetTypeString As String
        Dim transactionStatusIDInStockString As String
        ' Stock-only status IDs are appended to the base list; for example, true gives "
        ' (2,5,8,11, 12, 13) " and false gives " (2,5,8) ".
        If isIncludeStockOnly = True Then
            transactionStatusIDInStockString = "," & 11 & ", " & 12 & ", " & 13
        Else
            transactionStatusIDInStockString = ""
        End If
        ' This one list filters the transaction insert, the order-line insert and both redeem
        ' inserts, so widening it changes every table below.
        transactionStatusIDString = " (2,5,8" & transactionStatusIDInStockString & ") "
        ' Order-line statuses kept in the order-detail insert; status 2 is later folded into 1.
        orderStatusIDString = " (1,2,3,4,5) "
        ' Order lines with these ProductSetType values never reach SessionOrderDetailTemp.
        productSetTypeString = " (-1,-3,14,15,16) "
        ' notIncludeDocType is pasted into the IN list as written, so it must be a comma-separated
        ' list such as "3,4". The alias follows the source of DocType: p when rows come from
        ' PickTransactionDetail, otherwise ot.
        If notIncludeDocType <> "" Then
            If useTransactionFromPickTransaction = True Then
                docTypeString = " AND p.DocType NOT IN (" & notIncludeDocType & ") "
            Else
                docTypeString = " AND ot.DocType NOT IN (" & notIncludeDocType & ") "
            End If
        Else
            docTypeString = " "
        End If
        ' Each scratch table is dropped and re-created, so every call starts from empty tables.
        ' The sessionComID suffix keeps calls for different computers in separate tables.
        sql = "Drop Table If Exists SessionOrderDetailTemp" & sessionComID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        sql = "Create Table If Not Exists SessionOrderDetailTemp" & sessionComID & " (SessionID int Not Null,  SessionComputerID int Not Null, TransactionID int Not Null, ComputerID int Not Null,  OrderDetailID int Not Null, ProductID int Not Null, OtherFoodName varChar(50), OtherProductGroupID int, Amount decimal(10,4),  MemberDiscount decimal(18,4), StaffDiscount decimal(18,4), CouponDiscount decimal(18,4), VoucherDiscount decimal(18,4),  OtherPercentDiscount decimal(18,4), EachProductOtherDiscount decimal(18,4),  NormalPricePromotionDiscount decimal(18,4), PricePromotionDiscount decimal(18,4),  TotalPrice decimal(18,4), SalePrice decimal(18,4), TotalRetailPrice decimal(18,4), ProductSetType int NOT NULL,  ShopID int not Null, PromotionPriceID int, SaleMode int NOT NULL,  PromotionNPriceID int NOT NULL, TransactionStatusID int NOT NULL, OrderStatusID int NOT NULL, DocType int NOT NULL); "
        dbUtil.sqlExecute(sql, objcnn)
        ' These indexes match the join keys used by the promotion inserts, which join on
        ' TransactionID, ComputerID and OrderDetailID.
        sql = "ALTER TABLE SessionOrderDetailTemp" & sessionComID & " ADD INDEX SessionOrderTempIndex (TransactionID, ComputerID, OrderDetailID);"
        dbUtil.sqlExecute(sql, objcnn)
        ' The ProductID index serves the product-group delete, which filters by ProductID.
        sql = "ALTER TABLE SessionOrderDetailTemp" & sessionComID & " ADD INDEX SessionProductTempIndex (ProductID);"
        dbUtil.sqlExecute(sql, objcnn)

        sql = "Drop Table If Exists SessionTransactionDetailTemp" & sessionComID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        ' One row per selected transaction. Every money column is rounded to
        ' noDecimalDigitForCalcatePrice when it is filled. ReceiptPayPrice, ReceiptSalePrice,
        ' ReceiptDiscount, TransactionExemptVAT, ServiceChargePercent and VATPercent are the only
        ' value columns that accept NULL.
        sql = "Create Table If Not Exists SessionTransactionDetailTemp" & sessionComID & " (TransactionID int Not Null, ComputerID int Not Null, ShopID int NOT NULL, SessionID int NOT NULL,  SessionComputerID int NOT NULL, PaidStaffID int NOT NULL, NoCustomer int NOT NULL, TransactionStatusID int NOT NULL, NoPrintBillDetail int NOT NULL,  OtherAmountDiscount decimal(18,4) NOT NULL, OtherPercentDiscount decimal(5,2) NOT NULL,  TransactionVATable decimal(18,4) NOT NULL,  TransactionVAT decimal(18,6) NOT NULL,  ExcludeVAT decimal(18,4) NOT NULL,  ServiceCharge decimal(18,4) NOT NULL, ServiceChargeVAT decimal(18,4) NOT NULL,  MemberPriceGroupID int NOT NULL, StaffPriceGroupID int NOT NULL, DocType int NOT NULL, ReceiptYear int NOT NULL,  ReceiptMonth tinyint NOT NULL, ReceiptID int NOT NULL, SaleMode int NOT NULL,  ReceiptPayPrice decimal(18,4), ReceiptSalePrice decimal(18,4), ReceiptDiscount decimal(18,4),  OtherIncome decimal(18,4) NOT NULL, OtherIncomeVAT decimal(18,4) NOT NULL, TransactionExemptVAT decimal(18,4),  ServiceChargePercent decimal(5,2), VATPercent decimal(5,2)); "
        dbUtil.sqlExecute(sql, objcnn)
        sql = "ALTER TABLE SessionTransactionDetailTemp" & sessionComID & " ADD INDEX SessionTransTempIndex (TransactionID, ComputerID);"
        dbUtil.sqlExecute(sql, objcnn)

        sql = "Drop Table If Exists SessionPromotionTemp" & sessionComID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        ' Holds promotion totals grouped by price group and status; no index is added, since
        ' nothing later in this method reads it.
        sql = "Create Table If Not Exists SessionPromotionTemp" & sessionComID & " (PriceGroupID int Not Null,  PromotionDiscount decimal(18,4), OtherPercentDiscount decimal(5,2), OrderingNo int NOT NULL,  TransactionStatusID int NOT NULL, OrderStatusID int NOT NULL, PromotionCount int NOT NULL); "
        dbUtil.sqlExecute(sql, objcnn)

        sql = "Drop Table If Exists SessionDetailTemp" & sessionComID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        ' The (SessionID, ComputerID) pairs stored here drive every later transaction selection.
        sql = "Create Table If Not Exists SessionDetailTemp" & sessionComID & " (SessionID int Not Null, ComputerID int Not Null); "
        dbUtil.sqlExecute(sql, objcnn)
        ' With an empty start date only the single session (sessionID, comID) is used, and
        ' sessionEndDate is ignored. Otherwise every session whose SessionDate lies in the
        ' inclusive range for shop sessionInShopID is used.
        If sessionStartDate = "" Then
            sql = "Insert INTO SessionDetailTemp" & sessionComID & "(SessionID, ComputerID) " & _
                    " VALUES(" & sessionID & "," & comID & ") "
            dbUtil.sqlExecute(sql, objcnn)
        Else
            ' The dates are inserted without added quotes, so the caller must pass them as SQL
            ' expressions, for example quoted date literals.
            sql = "Insert INTO SessionDetailTemp" & sessionComID & "(SessionID, ComputerID) " & _
                  "Select SessionID, ComputerID From Session Where SessionDate >= " & sessionStartDate & " AND SessionDate <= " & sessionEndDate & " AND ProductLevelID = " & sessionInShopID
            dbUtil.sqlExecute(sql, objcnn)
        End If


        Dim transactionExemptVATFieldS As String = ""
        ' When dtTransactionField has no TransactionExemptVAT column, a constant 0 takes its
        ' place. Either way this text is appended after VATPercent, matching the last column of
        ' the insert list below.
        If pRoMiSeUtil.pRoMiSeUtil.HasFieldInDataTable(dtTransactionField, "TransactionExemptVAT") = True Then
            transactionExemptVATFieldS = ", Round(ot.TransactionExemptVAT, " & noDecimalDigitForCalcatePrice & ") "
        Else
            transactionExemptVATFieldS = ", 0 as TransactionExemptVAT "
        End If
        ' The select in each branch must yield these columns in this exact order.
        ' SessionComputerID is filled from ot.CloseComputerID, the computer that matched the
        ' session row.
        sql = "Insert INTO SessionTransactionDetailTemp" & sessionComID & _
                           "(TransactionID, ComputerID, " & _
                           " ShopID, SessionID, SessionComputerID, PaidStaffID, NoCustomer, TransactionStatusID, NoPrintBillDetail, OtherAmountDiscount, " & _
                           " OtherPercentDiscount, TransactionVATable, TransactionVAT, ExcludeVAT, ServiceCharge, ServiceChargeVAT, MemberPriceGroupID, " & _
                           " StaffPriceGroupID, DocType, ReceiptYear, ReceiptMonth, ReceiptID, SaleMode, ReceiptPayPrice, ReceiptSalePrice, ReceiptDiscount, " & _
                           " OtherIncome, OtherIncomeVAT, ServiceChargePercent, VATPercent, TransactionExemptVAT) "
        ' There are three sources: OrderTransaction alone, OrderTransaction joined to PayDetail
        ' when a pay-type filter is given, or PickTransactionDetail when
        ' useTransactionFromPickTransaction is true.
        If useTransactionFromPickTransaction = False Then
            ' With no pay-type filter there is no PayDetail join, so each OrderTransaction row
            ' matching a session gives exactly one row.
            If specificOnlyReceiptWithPayType = "" And payTypeIDNotIn = "" Then
                sql = sql & " Select ot.TransactionID, ot.ComputerID, ot.ShopID, ot.SessionID, ot.CloseComputerID, ot.PaidStaffID, ot.NoCustomer, " & _
                                  " TransactionStatusID, ot.NoPrintBillDetail, Round(OtherAmountDiscount, " & noDecimalDigitForCalcatePrice & "), " & _
                                  " Round(OtherPercentDiscount, " & noDecimalDigitForCalcatePrice & "), "
                sql = sql & " Round(TransactionVATable, " & noDecimalDigitForCalcatePrice & "), Round(TransactionVAT, " & noDecimalDigitForCalcatePrice & "), " & _
                                  " Round(TransactionExcludeVAT, " & noDecimalDigitForCalcatePrice & "), Round(ServiceCharge, " & noDecimalDigitForCalcatePrice & "), " & _
                                  " Round(ServiceChargeVAT, " & noDecimalDigitForCalcatePrice & "), MemberPriceGroupID, StaffPriceGroupID, " & _
                                  " DocType, ReceiptYear, ReceiptMonth, ReceiptID, ot.SaleMode, Round(ot.ReceiptPayPrice, " & noDecimalDigitForCalcatePrice & "), " & _
                                  " Round(ot.ReceiptSalePrice, " & noDecimalDigitForCalcatePrice & "), Round(ot.ReceiptDiscount, " & noDecimalDigitForCalcatePrice & "), " & _
                                  " Round(ot.OtherIncome, " & noDecimalDigitForCalcatePrice & "), Round(ot.OtherIncomeVAT, " & noDecimalDigitForCalcatePrice & "), " & _
                                  " ot.ServiceChargePercent, ot.VATPercent " & transactionExemptVATFieldS & _
                                  " From OrderTransaction ot, SessionDetailTemp" & sessionComID & " sd " & _
                                  " Where ot.TransactionStatusID IN " & transactionStatusIDString & _
                                  " AND sd.SessionID = ot.SessionID AND " & _
                                  " sd.ComputerID = ot.CloseComputerID " & docTypeString
                ' When deposit sale mode is configured with a nonzero deposit product,
                ' transactions with SaleMode 4 are left out. The pick-transaction branch adds no
                ' SaleMode condition.
                If HasSaleMode_Deposit = True And DepositSaleMode_ConfigSetting.DepositProductID <> 0 Then
                    sql = sql & " AND ot.SaleMode NOT IN (" & 4 & ") "
                End If

            Else
                ' Distinct is needed because the join with PayDetail yields one row per payment
                ' line. For example, a bill paid with two matching payments would otherwise be
                ' inserted twice.
                sql = sql & " Select Distinct ot.TransactionID, ot.ComputerID, ot.ShopID, ot.SessionID, ot.CloseComputerID, ot.PaidStaffID, ot.NoCustomer, " & _
                                  " TransactionStatusID, ot.NoPrintBillDetail, Round(OtherAmountDiscount, " & noDecimalDigitForCalcatePrice & "), " & _
                                  " Round(OtherPercentDiscount, " & noDecimalDigitForCalcatePrice & "), "
                sql = sql & " Round(TransactionVATable, " & noDecimalDigitForCalcatePrice & "), Round(TransactionVAT, " & noDecimalDigitForCalcatePrice & "), " & _
                                  " Round(TransactionExcludeVAT, " & noDecimalDigitForCalcatePrice & "), Round(ServiceCharge, " & noDecimalDigitForCalcatePrice & "), " & _
                                  " Round(ServiceChargeVAT, " & noDecimalDigitForCalcatePrice & "), MemberPriceGroupID, StaffPriceGroupID, " & _
                                  " DocType, ReceiptYear, ReceiptMonth, ReceiptID, ot.SaleMode, Round(ot.ReceiptPayPrice, " & noDecimalDigitForCalcatePrice & "), " & _
                                  " Round(ot.ReceiptSalePrice, " & noDecimalDigitForCalcatePrice & "), Round(ot.ReceiptDiscount, " & noDecimalDigitForCalcatePrice & "), " & _
                                  " Round(ot.OtherIncome, " & noDecimalDigitForCalcatePrice & "), Round(ot.OtherIncomeVAT, " & noDecimalDigitForCalcatePrice & "), " & _
                                  " ot.ServiceChargePercent, ot.VATPercent " & transactionExemptVATFieldS & _
                                  " From OrderTransaction ot, SessionDetailTemp" & sessionComID & " sd, PayDetail pd " & _
                                  " Where ot.TransactionStatusID IN " & transactionStatusIDString & _
                                  " AND sd.SessionID = ot.SessionID AND " & _
                                  " sd.ComputerID = ot.CloseComputerID AND ot.TransactionID = pd.TransactionID AND ot.ComputerID = pd.ComputerID  " & docTypeString
                'check for payTypeID
                If specificOnlyReceiptWithPayType <> "" Then
                    ' Both pay-type filters test the same PayDetail row, so a transaction stays if
                    ' any one of its payment lines passes both. For example, with payments of type
                    ' 1 and type 3, "1" as the include list and "3" as the exclude list, the
                    ' type-1 row passes and the transaction is kept.
                    sql = sql & " AND pd.PayTypeID IN (" & specificOnlyReceiptWithPayType & ") "
                End If
                If payTypeIDNotIn <> "" Then
                    sql = sql & " AND pd.PayTypeID NOT IN (" & payTypeIDNotIn & ") "
                End If
                ' This repeats the deposit exclusion for the PayDetail branch.
                If HasSaleMode_Deposit = True And DepositSaleMode_ConfigSetting.DepositProductID <> 0 Then
                    sql = sql & " AND ot.SaleMode NOT IN (" & 4 & ") "
                End If
            End If
        Else
            ' Here DocType and the receipt year, month and ID come from p, not ot, which is why
            ' docTypeString uses the p alias in this mode. Without Distinct, each matching
            ' PickTransactionDetail row adds one transaction row.
            sql = sql & " Select ot.TransactionID, ot.ComputerID, ot.ShopID, ot.SessionID, ot.CloseComputerID, ot.PaidStaffID, ot.NoCustomer, " & _
                                 " ot.TransactionStatusID, ot.NoPrintBillDetail, Round(OtherAmountDiscount, " & noDecimalDigitForCalcatePrice & "), " & _
                                 " Round(OtherPercentDiscount, " & noDecimalDigitForCalcatePrice & "), "
            sql = sql & " Round(TransactionVATable, " & noDecimalDigitForCalcatePrice & "), Round(TransactionVAT, " & noDecimalDigitForCalcatePrice & "), " & _
                                " Round(TransactionExcludeVAT, " & noDecimalDigitForCalcatePrice & "), Round(ServiceCharge, " & noDecimalDigitForCalcatePrice & "), " & _
                                 " Round(ServiceChargeVAT, " & noDecimalDigitForCalcatePrice & "), " & _
                                 " ot.MemberPriceGroupID, ot.StaffPriceGroupID, " & _
                                 " p.DocType, p.ReceiptYear, p.ReceiptMonth, p.ReceiptID, ot.SaleMode, Round(ot.ReceiptPayPrice, " & noDecimalDigitForCalcatePrice & "), " & _
                                 " Round(ot.ReceiptSalePrice, " & noDecimalDigitForCalcatePrice & "), Round(ot.ReceiptDiscount, " & noDecimalDigitForCalcatePrice & "), " & _
                                 " Round(ot.OtherIncome, " & noDecimalDigitForCalcatePrice & "), Round(ot.OtherIncomeVAT, " & noDecimalDigitForCalcatePrice & "), " & _
                                 " ot.ServiceChargePercent, ot.VATPercent " & transactionExemptVATFieldS & _
                                 " From PickTransactionDetail p, OrderTransaction ot, SessionDetailTemp" & sessionComID & " sd " & _
                                 " Where p.TransactionID = ot.TransactionID AND p.ComputerID = ot.ComputerID AND " & _
                                 " ot.TransactionStatusID IN " & transactionStatusIDString & _
                                 " AND sd.SessionID = ot.SessionID AND " & _
                                 " sd.ComputerID = ot.CloseComputerID " & docTypeString
        End If
        ' This one insert fills SessionTransactionDetailTemp from whichever branch built the
        ' select.
        dbUtil.sqlExecute(sql, objcnn)

        ' The join to OrderDiscountDetail is an inner join, so only order lines that have a
        ' discount-detail row are copied. NormalPricePromotionDiscount starts at 0 and is filled
        ' by the update further down.
        sql = "Insert INTO SessionOrderDetailTemp" & sessionComID & _
                "(SessionID, SessionComputerID, TransactionID, " & _
                " ComputerID, OrderDetailID, ProductID, OtherFoodName, OtherProductGroupID, Amount, MemberDiscount, StaffDiscount, " & _
                " CouponDiscount, VoucherDiscount, OtherPercentDiscount, EachProductOtherDiscount, " & _
                " NormalPricePromotionDiscount, PricePromotionDiscount, TotalPrice, SalePrice, " & _
                " TotalRetailPrice, ProductSetType, ShopID, SaleMode, " & _
                " PromotionPriceID, PromotionNPriceID, TransactionStatusID, OrderStatusID, DocType) " & _
                " Select ot.SessionID, ot.SessionComputerID, ot.TransactionID, ot.ComputerID, od.OrderDetailID,  " & _
                " od.ProductID, od.OtherFoodName, od.OtherProductGroupID, od.Amount, Round(odd.MemberDiscount, " & noDecimalDigitForCalcatePrice & "),  " & _
                " Round(odd.StaffDiscount, " & noDecimalDigitForCalcatePrice & "), Round(odd.CouponDiscount, " & noDecimalDigitForCalcatePrice & "),  " & _
                " Round(odd.VoucherDiscount," & noDecimalDigitForCalcatePrice & "), Round(odd.OtherPercentDiscount, " & noDecimalDigitForCalcatePrice & "),  " & _
                " Round(odd.EachProductOtherDiscount, " & noDecimalDigitForCalcatePrice & "), 0,  " & _
                " Round(odd.PricePromotionDiscount, " & noDecimalDigitForCalcatePrice & "), Round(odd.TotalPrice, " & noDecimalDigitForCalcatePrice & "),  " & _
                " Round(odd.SalePrice, " & noDecimalDigitForCalcatePrice & "), Round(odd.TotalRetailPrice, " & noDecimalDigitForCalcatePrice & "),  " & _
                " od.ProductSetType, ot.ShopID, od.SaleMode, od.PromotionPriceID, od.PromotionNPriceID, ot.TransactionStatusID,  " & _
                " od.OrderStatusID, ot.DocType " & _
                " From SessionTransactionDetailTemp" & sessionComID & " ot, OrderDetail od, OrderDiscountDetail odd " & _
                " Where ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID AND   " & _
                " od.OrderDetailID = odd.OrderDetailID AND od.TransactionID = odd.TransactionID AND od.ComputerID = odd.ComputerID AND   " & _
                " od.OrderStatusID IN " & orderStatusIDString & _
                " AND ot.TransactionStatusID IN " & transactionStatusIDString & _
                " AND    od.ProductSetType NOT IN " & productSetTypeString
        ' Order lines inherit SessionID, SessionComputerID, ShopID, TransactionStatusID and
        ' DocType from the transaction scratch table, not from OrderDetail.
        dbUtil.sqlExecute(sql, objcnn)


        ' Products whose department belongs to one of the listed product groups are removed after
        ' loading. productGroupIDNotIn is pasted as a comma-separated list, and an empty value
        ' keeps all lines.
        If productGroupIDNotIn <> "" Then
            sql = "Delete From SessionOrderDetailTemp" & sessionComID & " Where ProductID IN (Select p.ProductID " & _
                       "           From Products p, ProductDept pd " & _
                       "           Where p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID IN (" & productGroupIDNotIn & ") ) "
            dbUtil.sqlExecute(sql, objcnn)
        End If
        ' Status 2 is merged into 1 before the promotion grouping, so both are summed together
        ' under OrderStatusID 1.
        sql = "Update SessionOrderDetailTemp" & sessionComID & " Set OrderStatusID = " & 1 & " Where OrderStatusID = " & 2
        dbUtil.sqlExecute(sql, objcnn)
        ' For lines with a PromotionPriceID, the gap between retail and charged price moves into
        ' NormalPricePromotionDiscount and TotalPrice becomes the retail price. For example,
        ' retail 100 and total 80 give a discount of 20 and a TotalPrice of 100. Rows with a
        ' negative ProductSetType are untouched.
        sql = "Update SessionOrderDetailTemp" & sessionComID & " Set NormalPricePromotionDiscount = Round(TotalRetailPrice, " & noDecimalDigitForCalcatePrice & ") - Round(TotalPrice, " & noDecimalDigitForCalcatePrice & "), " & _
               "TotalPrice = Round(TotalRetailPrice, " & noDecimalDigitForCalcatePrice & ") Where PromotionPriceID <> 0 AND ProductSetType >= 0 "
        dbUtil.sqlExecute(sql, objcnn)
        ' This must run after the update above. A line carrying both promotion IDs already has
        ' TotalPrice equal to retail, so it gets a difference of 0 here. Only lines whose
        ' PricePromotionDiscount is still 0 are changed.
        sql = "Update SessionOrderDetailTemp" & sessionComID & " Set PricePromotionDiscount = Round(TotalRetailPrice, " & noDecimalDigitForCalcatePrice & ") - Round(TotalPrice, " & noDecimalDigitForCalcatePrice & "), " & _
               "TotalPrice = Round(TotalRetailPrice, " & noDecimalDigitForCalcatePrice & ") Where PromotionNPriceID <> 0 AND ProductSetType >= 0 AND PricePromotionDiscount = 0 "
        dbUtil.sqlExecute(sql, objcnn)

        'For Promotion Proportion Price Transactions
        sql = "Insert INTO SessionPromotionTemp" & sessionComID & "(PriceGroupID, PromotionDiscount, " & _
                  " OtherPercentDiscount, OrderingNo, TransactionStatusID, OrderStatusID, PromotionCount) " & _
                  " Select op.PriceGroupID, Sum(Round(op.DiscountPrice, " & noDecimalDigitForCalcatePrice & ")), " & _
                  " op.OtherPercentDiscount, Min(op.CalculateOrder), " & _
                  " so.TransactionStatusID, so.OrderStatusID, Count(Distinct op.TransactionID, op.ComputerID, op.DiscountNo) as PromotionCount " & _
                  " From SessionOrderDetailTemp" & sessionComID & " so, OrderPromotionDiscountDetail op " & _
                  " Where so.TransactionID = op.TransactionID AND so.ComputerID = op.ComputerID AND so.OrderDetailID = op.OrderDetailID Group by op.PriceGroupID, so.TransactionStatusID, so.OrderStatusID, op.OtherPercentDiscount "
        ' Discounts recorded in OrderPromotionDiscountDetail are summed per price group,
        ' transaction status, order status and percent. PromotionCount counts distinct
        ' (TransactionID, ComputerID, DiscountNo) triples, and OrderingNo takes the smallest
        ' CalculateOrder in the group.
        dbUtil.sqlExecute(sql, objcnn)
        ' The LEFT JOIN with IS NULL keeps only lines that have no promotion-detail row for the
        ' same price group, so discounts already summed by the insert above are not counted again.
        ' These rows carry OrderingNo 0 and percent 0, and Count(*) counts order lines. UNION
        ' drops any row that is identical in both halves.
        sql = "Insert INTO SessionPromotionTemp" & sessionComID & "(PriceGroupID, PromotionDiscount, " & _
               " OtherPercentDiscount, OrderingNo, TransactionStatusID, OrderStatusID, PromotionCount) " & _
               " Select so.PromotionNPriceID, Sum(so.PricePromotionDiscount), 0, 0, so.TransactionStatusID, so.OrderStatusID, " & _
               " Count(*) as PromotionCount " & _
               " From SessionOrderDetailTemp" & sessionComID & " so LEFT OUTER JOIN OrderPromotionDiscountDetail op ON " & _
               " so.TransactionID = op.TransactionID AND so.ComputerID = op.ComputerID AND so.OrderDetailID = op.OrderDetailID AND " & _
               " so.PromotionNPriceID = op.PriceGroupID " & _
               " Where so.PricePromotionDiscount <> 0 AND so.PromotionNPriceID <> 0 AND op.OrderDetailID IS NULL Group by so.PromotionNPriceID, so.TransactionStatusID, so.OrderStatusID  UNION " & _
               " Select so.PromotionPriceID, Sum(so.NormalPricePromotionDiscount), 0, 0, so.TransactionStatusID, so.OrderStatusID, " & _
               " Count(*) as PromotionCount " & _
               " From SessionOrderDetailTemp" & sessionComID & " so LEFT OUTER JOIN OrderPromotionDiscountDetail op ON " & _
               " so.TransactionID = op.TransactionID AND so.ComputerID = op.ComputerID AND so.OrderDetailID = op.OrderDetailID AND " & _
               " so.PromotionPriceID = op.PriceGroupID " & _
               " Where so.NormalPricePromotionDiscount <> 0 AND so.PromotionPriceID <> 0 AND op.OrderDetailID IS NULL Group by so.PromotionPriceID, so.TransactionStatusID, so.OrderStatusID "
        dbUtil.sqlExecute(sql, objcnn)

        ' The redeem tables are built only on request and reuse the same session keys and status
        ' list.
        If isIncludeRedeem = True Then
            sql = "Drop Table If Exists SessionRedeemOrderDetailTemp" & sessionComID & "; "
            dbUtil.sqlExecute(sql, objcnn)
            ' One row per redeemed order line. IsForPayment and TransactionStatusID are copied
            ' down from the redeem transaction.
            sql = "Create Table If Not Exists SessionRedeemOrderDetailTemp" & sessionComID & " (SessionID int Not Null, " & _
                " SessionComputerID int Not Null, TransactionID int Not Null, ComputerID int Not Null, " & _
                " OrderDetailID int Not Null, RedeemID int NOT NULL, ProductID int Not Null, Amount decimal(10,4), " & _
                " IsCreateVoucherCoupon tinyint, VoucherTypeID int NOT NULL, TypeID int NOT NULL, " & _
                " PointPerUnit decimal(18,4), TotalPoint decimal(18,4), PaymentAmount decimal(18,4), " & _
                " TransactionStatusID int NOT NULL, ShopID int NOT NULL, IsForPayment tinyint NOT NULL); "
            dbUtil.sqlExecute(sql, objcnn)
            ' The ProductID index serves the product-group delete at the end.
            sql = "ALTER TABLE SessionRedeemOrderDetailTemp" & sessionComID & " ADD INDEX SessionProductTempIndex (ProductID);"
            dbUtil.sqlExecute(sql, objcnn)

            sql = "Drop Table If Exists SessionRedeemTransactionDetailTemp" & sessionComID & "; "
            dbUtil.sqlExecute(sql, objcnn)
            sql = "Create Table If Not Exists SessionRedeemTransactionDetailTemp" & sessionComID & " (TransactionID int Not Null, ComputerID int Not Null, ShopID int NOT NULL, SessionID int NOT NULL,  SessionComputerID int NOT NULL, TransactionStatusID int NOT NULL, DocType int NOT NULL, ReceiptYear int NOT NULL,  ReceiptMonth tinyint NOT NULL, ReceiptID int NOT NULL, TotalRedeemPoint decimal(18,4) NOT NULL,  PaymentAmount decimal(18,4) NOT NULL, IsForPayment tinyint NOT NULL); "
            dbUtil.sqlExecute(sql, objcnn)

            ' Unlike the sales transactions, redeem transactions match the session on
            ' ot.ComputerID, and that same value fills SessionComputerID. Only PaymentAmount is
            ' rounded; TotalRedeemPoint is copied as stored.
            sql = "Insert INTO SessionRedeemTransactionDetailTemp" & sessionComID & _
                                   "(TransactionID, ComputerID, " & _
                                   " ShopID, SessionID, SessionComputerID, TransactionStatusID, DocType, ReceiptYear, ReceiptMonth, ReceiptID, " & _
                                   " TotalRedeemPoint, PaymentAmount, IsForPayment) " & _
                                   " Select ot.TransactionID, ot.ComputerID, ot.ShopID, ot.SessionID, ot.ComputerID, ot.TransactionStatusID, " & _
                                   " DocType, ReceiptYear, ReceiptMonth, ReceiptID, ot.TotalRedeemPoint, Round(PaymentAmount, " & noDecimalDigitForCalcatePrice & "), IsForPayment " & _
                                   " From RedeemPointOrderTransaction ot, SessionDetailTemp" & sessionComID & " sd " & _
                                   " Where ot.TransactionStatusID IN " & transactionStatusIDString & _
                                   " AND sd.SessionID = ot.SessionID AND " & _
                                   " sd.ComputerID = ot.ComputerID "
            ' This must run before the redeem line insert, which joins to this table.
            dbUtil.sqlExecute(sql, objcnn)

            ' Redeem lines are taken from RedeemPointOrderDetail for the transactions just loaded,
            ' with no order-status or product-set filter. PaymentAmount here is copied from the
            ' line without rounding.
            sql = "Insert INTO SessionRedeemOrderDetailTemp" & sessionComID & _
                  "(SessionID, SessionComputerID, TransactionID, " & _
                  " ComputerID, OrderDetailID, RedeemID, ProductID, Amount, IsCreateVoucherCoupon, VoucherTypeID, TypeID, " & _
                  " PointPerUnit, TotalPoint, PaymentAmount, TransactionStatusID, ShopID, IsForPayment) " & _
                " Select ot.SessionID, ot.SessionComputerID, ot.TransactionID, ot.ComputerID, od.OrderDetailID,  " & _
                " od.RedeemID, od.ProductID, od.Amount, od.IsCreateVoucherCoupon, od.VoucherTypeID, od.TypeID,  " & _
                " od.PointPerUnit, od.TotalPoint, od.PaymentAmount, ot.TransactionStatusID, ot.ShopID, ot.IsForPayment " & _
                " From SessionRedeemTransactionDetailTemp" & sessionComID & " ot, RedeemPointOrderDetail od " & _
                " Where ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID AND  " & _
                " ot.TransactionStatusID IN " & transactionStatusIDString & _
                " "
            dbUtil.sqlExecute(sql, objcnn)
            ' The same product-group exclusion as for sales lines is applied to the redeem lines.
            If productGroupIDNotIn <> "" Then
                sql = "Delete From SessionRedeemOrderDetailTemp" & sessionComID & " Where ProductID IN (Select p.ProductID " & _
                           "           From Products p, ProductDept pd " & _
                           "           Where p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID IN (" & productGroupIDNotIn & ") ) "
                dbUtil.sqlExecute(sql, objcnn)
            End If
        End If
    End Function
End Class
