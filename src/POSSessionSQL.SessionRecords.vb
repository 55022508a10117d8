Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl
Imports pRoMiSeUtil.pRoMiSeUtil
Partial Class POSSessionSQL

    ''' <summary>
    ''' Writes the clone-receipt totals into the SessionEndDayDetail row for one shop and session
    ''' date. sessionDate is concatenated into the statement unchanged, so the caller must pass a
    ''' ready MySQL date literal. Methods here that take a Date instead format it themselves with
    ''' FormatDateForMySQL. The result is whatever dbUtil.sqlExecute returns for the update.
    ''' </summary>
    Public Shared Function UpdateCloneReceiptPriceInSessionEndDay(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionDate As String, ByVal productLevelID As Integer, ByVal cloneTotalReceipt As Integer, ByVal cloneTotalPayPrice As Decimal, ByVal cloneDiffPrice As Decimal) As Integer
        Dim updateSQL As String = "Update SessionEndDayDetail Set " & _
                        "CloneTotalReceipt = " & cloneTotalReceipt & ", CloneTotalPayPrice = " & cloneTotalPayPrice & _
                        ", CloneTotalDiffPayPrice = " & cloneDiffPrice & " Where ProductLevelID = " & productLevelID & " AND SessionDate = " & sessionDate


        Return dbUtil.sqlExecute(updateSQL, objCnn)
    End Function

    Public Shared Function GetTotalCloneAndDiffAmountReceipt(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionDate As String, _
                                                   ByVal productLevelID As Integer, ByVal transStatus As String) As DataTable

        ' Each clone transaction ot (IsFromOtherTransaction = 1) is matched to the session that
        ' closed it, using the session's ComputerID against ot.CloseComputerID, so a receipt
        ' counts toward the shop and date of its closing session. It is then linked through
        ' HistoryOfCreateTransactionFromVoidTransaction to the voided transaction ot2 it was made
        ' from. Count gives the number of clones, and the two sums give clone and original pay
        ' totals. transStatus is pasted inside IN (...), so it must be a comma-separated list such
        ' as "2,5".
        Dim selectSQL As String = "Select Sum(ot.ReceiptPayPrice) as CloneTotalPayPrice, Count(*) as CloneTotalReceipt, Sum(ot2.ReceiptPayPrice) as OriginalPayPrice " & _
        "From Session s, OrderTransaction ot, HistoryOfCreateTransactionFromVoidTransaction h, OrderTransaction ot2 " & _
        "Where s.SessionDate = " & sessionDate & " AND s.ProductLevelID = " & productLevelID & _
        " AND s.SessionID = ot.SessionID AND  s.ComputerID = ot.CloseComputerID " & _
        "AND ot.IsFromOtherTransaction = 1 AND ot.TransactionID = h.TransactionID AND ot.ComputerID = h.ComputerID " & _
        "AND  ot.TransactionStatusID IN (" & transStatus & ") " & _
        "AND h.FromVoidTransactionID = ot2.TransactionID AND h.FromVoidComputerID = ot2.ComputerID "

        ' An aggregate without GROUP BY yields a single row. When nothing matches,
        ' CloneTotalReceipt is 0 and both sums are DBNull, so readers must test for null before
        ' converting.
        Return dbUtil.List(selectSQL, objCnn)
    End Function

    Public Shared Function GetSessionTotalCloneAndDiffAmountReceipt(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                                                      ByVal sessionComID As Integer, ByVal frontSystemType As Integer, _
                                                      ByVal transStatus As String, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        ' frontSystemType 0 matches document types stored under ComputerID 0. Any other value
        ' matches the document types stored under the transaction's own session computer.
        Dim whereComputer As String
        If frontSystemType = 0 Then
            whereComputer = " AND dt.ComputerID = 0 "
        Else
            whereComputer = " AND dt.ComputerID = ot.SessionComputerID "
        End If

        ' Reads from a per-computer table whose name ends with sessionComID; for example, 3 reads
        ' SessionTransactionDetailTemp3. That table must already exist and be filled when this
        ' runs. Both prices are rounded in SQL to noDecimalDigitForCalculatePrice places, so the
        ' listed values match the rounding used elsewhere for calculated prices. Rows with
        ' ReceiptYear or ReceiptMonth 0 are dropped. The ORDER BY lists receipts in number order
        ' within each document header.
        Dim selectSQL As String = "Select dt.DocumentTypeHeader, ot.ReceiptYear, ot.ReceiptMonth, ot.ReceiptID,  " & _
        "Round(ot.ReceiptPayPrice, " & noDecimalDigitForCalculatePrice & ") as CloneTotalPayPrice,  " & _
        "Round(ot2.ReceiptPayPrice, " & noDecimalDigitForCalculatePrice & ") as OriginalPayPrice " & _
        "From SessionTransactionDetailTemp" & sessionComID & " ot, HistoryOfCreateTransactionFromVoidTransaction h, OrderTransaction ot2, " & _
        " Documenttype dt Where ot.TransactionID = h.TransactionID AND ot.ComputerID = h.ComputerID " & _
        "AND  ot.TransactionStatusID IN (" & transStatus & ") " & _
        "AND h.FromVoidTransactionID = ot2.TransactionID AND  h.FromVoidComputerID = ot2.ComputerID " & _
        "AND  ot.DocType = dt.DocumentTypeID AND dt.ShopID = 0 AND dt.LangID = 1 AND ot.ReceiptYear <> 0 AND ot.ReceiptMonth <> 0 " & _
        whereComputer & _
        "Order By dt.DocumentTypeHeader, ot.ReceiptYear, ot.ReceiptMonth, ot.ReceiptID "


        Return dbUtil.List(selectSQL, objCnn)
    End Function

    ''' <summary>
    ''' Stores the day's receipt count and pay total for one shop and date in SessionEndDayDetail.
    ''' As with the clone update, sessionDate must already be a quoted MySQL literal. Only an
    ''' existing row is updated, since no row is inserted here.
    ''' </summary>
    Public Shared Function UpdateTotalReceiptAndTotalSalePriceInSessionEndDay(ByVal dbUtil As CDBUtil, _
                                                            ByVal objCnn As MySqlConnection, ByVal sessionDate As String, _
                                                            ByVal productLevelID As Integer, ByVal totalReceipt As Integer, _
                                                            ByVal totalPayPrice As Decimal) As Integer
        Dim updateSQL As String = "Update SessionEndDayDetail Set " & _
                        "TotalReceipt = " & totalReceipt & ", TotalPayPrice = " & totalPayPrice & _
                        " Where ProductLevelID = " & productLevelID & " AND SessionDate = " & sessionDate


        Return dbUtil.sqlExecute(updateSQL, objCnn)
    End Function

    Public Shared Function CloseCurrentSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal SessionID As Integer, ByVal comID As Integer, ByVal closeStaffID As Integer, ByVal closeTime As Date, ByVal isEndDaySession As Integer, ByVal shortOver As Decimal) As Integer
        ' One formatted timestamp is used for both CloseSessionDateTime and SessionUpdateDate, so
        ' the two columns are always equal after closing.
        Dim formatDateTimeString = FormatDateTimeForMySQL(closeTime)


        ' SHOW FIELDS tells whether the Session table has a CashShortOver column. The same code
        ' can then run against tables without it, and in that case shortOver is silently ignored.
        Dim fieldSQL As String = "Show Fields In Session Where Field = 'CashShortOver' "
        Dim fieldDTB As DataTable = dbUtil.List(fieldSQL, objCnn)
        Dim addSQL As String
        ' Both branches end in a space, so the "Where" that follows stays separated from the last
        ' assignment.
        If fieldDTB.Rows.Count <> 0 Then
            addSQL = ", CashShortOver = " & shortOver & " "
        Else
            addSQL = " "
        End If

        ' Setting CloseSessionDateTime is what marks the session closed. GetCurrentSessionID and
        ' ListNotCloseYesterdaySessionForComputer only see sessions where it is null, and
        ' SearchSessionDetail only sees sessions where it is set. A session is identified by the
        ' SessionID and ComputerID pair, because session numbers restart for each computer.
        Dim updateSQL As String = "Update Session Set CloseStaffID = " & closeStaffID & _
                                    ", IsEndDaySession = " & isEndDaySession & _
                                    ", CloseSessionDateTime = " & formatDateTimeString & _
                                    ", SessionUpdateDate = " & formatDateTimeString & addSQL & _
                                    "Where SessionID = " & SessionID & " AND ComputerID = " & comID

        Return dbUtil.sqlExecute(updateSQL, objCnn)

    End Function

    ''' <summary>
    ''' Updates only the cash short/over figure of an existing session, using the same column check
    ''' as CloseCurrentSession.
    ''' </summary>
    Public Shared Function UpdateShortOverInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal SessionID As Integer, ByVal comID As Integer, ByVal shortOver As Decimal) As Integer
        Dim fieldSQL As String = "Show Fields In Session Where Field = 'CashShortOver' "
        Dim fieldDTB As DataTable = dbUtil.List(fieldSQL, objCnn)
        ' When the column is missing, 0 is returned and no statement is sent.
        If fieldDTB.Rows.Count = 0 Then
            Return 0
        End If
        Dim updateSQL As String = "Update Session Set CashShortOver = " & shortOver & " Where SessionID = " & SessionID & _
                                    " AND ComputerID = " & comID
        Return dbUtil.sqlExecute(updateSQL, objCnn)

    End Function

    Public Shared Function UpdateCloseSessionMoneyAmount(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal SessionID As Integer, _
                                               ByVal comID As Integer, ByVal closeAmount As Decimal) As Integer


        ' Only CloseSessionAmount changes. Close time and close staff are left alone, so this call
        ' by itself does not close the session.
        Dim updateSQL As String = "Update Session Set CloseSessionAmount = " & closeAmount & _
                                    " Where SessionID = " & SessionID & " AND ComputerID = " & comID

        Return dbUtil.sqlExecute(updateSQL, objCnn)
    End Function

    ''' <summary>
    ''' Opens a session for one computer and returns its new ID. IDs are numbered separately per
    ''' ComputerID as the highest existing ID plus one. For example, a computer holding sessions 1
    ''' to 4 gets 5, while a computer with no sessions gets 1.
    ''' </summary>
    Public Shared Function GetNewSessionID(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal comID As Integer, ByVal productLevelID As Integer, ByVal openStaffID As Integer, ByVal sessionDate As Date, ByVal openSessionDateTime As Date, ByVal startSessionMoney As Decimal) As Integer
        Dim newSessionID As Integer
        Dim sql As String
        sql = "Select Max(SessionID) + 1 as NewID , Count(SessionID) as SessionCount From Session Where ComputerID = " & comID
        Dim dt As DataTable = dbUtil.List(sql, objCnn)
        ' MAX over no rows is NULL, so the row count is checked instead of reading NewID directly.
        ' COUNT is never null, which makes it the reliable test.
        If dt.Rows(0)("SessionCount") = 0 Then
            newSessionID = 1
        Else
            newSessionID = dt.Rows(0)("NewID")
        End If

        Dim formatDateString = FormatDateForMySQL(sessionDate)
        Dim formatDateTimeString = FormatDateTimeForMySQL(openSessionDateTime)
        ' The new row has no CloseSessionDateTime, which is what makes it the open session
        ' GetCurrentSessionID later finds. SessionDate is stored as a date only, while the open
        ' time keeps the full timestamp.
        sql = "Insert Into Session(SessionID, OpenStaffID, ComputerID, ProductLevelID, OpenSessionDateTime, " & _
                    " OpenSessionAmount, SessionDate, SessionUpdateDate) Values(" & _
                                    newSessionID & ", " & openStaffID & "," & comID & ", " & productLevelID _
                                    & ", " & formatDateTimeString & ", " & startSessionMoney & _
                                    ", " & formatDateString & ", " & formatDateTimeString & " )"

        ' The insert's return value is not checked, so newSessionID is returned whether or not the
        ' row was written.
        dbUtil.sqlExecute(sql, objCnn)

        Return newSessionID
    End Function

    ''' <summary>
    ''' Lists closed sessions whose SessionDate falls between two preformatted date literals, both
    ''' ends inclusive. With searchOnlyThisComputer the list is limited to comID. Otherwise it
    ''' covers every computer of the shop except those with POSFunction 2.
    ''' </summary>
    Public Shared Function SearchSessionDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal comID As Integer, ByVal shopID As Integer, ByVal startSessionDate As String, ByVal endSessionDate As String, ByVal searchOnlyThisComputer As Boolean) As DataTable
        Dim whereSearch As String
        If searchOnlyThisComputer Then
            whereSearch = " AND ss.ComputerID = " & comID & " "
        Else
            whereSearch = " AND ss.ProductLevelID = " & shopID & " AND c.POSFunction <> 2 "
        End If


        ' The INNER JOIN drops sessions whose computer has no ComputerName row. The LEFT OUTER
        ' JOIN keeps sessions whose close staff is missing from Staffs, with null staff columns.
        ' Sorting by date and then open time lists sessions in the order they were opened.
        Dim selectSQL As String = "Select ss.SessionID, ss.ComputerID, ss.SessionDate, ss.OpenSessionDateTime, " & _
                                    " ss.CloseSessionDateTime, ss.CloseStaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, c.ComputerName " & _
                                    "From Session ss INNER JOIN ComputerName c ON ss.ComputerID = c.ComputerID " & _
                                    " LEFT OUTER JOIN Staffs s ON ss.CloseStaffID = s.StaffID " & _
                                    "Where ss.SessionDate >= " & startSessionDate & " AND  ss.SessionDate <= " & endSessionDate & _
                                    " AND ss.CloseSessionDateTime IS NOT NULL " & whereSearch & _
                                    "Order by ss.SessionDate, ss.OpenSessionDateTime "

        Return dbUtil.List(selectSQL, objCnn)
    End Function

    ''' <summary>
    ''' Returns "" both when the computer row is absent and when its RegistrationNumber is null, so
    ''' callers never receive Nothing or DBNull.
    ''' </summary>
    Public Shared Function GetComputerRegistrationNumber(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal comID As Integer) As String
        Dim selectSQL As String = "Select RegistrationNumber From ComputerName Where ComputerID = " & comID
        Dim dtb As DataTable = dbUtil.List(selectSQL, objCnn)
        If dtb.Rows.Count = 0 Then
            Return ""
        Else
            If Not IsDBNull(dtb.Rows(0)("RegistrationNumber")) Then
                Return dtb.Rows(0)("RegistrationNumber")
            Else
                Return ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Same lookup pattern as GetComputerRegistrationNumber, returning "" for a missing row or a
    ''' null name.
    ''' </summary>
    Public Shared Function GetComputerName(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal comID As Integer) As String
        Dim selectSQL As String = "Select ComputerName From ComputerName Where ComputerID = " & comID
        Dim dtb As DataTable = dbUtil.List(selectSQL, objCnn)
        If dtb.Rows.Count = 0 Then
            Return ""
        Else
            If Not IsDBNull(dtb.Rows(0)("ComputerName")) Then
                Return dtb.Rows(0)("ComputerName")
            Else
                Return ""
            End If
        End If
    End Function

    Public Shared Function GetSessionTerminalEndDayDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                                                ByVal shopID As Integer, ByVal sessionStartDate As String, ByVal sessionEndDate As String) As DataTable

        ' Joins each terminal end-day row to the name of the computer it came from
        ' (FromComputerID). The date bounds are preformatted literals, and both ends are
        ' inclusive.
        Dim selectSQL As String = "Select s.*, c.ComputerName From SessionTerminalEndDayDetail s, ComputerName c Where s.ProductLevelID = " & shopID & _
            " AND s.SessionDate >= " & sessionStartDate & " AND s.SessionDate <= " & sessionEndDate & _
            " AND  c.ComputerID = s.FromComputerID "

        Dim dt As DataTable
        Try
            dt = dbUtil.List(selectSQL, objCnn)
        Catch ex As Exception
            dt = New DataTable
        End Try


        Return dt

    End Function


    Public Shared Function GetOpenSessionAmountDetailFromEditSessionAmount(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionID As Integer, ByVal sessionComID As Integer) As DataTable
        ' Returns the edit history of a session's opening amount, newest edit first by EditID.
        ' Inner joins to Staffs and ProductLevel leave out edits whose staff or shop row no longer
        ' exists.
        Dim selectSQL As String = "Select ss.*, s.StaffCode, s.StaffFirstName, s.StaffLastName, pl.ProductLevelName as ShopName From SessionEditOpenAmount ss, Staffs s, ProductLevel pl" & _
                " Where ss.SessionID = " & sessionID & " AND ss.ComputerID = " & sessionComID & " AND ss.EditStaffID = s.StaffID AND " & _
                " ss.ProductLevelID = pl.ProductLevelID Order By ss.EditID DESC "
        Return dbUtil.List(selectSQL, objCnn)
    End Function
    ''' <summary>
    ''' Finds the still-open session (null close time) for one computer, shop and day. -99 is the
    ''' "none" marker, so callers must test for -99 rather than 0. If several open sessions match,
    ''' the first row returned is used, and the query sets no order.
    ''' </summary>
    Public Shared Function GetCurrentSessionID(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal comID As Integer, ByVal productLevelID As Integer, ByVal sDate As Date) As Integer
        Dim selectSQL As String = "Select SessionID, OpenStaffID From Session Where ComputerID = " & comID & _
                                " AND   SessionDate = " & FormatDateForMySQL(sDate) & " AND ProductLevelID = " & productLevelID & " AND   CloseSessionDateTime IS Null "
        Dim dt As DataTable = dbUtil.List(selectSQL, objCnn)
        If dt.Rows.Count = 0 Then
            Return -99
        Else
            Return dt.Rows(0)("SessionID")

        End If
    End Function

    ''' <summary>
    ''' productLevelID 0 means every shop, so the ProductLevelID filter is added only for non-zero
    ''' values. sessionDate must be a preformatted literal.
    ''' </summary>
    Public Shared Function GetAllSessionInDate(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal productLevelID As Integer, ByVal sessionDate As String) As DataTable
        Dim selectSQL As String = "Select SessionID, ComputerID, CloseSessionDateTime From Session Where SessionDate = " & sessionDate
        If productLevelID <> 0 Then
            selectSQL &= " AND ProductLevelID = " & productLevelID
        End If
        selectSQL &= " Order By SessionID, ComputerID "
        Return dbUtil.List(selectSQL, objCnn)
    End Function

    Public Shared Function GetSessionDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionID As Integer, ByVal sessionComputerID As Integer) As DataTable
        ' Returns every column of the session identified by the SessionID and ComputerID pair.
        Dim selectSQL As String = "Select * From Session Where SessionID = " & sessionID & " AND ComputerID = " & sessionComputerID
        Return dbUtil.List(selectSQL, objCnn)
    End Function

    Public Shared Function GetTotalReceiptInSaleDate(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionDate As String, ByVal shopID As Integer, ByVal isIncludeFrontTable As Boolean) As Integer
        ' Counts receipts for the sale date and shop, keeping only rows with a non-zero ReceiptID
        ' and a status in 2, 5 or 8. COUNT always yields one non-null row, so the empty and null
        ' checks below simply fall back to 0.
        Dim selectSQL As String = "Select Count(*) as TotalReceipt From OrderTransaction Where SaleDate = " & sessionDate & " AND ShopID = " & shopID & " AND ReceiptID <> 0 AND TransactionStatusID IN (2,5,8) "
        Dim dt As DataTable = dbUtil.List(selectSQL, objCnn)
        Dim total As Integer
        If dt.Rows.Count = 0 Then
            total = 0
        Else
            If Not IsDBNull(dt.Rows(0)("TotalReceipt")) Then
                total = dt.Rows(0)("TotalReceipt")
            Else
                total = 0
            End If

        End If

        ' With isIncludeFrontTable, receipts still in OrderTransactionFront are added using the
        ' same filters. For example, 40 from OrderTransaction plus 3 from the front table returns
        ' 43.
        If isIncludeFrontTable Then
            selectSQL = "Select Count(*) as TotalReceipt From OrderTransactionFront Where SaleDate = " & sessionDate & " AND ShopID = " & shopID & " AND ReceiptID <> 0 AND TransactionStatusID IN (2,5,8) "
            dt = dbUtil.List(selectSQL, objCnn)

            If dt.Rows.Count = 0 Then
                total += 0
            Else
                If Not IsDBNull(dt.Rows(0)("TotalReceipt")) Then
                    total += dt.Rows(0)("TotalReceipt")
                Else
                    total += 0
                End If
            End If
        End If

        Return total


    End Function

    Public Shared Function GetTotalPayPriceInSaleDate(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionDate As String, ByVal shopID As Integer, ByVal isIncludeFrontTable As Boolean) As Decimal
        Dim total As Decimal
        ' SUM returns NULL when no row matches the filters, and the IsDBNull check turns that into
        ' 0 before adding.
        Dim selectSQL As String = "Select Sum(ReceiptPayPrice) as TotalPrice From OrderTransaction Where SaleDate = " & sessionDate & " AND ShopID = " & shopID & " AND ReceiptID <> 0 AND TransactionStatusID IN (2,5,8) "
        Dim dt As DataTable = dbUtil.List(selectSQL, objCnn)


        If dt.Rows.Count = 0 Then
            total = 0
        Else
            If Not IsDBNull(dt.Rows(0)("TotalPrice")) Then
                total = dt.Rows(0)("TotalPrice")
            Else
                total = 0
            End If
        End If

        ' Adds the matching front-table total when asked. For example, 1250.50 plus a NULL front
        ' sum gives 1250.50, while 1250.50 plus 80 gives 1330.50.
        If isIncludeFrontTable Then
            selectSQL = "Select Sum(ReceiptPayPrice) as TotalPrice From OrderTransactionFront Where SaleDate = " & sessionDate & " AND ShopID = " & shopID & " AND ReceiptID <> 0 AND TransactionStatusID IN (2,5,8) "
            dt = dbUtil.List(selectSQL, objCnn)
            If dt.Rows.Count = 0 Then
                total = total + 0
            Else
                If Not IsDBNull(dt.Rows(0)("TotalPrice")) Then
                    total += dt.Rows(0)("TotalPrice")
                Else
                    total += 0
                End If
            End If
        End If

        Return total

    End Function

    ''' <summary>
    ''' Lists this computer's sessions still open from days strictly before curDate. A session open
    ''' today is not included.
    ''' </summary>
    Public Shared Function ListNotCloseYesterdaySessionForComputer(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal comID As Integer, ByVal curDate As Date) As DataTable
        Dim selectSQL As String
        selectSQL = "Select * From Session Where ComputerID = " & comID & " AND CloseSessionDateTime Is Null AND " & _
                    "   SessionDate < " & FormatDateForMySQL(curDate)
        Return dbUtil.List(selectSQL, objCnn)
    End Function

    ''' <summary>
    ''' Lists the shop's SessionEndDayDetail rows dated before curDate whose IsEndDay is still 0.
    ''' </summary>
    Public Shared Function ListNotCloseYesterdaySessionEndDayForShop(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal curDate As Date) As DataTable
        Dim selectSQL As String
        selectSQL = "Select * From SessionEndDayDetail Where ProductLevelID = " & shopID & " AND IsEndDay = 0 AND " & _
                    "SessionDate < " & FormatDateForMySQL(curDate)
        Return dbUtil.List(selectSQL, objCnn)
    End Function

    Public Shared Function IsThisSessionOnlyOneInDay(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal currentSessionID As Integer, ByVal currentSessionComputerID As Integer, ByVal sessionDate As String, ByVal shopID As Integer) As Decimal
        ' Looks for any other session on the same date on computers with access to the shop,
        ' skipping POSFunction 2 computers. The NOT (...) clause leaves out only the exact
        ' SessionID and ComputerID pair of the current session. A computer with several
        ' ComputerAccess rows for the shop can repeat rows, but only whether any row exists
        ' matters.
        Dim selectSQL As String = "Select s.* From Session s, ComputerAccess ca, ComputerName c Where s.ComputerID = ca.ComputerID" & _
                " AND ca.ComputerID = c.ComputerID AND ca.ProductLevelID = " & shopID & _
                " AND  s.SessionDate = " & sessionDate & " AND c.POSFunction <> 2" & _
                " AND  NOT (s.SessionID = " & currentSessionID & " AND s.ComputerID = " & currentSessionComputerID & ") "

        Dim dt As DataTable = dbUtil.List(selectSQL, objCnn)
        ' -1 means no other session was found, so the current one is alone that day. 0 means at
        ' least one other session exists.
        If dt.Rows.Count = 0 Then
            Return -1
        Else
            Return 0
        End If
    End Function

    Public Shared Function GetTotalPriceForUnFinishTransaction(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionDate As String, ByVal shopID As Integer) As Decimal
        Dim total As Decimal

        ' The first query totals unfinished transactions for the date and shop as
        ' TransactionExcludeVAT plus ServiceCharge plus ServiceChargeVAT.
        Dim selectSQL As String = "Select Count(*) as TotalTransaction, Sum(TransactionExcludeVAT + ServiceCharge + ServiceChargeVAT) as TotalPrice From OrderTransactionFront Where SaleDate = " & sessionDate & " AND ShopID = " & shopID
        Dim dt As DataTable = dbUtil.List(selectSQL, objCnn)
        total = 0

        If dt.Rows.Count = 0 Then
            Return 0
        Else
            ' A zero count returns 0 straight away, which also avoids reading the NULL sum that an
            ' empty match produces.
            If dt.Rows(0)("TotalTransaction") = 0 Then
                Return 0
            End If

            total = dt.Rows(0)("TotalPrice")

        End If


        ' The second query adds the CalculatePrice values held in OrderDetailPriceCalculateTemp
        ' for the front order lines of those transactions. For example, a header total of 200 plus
        ' line prices of 850 returns 1050. If no price rows match, the header total alone is
        ' returned.
        selectSQL = "Select Sum(CalculatePrice) as TotalSalePrice From OrderTransactionFront ot, OrderDetailFront od, OrderDetailPriceCalculateTemp op " & _
                                " Where ot.SaleDate = " & sessionDate & " AND ot.ShopID = " & shopID & _
                                " AND  ot.ComputerID = od.ComputerID AND ot.TransactionID = od.TransactionID AND " & _
                                " od.TransactionID = op.TransactionID AND od.ComputerID = op.ComputerID AND od.OrderDetailID = op.OrderID "

        dt = dbUtil.List(selectSQL, objCnn)
        If dt.Rows.Count = 0 Then
            Return total
        Else
            If IsDBNull(dt.Rows(0)("TotalSalePrice")) Then
                Return total
            Else
                Return (total + dt.Rows(0)("TotalSalePrice"))

            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the SessionDate of one session, or Date.MinValue when the SessionID and ComputerID
    ''' pair does not exist. Callers compare against that value to detect a missing session.
    ''' </summary>
    Public Shared Function GetSessionDateForThisSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionID As Integer, ByVal sessionComID As Integer) As DateTime
        Dim selectSQL As String = "Select SessionDate From Session Where SessionID = " & sessionID & " AND ComputerID = " & sessionComID

        Dim dt As DataTable = dbUtil.List(selectSQL, objCnn)
        If dt.Rows.Count = 0 Then
            Return Date.MinValue
        Else
            Return dt.Rows(0)("SessionDate")
        End If

    End Function

End Class
