' Builds the session sales report in two printable layouts from database summaries.
' SetSysariaSessionDetailIntoDataTable runs every summary query for the current computer into the
' shared SessionGlobal tables, then drops the session temp tables.
' PrepareSessionListForThisSessionSysariaForm picks a layout by form number, and each layout
' appends lines to SessionGlobal._printSessionList in a fixed order through
' InsertDataIntoPrintSessionList. Header, footer, cash drawer, cash movement, redeem points, card
' breakdown and trace sections are shared helpers that read the same tables. The loader must run
' before the list builder, because the builders only read tables and never query sales themselves.
' SessionSysariaFormat_Data parses one delimited program property into the switches both parts
' use.
Imports FrontUtil
Imports FrontUtil.POSLanguageFunction
Imports pRoMiSeUtil.pRoMiSeUtil
Imports pRoMiSeProgramProperty.ProgramPropertyFunction
Imports POSDBSQLFront.POSUtilSQL
Imports POSRedeemPoint.POSRewardAndRedeemPoint
''' <summary>
''' Session report for session forms 3 and 4. SetSysariaSessionDetailIntoDataTable fills the
''' SessionGlobal tables, and PrepareSessionListForThisSessionSysariaForm turns them into
''' SessionGlobal._printSessionList lines. The print routines write null fields back into those
''' shared tables as 0 or empty text.
''' </summary>
Module SessionSysariaModule
    'Create Date: 31 Jan 2013
    Friend Sub SetSysariaSessionDetailIntoDataTable(ByVal clsVariable As ClassGlobalVariable, ByVal sessionID As Integer, ByVal computerID As Integer, ByVal sessionDate As String, ByVal sessionEndDate As String, _
                                                  ByVal viewAccountType As ViewReceiptAccountType, ByVal displayType As SessionGlobal.DisplaySessionType, ByVal sessionForm As Integer)
        ' Loads every SessionGlobal table the two layouts print from. Each table is either queried
        ' or set to a new empty DataTable, so the print routines can read Rows.Count directly.
        ' sessionID reaches only the temp-order build and the previous-session queries, and
        ' the two dates only the temp-order build. Everything else is keyed by computer ID.
        Dim bolUseTransactionFromPickTransaction, bolIsTLSC As Boolean
        ' bolHasAllSale and bolHasStockOnlySale come from RecordCount in row 0 of the two "other
        ' product" summaries, not from those tables' row counts. They feed the all-empty test that
        ' blanks the whole report and the choice of whether to load stock-only payment detail.
        Dim bolHasAllSale, bolHasStockOnlySale, bolHasStockOnly As Boolean
        ' intOnlyFromComputerID is -1 for the day-wide views and the given computerID otherwise.
        ' Its only use is the deleted-order summary, which receives it alongside POSComputerID.
        Dim intGroupBySaleMode, intOnlyFromComputerID As Integer
        ' These status and document-type lists are built as SQL-ready text and passed unchanged to
        ' the query helpers. Changing one value here changes every query that receives that
        ' variable, but not the calls that pass the literal "5, 8".
        Dim strNotIncludeDocType, strVoidTransStatus, strStockOnlyTransStatus, strOrderStatus, strTransStatus, strDepositStatus As String
        'Create Date: 9 Feb 2009
        Dim sysariaFormat As SessionSysariaFormat_Data
        Dim productGroupCodeText As String
        ' Program property 93 gives the product group code for the sale-mode split, and property
        ' 74's text is parsed into the format switches.
        ' PrepareSessionListForThisSessionSysariaForm repeats this same pair of calls, so the
        ' loader and the printer agree on ProductGroupCodeForDisplayBySaleMode.
        productGroupCodeText = GetProgramPropertyTextValue(clsUtilData.POSProgramPropertyList, 93, "")
        sysariaFormat = SessionSysariaFormat_Data.SetSessionSysariaFormatProperty(GetProgramPropertyTextValue(clsUtilData.POSProgramPropertyList, 74, ""), productGroupCodeText)

        bolUseTransactionFromPickTransaction = False
        ' The chosen receipt account becomes a one-value list of document types the temp-order
        ' build leaves out: "4" for AccountA, "8" for AccountB, and empty for anything else. Only
        ' AccountA can raise the pick-transaction flag, and only when POS2ReceiptAccountType is 2.
        Select Case viewAccountType
            Case ViewReceiptAccountType.AccountA
                strNotIncludeDocType = "4"
                If clsUtilData.POS2ReceiptAccountType = 2 Then bolUseTransactionFromPickTransaction = True
            Case ViewReceiptAccountType.AccountB
                strNotIncludeDocType = "8"
            Case Else
                strNotIncludeDocType = ""
        End Select
        'Create Date: 27 Dec 2012
        If SessionGlobal._sessionFormat.DisplaySessionProductType = SessionFormat_Data.DisplaySessionProduct.DisplayByGroupAllSaleMode Then
            ' The grouping constant chosen here only reaches the regular department and product
            ' summaries. The stock-only breakdowns always pass GROUPSUMMARYSESSION_FOROTHERRECEIPT
            ' instead.
            intGroupBySaleMode = GROUPSUMMARYSESSION_FORALLSALEMODE
        Else
            intGroupBySaleMode = GROUPSUMMARYSESSION_FOREACHSALEMODE
        End If
        ' These are fixed lists passed as text. The multi-value ones are joined with a comma and a
        ' space, e.g. strVoidTransStatus is "5, 8" and strDepositStatus is "1, 3, 2".
        strStockOnlyTransStatus = "11"
        strTransStatus = "2"
        strVoidTransStatus = "5, 8"
        strOrderStatus = "1, 5"
        strDepositStatus = "1, 3, 2"
        'create date: 23 Aug 2011
        'Set cash flag StockOnlyinSession, If Shop property PrintStockOnlyInSession is not 0 set as True.
        Try
            ' Any exception raised while reading or comparing the shop property leaves stock-only
            ' handling off. Later reads of the same property, in the stock-only, redeem and
            ' breakdown branches, are not wrapped like this and run only when the flags they sit
            ' under allow.
            If clsUtilData.POSShopProperty.Item("PrintStockOnlyInSession") <> STOCKONLYINSESSSION_NOTDISPLAY Then bolHasStockOnly = True Else bolHasStockOnly = False
        Catch ex As Exception
            bolHasStockOnly = False
        End Try
        'Create Date: 1 Aug 2009
        If SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice = 0 Then SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice = 6
        Dim szExcludePayTypeID As String = ""
        Dim szExcludeProductGroupID As String = ""
        ' Both exclusion strings start empty and are handed to this helper before the temp-order
        ' build. The same two variables then go to the temp-order build and the previous-session
        ' query, and the product-group list also goes to the deleted-order summary.
        GetProductGroupIDAndPayTypeIDNotIncludeInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.dtProductGroupField, szExcludeProductGroupID, szExcludePayTypeID)
        ' This is the only call here that receives the session ID, the date range, the account
        ' sale mode and the exclusion lists. The summary queries after it get just the computer
        ' ID, so it must run first.
        SQLTempOrderDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.dtOrderTransactionField, clsUtilData.dtProductGroupField, sessionID, computerID, sessionDate, sessionEndDate, clsUtilData.POSShopID, _
                                    clsUtilData.POSComputerID, bolHasStockOnly, clsUtilData.POSHasRedeemPoint, strNotIncludeDocType, bolUseTransactionFromPickTransaction, "", szExcludeProductGroupID, szExcludePayTypeID, _
                                    SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)

        'create date: 6 Feb 2009
        If sysariaFormat.ProductGroupCodeForDisplayBySaleMode <> "" Then
            ' With a product group code configured, the main summary is grouped by sale mode and
            ' product group. Both layouts test the same ProductGroupCodeForDisplayBySaleMode
            ' before reading a SaleMode column, so the column is only read from this grouped
            ' result.
            SessionGlobal.dtSummarySession = GetSaleSummaryInSessionGroupBySaleModeProductGroup(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, strOrderStatus, sysariaFormat.ProductGroupCodeForDisplayBySaleMode, clsUtilData.GetCurrentLangIDForProductGroupName)
        Else
            ' Without a product group code, the ungrouped summary is loaded with
            ' SALESUMMARYSESSION_ALL. The layouts then print only GroupName for each row.
            SessionGlobal.dtSummarySession = GetSaleSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, strOrderStatus, SALESUMMARYSESSION_ALL, clsUtilData.GetCurrentLangIDForProductGroupName)
        End If
        ' The "other product" summary is loaded here unconditionally. Its row 0 RecordCount sets
        ' bolHasAllSale just below, and the layouts print each of its rows as an "Other" line
        ' unless both amount and price are zero.
        SessionGlobal.dtSummarySessionOther = GetSaleSummaryOtherProductInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, strOrderStatus, SALESUMMARYSESSION_ALL, False)

        'create date : 14 Feb 2008
        'if have have stock only print or rey then create dt for stock only session.
        If bolHasStockOnly = False Then
            ' Stock-only handling is off, so both stock-only tables are set to empty tables rather
            ' than left from an earlier run. The RecordCount tests and the all-empty test below
            ' can then read Rows.Count without a null check.
            SessionGlobal.dtSessionStockOnlySummary = New DataTable
            SessionGlobal.dtSessionStockOnlySummaryOther = New DataTable
        Else
            'Created date : 28 Apr 2011
            'if check property not print stock only
            If clsUtilData.POSShopProperty.Item("PrintStockOnlyInSession") = STOCKONLYINSESSSION_DISPLAYALLPRODUCT Then
                ' DISPLAYALLPRODUCT loads the all-product summary. Any other enabled value loads
                ' the per-receipt group summary with the stock-only status "11".
                SessionGlobal.dtSessionStockOnlySummary = GetSaleAllProductSummaryDisplayInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strStockOnlyTransStatus, strOrderStatus, GROUPSUMMARYSESSION_FOROTHERRECEIPT, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductName)
            Else
                SessionGlobal.dtSessionStockOnlySummary = GetSaleSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strStockOnlyTransStatus, strOrderStatus, SALESUMMARYSESSION_BYRECEIPT, clsUtilData.GetCurrentLangIDForProductGroupName)
            End If
            ' The stock-only "other" summary is loaded whenever stock-only handling is on. Only
            ' its row 0 RecordCount is used, to set bolHasStockOnlySale.
            SessionGlobal.dtSessionStockOnlySummaryOther = GetSaleSummaryOtherProductInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strStockOnlyTransStatus, strOrderStatus, SALESUMMARYSESSION_BYRECEIPT, False)
        End If

        ' No rows and a zero RecordCount both count as "no other sales". For example, a single row
        ' with RecordCount 0 gives False, and a row with RecordCount 3 gives True.
        If SessionGlobal.dtSummarySessionOther.Rows.Count = 0 Then
            bolHasAllSale = False
        ElseIf SessionGlobal.dtSummarySessionOther.Rows(0)("RecordCount") = 0 Then
            bolHasAllSale = False
        Else
            bolHasAllSale = True
        End If

        ' The same two-step test is applied to the stock-only "other" summary. The table is never
        ' Nothing here, because both branches above assign it.
        If SessionGlobal.dtSessionStockOnlySummaryOther.Rows.Count = 0 Then
            bolHasStockOnlySale = False
        ElseIf SessionGlobal.dtSessionStockOnlySummaryOther.Rows(0)("RecordCount") = 0 Then
            bolHasStockOnlySale = False
        Else
            bolHasStockOnlySale = True
        End If

        If clsUtilData.POSHasRedeemPoint = True Then
            'create date: 23 Aug 2011
            'if property PrintStockOnly value is 2 find all product in shop property desplay product
            If clsUtilData.POSShopProperty("PrintStockOnlyInSession") = STOCKONLYINSESSSION_DISPLAYALLPRODUCT Then
                SessionGlobal.dtSessionRedeemSummary = GetRedeemSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, False, True, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductName)
            Else
                SessionGlobal.dtSessionRedeemSummary = GetRedeemSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, False, False, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductName)
            End If
        Else
            ' An empty table is used instead of a skipped assignment, so the all-empty test and
            ' the redeem branch further down can count its rows.
            SessionGlobal.dtSessionRedeemSummary = New DataTable
        End If
        ' Cash-out starts as an empty table so that it stays empty when the cash-out feature is
        ' off. The all-empty test counts its rows.
        SessionGlobal.dtSessionCashOut = New DataTable

        If clsUtilData.POSHasCashOutFeature = True Then
            ' Program property 74 is read here as a number, while the line near the top reads the
            ' same property as text for the format switches. A value of 99 makes the fourth
            ' argument True; any other value makes it False.
            If GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 74, 0) = 99 Then
                SessionGlobal.dtSessionCashOut = GetCashInOutOrderDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, True, sysariaFormat.DisplayAllCashInOutProduct, "", False, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
            Else
                SessionGlobal.dtSessionCashOut = GetCashInOutOrderDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, False, sysariaFormat.DisplayAllCashInOutProduct, "", False, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
            End If
        End If
        ' The question-detail table is always set empty by this loader. Neither layout in this
        ' module reads it.
        SessionGlobal.dtSessionQuestionDetail = New DataTable

        ' When every summary is empty together with these flag values, all report tables are
        ' replaced with empty ones and the session date is cleared. Nothing from an earlier report
        ' survives. PrepareSessionListForThisSessionSysariaForm then prints nothing, because
        ' dtSessionDetail is empty.
        If SessionGlobal.dtSummarySession.Rows.Count = 0 And bolHasAllSale = False And SessionGlobal.dtSessionStockOnlySummary.Rows.Count = 0 And bolHasStockOnlySale = False And SessionGlobal.dtSessionRedeemSummary.Rows.Count = 0 And SessionGlobal.dtSessionCashOut.Rows.Count = 0 Then
            SessionGlobal.ViewSessionDate = Nothing
            SessionGlobal.dtSessionDetail = New DataTable
            SessionGlobal.dtSessionDept = New DataTable
            SessionGlobal.dtSessionProduct = New DataTable
            SessionGlobal.dtSessionProductFromGroup = New DataTable
            SessionGlobal.dtSessionShop = New DataTable
            SessionGlobal.dtSessionTransSummary = New DataTable
            SessionGlobal.dtSessionVoidTransaction = New DataTable
            SessionGlobal.dtSessionVoidSalePrice = New DataTable
            SessionGlobal.dtSessionDiscountDetail = New DataTable
            SessionGlobal.dtSessionDiscountByPromotion = New DataTable
            SessionGlobal.dtSessionPayType = New DataTable
            SessionGlobal.dtSessionPayByCashDetailByPaidStaff = New DataTable
            SessionGlobal.dtSessionPayByCreditCardDetail = New DataTable
            SessionGlobal.dtSessionPayByCM = New DataTable
            SessionGlobal.dtSessionMaxMinReceiptNumber = New DataTable
            SessionGlobal.dtSessionDepositTransaction = New DataTable
            SessionGlobal.dtSessionCashOut = New DataTable
            SessionGlobal.dtSummaryPreviousSession = New DataTable
            SessionGlobal.dtPreviousSessionCashOut = New DataTable
            SessionGlobal.dtCurrentCustomerInSession = New DataTable
            SessionGlobal.dtSessionBankAccountInfo = New DataTable
            SessionGlobal.dtSessionNumberOfBillDetail = New DataTable
            SessionGlobal.dtSessionTransSummaryBySaleMode = New DataTable
            SessionGlobal.dtSessionTotalPaymentBySaleMode = New DataTable
            SessionGlobal.dtStockOnlyDetail = New DataTable
            SessionGlobal.dtSessionStockOnlyDept = New DataTable
            SessionGlobal.dtSessionStockOnlyProduct = New DataTable
            SessionGlobal.dtSessionStockOnlyProductFromGroup = New DataTable
            SessionGlobal.dtTSCIssuePurse = New DataTable
            SessionGlobal.dtTelralixCustomSummary = New DataTable
            SessionGlobal.dtTelralixCustomStockOnlySummary = New DataTable
            SessionGlobal.dtSessionRedeemDept = New DataTable
            SessionGlobal.dtSessionRedeemProduct = New DataTable
            SessionGlobal.dtSessionRedeemProductFromGroup = New DataTable
            SessionGlobal.dtSessionOtherIncome = New DataTable
            SessionGlobal.dtSessionCurrencyExchange = New DataTable
            ' The unfinished-transaction total is reset too. Otherwise a value from an earlier
            ' report would stay in this shared field.
            SessionGlobal.dclTotalPriceForUnFinishTransaction = 0
        Else
            ' Row 0 of the session detail supplies SessionDate for the printed header, the
            ' promotion discount query and all the previous-session queries below. When it is
            ' empty, those queries are skipped and the report later prints nothing.
            SessionGlobal.dtSessionDetail = GetSelectSessionDetail(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID)
            If SessionGlobal.dtSessionDetail.Rows.Count <> 0 Then
                SessionGlobal.ViewSessionDate = SessionGlobal.dtSessionDetail.Rows(0)("SessionDate")
            Else
                SessionGlobal.ViewSessionDate = Nothing
            End If
            'Create Date: 10 Feb 2009
            SessionGlobal.dtSessionDept = GetSaleDeptSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, strOrderStatus, intGroupBySaleMode, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductDeptName)
            SessionGlobal.dtSessionProduct = GetSaleProductSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, strOrderStatus, intGroupBySaleMode, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductDeptName, clsUtilData.GetCurrentLangIDForProductName)
            SessionGlobal.dtSessionProductFromGroup = GetSaleProductSummaryDeptNotDisplayInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, strOrderStatus, intGroupBySaleMode, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductName)
            SessionGlobal.dtSessionShop = GetSaleShopSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, strOrderStatus)
            SessionGlobal.dtSessionTransSummary = GetTransactionSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, False)
            SessionGlobal.dtSessionTransSummaryBySaleMode = GetTransactionSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, True)
            SessionGlobal.dtSessionTotalPaymentBySaleMode = GetPayDetailSumaryBySaleMode(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
            SessionGlobal.dtSessionMaxMinReceiptNumber = GetTransactionMinMaxReceiptInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, clsUtilData.POSMainProperty("FrontSystemType"), strTransStatus)
            ' The void-transaction and void-price queries pass the literal "5, 8" rather than
            ' strVoidTransStatus, which has the same value. A change to one does not reach the
            ' other. The trace section sums this table's NoOfPay and TotalPayPrice.
            SessionGlobal.dtSessionVoidTransaction = GetPayDetailSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, "5, 8", False, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
            'create date: 6 Feb 2009
            SessionGlobal.dtSessionVoidSalePrice = GetVoidOrderSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, "5, 8")
            SessionGlobal.dtSessionDiscountDetail = GetDiscountDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, strOrderStatus)
            ' This query receives ViewSessionDate, which was set from the session detail just
            ' above. It is Nothing when that detail has no rows.
            SessionGlobal.dtSessionDiscountByPromotion = GetDiscountSummaryByPromotion(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, strOrderStatus, FormatDateForMySQL(SessionGlobal.ViewSessionDate), clsUtilData.POSShopID, False)
            SessionGlobal.dtSessionPayType = GetPayDetailSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, False, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
            ' The paid-staff cash breakdown is only queried when the session format asks for it.
            ' Otherwise it is an empty table.
            If SessionGlobal._sessionFormat.PrintPayByCashDetailByPaidStaff = True Then
                SessionGlobal.dtSessionPayByCashDetailByPaidStaff = GetPayByCashDetailByPaidStaffInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
            Else
                SessionGlobal.dtSessionPayByCashDetailByPaidStaff = New DataTable
            End If
            SessionGlobal.dtSessionPayByCreditCardDetail = GetPayByCreditCardSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
            SessionGlobal.dtSessionPayByCM = GetPayByCreditMoneySummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, False, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
            SessionGlobal.dtSessionDepositTransaction = GetDepositTransactionSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strDepositStatus, False, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)

            ' The previous-session sale, current-customer and previous cash-out queries all need
            ' SessionDate from row 0. With no detail row, all three are set to empty tables
            ' instead.
            If SessionGlobal.dtSessionDetail.Rows.Count <> 0 Then
                SessionGlobal.dtSummaryPreviousSession = GetPreviousSessionSaleDetail(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.dtOrderTransactionField, sessionID, computerID, clsUtilData.POSShopID, FormatDateForMySQL(SessionGlobal.dtSessionDetail.Rows(0)("SessionDate")), clsUtilData.POSHasThaiSmartPurse, szExcludeProductGroupID, szExcludePayTypeID, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
                SessionGlobal.dtCurrentCustomerInSession = GetTotalCurrentCustomer(clsVariable.POSDBUtil, clsVariable.POSConn, SessionGlobal.dtSessionDetail.Rows(0)("SessionDate"), clsUtilData.POSShopID)
                'create date:7 Jan 2011
                'get total cash out of previous session
                If clsUtilData.POSHasCashOutFeature = True Then
                    ' Previous-session cash in and out is only loaded when the cash-out feature is
                    ' on. This call gets sessionID and computerID, while most queries here get
                    ' only POSComputerID.
                    SessionGlobal.dtPreviousSessionCashOut = GetPreviousCashInOutSummary(clsVariable.POSDBUtil, clsVariable.POSConn, sessionID, computerID, clsUtilData.POSShopID, FormatDateForMySQL(SessionGlobal.dtSessionDetail.Rows(0)("SessionDate")), SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
                Else
                    SessionGlobal.dtPreviousSessionCashOut = New DataTable
                End If
            Else
                SessionGlobal.dtSummaryPreviousSession = New DataTable
                SessionGlobal.dtCurrentCustomerInSession = New DataTable
                SessionGlobal.dtPreviousSessionCashOut = New DataTable
            End If

            ' Purse and coupon detail is only queried when POSHasThaiSmartPurse is set.
            If clsUtilData.POSHasThaiSmartPurse = True Then
                SessionGlobal.dtTSCIssuePurse = GetTSCIssuePurseAndCouponDetail(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
            Else
                SessionGlobal.dtTSCIssuePurse = New DataTable
            End If

            ' Bank account info starts empty and is filled only for matching feature and view
            ' pairs. With BANKACCOUNT_BYSESSION and a CurrentSession view, for example, neither
            ' inner Case matches, so it stays empty.
            SessionGlobal.dtSessionBankAccountInfo = New DataTable
            If clsUtilData.POSShopProperty("HasBankAccountFeature") <> 0 Then
                Select Case clsUtilData.POSShopProperty("HasBankAccountFeature")
                    Case BANKACCOUNT_BYSESSION
                        Select Case displayType
                            Case SessionGlobal.DisplaySessionType.CloseSession, SessionGlobal.DisplaySessionType.CompleteSession, SessionGlobal.DisplaySessionType.AllSessionInOneDay
                                SessionGlobal.dtSessionBankAccountInfo = GetSessionBankAccountDetailFromSessionDetailTemp(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID)
                            Case Else
                        End Select
                    Case BANKACCOUNT_BYENDDAY
                        Select Case displayType
                            Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                                SessionGlobal.dtSessionBankAccountInfo = GetSessionBankAccountDetailFromSessionDetailTemp(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID)
                            Case Else
                        End Select
                End Select
            End If

            SessionGlobal.dtSessionNumberOfBillDetail = GetNumberRePrintBillDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID)
            ' The day-wide views pass -1 and every other view passes the caller's computerID. The
            ' deleted-order summary loaded next goes into dtTelralixCustomStockOnlySummary,
            ' whatever that name suggests, and the trace section reads its CancelAmount and
            ' CancelPrice.
            Select Case displayType
                Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                    intOnlyFromComputerID = -1
                Case Else
                    intOnlyFromComputerID = computerID
            End Select
            'create date : 14 Feb 2008
            SessionGlobal.dtTelralixCustomStockOnlySummary = GetDeleteOrderSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, False, strTransStatus, strVoidTransStatus, intOnlyFromComputerID, clsUtilData.POSComputerID, szExcludeProductGroupID, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
            ' Currency exchange data is only queried when the feature flag is on. The layouts
            ' print that section under the same flag.
            If clsUtilData.POSExchangeCurrncyFeature = True Then
                SessionGlobal.dtSessionCurrencyExchange = GetCurrencyExchangeSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)
            Else
                SessionGlobal.dtSessionCurrencyExchange = New DataTable
            End If

            ' The custom summary table is always empty after a full load.
            SessionGlobal.dtTelralixCustomSummary = New DataTable
            '---------------------------------------------------
            ' Stock Only All Data
            '---------------------------------------------------
            If bolHasStockOnly = True Then
                ' Stock-only payment detail is loaded when there are stock-only summary rows or a
                ' positive stock-only RecordCount. For example, an empty summary with RecordCount
                ' 2 still loads it.
                If SessionGlobal.dtSessionStockOnlySummary.Rows.Count <> 0 Or bolHasStockOnlySale = True Then
                    'create date : 22 Sep 2011
                    'Create Date: 13 Jan 2009
                    SessionGlobal.dtStockOnlyDetail = GetStockOnlyPaymentInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID)
                Else
                    SessionGlobal.dtStockOnlyDetail = New DataTable
                End If
                ' The three stock-only breakdown tables start empty. They are filled only when
                ' there are summary rows and the shop property equals DISPLAYBYDEFAULTSETTING, so
                ' DISPLAYALLPRODUCT leaves them empty.
                SessionGlobal.dtSessionStockOnlyDept = New DataTable
                SessionGlobal.dtSessionStockOnlyProduct = New DataTable
                SessionGlobal.dtSessionStockOnlyProductFromGroup = New DataTable
                If SessionGlobal.dtSessionStockOnlySummary.Rows.Count <> 0 Then
                    ' This reads PrintStockOnlyInSession without the Try used at the top. It is
                    ' only reached when that earlier read succeeded and set bolHasStockOnly.
                    If clsUtilData.POSShopProperty("PrintStockOnlyInSession") = STOCKONLYINSESSSION_DISPLAYBYDEFAULTSETTING Then
                        'create date : 17 Sep 2011
                        SessionGlobal.dtSessionStockOnlyDept = GetSaleDeptSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strStockOnlyTransStatus, strOrderStatus, GROUPSUMMARYSESSION_FOROTHERRECEIPT, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductDeptName)
                        SessionGlobal.dtSessionStockOnlyProduct = GetSaleProductSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strStockOnlyTransStatus, strOrderStatus, GROUPSUMMARYSESSION_FOROTHERRECEIPT, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductDeptName, clsUtilData.GetCurrentLangIDForProductName)
                        SessionGlobal.dtSessionStockOnlyProductFromGroup = GetSaleProductSummaryDeptNotDisplayInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strStockOnlyTransStatus, strOrderStatus, GROUPSUMMARYSESSION_FOROTHERRECEIPT, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductName)
                    End If
                End If
            Else
                SessionGlobal.dtStockOnlyDetail = New DataTable
                SessionGlobal.dtSessionStockOnlyDept = New DataTable
                SessionGlobal.dtSessionStockOnlyProduct = New DataTable
                SessionGlobal.dtSessionStockOnlyProductFromGroup = New DataTable
            End If

            '------------------------------------------------
            ' Redeem Point Data
            '------------------------------------------------
            'create date: 13 Aug 2011
            'add retrieve Redeem dept, Redeem Product and Redeem products that not group to dept data.
            If clsUtilData.POSHasRedeemPoint = True Then
                ' The redeem breakdowns follow the same pattern as stock-only. They start empty
                ' and are filled only when the redeem summary has rows and the stock-only property
                ' equals DISPLAYBYDEFAULTSETTING.
                SessionGlobal.dtSessionRedeemDept = New DataTable
                SessionGlobal.dtSessionRedeemProduct = New DataTable
                SessionGlobal.dtSessionRedeemProductFromGroup = New DataTable
                If SessionGlobal.dtSessionRedeemSummary.Rows.Count <> 0 Then
                    If clsUtilData.POSShopProperty("PrintStockOnlyInSession") = STOCKONLYINSESSSION_DISPLAYBYDEFAULTSETTING Then
                        SessionGlobal.dtSessionRedeemDept = GetRedeemDeptSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductDeptName)
                        SessionGlobal.dtSessionRedeemProduct = GetRedeemProductSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductDeptName, clsUtilData.GetCurrentLangIDForProductName)
                        SessionGlobal.dtSessionRedeemProductFromGroup = GetRedeemProductSummaryDeptNotDisplayInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, strTransStatus, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductName)
                    End If
                End If
            Else
                SessionGlobal.dtSessionRedeemDept = New DataTable
                SessionGlobal.dtSessionRedeemProduct = New DataTable
                SessionGlobal.dtSessionRedeemProductFromGroup = New DataTable
            End If

            'Create Date: 13 Feb 2009
            SessionGlobal.dtSessionOtherIncome = GetOtherIncomeInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.dtOtherIncomeField, clsUtilData.POSComputerID, strTransStatus, False, SessionGlobal._sessionFormat.NoDecimalDigitForCalculatePrice)

            'find total shop sale
            If SessionGlobal.dtSessionDetail.Rows.Count <> 0 Then
                'shift report add date : 23 May 2011
                'check session date is current session. If current session find product detail in temp order detail table
                Select Case displayType
                    ' bolIsTLSC is True for the current session, or for an all-in-one-day view
                    ' whose session date equals the POS current date. Any other view gives False.
                    ' For example, an EndDay view is always False, even on the current day.
                    Case SessionGlobal.DisplaySessionType.CurrentSession
                        bolIsTLSC = True
                    Case SessionGlobal.DisplaySessionType.AllSessionInOneDay
                        ' POSCurrentDate and the SessionDate field are compared with late binding,
                        ' so the result depends on both holding comparable values.
                        If clsUtilData.POSCurrentDate = SessionGlobal.dtSessionDetail.Rows(0)("SessionDate") Then
                            bolIsTLSC = True
                        Else
                            bolIsTLSC = False
                        End If
                    Case Else
                        bolIsTLSC = False
                End Select
                ' The unfinished total is queried only in the cases chosen above.
                ' InsertSessionUnFinishTransaction makes the same choice before it prints the
                ' value.
                If bolIsTLSC = True Then
                    'Find total price for unfinish transaction
                    SessionGlobal.dclTotalPriceForUnFinishTransaction = GetTotalPriceForUnFinishTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, FormatDateForMySQL(SessionGlobal.dtSessionDetail.Rows(0)("SessionDate")), clsUtilData.POSShopID)
                Else
                    'Set unfinish transaction is 0.
                    SessionGlobal.dclTotalPriceForUnFinishTransaction = Nothing
                End If
            Else
                'Set unfinish transaction is 0.
                SessionGlobal.dclTotalPriceForUnFinishTransaction = Nothing
            End If
        End If
        ' This runs after both branches, so it also runs on an empty report. It receives
        ' strTransStatus "2" and strDepositStatus "1, 3, 2". The drawer section of both layouts
        ' later reads SessionGlobal.cashInDrawerDetailList(0).
        SetAndGetTotalCashInDrawerDetail(clsVariable, displayType, sessionForm, strTransStatus, strDepositStatus)

        ' Dropping the session temp tables comes last, after every query above has run. A query
        ' moved below this call would run after the drop.
        DropSessionTempTable(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, clsUtilData.POSHasRedeemPoint)
    End Sub
    ''' <summary>
    ''' Rebuilds SessionGlobal._printSessionList from the tables loaded by
    ''' SetSysariaSessionDetailIntoDataTable, which must run first.
    ''' </summary>
    Friend Sub PrepareSessionListForThisSessionSysariaForm(ByVal clsVariable As ClassGlobalVariable, ByVal sessionDate As String, ByVal sessionForm As Integer, _
                                                         ByVal viewByStaff As POSTypeClass.Data_StaffDetail, ByVal sessionStaff As POSTypeClass.Data_StaffDetail, _
                                                         ByVal viewAccountType As ViewReceiptAccountType, ByVal displayType As SessionGlobal.DisplaySessionType)

        Dim sysariaFormat As SessionSysariaFormat_Data
        Dim productGroupCodeText As String

        ' The list is replaced before the empty check. An empty session therefore leaves an empty
        ' list, not the previous report's lines.
        SessionGlobal._printSessionList = New List(Of PrintSession_Data)
        ' No session detail means no printable report. This matches the all-empty branch of the
        ' loader, which sets dtSessionDetail to an empty table.
        If SessionGlobal.dtSessionDetail.Rows.Count = 0 Then Exit Sub

        productGroupCodeText = GetProgramPropertyTextValue(clsUtilData.POSProgramPropertyList, 93, "")
        ' This parse must match the loader's, because the department section checks
        ' ProductGroupCodeForDisplayBySaleMode against the query the loader chose.
        sysariaFormat = SessionSysariaFormat_Data.SetSessionSysariaFormatProperty(GetProgramPropertyTextValue(clsUtilData.POSProgramPropertyList, 74, ""), productGroupCodeText)

        ' Form 3 goes to PrepareSessionListForSysariaForm and form 4 to the buffet layout. Any
        ' other value leaves the list empty.
        Select Case sessionForm
            ' The parsed format object is passed to the chosen layout, and both layouts read the
            ' same shared tables.
            Case SESSIONFORM_SYSARIA
                PrepareSessionListForSysariaForm(clsVariable, sessionDate, sysariaFormat, viewByStaff, sessionStaff, viewAccountType, displayType)
            Case SESSIONFORM_OISHIBUFFET
                PrepareSessionListForSysariaBuffetForm(clsVariable, sessionDate, sysariaFormat, viewByStaff, sessionStaff, viewAccountType, displayType)
        End Select

    End Sub
    ''' <summary>
    ''' The standard layout appends, in order: the header, counts, a payment block with a card
    ''' breakdown, points, sales figures, discounts, department sales, the cash drawer, cash
    ''' movement, currency exchange, the trace report, the print-by line, the unfinished
    ''' transactions and the footer. Null fields it meets are written back into the shared tables as
    ''' 0 or empty text.
    ''' </summary>
    Friend Sub PrepareSessionListForSysariaForm(ByVal clsVariable As ClassGlobalVariable, ByVal sessionDate As String, ByVal sysariaFormat As SessionSysariaFormat_Data, _
                                              ByVal viewByStaff As POSTypeClass.Data_StaffDetail, ByVal sessionStaff As POSTypeClass.Data_StaffDetail, _
                                              ByVal viewAccountType As ViewReceiptAccountType, ByVal displayType As SessionGlobal.DisplaySessionType)
        ' decNetTotal is reused for every single-figure line, counts included. decPayPrice ends up
        ' as the sum of all payment TotalPayPrice values, which the unfinished-transaction section
        ' uses as its grand total.
        Dim decPayPrice, decTotalPayPrice, decNetTotal, decTLSCIncome, decOtherIncome As Decimal
        Dim i As Short
        Dim strTextLeft, strTextCenter, strTextRight As String
        ' The server clock, not the local one, is read once. That one value stamps both the header
        ' print date and the print-by line.
        Dim sysDate As Date = GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)

        ' The header passes SESSIONFORM_SYSARIA, which places shop, branch and a language-text
        ' print date after the session date lines.
        InsertSysariaSessionHeaderIntoList(clsVariable, SESSIONFORM_SYSARIA, sessionStaff, displayType, sysDate)

        '--------------------------------
        ' Sales Count Data
        '--------------------------------
        strTextLeft = "Sales Count :"
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            ' A null TotalTransaction is written back as 0 in the shared row. Later readers of
            ' this table see 0 as well.
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("TotalTransaction")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("TotalTransaction") = 0
            decNetTotal = SessionGlobal.dtSessionTransSummary.Rows(0)("TotalTransaction")
        Else
            decNetTotal = CDec(0)
        End If
        ' The counts use the amount format, while money figures use StringFormat_Price.
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Amount)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '-------------------------------
        ' Customer No Data
        '-------------------------------

        strTextLeft = "Customer No :"
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("TotalCustomer")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("TotalCustomer") = 0
            decNetTotal = SessionGlobal.dtSessionTransSummary.Rows(0)("TotalCustomer")
        Else
            decNetTotal = CDec(0)
        End If
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Amount)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '--------------------------------
        ' Total Amt. Detail Data
        '--------------------------------
        decTotalPayPrice = CDec(0)
        'Create Date: 13 Feb 2009
        decPayPrice = CDec(0)
        ' This first pass only totals. decPayPrice sums TotalPayPrice and decTotalPayPrice sums
        ' NoOfPay, a count despite its name. For example, cash 3 pays for 150.00 and card 2 pays
        ' for 300.00 print "Total Amt." with 5 in the middle and 450.00 on the right.
        For i = 0 To SessionGlobal.dtSessionPayType.Rows.Count - 1
            ' Nulls are zeroed in this first loop, so the per-type loop below can format NoOfPay
            ' and TotalPayPrice without checks.
            If IsDBNull(SessionGlobal.dtSessionPayType.Rows(i)("TotalPayPrice")) Then SessionGlobal.dtSessionPayType.Rows(i)("TotalPayPrice") = 0
            If IsDBNull(SessionGlobal.dtSessionPayType.Rows(i)("NoOfPay")) Then SessionGlobal.dtSessionPayType.Rows(i)("NoOfPay") = 0
            decPayPrice = decPayPrice + SessionGlobal.dtSessionPayType.Rows(i)("TotalPayPrice")
            decTotalPayPrice = decTotalPayPrice + SessionGlobal.dtSessionPayType.Rows(i)("NoOfPay")
        Next
        strTextLeft = "Total Amt."
        strTextCenter = Format(decTotalPayPrice, clsUtilData.StringFormat_Amount)
        strTextRight = Format(decPayPrice, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strTextLeft, strTextRight, strTextCenter)
        Dim objPayTypeID As Object
        '--------------------------------
        ' Total Payment Detail Data
        '--------------------------------
        For i = 0 To SessionGlobal.dtSessionPayType.Rows.Count - 1
            ' TypeID is held as Object and compared with late binding. Type 1 prints "Total Cash",
            ' type 2 prints "Total Card", type 1004 gets language text 27/37, and any other type
            ' prints its own PayTypeName.
            objPayTypeID = SessionGlobal.dtSessionPayType.Rows(i)("TypeID")
            If objPayTypeID = 1 Then
                strTextLeft = "Total Cash"
            ElseIf objPayTypeID = 2 Then
                strTextLeft = "Total Card"
            ElseIf objPayTypeID = 1004 Then
                strTextLeft = GetLanguageText(27, 37, "ยอดจากมัดจำครั้งก่อน")
            Else
                strTextLeft = SessionGlobal.dtSessionPayType.Rows(i)("PayTypeName")
            End If
            'Created Date: 31 Dec 2009
            strTextCenter = Format(SessionGlobal.dtSessionPayType.Rows(i)("NoOfPay"), clsUtilData.StringFormat_Amount)
            strTextRight = Format((SessionGlobal.dtSessionPayType.Rows(i)("TotalPayPrice")), clsUtilData.StringFormat_Price)

            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strTextLeft, strTextRight, strTextCenter)
            ' Each row with TypeID 2 is followed at once by the per-card-type breakdown built from
            ' dtSessionPayByCreditCardDetail.
            If SessionGlobal.dtSessionPayType.Rows(i)("TypeID") = 2 Then
                InsertPayByCreditCardDetailSysariaForm(clsVariable)
            End If
        Next

        ' The points section prints nothing for session-level views or when both point features
        ' are off. See InsertSysariaSessionRedeemRewardSummaryIntoList.
        InsertSysariaSessionRedeemRewardSummaryIntoList(clsVariable, sessionDate, displayType)

        '-----------------------------------
        ' Net Sales Data
        '-----------------------------------
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            ' All six receipt figures are zeroed when null, because the net sales, service, VAT
            ' and discount lines below use them without further checks.
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptSalePrice")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptSalePrice") = 0
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptDiscount")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptDiscount") = 0
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVAT")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVAT") = 0
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ExcludeVAT")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("ExcludeVAT") = 0
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge") = 0
            'Create Date: 6 Dec 2009
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceChargeVAT")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceChargeVAT") = 0
        End If
        strTextLeft = "Net Sales : "
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            ' Net sales is sale price plus discount, minus service charge, its VAT and exclusive
            ' VAT. For example, 1000 + 50 - 100 - 7 - 0 gives 943. Other income is then taken off
            ' below.
            decNetTotal = SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptSalePrice") + SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptDiscount") - SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge") - SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceChargeVAT") - SessionGlobal.dtSessionTransSummary.Rows(0)("ExcludeVAT")
        Else
            decNetTotal = CDec(0)
        End If
        ' Each other-income row removes Income plus IncomeVAT from net sales. With one row of 20
        ' and 1.40, the 943 above prints as 921.60. These two fields are used without null checks.
        For i = 0 To SessionGlobal.dtSessionOtherIncome.Rows.Count - 1
            decNetTotal = decNetTotal - (SessionGlobal.dtSessionOtherIncome.Rows(i)("Income") + SessionGlobal.dtSessionOtherIncome.Rows(i)("IncomeVAT"))
        Next
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '----------------------------------
        ' Total Service Charge Data
        '----------------------------------
        strTextLeft = "Tot Service : "
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            ' When DisplayReceiptVATableType is 2, only the service charge prints. Any other value
            ' adds its VAT, so 100 and 7 print 107.
            Select Case clsUtilData.POSShopProperty("DisplayReceiptVATableType")
                Case 2
                    decNetTotal = SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge")
                Case Else
                    decNetTotal = SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge") + SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceChargeVAT")
            End Select
        Else
            decNetTotal = CDec(0)
        End If
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '----------------------------------
        'Others Charge Data
        '----------------------------------
        strTextLeft = "Oth Service : "
        ' "Oth Service" always prints zero in this layout.
        decNetTotal = 0
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        ' Each other-income row prints Income plus IncomeVAT under its DisplayName. The two
        ' running totals, of Income and of IncomeVAT, are added to the department "Total" further
        ' down. They stay 0 when there are no rows.
        If SessionGlobal.dtSessionOtherIncome.Rows.Count <> 0 Then
            decTLSCIncome = CDec(0)
            decOtherIncome = CDec(0)
            For i = 0 To SessionGlobal.dtSessionOtherIncome.Rows.Count - 1
                If IsDBNull(SessionGlobal.dtSessionOtherIncome.Rows(i)("DisplayName")) Then SessionGlobal.dtSessionOtherIncome.Rows(i)("DisplayName") = ""
                strTextLeft = SessionGlobal.dtSessionOtherIncome.Rows(i)("DisplayName")
                strTextRight = Format(SessionGlobal.dtSessionOtherIncome.Rows(i)("Income") + SessionGlobal.dtSessionOtherIncome.Rows(i)("IncomeVAT"), clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
                decTLSCIncome = decTLSCIncome + SessionGlobal.dtSessionOtherIncome.Rows(i)("Income")
                decOtherIncome = decOtherIncome + SessionGlobal.dtSessionOtherIncome.Rows(i)("IncomeVAT")
            Next
        End If

        '--------------------------------
        ' VAT Data
        '--------------------------------
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            ' With a VATPercent, the label embeds it in StringFormat_Percent followed by "% : ". A
            ' null percent gives the plain "VAT : ".
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("VATPercent")) Then
                strTextLeft = "VAT : "
            Else
                strTextLeft = "VAT " & Format(SessionGlobal.dtSessionTransSummary.Rows(0)("VATPercent"), clsUtilData.StringFormat_Percent) & "% : "
            End If
            strTextRight = Format(SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVAT"), clsUtilData.StringFormat_Price)
        Else
            strTextLeft = "VAT : "
            strTextRight = Format(0, clsUtilData.StringFormat_Price)
        End If
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '--------------------------------
        ' Total TipTaxi Data
        '--------------------------------
        strTextLeft = "Tot Tips : "
        'Create Date: 21 Jan 2008
        decNetTotal = CDec(0)
        ' "Tot Tips" always prints zero in this layout.
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
        '--------------------------------
        ' Blank Line
        '--------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "")

        '------------------------------------------------------------
        ' Total Discount Data (Include Staff, Member and Discount Item)
        '------------------------------------------------------------
        strTextLeft = "Tot Discount : "
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            ' Passing the discount through Format and then CDec rounds it to the precision of
            ' StringFormat_Price before it is formatted again for printing.
            decNetTotal = CDec(Format(SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptDiscount"), clsUtilData.StringFormat_Price))
        Else
            decNetTotal = CDec(0)
        End If
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '-----------------------------------------------------------------------------------------------------------
        'Create Date: 20 Apr 2011
        'Sorting order by group, because that all same promotion group is display in same group.
        'Create Date: 18 Jan 2010
        If SessionGlobal.dtSessionDiscountByPromotion.Rows.Count > 0 Then
            decNetTotal = CDec(0)
            For i = 0 To SessionGlobal.dtSessionDiscountByPromotion.Rows.Count - 1
                If SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("PriceGroupID") = 0 Then
                    If SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("OtherPercentDiscount") = 0 Then
                        strTextLeft = "Amount Disc."
                    Else
                        strTextLeft = Format(SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("OtherPercentDiscount"), clsUtilData.StringFormat_Percent) & "%"
                    End If
                Else
                    If Not IsDBNull(SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("PromotionName")) Then
                        strTextLeft = SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("PromotionName")
                    Else
                        strTextLeft = ""
                    End If
                End If
                strTextLeft = "  - " & strTextLeft
                strTextCenter = Format(SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("PromotionCount"), clsUtilData.StringFormat_Amount)
                strTextRight = Format(SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("PromotionDiscount"), clsUtilData.StringFormat_Price)
                decNetTotal = decNetTotal + SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("PromotionDiscount")
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strTextLeft, strTextRight, strTextCenter)
            Next
        End If

        '-----------------------------------
        ' Blank Line
        '------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "")

        '-----------------------------------------
        ' Gross Sales Data
        '-----------------------------------------
        strTextLeft = "Gross Sales : "
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            ' Gross sales is ReceiptSalePrice alone, already zeroed above when null.
            decNetTotal = SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptSalePrice")
        Else
            decNetTotal = CDec(0)
        End If
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '-----------------------------------------
        ' Blank Line()
        '------------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "")

        '--------------------------------------
        ' Department, product and Total Price Data
        '---------------------------------------
        strTextLeft = "Department Sales : "
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strTextLeft, "", "")
        decTotalPayPrice = CDec(0)
        strTextLeft = ""
        'Create Date: 22 Dec 2011
        For i = 0 To SessionGlobal.dtSummarySession.Rows.Count - 1
            If IsDBNull(SessionGlobal.dtSummarySession.Rows(i)("TotalSalePrice")) Then SessionGlobal.dtSummarySession.Rows(i)("TotalSalePrice") = 0
            strTextLeft = SessionGlobal.dtSummarySession.Rows(i)("GroupName")
            ' SaleMode 1 to 4 add "(Dine In)", "(Take Away)", "(Delivery)" or "(Deposit)". Any
            ' other SaleMode value gets no suffix.
            If sysariaFormat.ProductGroupCodeForDisplayBySaleMode <> "" Then
                Select Case SessionGlobal.dtSummarySession.Rows(i)("SaleMode")
                    Case 1
                        strTextLeft = strTextLeft & " (Dine In)"
                    Case 2
                        strTextLeft = strTextLeft & " (Take Away)"
                    Case 3
                        strTextLeft = strTextLeft & " (Delivery)"
                    Case 4
                        strTextLeft = strTextLeft & " (Deposit)"
                End Select
            End If
            strTextRight = Format(SessionGlobal.dtSummarySession.Rows(i)("TotalSalePrice"), clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "", False, True, False, False, False)
            decTotalPayPrice = decTotalPayPrice + SessionGlobal.dtSummarySession.Rows(i)("TotalSalePrice")
        Next

        If SessionGlobal.dtSummarySessionOther.Rows.Count <> 0 Then
            For i = 0 To SessionGlobal.dtSummarySessionOther.Rows.Count - 1
                If IsDBNull(SessionGlobal.dtSummarySessionOther.Rows(i)("TotalAmount")) Then SessionGlobal.dtSummarySessionOther.Rows(i)("TotalAmount") = 0
                If IsDBNull(SessionGlobal.dtSummarySessionOther.Rows(i)("TotalSalePrice")) Then SessionGlobal.dtSummarySessionOther.Rows(i)("TotalSalePrice") = 0
                ' An "Other" line is skipped only when both TotalAmount and TotalSalePrice are
                ' zero. For example, an amount of 2 with a price of 0 still prints "Other" with a
                ' zero price.
                If Not (SessionGlobal.dtSummarySessionOther.Rows(i)("TotalAmount") = 0 And SessionGlobal.dtSummarySessionOther.Rows(i)("TotalSalePrice") = 0) Then
                    strTextLeft = "Other"
                    strTextRight = Format(SessionGlobal.dtSummarySessionOther.Rows(i)("TotalSalePrice"), clsUtilData.StringFormat_Price)
                    InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "", False, True, False, False, False)
                    decTotalPayPrice = decTotalPayPrice + SessionGlobal.dtSummarySessionOther.Rows(i)("TotalSalePrice")
                End If
            Next
        End If
        ' The department total adds other income and its VAT to the group and "Other" sales. For
        ' example, groups 800 plus other 50 plus income 20 and VAT 1.40 prints 871.40.
        decTotalPayPrice = decTotalPayPrice + (decTLSCIncome + decOtherIncome)

        '-----------------------------------------
        ' Blank Line()
        '------------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "")
        strTextLeft = "Total"
        strTextRight = Format(decTotalPayPrice, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '-----------------------------------------
        ' Blank Line()
        '------------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "")

        '------------------------------------------------------------
        ' Cash In Drawer Detail
        '------------------------------------------------------------
        InsertSysariaSessionCashInDrawerIntoList(clsVariable, SESSIONFORM_SYSARIA, displayType)
        '-------------------------------------
        ' Cash Movement Detail Data
        '-------------------------------------
        'create date : 12 jan 2011
        InsertCashInOutInSessionSysariaForm(clsVariable, SessionGlobal.dtSessionCashOut, CDec(0))
        '----------------------------------------------------------------------------------------
        ' Currency Exchange Data
        '---------------------------------------------------------------------------------------
        'Create Date: 13 Aug 2010
        If clsUtilData.POSExchangeCurrncyFeature = True Then
            ' Currency exchange lines print only under the same flag the loader used to fill
            ' dtSessionCurrencyExchange.
            InsertCurrencyExchangeInSession(clsVariable)
        End If
        '-----------------------------------------------------------------------------------------------
        '  Cancel, Void Bill Detail
        '------------------------------------------------------------------------------------------------
        InsertTraceReportDetailSysariaForm(clsVariable)
        '------------------------------------------
        ' Blank Line()
        '-------------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "")
        '-------------------------------------------
        ' Print By
        '--------------------------------------------
        strTextLeft = FormatDateTimeForDisplay(sysDate, clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString) & "," & viewByStaff.szStaffFirstName
        ' The print-by line joins the server time read at the start with the viewing staff
        ' member's first name, separated by a comma.
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strTextLeft, "", "")
        '-------------------------------------------
        'End Of Receipt
        '-------------------------------------------
        strTextCenter = "--End Of Report--"
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, "", "", strTextCenter)
        ' decPayPrice, the sum of all payment types, becomes the grand total that the
        ' unfinished-transaction section adds to.
        InsertSessionUnFinishTransaction(clsVariable, displayType, decPayPrice)

        ' The footer is appended last, after the unfinished-transaction lines.
        InsertSysariaSessionFooterIntoList(clsVariable, displayType)
    End Sub
    ''' <summary>
    ''' The buffet layout prints bill and customer counts, then "Total Amount" with exempt VAT added
    ''' back. The service charge line prints only when it is non-zero, and an "Exempt VAT" line
    ''' follows VAT. "Net Total" comes from configured pay types, before the payment block. After
    ''' the payments it prints points, the drawer, cash movement, a card breakdown that always has a
    ''' heading, discount detail and department sales. Unlike the standard layout, its department
    ''' "Total" adds no other income.
    ''' </summary>
    Friend Sub PrepareSessionListForSysariaBuffetForm(ByVal clsVariable As ClassGlobalVariable, ByVal sessionDate As String, ByVal sysariaFormat As SessionSysariaFormat_Data, _
                                              ByVal viewByStaff As POSTypeClass.Data_StaffDetail, ByVal sessionStaff As POSTypeClass.Data_StaffDetail, _
                                              ByVal viewAccountType As ViewReceiptAccountType, ByVal displayType As SessionGlobal.DisplaySessionType)
        Dim decPayPrice, decTotalPayPrice, decNetTotal, decTLSCIncome, decOtherIncome As Decimal

        Dim i As Short
        Dim strTextLeft, strTextCenter, strTextRight As String
        ' As in the standard layout, one server timestamp is used for both the header and the
        ' print-by line.
        Dim sysDate As Date = GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)

        ' With SESSIONFORM_OISHIBUFFET, the header puts shop and branch before the date lines and
        ' ends with "END TIME" instead of the print date.
        InsertSysariaSessionHeaderIntoList(clsVariable, SESSIONFORM_OISHIBUFFET, sessionStaff, displayType, sysDate)

        '--------------------------------
        ' Total Bill Data
        '--------------------------------
        strTextLeft = "No. of Bill"
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("TotalTransaction")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("TotalTransaction") = 0
            decNetTotal = SessionGlobal.dtSessionTransSummary.Rows(0)("TotalTransaction")
        Else
            decNetTotal = CDec(0)
        End If
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Amount)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
        '--------------------------------
        ' Total Customer Data
        '--------------------------------
        strTextLeft = "No. of Cust"
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("TotalCustomer")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("TotalCustomer") = 0
            decNetTotal = SessionGlobal.dtSessionTransSummary.Rows(0)("TotalCustomer")
        Else
            decNetTotal = CDec(0)
        End If
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Amount)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
        '----------------------------------------------
        ' Blank Line
        '---------------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "")
        '-----------------------------------------------
        ' Net Sales Data
        '-----------------------------------------------
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptSalePrice")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptSalePrice") = 0
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptDiscount")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptDiscount") = 0
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVAT")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVAT") = 0
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ExcludeVAT")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("ExcludeVAT") = 0
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge") = 0
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceChargeVAT")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceChargeVAT") = 0
            ' TransactionExemptVAT is zeroed here because this layout adds it into "Total Amount"
            ' and prints it as its own line.
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionExemptVAT")) Then SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionExemptVAT") = 0
        End If
        strTextLeft = "Total Amount "
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            ' This is the standard net sales formula with exempt VAT added back. For example, 1000
            ' + 50 - 100 - 7 - 0 + 30 gives 973, before other income is taken off below.
            decNetTotal = SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptSalePrice") + SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptDiscount") - SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge") - SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceChargeVAT") - SessionGlobal.dtSessionTransSummary.Rows(0)("ExcludeVAT") + SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionExemptVAT")
        Else
            decNetTotal = CDec(0)
        End If
        For i = 0 To SessionGlobal.dtSessionOtherIncome.Rows.Count - 1
            decNetTotal = decNetTotal - (SessionGlobal.dtSessionOtherIncome.Rows(i)("Income") + SessionGlobal.dtSessionOtherIncome.Rows(i)("IncomeVAT"))
        Next
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        'Create Date: 13 Jan 2009
        '------------------------------------------------------------
        ' Total Discount Data (Include Staff, Member and Discount Item)
        '------------------------------------------------------------
        strTextLeft = "Discount "
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            ' The discount goes through the same Format and CDec rounding as in the standard
            ' layout.
            decNetTotal = CDec(Format(SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptDiscount"), clsUtilData.StringFormat_Price))
        Else
            decNetTotal = CDec(0)
        End If
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '--------------------------------
        ' Total ServiceCharge Data
        '--------------------------------
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            Select Case clsUtilData.POSShopProperty("DisplayReceiptVATableType")
                Case 2
                    decNetTotal = SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge")
                Case Else
                    decNetTotal = SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge") + SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceChargeVAT")
            End Select
        Else
            decNetTotal = CDec(0)
        End If
        ' Unlike the standard layout, the service charge line is left out entirely when the chosen
        ' figure is zero.
        If decNetTotal <> 0 Then
            strTextLeft = "Service Charge : "
            strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
        End If

        decTLSCIncome = CDec(0)
        decOtherIncome = CDec(0)
        If SessionGlobal.dtSessionOtherIncome.Rows.Count <> 0 Then
            For i = 0 To SessionGlobal.dtSessionOtherIncome.Rows.Count - 1
                If IsDBNull(SessionGlobal.dtSessionOtherIncome.Rows(i)("DisplayName")) Then SessionGlobal.dtSessionOtherIncome.Rows(i)("DisplayName") = ""
                strTextLeft = SessionGlobal.dtSessionOtherIncome.Rows(i)("DisplayName")
                strTextRight = Format(SessionGlobal.dtSessionOtherIncome.Rows(i)("Income") + SessionGlobal.dtSessionOtherIncome.Rows(i)("IncomeVAT"), clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
                decTLSCIncome = decTLSCIncome + SessionGlobal.dtSessionOtherIncome.Rows(i)("Income")
                decOtherIncome = decOtherIncome + SessionGlobal.dtSessionOtherIncome.Rows(i)("IncomeVAT")
            Next
        End If

        '--------------------------------
        ' VAT Data
        '--------------------------------
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("VATPercent")) Then
                strTextLeft = "VAT : "
            Else
                strTextLeft = "VAT " & Format(SessionGlobal.dtSessionTransSummary.Rows(0)("VATPercent"), clsUtilData.StringFormat_Percent) & "% : "
            End If
            strTextRight = Format(SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVAT"), clsUtilData.StringFormat_Price)
        Else
            strTextLeft = "VAT : "
            strTextRight = Format(0, clsUtilData.StringFormat_Price)
        End If
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '--------------------------------
        ' TransactionExemptVAT Data
        '--------------------------------
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            ' Non-zero exempt VAT prints negated. For example, 30 prints as -30.00.
            If SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionExemptVAT") <> 0 Then
                strTextLeft = "Exempt VAT : "
                strTextRight = Format(-SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionExemptVAT"), clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
            End If
        End If

        '-----------------------------------------
        ' Gross Sales Data
        '-----------------------------------------
        strTextLeft = "Total Sale"
        If SessionGlobal.dtSessionTransSummary.Rows.Count <> 0 Then
            decNetTotal = SessionGlobal.dtSessionTransSummary.Rows(0)("ReceiptSalePrice")
        Else
            decNetTotal = CDec(0)
        End If
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '-------------------------------------------------------------
        ' Calculate Net Total by include and exclude Payment Type
        '-------------------------------------------------------------
        strTextLeft = "Net Total"
        ' "Net Total" is not derived from the sales figures. It is the sum of TotalPayPrice over
        ' the pay types chosen by slot 1 of the format property.
        decNetTotal = GetNetTotalFromPayPriceForSysariaBuffetForm(clsVariable, sysariaFormat.PayTypeForNetTotal)
        strTextRight = Format(decNetTotal, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '-----------------------------------------
        ' Blank Line()
        '------------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "")

        '-----------------------------------------------
        ' Payment Detail
        '-----------------------------------------------
        decPayPrice = CDec(0)
        ' Payment labels match the standard layout except that unknown types get a "Total "
        ' prefix. The sum goes into decPayPrice for the unfinished-transaction section. This loop
        ' formats NoOfPay and TotalPayPrice without zeroing nulls first.
        For i = 0 To SessionGlobal.dtSessionPayType.Rows.Count - 1
            Select Case SessionGlobal.dtSessionPayType.Rows(i)("TypeID")
                Case 1
                    strTextLeft = "Total Cash"
                Case 2
                    strTextLeft = "Total Card"
                Case 1004
                    strTextLeft = GetLanguageText(27, 37, "ยอดจากมัดจำครั้งก่อน")
                Case Else
                    strTextLeft = "Total " & SessionGlobal.dtSessionPayType.Rows(i)("PayTypeName")
            End Select
            strTextCenter = Format(SessionGlobal.dtSessionPayType.Rows(i)("NoOfPay"), clsUtilData.StringFormat_Amount)
            strTextRight = Format(SessionGlobal.dtSessionPayType.Rows(i)("TotalPayPrice"), clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strTextLeft, strTextRight, strTextCenter)
            decPayPrice = decPayPrice + SessionGlobal.dtSessionPayType.Rows(i)("TotalPayPrice")

        Next

        '-----------------------------------------
        ' Blank Line()
        '------------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "")

        ' In this layout the points section follows the payment block, just before the cash
        ' drawer.
        InsertSysariaSessionRedeemRewardSummaryIntoList(clsVariable, sessionDate, displayType)
        '------------------------------------------------------------
        ' Cash In Drawer Detail
        '------------------------------------------------------------
        InsertSysariaSessionCashInDrawerIntoList(clsVariable, SESSIONFORM_OISHIBUFFET, displayType)
        '-------------------------------------
        ' Cash Movement Detail Data
        '-------------------------------------
        'create date : 12 jan 2011
        InsertCashInOutInSessionSysariaForm(clsVariable, SessionGlobal.dtSessionCashOut, CDec(0))
        '-----------------------------------------------
        ' Credit Card By Type Data
        '-----------------------------------------------
        strTextLeft = "Credit Card By Type"
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strTextLeft, "", "")
        ' The card breakdown prints once under its own heading, whether or not any card payment
        ' exists. The standard layout prints it only under card payment rows.
        InsertPayByCreditCardDetailSysariaForm(clsVariable)

        '-----------------------------------------
        ' Blank Line()
        '------------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "")
        '-------------------------------------
        ' Discount Detail
        '-----------------------------------
        strTextLeft = "Discount Detail"
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strTextLeft, "", "")
        'Create Date: 5 Mar 2012
        If SessionGlobal.dtSessionDiscountByPromotion.Rows.Count > 0 Then
            ' The promotion labels use the same rules as the standard layout. The lines sit under
            ' a "Discount Detail" heading.
            For i = 0 To SessionGlobal.dtSessionDiscountByPromotion.Rows.Count - 1
                If SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("PriceGroupID") = 0 Then
                    If SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("OtherPercentDiscount") = 0 Then
                        strTextLeft = "Amount Disc."
                    Else
                        strTextLeft = Format(SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("OtherPercentDiscount"), clsUtilData.StringFormat_Percent) & "%"
                    End If
                Else
                    If Not IsDBNull(SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("PromotionName")) Then
                        strTextLeft = SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("PromotionName")
                    Else
                        strTextLeft = ""
                    End If
                End If
                strTextLeft = "  - " & strTextLeft
                strTextCenter = Format(SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("PromotionCount"), clsUtilData.StringFormat_Amount)
                strTextRight = Format(SessionGlobal.dtSessionDiscountByPromotion.Rows(i)("PromotionDiscount"), clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strTextLeft, strTextRight, strTextCenter)
            Next
        End If

        '-----------------------------------------
        ' Blank Line()
        '------------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "")
        '--------------------------------------
        ' Department, product and Total Price Data
        '---------------------------------------
        strTextLeft = "Department Sales : "
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strTextLeft, "", "")
        decTotalPayPrice = CDec(0)
        strTextLeft = ""
        ' The department lines use the same rules as the standard layout. The total here covers
        ' group and "Other" sales only.
        For i = 0 To SessionGlobal.dtSummarySession.Rows.Count - 1
            If IsDBNull(SessionGlobal.dtSummarySession.Rows(i)("TotalSalePrice")) Then SessionGlobal.dtSummarySession.Rows(i)("TotalSalePrice") = 0
            strTextLeft = SessionGlobal.dtSummarySession.Rows(i)("GroupName")
            If sysariaFormat.ProductGroupCodeForDisplayBySaleMode <> "" Then
                Select Case SessionGlobal.dtSummarySession.Rows(i)("SaleMode")
                    Case 1
                        strTextLeft = strTextLeft & " (Dine In)"
                    Case 2
                        strTextLeft = strTextLeft & " (Take Away)"
                    Case 3
                        strTextLeft = strTextLeft & " (Delivery)"
                    Case 4
                        strTextLeft = strTextLeft & " (Deposit)"
                End Select
            End If
            strTextRight = Format(SessionGlobal.dtSummarySession.Rows(i)("TotalSalePrice"), clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "", False, True, False, False, False)
            decTotalPayPrice = decTotalPayPrice + SessionGlobal.dtSummarySession.Rows(i)("TotalSalePrice")
        Next

        If SessionGlobal.dtSummarySessionOther.Rows.Count <> 0 Then
            For i = 0 To SessionGlobal.dtSummarySessionOther.Rows.Count - 1
                If IsDBNull(SessionGlobal.dtSummarySessionOther.Rows(i)("TotalAmount")) Then SessionGlobal.dtSummarySessionOther.Rows(i)("TotalAmount") = 0
                If IsDBNull(SessionGlobal.dtSummarySessionOther.Rows(i)("TotalSalePrice")) Then SessionGlobal.dtSummarySessionOther.Rows(i)("TotalSalePrice") = 0
                If Not (SessionGlobal.dtSummarySessionOther.Rows(i)("TotalAmount") = 0 And SessionGlobal.dtSummarySessionOther.Rows(i)("TotalSalePrice") = 0) Then
                    strTextLeft = "Other"
                    strTextRight = Format(SessionGlobal.dtSummarySessionOther.Rows(i)("TotalSalePrice"), clsUtilData.StringFormat_Price)
                    InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "", False, True, False, False, False)
                    decTotalPayPrice = decTotalPayPrice + SessionGlobal.dtSummarySessionOther.Rows(i)("TotalSalePrice")
                End If
            Next
        End If

        '-----------------------------------------
        ' Blank Line()
        '------------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "")
        strTextLeft = "Total"
        strTextRight = Format(decTotalPayPrice, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

        '-----------------------------------------
        ' Blank Line()
        '------------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "")
        '----------------------------------------------------------------------------------------
        ' Currency Exchange Data
        '---------------------------------------------------------------------------------------
        'Create Date: 13 Aug 2010
        If clsUtilData.POSExchangeCurrncyFeature = True Then
            ' The currency exchange section is gated by the same feature flag as the load.
            InsertCurrencyExchangeInSession(clsVariable)
        End If
        '-----------------------------------------------------------------------------------------------
        '  Cancel, Void Bill Detail
        '------------------------------------------------------------------------------------------------
        InsertTraceReportDetailSysariaForm(clsVariable)

        '------------------------------------------
        ' Blank Line()
        '-------------------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "")
        '-------------------------------------------
        ' Print By
        '--------------------------------------------
        strTextLeft = FormatDateTimeForDisplay(sysDate, clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString) & "," & viewByStaff.szStaffFirstName
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strTextLeft, "", "")
        '-------------------------------------------
        'End Of Receipt
        '-------------------------------------------
        strTextCenter = "--End Of Report--"
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, "", "", strTextCenter)
        ' The unfinished-transaction lines come after the end-of-report line, and the footer
        ' follows them.
        InsertSessionUnFinishTransaction(clsVariable, displayType, decPayPrice)
        InsertSysariaSessionFooterIntoList(clsVariable, displayType)
    End Sub
    ''' <summary>
    ''' Appends current-customer and open-table counts, and the unfinished total with an expected
    ''' total, for live views only. The view test must match the one the loader uses to query
    ''' dclTotalPriceForUnFinishTransaction.
    ''' </summary>
    Private Sub InsertSessionUnFinishTransaction(ByVal clsVariable As ClassGlobalVariable, ByVal displayType As SessionGlobal.DisplaySessionType, ByVal grandTotalPayPrice As Decimal)
        Dim strTextLeft, strTextRight As String
        Dim bolIsTLSC As Boolean

        bolIsTLSC = False
        ' Same test as in SetSysariaSessionDetailIntoDataTable, where it decides whether
        ' dclTotalPriceForUnFinishTransaction gets queried. Keep the two alike.
        If SessionGlobal.dtSessionDetail.Rows.Count <> 0 Then
            Select Case displayType
                Case SessionGlobal.DisplaySessionType.CurrentSession
                    bolIsTLSC = True
                Case SessionGlobal.DisplaySessionType.AllSessionInOneDay
                    If clsUtilData.POSCurrentDate = SessionGlobal.dtSessionDetail.Rows(0)("SessionDate") Then
                        bolIsTLSC = True
                    End If
                Case Else
            End Select
        End If

        If bolIsTLSC = True Then
            '-----------------------------------------
            ' Blank Line()
            '------------------------------------------
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "")
            '----------------------------------------------------------------------------------------------------------
            ' Write Total Unfinishing Transaction
            '----------------------------------------------------------------------------------------------------------
            strTextLeft = GetLanguageText(27, 74, "จำนวนลูกค้าที่ยังใช้บริการอยู่")
            ' Row 0 of dtCurrentCustomerInSession is read directly. The loader fills this table
            ' only when there is a session detail row, and bolIsTLSC also needs such a row. A null
            ' count prints "-".
            If Not IsDBNull(SessionGlobal.dtCurrentCustomerInSession.Rows(0)("TotalCurrentCustomer")) Then
                strTextRight = SessionGlobal.dtCurrentCustomerInSession.Rows(0)("TotalCurrentCustomer")
            Else
                strTextRight = "-"
            End If
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "", False, True)
            '----------------------------------------------------------------------------------------------------------
            ' Write Total Table
            '----------------------------------------------------------------------------------------------------------
            If clsUtilData.POSCurrentInterface = POSTypeClass.ShopType.ResturantShop Then
                strTextLeft = GetLanguageText(27, 135, "จำนวนโต๊ะที่ยังใช้บริการอยู่")
                If Not IsDBNull(SessionGlobal.dtCurrentCustomerInSession.Rows(0)("TotalTransaction")) Then
                    strTextRight = SessionGlobal.dtCurrentCustomerInSession.Rows(0)("TotalTransaction")
                Else
                    strTextRight = "-"
                End If
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "", False, True)
            End If
            'Create Date: 20 Nov 2010
            'Show Unfinish transaction price and Total sale price.
            '----------------------------------------------------------------------
            ' Show Total Unfinishing and Expect Receive Total Price by include
            '----------------------------------------------------------------------
            If SessionGlobal.dclTotalPriceForUnFinishTransaction <> 0 Then
                'Total Unfinish price
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, True)
                ' These two lines print only for a non-zero unfinished total, because the loader
                ' leaves it at 0 for views it did not query.
                strTextLeft = GetLanguageText(27, 132, "ยอดรายการที่ยังไม่เก็บเงิน")
                strTextRight = Format(SessionGlobal.dclTotalPriceForUnFinishTransaction, clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "", False, True)
                'Total Sale price
                strTextLeft = GetLanguageText(27, 133, "ยอดรวมที่น่าจะได้")
                ' The expected total adds the unfinished amount to the caller's payment total. For
                ' example, 450 paid plus 120 unfinished prints 570.
                strTextRight = Format(grandTotalPayPrice + SessionGlobal.dclTotalPriceForUnFinishTransaction, clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "", False, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sums TotalPayPrice over the session payment rows whose TypeID is chosen by the
    ''' comma-separated list. An empty list falls back to a fixed set of types.
    ''' </summary>
    Private Function GetNetTotalFromPayPriceForSysariaBuffetForm(ByVal clsVariable As ClassGlobalVariable, ByVal payTypeForNetTotal As String) As Decimal
        'create date: 21 Sep 2011
        Dim strPayTypeList() As String
        Dim decNetTotalPayPrice As Decimal = 0
        Dim i, j As Integer

        ' With no configured list, TypeIDs 1, 2 and 12 are summed. Every other type is ignored.
        If payTypeForNetTotal = "" Then
            For i = 0 To SessionGlobal.dtSessionPayType.Rows.Count - 1
                Select Case SessionGlobal.dtSessionPayType.Rows(i)("TypeID")
                    Case 1, 2
                        decNetTotalPayPrice = decNetTotalPayPrice + SessionGlobal.dtSessionPayType.Rows(i)("TotalPayPrice")
                    Case 12
                        decNetTotalPayPrice = decNetTotalPayPrice + SessionGlobal.dtSessionPayType.Rows(i)("TotalPayPrice")
                End Select
            Next
        Else
            ' Each numeric entry that equals a row's TypeID adds that row once, so a repeated
            ' entry counts twice. For example, rows of cash 100 and card 200 with "1,2,2" give
            ' 500. Non-numeric entries such as "abc" are skipped.
            strPayTypeList = Split(payTypeForNetTotal, ",")
            For i = 0 To SessionGlobal.dtSessionPayType.Rows.Count - 1
                For j = 0 To strPayTypeList.Length - 1
                    If (IsNumeric(strPayTypeList(j))) Then
                        If SessionGlobal.dtSessionPayType.Rows(i)("TypeID") = CInt(strPayTypeList(j)) Then
                            decNetTotalPayPrice += SessionGlobal.dtSessionPayType.Rows(i)("TotalPayPrice")
                        End If
                    End If
                Next
            Next
        End If
        Return decNetTotalPayPrice
    End Function

    ''' <summary>
    ''' Appends the configured header lines, or a fixed title when none exist, then the cashier,
    ''' shop, branch, date and time lines. The line order depends on the form number and on whether
    ''' the view covers one session or a whole day.
    ''' </summary>
    Private Sub InsertSysariaSessionHeaderIntoList(ByVal clsVariable As ClassGlobalVariable, ByVal sessionForm As Integer, ByVal sessionStaff As POSTypeClass.Data_StaffDetail, _
                                                 ByVal displayType As SessionGlobal.DisplaySessionType, ByVal printTime As Date)
        Dim bolHasHeader As Boolean
        Dim dtHeader As DataTable
        Dim strLineText As String

        ' The day-wide views load header set 8 and all other views load set 9. The footer uses 28
        ' and 29 in the same way.
        Select Case displayType
            Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                dtHeader = GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 8)
            Case Else
                dtHeader = GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 9)
        End Select

        'Create Date: 6 Nov 2009
        bolHasHeader = False
        If dtHeader.Rows.Count > 0 Then
            Dim intLoop As Integer
            bolHasHeader = True
            For intLoop = 0 To dtHeader.Rows.Count - 1
                ' Each header line goes through RetrieveReceiptHeaderString with this machine's
                ' POSComputerID. Its "#POS_NUM#" marker is therefore filled from the local
                ' registration number, not the session's computer.
                strLineText = RetrieveReceiptHeaderString(clsVariable, dtHeader.Rows(intLoop)("TextInLine"), clsUtilData.POSComputerID)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, "", "", strLineText, False, False, True, False, False)
            Next
            '----------------------------------------------------------------------
            ' Insert Blank Line
            '----------------------------------------------------------------------
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False, False, False, False)
        End If

        ' find shift report or sale report
        Select Case displayType
            Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                ' The fixed report title is printed only when no header lines are configured. A
                ' configured header replaces it completely.
                If bolHasHeader = False Then
                    strLineText = "End Day Sales Report"
                    InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "", True, False, False, False, False)
                End If
            Case Else
                If bolHasHeader = False Then
                    strLineText = "Shift Close Sales Report"
                    InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "", True, False, False, False, False)
                End If
                Dim strComputerName As String
                strLineText = "Cashier   : "
                ' When the session belongs to this computer, the name comes from the local
                ' computer property, with null giving empty text. Otherwise it is looked up by the
                ' session's ComputerID.
                If SessionGlobal.dtSessionDetail.Rows(0)("ComputerID") = clsUtilData.POSComputerID Then
                    If Not (IsDBNull(clsUtilData.POSComputerProperty.Item("ComputerName"))) Then
                        strComputerName = clsUtilData.POSComputerProperty.Item("ComputerName")
                    Else
                        strComputerName = ""
                    End If
                Else
                    strComputerName = GetComputerName(clsVariable.POSDBUtil, clsVariable.POSConn, SessionGlobal.dtSessionDetail.Rows(0)("ComputerID"))
                End If
                strLineText = strLineText & strComputerName
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "", False, False, False, False, False)
        End Select

        ' The buffet form places shop, branch and a separator line here, before the date lines.
        ' The standard form adds shop and branch after them.
        If sessionForm = SESSIONFORM_OISHIBUFFET Then
            strLineText = "Shop   : " & SessionGlobal.dtSessionDetail.Rows(0)("ProductLevelName")
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "", False, False, False, False, False)
            'Create Date: 18 Feb 2011
            'Existing query and function can retreive shop branch by user.
            'Replace this retreive shop barnch with new ressult from query and function. 
            strLineText = GetShopBranchName(clsVariable.POSDBUtil, clsVariable.POSConn, SessionGlobal.dtSessionDetail.Rows(0)("ProductLevelID"))
            strLineText = "Branch  : " & strLineText
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "", False, False, False, False, False)
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "", False, False, False, False, False)
        End If

        '-----------------------------------------------------------------------------------
        ' Session Date
        '-----------------------------------------------------------------------------------

        Select Case displayType
            Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                ' Day-wide views print only the sale date. The standard form labels it "Sale Date"
                ' and the buffet form "START DATE".
                If sessionForm = SESSIONFORM_SYSARIA Then
                    strLineText = "Sale Date  :"
                Else
                    strLineText = "START DATE :"
                End If
                strLineText = strLineText & " " & Format(SessionGlobal.dtSessionDetail.Rows(0)("SessionDate"), clsUtilData.StringFormat_PrintReceiptDate)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "", False, False, False, False, False)
            Case Else
                strLineText = "Shift Date  : " & Format(SessionGlobal.dtSessionDetail.Rows(0)("SessionDate"), clsUtilData.StringFormat_PrintReceiptDate)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "", False, False, False, False, False)
                strLineText = "From Time : " & FormatDateTimeForDisplay(SessionGlobal.dtSessionDetail.Rows(0)("OpenSessionDateTime"), clsUtilData.StringFormat_PrintReceiptTime, clsUtilData.CurrentCultureString)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "", False, False, False, False, False)
                ' An open session has a null close time, so the current local time is printed in
                ' its place.
                If Not IsDBNull(SessionGlobal.dtSessionDetail.Rows(0)("CloseSessionDateTime")) Then
                    strLineText = "To Time  : " & FormatDateTimeForDisplay(SessionGlobal.dtSessionDetail.Rows(0)("CloseSessionDateTime"), clsUtilData.StringFormat_PrintReceiptTime, clsUtilData.CurrentCultureString)
                Else
                    strLineText = "To Time  : " & FormatDateTimeForDisplay(Now, clsUtilData.StringFormat_Time, clsUtilData.CurrentCultureString)
                End If
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "", False, False, False, False, False)
        End Select

        If sessionForm = SESSIONFORM_SYSARIA Then
            strLineText = "Shop   : " & SessionGlobal.dtSessionDetail.Rows(0)("ProductLevelName")
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "", False, False, False, False, False)
            strLineText = GetShopBranchName(clsVariable.POSDBUtil, clsVariable.POSConn, SessionGlobal.dtSessionDetail.Rows(0)("ProductLevelID"))
            strLineText = "Branch  : " & strLineText
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "", False, False, False, False, False)

            ' The standard form ends with a language-text print date, while the buffet form prints
            ' "END TIME". Both use the server time passed in.
            strLineText = GetLanguageText(27, 102, "Print Date :") & " " & Format(printTime, clsUtilData.StringFormat_PrintReceiptDateTime)
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "")
        Else
            strLineText = "END TIME : " & Format(printTime, clsUtilData.StringFormat_PrintReceiptDateTime)
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strLineText, "", "")
        End If

        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "")

    End Sub
    ''' <summary>
    ''' Appends the configured footer lines centered, with the same "#POS_NUM#" replacement as the
    ''' header. No configured lines means no footer.
    ''' </summary>
    Private Sub InsertSysariaSessionFooterIntoList(ByVal clsVariable As ClassGlobalVariable, ByVal displayType As SessionGlobal.DisplaySessionType)
        Dim dtFooter As DataTable
        Select Case displayType
            Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                dtFooter = GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 28)
            Case Else
                dtFooter = GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 29)
        End Select

        If dtFooter.Rows.Count > 0 Then
            Dim strTextLeft As String
            Dim intLoop As Integer
            For intLoop = 0 To dtFooter.Rows.Count - 1
                strTextLeft = RetrieveReceiptHeaderString(clsVariable, dtFooter.Rows(intLoop)("TextInLine"), clsUtilData.POSComputerID)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, "", "", strTextLeft, False, False, True, False, False)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Prints the drawer figures from SessionGlobal.cashInDrawerDetailList(0). The form number
    ''' chooses language text or English labels, and the view decides whether counted cash and short
    ''' or over appear. Day-wide views skip the whole section when PrintCashInDrawerForEndDay is
    ''' NotPrint.
    ''' </summary>
    Private Sub InsertSysariaSessionCashInDrawerIntoList(ByVal clsVariable As ClassGlobalVariable, ByVal sessionForm As Integer, ByVal displayType As SessionGlobal.DisplaySessionType)
        Dim bolShowCashTransaction, bolIsCurrentSession As Boolean
        Dim decTotalCash, decCashout As Decimal
        Dim objCashInDrawer As CashInDrawerInSession_Data
        Dim strTextLeft, strTextRight As String
        Dim diffAmountType As SessionGlobal.PrintDiffAmountType

        ' Day-wide views take the difference mode from SessionModule unless end-day printing is
        ' off. Current and closed sessions always take it from SessionModule, and any other view
        ' always prints the difference.
        Select Case displayType
            Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                If SessionGlobal._sessionFormat.PrintCashInDrawerForEndDay = SessionFormat_Data.PrintCashInDrawerForEndDayType.NotPrint Then
                    diffAmountType = SessionGlobal.PrintDiffAmountType.NoPrintDiffAmount
                    bolShowCashTransaction = False
                Else
                    diffAmountType = SessionModule.GetSessionPrintDiffAmountType()
                    bolShowCashTransaction = True
                End If
                bolIsCurrentSession = False
            Case SessionGlobal.DisplaySessionType.CurrentSession, SessionGlobal.DisplaySessionType.CloseSession
                diffAmountType = SessionModule.GetSessionPrintDiffAmountType()
                If GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 19, 0) = 0 Then
                    bolIsCurrentSession = True
                Else
                    bolIsCurrentSession = False
                End If
                bolShowCashTransaction = True
            Case Else
                diffAmountType = SessionGlobal.PrintDiffAmountType.PrintDiffAmount
                If GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 19, 0) = 0 Then
                    bolIsCurrentSession = True
                Else
                    bolIsCurrentSession = False
                End If
                bolShowCashTransaction = True
        End Select

        If bolShowCashTransaction = True Then
            ' Only the first drawer entry is printed, so that list must hold at least one entry by
            ' the time a layout runs.
            objCashInDrawer = SessionGlobal.cashInDrawerDetailList(0)
            If sessionForm = SESSIONFORM_SYSARIA Then
                strTextLeft = GetLanguageText(27, 43, "สรุปเงินในลิ้นชัก")
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, "", "", False, True)
            End If

            ' The opening float line appears only for a positive amount, so zero and negative
            ' floats are left out.
            If objCashInDrawer.OpenAmount > CDec(0) Then
                'Write Cash In Drawer for Start Amount
                If sessionForm = SESSIONFORM_SYSARIA Then
                    strTextLeft = GetLanguageText(27, 44, "เงินเริ่มต้นตอนเปิดรอบ")
                Else
                    strTextLeft = "Float In"
                End If
                strTextRight = Format(objCashInDrawer.OpenAmount, clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
            End If
            'Create Date: 1 Aug 2010
            ' Write Cash In Drawer for Total Cash from Pay by Cash
            If sessionForm = SESSIONFORM_SYSARIA Then
                strTextLeft = GetLanguageText(27, 45, "เงินสด")
            Else
                strTextLeft = "Total Cash"
            End If

            strTextRight = Format(objCashInDrawer.PayByCash, clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")

            '-------------------------------------------------------------------
            ' Find total deposit of sale mode.
            '-------------------------------------------------------------------
            Dim i As Integer
            ' A deposit cash line is printed for each shop sale-mode row whose SaleMode is 4.
            ' Shops without that mode get no deposit line.
            For i = 0 To clsUtilData.POSShopSaleModeProperty.Rows.Count - 1
                Select Case clsUtilData.POSShopSaleModeProperty.Rows(i)("SaleMode")
                    Case 4
                        strTextLeft = GetLanguageText(27, 46, "เงินสดจากการมัดจำ")
                        strTextRight = Format(objCashInDrawer.CashFromDepositSaleMode, clsUtilData.StringFormat_Price)
                        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
                End Select
            Next
            'create date: 21 Dec 2010
            'Write Cash in Drawer for Cash Transaction kept by CreidtMoney
            If objCashInDrawer.CashFromCreditMoney <> 0 Then
                'Write total Cash amount that is return when pay by credit money
                strTextLeft = GetLanguageText(27, 47, "เงินสดจากการจ่ายค้างชำระ")
                strTextRight = Format(objCashInDrawer.CashFromCreditMoney, clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
            End If

            '--------------------------------------------------------------------
            ' Write Cash In Drawer for Cash Out
            '--------------------------------------------------------------------
            'Create Date: 21 Dec 2010
            'Check ++Shop property that show cash in cash out feature
            If clsUtilData.POSHasCashOutFeature = True Then
                ' The cash in and out lines need both the feature and at least one cash movement
                ' row. Cash out combines the ordinary and deposit cash-out amounts, so 200 and 50
                ' print 250. Zero amounts are skipped.
                If SessionGlobal.dtSessionCashOut.Rows.Count > 0 Then
                    If objCashInDrawer.CashInAmount <> 0 Then
                        strTextLeft = "Cash In"
                        strTextRight = Format(objCashInDrawer.CashInAmount, clsUtilData.StringFormat_Price)
                        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
                    End If
                    'Create Date: 13 Aug 2010
                    'Include Deposit Cash Out to this value.
                    decCashout = objCashInDrawer.CashOutAmount + objCashInDrawer.CashOutFromDepositCashAmount
                    'create date: 1 Jan 2011
                    'Fix bug if cash out data insert minus value
                    If decCashout <> 0 Then
                        strTextLeft = "Cash Out"
                        strTextRight = Format(decCashout, clsUtilData.StringFormat_Price)
                        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
                    End If
                End If
            End If


            '-------------------------------------------------------------------
            ' Write Total Cash in Drawer
            '-------------------------------------------------------------------
            If sessionForm = SESSIONFORM_SYSARIA Then
                strTextLeft = GetLanguageText(27, 49, "เงินทั้งหมดในลิ้นชัก")
            Else
                strTextLeft = "Cash In Drawer"
            End If
            ' The drawer total is taken as computed in the drawer entry. This section does not add
            ' it up itself.
            strTextRight = Format(objCashInDrawer.TotalCashInDrawer, clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "", False, True)
            '-------------------------------------------------------------------
            ' Write Total Count Money that is inputed to system
            ' no show in current session.
            '-------------------------------------------------------------------
            'Create Date: 15 Apr 2010
            If diffAmountType <> SessionGlobal.PrintDiffAmountType.NoPrintDiffAmount Then

                ' Counted cash prints for every mode except NoPrintDiffAmount. Short or over then
                ' prints when it is non-zero or the mode always prints it, so a zero difference
                ' under PrintDiffAmount shows only the count.
                If sessionForm = SESSIONFORM_SYSARIA Then
                    strTextLeft = GetLanguageText(27, 50, "จำนวนเงินตอนปิดรอบ")
                Else
                    strTextLeft = "Cash Count"
                End If
                strTextRight = Format(objCashInDrawer.CloseAmount, clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "", False, True)

                'create date:  10 Jan 2011
                'insert code that not show short over value
                If objCashInDrawer.ShortOverAmount <> CDec(0) Or diffAmountType = SessionGlobal.PrintDiffAmountType.PrintDiffAmountAndAlwaysPrintShortOver Then
                    strTextLeft = "Over/-Shot"
                    strTextRight = Format(objCashInDrawer.ShortOverAmount, clsUtilData.StringFormat_Price)
                    InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "", False, True)
                End If
            End If
            '----------------------------------------------------------------------------------------
            ' Cash Movement Detail Cash Summary
            '-----------------------------------------------------------------------------------------
            'Create Date: 21 Dec 2010
            If sessionForm = SESSIONFORM_SYSARIA Then
                ' Only the standard form adds this cash summary: cash sales, plus credit-money
                ' cash, plus CashInOutAmount. For example, 500 + 0 + (-50) prints 450. It needs
                ' the cash-out feature and movement rows.
                If clsUtilData.POSHasCashOutFeature = True Then
                    If SessionGlobal.dtSessionCashOut.Rows.Count > 0 Then
                        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "")
                        decTotalCash = CDec(0)
                        strTextLeft = GetLanguageText(27, 52, "สรุปยอดเงินสด")
                        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, "", "", False, True)
                        '-------------------------------------------------------------------
                        ' Write Cash In Drawer for Total Cash from Sale
                        '-------------------------------------------------------------------
                        strTextLeft = GetLanguageText(27, 53, "เงินสด")
                        strTextRight = Format(objCashInDrawer.PayByCash, clsUtilData.StringFormat_Price)
                        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
                        decTotalCash = decTotalCash + objCashInDrawer.PayByCash

                        '-------------------------------------------------------------------
                        ' Write Cash In Drawer for Total Cash from Cancel Credit Money
                        '-------------------------------------------------------------------

                        If objCashInDrawer.CashFromCreditMoney <> 0 Then
                            strTextLeft = GetLanguageText(27, 54, "เงินสดจากการจ่ายค้างชำระ")
                            strTextRight = Format(objCashInDrawer.CashFromCreditMoney, clsUtilData.StringFormat_Price)
                            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
                            decTotalCash = decTotalCash + objCashInDrawer.CashFromCreditMoney
                        End If

                        strTextLeft = GetLanguageText(27, 55, "Cash In/Out")
                        strTextRight = Format(objCashInDrawer.CashInOutAmount, clsUtilData.StringFormat_Price)
                        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
                        decTotalCash = decTotalCash + objCashInDrawer.CashInOutAmount
                        strTextLeft = GetLanguageText(27, 56, "ยอดเงินสดทั้งหมด")
                        strTextRight = Format(decTotalCash, clsUtilData.StringFormat_Price)
                        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "", False, True)
                    End If
                End If
            End If
            ' The closing rule line is inside the show-cash test, so a hidden section leaves no
            ' separator behind.
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "")
        End If
    End Sub

    Private Sub InsertSysariaSessionRedeemRewardSummaryIntoList(ByVal clsVariable As ClassGlobalVariable, ByVal sessionDate As String, ByVal displayType As SessionGlobal.DisplaySessionType)
        Dim decTotalPoint, decRedeemPoint As Decimal
        Dim strTextLeft, strTextRight As String

        ' The section is skipped only when both redeem and reward points are off. Either feature
        ' alone enables it.
        If clsUtilData.POSHasRedeemPoint = False And clsUtilData.POSHasRewardPoint = False Then Exit Sub
        Select Case displayType
            ' Session-level views print nothing here. Every other view prints shop-wide redeem and
            ' issue totals for sessionDate.
            Case SessionGlobal.DisplaySessionType.CloseSession, SessionGlobal.DisplaySessionType.CurrentSession, SessionGlobal.DisplaySessionType.CompleteSession
            Case Else
                decTotalPoint = 0
                decRedeemPoint = 0
                ' Both totals are reset to 0 and handed to SummaryPointByRewardAndRedeem. The
                ' lines below print whatever the two variables hold after that call.
                SummaryPointByRewardAndRedeem(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, sessionDate, decTotalPoint, decRedeemPoint)
                strTextLeft = "สรุปแต้มสะสมทั้งหมดของร้าน"
                strTextRight = ""
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strTextLeft, "", "", False, False)
                strTextLeft = "Redeem Point"
                strTextRight = Format(decRedeemPoint, clsUtilData.StringFormat_Amount)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
                strTextLeft = "Issue Point"
                strTextRight = Format(decTotalPoint, clsUtilData.StringFormat_Amount)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strTextLeft, strTextRight, "")
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "", False, False)
        End Select
    End Sub

    '----------------------------------------------------------------------------------------
    ' Show cash in cash out product in session.
    '----------------------------------------------------------------------------------------
    Private Sub InsertCashInOutInSessionSysariaForm(ByVal clsVariable As ClassGlobalVariable, ByVal dtSessionCashInOut As DataTable, ByRef dclTotalCashInOut As Decimal)
        ' An empty cash movement table adds no lines at all, not even headings.
        If dtSessionCashInOut.Rows.Count = 0 Then Exit Sub
        'find total row
        Dim intLoop As Integer
        ' Nulls are replaced in the table passed in, which is the shared dtSessionCashOut.
        ' ProductName becomes empty, and CashMovement and CashOutPrice become 0.
        For intLoop = 0 To dtSessionCashInOut.Rows.Count - 1
            If IsDBNull(dtSessionCashInOut.Rows(intLoop)("ProductName")) Then dtSessionCashInOut.Rows(intLoop)("ProductName") = ""
            If IsDBNull(dtSessionCashInOut.Rows(intLoop)("CashMovement")) Then dtSessionCashInOut.Rows(intLoop)("CashMovement") = 0
            'create date: 3 Feb 2010
            If IsDBNull(dtSessionCashInOut.Rows(intLoop)("CashOutPrice")) Then dtSessionCashInOut.Rows(intLoop)("CashOutPrice") = 0

        Next

        Dim i As Integer
        Dim dclCashInOutPrice As Decimal
        Dim strProductName, strPriceValue, strFilterString As String
        Dim dataRows() As DataRow
        ' The first pass selects CashMovement 1 and the second selects -1. Rows with any other
        ' movement value, including the 0 written for nulls, are never printed.
        For i = 0 To 1
            ' The total is reset at the start of each pass, so each subtotal covers only its own
            ' direction.
            dclTotalCashInOut = CDec(0)
            If i = 0 Then
                strFilterString = "CashMovement = 1"
            Else
                strFilterString = "CashMovement = -1"
            End If
            dataRows = dtSessionCashInOut.Select(strFilterString)
            If dataRows.Length > 0 Then
                If i = 0 Then
                    strProductName = "Cash In"
                Else
                    strProductName = "Cash Out"
                End If
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strProductName, "", "", False, True)
                Dim j As Integer
                For j = 0 To dataRows.Length - 1
                    strProductName = dataRows(j)("ProductName")
                    'create date: 3 Feb 2011
                    dclCashInOutPrice = dataRows(j)("CashMovement") * dataRows(j)("CashOutPrice")
                    strPriceValue = Format(dclCashInOutPrice, clsUtilData.StringFormat_Price)
                    InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strProductName, strPriceValue, "", False, False)
                    dclTotalCashInOut = dclTotalCashInOut + dclCashInOutPrice
                Next
                If i = 0 Then
                    ' The subtotal labels pair "Cash In" or "Cash Out" with fixed non-English
                    ' text.
                    strProductName = "Cash In ทั้งหมด"
                Else
                    strProductName = "Cash Out ทั้งหมด"
                End If
                strPriceValue = Format(dclTotalCashInOut, clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strProductName, strPriceValue, "", False, True)

                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "", False, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces the first "#POS_NUM#" in a header line with a registration number. For example,
    ''' with "POS #POS_NUM# A" the marker is found at 5 and the tail starts at 5 + 9 = 14, giving
    ''' "POS " + number + " A".
    ''' </summary>
    Private Function RetrieveReceiptHeaderString(ByVal clsVariable As ClassGlobalVariable, ByVal strHeader As String, ByVal closeComputerID As Integer) As String
        Dim strRegisterNumber, markerPosition, tailStart As String
        Dim strTextToFind As String = "#POS_NUM#"

        ' InStr is 1-based and returns 0 when the marker is absent, so such lines come back
        ' unchanged.
        markerPosition = InStr(strHeader, strTextToFind)
        If markerPosition = 0 Then Return strHeader

        tailStart = markerPosition + Len(strTextToFind)

        ' Another computer's number is looked up in the database. For this computer the local
        ' property is used, and null gives empty text.
        If closeComputerID <> clsUtilData.POSComputerID Then
            strRegisterNumber = GetComputerRegistrationNumber(clsVariable.POSDBUtil, clsVariable.POSConn, closeComputerID)
        Else
            If IsDBNull(clsUtilData.POSComputerProperty("RegistrationNumber")) Then
                strRegisterNumber = ""
            Else
                strRegisterNumber = clsUtilData.POSComputerProperty("RegistrationNumber")
            End If
        End If

        Return Mid(strHeader, 1, markerPosition - 1) & strRegisterNumber & Mid(strHeader, tailStart)
    End Function
    '-----------------------------------------------------------------------------------
    ' Void Transaction Data
    '-----------------------------------------------------------------------------------
    Private Sub InsertTraceReportDetailSysariaForm(ByVal clsVariable As ClassGlobalVariable)
        ' Appends the trace report: deleted-order count and price, void totals with one line per
        ' pay type, and the reprint count. It reads the deleted-order, void transaction and
        ' reprint tables loaded by the full branch of the loader.
        Dim strTextLeft, strTextRight, strTextCenter As String
        Dim intCount As Integer
        Dim i As Integer
        Dim decVoidPriceValue As Decimal

        strTextCenter = "--Trace Report--"
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, "", "", strTextCenter)

        intCount = 0
        decVoidPriceValue = CDec(0)
        ' Deleted orders come from row 0 of dtTelralixCustomStockOnlySummary. With no row, both
        ' count and price print as 0.
        If SessionGlobal.dtTelralixCustomStockOnlySummary.Rows.Count <> 0 Then
            If IsDBNull(SessionGlobal.dtTelralixCustomStockOnlySummary.Rows(0)("CancelAmount")) Then
                SessionGlobal.dtTelralixCustomStockOnlySummary.Rows(0)("CancelAmount") = 0
            End If
            If IsDBNull(SessionGlobal.dtTelralixCustomStockOnlySummary.Rows(0)("CancelPrice")) Then
                SessionGlobal.dtTelralixCustomStockOnlySummary.Rows(0)("CancelPrice") = 0
            End If
            intCount = SessionGlobal.dtTelralixCustomStockOnlySummary.Rows(0)("CancelAmount")
            decVoidPriceValue = CDec(SessionGlobal.dtTelralixCustomStockOnlySummary.Rows(0)("CancelPrice"))
        End If

        strTextLeft = "Cancel Order:"
        strTextCenter = Format(intCount, clsUtilData.StringFormat_Amount)
        If decVoidPriceValue = CDec(0) Then
            strTextRight = ""
        Else
            strTextRight = Format(decVoidPriceValue, clsUtilData.StringFormat_Price)
        End If
        strTextCenter = Format(intCount, clsUtilData.StringFormat_Amount)
        strTextRight = Format(decVoidPriceValue, clsUtilData.StringFormat_Price)
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strTextLeft, strTextRight, strTextCenter, False, True)

        '------------
        'Create Date: 6 Feb 2010
        '------------

        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "")

        '-----------------------------
        ' Void Transaction Data
        '-----------------------------

        strTextLeft = "Void Transaction"
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strTextLeft, "", "")

        intCount = 0
        decVoidPriceValue = CDec(0)
        ' The void total adds NoOfPay and TotalPayPrice over every void row. A zero total price
        ' leaves the price column blank.
        For i = 0 To SessionGlobal.dtSessionVoidTransaction.Rows.Count - 1
            intCount = intCount + SessionGlobal.dtSessionVoidTransaction.Rows(i)("NoOfPay")
            decVoidPriceValue = decVoidPriceValue + SessionGlobal.dtSessionVoidTransaction.Rows(i)("TotalPayPrice")
        Next
        strTextLeft = "Void Total :"
        strTextCenter = Format(intCount, clsUtilData.StringFormat_Amount)
        If decVoidPriceValue = CDec(0) Then
            strTextRight = ""
        Else
            strTextRight = Format(decVoidPriceValue, clsUtilData.StringFormat_Price)
        End If
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strTextLeft, strTextRight, strTextCenter, False, True)

        Dim objPayTypeID As Object
        For i = 0 To SessionGlobal.dtSessionVoidTransaction.Rows.Count - 1
            objPayTypeID = SessionGlobal.dtSessionVoidTransaction.Rows(i)("TypeID")
            ' The void labels follow the payment labels: types 1 and 2 are fixed, 1004 is language
            ' text 27/37, and others use PayTypeName. A zero price prints blank.
            If objPayTypeID = 1 Then
                strTextLeft = "Void Cash :"
            ElseIf objPayTypeID = 2 Then
                strTextLeft = "Void Card :"
            ElseIf objPayTypeID = 1004 Then
                strTextLeft = "Void " & GetLanguageText(27, 37, "ยอดจากมัดจำครั้งก่อน") & " :"
            Else
                strTextLeft = "Void " & SessionGlobal.dtSessionVoidTransaction.Rows(i)("PayTypeName") & " :"
            End If
            strTextCenter = Format(SessionGlobal.dtSessionVoidTransaction.Rows(i)("NoOfPay"), clsUtilData.StringFormat_Amount)
            If SessionGlobal.dtSessionVoidTransaction.Rows(i)("TotalPayPrice") = 0 Then
                strTextRight = ""
            Else
                strTextRight = Format(SessionGlobal.dtSessionVoidTransaction.Rows(i)("TotalPayPrice"), clsUtilData.StringFormat_Price)
            End If
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strTextLeft, strTextRight, strTextCenter, False, True)
        Next

        '----------------------------------
        ' Blank Line
        '----------------------------------
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "")

        '----------------------------------
        ' Reprint bill count
        '----------------------------------
        strTextLeft = "RePrint Bill"
        ' The reprint count comes from row 0 and falls back to 0 when there are no rows or the
        ' value is null. The price column stays blank.
        If SessionGlobal.dtSessionNumberOfBillDetail.Rows.Count = 0 Then
            intCount = 0
        Else
            If Not (IsDBNull(SessionGlobal.dtSessionNumberOfBillDetail.Rows(0)("TotalReprintBillDetail"))) Then
                intCount = SessionGlobal.dtSessionNumberOfBillDetail.Rows(0)("TotalReprintBillDetail")
            Else
                intCount = 0
            End If
        End If
        strTextCenter = Format(intCount, clsUtilData.StringFormat_Amount)
        strTextRight = ""
        InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strTextLeft, strTextRight, strTextCenter)

    End Sub

    'Show credit card summary per day and session
    Private Sub InsertPayByCreditCardDetailSysariaForm(ByVal clsVariable As ClassGlobalVariable)
        ' Merges credit card rows into one line per card type. A row starts a new type when its
        ' CCTypeID differs from the previous row's, so rows of one type are merged only when
        ' adjacent. For example, types 1, 1, 2 give two lines and 1, 2, 1 give three.
        Dim arlPayByCreditCardList As New ArrayList
        Dim bolIsNewCard As Boolean
        Dim objCreditCardDetail As New CreditcardSummary_Data
        Dim strPayByCard, strCardCount, strCardPrice As String
        Dim i As Integer

        For i = 0 To SessionGlobal.dtSessionPayByCreditCardDetail.Rows.Count - 1
            ' The first row always starts a group, so the instance created at declaration is never
            ' added or printed.
            If i = 0 Then
                bolIsNewCard = True
            ElseIf objCreditCardDetail.CreditCardType <> SessionGlobal.dtSessionPayByCreditCardDetail.Rows(i)("CCTypeID") Then
                bolIsNewCard = True
            Else
                bolIsNewCard = False
            End If

            If bolIsNewCard = True Then
                objCreditCardDetail = New CreditcardSummary_Data
                objCreditCardDetail.CreditCardType = SessionGlobal.dtSessionPayByCreditCardDetail.Rows(i)("CCTypeID")
                ' A null card type name prints as "Other".
                If Not IsDBNull(SessionGlobal.dtSessionPayByCreditCardDetail.Rows(i)("CreditCardType")) Then
                    objCreditCardDetail.CreditCardTypeName = SessionGlobal.dtSessionPayByCreditCardDetail.Rows(i)("CreditCardType")
                Else
                    'Create Date: 26 Apr 2011
                    objCreditCardDetail.CreditCardTypeName = "Other"
                End If
                objCreditCardDetail.TotalAmount = 0
                objCreditCardDetail.TotalPrice = 0
                arlPayByCreditCardList.Add(objCreditCardDetail)
            End If

            ' Each row's TotalPrice and NoCard are added to the current group's totals, which
            ' become the price and count columns.
            objCreditCardDetail.TotalPrice = objCreditCardDetail.TotalPrice + SessionGlobal.dtSessionPayByCreditCardDetail.Rows(i)("TotalPrice")
            objCreditCardDetail.TotalAmount = objCreditCardDetail.TotalAmount + SessionGlobal.dtSessionPayByCreditCardDetail.Rows(i)("NoCard")
        Next

        For Each objCreditCardDetail In arlPayByCreditCardList
            strPayByCard = " - " & objCreditCardDetail.CreditCardTypeName
            strCardCount = Format(objCreditCardDetail.TotalAmount, clsUtilData.StringFormat_Amount)
            strCardPrice = Format(objCreditCardDetail.TotalPrice, clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strPayByCard, strCardPrice, strCardCount)
        Next

    End Sub

    ''' <summary>
    ''' Holds the switches parsed from the format property text, plus the product group code for the
    ''' sale-mode split. New gives defaults of False and empty text.
    ''' </summary>
    Friend Class SessionSysariaFormat_Data
        Public DisplayAllCashInOutProduct As Boolean
        Public PayTypeForNetTotal As String
        Public ProductGroupCodeForDisplayBySaleMode As String

        'Const variable
        Public Const PROPERTY_DISPLAYALLCASHINOUTPRODUCT As Integer = 0
        Public Const PROPERTY_PAYTYPEFORNETTOTAL As Integer = 1

        Public Sub New()
            DisplayAllCashInOutProduct = False
            PayTypeForNetTotal = ""
            ProductGroupCodeForDisplayBySaleMode = ""
        End Sub

        ''' <summary>
        ''' Returns defaults for empty text. The separator is "|" when present, otherwise ",". Slot
        ''' 0 equal to 1 turns on DisplayAllCashInOutProduct. For example, "1|1,2" gives True and
        ''' "1,2", but "1,1,2" splits on commas and keeps only "1" for the pay types.
        ''' </summary>
        Public Shared Function SetSessionSysariaFormatProperty(ByVal sessionFormatText As String, ByVal productGroupCodeDisplayBySaleMode As String) As SessionSysariaFormat_Data
            Dim sysariaFormat As New SessionSysariaFormat_Data
            Dim strPropertyArray() As String
            ' The product group code is set before the empty-text return, so it survives even when
            ' the format text is empty.
            sysariaFormat.ProductGroupCodeForDisplayBySaleMode = productGroupCodeDisplayBySaleMode
            If sessionFormatText = "" Then Return sysariaFormat
            If InStr(sessionFormatText, "|") > 0 Then
                strPropertyArray = Split(sessionFormatText, "|")
            Else
                strPropertyArray = Split(sessionFormatText, ",")
            End If

            Dim i As Integer
            i = GetPropertyValueFromArray(strPropertyArray, PROPERTY_DISPLAYALLCASHINOUTPRODUCT, 0)
            If i = 1 Then
                sysariaFormat.DisplayAllCashInOutProduct = True
            End If
            ' Slot 1 is kept as raw text. GetNetTotalFromPayPriceForSysariaBuffetForm parses it
            ' later.
            sysariaFormat.PayTypeForNetTotal = GetPropertyTextValueFromArray(strPropertyArray, PROPERTY_PAYTYPEFORNETTOTAL, "")

            Return sysariaFormat

        End Function
    End Class

End Module
