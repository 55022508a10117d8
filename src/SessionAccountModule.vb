' Builds one bank-account record that sums the cash taken in a session, or in every closed session
' of that day, and reads such records back as Data_SessionAccountInfo objects.
' ManageAccountDataInSession collects parallel session and computer ID arrays, sums receipt cash,
' optional cash in and out, deposit cash and adjustments, then, in one serializable transaction,
' deletes the account rows already linked to those sessions, inserts a new account detail and
' links each session to it. The three reading functions each fetch account rows, session rows and
' bank rows, then hand each account row to InsertDataIntoSessionAccountInfo, which matches
' sessions by AccountID and AccountShopID and replaces null columns with defaults. Shop ID,
' computer ID and shop properties come from clsUtilData, and the connection comes from
' clsVariable.
Imports FrontUtil
Imports pRoMiSeProgramProperty

Module SessionAccountModule
    ''' <summary>
    ''' Recomputes the account for the given session, or for all closed sessions on sessionDate, and
    ''' replaces any account these sessions were already linked to. All sums are read before the
    ''' transaction opens, and only the writes run inside it.
    ''' </summary>
    Friend Sub ManageAccountDataInSession(ByVal clsVariable As ClassGlobalVariable, ByVal sessionID As Integer, ByVal sessionComputerID As Integer, ByVal sessionDate As Date)

        ' Returns without reading or writing anything when the POS function is B_Sale.
        If clsUtilData.POSFunction = POSTypeClass.ProgramFunction.B_Sale Then
            Exit Sub
        End If

        Dim formatedSessionDateForSQL As String = pRoMiSeUtil.PRoMiSeUtil.FormatDateForMySQL(sessionDate)

        ' The two arrays start empty and grow by one slot at a time with ReDim Preserve. They stay
        ' parallel, so index i in both names one session and its computer.
        Dim sessionIDList(-1) As Integer
        Dim sessionComputerIDList(-1) As Integer

        ' For an Integer, Nothing is 0, so a session ID of 0 is never added here.
        If sessionID <> Nothing Then
            ReDim Preserve sessionIDList(sessionIDList.Length)
            sessionIDList(sessionIDList.Length - 1) = sessionID
            ReDim Preserve sessionComputerIDList(sessionComputerIDList.Length)
            sessionComputerIDList(sessionComputerIDList.Length - 1) = sessionComputerID
        End If

        ' A value of 0 returns early. BANKACCOUNT_BYSESSION keeps only the passed session.
        ' BANKACCOUNT_BYENDDAY adds the day's other closed sessions. Any other value matches no
        ' case and goes on with the list as it stands.
        Select Case clsUtilData.POSShopProperty("HasBankAccountFeature")
            Case 0
                Exit Sub
            Case BANKACCOUNT_BYSESSION
            Case BANKACCOUNT_BYENDDAY
                ' Lists closed sessions for this shop on the formatted session date, which may
                ' include the passed session itself.
                Dim otherSessionTable As DataTable = BankAccountSQL.ListAllCloseSessionInDate(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, formatedSessionDateForSQL)

                If otherSessionTable.Rows.Count > 0 Then
                    For f As Integer = 0 To otherSessionTable.Rows.Count - 1
                        ' A row is skipped only when both IDs match, so the passed session is not
                        ' added twice. For example, with the passed pair (5, 2), row (5, 3) is
                        ' added and row (5, 2) is skipped.
                        If otherSessionTable.Rows(f)("SessionID") <> sessionID Or otherSessionTable.Rows(f)("ComputerID") <> sessionComputerID Then
                            ReDim Preserve sessionIDList(sessionIDList.Length)
                            sessionIDList(sessionIDList.Length - 1) = CInt(otherSessionTable.Rows(f)("SessionID"))
                            ReDim Preserve sessionComputerIDList(sessionComputerIDList.Length)
                            sessionComputerIDList(sessionComputerIDList.Length - 1) = CInt(otherSessionTable.Rows(f)("ComputerID"))
                        End If
                    Next
                Else
                    ' When no closed session exists on that date, a -1/-1 pair is appended. It
                    ' then goes through the same sum queries and link insert as a real entry.
                    ReDim Preserve sessionIDList(sessionIDList.Length)
                    sessionIDList(sessionIDList.Length - 1) = -1
                    ReDim Preserve sessionComputerIDList(sessionComputerIDList.Length)
                    sessionComputerIDList(sessionComputerIDList.Length - 1) = -1
                End If
        End Select

        ' Reads the property with a default of 0. A value of 0 leaves cash in and cash out at
        ' zero, because the loop below skips them.
        Dim cashInOutForBankAccount As Integer = ProgramPropertyFunction.GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, ManageAccountFeatureProperty.ManageAccountFeatureProperty.ManageCashInOutForBankAccount, 0)
        Dim hasCashInOutForBankAccount As Boolean

        If cashInOutForBankAccount = 0 Then
            hasCashInOutForBankAccount = False
        Else
            hasCashInOutForBankAccount = True
        End If

        ' Builds the numeric enum codes as a comma-separated text list, so only cash payments and
        ' change adjustments are summed.
        Dim paymentTypeList As String = CStr(CInt(POSTypeClass.PaymentType.CashPayment)) & ", " & CStr(CInt(POSTypeClass.PaymentType.AdjustChange))

        Dim transStatusList As String = CInt(POSTypeClass.PaymentDetailStatus.ALLPaid)

        ' Assigning Nothing to a Decimal gives 0, so the cash-in and cash-out sums start from
        ' zero.
        Dim accountCashAmount As Decimal = Nothing
        Dim accountCashInAmount As Decimal = Nothing
        Dim accountCashOutAmount As Decimal

        accountCashAmount = 0
        For i As Integer = 0 To sessionIDList.Length - 1
            ' Adds the paid cash of each listed session, one query per session.
            accountCashAmount = accountCashAmount + BankAccountSQL.GetTotalPaymentFromReceipt(clsVariable.POSDBUtil, clsVariable.POSConn, sessionIDList(i), sessionComputerIDList(i), transStatusList, paymentTypeList)

            If hasCashInOutForBankAccount = True Then
                Dim cashInAmount As Decimal
                Dim cashOutAmount As Decimal
                ' The query fills cashInAmount and cashOutAmount for this session, and the two are
                ' added to the running totals.
                BankAccountSQL.GetCashInOutForBankAccount(clsVariable.POSDBUtil, clsVariable.POSConn, sessionIDList(i), sessionComputerIDList(i), cashInAmount, cashOutAmount)
                accountCashInAmount = accountCashInAmount + cashInAmount
                accountCashOutAmount = accountCashOutAmount + cashOutAmount
            End If
        Next
        ' Deposit cash is added only when a sale-mode row equals DepositMode. Exit For makes sure
        ' it is added once even if several rows match.
        For f As Integer = 0 To clsUtilData.POSShopSaleModeProperty.Rows.Count - 1
            If clsUtilData.POSShopSaleModeProperty.Rows(f)("SaleMode") = CInt(POSTypeClass.ShopPaymentSaleMode.DepositMode) Then
                For i As Integer = 0 To sessionIDList.Length - 1
                    accountCashAmount = accountCashAmount + BankAccountSQL.GetCashFromDepositTransactionForBankAccount(clsVariable.POSDBUtil, clsVariable.POSConn, sessionIDList(i), sessionComputerIDList(i))
                Next
                Exit For
            End If
        Next

        Dim accountTotalAmount As Decimal = Nothing
        ' The total is the plain sum of the three amounts as the queries return them. The
        ' adjustment below is kept apart and is not part of it.
        accountTotalAmount = accountCashAmount + accountCashInAmount + accountCashOutAmount

        Dim adjustAmount As Decimal
        adjustAmount = 0
        For i As Integer = 0 To sessionIDList.Length - 1
            ' Sums each session's adjustments into the value stored as adjustAmount.
            adjustAmount = adjustAmount + BankAccountSQL.GetTotalAdjustAmount(clsVariable.POSDBUtil, clsVariable.POSConn, sessionIDList(i), sessionComputerIDList(i))
        Next

        ' No cash-change adjustment is calculated here; it is always stored as 0.
        Dim adjustCashChangeAmount As Decimal = 0

        Dim getAccountSessionLinkedDt As DataTable
        ' Reads the existing links for every listed session before the transaction. Any account
        ' built earlier from one of these sessions is removed below.
        getAccountSessionLinkedDt = BankAccountSQL.GetSessionBankAccountLinkFromSessionID(clsVariable.POSDBUtil, clsVariable.POSConn, sessionIDList, sessionComputerIDList)

        ' The timestamp comes from the database server clock, not from this computer.
        Dim serverCurrentTime As String = pRoMiSeUtil.PRoMiSeUtil.FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn))

        Dim posAccountManagementTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing
        ' Serializable isolation keeps the deletes and inserts as one unit, so a failure leaves
        ' the old account rows in place.
        posAccountManagementTransaction = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)
        Try

            Dim isMultipleSession As Integer = Nothing

            ' Stores 0 for a single-session account and 1 for an end-of-day account.
            ' InsertDataIntoSessionAccountInfo reads this back as IsFromMultipleSession.
            Select Case clsUtilData.POSShopProperty("HasBankAccountFeature")
                Case BANKACCOUNT_BYSESSION
                    isMultipleSession = 0
                Case BANKACCOUNT_BYENDDAY
                    isMultipleSession = 1
            End Select

            For i As Integer = 0 To getAccountSessionLinkedDt.Rows.Count - 1

                ' Removes the link and the account detail for each linked row. When several
                ' sessions shared one account, its detail delete runs once per link row.
                BankAccountSQL.DeleteSessionBankAccountLink(clsVariable.POSDBUtil, clsVariable.POSConn, posAccountManagementTransaction, getAccountSessionLinkedDt.Rows(i)("AccountID"), getAccountSessionLinkedDt.Rows(i)("AccountShopID"), getAccountSessionLinkedDt.Rows(i)("SessionID"), getAccountSessionLinkedDt.Rows(i)("ComputerID"))
                BankAccountSQL.DeleteSessionBankAccountDetail(clsVariable.POSDBUtil, clsVariable.POSConn, posAccountManagementTransaction, getAccountSessionLinkedDt.Rows(i)("AccountID"), getAccountSessionLinkedDt.Rows(i)("AccountShopID"))
            Next

            ' The new account ID is obtained inside the transaction, so it is taken together with
            ' the inserts that use it.
            Dim sessionAccountID As Integer = BankAccountSQL.GetNewAccountID(clsVariable.POSDBUtil, clsVariable.POSConn, posAccountManagementTransaction, clsUtilData.POSShopID)

            BankAccountSQL.InsertNewSessionBankAccountDetail(clsVariable.POSDBUtil, clsVariable.POSConn, posAccountManagementTransaction, sessionAccountID, clsUtilData.POSShopID, formatedSessionDateForSQL, accountTotalAmount, adjustAmount, adjustCashChangeAmount, accountCashAmount, accountCashInAmount, accountCashOutAmount, isMultipleSession, serverCurrentTime)

            ' Inserts one link per list entry, including the -1 pair when no closed session was
            ' found.
            For i As Integer = 0 To sessionIDList.Length - 1
                BankAccountSQL.InsertSessionBankAccountLink(clsVariable.POSDBUtil, clsVariable.POSConn, posAccountManagementTransaction, sessionAccountID, clsUtilData.POSShopID, sessionIDList(i), sessionComputerIDList(i))
            Next

            posAccountManagementTransaction.Commit()
        Catch ex As Exception
            ' Rolls back and shows the error. The exception is not rethrown, so the caller carries
            ' on as if the update finished.
            posAccountManagementTransaction.Rollback()
            MessageBox.Show(ex.ToString, "Error When Calcualte Bank Account Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    ''' <summary>
    ''' Loads one account and its sessions. When no account row is found, it returns an object whose
    ''' AccountID is -1. dtSessionInfo is created empty and handed to the detail query before it is
    ''' used as the session source.
    ''' </summary>
    Friend Function SessionBankAccountInfo(ByVal clsVariable As ClassGlobalVariable, ByVal accountID As Integer, ByVal accountShopID As Integer, ByVal subAccountID As Integer) As POSTypeClass.Data_SessionAccountInfo
        Dim dtBankInfo As DataTable
        Dim dtSessionInfo As DataTable

        dtSessionInfo = New DataTable
        dtBankInfo = Nothing
        Dim dtAccountInfo As DataTable = BankAccountSQL.GetSessionBankAccountDetail(clsVariable.POSDBUtil, clsVariable.POSConn, accountID, accountShopID, subAccountID, clsUtilData.POSComputerID, dtSessionInfo)

        If dtAccountInfo.Rows.Count = 0 Then
            Dim invalidData As New POSTypeClass.Data_SessionAccountInfo
            invalidData.AccountID = -1
            Return invalidData
        End If

        ' The shop's bank list is loaded only when the account has no bank (AccountBankID 0).
        ' Otherwise an empty table is passed, so BankInfo stays empty.
        If dtAccountInfo.Rows(0)("AccountBankID") = 0 Then
            dtBankInfo = BankAccountSQL.ListBankAccountInfo(clsVariable.POSDBUtil, clsVariable.POSConn, dtAccountInfo.Rows(0)("AccountShopID"))
        Else
            dtBankInfo = New DataTable
        End If

        Return InsertDataIntoSessionAccountInfo(dtAccountInfo, 0, dtSessionInfo, dtBankInfo)

    End Function

    ''' <summary>
    ''' Builds one info object per row of dtSessionAccountInfo, in row order. An empty table gives
    ''' an empty list without touching the database.
    ''' </summary>
    Friend Function GetSessionBankAccountInfoList(ByVal clsVariable As ClassGlobalVariable, ByVal dtSessionAccountInfo As DataTable) As List(Of POSTypeClass.Data_SessionAccountInfo)
        Dim accountInfo As New List(Of POSTypeClass.Data_SessionAccountInfo)

        If dtSessionAccountInfo.Rows.Count = 0 Then
            Return accountInfo
        End If

        Dim accountIDList(-1) As Integer
        Dim accountShopIDList(-1) As Integer
        For i As Integer = 0 To dtSessionAccountInfo.Rows.Count - 1
            ' ReDim Preserve to index i grows each array to i + 1 slots, so both arrays line up
            ' with the table rows.
            ReDim Preserve accountIDList(i)
            accountIDList(i) = dtSessionAccountInfo.Rows(i)("AccountID")
            ReDim Preserve accountShopIDList(i)
            accountShopIDList(i) = dtSessionAccountInfo.Rows(i)("AccountShopID")
        Next

        ' Fetches the sessions of all listed accounts in one query.
        ' InsertDataIntoSessionAccountInfo then filters them per account.
        Dim dtSessionInfo As DataTable = BankAccountSQL.GetSessionDetailFromAccountID(clsVariable.POSDBUtil, clsVariable.POSConn, accountIDList, accountShopIDList, clsUtilData.POSComputerID)
        Dim dtBankInfo As DataTable = New DataTable

        ' The bank list is loaded once, for the shop of the first row whose AccountBankID is 0,
        ' and every row shares it. For example, with bank IDs 3, 0, 0, the second row's shop list
        ' is attached to all three rows.
        For i As Integer = 0 To dtSessionAccountInfo.Rows.Count - 1
            If dtSessionAccountInfo.Rows(i)("AccountBankID") = 0 Then
                dtBankInfo = BankAccountSQL.ListBankAccountInfo(clsVariable.POSDBUtil, clsVariable.POSConn, dtSessionAccountInfo.Rows(i)("AccountShopID"))
                Exit For
            End If
        Next

        For i As Integer = 0 To dtSessionAccountInfo.Rows.Count - 1
            accountInfo.Add(InsertDataIntoSessionAccountInfo(dtSessionAccountInfo, i, dtSessionInfo, dtBankInfo))
        Next

        Return accountInfo

    End Function

    ''' <summary>
    ''' Turns row rowIndex of the account table into an info object and attaches its matching
    ''' sessions and every bank row given. It reads columns by name, so each table must carry the
    ''' columns used here.
    ''' </summary>
    Private Function InsertDataIntoSessionAccountInfo(ByVal dtSessionAccountInfo As DataTable, ByVal rowIndex As Integer, ByVal dtSessionInfo As DataTable, ByVal dtBankInfo As DataTable) As POSTypeClass.Data_SessionAccountInfo
        Dim accountData As New POSTypeClass.Data_SessionAccountInfo

        accountData.AccountID = dtSessionAccountInfo.Rows(rowIndex)("AccountID")
        accountData.AccountShopID = dtSessionAccountInfo.Rows(rowIndex)("AccountShopID")
        accountData.AccountDate = dtSessionAccountInfo.Rows(rowIndex)("AccountDate")
        If dtSessionAccountInfo.Rows(rowIndex)("IsMultipleSession") = 1 Then
            accountData.IsFromMultipleSession = True
        Else
            accountData.IsFromMultipleSession = False
        End If


        ' The filter text is built from the two numeric IDs. Session rows that belong to other
        ' accounts in the same table are excluded.
        Dim rowArray() As DataRow = dtSessionInfo.Select("AccountID = " & accountData.AccountID & " AND AccountShopID = " & accountData.AccountShopID)

        For i As Integer = 0 To rowArray.Length - 1
            Dim sessionInfo As New POSTypeClass.Data_SessionInfo
            sessionInfo.SessionID = rowArray(i)("SessionID")
            sessionInfo.SessionComputerID = rowArray(i)("ComputerID")
            sessionInfo.SessionDate = rowArray(i)("SessionDate")
            sessionInfo.SessionShopID = rowArray(i)("ProductLevelID")

            ' A null open time falls back to the session date.
            If IsDBNull(rowArray(i)("OpenSessionDateTime")) = False Then
                sessionInfo.OpenSessionTime = rowArray(i)("OpenSessionDateTime")
            Else
                sessionInfo.OpenSessionTime = sessionInfo.SessionDate
            End If

            sessionInfo.OpenStaffID = rowArray(i)("OpenStaffID")
            sessionInfo.OpenSessionAmount = rowArray(i)("OpenSessionAmount")

            If IsDBNull(rowArray(i)("CloseSessionDateTime")) = False Then
                sessionInfo.CloseSessionTime = rowArray(i)("CloseSessionDateTime")
            Else
                ' A null close time, meaning the session is still open, is shown as the current
                ' local time.
                sessionInfo.CloseSessionTime = Now
            End If

            sessionInfo.CloseStaffID = rowArray(i)("CloseStaffID")
            sessionInfo.CloseSessionAmount = rowArray(i)("CloseSessionAmount")

            ' ComputerName is read only when the session table has that column. Otherwise the name
            ' is left empty.
            If dtSessionInfo.Columns.Contains("ComputerName") = True Then
                sessionInfo.SessionComputerName = rowArray(i)("ComputerName")
            Else
                sessionInfo.SessionComputerName = ""
            End If

            accountData.SessionDetailList.Add(sessionInfo)
        Next

        accountData.AmountInAccount = dtSessionAccountInfo.Rows(rowIndex)("AmountInAccount")
        ' The source column is AmountToBankInAccount, which differs from the property name.
        accountData.AmountToBankAccount = dtSessionAccountInfo.Rows(rowIndex)("AmountToBankInAccount")
        accountData.AdjustAmount = dtSessionAccountInfo.Rows(rowIndex)("AdjustAmount")
        accountData.AdjustCashChange = dtSessionAccountInfo.Rows(rowIndex)("AdjustCashChange")
        accountData.AccountFee = dtSessionAccountInfo.Rows(rowIndex)("AccountFee")

        If IsDBNull(dtSessionAccountInfo.Rows(rowIndex)("AccountReference")) = False Then
            accountData.AccountReference = dtSessionAccountInfo.Rows(rowIndex)("AccountReference")
        Else
            accountData.AccountReference = ""
        End If



        accountData.AccountBankID = dtSessionAccountInfo.Rows(rowIndex)("AccountBankID")

        If IsDBNull(dtSessionAccountInfo.Rows(rowIndex)("AccountBankName")) = False Then
            accountData.AccountBankName = dtSessionAccountInfo.Rows(rowIndex)("AccountBankName")
        Else
            accountData.AccountBankName = ""
        End If

        If IsDBNull(dtSessionAccountInfo.Rows(rowIndex)("BankAccountNo")) = False Then
            accountData.AccountNumber = dtSessionAccountInfo.Rows(rowIndex)("BankAccountNo")
        Else
            accountData.AccountNumber = ""
        End If

        If IsDBNull(dtSessionAccountInfo.Rows(rowIndex)("BankDesp")) = False Then
            accountData.AccountName = dtSessionAccountInfo.Rows(rowIndex)("BankDesp")
        Else
            accountData.AccountName = ""
        End If

        accountData.DepositStaffID = dtSessionAccountInfo.Rows(rowIndex)("DepositStaffID")

        If IsDBNull(dtSessionAccountInfo.Rows(rowIndex)("DepositDateTime")) = False Then
            accountData.DepositDateTime = dtSessionAccountInfo.Rows(rowIndex)("DepositDateTime")
        Else
            ' A null deposit time falls back to the account date, which was set above.
            accountData.DepositDateTime = accountData.AccountDate
        End If

        If IsDBNull(dtSessionAccountInfo.Rows(rowIndex)("DepositNote")) = False Then
            accountData.DepositNote = dtSessionAccountInfo.Rows(rowIndex)("DepositNote")
        Else
            accountData.DepositNote = ""
        End If

        accountData.SessionAccountStatus = dtSessionAccountInfo.Rows(rowIndex)("SessionAccountStatus")

        ' Every row of dtBankInfo is copied. With the empty table passed for accounts that already
        ' have a bank, this adds nothing.
        For i As Integer = 0 To dtBankInfo.Rows.Count - 1
            Dim bankInfo As New POSTypeClass.Data_SessionBankInfo
            bankInfo.BankID = dtBankInfo.Rows(i)("BankID")

            If IsDBNull(dtBankInfo.Rows(i)("BankName")) = False Then
                bankInfo.BankName = dtBankInfo.Rows(i)("BankName")
            Else
                bankInfo.BankName = ""
            End If

            If IsDBNull(dtBankInfo.Rows(i)("BankAccountNo")) = False Then
                bankInfo.BankAccount = dtBankInfo.Rows(i)("BankAccountNo")
            Else
                bankInfo.BankAccount = ""
            End If

            If IsDBNull(dtBankInfo.Rows(i)("BankDesp")) = False Then
                bankInfo.BankDescription = dtBankInfo.Rows(i)("BankDesp")
            Else
                bankInfo.BankDescription = ""
            End If

            ' The account name is the same text as the description, including the empty default.
            bankInfo.BankAccountName = bankInfo.BankDescription

            ' Only a DefaultBank value of 1 marks the bank as default.
            If dtBankInfo.Rows(i)("DefaultBank") = 1 Then
                bankInfo.IsDefault = True
            Else
                bankInfo.IsDefault = False
            End If

            accountData.BankInfo.Add(bankInfo)
        Next

        Return accountData

    End Function

    ''' <summary>
    ''' Returns the accounts of one shop within a session date range and matching accountStatus. The
    ''' shop's bank list is always loaded and attached to every result, whatever each account's
    ''' AccountBankID.
    ''' </summary>
    Friend Function SearchSessionAccountInfo(ByVal clsVariable As ClassGlobalVariable, ByVal sessionStartDate As Date, ByVal sessionEndDate As Date, ByVal shopID As Integer, ByVal accountStatus As String) As List(Of POSTypeClass.Data_SessionAccountInfo)
        Dim accountInfo As New List(Of POSTypeClass.Data_SessionAccountInfo)

        Dim formatedSessionStartDateForSQL As String = pRoMiSeUtil.PRoMiSeUtil.FormatDateForMySQL(sessionStartDate)
        Dim formatedSessionSndDateForSQL As String = pRoMiSeUtil.PRoMiSeUtil.FormatDateForMySQL(sessionEndDate)

        Dim dtSessionInfo As New DataTable

        ' This is a different overload of GetSessionBankAccountDetail from the one above, keyed by
        ' date range, shop and status instead of account IDs.
        Dim dtAccountInfo As DataTable = BankAccountSQL.GetSessionBankAccountDetail(clsVariable.POSDBUtil, clsVariable.POSConn, formatedSessionStartDateForSQL, formatedSessionSndDateForSQL, shopID, accountStatus, dtSessionInfo)
        Dim dtBankInfo As DataTable = BankAccountSQL.ListBankAccountInfo(clsVariable.POSDBUtil, clsVariable.POSConn, shopID)

        For i As Integer = 0 To dtAccountInfo.Rows.Count - 1
            accountInfo.Add(InsertDataIntoSessionAccountInfo(dtAccountInfo, i, dtSessionInfo, dtBankInfo))
        Next

        Return accountInfo
    End Function

End Module
