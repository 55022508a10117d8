' Totals the sales of the earlier sessions that one computer ran for a shop on the same sale day,
' and reads or writes the end-of-day record for a shop and date. GetPreviousSessionSaleDetail
' builds a chain of scratch tables in a fixed order: sessions, then closed transactions, then
' per-session additional price, item totals and payments, then optional purse and coupon totals.
' It then reads one joined result and drops those tables. Every scratch table name ends in the
' computer ID, so each computer ID gets its own set. InsertNewSessionEndDay writes an open end-day
' row (IsEndDay 0), CloseSessionEndDay sets it to 1, and the existence checks query the same
' SessionEndDayDetail table.
Imports POSMySQL.POSControl
Imports pRoMiSeUtil.pRoMiSeUtil
Imports MySql.Data.MySqlClient
Imports POSFrontReport.FrontReportUtil
Imports System.Drawing.Printing
Partial Friend Class POSSessionSQL


    ''' <summary>
    ''' Drops the per-computer Session*Temp tables that other code builds. Drop If Exists means a
    ''' table that was never created is not an error. The result is always 0, whatever sqlExecute
    ''' reports.
    ''' </summary>
    Public Shared Function DropSessionTempTable(ByVal dbUtil As CDBUtil, _
                ByVal objcnn As MySqlConnection, ByVal sessionComID As Integer, _
                ByVal isIncludeRedeem As Boolean) As Integer

        Dim sql As String = "Drop Table If Exists SessionOrderDetailTemp" & _
                                sessionComID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        sql = "Drop Table If Exists SessionTransactionDetailTemp" & _
                                sessionComID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        sql = "Drop Table If Exists SessionPromotionTemp" & _
                                sessionComID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        sql = "Drop Table If Exists SessionDetailTemp" & _
                                sessionComID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        ' The two redeem tables are dropped only when isIncludeRedeem is True. If they exist and
        ' the flag is False, they stay in the database.
        If isIncludeRedeem Then
            sql = "Drop Table If Exists SessionRedeemOrderDetailTemp" & _
                                sessionComID & "; "
            dbUtil.sqlExecute(sql, objcnn)
            sql = "Drop Table If Exists SessionRedeemTransactionDetailTemp" & _
                                sessionComID & "; "
            dbUtil.sqlExecute(sql, objcnn)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns one row per earlier session, ordered by open time, with item totals, additional
    ''' price and payments. Purse and coupon totals are added when hasTSCFeature is True. Each step
    ''' reads the table built by the step before, so the order of the statements below matters.
    ''' sessionDate, productGroupIDNotIn and payTypeIDNotIn are pasted into the SQL as they are.
    ''' They must already be a valid date literal and comma-separated ID lists, or empty strings.
    ''' </summary>
    Public Shared Function GetPreviousSessionSaleDetail(ByVal dbUtil As CDBUtil, _
        ByVal objcnn As MySqlConnection, ByVal dtOrderTransactionField As DataTable, _
        ByVal currentSessionID As Integer, ByVal comID As Integer, _
        ByVal sessionShopID As Integer, ByVal sessionDate As String, _
        ByVal hasTSCFeature As Boolean, ByVal productGroupIDNotIn As String, _
        ByVal payTypeIDNotIn As String, ByVal noDecimalDigitForCalculatePrice As Integer) _
        As DataTable

        ' When dtOrderTransactionField has no OtherIncome column, income is written as the
        ' constant 0 instead of being read from OrderTransaction.
        Dim isHaveOtherIncome As Boolean = HasFieldInDataTable(dtOrderTransactionField, "OtherIncome")
        ' Dropping before Create If Not Exists matters. A table left over from an interrupted run
        ' would otherwise keep its old rows, and the insert would add duplicates to them.
        Dim sql As String = "Drop Table If Exists PreviousSessionDetail" & _
                    comID & "; "
        dbUtil.sqlExecute(sql, objcnn)

        sql = "Create Table If Not Exists PreviousSessionDetail" & comID & _
                " (SessionID int Not Null, " & _
                "  SessionComputerID int Not Null, OpenSessionDateTime datetime, " & _
                "CloseSessionDateTime datetime); "
        dbUtil.sqlExecute(sql, objcnn)

        ' Picks every session on this computer, shop and date except the current one. An empty
        ' result makes every later table, and the returned DataTable, empty.
        sql = "Insert INTO PreviousSessionDetail" & comID & "(SessionID, " & _
                "SessionComputerID, OpenSessionDateTime, CloseSessionDateTime) " & _
                "Select SessionID, ComputerID, OpenSessionDateTime, " & _
                "CloseSessionDateTime From Session Where SessionID <> " & _
                currentSessionID & " AND ComputerID = " & comID & " AND " & _
                " ProductLevelID = " & sessionShopID & " AND SessionDate = " & _
                sessionDate
        dbUtil.sqlExecute(sql, objcnn)

        sql = "Drop Table If Exists PreviousSessionTransactionDetail" & comID & "; "
        dbUtil.sqlExecute(sql, objcnn)

        sql = "Create Table If Not Exists PreviousSessionTransactionDetail" & comID & " (SessionID int Not Null, " & _
                "  SessionComputerID int Not Null, TransactionID int NOT NULL, ComputerID int NOT NULL, " & _
               "  OtherAmountDiscount decimal(18,4), ServiceCharge decimal(18,4), OtherIncome decimal(18,4), TransactionExcludeVAT decimal(18,4) ); "
        dbUtil.sqlExecute(sql, objcnn)
        ' The index on (TransactionID, ComputerID) serves the later joins of this table to
        ' OrderDetail and PayDetail.
        sql = "ALTER TABLE PreviousSessionTransactionDetail" & comID & " ADD INDEX PreviousSessionTransTempIndex (TransactionID, ComputerID);"
        dbUtil.sqlExecute(sql, objcnn)

        Dim strIncomeValue As String
        ' Income is rounded after the two parts are added. With 2 digits, OtherIncome 10.123 plus
        ' OtherIncomeVAT 0.7 gives 10.823, which is stored as 10.82.
        If isHaveOtherIncome Then
            strIncomeValue = ", Round((OtherIncome + OtherIncomeVAT), " & _
                            noDecimalDigitForCalculatePrice & ") as Income "
        Else
            strIncomeValue = ", 0 as Income "
        End If

        ' With no excluded pay types, only transactions with status 2 are taken, and they must be
        ' closed on the session's own computer (CloseComputerID).
        If payTypeIDNotIn = "" Then
            sql = "Insert INTO PreviousSessionTransactionDetail" & comID & _
              "(SessionID, SessionComputerID, TransactionID, ComputerID, " & _
              " OtherAmountDiscount, ServiceCharge, OtherIncome, TransactionExcludeVAT) " & _
              " Select ps.SessionID, ps.SessionComputerID, ot.TransactionID, ot.ComputerID, " & _
              "  Round(ot.OtherAmountDiscount, " & noDecimalDigitForCalculatePrice & ")," & _
              "  (Round(ServiceCharge, " & noDecimalDigitForCalculatePrice & ") + Round(ServiceChargeVAT, " & noDecimalDigitForCalculatePrice & "))" & _
                strIncomeValue & ", " & _
              "Round(ot.TransactionExcludeVAT, " & noDecimalDigitForCalculatePrice & ") " & _
              "  From PreviousSessionDetail" & comID & " ps, OrderTransaction ot " & _
              " Where ot.TransactionStatusID = " & 2 & _
              " AND ps.SessionID = ot.SessionID AND    ot.CloseComputerID = ps.SessionComputerID "
        Else
            ' Joining PayDetail gives one row per payment. Distinct folds these back to one row
            ' per transaction. A transaction is kept if at least one of its payments has a pay
            ' type outside the list. For example, a bill paid half by an excluded type and half by
            ' another type still counts in full.
            sql = "Insert INTO PreviousSessionTransactionDetail" & comID & _
                  "(SessionID, SessionComputerID, TransactionID, ComputerID, " & _
                  " OtherAmountDiscount, ServiceCharge, OtherIncome, TransactionExcludeVAT) " & _
                  " Select Distinct ps.SessionID, ps.SessionComputerID, ot.TransactionID, ot.ComputerID, " & _
                  "  Round(ot.OtherAmountDiscount, " & noDecimalDigitForCalculatePrice & ")," & _
                 "  (Round(ServiceCharge, " & noDecimalDigitForCalculatePrice & ") + Round(ServiceChargeVAT, " & noDecimalDigitForCalculatePrice & "))" & _
                strIncomeValue & ", " & _
                  "Round(ot.TransactionExcludeVAT, " & noDecimalDigitForCalculatePrice & ") " & _
                  "  From PreviousSessionDetail" & comID & " ps, OrderTransaction ot, PayDetail pd " & _
                  " Where ot.TransactionStatusID = " & 2 & _
                  " AND ps.SessionID = ot.SessionID AND " & _
                  "  ot.CloseComputerID = ps.SessionComputerID AND ot.TransactionID = pd.TransactionID AND ot.ComputerID = pd.ComputerID" & _
                  " AND   pd.PayTypeID NOT IN (" & payTypeIDNotIn & ") "
        End If

        dbUtil.sqlExecute(sql, objcnn)

        sql = "Drop Table If Exists PreviousSessionAdditionalPrice" & comID & "; "
        dbUtil.sqlExecute(sql, objcnn)

        sql = "Create Table If Not Exists PreviousSessionAdditionalPrice" & comID & " (SessionID int Not Null, " & _
                "  SessionComputerID int Not Null, AdditionalPrice decimal(18,4)); "
        dbUtil.sqlExecute(sql, objcnn)

        ' AdditionalPrice per session = sum of ServiceCharge + TransactionExcludeVAT -
        ' OtherAmountDiscount + OtherIncome. Worked example: one bill with 5, 3, 2 and 0 gives 6.
        ' A row where any term is NULL adds NULL, which Sum skips.
        sql = "Insert INTO PreviousSessionAdditionalPrice" & comID & _
              "(SessionID, SessionComputerID, AdditionalPrice) " & _
              " Select SessionID, SessionComputerID, " & _
              "  Sum(ServiceCharge + TransactionExcludeVAT - OtherAmountDiscount + OtherIncome) " & _
              " From PreviousSessionTransactionDetail" & comID & _
              "  Group by SessionID, SessionComputerID "
        dbUtil.sqlExecute(sql, objcnn)

        sql = "Drop Table If Exists PreviousSessionSummary" & comID & "; "
        dbUtil.sqlExecute(sql, objcnn)

        sql = "Create Table If Not Exists PreviousSessionSummary" & comID & " (SessionID int Not Null, " & _
                "  SessionComputerID int Not Null, TotalPrice decimal(18,4), SalePrice decimal(18,4)); "
        dbUtil.sqlExecute(sql, objcnn)

        ' Item totals come from OrderDiscountDetail rows of the kept transactions. Only order
        ' lines with OrderStatusID 1 or 5 count, and ProductSetType -1 and -3 are left out.
        If productGroupIDNotIn = "" Then
            sql = "Insert INTO PreviousSessionSummary" & comID & _
             " Select pt.SessionID, pt.SessionComputerID, " & _
             "  Sum(Round(odd.TotalPrice, " & noDecimalDigitForCalculatePrice & "))," & _
             " Sum(Round(odd.SalePrice, " & noDecimalDigitForCalculatePrice & "))" & _
             "  From PreviousSessionTransactionDetail" & comID & " pt, " & _
             "OrderDetail od, OrderDiscountDetail odd " & _
             " Where pt.TransactionID = od.TransactionID AND pt.ComputerID = od.ComputerID AND " & _
             "   od.OrderDetailID = odd.OrderDetailID AND od.TransactionID = odd.TransactionID AND " & _
             "   od.ComputerID = odd.ComputerID AND od.OrderStatusID IN (1,5) AND " & _
             "   od.ProductSetType NOT IN (-1,-3) " & _
             " Group by pt.SessionID, pt.SessionComputerID "
        Else
            ' Excluding groups works as an anti-join. ProductDept is joined only when its group is
            ' in the list, so a NULL pd keeps the line. With the list "3,4", a product whose
            ' department is in group 3 is dropped, while group 7, or a product with no department,
            ' is kept.
            sql = "Insert INTO PreviousSessionSummary" & comID & _
                " Select pt.SessionID, pt.SessionComputerID, " & _
                "  Sum(Round(odd.TotalPrice, " & noDecimalDigitForCalculatePrice & "))," & _
                " Sum(Round(odd.SalePrice, " & noDecimalDigitForCalculatePrice & "))" & _
               "  From PreviousSessionTransactionDetail" & comID & " pt INNER JOIN " & _
               "OrderDetail od" & _
               " ON pt.TransactionID = od.TransactionID AND pt.ComputerID = od.ComputerID " & _
               " INNER JOIN OrderDiscountDetail odd" & _
               " ON od.OrderDetailID = odd.OrderDetailID AND od.TransactionID = odd.TransactionID AND " & _
                "   od.ComputerID = odd.ComputerID " & _
                " LEFT OUTER JOIN Products p ON od.ProductID = p.ProductID " & _
                " LEFT OUTER JOIN ProductDept pd ON pd.ProductDeptID = p.ProductDeptID" & _
                " AND pd.ProductGroupID IN (" & productGroupIDNotIn & ") " & _
               " Where pd.ProductDeptID IS NULL AND od.OrderStatusID IN (1,5) AND " & _
                "   od.ProductSetType NOT IN (-1,-3) " & _
                " Group by pt.SessionID, pt.SessionComputerID "
        End If


        dbUtil.sqlExecute(sql, objcnn)


        sql = "Drop Table If Exists PreviousSessionPayment" & comID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        sql = "Create Table If Not Exists PreviousSessionPayment" & comID & _
            " (SessionID int Not Null, " & _
           "  SessionComputerID int Not Null, PaymentPrice decimal(18,4)); "
        dbUtil.sqlExecute(sql, objcnn)

        ' Sums every PayDetail amount of the kept transactions. No PayTypeID filter is applied
        ' here, so payments of excluded types in a kept transaction are included.
        sql = "Insert INTO PreviousSessionPayment" & comID & _
            " Select pt.SessionID, pt.SessionComputerID, " & _
            "Sum(Round(pd.Amount, " & noDecimalDigitForCalculatePrice & "))" & _
            "  From PreviousSessionTransactionDetail" & comID & " pt, " & _
            "PayDetail pd " & _
            " Where pt.TransactionID = pd.TransactionID AND " & _
            "pt.ComputerID = pd.ComputerID " & _
            " Group by pt.SessionID, pt.SessionComputerID "
        dbUtil.sqlExecute(sql, objcnn)

        Dim dt As DataTable
        If hasTSCFeature = False Then
            ' These are inner joins, so a session appears only if it has rows in the summary,
            ' additional price and payment tables. A session without qualifying transactions or
            ' items is left out of the result.
            sql = "Select psd.SessionID, psd.SessionComputerID, " & _
            "psd.OpenSessionDateTime, psd.CloseSessionDateTime, " & _
            " pss.TotalPrice, pss.SalePrice, psa.AdditionalPrice, " & _
            "ppd.PaymentPrice From PreviousSessionDetail" & comID & " psd, " & _
            "PreviousSessionSummary" & comID & " pss,  PreviousSessionAdditionalPrice" & _
            comID & " psa, " & _
            "PreviousSessionPayment" & comID & " ppd Where psd.SessionID = pss.SessionID AND " & _
            "psd.SessionComputerID = pss.SessionComputerID AND  psa.SessionID = pss.SessionID AND " & _
            "psa.SessionComputerID = pss.SessionComputerID AND  psa.SessionID = ppd.SessionID AND " & _
            "psa.SessionComputerID = ppd.SessionComputerID " & _
            "Order by psd.OpenSessionDateTime, psd.SessionID, psd.SessionComputerID "
            dt = dbUtil.List(sql, objcnn)
        Else
            'Create Table and Insert data for TSCPuseReloadFill and TSCPuseReloadCancel
            sql = "Drop Table If Exists PreviousSessionTSCIssuePurse" & comID & "; "
            dbUtil.sqlExecute(sql, objcnn)
            sql = "Create Table If Not Exists PreviousSessionTSCIssuePurse" & comID & " (SessionID int Not Null, " & _
                     "  SessionComputerID int NOT NULL, TSCPurseAmount decimal(18,4) NULL DEFAULT '0'); "
            dbUtil.sqlExecute(sql, objcnn)

            ' Produces up to two rows per session: the rounded sum of reload fills, and the
            ' negated rounded sum of reload cancels. The summary step adds them.
            sql = "Insert INTO PreviousSessionTSCIssuePurse" & comID & _
                  "(SessionID, SessionComputerID, TSCPurseAmount) " & _
                  "Select sd.SessionID, sd.SessionComputerID, Sum(Round(ReloadPurseAmount,"
            sql &= noDecimalDigitForCalculatePrice & ")) From PreviousSessionDetail" & comID & " sd, TSC_PurseReloadFill tf " & _
              "Where sd.SessionID = tf.POS_SessionID AND sd.SessionComputerID = tf.ComputerID " & _
              "Group by sd.SessionID, sd.SessionComputerID " & _
              " UNION " & _
              "Select sd.SessionID, sd.SessionComputerID, - Sum(Round(CancelPurseAmount, " & noDecimalDigitForCalculatePrice & ")) From PreviousSessionDetail" & comID & " sd, TSC_PurseReloadCancel tf " & _
              "Where sd.SessionID = tf.POS_SessionID AND sd.SessionComputerID = tf.ComputerID " & _
              "Group by sd.SessionID, sd.SessionComputerID "
            dbUtil.sqlExecute(sql, objcnn)

            sql = "Drop Table If Exists PreviousSessionTSCIssuePurseSummary" & comID & "; "
            dbUtil.sqlExecute(sql, objcnn)
            sql = "Create Table If Not Exists PreviousSessionTSCIssuePurseSummary" & comID & " (SessionID int Not Null, " & _
                    "  SessionComputerID int NOT NULL, TSCPurseAmount decimal(18,4) NULL DEFAULT '0' ); "
            dbUtil.sqlExecute(sql, objcnn)

            ' Starting from every session with a left join gives each session exactly one row.
            ' Worked example: fill 100 and cancel 30 give rows 100 and -30, summed to 70. A
            ' session with no purse activity gets Sum over NULL, which stores NULL; the column
            ' default does not apply.
            sql = "Insert INTO PreviousSessionTSCIssuePurseSummary" & comID & _
                  "(SessionID, SessionComputerID,TSCPurseAmount) " & _
                  "Select sd.SessionID, sd.SessionComputerID, Sum(ip.TSCPurseAmount) From PreviousSessionDetail" & comID & " sd LEFT OUTER JOIN PreviousSessionTSCIssuePurse" & comID & " ip " & _
                  "ON sd.SessionID = ip.SessionID AND sd.SessionComputerID = ip.SessionComputerID " & _
                  "Group by sd.SessionID, sd.SessionComputerID "
            dbUtil.sqlExecute(sql, objcnn)

            'Create Table and Insert Data For TSCBuyEcoupon()
            sql = "Drop Table If Exists PreviousSessionTSCIssueCoupon" & comID & "; "
            dbUtil.sqlExecute(sql, objcnn)
            sql = "Create Table If Not Exists PreviousSessionTSCIssueCoupon" & comID & " (SessionID int Not Null, " & _
                     "  SessionComputerID int Not Null, TSCCouponAmount decimal(18,4) NULL DEFAULT '0'); "
            dbUtil.sqlExecute(sql, objcnn)

            ' The left join gives every session one coupon row, NULL when it has none. Unlike the
            ' purse sums, TotalAmount is not rounded here.
            sql = "Insert INTO PreviousSessionTSCIssueCoupon" & comID & _
                  "(SessionID, SessionComputerID, TSCCouponAmount) " & _
                  "Select sd.SessionID, sd.SessionComputerID, Sum(TotalAmount) From PreviousSessionDetail" & comID & " sd LEFT OUTER JOIN TSC_BuyECoupon tf " & _
                  "ON  sd.SessionID = tf.POS_SessionID AND sd.SessionComputerID = tf.POS_ComputerID " & _
                  "Group by sd.SessionID, sd.SessionComputerID "
            dbUtil.sqlExecute(sql, objcnn)

            ' The purse and coupon tables hold a row for every session in PreviousSessionDetail.
            ' Adding them to the join therefore removes no session that the other three tables
            ' keep.
            sql = "Select psd.SessionID, psd.SessionComputerID, psd.OpenSessionDateTime, psd.CloseSessionDateTime, " & _
                  " pss.TotalPrice, pss.SalePrice, psa.AdditionalPrice, ppd.PaymentPrice,  tscp.TSCPurseAmount, tscc.TSCCouponAmount" & _
                  " From PreviousSessionDetail" & comID & " psd, PreviousSessionSummary" & comID & " pss, " & _
                  " PreviousSessionAdditionalPrice" & comID & " psa, PreviousSessionPayment" & comID & " ppd, " & _
                  " PreviousSessionTSCIssuePurseSummary" & comID & " tscp, PreviousSessionTSCIssueCoupon" & comID & " tscc" & _
                  " Where psd.SessionID = pss.SessionID AND psd.SessionComputerID = pss.SessionComputerID AND " & _
                  " psa.SessionID = pss.SessionID AND psa.SessionComputerID = pss.SessionComputerID AND " & _
                  " psa.SessionID = ppd.SessionID AND psa.SessionComputerID = ppd.SessionComputerID AND " & _
                  " psd.SessionID = tscp.SessionID AND psd.SessionComputerID = tscp.SessionComputerID AND " & _
                  " psd.SessionID = tscc.SessionID AND psd.SessionComputerID = tscc.SessionComputerID" & _
                  " Order by psd.OpenSessionDateTime, psd.SessionID, psd.SessionComputerID "
            dt = dbUtil.List(sql, objcnn)
        End If

        ' The result is already in dt from dbUtil.List, so all scratch tables for this computer
        ' can be dropped before returning. The purse and coupon tables exist only in the TSC
        ' branch.
        sql = "Drop Table If Exists PreviousSessionDetail" & comID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        sql = "Drop Table If Exists PreviousSessionSummary" & comID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        sql = "Drop Table If Exists PreviousSessionTransactionDetail" & comID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        sql = "Drop Table If Exists PreviousSessionAdditionalPrice" & comID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        sql = "Drop Table If Exists PreviousSessionPayment" & comID & "; "
        dbUtil.sqlExecute(sql, objcnn)
        If hasTSCFeature Then
            sql = "Drop Table If Exists PreviousSessionTSCIssuePurseSummary" & comID & "; "
            dbUtil.sqlExecute(sql, objcnn)
            sql = "Drop Table If Exists PreviousSessionTSCIssuePurse" & comID & "; "
            dbUtil.sqlExecute(sql, objcnn)
            sql = "Drop Table If Exists PreviousSessionTSCIssueCoupon" & comID & "; "
            dbUtil.sqlExecute(sql, objcnn)
        End If

        Return dt
    End Function

    Public Shared Function GetSessionEndDay(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                    ByVal sessionDate As Date, ByVal productLevelID As Integer) As DataTable
        ' Unlike IsFistSessionInSaleDay and CloseSessionEndDay, this method takes a Date and
        ' formats it with FormatDateForMySQL. It returns every matching row, or an empty table.
        Dim sql As String = "Select * From SessionEndDayDetail Where SessionDate = " & _
                FormatDateForMySQL(sessionDate) & " AND ProductLevelID = " & productLevelID
        Return dbUtil.List(sql, objCnn)
    End Function

    Public Shared Function IsExistSessionEndDay(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                        ByVal sessionDate As Date, ByVal productLevelID As Integer) As Boolean
        ' True when at least one end-day row exists for the date and shop.
        Dim sql As String = "Select * From SessionEndDayDetail Where SessionDate = " & _
                FormatDateForMySQL(sessionDate) & " AND ProductLevelID = " & productLevelID
        Dim dt As DataTable = dbUtil.List(sql, objCnn)
        If dt.Rows.Count = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Function GetTSCIssuePurseAndCouponDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                   ByVal sessionComID As Integer, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable

        ' Reads SessionDetailTemp for sessionComID, so that table must already exist and not yet
        ' be dropped by DropSessionTempTable. Each of the three aggregates has no GROUP BY, so
        ' each yields one row. IsPurse = 1 marks the fill and negated cancel rows, which the
        ' caller adds together, and IsPurse = 0 marks the coupon total, still in the
        ' TSCPurseAmount column. If there are no fills and no cancels, both purse rows are (1,
        ' NULL). UNION then merges them, leaving two rows instead of three.
        Dim sql As String = "Select 1 as IsPurse, Sum(Round(ReloadPurseAmount, " & noDecimalDigitForCalculatePrice & ")) as TSCPurseAmount From SessionDetailTemp" & sessionComID & " sd, TSC_PurseReloadFill tf " & _
                 "Where sd.SessionID = tf.POS_SessionID AND sd.ComputerID = tf.ComputerID " & _
                 " UNION " & _
                 "Select 1 as IsPurse, - Sum(Round(CancelPurseAmount, " & noDecimalDigitForCalculatePrice & ")) as TSCPurseAmount From SessionDetailTemp" & sessionComID & " sd, TSC_PurseReloadCancel tf " & _
                 "Where sd.SessionID = tf.POS_SessionID AND sd.ComputerID = tf.ComputerID " & _
                 " UNION " & _
                 "Select 0 as IsPurse, Sum(Round(TotalAmount, " & noDecimalDigitForCalculatePrice & ")) as TSCPurseAmount From SessionDetailTemp" & sessionComID & " sd, TSC_BuyECoupon tf " & _
               "Where sd.SessionID = tf.POS_SessionID AND sd.ComputerID = tf.POS_ComputerID "
        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Gives the inverse of IsExistSessionEndDay, but takes sessionDate as a string pasted
    ''' verbatim. The caller must pass an already formatted and quoted date.
    ''' </summary>
    Public Shared Function IsFistSessionInSaleDay(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                        ByVal sessionDate As String, ByVal shopID As Integer) As Boolean
        Dim sql As String = "Select * From SessionEndDayDetail Where SessionDate = " & _
                sessionDate & " AND ProductLevelID = " & shopID
        Dim dt As DataTable = dbUtil.List(sql, objCnn)
        If dt.Rows.Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Counts ComputerAccess rows for the shop whose computer exists in ComputerName, not distinct
    ''' computers. One computer with two access rows for the shop also makes the result True.
    ''' </summary>
    Public Shared Function IsMoreThanOneComputer(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                    ByVal shopID As Integer) As Boolean
        'Get number of computer name that access shopID
        Dim sql As String = "Select ca.* From ComputerAccess ca, ComputerName c Where" & _
                " ca.ProductLevelID = " & shopID & " AND ca.ComputerID = c.ComputerID "
        Dim dt As DataTable = dbUtil.List(sql, objCnn)
        If dt.Rows.Count <= 1 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Writes an open end-day row with IsEndDay 0 and EndDayStaffID 0, and returns what sqlExecute
    ''' returns. It does not itself check for an existing row for the same date and shop.
    ''' </summary>
    Public Shared Function InsertNewSessionEndDay(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                            ByVal sessionDate As Date, ByVal productLevelID As Integer) As Integer
        Dim sql As String = "Insert INTO SessionEndDayDetail(SessionDate, ProductLevelID, " & _
                "IsEndDay, EndDayStaffID) VALUES(" & FormatDateForMySQL(sessionDate) & ", " & _
                productLevelID & ", 0, 0)"
        Return dbUtil.sqlExecute(sql, objCnn)
    End Function

    Public Shared Function CloseSessionEndDay(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
             ByVal sessionDate As String, ByVal productLevelID As Integer, _
             ByVal endDayStaffID As Integer, ByVal endDayDateTime As DateTime, _
             ByVal totalReceipt As Integer, ByVal totalPayPrice As Decimal, _
             ByVal endDayComID As Integer) As Integer
        ' Marks every row for the shop and date as ended, and stores the staff, time, receipt
        ' count, paid total and closing computer. sessionDate is inserted verbatim, so it must
        ' already be a SQL date literal. endDayDateTime is formatted through
        ' FormatDateTimeForMySQL.
        Dim sql As String = "Update SessionEndDayDetail Set IsEndDay = 1, EndDayStaffID = " & _
                endDayStaffID & " , EndDayDateTime = " & FormatDateTimeForMySQL(endDayDateTime) & _
                ", TotalReceipt = " & totalReceipt & ", TotalPayPrice = " & _
                totalPayPrice & ", EndDayComputerID = " & endDayComID & " Where " & _
                "ProductLevelID = " & productLevelID & " AND SessionDate = " & sessionDate

        Return dbUtil.sqlExecute(sql, objCnn)
    End Function

End Class
