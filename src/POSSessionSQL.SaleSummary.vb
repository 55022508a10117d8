' Runs reporting queries against the per-computer session work tables, whose names end in
' sessionComID (for example SessionOrderDetailTemp5 for computer 5), and returns the rows as
' DataTables through dbUtil.List on the supplied connection. Each function builds its SQL by
' concatenation: optional IN filters from caller-supplied comma-separated status lists, a mode
' argument that swaps select, group and order fragments, and language-aware name expressions from
' the StringFor...InSQLStatement helpers. The SessionXxxTemp tables are only read here, so they
' must already hold the session's data for that sessionComID before any call.
' GetPreviousCashInOutSummary is the one function that writes; it creates, fills and drops its own
' scratch table around its query.
Imports POSMySQL.POSControl
Imports MySql.Data.MySqlClient
Imports pRoMiSeUtil.pRoMiSeUtil
Imports POSDBSQLFront.POSProductSQL
Imports POSDBSQLFront.POSUtilSQL
Partial Class POSSessionSQL

    ''' <summary>
    ''' Returns promotion discount and usage totals per price group and OrderingNo, followed by
    ''' "Other" rows for PriceGroupID 0 that are split by OtherPercentDiscount instead of by
    ''' promotion.
    ''' </summary>
    Public Shared Function GetDiscountSummaryByPromotion(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal orderStatus As String, ByVal sessionDate As String, ByVal shopID As Integer, ByVal listAllPromotion As Boolean) As DataTable

        Dim sqlStr As String
        Dim tmpStr As String = ""
        ' transStatus and orderStatus go verbatim inside IN (...), so each must be a
        ' comma-separated list of numbers such as "2" or "1,5"; an empty string skips that filter
        ' entirely.
        If transStatus <> "" Then
            tmpStr = " AND sp.TransactionStatusID IN (" & transStatus & ") "
        End If
        If orderStatus <> "" Then
            tmpStr = tmpStr & " AND sp.OrderStatusID IN (" & orderStatus & ") "
        End If
        Dim dtPriceGroup As DataTable
        Dim i As Integer
        ' When listAllPromotion is set, every promotion active for the shop on sessionDate is
        ' listed even if unused in the session; otherwise only promotions that have session rows
        ' appear.
        If listAllPromotion Then

            Dim strPriceGroupID As String = ""
            ' sessionDate is concatenated without quotes, so the caller must pass it already
            ' formatted as a SQL literal. The UNION adds price groups found in the session table,
            ' so a promotion used in the session still appears after it stops being active.
            sqlStr = "Select pp.PriceGroupID From PromotionPriceGroup pp, PromotionShopLink ps Where pp.PriceGroupID = ps.PriceGroupID AND ps.ShopID = " & shopID & " AND pp.Deleted = 0 AND  pp.Activated = 1 AND pp.PriceFromDate <= " & sessionDate & " AND  (pp.PriceToDate >= " & sessionDate & " OR pp.PriceToDate IS NULL)  UNION Select Distinct PriceGroupID From SessionPromotionTemp" & sessionComID & " Where PriceGroupID <> 0 "
            dtPriceGroup = dbUtil.List(sqlStr, objCnn)
            For i = 0 To dtPriceGroup.Rows.Count - 1
                strPriceGroupID = strPriceGroupID & dtPriceGroup.Rows(i).Item("PriceGroupID") & ", "
            Next i
            If strPriceGroupID <> "" Then
                ' Strips the trailing ", " left by the loop, e.g. "3, 7, " becomes "3, 7".
                strPriceGroupID = Mid(strPriceGroupID, 1, Len(strPriceGroupID) - 2)
            Else
                ' A placeholder id is used so the IN clause below is never empty, which would be a
                ' syntax error.
                strPriceGroupID = "-1"
            End If
            ' The status filters sit in the ON clause, not in WHERE, so promotions with no
            ' matching session rows still come back with NULL sums instead of being removed by the
            ' outer join.
            sqlStr = "Select pp.PriceGroupID, pp.PromotionPriceName as PromotionName, sp.OrderingNo,  Sum(PromotionDiscount) as PromotionDiscount, 0 as OtherPercentDiscount, Sum(PromotionCount) as PromotionCount From PromotionPriceGroup pp LEFT OUTER JOIN SessionPromotionTemp" & sessionComID & " sp ON  sp.PriceGroupID = pp.PriceGroupID AND sp.PriceGroupID <> 0 " & tmpStr & "Where pp.PriceGroupID IN (" & strPriceGroupID & ") Group by pp.PriceGroupID, pp.PromotionPriceName, sp.OrderingNo "

        Else
            ' Inner join: only price groups that actually have session promotion rows matching the
            ' status filters are returned.
            sqlStr = "Select pp.PriceGroupID, pp.PromotionPriceName as PromotionName, sp.OrderingNo,  Sum(PromotionDiscount) as PromotionDiscount, 0 as OtherPercentDiscount, Sum(PromotionCount) as PromotionCount From SessionPromotionTemp" & sessionComID & " sp, PromotionPriceGroup pp Where sp.PriceGroupID = pp.PriceGroupID AND sp.PriceGroupID <> 0 " & tmpStr & "Group by pp.PriceGroupID, pp.PromotionPriceName, sp.OrderingNo "

        End If

        ' Both branches must keep the same six columns in the same order for the UNION. UNION also
        ' removes duplicate rows, and the final ORDER BY applies to the combined result, so the
        ' Other rows are sorted in with the promotions by OrderingNo.
        sqlStr = sqlStr & " UNION Select sp.PriceGroupID, 'Other' as PromotionName, sp.OrderingNo, Sum(PromotionDiscount) as PromotionDiscount,  sp.OtherPercentDiscount, Sum(PromotionCount) as PromotionCount From SessionPromotionTemp" & sessionComID & " sp  Where sp.PriceGroupID = 0 " & tmpStr & "Group by sp.PriceGroupID, sp.OtherPercentDiscount, sp.OrderingNo Order by OrderingNo, PromotionName, OtherPercentDiscount "

        Return dbUtil.List(sqlStr, objCnn)
    End Function

    ''' <summary>
    ''' Totals quantity, price and discount per shop and product group from the session order
    ''' details, with an optional extra split chosen by saleSummaryType.
    ''' </summary>
    Public Shared Function GetSaleSummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal orderStatus As String, ByVal saleSummaryType As Integer, ByVal langIDForProductGroupName As Integer) As DataTable

        Dim sqlStr As String
        Dim groupNameSql As String = StringForProductGroupNameInSQLStatement(langIDForProductGroupName)
        Dim tmpStr As String = ""
        If transStatus <> "" Then
            tmpStr = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        If orderStatus <> "" Then
            tmpStr = tmpStr & " AND sd.OrderStatusID IN (" & orderStatus & ") "
        End If
        Dim selectXSql As String
        Dim groupBySql As String
        Dim orderBySql As String
        ' Each case supplies matching select, group and order fragments with trailing commas,
        ' because they are placed directly before fixed column lists in the statement below.
        Select Case saleSummaryType
            Case SALESUMMARYSESSION_BYRECEIPT
                'Group By DocType
                selectXSql = " sd.DocType, pl.ProductLevelCode as ShopCode, pl.ProductLevelName as ShopName, pl.ProductLevelID as ShopID, "
                groupBySql = "sd.DocType, "
                orderBySql = "ShopCode, ShopName, sd.DocType, "
            Case SALESUMMARYSESSION_BYSALEMODE

                selectXSql = " sd.SaleMode, pl.ProductLevelCode as ShopCode, pl.ProductLevelName as ShopName, pl.ProductLevelID as ShopID, "
                groupBySql = "sd.SaleMode, "
                orderBySql = "ShopCode, ShopName, sd.SaleMode, "
            Case SALESUMMARYSESSION_BYALLSALEMODE
                'No Group bu saleMode, docType
                selectXSql = " 0 as SaleMode, pl.ProductLevelCode as ShopCode, pl.ProductLevelName as ShopName, pl.ProductLevelID as ShopID, "
                groupBySql = " "
                orderBySql = "ShopCode, ShopName, "
            ' Any other saleSummaryType leaves out the extra column and the shop columns from the
            ' select list, yet rows are still grouped per shop, so one product group can come back
            ' as several rows that cannot be told apart.
            Case Else
                selectXSql = ""
                groupBySql = ""
                orderBySql = ""
        End Select
        sqlStr = "Select " & selectXSql & groupNameSql & " as GroupName, pg.ProductGroupID as GroupID, " & _
        " Sum(sd.Amount) as TotalAmount, Sum(sd.TotalPrice) as TotalSalePrice, " & _
        "Sum(sd.TotalPrice - sd.SalePrice) as TotalDiscount From SessionOrderDetailTemp" & sessionComID & _
        " sd, Products p, ProductDept pd, ProductGroup pg, ProductLevel pl Where sd.ProductID = p.ProductID And p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID = pg.ProductGroupID AND  " & _
        " sd.ShopID = pl.ProductLevelID " & tmpStr & " Group by " & groupBySql & "pl.ProductLevelCode, pl.ProductLevelName, pg.ProductGroupName, pl.ProductLevelID, pg.ProductGroupID, " & _
        "  pg.ProductGroupOrdering Order by " & orderBySql & "pg.ProductGroupOrdering, GroupName, GroupID "
        Return dbUtil.List(sqlStr, objCnn)


    End Function


    ''' <summary>
    ''' Splits product groups into two sets: groups whose code is listed in
    ''' productGroupCodeDisplayBySaleMode are broken out per SaleMode, and all other groups are
    ''' summed across sale modes under SaleMode 0.
    ''' </summary>
    Public Shared Function GetSaleSummaryInSessionGroupBySaleModeProductGroup(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal orderStatus As String, ByVal productGroupCodeDisplayBySaleMode As String, ByVal langIDForProductGroupName As Integer) As DataTable

        Dim sqlStr As String
        Dim groupNameSql As String = StringForProductGroupNameInSQLStatement(langIDForProductGroupName)

        Dim tmpStr As String = ""
        If transStatus <> "" Then
            tmpStr = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        If orderStatus <> "" Then
            tmpStr = tmpStr & " AND sd.OrderStatusID IN (" & orderStatus & ") "
        End If

        Dim i As Integer
        Dim productGroupCodes() As String
        Dim productGroupCodeList As String
        If productGroupCodeDisplayBySaleMode <> "" Then
            ' Each code is quoted and passed through ReplaceSuitableStringForSQL before joining,
            ' e.g. "A,B" builds "'A', 'B', " and the Mid call trims it to "'A', 'B'".
            productGroupCodes = Split(productGroupCodeDisplayBySaleMode, ",")
            productGroupCodeList = ""
            For i = 0 To productGroupCodes.Length - 1
                productGroupCodeList = productGroupCodeList & "'" & ReplaceSuitableStringForSQL(productGroupCodes(i)) & "', "
            Next i
            productGroupCodeList = Mid(productGroupCodeList, 1, Len(productGroupCodeList) - 2)
        Else
            ' An empty quoted string keeps both IN lists valid; with no codes configured, every
            ' group with a non-empty code falls into the SaleMode 0 branch.
            productGroupCodeList = "''"
        End If

        ' UNION ALL keeps every row of both branches. ProductGroupOrdering is selected only so the
        ' final ORDER BY, which must use output column names in a union, can sort by it. Both
        ' branches still group per shop without selecting shop columns, so a group sold in two
        ' shops yields two rows.
        sqlStr = "Select sd.SaleMode, " & groupNameSql & " as GroupName, pg.ProductGroupID as GroupID, " & _
        " Sum(sd.Amount) as TotalAmount, Sum(sd.TotalPrice) as TotalSalePrice, pg.ProductGroupOrdering From SessionOrderDetailTemp" & sessionComID & _
        " sd, Products p, ProductDept pd, ProductGroup pg, " & _
        "   ProductLevel pl Where sd.ProductID = p.ProductID And p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID = pg.ProductGroupID AND  " & _
        "  sd.ShopID = pl.ProductLevelID " & tmpStr & " AND pg.ProductGroupCode IN (" & productGroupCodeList & ") " & _
        " Group by sd.SaleMode, pl.ProductLevelCode, pl.ProductLevelName, pg.ProductGroupName, pl.ProductLevelID, pg.ProductGroupID, " & _
        "  pg.ProductGroupOrdering " & _
        " UNION ALL Select 0 as SaleMode, " & groupNameSql & " as GroupName, pg.ProductGroupID as GroupID, " & _
        " Sum(sd.Amount) as TotalAmount, Sum(sd.TotalPrice) as TotalSalePrice, pg.ProductGroupOrdering From SessionOrderDetailTemp" & sessionComID & _
        " sd, Products p, ProductDept pd, ProductGroup pg, " & _
        "   ProductLevel pl Where sd.ProductID = p.ProductID And p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID = pg.ProductGroupID AND  " & _
        "  sd.ShopID = pl.ProductLevelID " & tmpStr & " AND pg.ProductGroupCode NOT IN (" & productGroupCodeList & ") " & _
        " Group by pl.ProductLevelCode, pl.ProductLevelName, pg.ProductGroupName, pl.ProductLevelID, pg.ProductGroupID, " & _
         "  pg.ProductGroupOrdering " & _
         " Order by ProductGroupOrdering, SaleMode, GroupName, GroupID "

        Return dbUtil.List(sqlStr, objCnn)


    End Function

    ''' <summary>
    ''' Totals quantity and price per department within product groups flagged PrintDeptForSession =
    ''' 1, split per shop and by the mode in groupBySaleMode.
    ''' </summary>
    Public Shared Function GetSaleDeptSummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal orderStatus As String, ByVal groupBySaleMode As Integer, ByVal langIDForProductGroupName As Integer, ByVal langIDForProductDeptName As Integer) As DataTable

        Dim sqlStr As String
        Dim groupNameSql As String = StringForProductGroupNameInSQLStatement(langIDForProductGroupName)
        Dim deptNameSql As String = StringForProductDeptNameInSQLStatement(langIDForProductDeptName)

        Dim tmpStr As String = ""
        If transStatus <> "" Then
            tmpStr = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        If orderStatus <> "" Then
            tmpStr = tmpStr & " AND sd.OrderStatusID IN (" & orderStatus & ") "
        End If
        Dim strSelectXSql As String
        Dim groupBySql As String
        ' FORALLSALEMODE emits a constant SaleMode 0 and adds nothing to grouping; FOROTHERRECEIPT
        ' splits by DocType; any other value splits by SaleMode. groupBySql is reused in ORDER BY,
        ' so it must stay either a blank or a column with a trailing comma.
        Select Case groupBySaleMode
            Case GROUPSUMMARYSESSION_FORALLSALEMODE
                strSelectXSql = " 0 as SaleMode, "
                groupBySql = " "
            Case GROUPSUMMARYSESSION_FOROTHERRECEIPT
                strSelectXSql = " sd.DocType, "
                groupBySql = " sd.DocType, "
            Case Else
                strSelectXSql = " sd.SaleMode, "
                groupBySql = " sd.SaleMode, "
        End Select
        ' The ordering columns are included in GROUP BY so that ORDER BY may sort by them without
        ' selecting them.
        sqlStr = "Select " & strSelectXSql & deptNameSql & " as DeptName, " & _
                "pd.ProductDeptID as DeptID, " & groupNameSql & " as GroupName, " & _
        "pg.ProductGroupID as GroupID,   Sum(sd.Amount) as TotalAmount, Sum(sd.TotalPrice) as TotalSalePrice,   " & _
       "pl.ProductLevelName as ShopName From SessionOrderDetailTemp" & sessionComID & " sd, Products p, ProductDept pd,   " & _
       "ProductGroup pg, ProductLevel pl Where sd.ProductID = p.ProductID AND p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID = pg.ProductGroupID AND    " & _
       " sd.ShopID = pl.ProductLevelID AND pg.PrintDeptForSession = 1 " & tmpStr & " Group by " & groupBySql & _
       "pg.ProductGroupName, pg.ProductGroupID, pd.ProductDeptName, pd.ProductDeptID,   pl.ProductLevelName, pg.ProductGroupOrdering, " & _
       "pd.ProductDeptOrdering Order by ShopName, " & groupBySql & "pg.ProductGroupOrdering, GroupName, GroupID,  " & _
       "pd.ProductDeptOrdering, DeptName, DeptID "

        Return dbUtil.List(sqlStr, objCnn)


    End Function

    ''' <summary>
    ''' Returns cash in/out lines for the sessions listed in SessionDetailTemp, in one of three
    ''' shapes: individual detail lines, every cash product with its lines outer-joined, or totals
    ''' per product name.
    ''' </summary>
    Public Shared Function GetCashInOutOrderDetailInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal isGroupByProduct As Boolean, ByVal displayAllCashInOut As Boolean, ByVal notIncludeCashoutType As String, ByVal isGroupByComputer As Boolean, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        Dim sqlStr As String
        ' The parentheses are part of the value, so it is used as "IN (2)" without adding
        ' brackets.
        Dim paidTransStatus As String = " (2) "
        Dim confirmedTransStatus As String = " (1,5) "
        Dim tmpStr As String
        ' notIncludeCashoutType is a comma-separated list of CashOutType values to exclude; when
        ' empty, a single space keeps the concatenation intact.
        If notIncludeCashoutType <> "" Then
            tmpStr = " AND od.CashOutType NOT IN (" & notIncludeCashoutType & ") "
        Else
            tmpStr = " "
        End If
        ' hasQuantity, taken from HasFieldInDataTable on the table info, gates every reference to
        ' od.CashOutAmount so the query also runs against a CashOutOrderDetail table without that
        ' column.
        Dim dt1 As DataTable = GetTableInfo(dbUtil, objCnn, "CashOutOrderDetail")
        Dim hasQuantity As Boolean = HasFieldInDataTable(dt1, "CashOutAmount")
        Dim strExtraSelect As String = ""
        If isGroupByProduct = False Then
            If displayAllCashInOut = False Then


                If hasQuantity Then
                    strExtraSelect = strExtraSelect & ", od.CashOutAmount as CashOutOrderAmount "
                End If
                ' Session membership is matched on both ComputerID and SessionID from
                ' SessionDetailTemp, because a SessionID alone is only meaningful together with
                ' its computer.
                sqlStr = " Select ot.TransactionID, ot.ComputerID, od.OrderDetailID, od.ProductName, " & _
                " Round(od.CashOutPrice, " & noDecimalDigitForCalculatePrice & ") as CashOutPrice, " & _
                " od.CashOutType, ot.ShopID, ot.SessionID, od.OrderStatusID, ot.TransactionStatusID, " & _
                " ot.CashMovement, ot.ComputerID as SessionComputerID, ot.CashOutDateTime " & strExtraSelect & _
                " From SessionDetailTemp" & sessionComID & " s, CashOutOrderTransaction ot, CashOutOrderDetail od " & _
                " Where ot.ComputerID = s.ComputerID AND ot.SessionID = s.SessionID AND " & _
                " ot.TransactionStatusID IN " & paidTransStatus & _
                " AND ot.TransactionID = od.TransactionID AND " & _
                " ot.ComputerID = od.ComputerID " & tmpStr & "Order by ot.CashMovement, od.ProductName, ot.CashOutDateTime "

            Else
                ' The outer select below always names ot.CashOutOrderAmount, so without the column
                ' a constant 1 is substituted to keep the query valid, counting each line as one.
                If hasQuantity Then
                    strExtraSelect = strExtraSelect & ", od.CashOutAmount as CashOutOrderAmount "
                Else
                    strExtraSelect = strExtraSelect & ", 1 as CashOutOrderAmount "
                End If
                ' Starts from CashOutProducts with a LEFT OUTER JOIN so each non-deleted product
                ' appears even with no transactions, its transaction columns being NULL; deleted
                ' products appear only when they have transactions. The status filters live inside
                ' the subquery so they cannot remove unused products.
                sqlStr = "Select c.ProductCode, c.ProductName, ot.TransactionID, ot.ComputerID, ot.OrderDetailID, " & _
                    " Round(ot.CashOutPrice, " & noDecimalDigitForCalculatePrice & ") as CashOutPrice, ot.CashOutType, " & _
                    " ot.ShopID, ot.SessionID, ot.OrderStatusID, ot.TransactionStatusID, ot.CashMovement, c.Deleted, " & _
                    "ot.ComputerID as SessionComputerID,  ot.CashOutDateTime, ot.CashOutOrderAmount From CashOutProducts c LEFT OUTER JOIN ( Select ot.TransactionID, ot.ComputerID, od.OrderDetailID, od.ProductName, od.CashOutPrice, " & _
                    " od.CashOutType, ot.ShopID, ot.SessionID, od.OrderStatusID, ot.TransactionStatusID, " & _
                    " ot.CashMovement, od.ProductID, ot.CashOutDateTime " & strExtraSelect & _
                    " From SessionDetailTemp" & sessionComID & " s, CashOutOrderTransaction ot, CashOutOrderDetail od " & _
                    " Where ot.ComputerID = s.ComputerID AND ot.SessionID = s.SessionID AND " & _
                    " ot.TransactionStatusID IN " & paidTransStatus & _
                    " AND ot.TransactionID = od.TransactionID AND " & _
                    " ot.ComputerID = od.ComputerID " & tmpStr & ") ot ON c.ProductID = ot.ProductID Where (c.Deleted = 0) OR (c.Deleted = 1 and NOT ot.transactionid IS NULL) Order by c.CashOutType, c.ProductName, c.ProductOrdering, ot.CashOutDateTime "

            End If

        Else
            Dim groupByComputer As String
            Dim SelectComputer As String
            ' Grouping by computer adds ComputerID to both the select list and GROUP BY; otherwise
            ' lines from all computers in the session set are summed together.
            If isGroupByComputer Then
                groupByComputer = ", ot.ComputerID "
                SelectComputer = ", ot.ComputerID as SessionComputerID "
            Else
                groupByComputer = " "
                SelectComputer = " "
            End If
            ' Count(*) returns the number of detail lines as CashOutAmount, while the optional
            ' Sum(od.CashOutAmount) returns the summed quantities. Prices are rounded per line
            ' before summing, e.g. two lines of 1.004 at 2 digits give 2.00, not Round(2.008) =
            ' 2.01.
            If HasFieldInDataTable(dt1, "CashOutAmount") Then
                strExtraSelect = strExtraSelect & ", Sum(od.CashOutAmount) as CashoutOrderAmount "
            End If
            sqlStr = " Select od.ProductName, ot.CashMovement, od.OrderStatusID, ot.TransactionStatusID, od.CashOutType, " & _
            " Sum(Round(od.CashOutPrice, " & noDecimalDigitForCalculatePrice & ")) as CashOutPrice, " & _
            " Count(*) as CashOutAmount " & strExtraSelect & SelectComputer & _
            " From SessionDetailTemp" & sessionComID & " s, CashOutOrderTransaction ot, CashOutOrderDetail od " & _
            " Where ot.ComputerID = s.ComputerID AND ot.SessionID = s.SessionID AND " & _
            " ot.TransactionStatusID IN " & paidTransStatus & _
            " AND ot.TransactionID = od.TransactionID AND " & _
            " ot.ComputerID = od.ComputerID " & tmpStr & "Group By ot.CashMovement, od.ProductName, od.OrderStatusID, ot.TransactionStatusID, od.CashOutType " & groupByComputer & "Order by ot.CashMovement, od.ProductName"


        End If

        Return dbUtil.List(sqlStr, objCnn)

    End Function

    ''' <summary>
    ''' Returns net cash in/out per session and CashOutType for the other sessions of the same
    ''' computer, shop and sessionDate, excluding currentSessionID.
    ''' </summary>
    Public Shared Function GetPreviousCashInOutSummary(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal currentSessionID As Integer, ByVal sessionComID As Integer, ByVal sessionShopID As Integer, ByVal sessionDate As String, ByVal noDecimalDigitForCalculatePrice As Integer) As DataTable
        Dim sqlStr As String
        Dim paidTransStatus As String = " (2) "
        Dim validOrderStatus As String = " (1,5) "
        ' Dropping first clears any table left behind by an earlier call that stopped before its
        ' final drop, so stale session ids cannot inflate the totals. The sessionComID suffix
        ' gives each computer its own scratch table.
        sqlStr = "Drop Table If Exists PreviousSessionForCashInOut" & sessionComID & "; "
        dbUtil.sqlExecute(sqlStr, objCnn)
        sqlStr = "Create Table If Not Exists PreviousSessionForCashInOut" & sessionComID & " (" & _
        "SessionID int Not Null, " & _
        "  SessionComputerID int Not Null); "
        dbUtil.sqlExecute(sqlStr, objCnn)
        ' sessionDate is compared unquoted, so it must already be a SQL literal; only sessions of
        ' this computer and shop are copied.
        sqlStr = "Insert INTO PreviousSessionForCashInOut" & sessionComID & "(SessionID, SessionComputerID) " & _
        "Select SessionID, ComputerID From Session Where SessionID <> " & currentSessionID & " AND ComputerID = " & _
        sessionComID & " AND  ProductLevelID = " & sessionShopID & " AND SessionDate = " & sessionDate
        dbUtil.sqlExecute(sqlStr, objCnn)
        ' Each rounded total is multiplied by ot.CashMovement before summing, so if movements are
        ' stored as 1 and -1, amounts of 50 and 20 net to 30. Both the detail order status and the
        ' transaction status are filtered here.
        sqlStr = " Select ot.SessionID, ot.ComputerID, od.CashOutType, " & _
        " Sum(Round(TotalCashOutPrice, " & noDecimalDigitForCalculatePrice & ") * ot.CashMovement) as TotalCashInOut " & _
        " From PreviousSessionForCashInOut" & sessionComID & " s, CashOutOrderTransaction ot, CashOutOrderDetail od " & _
        " Where ot.ComputerID = s.SessionComputerID AND ot.SessionID = s.SessionID AND ot.TransactionID = od.TransactionID AND " & _
        " ot.ComputerID = od.ComputerID AND od.OrderStatusID IN " & validOrderStatus & " AND ot.TransactionStatusID IN " & paidTransStatus & _
        "Group by ot.SessionID, ot.ComputerID, od.CashOutType "

        ' The result is read into memory before the scratch table is dropped, since the query
        ' depends on that table.
        Dim resultDt As DataTable = dbUtil.List(sqlStr, objCnn)
        sqlStr = "Drop Table If Exists PreviousSessionForCashInOut" & sessionComID & "; "
        dbUtil.sqlExecute(sqlStr, objCnn)
        Return resultDt

    End Function
    ''' <summary>
    ''' Totals per product for departments with PrintProductForSession = 1 inside groups with
    ''' PrintDeptForSession = 1. ProductSetType and OrderStatusID are part of the grouping, so one
    ''' product can return several rows, one per set type and order status.
    ''' </summary>
    Public Shared Function GetSaleProductSummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal orderStatus As String, ByVal groupBySaleMode As Integer, ByVal langIDForProductGroupName As Integer, ByVal langIDForProductDeptName As Integer, ByVal langIDForProductName As Integer) As DataTable

        Dim sqlStr As String
        Dim groupNameSql As String = StringForProductGroupNameInSQLStatement(langIDForProductGroupName)
        Dim deptNameSql As String = StringForProductDeptNameInSQLStatement(langIDForProductDeptName)
        Dim productNameSql As String = StringForProductNameInSQLStatement(langIDForProductName)

        Dim tmpStr As String = ""
        If transStatus <> "" Then
            tmpStr = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        If orderStatus <> "" Then
            tmpStr = tmpStr & " AND sd.OrderStatusID IN (" & orderStatus & ") "
        End If
        Dim strSelectXSql As String
        Dim groupBySql As String
        Select Case groupBySaleMode
            Case GROUPSUMMARYSESSION_FORALLSALEMODE
                strSelectXSql = " 0 as SaleMode, "
                groupBySql = " "
            Case GROUPSUMMARYSESSION_FOROTHERRECEIPT
                strSelectXSql = " sd.DocType, "
                groupBySql = " sd.DocType, "
            Case Else
                strSelectXSql = " sd.SaleMode, "
                groupBySql = " sd.SaleMode, "
        End Select
        ' Shop name is the leading sort key, then the mode column, then group, department and
        ' product orderings, so callers can print nested headings in row order.
        sqlStr = "Select " & strSelectXSql & productNameSql & " as ProductName, " & deptNameSql & " as DeptName,  " & _
        " pd.ProductDeptID as DeptID, " & groupNameSql & " as GroupName,  " & _
        " pg.ProductGroupID as GroupID, Sum(sd.Amount) as TotalAmount,  " & _
        " Sum(sd.TotalPrice) as TotalSalePrice, pl.ProductLevelName as ShopName, sd.ProductSetType, sd.OrderStatusID From SessionOrderDetailTemp" & sessionComID & " sd, Products p, ProductDept pd,  " & _
            " ProductGroup pg, ProductLevel pl Where sd.ProductID = p.ProductID AND p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID = pg.ProductGroupID AND  " & _
            " sd.ShopID = pl.ProductLevelID AND pg.PrintDeptForSession = 1 AND  " & _
            " pd.PrintProductForSession = 1 " & tmpStr & " Group by " & groupBySql & "pl.ProductLevelName, pg.ProductGroupName, pg.ProductGroupID, pd.ProductDeptName,  " & _
            " pd.ProductDeptID, p.ProductName, p.ProductID, pg.ProductGroupOrdering,  " & _
            " pd.ProductDeptOrdering, p.ProductOrdering, sd.ProductSetType, sd.OrderStatusID Order by ShopName, " & groupBySql & "pg.ProductGroupOrdering, GroupName, GroupID, " & _
            " pd.ProductDeptOrdering, DeptName, DeptID, p.ProductOrdering, ProductName, sd.ProductSetType "

        Return dbUtil.List(sqlStr, objCnn)
    End Function

    ''' <summary>
    ''' Counterpart of GetSaleProductSummaryInSession for groups with PrintDeptForSession = 0:
    ''' products are listed directly under their group with no department level, so together the two
    ''' functions cover groups of both kinds.
    ''' </summary>
    Public Shared Function GetSaleProductSummaryDeptNotDisplayInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal orderStatus As String, ByVal groupBySaleMode As Integer, ByVal langIDForProductGroupName As Integer, ByVal langIDForProductName As Integer) As DataTable

        Dim groupNameSql As String = StringForProductGroupNameInSQLStatement(langIDForProductGroupName)
        Dim productNameSql As String = StringForProductNameInSQLStatement(langIDForProductName)
        Dim tmpStr As String = ""
        Dim sqlStr As String
        If transStatus <> "" Then
            tmpStr = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        If orderStatus <> "" Then
            tmpStr = tmpStr & " AND sd.OrderStatusID IN (" & orderStatus & ") "
        End If

        Dim strSelectXSql As String
        Dim groupBySql As String
        Select Case groupBySaleMode
            Case GROUPSUMMARYSESSION_FORALLSALEMODE
                strSelectXSql = " 0 as SaleMode, "
                groupBySql = " "
            Case GROUPSUMMARYSESSION_FOROTHERRECEIPT
                strSelectXSql = " sd.DocType, "
                groupBySql = " sd.DocType, "
            Case Else
                strSelectXSql = " sd.SaleMode, "
                groupBySql = " sd.SaleMode, "
        End Select
        ' Unlike the department version, ProductSetType is sorted descending here, and grouping
        ' puts shop name ahead of the mode column; the ORDER BY still starts with ShopName.
        sqlStr = "Select " & strSelectXSql & productNameSql & " as ProductName, " & groupNameSql & " as GroupName,  " & _
        " pg.ProductGroupID as GroupID, Sum(sd.Amount) as TotalAmount,  " & _
        " Sum(sd.TotalPrice) as TotalSalePrice, pl.ProductLevelName as ShopName, sd.ProductSetType,  " & _
        " sd.OrderStatusID From SessionOrderDetailTemp" & sessionComID & " sd, Products p, ProductDept pd,  " & _
            " ProductGroup pg, ProductLevel pl Where sd.ProductID = p.ProductID AND p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID = pg.ProductGroupID AND  " & _
            " sd.ShopID = pl.ProductLevelID AND pg.PrintDeptForSession = 0 AND  " & _
            " pd.PrintProductForSession = 1 " & tmpStr & " Group by pl.ProductLevelName, " & groupBySql & "pg.ProductGroupName, pg.ProductGroupID,  " & _
            " p.ProductName, p.ProductID, pg.ProductGroupOrdering, p.ProductOrdering, sd.ProductSetType, sd.OrderStatusID Order by ShopName, " & _
            groupBySql & "pg.ProductGroupOrdering, GroupName, GroupID,  p.ProductOrdering, ProductName, sd.ProductSetType DESC "

        Return dbUtil.List(sqlStr, objCnn)

    End Function


End Class
