''' <summary>
''' Builds SQL text by joining caller-supplied values into query strings and runs it through a
''' CDBUtil object on the MySQL connection it is given, returning a number, a DataTable or whatever
''' sqlExecute returns. The read methods total one session's receipt payments, cash-in and cash-out
''' movements, adjustments and deposit payments. The write methods insert, update and delete
''' SessionBankAccountDetail rows and the SessionBankAccountLink rows that tie an account to one or
''' more sessions, all inside a MySqlTransaction the caller supplies. GetNewAccountID also reads
''' through that transaction, so rows already inserted in it count toward the maximum it returns.
''' The class has no fields and every method is Shared, so nothing is carried from one call to the
''' next.
''' </summary>
Public Class BankAccountSQL

#Region "Bank account info"

    ''' <summary>
    ''' Sums PayDetail.Amount over transactions of the session, pairing rows on both TransactionID
    ''' and ComputerID and matching the computer through CloseComputerID. transStatus and
    ''' paymentType are comma-separated ID lists placed inside IN (...) as they stand. An empty
    ''' transStatus leaves "IN ()", which MySQL rejects. An empty paymentType drops the pay-type
    ''' filter. Example: paymentType "1,2" adds " AND pd.PayTypeID IN (1,2) ".
    ''' </summary>
    Public Shared Function GetTotalPaymentFromReceipt(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                                        ByVal sessionID As Integer, ByVal sessionComputerID As Integer, ByVal transStatus As String, _
                                                        ByVal paymentType As String) As Decimal
        Dim dtPayAmount As DataTable
        Dim strSQL As String
        Dim strPayType As String
        If paymentType <> "" Then
            strPayType = " AND pd.PayTypeID IN (" & paymentType & ") "
        Else
            strPayType = " "
        End If
        strSQL = "Select Sum(pd.Amount) as TotalPayAmount From OrderTransaction ot, PayDetail pd " & _
                    "Where ot.TransactionID = pd.TransactionID AND ot.ComputerID = pd.ComputerID AND " & _
                    " ot.TransactionStatusID IN (" & transStatus & ") AND " & _
                    " ot.SessionID = " & sessionID & " AND ot.CloseComputerID = " & sessionComputerID & strPayType
        dtPayAmount = dbUtil.List(strSQL, objCnn)
        ' SUM with no matching rows still returns one row holding NULL, so Rows(0) exists and the
        ' NULL case falls through to 0.
        If Not IsDBNull(dtPayAmount.Rows(0)("TotalPayAmount")) Then
            Return dtPayAmount.Rows(0)("TotalPayAmount")
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Groups the session's CashOutOrderTransaction rows with status 2 by CashMovement. Each
    ''' TotalCashOutPrice is multiplied by its CashMovement before summing, so the sign of each
    ''' total follows the movement value. The two totals come back through the ByRef parameters.
    ''' </summary>
    Public Shared Function GetCashInOutForBankAccount(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                        ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                                        ByVal sessionID As Integer, ByVal sessionComputerID As Integer, _
                                                        ByRef totalCashIn As Decimal, ByRef totalCashOut As Decimal) As Integer
        Dim dtCashInOut As DataTable
        Dim strSQL As String
        Dim iCount As Integer
        strSQL = "Select CashMovement, Sum(TotalCashOutPrice * CashMovement) as TotalPrice " & _
                      "From CashOutOrderTransaction  Where SessionID = " & sessionID & "" & _
                      " AND ComputerID = " & sessionComputerID & " AND  " & _
                      "TransactionStatusID = " & 2 & " Group By CashMovement "
        dtCashInOut = dbUtil.List(strSQL, objCnn)

        ' Both outputs are reset first, so a movement with no rows reports 0 instead of keeping
        ' the caller's value.
        totalCashIn = 0
        totalCashOut = 0
        For iCount = 0 To dtCashInOut.Rows.Count - 1
            ' A NULL sum is written back into the row as 0, so the assignment below receives a
            ' number.
            If IsDBNull(dtCashInOut.Rows(iCount)("TotalPrice")) Then
                dtCashInOut.Rows(iCount)("TotalPrice") = 0
            End If
            ' Only CashMovement 1 fills totalCashIn; any other value goes to totalCashOut. Each
            ' assignment replaces rather than adds, so with several non-1 groups the last row read
            ' wins. Example: rows (1, 500) and (-1, -200) give totalCashIn 500 and totalCashOut
            ' -200.
            If dtCashInOut.Rows(iCount)("CashMovement") = 1 Then
                totalCashIn = dtCashInOut.Rows(iCount)("TotalPrice")
            Else
                totalCashOut = dtCashInOut.Rows(iCount)("TotalPrice")
            End If
        Next
    End Function

    ''' <summary>
    ''' Totals every adjustment recorded for the session and computer. No rows gives a NULL sum,
    ''' which becomes 0.
    ''' </summary>
    Public Shared Function GetTotalAdjustAmount(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                        ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                                        ByVal sessionID As Integer, ByVal sessionComputerID As Integer) As Decimal
        Dim dtAdjustAmount As DataTable
        Dim strSQL As String
        strSQL = " Select Sum(AdjustAmount) as TotalAdjustAmount From SessionAdjustAmountInAccount " & _
                        "Where SessionID = " & sessionID & " AND ComputerID = " & sessionComputerID
        dtAdjustAmount = dbUtil.List(strSQL, objCnn)

        If Not IsDBNull(dtAdjustAmount.Rows(0)("TotalAdjustAmount")) Then
            Return dtAdjustAmount.Rows(0)("TotalAdjustAmount")
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Computes the next AccountID for a shop as the current maximum plus one. Example: existing
    ''' IDs 1, 2 and 5 give 6. A shop with no accounts makes Max return NULL, and that case returns
    ''' 1.
    ''' </summary>
    Public Shared Function GetNewAccountID(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                        ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                        ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal shopID As Integer) As Integer
        Dim dtMaxAccountID As DataTable
        Dim strSQL As String
        strSQL = "Select Max(AccountID) + 1 as MaxAccountID From SessionBankAccountDetail Where AccountShopID = " & shopID
        dtMaxAccountID = dbUtil.List(strSQL, objCnn, objTrans)
        ' An empty result table is guarded as well and treated the same as the first account.
        If dtMaxAccountID.Rows.Count = 0 Then Return 1

        If Not IsDBNull(dtMaxAccountID.Rows(0)("MaxAccountID")) Then
            Return dtMaxAccountID.Rows(0)("MaxAccountID")
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Returns the link rows, each with its account's IsMultipleSession flag, for a set of
    ''' (SessionID, ComputerID) pairs. The pairs are formed by index from the two arrays, so
    ''' sessionComputerID must be at least as long as sessionID. Only the SubAccountID 0 detail row
    ''' is joined, so sub-accounts do not repeat a link.
    ''' </summary>
    Public Shared Function GetSessionBankAccountLinkFromSessionID(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                                ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                                                ByVal sessionID As Integer(), ByVal sessionComputerID As Integer()) As DataTable
        Dim strSQL As String
        Dim strSessionComputer As String
        Dim i As Integer

        strSessionComputer = ""
        ' Each pair becomes "((sl.SessionID = a) AND (sl.ComputerID = b)) OR ".
        For i = 0 To sessionID.Length - 1
            strSessionComputer = strSessionComputer & "((sl.SessionID = " & sessionID(i) & ") AND (sl.ComputerID = " & sessionComputerID(i) & ")) OR "
        Next

        If strSessionComputer <> "" Then
            ' Dropping the last three characters removes the trailing "OR " and keeps the space
            ' before it; the group is then wrapped and followed by AND. Example: pairs (5,1) and
            ' (6,2) give "(((sl.SessionID = 5) AND (sl.ComputerID = 1)) OR ((sl.SessionID = 6) AND
            ' (sl.ComputerID = 2)) ) AND ". Empty arrays leave the string empty, and links for
            ' every session are returned.
            strSessionComputer = "(" & Mid(strSessionComputer, 1, Len(strSessionComputer) - 3) & ") AND "

        End If
        strSQL = "Select sl.*, sd.IsMultipleSession From SessionBankAccountLink sl, SessionBankAccountDetail sd Where " & strSessionComputer & _
                                        " sl.AccountID = sd.AccountID AND sl.AccountShopID = sd.AccountShopID AND sd.SubAccountID = 0 "

        Return dbUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Removes every detail row of the account in that shop, whatever its SubAccountID, inside the
    ''' caller's transaction.
    ''' </summary>
    Public Shared Function DeleteSessionBankAccountDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                    ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, _
                     ByVal accountID As Integer, ByVal accountShopID As Integer) As Integer
        Dim strSQL As String

        strSQL = "Delete From SessionBankAccountDetail Where AccountID = " & accountID & " AND AccountShopID = " & accountShopID
        dbUtil.sqlExecute(strSQL, objCnn, objTrans)

    End Function

    ''' <summary>
    ''' Passes -1 as the session so the overload below leaves out the session filter and removes all
    ''' links of the account.
    ''' </summary>
    Public Shared Function DeleteSessionBankAccountLink(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                    ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, _
                     ByVal accountID As Integer, ByVal accountShopID As Integer) As Integer
        Return DeleteSessionBankAccountLink(dbUtil, objCnn, objTrans, accountID, accountShopID, -1, -1)
    End Function

    Public Shared Function DeleteSessionBankAccountLink(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                    ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, _
                     ByVal accountID As Integer, ByVal accountShopID As Integer, ByVal sessionID As Integer, ByVal computerID As Integer) As Integer
        Dim strSQL As String
        strSQL = "Delete From SessionBankAccountLink Where AccountID = " & accountID & " AND AccountShopID = " & accountShopID
        ' Only sessionID is tested against -1. Once it is set, computerID is always added too, so
        ' both must be given together.
        If sessionID <> -1 Then strSQL = strSQL & " AND SessionID = " & sessionID & " AND ComputerID = " & computerID
        dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function

    ''' <summary>
    ''' Adds one link between an account and a session on a computer; the row holds just these four
    ''' IDs.
    ''' </summary>
    Public Shared Function InsertSessionBankAccountLink(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                        ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                    ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal accountID As Integer, ByVal accountShopID As Integer, _
                    ByVal sessionID As Integer, ByVal computerID As Integer) As Integer
        Dim strSQL As String

        strSQL = "Insert INTO SessionBankAccountLink(AccountID, AccountShopID, SessionID, ComputerID) " & _
                                "VALUES(" & accountID & ", " & accountShopID & ", " & _
                                sessionID & ", " & computerID & ") "
        dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function

    ''' <summary>
    ''' Inserts the main row of a new account with SubAccountID 0 and SessionAccountStatus 1.
    ''' accountDate and updateDate are placed in the SQL without quotes, so they must arrive already
    ''' written as SQL literals or expressions. The Decimal amounts are turned into text by VB
    ''' string concatenation.
    ''' </summary>
    Public Shared Function InsertNewSessionBankAccountDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                    ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                    ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, _
                                    ByVal accountID As Integer, ByVal accountShopID As Integer, _
                                    ByVal accountDate As String, ByVal cashAccount As Decimal, _
                                    ByVal adjustAmount As Decimal, ByVal adjustCashChange As Decimal, _
                                    ByVal amountFromSale As Decimal, ByVal amountFromCashIn As Decimal, _
                                    ByVal amountFromCashOut As Decimal, ByVal isMultipleSession As Integer, _
                                    ByVal updateDate As String) As Integer
        Dim strSQL As String

        strSQL = "Insert INTO SessionBankAccountDetail(AccountID, AccountShopID, SubAccountID," & _
         " AccountDate, AmountInAccount, AdjustAmount, " & _
         " AdjustCashChange, AmountFromSale, AmountFromCashIn, AmountFromCashOut, " & _
         "IsMultipleSession, SessionAccountStatus, SessionUpdateDate) " & _
                                    "VALUES(" & accountID & ", " & accountShopID & ", " & _
                                    "0, " & accountDate & "," & cashAccount & ", " & _
                                    adjustAmount & ", " & adjustCashChange & ", " & amountFromSale & ", " & _
                                    amountFromCashIn & ", " & amountFromCashOut & ", " & _
                                    isMultipleSession & ", " & 1 & ", " & updateDate & ") "
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function

    ''' <summary>
    ''' Sets the amount, bank, reference, depositor, deposit time, status and update time of the one
    ''' detail row chosen by account, shop and SubAccountID. Only accountInfo is quoted and passed
    ''' through ReplaceSuitableStringForSQL. depositDateTime and updateDate go in unquoted, so they
    ''' must already be SQL literals.
    ''' </summary>
    Public Shared Function UpdateSessionBankAccountDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                    ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                    ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, _
                                    ByVal accountID As Integer, ByVal accountShopID As Integer, _
                                    ByVal subAccountID As Integer, ByVal amountInAccount As Decimal, _
                                    ByVal accountBankID As Integer, ByVal accountInfo As String, _
                                    ByVal depositStaffID As Integer, _
                                    ByVal depositDateTime As String, _
                                    ByVal accountStatus As Integer, _
                                    ByVal updateDate As String) As Integer
        Dim strSQL As String

        strSQL = "Update SessionBankAccountDetail Set AmountInAccount = " & amountInAccount & _
                        ", AccountBankID = " & accountBankID & _
                        ", AccountReference = '" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(accountInfo) & "', DepositStaffID = " & depositStaffID & ", DepositDateTime = " & depositDateTime & _
                        ", SessionAccountStatus = " & accountStatus & ", SessionUpdateDate = " & updateDate & _
                        " Where AccountID = " & accountID & " AND AccountShopID = " & accountShopID & _
                        " AND SubAccountID = " & subAccountID
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)

    End Function

    ''' <summary>
    ''' Wraps the single IDs in one-element arrays, which sends the array overload down its
    ''' direct-join branch.
    ''' </summary>
    Public Shared Function GetSessionDetailFromAccountID(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                    ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                    ByVal accountID As Integer, ByVal accountShopID As Integer, _
                    ByVal sessionComID As Integer) As DataTable
        Dim accountIDs(0) As Integer
        Dim accountShopIDs(0) As Integer
        accountIDs(0) = accountID
        accountShopIDs(0) = accountShopID
        Return GetSessionDetailFromAccountID(dbUtil, objCnn, accountIDs, accountShopIDs, sessionComID)
    End Function

    ''' <summary>
    ''' Lists the sessions linked to the given accounts, each with its account keys and computer
    ''' name. accountID and accountShopID are paired by index.
    ''' </summary>
    Public Shared Function GetSessionDetailFromAccountID(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                        ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal accountID As Integer(), _
                        ByVal accountShopID As Integer(), ByVal sessionComID As Integer) As DataTable
        Dim strSQL As String
        Dim dtBankDetail As DataTable
        Dim i As Integer

        If accountID.Length = 1 Then
            'only have 1 account here, so we join easier
            strSQL = "Select s.*, sbl.AccountID, sbl.AccountShopID, c.ComputerName From Session s, SessionBankAccountLink sbl, ComputerName c Where sbl.AccountID = " & _
                            accountID(0) & " AND sbl.AccountShopID = " & accountShopID(0) & " AND " & _
                            " sbl.SessionID = s.SessionID AND sbl.ComputerID = s.ComputerID AND s.ComputerID = c.ComputerID "
            Return dbUtil.List(strSQL, objCnn)
        End If

        'if have more than 1 account, we use SessionBankLink to filter
        strSQL = "Drop Table If Exists SessionBankLink" & sessionComID & "; "
        dbUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists SessionBankLink" & sessionComID & " (AccountID int NOT NULL, AccountShopID int NOT NULL); "

        dbUtil.sqlExecute(strSQL, objCnn)

        ' One INSERT is sent per pair. An empty array also takes this path, leaves the table empty
        ' and makes the join return no rows.
        For i = 0 To accountID.Length - 1
            strSQL = "Insert INTO SessionBankLink" & _
                    sessionComID & "(AccountID, AccountShopID) " & _
                                    "VALUES(" & accountID(i) & "," & accountShopID(i) & ")"

            dbUtil.sqlExecute(strSQL, objCnn)
        Next

        ' Joining through the scratch table limits the link rows to the listed account and shop
        ' pairs.
        strSQL = "Select s.*, sbl.AccountID, sbl.AccountShopID, c.ComputerName " & _
              "From Session s, SessionBankAccountLink sbl, SessionBankLink" & sessionComID & " sl, ComputerName c " & _
              "Where sbl.AccountID = sl.AccountID AND sbl.AccountShopID = sl.AccountShopID AND " & _
              " sbl.SessionID = s.SessionID AND sbl.ComputerID = s.ComputerID AND c.ComputerID = s.ComputerID "
        dtBankDetail = dbUtil.List(strSQL, objCnn)

        ' Dropped again after the read, so the scratch table does not outlast a call that
        ' completes.
        strSQL = "Drop Table If Exists SessionBankLink" & sessionComID & "; "
        dbUtil.sqlExecute(strSQL, objCnn)

        Return dtBankDetail
    End Function

    ''' <summary>
    ''' Returns one detail row of an account, with its deposit bank's name, number and description,
    ''' and fills dtSessionInfo with the sessions linked to that account. The LEFT OUTER JOIN keeps
    ''' a row whose AccountBankID matches no bank, leaving the bank columns NULL.
    ''' </summary>
    Public Shared Function GetSessionBankAccountDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
            ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal accountID As Integer, _
            ByVal accountShopID As Integer, ByVal subAccountID As Integer, ByVal comID As Integer, _
            ByRef dtSessionInfo As DataTable) As DataTable
        Dim strSQL As String

        dtSessionInfo = GetSessionDetailFromAccountID(dbUtil, objCnn, accountID, accountShopID, comID)

        strSQL = "Select s.*, dA.BankName as AccountBankName, dA.BankAccountNo, dA.BankDesp " & _
                "From SessionBankAccountDetail s LEFT OUTER JOIN DepositBank dA ON " & _
                " s.AccountBankID = dA.BankID " & _
                "Where s.AccountID = " & accountID & " AND s.AccountShopID = " & accountShopID & _
                " AND s.SubAccountID = " & subAccountID

        Return dbUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Date-range form. Both queries share the same date, status and shop filters, so dtSessionInfo
    ''' and the returned rows describe the same accounts. The two dates are inserted unquoted and so
    ''' must be SQL literals.
    ''' </summary>
    Public Shared Function GetSessionBankAccountDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
            ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal startSessionDate As String, _
            ByVal endSessionDate As String, ByVal shopID As Integer, ByVal accountStatus As String, _
            ByRef dtSessionInfo As DataTable) As DataTable
        Dim strSQL As String
        Dim strStatus As String
        ' accountStatus is a comma-separated status list; when it is empty, every status except 0
        ' is taken. Example: "1,2" yields " AND sd.SessionAccountStatus IN (1,2) ".
        If accountStatus <> "" Then
            strStatus = " AND sd.SessionAccountStatus IN (" & accountStatus & ") "
        Else
            strStatus = " AND sd.SessionAccountStatus NOT IN (0) "
        End If
        ' Joining only the SubAccountID 0 row keeps sub-account rows from repeating each session.
        strSQL = "Select s.*, sbl.AccountID, sbl.AccountShopID From Session s, SessionBankAccountLink sbl, SessionBankAccountDetail sd" & _
                    " Where sd.AccountDate >= " & startSessionDate & " AND sd.AccountDate <= " & endSessionDate & strStatus & _
                    " AND sd.AccountShopID = " & shopID & _
                    " AND sbl.AccountID = sd.AccountID AND sbl.AccountShopID = sd.AccountShopID AND " & _
                        " sbl.SessionID = s.SessionID AND sbl.ComputerID = s.ComputerID AND sd.SubAccountID = 0 "
        dtSessionInfo = dbUtil.List(strSQL, objCnn)
        ' This query has no SubAccountID filter, so sub-account rows are returned as well, ordered
        ' by date, shop and account.
        strSQL = "Select sd.*, dA.BankName as AccountBankName, dA.BankAccountNo, dA.BankDesp " & _
                "From SessionBankAccountDetail sd LEFT OUTER JOIN DepositBank dA ON " & _
                " sd.AccountBankID = dA.BankID " & _
                " Where sd.AccountDate >= " & startSessionDate & " AND sd.AccountDate <= " & endSessionDate & strStatus & _
                " AND sd.AccountShopID = " & shopID & _
                " Order by sd.AccountDate, sd.AccountShopID, sd.AccountID "

        Return dbUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Lists the shop's banks that are not marked deleted, ordered by DefaultBank descending so the
    ''' highest value comes first.
    ''' </summary>
    Public Shared Function ListBankAccountInfo(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                        ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                        ByVal shopID As Integer) As DataTable
        Dim strSQL As String

        strSQL = " Select db.*, ds.DefaultBank From DepositShopBank ds, DepositBank db " & _
                    "Where db.BankID = ds.BankID AND ds.ShopID = " & shopID & " AND " & _
                    " db.Deleted = 0 Order by ds.DefaultBank DESC "
        Return dbUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Returns a shop's sessions, matched on ProductLevelID, for one SessionDate that have a close
    ''' time, ordered by computer and then session. sessionDate is inserted unquoted.
    ''' </summary>
    Public Shared Function ListAllCloseSessionInDate(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                    ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionShopID As Integer, _
                    ByVal sessionDate As String) As DataTable

        Dim strSQL As String

        strSQL = "Select * From Session Where ProductLevelID = " & sessionShopID & " AND " & _
                "NOT (CloseSessionDateTime IS NULL) AND SessionDate = " & sessionDate & _
                " Order by ComputerID, SessionID "
        Return dbUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Reads SessionDetailTemp with the computer ID appended to its name, which must already exist.
    ''' Returns the main detail row (SubAccountID 0, status not 0) of every account linked to a
    ''' session listed there. DISTINCT removes the repeats that occur when several listed sessions
    ''' link to the same account.
    ''' </summary>
    Public Shared Function GetSessionBankAccountDetailFromSessionDetailTemp(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
        ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionComputerID As Integer) As DataTable

        Dim strSQL As String
        strSQL = "Select Distinct sbd.*, dA.BankName as AccountBankName, dA.BankAccountNo, dA.BankDesp " & _
                "From SessionDetailTemp" & sessionComputerID & " sd " & _
                    "INNER JOIN SessionBankAccountLink sl " & _
                    " ON sd.SessionID = sl.SessionID AND sd.ComputerID = sl.ComputerID " & _
                    "INNER JOIN SessionBankAccountDetail sbd " & _
                    " ON sbd.AccountID = sl.AccountID AND sbd.AccountShopID = sl.AccountShopID AND sbd.SubAccountID = 0 " & _
                    "LEFT OUTER JOIN DepositBank dA ON sbd.AccountBankID = dA.BankID " & _
                    "Where sbd.SessionAccountStatus NOT IN (0) " & _
                    "Order by sbd.AccountDate, sbd.AccountShopID, sbd.AccountID "
        Return dbUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Sums PayDetail amounts with PayTypeID 1 over the session's DepositTransaction rows whose
    ''' DepositStatusID is not 4, pairing rows on TransactionID and ComputerID. An empty result or a
    ''' NULL sum gives 0.
    ''' </summary>
    Public Shared Function GetCashFromDepositTransactionForBankAccount(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                ByVal sessionID As Integer, ByVal sessionComputerID As Integer) As Decimal
        Dim dt As DataTable
        Dim strSQL As String

        strSQL = "Select Sum(pd.Amount) as TotalCash From DepositTransaction dp, PayDetail pd " & _
                        " Where dp.SessionID = " & sessionID & " AND dp.ComputerID = " & sessionComputerID & " AND " & _
                        " dp.TransactionID = pd.TransactionID AND dp.ComputerId = pd.ComputerID AND pd.PayTypeID = " & _
                            1 & " AND " & _
                        " dp.DepositStatusID NOT IN (" & 4 & ") "
        dt = dbUtil.List(strSQL, objCnn)
        If dt.Rows.Count = 0 Then Return 0
        If Not IsDBNull(dt.Rows(0)("TotalCash")) Then
            Return dt.Rows(0)("TotalCash")
        Else
            Return 0
        End If

    End Function

#End Region

End Class
