' Builds and runs read-only MySQL queries that summarise one session's product sales,
' other-product lines, payments, bill printing, deleted orders and voids for reporting. Most
' queries read per-computer temporary tables whose names are the base name with sessionComID
' appended, so those tables must already be filled for that computer. Status and ID filters arrive
' as comma-separated lists that are placed directly inside SQL IN clauses, and an empty list
' usually drops that filter. Each method passes its finished statement to dbUtil.List and returns
' the DataTable. GetProductGroupIDAndPayTypeIDNotIncludeInSession builds exclusion lists in the
' same comma-separated form.
Imports MySql.Data.MySqlClient

Partial Class POSSessionSQL

    ''' <summary>
    ''' Returns one row per session order line, not summed, with localized product and group names,
    ''' shop name, amount and total price. Inner joins through Products, ProductDept, ProductGroup
    ''' and ProductLevel drop any line whose ProductID has no product row, such as the ProductID = 0
    ''' lines that GetSaleSummaryOtherProductInSession totals.
    ''' </summary>
    Public Shared Function GetSaleAllProductSummaryDisplayInSession(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal orderStatus As String, ByVal groupBySaleMode As Integer, ByVal langIDForProductGroupName As Integer, ByVal langIDForProductName As Integer) As DataTable
        Dim sqlSt As String
        Dim groupBySt As String
        Dim saleModeSt As String
        Dim statusSt As String
        Dim strProductGroupName As String = POSDBSQLFront.POSProductSQL.StringForProductGroupNameInSQLStatement(langIDForProductGroupName)
        Dim strProductName As String = POSDBSQLFront.POSProductSQL.StringForProductNameInSQLStatement(langIDForProductName)

        ' Both filters are joined with AND. For example, transStatus "1,9" and an empty
        ' orderStatus give " AND sd.TransactionStatusID IN (1,9) " with no order-status condition.
        statusSt = ""
        If transStatus <> "" Then
            statusSt = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        If orderStatus <> "" Then
            statusSt = statusSt & " AND sd.OrderStatusID IN (" & orderStatus & ") "
        End If
        ' Chooses the first column. The all-sale-mode case selects a constant 0 aliased SaleMode
        ' so callers still find that column, and leaves groupBySt blank. The other-receipt case
        ' selects DocType instead. Here groupBySt is used only in ORDER BY, since no grouping is
        ' done.
        Select Case groupBySaleMode
            Case GROUPSUMMARYSESSION_FORALLSALEMODE
                saleModeSt = " 0 as SaleMode, "
                groupBySt = " "
            Case GROUPSUMMARYSESSION_FOROTHERRECEIPT
                saleModeSt = " sd.DocType, "
                groupBySt = " sd.DocType, "
            Case Else
                saleModeSt = " sd.SaleMode, "
                groupBySt = " sd.SaleMode, "
        End Select
        ' Sorts by shop, then the chosen mode column, group ordering, group and product ordering.
        ' ProductSetType is sorted descending, so for the same product the higher set types come
        ' first.
        sqlSt = "Select " & saleModeSt & _
        strProductName & " as ProductName, " & _
        strProductGroupName & " as GroupName, " & _
        "  pg.ProductGroupID as GroupID, sd.Amount as TotalAmount, " & _
        "  sd.TotalPrice as TotalSalePrice, pl.ProductLevelName as ShopName, sd.ProductSetType, sd.OrderStatusID From SessionOrderDetailTemp" & _
        sessionComID & " sd, Products p, ProductDept pd, " & _
        "  ProductGroup pg, ProductLevel pl Where sd.ProductID = p.ProductID AND " & _
        "p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID = pg.ProductGroupID AND  " & _
        " sd.ShopID = pl.ProductLevelID " & _
        statusSt & _
        "Order by ShopName, " & groupBySt & "pg.ProductGroupOrdering, GroupName, GroupID,  p.ProductOrdering, ProductName, sd.ProductSetType DESC "

        Return dbUtil.List(sqlSt, objCnn)

    End Function

    ''' <summary>
    ''' Sums amount and sale price per mapping type by matching each product's group code to
    ''' MappingSessionDataGroupCode. A group code mapped under several types is counted once in each
    ''' of them. Products whose group code has no mapping are left out entirely.
    ''' </summary>
    Public Shared Function GetSaleSummaryInSessionFromMappingSession(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal orderStatus As String, ByVal isForOtherReceipt As Boolean) As DataTable
        Dim sqlSt As String
        Dim groupBySaleModeSt As String
        Dim statusSt As String

        statusSt = ""
        If transStatus <> "" Then
            statusSt = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        If orderStatus <> "" Then
            statusSt = statusSt & " AND sd.OrderStatusID IN (" & orderStatus & ") "
        End If
        ' The same string, with its trailing comma, is reused in SELECT, GROUP BY and ORDER BY. It
        ' can therefore sit directly before the column names that follow it in each clause.
        If isForOtherReceipt Then
            groupBySaleModeSt = " sd.DocType, "
        Else
            groupBySaleModeSt = " sd.SaleMode, "
        End If
        sqlSt = "Select " & groupBySaleModeSt & _
       " msct.DisplayName, msct.MappingTypeID,  " & _
       "Sum(sd.Amount) as TotalAmount, Sum(sd.TotalPrice) as TotalSalePrice " & _
       "From SessionOrderDetailTemp" & sessionComID & " sd, Products p, ProductDept pd, ProductGroup pg, " & _
       " ProductLevel pl, MappingSessionDataGroupCode msc, MappingSessionDataGroupCodeType msct " & _
       "Where sd.ProductID = p.ProductID And p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID = pg.ProductGroupID AND " & _
       " sd.ShopID = pl.ProductLevelID " & _
       statusSt & _
       " AND msc.MappingTypeID = msct.MappingTypeID AND  msc.GroupCode = pg.ProductGroupCode  " & _
       "Group by " & groupBySaleModeSt & _
       " msct.DisplayName, msct.MappingTypeID  " & _
       "Order by " & groupBySaleModeSt & "MappingTypeID, DisplayName "

        Return dbUtil.List(sqlSt, objCnn)

    End Function

    ''' <summary>
    ''' Totals the lines with ProductID = 0, which have no Products row, adding a RecordCount.
    ''' saleSummaryType picks the grouping column. Any unlisted type selects no grouping column and
    ''' returns a single overall total row.
    ''' </summary>
    Public Shared Function GetSaleSummaryOtherProductInSession(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal orderStatus As String, ByVal saleSummaryType As Integer, ByVal isListOtherProduct As Boolean) As DataTable
        Dim dtbTotalOnlyOtherProduct As DataTable
        Dim sqlSt As String
        Dim groupBySaleModeStInSelect As String
        Dim groupBySt As String
        Dim orderBySaleModeSt As String
        Dim statusSt As String

        statusSt = ""
        If transStatus <> "" Then
            statusSt = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        If orderStatus <> "" Then
            statusSt = statusSt & " AND sd.OrderStatusID IN (" & orderStatus & ") "
        End If

        ' Each case needs three forms: the SELECT part ends with a comma, the GROUP BY part has
        ' none, and ORDER BY uses the bare alias. BYALLSALEMODE selects and orders by a constant 0
        ' but does not group, so it yields one total row.
        Select Case saleSummaryType
            Case SALESUMMARYSESSION_BYRECEIPT
                groupBySaleModeStInSelect = " sd.DocType, "
                groupBySt = " sd.DocType "
                orderBySaleModeSt = " DocType "
            Case SALESUMMARYSESSION_BYSALEMODE
                groupBySaleModeStInSelect = " sd.SaleMode, "
                groupBySt = " sd.SaleMode "
                orderBySaleModeSt = " SaleMode "
            Case SALESUMMARYSESSION_BYALLSALEMODE
                groupBySaleModeStInSelect = " 0 as SaleMode, "
                groupBySt = ""
                orderBySaleModeSt = " SaleMode "
            Case Else
                groupBySaleModeStInSelect = ""
                groupBySt = ""
                orderBySaleModeSt = ""
        End Select

        ' Separators are added only when something is already present. BYSALEMODE becomes group "
        ' sd.SaleMode , sd.OtherFoodName " and order " SaleMode , OtherFoodName ". The
        ' unlisted-type case becomes just "sd.OtherFoodName ", so each other-product name gets its
        ' own row.
        If isListOtherProduct Then
            groupBySaleModeStInSelect = groupBySaleModeStInSelect & "sd.OtherFoodName as ProductName, "
            If groupBySt <> "" Then
                groupBySt = groupBySt & ", "
            End If
            groupBySt = groupBySt & "sd.OtherFoodName "
            If orderBySaleModeSt <> "" Then
                orderBySaleModeSt = orderBySaleModeSt & ", "
            End If
            orderBySaleModeSt = orderBySaleModeSt & "OtherFoodName "
        End If

        sqlSt = "Select " & groupBySaleModeStInSelect & _
        " Sum(sd.Amount) as TotalAmount, Sum(sd.TotalPrice) as TotalSalePrice, " & _
        "Sum(sd.SalePrice) as SalePrice, Count(*) as RecordCount From SessionOrderDetailTemp" & sessionComID & " sd " & _
        "Where sd.ProductID = 0 " & statusSt

        If groupBySt <> "" Then
            sqlSt = sqlSt & "Group by " & groupBySt
        End If
        If orderBySaleModeSt <> "" Then
            sqlSt = sqlSt & " Order By " & orderBySaleModeSt
        End If

        dtbTotalOnlyOtherProduct = dbUtil.List(sqlSt, objCnn)

        ' An aggregate without GROUP BY returns one row even when nothing matched, with
        ' RecordCount 0 and null sums. Clearing that row makes "no other products" come back as an
        ' empty table. A single real group always has RecordCount of at least 1, so it is kept.
        If dtbTotalOnlyOtherProduct.Rows.Count = 1 Then
            If dtbTotalOnlyOtherProduct.Rows(0).Item("RecordCount") = 0 Then
                dtbTotalOnlyOtherProduct.Rows.Clear()
            End If
        End If

        Return dtbTotalOnlyOtherProduct

    End Function

    ''' <summary>
    ''' Lists each distinct pairing of a session document type with a pay type linked to it through
    ''' PaymentTypeMaterialDocument, sorted by pay type name. Document types 61 and 8 are excluded.
    ''' The same pay type can appear once per matching DocType.
    ''' </summary>
    Public Shared Function GetStockOnlyPaymentInSession(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer) As DataTable
        Dim sqlSt As String

        sqlSt = "Select Distinct ot.DocType, pt.TypeID, pt.PayTypeCode, pt.DisplayName From SessionTransactionDetailTemp" & _
        sessionComID & " ot, PayType pt, PaymentTypeMaterialDocument pm Where pm.PayTypeID = pt.TypeID AND " & _
        "ot.DocType = pm.SaleDocumentTypeID AND  ot.DocType NOT IN (" & 61 & _
        ", " & 8 & ")  " & _
        "Order By pt.DisplayName "

        Return dbUtil.List(sqlSt, objCnn)

    End Function

    ''' <summary>
    ''' Returns redeem settings linked to shopID whose date range covers saleDate, with both ends
    ''' inclusive. RedeemTypeID 3 is skipped. The formatted date is concatenated directly, so the
    ''' formatter's output is what the server sees as the date value.
    ''' </summary>
    Public Shared Function GetRedeemPointSettingForSession(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal saleDate As Date, ByVal shopID As Integer) As DataTable
        Dim saleDateSt As String
        Dim sqlSt As String

        saleDateSt = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(saleDate)
        sqlSt = "Select rp.* From RedeemPointSetting rp, RedeemShopLink rl Where rp.RedeemTypeID <> 3 AND " & _
        "rp.RedeemFromDate <= " & saleDateSt & " AND rp.RedeemToDate >= " & saleDateSt & " AND " & _
        " rp.RedeemID = rl.RedeemID AND rl.ShopID = " & shopID

        Return dbUtil.List(sqlSt, objCnn)

    End Function

    ''' <summary>
    ''' Counts the customers and transactions for one shop and sale date, limited to statuses 1 and
    ''' 9. With no matching rows, Count gives 0 but Sum gives NULL, so callers reading
    ''' TotalCurrentCustomer must allow for DBNull.
    ''' </summary>
    Public Shared Function GetTotalCurrentCustomer(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal saleDate As Date, ByVal sessionShopID As Integer) As DataTable
        Dim sqlSt As String

        sqlSt = "Select Sum(NoCustomer) as TotalCurrentCustomer, Count(*) as TotalTransaction From OrderTransactionFront " & _
             "Where TransactionStatusID IN (1,9) AND " & _
             "SaleDate = " & pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(saleDate) & " AND " & _
             " ShopID = " & sessionShopID

        Return dbUtil.List(sqlSt, objCnn)

    End Function

    ''' <summary>
    ''' Returns the number of bill-detail prints per sale mode, summed from the session transaction
    ''' table.
    ''' </summary>
    Public Shared Function GetNumberPrintBillDetailInSession(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer) As DataTable
        Dim sqlSt As String

        sqlSt = "Select ot.SaleMode, Sum(NoPrintBillDetail) as TotalBillDetail " & _
        "From SessionTransactionDetailTemp" & sessionComID & " ot Group By ot.SaleMode "

        Return dbUtil.List(sqlSt, objCnn)

    End Function

    ''' <summary>
    ''' Counts history rows with FrontFunctionID 5 that match a session transaction by computer and
    ''' transaction ID. Each history row counts separately, so a transaction reprinted twice adds 2.
    ''' </summary>
    Public Shared Function GetNumberRePrintBillDetailInSession(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer) As DataTable
        Dim sqlSt As String

        sqlSt = "Select Count(*) as TotalRePrintBillDetail " & _
       "From SessionTransactionDetailTemp" & sessionComID & " ot, " & _
       "HistoryOfPrintBillDetail hp Where ot.ComputerID = hp.ComputerID AND " & _
       "ot.TransactionID = hp.TransactionID AND  " & _
       "hp.FrontFunctionID = " & 5

        Return dbUtil.List(sqlSt, objCnn)

    End Function

    ''' <summary>
    ''' Works out the time window the sessions in SessionDetailTemp span, then sums the rounded
    ''' price times ChangeAmount of order-change history inside that window for the delete-type
    ''' functions. Both transStatus and voidTransStatus are joined with ", " into one IN list, so
    ''' each is expected to be non-empty.
    ''' </summary>
    Public Shared Function GetDeleteOrderSummaryInSession(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal isGroupByEachType As Boolean, ByVal transStatus As String, ByVal voidTransStatus As String, ByVal onlyFromComID As Integer, ByVal sessionComID As Integer, ByVal productGroupIDNotIn As String, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        Dim sqlSt As String
        Dim statusSt As String
        Dim onlyFromComputerIDSt As String
        Dim openSessionDateTime As DateTime
        Dim closeSessionDateTime As DateTime
        Dim dtbOnSession As DataTable
        Dim isExistOpeningSession As Boolean
        Dim row As Integer
        Dim openSession As String
        Dim closeSession As String
        Dim dtbHistoryAll As DataTable
        Dim strDeleteOrderHistoryFunctionSt As String
        Dim productGroupNotInFilter As String

        '*************************************************
        '* 1 (Add New Menu), 7 (Add Minus Item), 27 (Normal Delete Order),
        '* 28 (Deducting From Cooking Assistant), 6 (Partial Delete Order)
        '*************************************************
        statusSt = transStatus & ", " & voidTransStatus
        '********************************************
        '* Find first OpenSession and Last CloseSession
        '* of the sessions in SessionDetailTemp
        '********************************************
        sqlSt = "Select s.*, c.POSFunction From Session s, SessionDetailTemp" & sessionComID & " sd, ComputerName c Where " & _
        "s.SessionID = sd.SessionID AND s.ComputerID = sd.ComputerID AND s.ComputerID = c.ComputerID "
        ' With no session rows, a new DataTable with no columns is returned, so callers cannot
        ' assume the CancelPrice and CancelAmount columns exist.
        dtbOnSession = dbUtil.List(sqlSt, objCnn)

        If dtbOnSession.Rows.Count = 0 Then
            Return New DataTable
        End If

        ' DateTime.MinValue marks "not set yet", and the loop keeps the earliest open time and the
        ' latest close time. A null open time is replaced only in the in-memory table. A null
        ' close time on a computer whose POSFunction is not 2 means a session is still open. For
        ' example, opens at 08:00 and 09:30 with closes at 16:00 and null give a window from 08:00
        ' to the server's current time.
        openSessionDateTime = DateTime.MinValue
        closeSessionDateTime = DateTime.MinValue
        isExistOpeningSession = False
        For row = 0 To dtbOnSession.Rows.Count - 1
            If Not IsDBNull(dtbOnSession.Rows(row).Item("OpenSessionDateTime")) Then
                If (openSessionDateTime > dtbOnSession.Rows(row).Item("OpenSessionDateTime")) Or (openSessionDateTime = DateTime.MinValue) Then
                    openSessionDateTime = dtbOnSession.Rows(row).Item("OpenSessionDateTime")
                End If
            Else
                dtbOnSession.Rows(row).Item("OpenSessionDateTime") = DateTime.MinValue
            End If
            If Not IsDBNull(dtbOnSession.Rows(row).Item("CloseSessionDateTime")) Then
                If (closeSessionDateTime < dtbOnSession.Rows(row).Item("CloseSessionDateTime")) Or (closeSessionDateTime = DateTime.MinValue) Then
                    closeSessionDateTime = dtbOnSession.Rows(row).Item("CloseSessionDateTime")
                End If
            Else
                If dtbOnSession.Rows(row).Item("POSFunction") <> 2 Then
                    isExistOpeningSession = True
                End If
            End If
        Next

        ' If no row had an open time, the first row's SessionDate is used as the start of the
        ' window.
        If openSessionDateTime = DateTime.MinValue Then
            openSessionDateTime = dtbOnSession.Rows(0).Item("SessionDate")
        End If

        ' No close time at all means every session is still running, so the window is taken up to
        ' the server's current time.
        If closeSessionDateTime = DateTime.MinValue Then
            isExistOpeningSession = True
        End If

        openSession = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(openSessionDateTime)
        If isExistOpeningSession Then
            closeSession = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, objCnn))
        Else
            closeSession = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(closeSessionDateTime)
        End If
        strDeleteOrderHistoryFunctionSt = ""
        ' Only IDs 27, 1, 7, 28 and 6 are kept, and only when the row is marked DisplayInReport in
        ' group 1. If none qualify, the fallback list is 27, 1, 7, 28, which does not include 6.
        sqlSt = "Select * From FrontFunctionDescription Where DisplayInReport = 1 AND " & _
        "FrontFunctionGroupID = 1 "
        dtbHistoryAll = dbUtil.List(sqlSt, objCnn)

        For row = 0 To dtbHistoryAll.Rows.Count - 1
            Select Case dtbHistoryAll.Rows(row).Item("FrontFunctionID")
                Case 27, 1, 7, 28, 6
                    strDeleteOrderHistoryFunctionSt = strDeleteOrderHistoryFunctionSt & _
                    dtbHistoryAll.Rows(row).Item("FrontFunctionID") & ", "
            End Select
        Next
        If strDeleteOrderHistoryFunctionSt = "" Then
            strDeleteOrderHistoryFunctionSt = 27 & ", " & _
            1 & ", " & 7 & ", " & _
            28
        Else
            ' Drops the trailing ", " left by the loop, so "27, 1, " becomes "27, 1".
            strDeleteOrderHistoryFunctionSt = Mid(strDeleteOrderHistoryFunctionSt, 1, Len(strDeleteOrderHistoryFunctionSt) - 2)
        End If

        ' A positive onlyFromComID limits the result to changes made on that computer. Zero or a
        ' negative value applies no computer filter.
        If onlyFromComID > 0 Then
            onlyFromComputerIDSt = " AND hp.ChangeComputerID = " & onlyFromComID & " "
        Else
            onlyFromComputerIDSt = " "
        End If

        ' The product-group exclusion is appended to the INNER JOIN's ON clause rather than to
        ' WHERE. For an inner join this filters the rows in the same way.
        If productGroupIDNotIn <> "" Then
            productGroupNotInFilter = " AND hp.ProductID NOT IN (Select p.ProductID From Products p, ProductDept pd " & _
            " Where p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID IN " & _
            "(" & productGroupIDNotIn & ")) "
        Else
            productGroupNotInFilter = ""
        End If

        ' Each price is rounded before it is multiplied. With 2 digits, 10.456 × 3 becomes 10.46 ×
        ' 3 = 31.38. The ungrouped form returns a single totals row. The grouped form returns one
        ' row per function, ordered by description.
        If Not isGroupByEachType Then
            sqlSt = "Select Sum(Round(ProductPrice, " & noDecimalDigitForCalculatePrice & ") * ChangeAmount) as CancelPrice, Sum(ChangeAmount) as CancelAmount " & _
            "From OrderTransaction ot INNER JOIN HistoryOfChangeDetailSubmitOrder hp ON hp.TransactionID = ot.TransactionID AND " & _
            " hp.ComputerID = ot.ComputerID " & productGroupNotInFilter & _
            "Where hp.ChangeDateTime >= " & openSession & " AND hp.ChangeDateTime <= " & closeSession & " AND " & _
            " hp.FrontFunctionID IN (" & strDeleteOrderHistoryFunctionSt & ") AND " & _
            " ot.TransactionStatusID IN (" & statusSt & ") " & _
            onlyFromComputerIDSt

        Else
            sqlSt = "Select f.FrontFunctionID, f.Description, Sum(Round(ProductPrice, " & noDecimalDigitForCalculatePrice & ") * ChangeAmount) as CancelPrice, Sum(ChangeAmount) as CancelAmount " & _
            "From OrderTransaction ot INNER JOIN HistoryOfChangeDetailSubmitOrder hp ON hp.TransactionID = ot.TransactionID AND hp.ComputerID = ot.ComputerID " & _
            " INNER JOIN FrontFunctionDescription f ON hp.FrontFunctionID = f.FrontFunctionID " & productGroupNotInFilter & _
            "Where hp.ChangeDateTime >= " & openSession & " AND hp.ChangeDateTime <= " & closeSession & " AND " & _
            " hp.FrontFunctionID IN (" & strDeleteOrderHistoryFunctionSt & ") AND " & _
            " ot.TransactionStatusID IN (" & statusSt & ") " & _
            onlyFromComputerIDSt & _
            "Group By f.FrontFunctionID, f.Description Order By f.Description "
        End If

        Return dbUtil.List(sqlSt, objCnn)

    End Function

    ''' <summary>
    ''' Returns one row per voided transaction with its summed amount and sale price, taken from
    ''' session order lines whose status is in voidTransStatus.
    ''' </summary>
    Public Shared Function GetVoidOrderSummaryInSession(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal voidTransStatus As String) As DataTable
        Dim sqlSt As String

        sqlSt = "Select sd.TransactionID, sd.ComputerID, Sum(sd.Amount) as TotalAmount, Sum(sd.SalePrice) as TotalSalePrice " & _
        "From SessionOrderDetailTemp" & sessionComID & " sd Where sd.TransactionStatusID IN (" & voidTransStatus & ") Group By " & _
        "sd.TransactionID, sd.ComputerID "

        Return dbUtil.List(sqlSt, objCnn)

    End Function

    ''' <summary>
    ''' Lists voided session transactions with their document header in LangID 1, sorted by header
    ''' and receipt number. Rows with a zero ReceiptYear or ReceiptMonth are excluded.
    ''' TransactionPrice is added as 0.0 in every row.
    ''' </summary>
    Public Shared Function GetVoidTransactionDetailInSession(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal frontSystemType As Integer, ByVal voidTransStatus As String) As DataTable
        Dim sqlSt As String
        Dim statusSt As String

        statusSt = " AND ot.TransactionStatusID IN (" & voidTransStatus & ") "
        ' A frontSystemType of 0 uses document types stored under ComputerID 0. Any other value
        ' matches the document types stored for the transaction's session computer.
        If frontSystemType = 0 Then
            statusSt = statusSt & " AND dt.ComputerID = 0 "
        Else
            statusSt = statusSt & " AND dt.ComputerID = ot.SessionComputerID "
        End If

        sqlSt = "Select dt.DocumentTypeHeader, ot.*, " & _
        "0.0 as TransactionPrice " & _
        "From SessionTransactionDetailTemp" & sessionComID & " ot, DocumentType dt " & _
        "Where ot.DocType = dt.DocumentTypeID AND dt.LangID = 1 AND ot.ReceiptYear <> 0 AND ot.ReceiptMonth <> 0 " & statusSt & _
        "Order By dt.DocumentTypeHeader, ot.ReceiptYear, " & _
        "ot.ReceiptMonth, ot.ReceiptID "

        Return dbUtil.List(sqlSt, objCnn)

    End Function

    ''' <summary>
    ''' Fills both ByRef lists with the IDs whose DisplayInSession is 0 and always returns 1. Both
    ''' lists are reset to empty first. Each list is filled only when its DisplayInSession column
    ''' exists, checked against dtProductGroupField for groups and against the database table for
    ''' pay types.
    ''' </summary>
    Public Shared Function GetProductGroupIDAndPayTypeIDNotIncludeInSession(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal dtProductGroupField As DataTable, ByRef productGroupIDNotIn As String, ByRef payTypeIDNotIn As String) As Integer
        Dim sqlSt As String
        Dim row As Integer
        Dim dtbNotSession As DataTable

        productGroupIDNotIn = ""
        payTypeIDNotIn = ""

        '***********************************************
        '* Get Product Group Not In Session
        '***********************************************
        If POSDBSQLFront.POSUtilSQL.IsFieldNameExist(dtProductGroupField, "DisplayInSession") Then
            sqlSt = "Select ProductGroupID From ProductGroup Where DisplayInSession = 0"
            dtbNotSession = dbUtil.List(sqlSt, objCnn)
            ' Builds the list with a trailing separator that is trimmed below. IDs 3 and 7 give
            ' "3, 7", and no rows leave the list empty.
            For row = 0 To dtbNotSession.Rows.Count - 1
                productGroupIDNotIn = productGroupIDNotIn & dtbNotSession.Rows(row).Item("ProductGroupID") & ", "
            Next
            If productGroupIDNotIn <> "" Then
                productGroupIDNotIn = Mid(productGroupIDNotIn, 1, Len(productGroupIDNotIn) - 2)
            End If
        End If

        '***********************************************
        '* Get Pay Type Not In Session
        '***********************************************
        If POSDBSQLFront.POSUtilSQL.IsFieldNameExist(dbUtil, objCnn, "PayType", "DisplayInSession") Then
            sqlSt = "Select TypeID From PayType Where DisplayInSession = 0"
            dtbNotSession = dbUtil.List(sqlSt, objCnn)
            For row = 0 To dtbNotSession.Rows.Count - 1
                payTypeIDNotIn = payTypeIDNotIn & dtbNotSession.Rows(row).Item("TypeID") & ", "
            Next
            If payTypeIDNotIn <> "" Then
                payTypeIDNotIn = Mid(payTypeIDNotIn, 1, Len(payTypeIDNotIn) - 2)
            End If
        End If

        Return 1

    End Function

End Class
