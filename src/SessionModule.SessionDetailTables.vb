' Collects every table that a session report needs into DataTable fields outside this method, then
' works out the cash in the drawer. Formats handled by SetSysariaSessionDetailIntoDataTable leave
' at once. For every other format, the view and the sale or stock-only choice become
' comma-separated status lists. SQLTempOrderDetailInSession is then given the session ID, the
' computer ID and the date range. Most later queries receive only the terminal's POSComputerID and
' those lists, so they rely on that earlier call. When the six headline sources come back empty,
' the remaining report tables are reset instead of queried. Both paths then run
' SetAndGetTotalCashInDrawerDetail, DropSessionTempTable and the staff-code flag, in that order.
Partial Module SessionModule
    Friend Sub SetSessionDetailIntoDataTableAndCashInDrawer(ByVal clsVariable As ClassGlobalVariable, ByVal sessionID As Integer, ByVal computerID As Integer, ByVal sessionStartDate As String, ByVal sessionEndDate As String, ByVal viewAccountType As ViewReceiptAccountType, ByVal displayType As SessionGlobal.DisplaySessionType, ByVal viewSaleAndStockOnlyType As DisplaySaleAndStockOnlyType, ByVal specificOnlyReceiptWithPayType As String)
        ' The format code steers the whole routine: 3 and 4 hand off here, 7 makes the
        ' promotion discount list all promotions, 6 adds a cash type for day-wide views, and 2 builds the
        ' mapping summary.
        Dim sessionForm As Integer = SessionFormForDisplay(clsVariable, displayType)
        ' Defaults to False and is only raised in the SESSIONFORM_MELDEMEX case, so every other
        ' format passes False to the promotion discount query.
        Dim listAllPromotion As Boolean
        ' sessionForm is read again further down, for the cash-out exclusions and the
        ' SESSIONFORM_TELRALIX mapping tables, and it is passed on to the cash-in-drawer step.
        Select Case sessionForm
            Case SESSIONFORM_SYSARIA, SESSIONFORM_OISHIBUFFET
                ' The early exit skips everything below, including
                ' SetAndGetTotalCashInDrawerDetail and DropSessionTempTable, so this method never
                ' builds or drops temp data for these two formats.
                SetSysariaSessionDetailIntoDataTable(clsVariable, sessionID, computerID, sessionStartDate, sessionEndDate, viewAccountType, displayType, sessionForm)
                Exit Sub
            Case SESSIONFORM_MELDEMEX '16Column
                ' listAllPromotion stays False for every format except 7 and is only read by
                ' GetDiscountSummaryByPromotion.
                listAllPromotion = True
        End Select

        'Don't have to create new Session Function
        Dim hasReceiptAccountB As Boolean = False
        ' Both values go only into SQLTempOrderDetailInSession, so the account view shapes the
        ' prepared order data, not the individual summary queries.
        Dim notIncludeDocType As String = ""
        Select Case viewAccountType
            Case ViewReceiptAccountType.AccountA
                notIncludeDocType = "4"
                ' Account B is only added while viewing account A and only when the receipt
                ' account type is 2. Any other view type leaves notIncludeDocType empty and
                ' hasReceiptAccountB False.
                If FrontUtil.clsUtilData.POS2ReceiptAccountType = 2 Then
                    hasReceiptAccountB = True
                End If
            Case ViewReceiptAccountType.AccountB
                ' Viewing account B excludes document type "8" and leaves hasReceiptAccountB
                ' False, whatever POS2ReceiptAccountType holds.
                notIncludeDocType = "8"
        End Select
        ' Only the sale-side department and product queries use this. The stock-only versions
        ' always pass GROUPSUMMARYSESSION_FOROTHERRECEIPT instead.
        Dim groupBySaleMode As Integer
        ' The same check also sets saleSummaryType (3 or 1) below. Keep the two in step:
        ' group-all-sale mode gives 2 and 3, anything else gives 0 and 1.
        If _sessionFormat.DisplaySessionProductType = SessionFormat_Data.DisplaySessionProduct.DisplayByGroupAllSaleMode Then
            groupBySaleMode = GROUPSUMMARYSESSION_FORALLSALEMODE  'Not Quickly Food
        Else
            groupBySaleMode = GROUPSUMMARYSESSION_FOREACHSALEMODE 'Not Quickly Food
        End If
        ' voidTransStatus feeds only the void transaction, void order and deleted-order history
        ' queries. stockOnlyTransStatus feeds only the stock-only summaries and the stock-only
        ' department and product tables. transStatus feeds the rest, including the redeem and
        ' mapping queries.
        Dim voidTransStatus As String = ""  'WI20120420
        Dim stockOnlyTransStatus As String = ""
        Dim transStatus As String = ""
        ' The pay type lists are strings joined with ", " so they can be used as lists in the
        ' queries. Combine mode gives "2, 11" and "5, 8, 12, 13". In the default case 11 goes to
        ' the stock-only queries. In combine and stock-only modes 11 moves into transStatus, and
        ' the stock-only list becomes -99 instead.
        Select Case viewSaleAndStockOnlyType
            Case DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction
                stockOnlyTransStatus = "- 99"
                transStatus = 2 & ", " & 11
                ' Each mode pairs its sale list with a matching void list. Combine gives "2, 11"
                ' with "5, 8, 12, 13", sale-only gives "2" with "5, 8", and stock-only gives "11"
                ' with "12, 13".
                voidTransStatus = 5 & ", " & 8 & ", " & 12 & ", " & 13
            Case DisplaySaleAndStockOnlyType.OnlySaleTransaction
                stockOnlyTransStatus = "-99"
                ' The integer is stored as the string "2". Every query here receives transStatus
                ' as text.
                transStatus = 2
                voidTransStatus = 5 & ", " & 8
            Case DisplaySaleAndStockOnlyType.OnlyStockOnlyTransaction
                stockOnlyTransStatus = "-99"
                transStatus = 11
                voidTransStatus = 12 & ", " & 13 'To Get Without Record
            Case Else
                stockOnlyTransStatus = 11
                transStatus = 2
                voidTransStatus = 5 & ", " & 8
        End Select

        'WI20120328
        Dim orderStatus As String = 1 & ", " & 5
        ' orderStatus ("1, 5") goes to the sale, department and discount queries.
        ' depositStatus ("1, 3, 2") is used only for deposits and the cash-in-drawer
        ' step.
        Dim depositStatus As String = 1 & ", " & 3 & ", " & 2
        Dim bolPrintStockOnlyInSession As Boolean
        ' Any exception from reading or comparing the PrintStockOnlyInSession property is treated
        ' as not printing stock-only data, rather than stopping the report.
        Try
            If FrontUtil.clsUtilData.POSShopProperty("PrintStockOnlyInSession") <> STOCKONLYINSESSSION_NOTDISPLAY Then
                bolPrintStockOnlyInSession = True
            Else
                bolPrintStockOnlyInSession = False
            End If
        Catch ex As Exception
            bolPrintStockOnlyInSession = False
        End Try
        'End Session Function

        If _sessionFormat.NoDecimalDigitForCalculatePrice = 0 Then
            ' This writes back into the shared _sessionFormat, so a zero setting becomes 6 for
            ' this call and for later ones. Every query below that takes
            ' NoDecimalDigitForCalculatePrice sees 6.
            _sessionFormat.NoDecimalDigitForCalculatePrice = 6
        End If

        ' Both strings start empty and are handed to the lookup below. They are then reused by the
        ' temp order-detail step, the deleted-order history and the previous-session query, so
        ' those three see the same exclusions.
        Dim productGroupIDNotIn As String = ""
        Dim payTypeIDNotIn As String = "" 'ClickDisplayPayTypeOnly
        ' This lookup has to run before SQLTempOrderDetailInSession, because that call is the
        ' first to receive the two exclusion strings.
        GetProductGroupIDAndPayTypeIDNotIncludeInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.dtProductGroupField, productGroupIDNotIn, payTypeIDNotIn)  'For Close Session

        'Modify SQL For Close Session
        SQLTempOrderDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.dtOrderTransactionField, FrontUtil.clsUtilData.dtProductGroupField, sessionID, computerID, sessionStartDate, sessionEndDate, FrontUtil.clsUtilData.POSShopID, FrontUtil.clsUtilData.POSComputerID, bolPrintStockOnlyInSession, FrontUtil.clsUtilData.POSHasRedeemPoint, notIncludeDocType, hasReceiptAccountB, specificOnlyReceiptWithPayType, productGroupIDNotIn, payTypeIDNotIn, _sessionFormat.NoDecimalDigitForCalculatePrice)

        ' This follows the same DisplayByGroupAllSaleMode test as groupBySaleMode above. The two
        ' values are chosen together and go to different queries.
        Dim saleSummaryType As Integer
        If _sessionFormat.DisplaySessionProductType = SessionFormat_Data.DisplaySessionProduct.DisplayByGroupAllSaleMode Then
            saleSummaryType = SALESUMMARYSESSION_BYALLSALEMODE
        Else
            saleSummaryType = SALESUMMARYSESSION_BYSALEMODE
        End If

        ' dtSummarySession is the first of the six sources tested in the all-empty check further
        ' down.
        dtSummarySession = GetSaleSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, orderStatus, saleSummaryType, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName) 'No Quickly Food, Have Void

        ' The last argument comes from _sessionFormat.PrintOtherProductDetail. The stock-only
        ' version below passes False instead.
        dtSummarySessionOther = GetSaleSummaryOtherProductInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, orderStatus, saleSummaryType, _sessionFormat.PrintOtherProductDetail)

        'WI20120117 Correct The Pay Type Of Stock Only
        'Change Order Of The Process
        'WI20120328 Add Sum Column For Count The Void

        'wi20131108
        If bolPrintStockOnlyInSession = False Then
            ' These empty tables have no rows and no columns, so the row checks below read zero
            ' and the stock-only flags stay False.
            dtSessionStockOnlySummary = New DataTable()
            dtSessionStockOnlySummaryOther = New DataTable()
        Else
            If FrontUtil.clsUtilData.POSShopProperty("PrintStockOnlyInSession") = STOCKONLYINSESSSION_DISPLAYALLPRODUCT Then
                ' The DISPLAYALLPRODUCT setting lists products through
                ' GetSaleAllProductSummaryDisplayInSession. Any other printing setting uses the
                ' by-receipt group summary on the next branch.
                dtSessionStockOnlySummary = GetSaleAllProductSummaryDisplayInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, stockOnlyTransStatus, orderStatus, GROUPSUMMARYSESSION_FOROTHERRECEIPT, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, FrontUtil.clsUtilData.GetCurrentLangIDForProductName)
            Else
                dtSessionStockOnlySummary = GetSaleSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, stockOnlyTransStatus, orderStatus, SALESUMMARYSESSION_BYRECEIPT, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName)
            End If
            dtSessionStockOnlySummaryOther = GetSaleSummaryOtherProductInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, stockOnlyTransStatus, orderStatus, SALESUMMARYSESSION_BYRECEIPT, False)  'Other Product Have Only 1 Row And Not Set In Program Property
        End If

        Dim bolOtherSaleExist As Boolean
        Dim bolOtherStockOnlyExist As Boolean

        ' Only the first row's RecordCount is read. A table that has rows but a zero count in row
        ' 0 still counts as having no other-product sales.
        If dtSummarySessionOther.Rows.Count = 0 Then
            bolOtherSaleExist = False
        Else
            If dtSummarySessionOther.Rows(0).Item("RecordCount") = 0 Then
                bolOtherSaleExist = False
            Else
                bolOtherSaleExist = True
            End If
        End If
        ' Same test as above, applied to the stock-only other-product table. When stock-only
        ' printing is off, that table is the empty one created earlier, so the flag stays False.
        If dtSessionStockOnlySummaryOther.Rows.Count = 0 Then
            bolOtherStockOnlyExist = False
        Else
            If dtSessionStockOnlySummaryOther.Rows(0).Item("RecordCount") = 0 Then
                bolOtherStockOnlyExist = False
            Else
                bolOtherStockOnlyExist = True
            End If
        End If

        ' The redeem summary filters on transStatus, not on the stock-only list. Its last flag
        ' follows the same value-2 rule as the stock-only summary.
        If FrontUtil.clsUtilData.POSHasRedeemPoint = True Then
            If FrontUtil.clsUtilData.POSShopProperty("PrintStockOnlyInSession") = STOCKONLYINSESSSION_DISPLAYALLPRODUCT Then
                dtSessionRedeemSummary = GetRedeemSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, False, True, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, FrontUtil.clsUtilData.GetCurrentLangIDForProductName)
            Else
                dtSessionRedeemSummary = GetRedeemSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, False, False, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, FrontUtil.clsUtilData.GetCurrentLangIDForProductName)
            End If
        Else
            ' Without redeem points this table is empty. That keeps it out of the all-empty check
            ' and skips the redeem department and product queries below.
            dtSessionRedeemSummary = New DataTable()
        End If

        ' Reset first, so the table is empty rather than left from an earlier run when the
        ' cash-out feature is off. It is also one of the six sources in the all-empty check.
        dtSessionCashOut = New DataTable()
        If FrontUtil.clsUtilData.POSHasCashOutFeature Then
            ' Holds the cash-out types to leave out, as a list for the query. The MELVILOR
            ' day-wide case below extends it from "4, 3" to "4, 3, 5".
            Dim notIncludeCashOutType As String = "4, 3" 'Everytime Have Cash Out Except By User
            Select Case sessionForm
                Case SESSIONFORM_MELVILOR
                    Select Case displayType
                        Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                            notIncludeCashOutType &= ", 5"
                    End Select
            End Select
            ' Reads program property 74 with a default of 0. The two calls below differ only in
            ' the first Boolean argument.
            If pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValue(FrontUtil.clsUtilData.POSProgramPropertyList, 74, 0) = SESSIONFORM_NOTPRINTREPORT Then
                dtSessionCashOut = GetCashInOutOrderDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, True, False, notIncludeCashOutType, False, _sessionFormat.NoDecimalDigitForCalculatePrice) 'WI20110916 Show Staff Name
            Else
                dtSessionCashOut = GetCashInOutOrderDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, False, False, notIncludeCashOutType, False, _sessionFormat.NoDecimalDigitForCalculatePrice) 'WI20120102 Auto Correct Staff And Change Staff In Other Payment Doesn't Update To Temp, So Don't Show Staff From Transaction Allways
            End If

        End If

        'W Create New Function And Put It In Independent File
        If dtSummarySession.Rows.Count = 0 And bolOtherSaleExist = False And dtSessionStockOnlySummary.Rows.Count = 0 And _
            bolOtherStockOnlyExist = False And dtSessionRedeemSummary.Rows.Count = 0 And _
            dtSessionCashOut.Rows.Count = 0 Then
            ' Reached only when the sale, other-sale, stock-only, other-stock-only, redeem and
            ' cash-out sources are all empty. Every other report table becomes an empty DataTable
            ' and the unfinished-transaction total becomes 0, so none of the detail queries run.
            ' The cash-in-drawer step and the temp-table drop below still run.
            ViewSessionDate = Nothing
            dtSessionDetail = New DataTable()
            dtSessionDept = New DataTable()
            dtSessionProduct = New DataTable()
            dtSessionProductFromGroup = New DataTable()
            dtSessionShop = New DataTable()
            dtSessionTransSummary = New DataTable()
            dtSessionVoidTransaction = New DataTable()
            dtSessionVoidSalePrice = New DataTable()
            dtSessionVoidOrderFromHistory = New DataTable()
            dtSessionCloneTransactionDetail = New DataTable()
            dtSessionDiscountDetail = New DataTable()
            dtSessionDiscountByPromotion = New DataTable()
            dtSessionPayType = New DataTable()
            dtSessionPayByCashDetailByPaidStaff = New DataTable()
            dtSessionPayByCreditCardDetail = New DataTable()
            dtSessionPayByCM = New DataTable()
            dtSessionAllPaymentNote = New DataTable()
            dtSessionMaxMinReceiptNumber = New DataTable()
            dtSessionDepositTransaction = New DataTable()
            dtSessionCashOut = New DataTable()
            dtSummaryPreviousSession = New DataTable()
            dtPreviousSessionCashOut = New DataTable()
            dtCurrentCustomerInSession = New DataTable()
            dtSessionBankAccountInfo = New DataTable()
            dtSessionNumberOfBillDetail = New DataTable() 'WI20110920
            dtSessionTransSummaryBySaleMode = New DataTable() 'W
            dtSessionTotalPaymentBySaleMode = New DataTable() 'W
            dtStockOnlyDetail = New DataTable() 'W20110215
            dtSessionStockOnlyDept = New DataTable() 'W
            dtSessionStockOnlyProduct = New DataTable() 'W
            dtSessionStockOnlyProductFromGroup = New DataTable() 'W
            dtTSCIssuePurse = New DataTable() 'W20120216
            dtTelralixCustomSummary = New DataTable()
            dtTelralixCustomStockOnlySummary = New DataTable()
            dtSessionRedeemDept = New DataTable()
            dtSessionRedeemProduct = New DataTable() 'W20110216
            dtSessionRedeemProductFromGroup = New DataTable()
            dtSessionCurrencyExchange = New DataTable() 'W20111016
            dtSessionOtherIncome = New DataTable() 'N20111102
            dclTotalPriceForUnFinishTransaction = 0
            dtSessionTerminalEndDay = New DataTable() '20120326
            dtSessionQuestionDetail = New DataTable() 'W20120511
        Else
            ' When this returns no rows, ViewSessionDate becomes Nothing. The previous-session,
            ' customer, cash-out and unfinished-transaction steps further down are then skipped.
            dtSessionDetail = GetSelectSessionDetail(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID)
            If dtSessionDetail.Rows.Count <> 0 Then
                ' Only the first row's SessionDate is used. The same value is formatted again for
                ' the promotion query and for the previous-session queries.
                ViewSessionDate = dtSessionDetail.Rows(0).Item("SessionDate")
            Else
                ViewSessionDate = Nothing
            End If

            'WI20120104--End

            'N20111102
            dtSessionDept = GetSaleDeptSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, orderStatus, groupBySaleMode, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, FrontUtil.clsUtilData.GetCurrentLangIDForProductDeptName)
            'WI20120328 Add Sum Column To Count Void
            dtSessionProduct = GetSaleProductSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, orderStatus, groupBySaleMode, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, FrontUtil.clsUtilData.GetCurrentLangIDForProductDeptName, FrontUtil.clsUtilData.GetCurrentLangIDForProductName)
            ' Same filters and grouping as the two queries above. It covers products whose
            ' department is not displayed, and takes no department-name language ID.
            dtSessionProductFromGroup = GetSaleProductSummaryDeptNotDisplayInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, orderStatus, groupBySaleMode, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, FrontUtil.clsUtilData.GetCurrentLangIDForProductName)

            ' Passes no grouping mode, unlike the department and product queries above.
            dtSessionShop = GetSaleShopSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, orderStatus)

            ' The same query is run twice. False fills the plain summary, and True on the next
            ' call fills the by-sale-mode table.
            dtSessionTransSummary = GetTransactionSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, False)

            dtSessionTransSummaryBySaleMode = GetTransactionSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, True)

            dtSessionTotalPaymentBySaleMode = GetPayDetailSumaryBySaleMode(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, _sessionFormat.NoDecimalDigitForCalculatePrice)

            ' Besides the status list, the receipt range also depends on the FrontSystemType main
            ' property. The void transaction and clone queries read the same property.
            dtSessionMaxMinReceiptNumber = GetTransactionMinMaxReceiptInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, FrontUtil.clsUtilData.POSMainProperty("FrontSystemType"), transStatus)

            'WI20110918--Start
            dtSessionVoidTransaction = GetVoidTransactionDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, FrontUtil.clsUtilData.POSMainProperty("FrontSystemType"), voidTransStatus)
            ' The void queries take voidTransStatus instead of transStatus. In sale-only mode, for
            ' example, they see statuses "5, 8" while the sale tables see "2".
            dtSessionVoidSalePrice = GetVoidOrderSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, voidTransStatus)
            'WI20110918--End

            'WI20111006--Start
            dtSessionDiscountDetail = GetDiscountDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, orderStatus)

            ' This is the only query here that reads listAllPromotion. It also gets the formatted
            ' session date and the shop ID.
            dtSessionDiscountByPromotion = GetDiscountSummaryByPromotion(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, orderStatus, pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(ViewSessionDate), FrontUtil.clsUtilData.POSShopID, listAllPromotion)

            ' The False flag here matches the False passed to the credit-money and deposit queries
            ' below.
            dtSessionPayType = GetPayDetailSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, False, _sessionFormat.NoDecimalDigitForCalculatePrice)

            If _sessionFormat.PrintPayByCashDetailByPaidStaff = True Then
                ' Filled only when the format asks for cash detail by paid staff, otherwise left
                ' as an empty table.
                dtSessionPayByCashDetailByPaidStaff = GetPayByCashDetailByPaidStaffInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, _sessionFormat.NoDecimalDigitForCalculatePrice)
            Else
                dtSessionPayByCashDetailByPaidStaff = New DataTable()
            End If

            dtSessionPayByCreditCardDetail = GetPayByCreditCardSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, _sessionFormat.NoDecimalDigitForCalculatePrice)
            dtSessionAllPaymentNote = GetPaymentNoteDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, _sessionFormat.NoDecimalDigitForCalculatePrice)

            ' Unlike the other payment queries, this one gets no status list, only the terminal ID
            ' and the decimal digits.
            dtSessionPayByCM = GetPayByCreditMoneySummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, False, _sessionFormat.NoDecimalDigitForCalculatePrice)


            'W20111016 Add GetDepositTransactionSummaryInSession
            dtSessionDepositTransaction = GetDepositTransactionSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, depositStatus, False, _sessionFormat.NoDecimalDigitForCalculatePrice)

            If FrontUtil.clsUtilData.POSExchangeCurrncyFeature = True Then
                ' Filled only when the currency exchange feature is on. The query uses the sale
                ' status list.
                dtSessionCurrencyExchange = GetCurrencyExchangeSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, _sessionFormat.NoDecimalDigitForCalculatePrice)
            Else
                dtSessionCurrencyExchange = New DataTable()
            End If

            '20120326--Start
            If FrontUtil.clsUtilData.POSUseDatabaseForEachTerminal = True Then
                Select Case displayType
                    Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                        ' Only day-wide views on a database-per-terminal setup reach this query.
                        ' It is keyed by shop ID and the start and end dates, not by computer ID.
                        dtSessionTerminalEndDay = GetSessionTerminalEndDayDetail(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSShopID, sessionStartDate, sessionEndDate)
                    Case Else
                        dtSessionTerminalEndDay = New DataTable()
                End Select
            Else
                dtSessionTerminalEndDay = New DataTable()
            End If
            '20120326--End

            If _sessionFormat.PrintVoidOrderDetail = True Then
                Dim getByComputerID As Integer
                Select Case displayType
                    Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                        ' Day-wide views pass -1 here, and every other view passes the computerID
                        ' parameter. The report terminal's POSComputerID is passed separately on
                        ' the same call.
                        getByComputerID = -1
                    Case Else
                        getByComputerID = computerID
                End Select
                ' This is the only query that gets both the sale and the void status lists,
                ' together with the product-group exclusions.
                dtSessionVoidOrderFromHistory = GetDeleteOrderSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, True, transStatus, voidTransStatus, getByComputerID, FrontUtil.clsUtilData.POSComputerID, productGroupIDNotIn, _sessionFormat.NoDecimalDigitForCalculatePrice) 'Summary
            Else
                dtSessionVoidOrderFromHistory = New DataTable()
            End If

            If FrontUtil.clsUtilData.POSCloneTransactionType = POSTypeClass.CloneTransactionType.PrintDiffReceiptOnly Then
                ' Filled only when the clone transaction type is PrintDiffReceiptOnly, otherwise
                ' left as an empty table.
                dtSessionCloneTransactionDetail = GetSessionTotalCloneAndDiffAmountReceipt(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, FrontUtil.clsUtilData.POSMainProperty("FrontSystemType"), transStatus, _sessionFormat.NoDecimalDigitForCalculatePrice)
            Else
                dtSessionCloneTransactionDetail = New DataTable()
            End If

            If dtSessionDetail.Rows.Count <> 0 Then
                ' The previous-session figures are located by the session ID, the computerID
                ' parameter and the first row's session date, together with the same exclusion
                ' strings as the temp order-detail step.
                dtSummaryPreviousSession = GetPreviousSessionSaleDetail(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.dtOrderTransactionField, sessionID, computerID, FrontUtil.clsUtilData.POSShopID, pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtSessionDetail.Rows(0).Item("SessionDate")), FrontUtil.clsUtilData.POSHasThaiSmartPurse, productGroupIDNotIn, payTypeIDNotIn, _sessionFormat.NoDecimalDigitForCalculatePrice)
                dtCurrentCustomerInSession = GetTotalCurrentCustomer(clsVariable.POSDBUtil, clsVariable.POSConn, dtSessionDetail.Rows(0).Item("SessionDate"), FrontUtil.clsUtilData.POSShopID)
                If FrontUtil.clsUtilData.POSHasCashOutFeature Then
                    ' Needs the cash-out feature as well as a session detail row. Otherwise the
                    ' previous cash-out table is left empty.
                    dtPreviousSessionCashOut = GetPreviousCashInOutSummary(clsVariable.POSDBUtil, clsVariable.POSConn, sessionID, computerID, FrontUtil.clsUtilData.POSShopID, pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtSessionDetail.Rows(0).Item("SessionDate")), _sessionFormat.NoDecimalDigitForCalculatePrice)
                Else
                    dtPreviousSessionCashOut = New DataTable()
                End If
            Else
                dtSummaryPreviousSession = New DataTable()
                dtCurrentCustomerInSession = New DataTable()
                ' Besides emptying the previous-session tables, this branch also empties
                ' dtSessionCashOut, so any cash-out rows read above are dropped when no session
                ' detail row exists.
                dtSessionCashOut = New DataTable()
                dtPreviousSessionCashOut = New DataTable()
            End If

            'WI20120216 Add Issue Purse To Session Report
            If FrontUtil.clsUtilData.POSHasThaiSmartPurse = True Then
                dtTSCIssuePurse = GetTSCIssuePurseAndCouponDetail(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, _sessionFormat.NoDecimalDigitForCalculatePrice)
            Else
                dtTSCIssuePurse = New DataTable()
            End If

            'WI20120221 Add Deposit To Bank Account
            dtSessionBankAccountInfo = New DataTable() 'WI20120107
            ' The table stays empty when the property is 0 or holds a value other than the two
            ' constants below, and also when the view does not match the chosen mode.
            If FrontUtil.clsUtilData.POSShopProperty("HasBankAccountFeature") <> 0 Then
                Select Case FrontUtil.clsUtilData.POSShopProperty("HasBankAccountFeature")
                    Case BANKACCOUNT_BYSESSION
                        Select Case displayType
                            Case SessionGlobal.DisplaySessionType.CompleteSession, SessionGlobal.DisplaySessionType.CloseSession, SessionGlobal.DisplaySessionType.AllSessionInOneDay
                                ' By-session mode fills the table for the complete, close and
                                ' all-sessions-in-one-day views.
                                dtSessionBankAccountInfo = GetSessionBankAccountDetailFromSessionDetailTemp(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID)
                        End Select
                    Case BANKACCOUNT_BYENDDAY
                        Select Case displayType
                            Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                                ' By-end-day mode fills the table only for the
                                ' all-sessions-in-one-day and end-day views, so AllSessionInOneDay
                                ' is served under both modes.
                                dtSessionBankAccountInfo = GetSessionBankAccountDetailFromSessionDetailTemp(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID)
                        End Select
                End Select
            End If

            'N20110914--Start
            If pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValue(FrontUtil.clsUtilData.POSProgramPropertyList, 70, 0) = 1 Then 'Show Detail
                ' Filled only when program property 70 reads 1. Its default is 0, which leaves the
                ' table empty.
                dtSessionNumberOfBillDetail = GetNumberPrintBillDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID)
            Else
                dtSessionNumberOfBillDetail = New DataTable()
            End If
            'N20110914--End

            If bolPrintStockOnlyInSession = True Then
                If dtSessionStockOnlySummary.Rows.Count <> 0 Or bolOtherStockOnlyExist = True Then
                    ' The stock-only payment detail is fetched only when the stock-only summary
                    ' has rows or its other-product row has a nonzero count.
                    dtStockOnlyDetail = GetStockOnlyPaymentInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID)
                Else
                    dtStockOnlyDetail = New DataTable()
                End If
                ' Reset before the check below, so any other printing setting, including
                ' DISPLAYALLPRODUCT, leaves the stock-only department and product tables empty.
                dtSessionStockOnlyDept = New DataTable()
                dtSessionStockOnlyProduct = New DataTable()
                dtSessionStockOnlyProductFromGroup = New DataTable()

                If dtSessionStockOnlySummary.Rows.Count <> 0 Then 'Show Dept
                    If FrontUtil.clsUtilData.POSShopProperty("PrintStockOnlyInSession") = STOCKONLYINSESSSION_DISPLAYBYDEFAULTSETTING Then 'Print With Dept
                        'N20111102
                        dtSessionStockOnlyDept = GetSaleDeptSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, stockOnlyTransStatus, orderStatus, GROUPSUMMARYSESSION_FOROTHERRECEIPT, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, FrontUtil.clsUtilData.GetCurrentLangIDForProductDeptName)
                        'WI20120328 Add Sum Column To Count Void
                        dtSessionStockOnlyProduct = GetSaleProductSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, stockOnlyTransStatus, orderStatus, GROUPSUMMARYSESSION_FOROTHERRECEIPT, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, FrontUtil.clsUtilData.GetCurrentLangIDForProductDeptName, FrontUtil.clsUtilData.GetCurrentLangIDForProductName)
                        ' All three stock-only calls reuse the sale queries with
                        ' stockOnlyTransStatus and the other-receipt grouping in place of
                        ' transStatus and groupBySaleMode.
                        dtSessionStockOnlyProductFromGroup = GetSaleProductSummaryDeptNotDisplayInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, stockOnlyTransStatus, orderStatus, GROUPSUMMARYSESSION_FOROTHERRECEIPT, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, FrontUtil.clsUtilData.GetCurrentLangIDForProductName)
                    End If
                End If
            Else
                dtStockOnlyDetail = New DataTable()
                dtSessionStockOnlyDept = New DataTable()
                dtSessionStockOnlyProduct = New DataTable()
                dtSessionStockOnlyProductFromGroup = New DataTable()
            End If

            If FrontUtil.clsUtilData.POSHasRedeemPoint = True Then
                ' Reset first, so the redeem department and product tables stay empty unless the
                ' summary has rows and the setting is DISPLAYBYDEFAULTSETTING.
                dtSessionRedeemDept = New DataTable()
                dtSessionRedeemProduct = New DataTable() 'W20110216
                dtSessionRedeemProductFromGroup = New DataTable()
                If dtSessionRedeemSummary.Rows.Count <> 0 Then 'Show Dept
                    If FrontUtil.clsUtilData.POSShopProperty("PrintStockOnlyInSession") = STOCKONLYINSESSSION_DISPLAYBYDEFAULTSETTING Then 'Print With Dept 'WI20101115
                        'N20111102
                        dtSessionRedeemDept = GetRedeemDeptSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, FrontUtil.clsUtilData.GetCurrentLangIDForProductDeptName)
                        dtSessionRedeemProduct = GetRedeemProductSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, FrontUtil.clsUtilData.GetCurrentLangIDForProductDeptName, FrontUtil.clsUtilData.GetCurrentLangIDForProductName)
                        ' The redeem detail queries filter on transStatus, the same list as the
                        ' redeem summary, not the stock-only list.
                        dtSessionRedeemProductFromGroup = GetRedeemProductSummaryDeptNotDisplayInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, FrontUtil.clsUtilData.GetCurrentLangIDForProductName)
                    End If
                End If
            Else
                dtSessionRedeemDept = New DataTable()
                dtSessionRedeemProduct = New DataTable() 'W20110216
                dtSessionRedeemProductFromGroup = New DataTable()
            End If

            'WI20110502--Start
            dtTelralixCustomStockOnlySummary = New DataTable()
            Select Case sessionForm
                Case SESSIONFORM_TELRALIX
                    ' Only SESSIONFORM_TELRALIX fills the mapping tables, and only this call's
                    ' False flag separates it from the stock-only variant below.
                    dtTelralixCustomSummary = GetSaleSummaryInSessionFromMappingSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, orderStatus, False)
                    If dtSessionStockOnlySummary.Rows.Count > 0 Then
                        ' Runs only when the stock-only summary has rows. It still passes
                        ' transStatus, and the True flag alone sets it apart from the call above.
                        dtTelralixCustomStockOnlySummary = GetSaleSummaryInSessionFromMappingSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus, orderStatus, True)
                    End If
                Case Else
                    dtTelralixCustomSummary = New DataTable()
            End Select
            'WI20110502--End

            'N20111102
            dtSessionOtherIncome = GetOtherIncomeInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.dtOtherIncomeField, FrontUtil.clsUtilData.POSComputerID, transStatus, False, _sessionFormat.NoDecimalDigitForCalculatePrice)

            If _sessionFormat.PrintQuestionDataInSession = True Then
                ' Filled only when the format asks for question data. The query uses the sale
                ' status list.
                dtSessionQuestionDetail = GetQuestionDefineDataInSession(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, transStatus)
            Else
                dtSessionQuestionDetail = New DataTable()
            End If

            If dtSessionDetail.Rows.Count <> 0 Then
                ' Current-session views always total the unfinished transactions.
                ' All-sessions-in-one-day views do so only when the POS current date equals the
                ' first row's SessionDate, so a past day gives 0, and every other view gives 0.
                Dim bolCalculateTotalPriceForUnFinishTransaction As Boolean
                Select Case displayType
                    Case SessionGlobal.DisplaySessionType.CurrentSession
                        bolCalculateTotalPriceForUnFinishTransaction = True
                    Case SessionGlobal.DisplaySessionType.AllSessionInOneDay
                        If FrontUtil.clsUtilData.POSCurrentDate = dtSessionDetail.Rows(0).Item("SessionDate") Then
                            bolCalculateTotalPriceForUnFinishTransaction = True
                        Else
                            bolCalculateTotalPriceForUnFinishTransaction = False
                        End If
                    Case Else
                        bolCalculateTotalPriceForUnFinishTransaction = False
                End Select
                If bolCalculateTotalPriceForUnFinishTransaction = True Then
                    ' The total is looked up by the formatted session date and the shop ID, not by
                    ' the terminal ID.
                    dclTotalPriceForUnFinishTransaction = GetTotalPriceForUnFinishTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtSessionDetail.Rows(0).Item("SessionDate")), FrontUtil.clsUtilData.POSShopID)
                Else
                    dclTotalPriceForUnFinishTransaction = 0
                End If
            Else
                dclTotalPriceForUnFinishTransaction = 0
            End If
        End If

        ' Runs on both branches, including the all-empty one, after every table above is set. It
        ' receives the sale list and depositStatus, not the void or stock-only lists.
        SetAndGetTotalCashInDrawerDetail(clsVariable, displayType, sessionForm, transStatus, depositStatus)

        ' Runs after every query and after the cash-in-drawer step. The redeem flag is passed
        ' through, and the Sysaria-style formats exit before reaching it.
        DropSessionTempTable(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, FrontUtil.clsUtilData.POSHasRedeemPoint)

        ' Set last on both branches, after the temp tables are dropped.
        bolNotPrintStaffCodeInSession = IsSessionNotPrintStaffCode

    End Sub

End Module
