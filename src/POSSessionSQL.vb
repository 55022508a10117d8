Imports POSMySQL.POSControl

Partial Class POSSessionSQL

    ''' <summary>
    ''' Only sessions listed in this terminal's SessionDetailTemp table are returned, ordered by
    ''' date, computer and open and close times.
    ''' </summary>
    Public Shared Function GetSelectSessionDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComputerID As Integer) As DataTable
        ' The table name is this terminal's number appended to SessionDetailTemp, so
        ' sessionComputerID 5 reads SessionDetailTemp5. That table must already hold the SessionID
        ' and ComputerID pairs to report. The comma joins are inner joins, so a session whose
        ' ComputerName or ProductLevel row is missing is not returned.
        Dim sql As String = "Select " & _
                        "SessionDate, OpenSessionAmount, " & _
                        "CloseSessionAmount, OpenSessionDateTime, " & _
                        "CloseSessionDateTime,  " & _
                        "ss.ProductLevelID, ProductLevelName, " & _
                        "c.ComputerName, ShopType, " & _
                        "OpenStaffID, CloseStaffID, " & _
                        "ss.ComputerID, ss.IsEndDaySession, " & _
                        "c.POSFunction " & _
                        "From " & _
                        "Session ss, ProductLevel pl, " & _
                        "ComputerName c, " & _
                        "SessionDetailTemp" & sessionComputerID & " sd " & _
                        " Where " & _
                        "ss.SessionID = sd.SessionID AND " & _
                        "ss.ComputerID = sd.ComputerID AND " & _
                        "ss.ComputerID = c.ComputerID AND  " & _
                        "ss.ProductLevelID = pl.ProductLevelID " & _
                        "Order By ss.SessionDate, ss.ComputerID, " & _
                        "ss.OpenSessionDateTime, ss.CloseSessionDateTime "
        ' dbUtil.List runs the built text on objCnn, and its DataTable is handed back unchanged.
        ' Every query method in this class ends this way.
        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Reads one session directly by ID and computer, without the temporary table.
    ''' </summary>
    Public Shared Function GetSelectSessionDetailWhenCloseSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionID As Integer, ByVal sessionComputerID As Integer) As DataTable
        Dim sql As String
        ' The two IDs are written into the text as numbers, so only the Session row with this
        ' SessionID on this ComputerID is joined to its computer and product level. It uses the
        ' same column list as GetSelectSessionDetail, so the two result tables have the same
        ' shape.
        sql = "Select " & _
                        "SessionDate, OpenSessionAmount, " & _
                        "CloseSessionAmount, OpenSessionDateTime, " & _
                        "CloseSessionDateTime,  " & _
                        "ss.ProductLevelID, ProductLevelName, " & _
                        "c.ComputerName, ShopType, " & _
                        "OpenStaffID, CloseStaffID, " & _
                        "ss.ComputerID, ss.IsEndDaySession, " & _
                        "c.POSFunction " & _
                        "From " & _
                        "Session ss, ProductLevel pl, " & _
                        "ComputerName c " & _
                        "Where " & _
                        "ss.SessionID = " & sessionID & " AND " & _
                        "ss.ComputerID = " & sessionComputerID & " AND " & _
                        "ss.ComputerID = c.ComputerID AND  " & _
                        "ss.ProductLevelID = pl.ProductLevelID " & _
                        "Order By ss.SessionDate, ss.ComputerID, " & _
                        "ss.OpenSessionDateTime, ss.CloseSessionDateTime "
        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' ShopID is matched to ProductLevelID. Inner joins drop order lines whose product, department
    ''' or group row is missing.
    ''' </summary>
    Public Shared Function GetSaleShopSummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal orderStatus As String) As DataTable
        Dim sql As String
        ' str starts empty, so when neither status list is given nothing is added after the join
        ' conditions and every line in SessionOrderDetailTemp counts.
        Dim str As String = ""
        ' Status arguments are comma-separated ID lists placed inside IN(); an empty string means
        ' no filter.
        If transStatus <> "" Then
            ' For example, transStatus "2, 4" adds " AND sd.TransactionStatusID IN (2, 4) ". The
            ' leading AND works because the Where clause already holds join conditions before str
            ' is appended.
            str = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        If orderStatus <> "" Then
            ' Using &= keeps the transaction filter when both lists are given, so a line must pass
            ' both IN tests.
            str &= " AND sd.OrderStatusID IN (" & orderStatus & ") "
        End If
        ' Grouping is by ProductLevelID alone. Max lets the level's code and name be selected
        ' without adding them to the Group by. The Sum columns add the quantity and price of every
        ' matched order line for that shop.
        sql = "Select " & _
                            "pl.ProductLevelID, Max(pl.ProductLevelCode) as ShopCode, " & _
                            "Max(pl.ProductLevelName) as ShopName, " & _
                            "Sum(sd.Amount) as TotalAmount, " & _
                            "Sum(sd.TotalPrice) as TotalSalePrice " & _
                            "From " & _
                            "SessionOrderDetailTemp" & sessionComID & " sd, Products p, " & _
                            "ProductDept pd, ProductGroup pg, ProductLevel pl " & _
                            "Where " & _
                            "sd.ProductID = p.ProductID AND " & _
                            "p.ProductDeptID = pd.ProductDeptID AND " & _
                            "pd.ProductGroupID = pg.ProductGroupID AND " & _
                            "  sd.ShopID = pl.ProductLevelID " & _
                           str & _
                            " Group by pl.ProductLevelID  " & _
                            "Order by ShopCode, ShopName "
        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Pay lines are reported under the pay type whose TypeID equals SmartCardType when the joined
    ''' PayType row has IsDisplayNameByOriginalPayType set and SmartCardType is non-zero; otherwise
    ''' they are reported under PayTypeID. The flag is tested on the joined PayType row, not on the
    ''' line's own pay type.
    ''' </summary>
    Public Shared Function GetPayDetailSummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal isGroupByComputerID As Boolean, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        Dim sql As String
        Dim str As String
        Dim auxField As String
        Dim auxGroupBy As String
        If transStatus <> "" Then
            str = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        Else
            str = " "
        End If
        ' Grouping uses sd.SessionComputerID, the computer that owns the session, exposed as
        ' ComputerID. auxField and auxGroupBy are set together, so the column appears only when it
        ' is also a grouping key. With grouping on, one pay type used under sessions of terminals
        ' 1 and 2 gives two rows.
        If isGroupByComputerID Then
            auxField = ", sd.SessionComputerID as ComputerID "
            auxGroupBy = ", sd.SessionComputerID "
        Else
            auxField = " "
            auxGroupBy = " "
        End If
        ' The select and the Group by repeat the same IF expression, so the TypeID column is
        ' exactly the key each row was grouped on. Each Amount is rounded before summing: with
        ' noDecimalDigitForCalculatePrice 0, lines of 1.4 and 1.4 give 1 + 1 = 2, not 2.8 rounded
        ' to 3. NoOfPay counts matched pay lines.
        sql = "Select " & _
    "IF (pt.IsDisplayNameByOriginalPayType <> 0 AND pd.SmartCardType <> 0, pd.SmartCardType, pt.TypeID) as TypeID, " & _
    " pt.PayType as PayTypeName, " & _
    "pt.IsSale, pt.ConvertPayTypeTo, " & _
    "Sum(Round(pd.Amount, " & noDecimalDigitForCalculatePrice & ")) as TotalPayPrice, " & _
    " Count(*) as NoOfPay " & _
    auxField & _
    "From " & _
    "SessionTransactionDetailTemp" & sessionComID & " sd, PayType pt, PayDetail pd " & _
    "Where " & _
    "sd.TransactionID = pd.TransactionID AND " & _
    "sd.ComputerID = pd.ComputerID AND " & _
    " ((pt.IsDisplayNameByOriginalPayType <> 0 AND pd.SmartCardType <> 0 AND pd.SmartCardType = pt.TypeID) OR " & _
    " ( NOT (pt.IsDisplayNameByOriginalPayType <> 0 AND pd.SmartCardType <> 0) AND pd.PayTypeID = pt.TypeID)" & _
    ") " & _
    str & _
    "Group by " & _
    "IF (pt.IsDisplayNameByOriginalPayType <> 0 AND pd.SmartCardType <> 0, pd.SmartCardType, pt.TypeID), " & _
    " pt.PayType, pt.IsSale, pt.ConvertPayTypeTo " & _
    auxGroupBy & _
    "Order by TypeID "
        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Sums the foreign-currency side of payments, FromCurrencyPrice, per currency for this
    ''' terminal's SessionTransactionDetailTemp, with transStatus applied the same way as in the
    ''' other pay summaries.
    ''' </summary>
    Public Shared Function GetCurrencyExchangeSummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        Dim sql As String
        Dim str As String
        Dim auxField As String
        Dim auxGroupBy As String
        If transStatus <> "" Then
            str = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        Else
            str = " "
        End If
        auxField = ""
        auxGroupBy = ""
        ' CurrencyFormat is added to both the select and the group list only when the column
        ' exists, so the query still runs on schemas without it.
        If POSDBSQLFront.POSUtilSQL.IsFieldNameExist(dbUtil, objCnn, "ExchangeRate_Currency", "CurrencyFormat") Then
            auxField &= ", ec.CurrencyFormat "
            auxGroupBy &= ", ec.CurrencyFormat "
        End If
        ' ExchangeRate and MainCurrencyRatio are grouping keys, so one currency paid at two
        ' different rates in the session gives two rows, each with its own count and total. The
        ' test pd.FromCurrencyID <> 0 keeps out pay lines that have no source currency.
        sql = "Select " & _
          "ec.CurrencyID, ec.CurrencyName, pd.ExchangeRate, pd.MainCurrencyRatio, " & _
           "Sum(Round(pd.FromCurrencyPrice, " & noDecimalDigitForCalculatePrice & ")) as TotalCurrencyPrice, " & _
           " Count(*) as NoOfPay " & _
           auxField & _
           "From " & _
           "SessionTransactionDetailTemp" & sessionComID & " sd, ExchangeRate_Currency ec, PayDetail pd " & _
           "Where " & _
           "sd.TransactionID = pd.TransactionID AND " & _
           "sd.ComputerID = pd.ComputerID AND " & _
           " pd.FromCurrencyID = ec.CurrencyID AND pd.FromCurrencyID <> 0 " & _
           str & _
           "Group by " & _
           "ec.CurrencyID, ec.CurrencyName, pd.ExchangeRate, pd.MainCurrencyRatio " & _
           auxGroupBy & _
           "Order by ec.Ordering, ec.CurrencyName "
        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Totals are built in two stages through a scratch table named with sessionComID, for example
    ''' SessionPayByCreditCardDetail5, so terminals with different numbers do not share it. The
    ''' steps must run in this order: drop, create, insert, read, drop.
    ''' </summary>
    Public Shared Function GetPayByCreditCardSummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        Dim sql As String
        Dim dtResult As DataTable
        Dim str As String
        If transStatus <> "" Then
            str = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        Else
            str = " "
        End If


        ' The scratch table is dropped first so rows left by an earlier run that stopped partway
        ' are not added into this total.
        sql = "Drop Table If Exists SessionPayByCreditCardDetail" & sessionComID & "; "
        dbUtil.sqlExecute(sql, objCnn)

        ' After the drop above, Create If Not Exists finds no table, so the table is made fresh
        ' with these four columns on each call.
        sql = "Create Table If Not Exists SessionPayByCreditCardDetail" & sessionComID & " " & _
           "(CreditCardType int Not Null, BankNameID int Not Null, " & _
           "TotalAmount decimal(18,4) NOT NULL,  NoCard int NOT NULL); "
        dbUtil.sqlExecute(sql, objCnn)

        ' Only PayDetail rows with PayTypeID 2 are inserted, one row per card type and bank pair,
        ' each holding its per-line rounded total and its line count.
        sql = "Insert INTO SessionPayByCreditCardDetail" & sessionComID & _
            "(CreditCardType, BankNameID,  TotalAmount, NoCard) " & _
            "Select pd.CreditCardType, " & _
            "pd.BankName, " & _
            "Sum(Round(pd.Amount, " & noDecimalDigitForCalculatePrice & ")) as Amount, " & _
            "Count(*) as NoCard " & _
            "From " & _
            "SessionTransactionDetailTemp" & sessionComID & " sd, PayDetail pd " & _
            "Where " & _
            "sd.TransactionID = pd.TransactionID AND " & _
            "sd.ComputerID = pd.ComputerID AND " & _
            " pd.PayTypeID = 2 " & _
            str & _
            "Group by pd.CreditCardType, pd.BankName "
        dbUtil.sqlExecute(sql, objCnn)

        ' The left outer joins keep totals whose card type or bank has no lookup row; such rows
        ' come back with a null name instead of being dropped. The Sum regroups by the same card
        ' type and bank pair used for the insert.
        sql = "Select sp.CreditCardType as CCTypeID, cct.CreditCardType, " & _
            "sp.BankNameID, b.BankName, " & _
            " Sum(sp.TotalAmount) as TotalPrice, Sum(NoCard) as NoCard " & _
            "From " & _
            "SessionPayByCreditCardDetail" & sessionComID & " sp " & _
            "LEFT OUTER JOIN CreditCardType cct ON " & _
            " sp.CreditCardType = cct.CCTypeID " & _
            "LEFT OUTER JOIN BankName b ON " & _
            " sp.BankNameID = b.BankNameID " & _
            "Group by sp.CreditCardType, cct.CreditCardtype, " & _
            "sp.BankNameID, b.BankName " & _
            "Order by sp.CreditCardType, sp.BankNameID "
        ' The DataTable is filled here, before the final drop, because the rows are needed after
        ' the scratch table is gone.
        dtResult = dbUtil.List(sql, objCnn)

        ' Removes this terminal's scratch table once the result is read into dtResult.
        sql = "Drop Table If Exists SessionPayByCreditCardDetail" & sessionComID & "; "
        dbUtil.sqlExecute(sql, objCnn)


        Return dtResult
    End Function


    ''' <summary>
    ''' Only pay lines with PayTypeID 1 are summed, grouped by the staff member recorded in
    ''' sd.PaidStaffID. The left outer join keeps payments whose staff ID has no Staffs row; those
    ''' fall into one group with a null code and null names.
    ''' </summary>
    Public Shared Function GetPayByCashDetailByPaidStaffInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        Dim sql As String
        Dim str As String
        If transStatus <> "" Then
            str = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        Else
            str = " "
        End If


        ' NoReceipt is Count(*) over matching pay lines, so a receipt with two PayTypeID 1 lines
        ' counts twice for its staff member.
        sql = "Select s.StaffCode, s.StaffFirstName, s.StaffLastName, " & _
         "Sum(Round(pd.Amount, " & noDecimalDigitForCalculatePrice & ")) as TotalPrice, " & _
        " Count(*) as NoReceipt " & _
        "From " & _
        "SessionTransactionDetailTemp" & sessionComID & " sd " & _
        "INNER JOIN PayDetail pd " & _
        "ON sd.TransactionID = pd.TransactionID AND sd.ComputerID = pd.ComputerID " & _
        " LEFT OUTER JOIN Staffs s ON sd.PaidStaffID = s.StaffID " & _
        "Where " & _
        "pd.PayTypeID = 1 " & _
        str & _
        "Group by s.StaffCode, s.StaffFirstName, s.StaffLastName " & _
        "Order By StaffCode, StaffFirstName "

        Return dbUtil.List(sql, objCnn)
    End Function
    ''' <summary>
    ''' Lists pay lines one per row, not totals, for the pay types returned by the property lookup
    ''' below.
    ''' </summary>
    Public Shared Function GetPaymentNoteDetailInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        ' Pay types that have property 1 set decide which payments are listed here.
        Dim dt As DataTable = POSDBSQLFront.POSUtilSQL.ListPaymentThatSetThisPropertyID(dbUtil, objCnn, 1)
        Dim i As Integer
        Dim str As String
        ' With no such pay type, an empty table with no columns is returned.
        If dt.Rows.Count = 0 Then Return New DataTable
        str = ""
        ' Each TypeID is appended with a trailing ", ", so TypeIDs 3 and 7 build "3, 7, " for the
        ' IN list.
        For i = 0 To dt.Rows.Count - 1
            str &= dt.Rows(i)("TypeID") & ", "
        Next
        If str = "" Then Return New DataTable
        ' Drops the trailing ", ", e.g. "3, 7, " becomes "3, 7".
        str = Mid(str, 1, Len(str) - 2)

        Dim strWhere, sql As String
        If transStatus <> "" Then
            strWhere = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        Else
            strWhere = " "
        End If

        ' Each row carries the receipt's ReceiptPayPrice beside one pay line, so a receipt with
        ' several listed pay lines repeats its ReceiptPayPrice. Rows sort by pay type, then by
        ' payer name.
        sql = "Select pd.TransactionID, pd.ComputerID, sd.ReceiptPayPrice, pd.PayTypeID, " & _
         " Round(pd.Amount, " & noDecimalDigitForCalculatePrice & ") as Amount, pd.PaidByName " & _
        "From " & _
        "SessionTransactionDetailTemp" & sessionComID & " sd, PayDetail pd " & _
        "Where " & _
        "sd.TransactionID = pd.TransactionID AND " & _
        "sd.ComputerID = pd.ComputerID AND " & _
        " pd.PayTypeID IN (" & str & ") " & _
        strWhere & _
        "Order by pd.PayTypeID, pd.PaidByName "

        Return dbUtil.List(sql, objCnn)
    End Function
    ''' <summary>
    ''' When grouped by computer, ComputerID becomes an extra column and an extra grouping key.
    ''' </summary>
    Public Shared Function GetPayByCreditMoneySummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComID As Integer, ByVal isGroupByComputer As Boolean, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        ' Reads PayByCreditMoney rather than the transaction temp table. Records match a session
        ' in SessionDetailTemp by SessionID and by the computer that closed them, and only
        ' CreditMoneyStatusID 2 counts. No transaction status filter applies here.
        Dim sql As String
        Dim auxField As String
        Dim auxGroupBy As String
        If isGroupByComputer Then
            auxField = ", sd.ComputerID "
            auxGroupBy = ", sd.ComputerID "
        Else
            auxField = " "
            auxGroupBy = " "
        End If
        ' auxField ends the select list just before From, and auxGroupBy follows pt.PayType in the
        ' Group by, so turning grouping on changes both in step.
        sql = "Select " & _
            "pt.TypeID, pt.PayType as PayTypeName, " & _
            "Sum(Round(pc.PayAmount, " & noDecimalDigitForCalculatePrice & ")) as TotalPayPrice, " & _
            " Count(*) as NoOfPay " & _
            auxField & _
            "From " & _
            "PayType pt, " & _
            "PayByCreditMoney pc, " & _
            "SessionDetailTemp" & sessionComID & " sd " & _
            "Where " & _
            "pc.SessionID = sd.SessionID AND " & _
            "pc.CloseComputerID = sd.ComputerID AND " & _
            " pc.PayTypeID = pt.TypeID AND " & _
            "pc.CreditMoneyStatusID = 2 " & _
            "Group by pt.TypeID, pt.PayType " & _
            auxGroupBy & _
            "Order by pt.TypeID "

        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Gives one row per document header, year and month, with the lowest and highest receipt
    ''' number; receipts 101 to 187 in one month give one row, 101 and 187.
    ''' </summary>
    Public Shared Function GetTransactionMinMaxReceiptInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComID As Integer, ByVal frontSystemType As Integer, ByVal transStatus As String) As DataTable
        ' str begins as a space so that each condition added below stays separated from the
        ' ReceiptMonth test it follows.
        Dim sql As String
        Dim str As String = " "
        ' The status column is read through the alias ot, which here names the session transaction
        ' temp table, not OrderTransaction.
        If transStatus <> "" Then str &= " AND ot.TransactionStatusID IN (" & transStatus & ") "
        ' Type 0 uses the shared document types stored with ComputerID 0; any other type uses the
        ' document types of the terminal that owns the session.
        If frontSystemType = 0 Then
            str &= " AND dt.ComputerID = 0 "
        Else
            str &= " AND dt.ComputerID = ot.SessionComputerID "
        End If
        ' Rows with a ReceiptYear or ReceiptMonth of 0 are left out, and only DocumentType rows
        ' with LangID 1 are joined. Only Min and Max are taken, so duplicate joined rows would not
        ' change them. No Order By is given, so the query does not set the row order.
        sql = "Select " & _
            "dt.DocumentTypeHeader, ot.ReceiptYear, ot.ReceiptMonth, Max(ReceiptID) as MaxReceiptID, " & _
            "Min(ReceiptID) as MinReceiptID " & _
            "From " & _
            "SessionTransactionDetailTemp" & sessionComID & " ot, DocumentType dt " & _
            "Where " & _
            "ot.DocType = dt.DocumentTypeID AND dt.LangID = 1 " & _
            "AND ot.ReceiptYear <> 0 AND ot.ReceiptMonth <> 0 " & _
            str & _
            "Group By dt.DocumentTypeHeader, ot.ReceiptYear, ot.ReceiptMonth "
        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Returns deposit payments per pay type for sessions listed in SessionDetailTemp, choosing
    ''' between two queries by the deposit configuration. PayTypeID 1004 is left out on both paths.
    ''' </summary>
    Public Shared Function GetDepositTransactionSummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComID As Integer, ByVal depositStatus As String, ByVal isGroupByComputer As Boolean, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        Dim sql As String
        Dim auxField As String
        Dim auxGroupBy As String
        If isGroupByComputer Then
            auxField = ", sd.ComputerID "
            auxGroupBy = ", sd.ComputerID "
        Else
            auxField = " "
            auxGroupBy = " "
        End If
        ' Deposits are only summarised when the deposit sale mode is enabled; otherwise an empty
        ' table with no columns is returned.
        If FrontUtil.clsUtilData.HasSaleMode_Deposit = False Then
            Return New DataTable
        End If
        Dim strWhere As String
        ' Without a deposit product, deposits are matched by their own session and closing
        ' computer and filtered on DepositStatusID. If that query throws, the code goes on to the
        ' order-based query below.
        If FrontUtil.clsUtilData.DepositSaleMode_ConfigSetting.DepositProductID = 0 Then
            ' depositStatus is a comma-separated ID list like the status arguments elsewhere in
            ' this class; an empty string adds no filter.
            If depositStatus <> "" Then
                strWhere = " AND dp.DepositStatusID IN (" & depositStatus & ") "
            Else
                strWhere = " "
            End If
            sql = "Select " & _
            "pt.TypeID, pt.PayType as PayTypeName, " & _
            "Sum(Round(pd.Amount, " & noDecimalDigitForCalculatePrice & ")) as TotalPayPrice, " & _
            "Count(*) as NoOfPay " & _
            auxField & _
            "From " & _
            "PayType pt, " & _
            "PayDetail pd, " & _
            "DepositTransaction dp, " & _
            "SessionDetailTemp" & sessionComID & " sd " & _
            "Where " & _
            "dp.SessionID = sd.SessionID AND " & _
            "dp.CloseComputerID = sd.ComputerID AND " & _
                " pd.PayTypeID = pt.TypeID AND " & _
            "dp.TransactionID = pd.TransactionID AND " & _
            "dp.ComputerID = pd.ComputerID AND " & _
            " pd.PayTypeID <> " & 1004 & _
            strWhere & _
            "Group by pt.TypeID, pt.PayType " & _
            auxGroupBy & _
            "Order by pt.TypeID "
            ' Only a thrown exception leads on to the second query; a query that succeeds is
            ' returned even when it has no rows. The caught exception is discarded.
            Try
                Return dbUtil.List(sql, objCnn)
            Catch ex As Exception
            End Try
        End If
        ' This path reaches deposits through OrderTransaction's session and filters on the
        ' DepositStatus column, not DepositStatusID.
        If depositStatus <> "" Then
            ' strWhere is rebuilt here because this path filters on a different column. auxField
            ' and auxGroupBy carry over unchanged.
            strWhere = " AND dp.DepositStatus IN (" & depositStatus & ") "
        Else
            strWhere = " "
        End If
        ' OrderTransaction is matched to the session by SessionID and CloseComputerID, then to
        ' DepositTransaction and PayDetail by TransactionID and ComputerID. A deposit therefore
        ' counts when its order transaction was closed in a listed session.
        sql = "Select " & _
        "pt.TypeID, pt.PayType as PayTypeName, " & _
        "Sum(Round(pd.Amount, " & noDecimalDigitForCalculatePrice & ")) as TotalPayPrice, " & _
        "Count(*) as NoOfPay " & _
        auxField & _
        "From " & _
        "PayType pt, " & _
        "PayDetail pd, " & _
        "DepositTransaction dp, " & _
        "OrderTransaction ot, " & _
        "SessionDetailTemp" & sessionComID & " sd " & _
        "Where " & _
        "ot.SessionID = sd.SessionID AND " & _
        "ot.CloseComputerID = sd.ComputerID AND " & _
            " ot.TransactionID = dp.TransactionID AND " & _
        "ot.ComputerID = dp.ComputerID AND " & _
            " pd.PayTypeID = pt.TypeID AND " & _
        "dp.TransactionID = pd.TransactionID AND " & _
        "dp.ComputerID = pd.ComputerID AND " & _
        " pd.PayTypeID <> " & 1004 & _
        strWhere & _
        "Group by pt.TypeID, pt.PayType " & _
        auxGroupBy & _
        "Order by pt.TypeID "
        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Totals every pay line of the session per SaleMode with no pay type filter, so the rows
    ''' together cover all payment types. Each amount is rounded before it is summed.
    ''' </summary>
    Public Shared Function GetPayDetailSumaryBySaleMode(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        Dim sql As String
        Dim str As String
        If transStatus <> "" Then
            str = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        Else
            str = " "
        End If

        sql = "Select " & _
            "sd.SaleMode, " & _
            "Sum(Round(pd.Amount, " & noDecimalDigitForCalculatePrice & ")) as TotalPayPrice, " & _
            "Count(*) as NoOfPay " & _
        "From " & _
        "SessionTransactionDetailTemp" & sessionComID & " sd, PayDetail pd " & _
        "Where " & _
        "sd.TransactionID = pd.TransactionID AND " & _
        "sd.ComputerID = pd.ComputerID " & _
        str & _
        "Group by sd.SaleMode " & _
        "Order by sd.SaleMode "
        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Without sale mode grouping there is no Group By, so one row of totals comes back.
    ''' Percentages use Max because adding them would have no meaning.
    ''' </summary>
    Public Shared Function GetTransactionSummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal isGroupBySaleMode As String) As DataTable
        ' Reads the header columns of SessionTransactionDetailTemp directly, one row per
        ' transaction, with no join.
        Dim sql As String
        Dim str As String
        Dim field As String
        If transStatus <> "" Then
            ' This is the only condition, so it opens with Where, not AND.
            str = " Where TransactionStatusID IN (" & transStatus & ") "
        Else
            str = " "
        End If

        ' isGroupBySaleMode is a String tested as a Boolean, so Visual Basic converts it at run
        ' time. "True" or a non-zero number turns grouping on, and "False" or "0" leaves it off,
        ' so the value must take one of these forms.
        If isGroupBySaleMode Then
            ' The trailing comma lets SaleMode lead the select list before Count(*).
            field = "SaleMode, "
        Else
            field = " "
        End If

        ' Without grouping this is an aggregate with no Group By, so one row always comes back. If
        ' no transaction matches, TotalTransaction is 0 and the Sum columns are null.
        sql = "Select " & _
            field & _
            " Count(*) as TotalTransaction, Sum(NoCustomer) as TotalCustomer, " & _
            " Sum(OtherAmountDiscount) as OtherAmountDiscount, Sum(TransactionVAT) as TransactionVAT, " & _
            " Sum(TransactionVATable) as TransactionVATable, " & _
            " Sum(ExcludeVAT) as ExcludeVAT, Sum(ServiceCharge) as ServiceCharge, Sum(ServiceChargeVAT) as ServiceChargeVAT, " & _
            " Sum(ReceiptPayPrice) as ReceiptPayPrice, Sum(ReceiptSalePrice) as ReceiptSalePrice, Sum(ReceiptDiscount) as ReceiptDiscount, " & _
            " Sum(OtherIncome) as OtherIncome, Sum(OtherIncomeVAT) as OtherIncomeVAT, Sum(TransactionExemptVAT) as TransactionExemptVAT, " & _
            " Max(ServiceChargePercent) as ServiceChargePercent, Max(VATPercent) as VATPercent " & _
            "From " & _
            "SessionTransactionDetailTemp" & sessionComID & str

        ' Group By must follow the Where filter already held in str, so it is appended last.
        If isGroupBySaleMode Then
            sql &= " Group By SaleMode Order By SaleMode "
        End If
        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Totals other-income rows per income type for transactions in SessionTransactionDetailTemp,
    ''' optionally split by sale mode. dtOtherIncomeField is used only to check whether an
    ''' IncomeAmount column exists.
    ''' </summary>
    Public Shared Function GetOtherIncomeInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal dtOtherIncomeField As DataTable, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal isGroupBySaleMode As String, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        Dim sql As String
        Dim strWhere As String
        Dim strAuxField As String
        Dim strCount As String
        If transStatus <> "" Then
            strWhere = " AND ot.TransactionStatusID IN (" & transStatus & ") "
        Else
            strWhere = " "
        End If

        ' isGroupBySaleMode goes through the same String-to-Boolean conversion as in
        ' GetTransactionSummaryInSession.
        If isGroupBySaleMode Then
            ' The trailing comma lets this field lead the select, group and order lists.
            strAuxField = "ot.SaleMode, "
        Else
            strAuxField = " "
        End If
        ' IncomeCount is the summed IncomeAmount when dtOtherIncomeField lists that column, and
        ' otherwise the number of income rows.
        If POSDBSQLFront.POSUtilSQL.IsFieldNameExist(dtOtherIncomeField, "IncomeAmount") Then
            strCount = " Sum(oo.IncomeAmount) as IncomeCount "
        Else
            strCount = " Count(*) as IncomeCount "
        End If

        ' Income rows with status 3 or 4 are left out.
        strWhere &= " AND oo.IncomeStatus NOT IN (" & 3 & ", " & 4 & ") "
        ' Income and IncomeVAT are rounded per row before summing, as in the pay summaries. When
        ' sale mode grouping is off, strAuxField is a single space, so all three lists start
        ' directly with t.IncomeTypeID.
        sql = "Select " & strAuxField & _
       " t.IncomeTypeID, t.DisplayName, Sum(Round(oo.Income, " & noDecimalDigitForCalculatePrice & ")) as Income, Sum(Round(oo.IncomeVAT, " & noDecimalDigitForCalculatePrice & ")) as IncomeVAT, " & _
       strCount & _
   "From " & _
   "SessionTransactionDetailTemp" & sessionComID & " ot, OrderTransactionOtherIncomeDetail oo, OtherIncomeType t " & _
   "Where " & _
   "ot.TransactionID = oo.TransactionID AND " & _
   "ot.ComputerID = oo.ComputerID AND " & _
   "oo.IncomeTypeID = t.IncomeTypeID " & _
   strWhere & _
   "Group by " & strAuxField & _
   " t.IncomeTypeID, t.DisplayName " & _
   "Order by " & strAuxField & _
   " t.IncomeTypeID, t.DisplayName "
        ' A failed query gives an empty table, not an exception.
        Try
            Return dbUtil.List(sql, objCnn)
        Catch ex As Exception
            Return New DataTable
        End Try
    End Function

    ''' <summary>
    ''' Sums discount columns over the order lines of SessionOrderDetailTemp, unlike the pay
    ''' summaries, which read SessionTransactionDetailTemp. No rounding is applied.
    ''' </summary>
    Public Shared Function GetDiscountDetailInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal orderStatus As String) As DataTable
        Dim sql As String
        Dim str As String = ""

        If transStatus <> "" Then
            ' Each filter is written without a leading AND so that either one can stand first
            ' after Where.
            str = " sd.TransactionStatusID IN (" & transStatus & ") "
        End If

        If orderStatus <> "" Then
            If str <> "" Then str &= " AND "
            str &= " sd.OrderStatusID IN (" & orderStatus & ") "
        End If

        ' Where is added only when at least one filter was set, with AND between the two filters.
        If str <> "" Then str = " Where " & str
        ' With no Group By, one row is always returned, and if no lines match every sum is null.
        ' PricePromotionDiscount adds two columns per row, so a row where either column is null
        ' adds nothing to that total: SQL addition with null gives null, and Sum skips nulls.
        sql = "Select " & _
             "Sum(sd.OtherPercentDiscount) as OtherPercentDiscount, " & _
             "Sum(sd.EachProductOtherDiscount) as EachProductOtherDiscount, " & _
             " Sum(VoucherDiscount) as VoucherDiscount, " & _
             " Sum(MemberDiscount) as MemberDiscount, Sum(StaffDiscount) as StaffDiscount, Sum(CouponDiscount) as CouponDiscount, " & _
             " Sum(PricePromotionDiscount + NormalPricePromotionDiscount) as PricePromotionDiscount " & _
             "From SessionOrderDetailTemp" & sessionComID & " sd " & str
        Return dbUtil.List(sql, objCnn)
    End Function

End Class
