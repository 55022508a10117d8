' Works out how much cash should be in the drawer for each session and adds payment detail lines
' to the session printout. SetAndGetTotalCashInDrawerDetail rebuilds the module-level
' cashInDrawerDetailList. It uses the session tables the module already holds (dtSessionDetail,
' dtSessionPayType, dtSessionDepositTransaction, dtSessionPayByCM, dtSessionCashOut), or fresh
' per-computer summary queries when several computers are reported separately. The three Insert
' routines read other module-level tables and append formatted lines to _printSessionList through
' InsertDataIntoPrintSessionList, so their lines appear in the order the routines are called. All
' of them read those tables and _sessionFormat directly, so these must be filled before the calls.
Imports clsAdjustFormAndControl
Imports FrontUtil
Imports FrontUtil.clsShowAdvancedSearchForm
Imports FrontUtil.clsUtilData
Imports POSAuthorizeAndMessageModule
Imports POSDBSQLFront
Imports POSFrontReport
Imports POSManagePTTFeature
Imports POSMySQL
Imports POSRedeemPoint
Imports POSTypeClass.clsGlobalVariable
Imports pRoMiSeProgramProperty
Imports pRoMiSeUtil
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Partial Module SessionModule

    ''' <summary>
    ''' Builds one CashInDrawerInSession_Data per reported computer, or a single combined entry, and
    ''' finishes with TotalCashInDrawer and ShortOverAmount on each. The list is replaced at the
    ''' start, so entries from an earlier call are discarded.
    ''' </summary>
    Friend Sub SetAndGetTotalCashInDrawerDetail(ByVal clsVariable As ClassGlobalVariable, ByVal displayType As SessionGlobal.DisplaySessionType, _
            ByVal sessionForm As Integer, ByVal transStatus As String, ByVal depositStatus As String)
        Dim dtCashOutOrderDetail, dtDepositTranSaleMode, dtPayByCreditMoney, dtPayDetailCache As DataTable
        Dim pttQRVoidTransaction As DataTable
        Dim saleModeRow, cashInOutRow As Integer
        Dim dr() As DataRow
        Dim cashInDrawerDetail As New CashInDrawerInSession_Data
        Dim isByEachComputer, hasFirstRow As Boolean
        Dim lanroriaComputerIDList As Integer()
        Dim hasComputerID As Boolean
        Dim i, j, row As Integer
        Dim sessionDateText, pelberaNotIncludeCashOutType As String
        Dim isEndDayRecord As Boolean

        cashInDrawerDetailList = New List(Of CashInDrawerInSession_Data)

        ' The drawer is split by computer only for end-of-day or all-sessions-in-a-day views, and
        ' only when the session format asks for open and close amounts by each computer. It is
        ' never split for the SYSARIA or OISHIBUFFET session forms.
        Select Case displayType
            Case SessionGlobal.DisplaySessionType.EndDay, SessionGlobal.DisplaySessionType.AllSessionInOneDay
                Select Case sessionForm
                    Case SessionGlobal.SESSIONFORM_SYSARIA, SessionGlobal.SESSIONFORM_OISHIBUFFET
                        isByEachComputer = False
                    Case Else
                        If _sessionFormat.PrintCashInDrawerForEndDay = SessionFormat_Data.PrintCashInDrawerForEndDayType.PrintFromOpneAndCloseAmountByEachComputer Then
                            isByEachComputer = True
                        Else
                            isByEachComputer = False
                        End If
                End Select

            Case Else
                isByEachComputer = False
        End Select

        ' In single-entry mode -1 is only a placeholder ID and is never used to filter, because
        ' filtering happens only when the list holds more than one ID.
        If isByEachComputer = False Then
            ReDim lanroriaComputerIDList(0)
            lanroriaComputerIDList(0) = -1
        Else
            ' The empty array grows by one slot per new ComputerID, so IDs keep the order they
            ' first appear in; for example rows with IDs 3, 5, 3 give {3, 5}. Rows with
            ' POSFunction 2 are skipped. If no row qualifies, the list stays empty and no entry is
            ' produced.
            ReDim lanroriaComputerIDList(-1)
            dr = dtSessionDetail.Select("POSFunction NOT IN (2)")
            For i = 0 To dr.Length - 1

                hasComputerID = False
                For j = 0 To lanroriaComputerIDList.Length - 1
                    If dr(i)("ComputerID") = lanroriaComputerIDList(j) Then
                        hasComputerID = True
                        Exit For
                    End If
                Next

                If hasComputerID = False Then
                    ReDim Preserve lanroriaComputerIDList(lanroriaComputerIDList.Length)
                    lanroriaComputerIDList(lanroriaComputerIDList.Length - 1) = CInt(dr(i)("ComputerID"))
                End If
            Next
        End If

        ' Per-computer queries run only when at least two computers were found. With a single
        ' computer the already-loaded session tables are used, as in combined mode, and the empty
        ' tables created below are never read.
        If lanroriaComputerIDList.Length > 1 Then
            dtPayDetailCache = POSSessionSQL.GetPayDetailSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, transStatus, True, _sessionFormat.NoDecimalDigitForCalculatePrice)
            dtDepositTranSaleMode = POSSessionSQL.GetDepositTransactionSummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, depositStatus, True, _sessionFormat.NoDecimalDigitForCalculatePrice)
            dtPayByCreditMoney = POSSessionSQL.GetPayByCreditMoneySummaryInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, True, _sessionFormat.NoDecimalDigitForCalculatePrice)
            ' Cash-in/out types 3 and 4 are passed to the per-computer cash-in/out query as
            ' excluded types.
            pelberaNotIncludeCashOutType = "3, 4"
            dtCashOutOrderDetail = POSSessionSQL.GetCashInOutOrderDetailInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, True, False, pelberaNotIncludeCashOutType, True, _sessionFormat.NoDecimalDigitForCalculatePrice)
            ' The void manual QR payment summary is loaded only when the loyalty feature is on;
            ' otherwise an empty table keeps the void total at zero. The last argument differs
            ' between the per-computer call and the combined call.
            If clsUtilData.POSPTTProperty.HasLoyaltyFeature Then
                pttQRVoidTransaction = POSSessionSQL.PTT_GetSummaryVoidManualQRPaymentInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, True)
            Else
                pttQRVoidTransaction = New DataTable
            End If

        Else
            dtPayDetailCache = New DataTable
            dtDepositTranSaleMode = New DataTable
            dtPayByCreditMoney = New DataTable
            dtCashOutOrderDetail = New DataTable
            If clsUtilData.POSPTTProperty.HasLoyaltyFeature Then
                pttQRVoidTransaction = POSSessionSQL.PTT_GetSummaryVoidManualQRPaymentInSession(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, False)
            Else
                pttQRVoidTransaction = New DataTable
            End If
        End If

        ' Each entry is added to the list before it is filled, so the list order matches
        ' lanroriaComputerIDList. Every amount is reset to zero first because the steps below add
        ' to them.
        For i = 0 To lanroriaComputerIDList.Length - 1

            cashInDrawerDetail = New CashInDrawerInSession_Data
            cashInDrawerDetailList.Add(cashInDrawerDetail)

            cashInDrawerDetail.OpenAmount = 0
            cashInDrawerDetail.CloseAmount = 0

            If isByEachComputer Then
                hasFirstRow = False

                ' Scans every row of dtSessionDetail, including rows with POSFunction 2. The first
                ' row for the computer supplies its name and open amount. Each later match
                ' overwrites the close amount, so the last matching row's close amount is kept.
                For j = 0 To dtSessionDetail.Rows.Count - 1
                    If dtSessionDetail.Rows(j)("ComputerID") = lanroriaComputerIDList(i) Then
                        If hasFirstRow = False Then
                            cashInDrawerDetail.ComputerName = CStr(dtSessionDetail.Rows(j)("ComputerName"))
                            cashInDrawerDetail.OpenAmount = CDec(dtSessionDetail.Rows(j)("OpenSessionAmount"))
                            hasFirstRow = True
                        End If

                        cashInDrawerDetail.CloseAmount = CDec(dtSessionDetail.Rows(j)("CloseSessionAmount"))
                    End If
                Next
            Else
                Select Case displayType
                    Case DisplaySessionType.EndDay, DisplaySessionType.AllSessionInOneDay

                        Select Case sessionForm
                            ' For the MELVILOR form, the first row flagged IsEndDaySession = 1
                            ' decides both amounts and the other rows are ignored. The open amount
                            ' comes from that row, and the close amount from GetMelvilorCashAmount
                            ' for that row's session date and product level.
                            Case SessionGlobal.SESSIONFORM_MELVILOR
                                isEndDayRecord = False
                                For j = 0 To dtSessionDetail.Rows.Count - 1

                                    If dtSessionDetail.Rows(j)("IsEndDaySession") = 1 Then

                                        'ใช้ยอดเปิด และเปิดเงินสด ตามบิลสุดท้ายเลย
                                        cashInDrawerDetail.OpenAmount = CDec(dtSessionDetail.Rows(j)("OpenSessionAmount"))

                                        sessionDateText = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtSessionDetail.Rows(j)("SessionDate"))
                                        cashInDrawerDetail.CloseAmount = POSSessionSQL.GetMelvilorCashAmount(clsVariable.POSDBUtil, clsVariable.POSConn, sessionDateText, dtSessionDetail.Rows(j)("ProductLevelID"))
                                        isEndDayRecord = True
                                        Exit For
                                    End If
                                Next

                                ' Exit Select leaves the sessionForm Select and skips the summing
                                ' loop below, so nothing is added to the end-of-day amounts.
                                If isEndDayRecord Then
                                    Exit Select
                                End If


                                ' Without an end-of-day row, the open and close amounts are sums
                                ' over all session rows; for example two sessions opening with 500
                                ' and 300 give OpenAmount 800.
                                For j = 0 To dtSessionDetail.Rows.Count - 1
                                    cashInDrawerDetail.OpenAmount += CDec(dtSessionDetail.Rows(j)("OpenSessionAmount"))
                                    cashInDrawerDetail.CloseAmount += CDec(dtSessionDetail.Rows(j)("CloseSessionAmount"))
                                Next

                            Case Else

                                For j = 0 To dtSessionDetail.Rows.Count - 1
                                    cashInDrawerDetail.OpenAmount += CDec(dtSessionDetail.Rows(j)("OpenSessionAmount"))
                                    cashInDrawerDetail.CloseAmount += CDec(dtSessionDetail.Rows(j)("CloseSessionAmount"))
                                Next
                        End Select


                    Case Else
                        ' Other display types use only the first session row; with no rows both
                        ' amounts stay zero.
                        If dtSessionDetail.Rows.Count <> 0 Then
                            cashInDrawerDetail.OpenAmount = CDec(dtSessionDetail.Rows(0)("OpenSessionAmount"))
                            cashInDrawerDetail.CloseAmount = CDec(dtSessionDetail.Rows(0)("CloseSessionAmount"))
                        End If
                End Select
            End If

            'ยอดขายสุทธิ
            If lanroriaComputerIDList.Length > 1 Then
                ' In per-computer mode each summary table is narrowed with a ComputerID filter;
                ' otherwise the whole session table is taken.
                dr = dtPayDetailCache.Select("ComputerID = " + lanroriaComputerIDList(i).ToString)
            Else
                dr = dtSessionPayType.Select()
            End If

            cashInDrawerDetail.PayByCash = 0
            For row = 0 To dr.Length - 1
                ' A payment row counts toward cash when its own TypeID is 1 or when
                ' ConvertPayTypeTo maps it to type 1.
                If dr(row)("TypeID") = 1 Or dr(row)("ConvertPayTypeTo") = 1 Then
                    cashInDrawerDetail.PayByCash += (dr(row)("TotalPayPrice"))
                End If
            Next

            'เงินสด
            'ยอดขาย
            cashInDrawerDetail.CashFromDepositSaleMode = 0
            ' Deposit cash is added once for each shop sale-mode row whose SaleMode is 4; with no
            ' such row it stays zero.
            For saleModeRow = 0 To clsUtilData.POSShopSaleModeProperty.Rows.Count - 1

                If clsUtilData.POSShopSaleModeProperty.Rows(saleModeRow)("SaleMode") = 4 Then
                    If lanroriaComputerIDList.Length > 1 Then
                        dr = dtDepositTranSaleMode.Select("ComputerID = " + lanroriaComputerIDList(i).ToString)
                    Else
                        dr = dtSessionDepositTransaction.Select()
                    End If

                    ' Only the first deposit row with TypeID 1 is added, because the loop exits on
                    ' it; later TypeID 1 rows are not counted.
                    For row = 0 To dr.Count - 1
                        If dr(row)("TypeID") = 1 Then
                            cashInDrawerDetail.CashFromDepositSaleMode += (dr(row)("TotalPayPrice"))
                            Exit For
                        End If
                    Next

                End If
            Next

            'สำหรับเติมเครดิต
            cashInDrawerDetail.CashFromCreditMoney = 0
            If lanroriaComputerIDList.Length > 1 Then
                dr = dtPayByCreditMoney.Select("ComputerID = " + lanroriaComputerIDList(i).ToString)
            Else
                dr = dtSessionPayByCM.Select()
            End If
            ' Credit-money top-ups paid with TypeID 1 are summed over every matching row.
            For row = 0 To dr.Count - 1
                If dr(row)("TypeID") = 1 Then
                    cashInDrawerDetail.CashFromCreditMoney += dr(row)("TotalPayPrice")
                End If
            Next

            cashInDrawerDetail.CashInOutAmount = 0
            cashInDrawerDetail.CashInAmount = 0
            cashInDrawerDetail.CashOutAmount = 0
            cashInDrawerDetail.CashOutFromDepositCashAmount = 0
            ' Without the cash-out feature, all four cash-in/out amounts stay at zero.
            If clsUtilData.POSHasCashOutFeature Then
                If lanroriaComputerIDList.Length > 1 Then
                    ' The per-computer cash-in/out table is filtered on SessionComputerID, not
                    ' ComputerID.
                    dr = dtCashOutOrderDetail.Select("SessionComputerID = " + lanroriaComputerIDList(i).ToString)
                Else
                    dr = dtSessionCashOut.Select()
                End If

                For cashInOutRow = 0 To dr.Count - 1
                    ' A null CashMovement or CashOutPrice is written back as 0 into the source
                    ' row, so later readers of the same table see 0 instead of DBNull.
                    If IsDBNull(dr(cashInOutRow)("CashMovement")) Then
                        dr(cashInOutRow)("CashMovement") = 0
                    End If

                    If IsDBNull(dr(cashInOutRow)("CashOutPrice")) Then
                        dr(cashInOutRow)("CashOutPrice") = 0
                    End If

                    ' Type 5 goes to CashOutFromDepositCashAmount whatever its movement. Other
                    ' types go to CashInAmount when CashMovement is 1 and to CashOutAmount
                    ' otherwise; each adds CashMovement times CashOutPrice. For example, movement
                    ' 1 with price 500 adds 500 to CashInAmount, while movement -1 with price 200
                    ' adds -200 to CashOutAmount, which lowers the final total.
                    Select Case dr(cashInOutRow)("CashOutType")
                        Case 5
                            cashInDrawerDetail.CashOutFromDepositCashAmount += (dr(cashInOutRow)("CashMovement") * dr(cashInOutRow)("CashOutPrice"))
                        Case Else
                            If dr(cashInOutRow)("CashMovement") = 1 Then
                                cashInDrawerDetail.CashInAmount += (dr(cashInOutRow)("CashMovement") * dr(cashInOutRow)("CashOutPrice"))
                            Else
                                cashInDrawerDetail.CashOutAmount += (dr(cashInOutRow)("CashMovement") * dr(cashInOutRow)("CashOutPrice"))
                            End If

                    End Select
                Next

            End If


            cashInDrawerDetail.PTTVoidManualQRPayment = 0
            ' An empty void table, as when the loyalty feature is off, leaves
            ' PTTVoidManualQRPayment at zero.
            If pttQRVoidTransaction.Rows.Count <> 0 Then

                If lanroriaComputerIDList.Length > 1 Then
                    dr = pttQRVoidTransaction.Select("ComputerID = " + lanroriaComputerIDList(i).ToString)

                    If dr.Length > 0 Then
                        For row = 0 To dr.Length - 1
                            If IsDBNull(dr(row)("VoidManualQRPaymentAmount")) Then
                                dr(row)("VoidManualQRPaymentAmount") = 0
                            End If

                            ' Every row of the computer is summed, as the branch below sums
                            ' every row.
                            cashInDrawerDetail.PTTVoidManualQRPayment += dr(row)("VoidManualQRPaymentAmount")
                        Next
                    End If
                Else

                    ' A null amount is written back as 0 in the table before it is added.
                    For row = 0 To pttQRVoidTransaction.Rows.Count - 1
                        If IsDBNull(pttQRVoidTransaction.Rows(row)("VoidManualQRPaymentAmount")) Then
                            pttQRVoidTransaction.Rows(row)("VoidManualQRPaymentAmount") = 0
                        End If

                        cashInDrawerDetail.PTTVoidManualQRPayment += pttQRVoidTransaction.Rows(row)("VoidManualQRPaymentAmount")
                    Next

                End If

            End If


        Next

        ' cashInDrawerDetailList
        Dim listitem As CashInDrawerInSession_Data
        ' Totals are derived only after all entries are filled, so each uses that entry's own
        ' amounts.
        For Each listitem In cashInDrawerDetailList
            listitem.CashInOutAmount = listitem.CashInAmount + listitem.CashOutAmount
            ' Cash-out values are added as they are, signed, and voided manual QR payments are
            ' subtracted. Example: open 1000, cash 5000, credit money 200, cash in 300, cash out
            ' -500 and void 100 give CashInOutAmount -200 and TotalCashInDrawer 1000 + 5000 + 200
            ' - 200 - 100 = 5900.
            listitem.TotalCashInDrawer = listitem.OpenAmount + listitem.PayByCash + listitem.CashFromDepositSaleMode + listitem.CashFromCreditMoney + listitem.CashInOutAmount + listitem.CashOutFromDepositCashAmount - listitem.PTTVoidManualQRPayment
            ' Counted as close minus expected: a close of 6000 against 5900 gives 100, and a close
            ' below the expected total gives a negative value.
            listitem.ShortOverAmount = _
                listitem.CloseAmount - listitem.TotalCashInDrawer

        Next
    End Sub

    ''' <summary>
    ''' Prints one line per row of dtSessionPayByCreditCardDetail and also builds per-card-type
    ''' totals. With the loyalty feature on, the summary header comes before the detail lines and no
    ''' per-type totals follow. With it off, the detail lines come first, then the header and one
    ''' total line per type.
    ''' </summary>
    Private Sub InsertPayByCreditCardDetail(ByVal clsVariable As ClassGlobalVariable)
        Dim creditCardTypeList As New ArrayList
        Dim newCreditCardSummay As New CreditcardSummary_Data
        Dim isNewCardType As Boolean
        Dim i As Integer
        Dim sAmount, sPrice, sCreditSummaryType As String

        ' The blank line and the header are printed only when there is at least one row.
        If clsUtilData.POSPTTProperty.HasLoyaltyFeature Then
            If dtSessionPayByCreditCardDetail.Rows.Count > 0 Then
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False)

                sCreditSummaryType = " " + POSLanguageFunction.GetLanguageText(LanguageForm.SESSION_MODULE, LanguageItemForSessionModule.Session_Credit_Summary_Type, _
                    "สรุปเครดิตการ์ดตามประเภท")
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, sCreditSummaryType, "", "", False, False)

            End If
        End If

        ' Grouping compares each row only with the current summary's CCTypeID, which comes from
        ' the last row that started a type. The rows must therefore be ordered by card type to get
        ' one summary per type; a type that reappears after another starts a second summary entry.
        For i = 0 To dtSessionPayByCreditCardDetail.Rows.Count - 1

            If i = 0 Then
                isNewCardType = True
            Else
                If newCreditCardSummay.CreditCardType = dtSessionPayByCreditCardDetail.Rows(i)("CCTypeID") Then
                    isNewCardType = False
                Else
                    isNewCardType = True
                End If
            End If

            If isNewCardType Then
                newCreditCardSummay = New CreditcardSummary_Data
                newCreditCardSummay.CreditCardType = dtSessionPayByCreditCardDetail.Rows(i)("CCTypeID")

                ' add credit type to info
                If Not IsDBNull(dtSessionPayByCreditCardDetail.Rows(i)("CreditCardType")) Then
                    ' A null CreditCardType gives the summary the not-specified language text as
                    ' its name.
                    newCreditCardSummay.CreditCardTypeName = dtSessionPayByCreditCardDetail.Rows(i)("CreditCardType")
                Else
                    newCreditCardSummay.CreditCardTypeName = POSLanguageFunction.GetLanguageText(LanguageForm.SESSION_MODULE, LanguageItemForSessionModule.Session_Did_Not_Specifed, "ไม่ระบุ")
                End If

                newCreditCardSummay.TotalAmount = 0
                newCreditCardSummay.TotalPrice = 0

                creditCardTypeList.Add(newCreditCardSummay)
            End If

            ' insert credit card type and bank line
            sCreditSummaryType = ""

            ' The detail label joins card type and bank name with a space, then trims it. Type
            ' "TypeA" with bank "BankB" gives " - TypeA BankB", bank only gives " - BankB", and
            ' neither gives " - " plus the not-specified text.
            If Not IsDBNull(dtSessionPayByCreditCardDetail.Rows(i)("CreditCardType")) Then
                sCreditSummaryType = dtSessionPayByCreditCardDetail.Rows(i)("CreditCardType")
            End If

            If Not IsDBNull(dtSessionPayByCreditCardDetail.Rows(i)("BankName")) Then
                sCreditSummaryType &= " " & dtSessionPayByCreditCardDetail.Rows(i)("BankName")
            End If

            If Trim(sCreditSummaryType) <> "" Then
                sCreditSummaryType = " - " + Trim(sCreditSummaryType)
            Else
                sCreditSummaryType = " - " + POSLanguageFunction.GetLanguageText(LanguageForm.SESSION_MODULE, LanguageItemForSessionModule.Session_Did_Not_Specifed, "ไม่ระบุ")
            End If

            ' NoCard fills the count column and TotalPrice the amount column; both also accumulate
            ' into the current type's summary.
            sAmount = Format(dtSessionPayByCreditCardDetail.Rows(i)("NoCard"), clsUtilData.StringFormat_Amount)
            sPrice = Format(dtSessionPayByCreditCardDetail.Rows(i)("TotalPrice"), clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, sCreditSummaryType, sPrice, sAmount, False, False)

            newCreditCardSummay.TotalPrice += dtSessionPayByCreditCardDetail.Rows(i)("TotalPrice")
            newCreditCardSummay.TotalAmount += dtSessionPayByCreditCardDetail.Rows(i)("NoCard")
        Next

        ' Per-type totals are printed only without the loyalty feature and only when at least one
        ' row was read.
        If clsUtilData.POSPTTProperty.HasLoyaltyFeature = False Then
            If creditCardTypeList.Count > 0 Then

                sCreditSummaryType = " " + POSLanguageFunction.GetLanguageText(LanguageForm.SESSION_MODULE, LanguageItemForSessionModule.Session_Credit_Summary_Type, _
                    "สรุปเครดิตการ์ดตามประเภท")
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, sCreditSummaryType, "", "", False, False)

                For Each sumCreditCardType As CreditcardSummary_Data In creditCardTypeList
                    sCreditSummaryType = "  - " + sumCreditCardType.CreditCardTypeName

                    sAmount = Format(sumCreditCardType.TotalAmount, clsUtilData.StringFormat_Amount)
                    sPrice = Format(sumCreditCardType.TotalPrice, clsUtilData.StringFormat_Price)
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, sCreditSummaryType, sPrice, sAmount, False, False)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints one line per paid-by staff entry for cash payments. It does this only when the
    ''' session format enables it and the table has rows; otherwise nothing is printed, not even a
    ''' header.
    ''' </summary>
    Private Sub InsertPayByCashByPaidStaff(ByVal clsVariable As ClassGlobalVariable)
        If Not _sessionFormat.PrintPayByCashDetailByPaidStaff Then
            Exit Sub
        End If

        If dtSessionPayByCashDetailByPaidStaff.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim creditCardTypeList As New ArrayList
        Dim newCreditCardSummay As New CreditcardSummary_Data

        Dim i As Integer
        Dim sAmount, sPrice, sStaffText As String

        ' Each label is " - " plus the staff code and first name, trimmed; for example code "S01"
        ' and name "NameA" give " - S01 NameA". With both null, the not-specified language text is
        ' used.
        For i = 0 To dtSessionPayByCashDetailByPaidStaff.Rows.Count - 1
            sStaffText = ""

            If Not IsDBNull(dtSessionPayByCashDetailByPaidStaff.Rows(i)("StaffCode")) Then
                sStaffText = dtSessionPayByCashDetailByPaidStaff.Rows(i)("StaffCode")
            End If

            If Not IsDBNull(dtSessionPayByCashDetailByPaidStaff.Rows(i)("StaffFirstName")) Then
                sStaffText &= " " & dtSessionPayByCashDetailByPaidStaff.Rows(i)("StaffFirstName")
            End If

            If Trim(sStaffText) <> "" Then
                sStaffText = " - " + Trim(sStaffText)
            Else
                sStaffText = " - " + POSLanguageFunction.GetLanguageText(LanguageForm.SESSION_MODULE, LanguageItemForSessionModule.Session_Did_Not_Specifed, "ไม่ระบุ")
            End If

            ' NoReceipt fills the count column and TotalPrice the amount column of the
            ' three-column line.
            sAmount = Format(dtSessionPayByCashDetailByPaidStaff.Rows(i)("NoReceipt"), clsUtilData.StringFormat_Amount)
            sPrice = Format(dtSessionPayByCashDetailByPaidStaff.Rows(i)("TotalPrice"), clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, sStaffText, sPrice, sAmount, False, False)
        Next


    End Sub

    ''' <summary>
    ''' Prints the payment notes of one pay type, one left/right line per note with the payer name
    ''' and amount. It prints nothing when the session has no notes at all or none for that pay
    ''' type.
    ''' </summary>
    Private Sub InsertPaymentNoteInSession(ByVal clsVariable As ClassGlobalVariable, _
      ByVal payTypeID As Integer)

        If dtSessionAllPaymentNote.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim dr() As DataRow
        Dim row As Integer
        Dim sPaidBy, sPrice As String

        ' The filter is built from payTypeID, so only notes whose PayTypeID equals it are printed.
        dr = dtSessionAllPaymentNote.Select("PayTypeID = " + payTypeID.ToString)
        For row = 0 To dr.Length - 1
            ' A null PaidByName is written back as an empty string in the table, so the line shows
            ' " -" with no name, followed by the amount.
            If IsDBNull(dr(row)("PaidByName")) Then
                dr(row)("PaidByName") = ""
            End If
            sPaidBy = " -" & dr(row)("PaidByName")
            sPrice = Format(dr(row)("Amount"), clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, sPaidBy, sPrice, "", False, False)
        Next

    End Sub

End Module
