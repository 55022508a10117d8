' Builds MySQL statements by string concatenation and runs them through the caller's CDBUtil and
' open connection for end-of-session reporting and bookkeeping. Redeem summaries read a
' per-computer temporary table named SessionRedeemOrderDetailTemp followed by sessionComID, join
' it to product, group, shop, voucher or pay type tables, and pick localized name expressions from
' POSProductSQL by language ID. Other methods log and apply edits to a session's opening amount,
' reset export flags on documents at end day, total close amounts across sessions, and replace one
' daily detail row per shop and date. String arguments such as sessionDate, updateDate and
' transStatus go into the SQL unquoted, so callers pass ready SQL literals or comma-separated ID
' lists. InsertSessionEditOpenAmount and GetNoOfEditOpenSessionAmount need the
' SessionEditOpenAmount table, which CheckAndCreateSessionEditOpenAmount creates when it is
' absent.
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl
Imports pRoMiSeUtil.pRoMiSeUtil
Imports POSDBSQLFront
Partial Class POSSessionSQL

    ''' <summary>
    ''' Returns one of two result shapes. When isForPayment is False, product rows are unioned with
    ''' voucher rows (IsCreateVoucherCoupon = 1, matched to VoucherDetail through VoucherTypeID).
    ''' When it is True, only rows flagged 2 are returned, matched to PayType through the same
    ''' VoucherTypeID column.
    ''' </summary>
    Public Shared Function GetRedeemSummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal isForPayment As Boolean, ByVal isShowAllProduct As Boolean, ByVal langIDForProductGroupName As Integer, ByVal langIDForProductName As Integer) As DataTable
        Dim productGroupName As String = POSProductSQL.StringForProductGroupNameInSQLStatement(langIDForProductGroupName)
        Dim productName As String = POSProductSQL.StringForProductNameInSQLStatement(langIDForProductName)
        Dim sqlStatement As String
        Dim sqlStatusCon As String = ""
        ' An empty transStatus applies no status filter. Otherwise the text is placed as given, so
        ' "2, 4" yields "AND sd.TransactionStatusID IN (2, 4)". The other redeem methods below
        ' build the same condition.
        If transStatus <> "" Then
            sqlStatusCon = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        If isForPayment = False Then
            ' Gives one row per shop, group, flag and product. This part has no
            ' IsCreateVoucherCoupon condition, so any row whose ProductID matches a product is
            ' counted, whatever its flag.
            If isShowAllProduct = True Then
                sqlStatement = "Select pl.ProductLevelCode as ShopCode, pl.ProductLevelName as ShopName, " & productGroupName & " as GroupName, " & _
                              " pl.ProductLevelID as ShopID, pg.ProductGroupID as GroupID, pg.ProductGroupOrdering, " & productName & " as ProductName, p.ProductOrdering, " & _
                              "sd.IsCreateVoucherCoupon, Sum(sd.Amount) as TotalAmount, " & " Sum(sd.TotalPoint) as TotalPoint From SessionRedeemOrderDetailTemp" & sessionComID & " sd, Products p, " & _
                              "ProductDept pd, " & _
                              "  ProductGroup pg, ProductLevel pl Where sd.ProductID = p.ProductID AND p.ProductDeptID = pd.ProductDeptID AND " & _
                              "pd.ProductGroupID = pg.ProductGroupID AND " & _
                              "  sd.ShopID = pl.ProductLevelID " & sqlStatusCon & " Group By " & _
                              "pl.ProductLevelCode, pl.ProductLevelName, pg.ProductGroupName, pl.ProductLevelID, pg.ProductGroupID, " & _
                              " pg.ProductGroupOrdering, sd.IsCreateVoucherCoupon, p.ProductName, p.ProductOrdering "
            Else
                ' Gives one row per shop and group, for flag 0 only. ProductName and
                ' ProductOrdering are fixed to '' and 0 so that the column list lines up with the
                ' voucher SELECT it is unioned with.
                sqlStatement = "Select pl.ProductLevelCode as ShopCode, pl.ProductLevelName as ShopName, " & productGroupName & " as GroupName, " & _
                              " pl.ProductLevelID as ShopID, pg.ProductGroupID as GroupID, pg.ProductGroupOrdering,  '' as ProductName, 0 as ProductOrdering, " & _
                              "sd.IsCreateVoucherCoupon,  Sum(sd.Amount) as TotalAmount, Sum(sd.TotalPoint) as TotalPoint From SessionRedeemOrderDetailTemp" & sessionComID & " sd, Products p, ProductDept pd, " & _
                              "ProductGroup pg, ProductLevel pl Where sd.ProductID = p.ProductID And p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID = pg.ProductGroupID " & _
                              "AND    sd.ShopID = pl.ProductLevelID AND sd.IsCreateVoucherCoupon = " & 0 & sqlStatusCon & " Group by " & _
                              "pl.ProductLevelCode, pl.ProductLevelName, pg.ProductGroupName, pl.ProductLevelID, pg.ProductGroupID,  " & _
                              " pg.ProductGroupOrdering, sd.IsCreateVoucherCoupon "
            End If

            ' The voucher part must keep the same column count and order as the product part.
            ' GroupName carries the voucher type name, and the group and product columns are
            ' zeroed. The ORDER BY applies to the whole union, and sorting on
            ' IsCreateVoucherCoupon right after the shop puts each shop's product rows (0) ahead
            ' of its voucher rows (1).
            sqlStatement &= " UNION " & _
                              "Select pl.ProductLevelCode as ShopCode, pl.ProductLevelName as ShopName, vd.VoucherTypeName as GroupName, " & _
                              " pl.ProductLevelID as ShopID, 0 as GroupID, 0 as ProductGroupOrdering,  '' as ProductName, 0 as ProductOrdering, " & _
                              "sd.IsCreateVoucherCoupon,  Sum(sd.Amount) as TotalAmount, Sum(sd.TotalPoint) as TotalPoint From SessionRedeemOrderDetailTemp" & sessionComID & " sd, VoucherDetail vd, " & _
                              "ProductLevel pl Where sd.VoucherTypeID = vd.VoucherTypeID And sd.IsCreateVoucherCoupon = " & 1 & _
                              " AND " & _
                              "   sd.ShopID = pl.ProductLevelID " & sqlStatusCon & " Group by " & _
                              "pl.ProductLevelCode, pl.ProductLevelName, pl.ProductLevelID, vd.VoucherTypeName, sd.IsCreateVoucherCoupon  Order by " & _
                              "ShopCode, ShopName, IsCreateVoucherCoupon, ProductGroupOrdering, GroupName, GroupID, ProductOrdering, ProductName "
            Return dbUtil.List(sqlStatement, objCnn)
        Else
            ' Payment rows keep their money in PaymentAmount rather than Amount, and their pay
            ' type ID in VoucherTypeID. The totals are grouped per shop and pay type DisplayName.
            sqlStatement = "Select pl.ProductLevelCode as ShopCode, pl.ProductLevelName as ShopName, pt.DisplayName, " & _
                                " Sum(sd.PaymentAmount) as TotalAmount, Sum(sd.TotalPoint) as TotalPoint From SessionRedeemOrderDetailTemp" & sessionComID & " sd, PayType pt, " & _
                                "ProductLevel pl Where sd.IsCreateVoucherCoupon = " & 2 & _
                                 " AND " & _
                                "   sd.ShopID = pl.ProductLevelID AND sd.VoucherTypeID = pt.TypeID " & sqlStatusCon & " Group by " & _
                                "pl.ProductLevelCode, pl.ProductLevelName, pt.DisplayName, pl.ProductLevelID  " & _
                                "Order by ShopCode, ShopName, DisplayName "
            Return dbUtil.List(sqlStatement, objCnn)
        End If
    End Function

    ''' <summary>
    ''' Department totals of flag-0 rows, counting only products whose group has PrintDeptForSession
    ''' = 1. The result has one row per shop, group and department, ordered by shop, then group
    ''' ordering, then department ordering.
    ''' </summary>
    Public Shared Function GetRedeemDeptSummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal langIDForProductGroupName As Integer, ByVal langIDForProductDeptName As Integer) As DataTable
        Dim productGroupName As String = POSProductSQL.StringForProductGroupNameInSQLStatement(langIDForProductGroupName)
        Dim productDeptName As String = POSProductSQL.StringForProductDeptNameInSQLStatement(langIDForProductDeptName)
        Dim sqlStatement As String
        Dim sqlStatusCon As String = ""
        If transStatus <> "" Then
            sqlStatusCon = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        sqlStatement = "Select " & productDeptName & " as DeptName, pd.ProductDeptID as DeptID, " & _
        productGroupName & "  as GroupName, pg.ProductGroupID as GroupID,   Sum(sd.Amount) as TotalAmount, Sum(sd.TotalPoint) as TotalPoint, pl.ProductLevelName as ShopName From SessionRedeemOrderDetailTemp" _
        & sessionComID & " sd, Products p, ProductDept pd,   ProductGroup pg, ProductLevel pl Where sd.ProductID = p.ProductID AND " & _
        "p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID = " & _
        "pg.ProductGroupID AND   sd.ShopID = pl.ProductLevelID AND pg.PrintDeptForSession = 1 AND   sd.IsCreateVoucherCoupon = " & 0 & sqlStatusCon & _
        " Group by pg.ProductGroupName, pg.ProductGroupID, pd.ProductDeptName, " & _
        "pd.ProductDeptID,   pl.ProductLevelName, pg.ProductGroupOrdering, pd.ProductDeptOrdering Order by " & _
        "ShopName, pg.ProductGroupOrdering, GroupName, GroupID, pd.ProductDeptOrdering, DeptName, DeptID "
        Return dbUtil.List(sqlStatement, objCnn)
    End Function

    ''' <summary>
    ''' Product lines under groups with PrintDeptForSession = 1 and departments with
    ''' PrintProductForSession = 1. Grouping includes p.ProductID, so two products with the same
    ''' name stay on separate rows.
    ''' </summary>
    Public Shared Function GetRedeemProductSummaryInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal langIDForProductGroupName As Integer, ByVal langIDForProductDeptName As Integer, ByVal langIDForProductName As Integer) As DataTable
        Dim productGroupName As String = POSProductSQL.StringForProductGroupNameInSQLStatement(langIDForProductGroupName)
        Dim productDeptName As String = POSProductSQL.StringForProductDeptNameInSQLStatement(langIDForProductDeptName)
        Dim productName As String = POSProductSQL.StringForProductNameInSQLStatement(langIDForProductName)
        Dim sqlStatement As String
        Dim sqlStatusCon As String = ""
        If transStatus <> "" Then
            sqlStatusCon = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        sqlStatement = "Select " & productName & " as ProductName, " & productDeptName & " as DeptName, " & _
         "  pd.ProductDeptID as DeptID, " & productGroupName & " as GroupName, " & _
          "  pg.ProductGroupID as GroupID, Sum(sd.Amount) as TotalAmount, " & _
          "  Sum(sd.TotalPoint) as TotalPoint, pl.ProductLevelName as ShopName From SessionRedeemOrderDetailTemp" & sessionComID & " sd, Products p, ProductDept pd, " & _
          "  ProductGroup pg, ProductLevel pl Where sd.ProductID = p.ProductID AND p.ProductDeptID = pd.ProductDeptID AND " & _
          "pd.ProductGroupID = pg.ProductGroupID AND " & _
          "  sd.ShopID = pl.ProductLevelID AND pg.PrintDeptForSession = 1 AND pd.PrintProductForSession = 1 AND " & _
          "  sd.IsCreateVoucherCoupon = " & 0 & sqlStatusCon & " Group by pl.ProductLevelName, pg.ProductGroupName, pg.ProductGroupID, " & _
          "pd.ProductDeptName,  " & _
          " pd.ProductDeptID, p.ProductName, p.ProductID, pg.ProductGroupOrdering,  " & _
          " pd.ProductDeptOrdering, p.ProductOrdering Order by " & _
          "ShopName, pg.ProductGroupOrdering, GroupName, GroupID, " & _
          " pd.ProductDeptOrdering, DeptName, DeptID, p.ProductOrdering, ProductName "
        Return dbUtil.List(sqlStatement, objCnn)
    End Function

    ''' <summary>
    ''' Counterpart to GetRedeemProductSummaryInSession for groups with PrintDeptForSession = 0.
    ''' Products are listed directly under their group with no department columns, but their
    ''' department must still have PrintProductForSession = 1.
    ''' </summary>
    Public Shared Function GetRedeemProductSummaryDeptNotDisplayInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String, ByVal langIDForProductGroupName As Integer, ByVal langIDForProductName As Integer) As DataTable
        Dim productGroupName As String = POSProductSQL.StringForProductGroupNameInSQLStatement(langIDForProductGroupName)
        Dim productName As String = POSProductSQL.StringForProductNameInSQLStatement(langIDForProductName)
        Dim sqlStatement As String
        Dim sqlStatusCon As String = ""
        If transStatus <> "" Then
            sqlStatusCon = " AND sd.TransactionStatusID IN (" & transStatus & ") "
        End If
        sqlStatement = "Select " & productName & " as ProductName, " & productGroupName & " as GroupName, " & _
          "  pg.ProductGroupID as GroupID, Sum(sd.Amount) as TotalAmount, " & _
          "  Sum(sd.TotalPoint) as TotalPoint, pl.ProductLevelName as ShopName From SessionRedeemOrderDetailTemp" & sessionComID & " sd, Products p, ProductDept pd, " & _
          "  ProductGroup pg, ProductLevel pl Where sd.ProductID = p.ProductID AND p.ProductDeptID = pd.ProductDeptID AND " & _
          "pd.ProductGroupID = pg.ProductGroupID AND " & _
          "  sd.ShopID = pl.ProductLevelID AND pg.PrintDeptForSession = 0 AND " & _
          "  pd.PrintProductForSession = 1 AND sd.IsCreateVoucherCoupon = " & 0 & sqlStatusCon & " Group by pl.ProductLevelName, pg.ProductGroupName, pg.ProductGroupID, " & _
          "  p.ProductName, p.ProductID, pg.ProductGroupOrdering, p.ProductOrdering Order by ShopName,pg.ProductGroupOrdering, GroupName, GroupID, " & _
          " p.ProductOrdering, ProductName "
        Return dbUtil.List(sqlStatement, objCnn)
    End Function

    ''' <summary>
    ''' Lists the staff recorded as EndDayStaffID for the shop and date in SessionEndDayDetail.
    ''' sessionDate is appended unquoted, so it must already be a complete SQL date literal.
    ''' </summary>
    Public Shared Function GetEndDayStaffDetail(ByVal dbUtil As CDBUtil, ByVal objcnn As MySqlConnection, ByVal shopID As Integer, ByVal sessionDate As String) As DataTable
        Dim sqlStatement = "Select s.StaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName From SessionEndDayDetail sd, " & _
        "Staffs s Where sd.EndDayStaffID = s.StaffID AND sd.ProductLevelID = " & shopID & _
        " AND SessionDate = " & sessionDate
        Return dbUtil.List(sqlStatement, objcnn)
    End Function

    ''' <summary>
    ''' Appends one log row per edit of a session amount and returns whatever sqlExecute returns.
    ''' isOpenAmount is stored in a tinyint column. updateDate is placed as given, so it must be a
    ''' ready SQL datetime expression or literal.
    ''' </summary>
    Public Shared Function InsertSessionEditOpenAmount(ByVal dbUtil As CDBUtil, ByVal objcnn As MySqlConnection, ByVal sessionID As Integer, ByVal computerID As Integer, ByVal sessionAmount As Decimal, ByVal isOpenAmount As Integer, ByVal shopID As Integer, ByVal staffID As Integer, ByVal updateDate As String) As Integer
        Dim sqlStatement As String = "Insert INTO SessionEditOpenAmount(SessionID, ComputerID, SessionAmount, IsOpenAmount, ProductLevelID, EditStaffID, EditDateTime) VALUES(" & sessionID & ", " & _
        computerID & ", " & sessionAmount & ", " & isOpenAmount & "," & shopID & ", " & staffID & ", " & updateDate & ")"
        Return dbUtil.sqlExecute(sqlStatement, objcnn)
    End Function

    ''' <summary>
    ''' Count(*) always yields exactly one row, so a session with no logged edits returns 0. The
    ''' count is converted implicitly to Integer on return.
    ''' </summary>
    Public Shared Function GetNoOfEditOpenSessionAmount(ByVal dbUtil As CDBUtil, ByVal objcnn As MySqlConnection, ByVal sessionID As Integer, ByVal computerID As Integer) As Integer
        Dim sqlStatement As String = "Select Count(*) as NoEdit From SessionEditOpenAmount " & _
        " Where SessionID = " & sessionID & " AND ComputerID = " & computerID
        Dim dt As DataTable = dbUtil.List(sqlStatement, objcnn)
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0)("NoEdit")
    End Function

    ''' <summary>
    ''' Overwrites OpenSessionAmount for the single session keyed by SessionID and ComputerID. It
    ''' writes no log row; InsertSessionEditOpenAmount does that separately.
    ''' </summary>
    Public Shared Function UpdateOpenSessionAmount(ByVal dbUtil As CDBUtil, ByVal objcnn As MySqlConnection, ByVal sessionID As Integer, ByVal computerID As Integer, ByVal sessionAmount As Decimal) As Integer
        Dim sqlStatement As String = "Update Session Set OpenSessionAmount = " & sessionAmount & " Where SessionID = " & _
        sessionID & " AND ComputerID = " & computerID
        Return dbUtil.sqlExecute(sqlStatement, objcnn)
    End Function

    ''' <summary>
    ''' Detects whether the table exists by querying it: any exception thrown by List is taken to
    ''' mean the table is missing. There is no Return statement, so the function yields the Integer
    ''' default of 0.
    ''' </summary>
    Public Shared Function CheckAndCreateSessionEditOpenAmount(ByVal dbUtil As CDBUtil, ByVal objcnn As MySqlConnection) As Integer
        Dim sqlStatement As String = "Select * From SessionEditOpenAmount Where EditID = 1 "
        Dim isTableExist As Boolean = True
        Dim dt As DataTable
        Try
            ' The rows fetched here do not matter; the only thing that counts is whether this call
            ' throws.
            dt = dbUtil.List(sqlStatement, objcnn)
        Catch ex As Exception
            isTableExist = False
        End Try
        If isTableExist = False Then
            ' EditID auto-increments and leads the composite primary key (EditID, sessionID,
            ' computerID), so every inserted edit gets its own key, including repeated edits of
            ' the same session.
            sqlStatement = "CREATE TABLE SessionEditOpenAmount (EditID int NOT NULL Auto_Increment, SessionID int NOT NULL DEFAULT '0', ComputerID int NOT NULL DEFAULT '0', " & _
                    "SessionAmount decimal(18,4) NOT NULL DEFAULT '0', IsOpenAmount tinyint NOT NULL DEFAULT '0', ProductLevelID int NOT NULL DEFAULT '0', " & _
                    "EditStaffID int NOT NULL DEFAULT '0', EditDateTime datetime NULL, PRIMARY KEY(EditID, sessionID, computerID) ) " & _
                                       "ENGINE=InnoDB;"
            dbUtil.sqlExecute(sqlStatement, objcnn)
        End If
    End Function

    ''' <summary>
    ''' Collects every SaleDocumentTypeID and VoidDocumentTypeID from PaymentTypeMaterialDocument,
    ''' then clears AlreadyExportToHQ on documents dated saleDate that have any of those types or
    ''' one of the fixed IDs.
    ''' </summary>
    Public Shared Function UpdateAlreadyExportToHQInSaleDocumentWhenCloseEndDay(ByVal dbUtil As CDBUtil, ByVal objcnn As MySqlConnection, ByVal saleDate As String) As Integer
        Dim saleVoidType As String = ""
        Dim sqlStatement As String = "Select SaleDocumentTypeID, VoidDocumentTypeID From PaymentTypeMaterialDocument "
        Dim tb As DataTable = dbUtil.List(sqlStatement, objcnn)
        Dim i As Integer
        For i = 0 To tb.Rows.Count - 1
            ' Each pair is followed by ", " and the fixed IDs are appended last, so the list never
            ' ends in a comma. For rows (1,2) and (3,4) the result is "(1, 2, 3, 4,  20, 21, 60,
            ' 62 ) ". With no rows it is "( 20, 21, 60, 62 ) ".
            saleVoidType &= tb.Rows(i)("SaleDocumentTypeID") & ", " & tb.Rows(i)("VoidDocumentTypeID") & ", "
        Next
        saleVoidType = "(" & saleVoidType & " 20, 21, 60, 62 ) "
        sqlStatement = "Update Document Set AlreadyExportToHQ = 0 Where DocumentDate = " & saleDate & " AND DocumentTypeID IN " & saleVoidType & " "
        dbUtil.sqlExecute(sqlStatement, objcnn)
    End Function

    ''' <summary>
    ''' Lists a shop's sessions for a date, most recently closed first. The date is formatted with
    ''' FormatDateForMySQL. Under MySQL's DESC ordering, rows whose CloseSessionDateTime is NULL
    ''' come last.
    ''' </summary>
    Public Shared Function GetAllSessionInDate(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal productLevelID As Integer, ByVal saleDate As DateTime) As DataTable
        Dim sqlStatement As String = "Select SessionID, ComputerID, OpenSessionDateTime, CloseSessionDateTime From Session Where SessionDate = " & FormatDateForMySQL(saleDate) & " AND ProductLevelID = " & productLevelID & " Order By CloseSessionDateTime DESC "
        Return dbUtil.List(sqlStatement, objCnn)
    End Function

    ''' <summary>
    ''' Sums CloseSessionAmount over the shop's sessions on the date, excluding only the one session
    ''' that matches both notSessionID and notSessionComputerID. For example, sessions closing at
    ''' 100, 200 and 50, with the 200 session excluded, give 150.
    ''' </summary>
    Public Shared Function GetTotalCloseSessionAmountInAllSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal productLevelID As Integer, ByVal sessionDate As String, ByVal notSessionID As Integer, ByVal notSessionComputerID As Integer) As Decimal
        Dim sqlStatement As String = "Select Sum(CloseSessionAmount) as SessionAmount From Session Where SessionDate = " & _
        sessionDate & " AND ProductLevelID = " & productLevelID & _
        " AND  Not " & "(SessionID = " & notSessionID & " AND ComputerID = " & notSessionComputerID & ") "
        Dim dt As DataTable = dbUtil.List(sqlStatement, objCnn)
        If dt.Rows.Count = 0 Then Return 0
        ' SUM over no matching rows returns one row holding NULL, which is mapped to 0 here.
        If IsDBNull(dt.Rows(0)("SessionAmount")) Then Return 0
        Return dt.Rows(0)("SessionAmount")
    End Function

    ''' <summary>
    ''' Replaces the daily detail for a shop and date: the delete and the insert both run on
    ''' objTrans, so committing or rolling back the caller's transaction applies or discards them
    ''' together. Only remark is escaped with ReplaceSuitableStringForSQL and quoted; sessionDate
    ''' and updateDate must already be SQL literals.
    ''' </summary>
    Public Shared Function SaveDataForMelvilorDailyDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, ByVal sessionDate As String, ByVal productLevelID As Integer, ByVal cashAmount As Decimal, ByVal bbl_Visa As Decimal, ByVal bbl_Master As Decimal, ByVal bbl_Amex As Decimal, ByVal bbl_Other As Decimal, ByVal kasikorn_Visa As Decimal, ByVal kasikorn_Master As Decimal, ByVal kasikorn_Amex As Decimal, ByVal kasikorn_Other As Decimal, ByVal tipAmount As Decimal, ByVal tipPerson As Integer, ByVal remark As String, ByVal updateDate As String, ByVal updateStaffID As Integer) As Integer
        Dim sqlStatement As String = "Delete From SessionMelvilorDailyDetail Where ProductLevelID = " & productLevelID & " AND SessionDate = " & sessionDate
        dbUtil.sqlExecute(sqlStatement, objCnn, objTrans)
        'Insert Data
        sqlStatement = "Insert INTO SessionMelvilorDailyDetail(SessionDate, ProductLevelID, CashAmount, EDC_BBL_Visa, EDC_BBL_Master, " & _
                       "EDC_BBL_AMex, EDC_BBL_Other, EDC_Kasikorn_Visa, EDC_Kasikorn_Master, EDC_Kasikorn_AMex, EDC_Kasikorn_Other, TipAmount, " & _
                       "TipPerson, Remark, UpdateDate, UpdateStaffID) " & _
                       "VALUES (" & sessionDate & ", " & productLevelID & ", " & cashAmount & ", " & bbl_Visa & ", " & bbl_Master & ", " & _
                       bbl_Amex & ", " & bbl_Other & ", " & kasikorn_Visa & ", " & kasikorn_Master & ", " & _
                       kasikorn_Amex & ", " & kasikorn_Other & ", " & tipAmount & ", " & tipPerson & ", " & _
                       "'" & ReplaceSuitableStringForSQL(remark) & "', " & updateDate & ", " & updateStaffID & ") "
        Return dbUtil.sqlExecute(sqlStatement, objCnn, objTrans)
    End Function

    ''' <summary>
    ''' Returns the CashAmount of the first matching daily detail row, or 0 when the shop has no row
    ''' for that date.
    ''' </summary>
    Public Shared Function GetMelvilorCashAmount(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionDate As String, ByVal productLevelID As Integer) As Decimal
        Dim sqlStatement As String = "Select * From SessionMelvilorDailyDetail Where SessionDate = " & sessionDate & " AND ProductLevelID = " & productLevelID
        Dim dt As DataTable = dbUtil.List(sqlStatement, objCnn)
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0)("CashAmount")
    End Function

    ''' <summary>
    ''' Counts how many transactions in the session's temporary transaction table chose each option
    ''' of each defined question, matching on ComputerID and TransactionID. Unlike the redeem
    ''' methods, transStatus is always placed inside IN, so the caller must supply at least one
    ''' status ID.
    ''' </summary>
    Public Shared Function GetQuestionDefineDataInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal transStatus As String) As DataTable
        Dim sqlStatement As String = " Select q.QDDID, qd.QDDName, qo.OptionName, q.OptionID, " & _
        "Count(*) as NoQuestion From SessionTransactionDetailTemp" & sessionComID & " ot, QuestionDefineDetail q, QuestionDefineData qd, QuestionDefineOption qo Where " & _
        "ot.ComputerID = q.ComputerID AND ot.TransactionID = q.TransactionID AND  " & _
        "q.QDDID = qd.QDDID AND q.OptionID = qo.OptionID AND TransactionStatusID IN (" & transStatus & ") " & _
            "Group By q.QDDID, qd.QDDName, qo.OptionName, q.OptionID Order by QDDName, OptionID "
        Return dbUtil.List(sqlStatement, objCnn)
    End Function

    ''' <summary>
    ''' Adds two sums with UNION ALL: the first comes from session rows matched to EDC_PaymentInfo
    ''' void records flagged IsManualVoid = 1, the second from PayDetail rows of transactions with
    ''' status 5 or 8 that match the given SmartCardID and CreditCardType. ALL keeps both rows even
    ''' when the two sums are equal. Without grouping the result is two rows, either of which may be
    ''' NULL, so the caller combines them.
    ''' </summary>
    Public Shared Function PTT_GetSummaryVoidManualQRPaymentInSession(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal sessionComID As Integer, ByVal isGroupByComputer As Boolean) As DataTable
        Dim sqlComputerCon As String
        Dim sqlGroupbyCon As String
        Dim sqlComputerCon_Void As String
        Dim sqlGroupbyCon_Void As String

        ' With grouping, each part adds and groups by its own computer column. The union takes its
        ' column names from the first SELECT, so SessionComputerID values from the second part
        ' appear under ComputerID.
        If isGroupByComputer Then
            sqlComputerCon = ", sd.ComputerID "
            sqlGroupbyCon = "Group By sd.ComputerID "

            sqlComputerCon_Void = ", ot.SessionComputerID "
            sqlGroupbyCon_Void = "Group By ot.SessionComputerID "
        Else
            sqlComputerCon = " "
            sqlGroupbyCon = " "

            sqlComputerCon_Void = " "
            sqlGroupbyCon_Void = " "
        End If

        Dim sqlStatement As String
        sqlStatement = "Select Sum(PaymentAmount) as VoidManualQRPaymentAmount " & sqlComputerCon & "From SessionDetailTemp" & sessionComID & " sd, EDC_PaymentInfo p " & _
                       "Where sd.SessionID = p.VoidSessionID AND sd.ComputerID = p.VoidSessionComputerID AND p.IsManualVoid = 1 " & sqlGroupbyCon & " " & _
                       "UNION ALL Select Sum(pd.Amount) as VoidManualQRPaymentAmount " & sqlComputerCon_Void & "From SessionTransactionDetailTemp" & sessionComID & " ot, PayDetail pd Where " & _
                       "ot.TransactionID =  pd.TransactionID AND ot.ComputerID = pd.ComputerID AND pd.SmartCardID = " & 13 & " AND  " & _
                       "ot.TransactionStatusID IN (" & 5 & ", " & 8 & ") AND  " & _
                       "pd.CreditCardType = " & 2 & " " & sqlGroupbyCon_Void
        Return dbUtil.List(sqlStatement, objCnn)
    End Function

End Class
