Imports System.Data.SqlClient
Imports System.Data
Imports FrontUtil
Imports pRoMiSeProgramProperty
Imports pRoMiSeUtil.pRoMiSeUtil

Partial Module SessionModule
    ''' <summary>
    ''' Fills SessionGlobal._printSessionList for one session or day view. displayType chooses the
    ''' section caption, whether cash-in-drawer and short/over lines appear, and whether earlier
    ''' shifts of the day are appended. viewByStaff, sessionStaff, viewAccountType,
    ''' saleStockOnlyType and isDisplayOnlySpecificPayType are passed on to helpers and are not read
    ''' directly by the default layout. sessionDate reaches only the special-form and cash-only
    ''' builders.
    ''' </summary>
    Friend Sub PrepareSessionListForThisSession(ByVal clsVariable As ClassGlobalVariable, ByVal sessionDate As String, ByVal viewByStaff As POSTypeClass.Data_StaffDetail, _
                                                ByVal sessionStaff As POSTypeClass.Data_StaffDetail, ByVal viewAccountType As ViewReceiptAccountType, _
                                                ByVal displayType As SessionGlobal.DisplaySessionType, ByVal saleStockOnlyType As DisplaySaleAndStockOnlyType, ByVal isDisplayOnlySpecificPayType As Boolean)

        ' Form types 3 and 4 are built entirely by SessionSysariaModule. The exit comes before
        ' _printSessionList is replaced, so this method does not touch the list for those forms.
        Dim currentSessionFormType As Integer = SessionFormForDisplay(clsVariable, displayType)
        Select Case currentSessionFormType
            Case SESSIONFORM_SYSARIA, SESSIONFORM_OISHIBUFFET
                Call SessionSysariaModule.PrepareSessionListForThisSessionSysariaForm(clsVariable, sessionDate, currentSessionFormType, viewByStaff, sessionStaff, viewAccountType, displayType)
                Exit Sub

        End Select

        ' A new list replaces whatever an earlier call left behind. When dtSessionDetail has no
        ' rows, the caller therefore gets an empty list rather than stale lines from a previous
        ' report.
        SessionGlobal._printSessionList = New List(Of PrintSession_Data)
        ' The exit comes before the header is inserted, so an empty detail table yields a list
        ' with zero lines.
        If SessionGlobal.dtSessionDetail.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim lineText, lineText2, lineText3 As String
        Dim blnNeedToPrintCurrentCustomer As Boolean
        Dim dclTotalReceipt, dclTotalReceiptVAT, dclTotalSpecialDisc, dclTempAmount, dclTotalPricePerShop, dclTotalPayPrice, dclTotalSpecialDiscOther As Decimal
        Dim dclManualRounded, dclTotalManualRounded, dclServiceCharge, dclServiceChargeVAT, dclExcludeVAT, dclTotalExcludeVat, dclExemptVAT As Decimal
        Dim dclTotalIncome, dclTotalIncomeVAT, dclTotalCashInOut, dclTotalTSCPurse, dclTotalTSCEcoupon As Decimal
        Dim dclTotalCashAmount, dclTotalTranferAmount As Decimal
        Dim blnDisplayAllowance As Boolean
        Dim intShopID, intSaleMode As Integer
        Dim aryTempSummarySaleMode() As SessionSummary
        Dim blnAutoPrintSaleMap As Boolean
        Dim enmPrintDiffAmount As SessionGlobal.PrintDiffAmountType
        Dim drWork() As DataRow
        Dim blnDisplayCashAndOther As Boolean
        Dim blnDisplayCashAndTransfer As Boolean

        ' The cash-detail-only form has its own builder. Both display-type branches call it with
        ' the same arguments and then leave, so nothing below runs, and the list holds only what
        ' that builder adds after the reset above.
        Select Case currentSessionFormType
            Case SESSIONFORM_CASHDETAILONLY
                Select Case displayType
                    Case SessionGlobal.DisplaySessionType.CurrentSession, SessionGlobal.DisplaySessionType.CloseSession
                        Call PrepareSessionListForThisSessionForCashAmountOnly(clsVariable, sessionDate, viewByStaff, sessionStaff, viewAccountType, displayType, saleStockOnlyType)
                        Exit Sub
                    Case Else
                        Call PrepareSessionListForThisSessionForCashAmountOnly(clsVariable, sessionDate, viewByStaff, sessionStaff, viewAccountType, displayType, saleStockOnlyType)
                        Exit Sub
                End Select
        End Select

        Dim i, j As Short
        Dim IntPercentOtherDisc, intNextIndex, intMod, intType As Integer
        Dim dclTotalAmount, dclTotalCashDrawerDetail, dclTotalPayCash, dclSubTotalPayCash, dclTotalDepositCash, dclTotalCash As Decimal
        Dim dclTotalPTTVoidQRPayment As Decimal

        ' Header and receipt-number lines go in first. Every later section appends after them, so
        ' the order of calls in this method is the order of lines on the printout.
        Call InsertSessionHeaderAndReceiptNumberIntoList(clsVariable, viewByStaff, sessionStaff, viewAccountType, displayType, saleStockOnlyType, isDisplayOnlySpecificPayType)

        '''*/ Start Column 2
        Dim intOldSaleMode As Integer = -100
        ' -100 marks "no shop or sale mode seen yet". Real ShopID and SaleMode values must differ
        ' from it, or the first group's heading and closing summary logic would be skipped or
        ' misfired.
        Dim intOldShopID As Integer = -100
        Dim blnPrintUL As Boolean
        ' ReDim to -1 gives a zero-length array. Each new sale mode grows it by one, so its length
        ' equals the number of sale modes seen so far in the current shop.
        ReDim aryTempSummarySaleMode(-1)
        dclTotalAmount = 0
        lineText = ""
        ' Rows are grouped by comparing each row with the one before it, so dtSummarySession must
        ' be ordered by ShopID and then SaleMode. A shop or sale mode whose rows were split apart
        ' would get a second heading and a second summary.
        For i = 0 To SessionGlobal.dtSummarySession.Rows.Count - 1
            '''Check ShopID
            If intOldShopID <> SessionGlobal.dtSummarySession.Rows(i)("ShopID") Then
                ' The previous shop is closed before the next shop's heading is printed. This is
                ' skipped for the first row, when no shop is open yet.
                If intOldShopID <> -100 Then
                    ' blnPrintUL chooses between a per-sale-mode closing summary and a combined
                    ' group summary. Example: under
                    ' DisplayByEachSaleModeAndPrintGroupForAllSaleMode, a shop with two sale modes
                    ' has an array length of 2, so blnPrintUL becomes False and
                    ' InsertProductGroupSummaryForAllSaleMode runs for that shop. With one sale
                    ' mode it stays True and no combined summary is added.
                    Select Case SessionGlobal._sessionFormat.DisplaySessionProductType
                        Case SessionFormat_Data.DisplaySessionProduct.DisplayByEachSaleModeAndPrintGroupForAllSaleMode
                            If aryTempSummarySaleMode.Length > 1 Then
                                blnPrintUL = False
                            Else
                                blnPrintUL = True
                            End If
                        Case SessionFormat_Data.DisplaySessionProduct.DisplayByGroupAllSaleMode
                            blnPrintUL = False
                        Case Else
                            blnPrintUL = True
                    End Select
                    ' InsertSaleModeSummary receives the last sale mode and the whole array for
                    ' the shop, and returns an amount that is added to dclTotalAmount.
                    dclTotalAmount += InsertSaleModeSummary(clsVariable, intOldSaleMode, aryTempSummarySaleMode, blnPrintUL, "") 'on 8/22/2012

                    ' The combined product-group summary covers every sale mode of intOldShopID
                    ' and is read from dtSummarySession by shop id, not from the array.
                    If blnPrintUL = False Then
                        Call InsertProductGroupSummaryForAllSaleMode(clsVariable, intOldShopID, SessionGlobal.dtSummarySession)
                    End If

                End If
                ' Shop heading in the form code:name, printed once for each contiguous run of rows
                ' with the same ShopID.
                lineText = SessionGlobal.dtSummarySession.Rows(i)("ShopCode") & ":" & SessionGlobal.dtSummarySession.Rows(i)("ShopName")
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, lineText, , , True, True)
                intOldShopID = SessionGlobal.dtSummarySession.Rows(i)("ShopID")
                ' Resetting to the sentinel makes the next check open a new sale mode in the new
                ' shop. It also keeps the old shop's last sale mode from being summarised a second
                ' time, since that was done above.
                intOldSaleMode = -100

                ReDim aryTempSummarySaleMode(-1)
            End If

            ' On a change of sale mode inside the same shop, the previous mode's summary is closed
            ' with blnPrintUL False and followed by a blank line. For the first mode of a shop,
            ' the sentinel skips this step.
            If SessionGlobal.dtSummarySession.Rows(i)("SaleMode") <> intOldSaleMode Then
                If intOldSaleMode <> -100 Then
                    dclTotalAmount += InsertSaleModeSummary(clsVariable, intOldSaleMode, aryTempSummarySaleMode, False, "")
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
                End If

                ' ReDim Preserve keeps the summaries already collected and adds one slot. For
                ' example, length 1 becomes 2, and the new SessionSummary goes at index 1.
                ReDim Preserve aryTempSummarySaleMode(aryTempSummarySaleMode.Length)
                aryTempSummarySaleMode(aryTempSummarySaleMode.Length - 1) = New SessionSummary()
                intOldSaleMode = SessionGlobal.dtSummarySession.Rows(i)("SaleMode")
                aryTempSummarySaleMode(aryTempSummarySaleMode.Length - 1).SaleMode = intOldSaleMode

                ' Sale mode heading. An empty text from ReturnSaleModeText suppresses the heading,
                ' but the mode still gets its own slot and its totals.
                lineText = ReturnSaleModeText(clsVariable, intOldSaleMode, False)
                If lineText <> "" Then
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, lineText, , , True, False)
                End If

            End If
            ' Each row adds its amount, sale price and discount to the last array slot. That slot
            ' is always the current sale mode, because a slot is added whenever the mode changes.
            aryTempSummarySaleMode(aryTempSummarySaleMode.Length - 1).SummaryAmount += SessionGlobal.dtSummarySession.Rows(i)("TotalAmount")
            aryTempSummarySaleMode(aryTempSummarySaleMode.Length - 1).SummaryPrice += SessionGlobal.dtSummarySession.Rows(i)("TotalSalePrice")
            aryTempSummarySaleMode(aryTempSummarySaleMode.Length - 1).SummaryDiscount += SessionGlobal.dtSummarySession.Rows(i)("TotalDiscount")

            ' The department and product breakdown for this row follows the heading, keyed by the
            ' row's SaleMode. The last argument is False here, while the redeem section below
            ' passes True.
            Call InsertSessionSummaryByDeptGroup("SaleMode", SessionGlobal.dtSummarySession.Rows(i)("SaleMode"), SessionGlobal.dtSummarySession.Rows(i), _
                SessionGlobal.dtSessionDept, SessionGlobal.dtSessionProduct, SessionGlobal.dtSessionProductFromGroup, False)

        Next
        ' The loop closes a shop only when the next shop begins, so the last shop is closed here
        ' with the same blnPrintUL rules. When dtSummarySession is empty, the sentinel is still
        ' -100 and no summary is printed.
        If intOldShopID <> -100 Then
            Select Case SessionGlobal._sessionFormat.DisplaySessionProductType
                Case SessionFormat_Data.DisplaySessionProduct.DisplayByEachSaleModeAndPrintGroupForAllSaleMode
                    If aryTempSummarySaleMode.Length > 1 Then
                        blnPrintUL = False
                    Else
                        blnPrintUL = True
                    End If
                Case SessionFormat_Data.DisplaySessionProduct.DisplayByGroupAllSaleMode
                    blnPrintUL = False
                Case Else
                    blnPrintUL = True
            End Select
            dclTotalAmount += InsertSaleModeSummary(clsVariable, intOldSaleMode, aryTempSummarySaleMode, blnPrintUL, "") 'on 8/22/2012

            If blnPrintUL = False Then
                Call InsertProductGroupSummaryForAllSaleMode(clsVariable, intOldShopID, SessionGlobal.dtSummarySession)
            End If

        End If


        ' NotPrintPaymentDetailAndShopSummary suppresses the summary lines throughout this method.
        ' The totals are still computed, because lines such as Total Sale and the rounding
        ' difference are printed regardless.
        If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType <> SessionFormat_Data.SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary Then
            '''*/ Add blank line
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
        End If

        'on 8/22/2012
        If SessionGlobal.dtSummarySessionOther.Rows.Count > 0 Then
            ' dclTotalReceipt is passed here while still zero, before any shop total has been
            ' added to it.
            InsertSessionOtherProductDetail(clsVariable, dclTotalReceipt)
        End If

        ' The extra group summary is added only for the SESSIONFORM_TELRALIX form.
        If currentSessionFormType = SESSIONFORM_TELRALIX Then
            Call InsertSessionSummaryGroupForTelralix(clsVariable)
        End If

        ' Heading caption: Daily Summary for all sessions in one day, End Day for end of day, and
        ' Shift Close for every other display type.
        Select Case displayType
            Case SessionGlobal.DisplaySessionType.AllSessionInOneDay
                lineText = POSLanguageFunction.GetLanguageText(27, 15, "Daily Summary") 'Daily Summary
            Case SessionGlobal.DisplaySessionType.EndDay
                lineText = POSLanguageFunction.GetLanguageText(27, 16, "End Day") 'End Day
            Case Else
                lineText = POSLanguageFunction.GetLanguageText(27, 17, "Shift Close") 'Shift Close
        End Select

        If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType <> SessionFormat_Data.SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary Then
            ' For CloseSession the caption is passed in the fifth argument instead of the third,
            ' so InsertDataIntoPrintSessionList receives it in a different slot than for other
            ' display types.
            If displayType = SessionGlobal.DisplaySessionType.CloseSession Then
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_AccrossPage, , , lineText, True, True)
            Else
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_AccrossPage, lineText, , , True, True)
            End If
        End If

        ' dclTotalReceipt starts as the sum of every shop's TotalSalePrice and grows whether or
        ' not the shop lines are printed. Example: shops at 1200 and 800 give 2000 before
        ' discounts.
        For i = 0 To SessionGlobal.dtSessionShop.Rows.Count - 1
            If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType <> SessionFormat_Data.SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary Then
                lineText = SessionGlobal.dtSessionShop.Rows(i)("ShopCode") & ":" & SessionGlobal.dtSessionShop.Rows(i)("ShopName")
                lineText2 = Format(SessionGlobal.dtSessionShop.Rows(i)("TotalSalePrice"), clsUtilData.StringFormat_Price)
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
            End If
            dclTotalReceipt += SessionGlobal.dtSessionShop.Rows(i)("TotalSalePrice")
        Next

        'On 8/22/2012
        If SessionGlobal.dtSummarySessionOther.Rows.Count > 0 Then
            ' dtSummarySessionOther prices are summed into dclTotalPricePerShop, skipping DBNull,
            ' and shown on one line only when the sum is positive. This sum is not added to
            ' dclTotalReceipt, and dclTotalPricePerShop is reset before the pay-type comparison
            ' below.
            For i = 0 To SessionGlobal.dtSummarySessionOther.Rows.Count - 1
                If Not IsDBNull(SessionGlobal.dtSummarySessionOther.Rows(i)("TotalSalePrice")) Then
                    dclTotalPricePerShop += SessionGlobal.dtSummarySessionOther.Rows(i)("TotalSalePrice")
                End If

            Next

            If dclTotalPricePerShop > 0 Then
                If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType <> SessionFormat_Data.SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary Then
                    lineText = POSLanguageFunction.GetLanguageText(27, 18, "อื่น ๆ (นอกรายการ)") 'อื่น ๆ (นอกรายการ)
                    lineText2 = Format(dclTotalPricePerShop, clsUtilData.StringFormat_Price)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                End If
            End If
        End If

        '''*/ Start Summary Total Special Disc
        dclTotalSpecialDisc = 0
        ' Each discount column is added to dclTotalSpecialDisc and subtracted from dclTotalReceipt
        ' only when it is non-null and above zero, so negative values are ignored. Example:
        ' PricePromotionDiscount 50 and VoucherDiscount 20 take 2000 down to 1930, with 70 counted
        ' as discount.
        If Not IsDBNull(SessionGlobal.dtSessionDiscountDetail.Rows(0)("PricePromotionDiscount")) Then
            If SessionGlobal.dtSessionDiscountDetail.Rows(0)("PricePromotionDiscount") > 0 Then
                dclTotalReceipt -= SessionGlobal.dtSessionDiscountDetail.Rows(0)("PricePromotionDiscount") 'on 7/29/2010
                dclTotalSpecialDisc += SessionGlobal.dtSessionDiscountDetail.Rows(0)("PricePromotionDiscount")
            End If
        End If
        If Not IsDBNull(SessionGlobal.dtSessionDiscountDetail.Rows(0)("VoucherDiscount")) Then
            If SessionGlobal.dtSessionDiscountDetail.Rows(0)("VoucherDiscount") > 0 Then
                dclTotalReceipt -= SessionGlobal.dtSessionDiscountDetail.Rows(0)("VoucherDiscount") 'on 12/8/2009
                dclTotalSpecialDisc += SessionGlobal.dtSessionDiscountDetail.Rows(0)("VoucherDiscount")
            End If
        End If
        If Not IsDBNull(SessionGlobal.dtSessionDiscountDetail.Rows(0)("MemberDiscount")) Then
            If SessionGlobal.dtSessionDiscountDetail.Rows(0)("MemberDiscount") > 0 Then
                dclTotalReceipt -= SessionGlobal.dtSessionDiscountDetail.Rows(0)("MemberDiscount") 'on 7/29/2010
                dclTotalSpecialDisc += SessionGlobal.dtSessionDiscountDetail.Rows(0)("MemberDiscount")
            End If
        End If
        If Not IsDBNull(SessionGlobal.dtSessionDiscountDetail.Rows(0)("StaffDiscount")) Then
            If SessionGlobal.dtSessionDiscountDetail.Rows(0)("StaffDiscount") > 0 Then
                dclTotalReceipt -= SessionGlobal.dtSessionDiscountDetail.Rows(0)("StaffDiscount") 'on 7/29/2010
                dclTotalSpecialDisc += SessionGlobal.dtSessionDiscountDetail.Rows(0)("StaffDiscount")
            End If
        End If

        If Not IsDBNull(SessionGlobal.dtSessionDiscountDetail.Rows(0)("CouponDiscount")) Then
            If SessionGlobal.dtSessionDiscountDetail.Rows(0)("CouponDiscount") > 0 Then
                dclTotalReceipt -= SessionGlobal.dtSessionDiscountDetail.Rows(0)("CouponDiscount") 'on 7/29/2010
                dclTotalSpecialDisc += SessionGlobal.dtSessionDiscountDetail.Rows(0)("CouponDiscount")
            End If
        End If

        ' dclTempAmount is reused as a scratch accumulator for the "other" discounts. The
        ' plain assignment restarts it, and a zero or negative value sets it to 0. If
        ' OtherPercentDiscount is DBNull, it keeps its current value, which is still zero at this
        ' point.
        If Not IsDBNull(SessionGlobal.dtSessionDiscountDetail.Rows(0)("OtherPercentDiscount")) Then
            If SessionGlobal.dtSessionDiscountDetail.Rows(0)("OtherPercentDiscount") > 0 Then
                dclTempAmount = SessionGlobal.dtSessionDiscountDetail.Rows(0)("OtherPercentDiscount")
            Else
                dclTempAmount = 0
            End If

        End If
        ' EachProductOtherDiscount is added on top of whatever the percent discount left in
        ' dclTempAmount.
        If Not IsDBNull(SessionGlobal.dtSessionDiscountDetail.Rows(0)("EachProductOtherDiscount")) Then
            If SessionGlobal.dtSessionDiscountDetail.Rows(0)("EachProductOtherDiscount") > 0 Then
                dclTempAmount += SessionGlobal.dtSessionDiscountDetail.Rows(0)("EachProductOtherDiscount") 'on 12/8/2009
            End If
        End If
        'on 8/15/2012
        If Not IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("OtherAmountDiscount")) Then
            If SessionGlobal.dtSessionTransSummary.Rows(0)("OtherAmountDiscount") > 0 Then
                dclTempAmount += SessionGlobal.dtSessionTransSummary.Rows(0)("OtherAmountDiscount")
            End If
        End If
        'on 8/15/2012
        If dclTempAmount > 0 Then
            dclTotalReceipt += -dclTempAmount
        End If

        ' dclTempAmount cannot be negative at this point, because every part entered it only when
        ' positive. Adding it unconditionally therefore matches the guarded subtraction above.
        dclTotalSpecialDisc += dclTempAmount

        ' The Discount line shows all special and other discounts together. Sub Total shows
        ' dclTotalReceipt after they are removed; with the examples above, 2000 - 70 - 45 = 1885.
        If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType <> SessionFormat_Data.SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary Then
            lineText = POSLanguageFunction.GetLanguageText(27, 149, "Discount") ' Discount
            lineText2 = Format(dclTotalSpecialDisc, clsUtilData.StringFormat_Price)
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)

            'sub total
            lineText = POSLanguageFunction.GetLanguageText(27, 134, "Sub Total") 'sub total
            lineText2 = Format(dclTotalReceipt, clsUtilData.StringFormat_Price)
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)

        End If

        ' The two layouts split the same charges differently. Example: ServiceCharge 100,
        ' ServiceChargeVAT 7, ExcludeVAT 0, and one income of 50 with IncomeVAT 3.5. With type 2
        ' the lines read 100, 50 and Exclude VAT 10.5; otherwise they read 107 and 53.5. Both add
        ' 160.5 to dclTotalReceipt.
        Select Case clsUtilData.POSShopProperty("DisplayReceiptVATableType")
            Case 2
                ' In this layout ServiceCharge is shown and added without its VAT, which goes into
                ' the combined Exclude VAT line below. A DBNull leaves it at zero, which prints
                ' nothing.
                If Not IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge")) Then
                    dclServiceCharge = SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge")
                End If
                If dclServiceCharge > 0 Then
                    If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType <> SessionFormat_Data.SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary Then
                        lineText = POSLanguageFunction.GetLanguageText(27, 25, "Service charge") 'Service charge
                        lineText2 = Format(dclServiceCharge, clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                    End If
                    dclTotalReceipt += dclServiceCharge
                End If

                '''*/ Calculate the Other Income
                Dim dclTotalIncomeExcludeVAT As Decimal = 0
                Dim dclTotalIncomeVatable As Decimal = 0
                ' Each other-income row is printed net (Income) with its count. Income goes into
                ' dclTotalReceipt, while IncomeVAT is held back for the Exclude VAT line.
                For i = 0 To SessionGlobal.dtSessionOtherIncome.Rows.Count - 1
                    If IsDBNull(SessionGlobal.dtSessionOtherIncome.Rows(i)("DisplayName")) Then
                        ' A DBNull DisplayName is replaced with an empty string in the shared
                        ' table itself. This lets the String assignment below succeed, and later
                        ' readers of the table see the empty string.
                        SessionGlobal.dtSessionOtherIncome.Rows(i)("DisplayName") = ""
                    End If
                    '''*/ Print on Summary detail
                    If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType <> SessionFormat_Data.SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary Then
                        lineText = SessionGlobal.dtSessionOtherIncome.Rows(i)("DisplayName")
                        lineText2 = Format(SessionGlobal.dtSessionOtherIncome.Rows(i)("IncomeCount"), clsUtilData.StringFormat_Amount)
                        lineText3 = Format(SessionGlobal.dtSessionOtherIncome.Rows(i)("Income"), clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, lineText, lineText3, lineText2)
                    End If
                    dclTotalIncomeExcludeVAT += SessionGlobal.dtSessionOtherIncome.Rows(i)("Income")
                    dclTotalIncomeVatable += SessionGlobal.dtSessionOtherIncome.Rows(i)("IncomeVAT")
                Next
                dclTotalReceipt += dclTotalIncomeExcludeVAT

                '''*/ Add service charge VAT and other income to total of Exclude VAT
                Dim dclTotalExcludeVATFinal As Decimal = 0
                ' dclTotalExcludeVATFinal adds up ServiceChargeVAT, the transaction ExcludeVAT and
                ' all IncomeVAT. The two summary columns count as zero when DBNull.
                If Not IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceChargeVAT")) Then
                    dclTotalExcludeVATFinal = SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceChargeVAT")
                End If
                '''*/ Add Transaction's exclude VAT
                If Not IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ExcludeVAT")) Then
                    dclTotalExcludeVATFinal += SessionGlobal.dtSessionTransSummary.Rows(0)("ExcludeVAT")
                End If
                dclTotalExcludeVATFinal += dclTotalIncomeVatable

                ' The combined figure is printed and added only when positive; zero or a negative
                ' sum leaves dclTotalReceipt unchanged.
                If dclTotalExcludeVATFinal > 0 Then
                    '''*/ Print Exclude VAT amount
                    If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType <> SessionFormat_Data.SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary Then
                        lineText = POSLanguageFunction.GetLanguageText(27, 26, "Exclude VAT") 'Exclude VAT
                        lineText2 = Format(dclTotalExcludeVATFinal, clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                    End If
                    dclTotalReceipt += dclTotalExcludeVATFinal
                End If

            Case Else

                ' Here the service charge and its VAT are shown as one amount, for example 100 + 7
                ' = 107, which is added to the total only when positive.
                If Not IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge")) Then
                    dclServiceCharge = SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceCharge")
                End If
                If Not IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceChargeVAT")) Then
                    dclServiceCharge += SessionGlobal.dtSessionTransSummary.Rows(0)("ServiceChargeVAT")
                End If

                If dclServiceCharge > 0 Then
                    '''*/ Print Service charge amount
                    If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType <> SessionFormat_Data.SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary Then
                        lineText = POSLanguageFunction.GetLanguageText(27, 25, "Service charge") 'Service charge
                        lineText2 = Format(dclServiceCharge, clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                    End If
                    dclTotalReceipt += dclServiceCharge
                End If

                '''*/ Calculate the Other Income
                dclTotalIncome = 0
                dclTotalIncomeVAT = 0
                ' Other income is shown gross (Income + IncomeVAT) per row, and the gross sum is
                ' added to dclTotalReceipt after the loop.
                For i = 0 To SessionGlobal.dtSessionOtherIncome.Rows.Count - 1
                    If IsDBNull(SessionGlobal.dtSessionOtherIncome.Rows(i)("DisplayName")) Then
                        SessionGlobal.dtSessionOtherIncome.Rows(i)("DisplayName") = ""
                    End If
                    '''*/ Print on Summary detail
                    If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType <> SessionFormat_Data.SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary Then
                        lineText = SessionGlobal.dtSessionOtherIncome.Rows(i)("DisplayName")
                        lineText2 = Format(SessionGlobal.dtSessionOtherIncome.Rows(i)("IncomeCount"), clsUtilData.StringFormat_Amount)
                        lineText3 = Format(SessionGlobal.dtSessionOtherIncome.Rows(i)("Income") + SessionGlobal.dtSessionOtherIncome.Rows(i)("IncomeVAT"), clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, lineText, lineText3, lineText2)
                    End If
                    dclTotalIncome += SessionGlobal.dtSessionOtherIncome.Rows(i)("Income")
                    dclTotalIncomeVAT += SessionGlobal.dtSessionOtherIncome.Rows(i)("IncomeVAT")
                Next
                dclTotalReceipt += (dclTotalIncome + dclTotalIncomeVAT)
                '''*/ Add Transaction's exclude VAT
                'on 7/29/2010
                If Not IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("ExcludeVAT")) Then
                    If SessionGlobal.dtSessionTransSummary.Rows(0)("ExcludeVAT") > 0 Then
                        dclExcludeVAT = SessionGlobal.dtSessionTransSummary.Rows(0)("ExcludeVAT")
                        If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType <> SessionFormat_Data.SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary Then
                            lineText = POSLanguageFunction.GetLanguageText(27, 26, "Exclude VAT") 'Exclude VAT
                            lineText2 = Format(dclExcludeVAT, clsUtilData.StringFormat_Price)
                            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                        End If
                        dclTotalReceipt += dclExcludeVAT
                    End If
                End If

        End Select

        '''*/ Check Transaction Exempt VAT
        If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionExemptVAT")) Then
            ' A DBNull exempt amount is written back as 0 into the shared row, so the read below
            ' and any later reader get a number.
            SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionExemptVAT") = 0
        End If
        dclExemptVAT = SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionExemptVAT")
        ' Exempt VAT is printed as a negative figure and subtracted. For example, 40 exempt shows
        ' -40.00 and lowers the total by 40. A zero amount prints nothing.
        If dclExemptVAT <> 0 Then
            If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType <> SessionFormat_Data.SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary Then
                lineText = POSLanguageFunction.GetLanguageText(27, 152, "Exempt VAT") 'Exempt VAT
                lineText2 = Format(dclExemptVAT * -1, clsUtilData.StringFormat_Price)
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
            End If
            dclTotalReceipt -= dclExemptVAT
        End If

        '''*/ Add Last blank line
        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)

        ' Total Sale is printed even when the summary block is suppressed, using the same trailing
        ' True flag as the other total lines.
        lineText = POSLanguageFunction.GetLanguageText(27, 27, "Total Sale") 'Total Sale
        lineText2 = Format(dclTotalReceipt, clsUtilData.StringFormat_Price)
        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)

        ' dclTotalPricePerShop is reused: it is cleared of the other-products sum and refilled
        ' with the TotalPayPrice of every pay type.
        dclTotalPricePerShop = 0
        For i = 0 To SessionGlobal.dtSessionPayType.Rows.Count - 1
            dclTotalPricePerShop += SessionGlobal.dtSessionPayType.Rows(i)("TotalPayPrice")
        Next
        ' Example: Total Sale 1885.00 against pay types summing to 1885.25 prints a difference of
        ' 0.25 and a grand total of 1885.25. When the two match, neither line appears.
        If dclTotalReceipt <> dclTotalPricePerShop Then
            lineText = POSLanguageFunction.GetLanguageText(27, 28, "ยอดจากการปัดเศษ") 'ยอดจากการปัดเศษ
            lineText2 = Format(dclTotalPricePerShop - dclTotalReceipt, clsUtilData.StringFormat_Price)
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
            lineText = POSLanguageFunction.GetLanguageText(27, 29, "ยอดรวมทั้งหมด") 'ยอดรวมทั้งหมด
            lineText2 = Format(dclTotalPricePerShop, clsUtilData.StringFormat_Price)
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
        End If
        'modify on 20111124 - hide VAT informtion
        If ProgramPropertyFunction.GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 77, 0) = 0 Then
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVAT")) Then
                SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVAT") = 0
            End If
            If IsDBNull(SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVATable")) Then
                SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVATable") = 0
            End If
            dclTempAmount = SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVATable") - SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVAT")
            lineText = POSLanguageFunction.GetLanguageText(27, 30, "Sale Before VAT") 'Sale Before VAT
            lineText2 = Format(dclTempAmount, clsUtilData.StringFormat_Price)
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
            lineText = POSLanguageFunction.GetLanguageText(27, 31, "Total VAT") 'Total VAT
            lineText2 = Format(SessionGlobal.dtSessionTransSummary.Rows(0)("TransactionVAT"), clsUtilData.StringFormat_Price)
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
        End If

        ' Deposit receipts and credit-money receipts are each printed only when their sum is
        ' non-zero. dclTempAmount is reused as scratch for both.
        dclTempAmount = 0
        ' The sum may be negative. Only an exact zero hides the line.
        For i = 0 To SessionGlobal.dtSessionDepositTransaction.Rows.Count - 1
            dclTempAmount += SessionGlobal.dtSessionDepositTransaction.Rows(i)("TotalPayPrice")
        Next
        If dclTempAmount <> 0 Then
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
            lineText = POSLanguageFunction.GetLanguageText(27, 32, "รับเงินจากการมัดจำ") 'รับเงินจากการมัดจำ
            lineText2 = Format(dclTempAmount, clsUtilData.StringFormat_Price)
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
        End If

        dclTempAmount = 0
        ' Same rule as the deposit sum above, applied to dtSessionPayByCM.
        For i = 0 To SessionGlobal.dtSessionPayByCM.Rows.Count - 1
            dclTempAmount += SessionGlobal.dtSessionPayByCM.Rows(i)("TotalPayPrice")
        Next
        If dclTempAmount <> 0 Then
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
            lineText = POSLanguageFunction.GetLanguageText(27, 33, "รับเงินจากการจ่ายเงินที่ค้างชำระ") 'รับเงินจากการจ่ายเงินที่ค้างชำระ
            lineText2 = Format(dclTempAmount, clsUtilData.StringFormat_Price)
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
        End If

        '''*/ Check if Cash out Have Zero Amount
        dclTotalCashInOut = 0
        ' Both totals are reset here and handed to InsertCashInOutInSession when cash out is
        ' enabled. The earlier-shift section later adds each shift's amounts to them for the
        ' day-wide lines.
        dclTotalDepositCash = 0
        If clsUtilData.POSHasCashOutFeature = True Then
            Call InsertCashInOutInSession(clsVariable, SessionGlobal.dtSessionCashOut, dclTotalCashInOut, dclTotalDepositCash)
        End If

        ' The promotion-discount section is added whatever the print options are, and receives the
        ' form type.
        Call InsertDiscountByPromotionInList(clsVariable, currentSessionFormType)

        ' Payment detail is printed only when the option is exactly Print; any other value skips
        ' the whole block.
        If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType = SessionFormat_Data.SkipPrintPaymentType.Print Then
            '''*/ Add Last blank line
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)

            lineText = POSLanguageFunction.GetLanguageText(27, 36, "วิธีการจ่ายเงิน") 'prepare text heading
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, lineText, , , True, True)
            ' With the loyalty feature on, the detail for TypeID 2 is deferred. This flag adds it
            ' once after the loop, even if several rows have TypeID 2. With the feature off, the
            ' detail follows each TypeID 2 row directly.
            Dim blnNeedToPrintBlueCardDetail As Boolean = False
            For i = 0 To SessionGlobal.dtSessionPayType.Rows.Count - 1
                ' TypeID 1004 gets caption 37, and TypeID 1100 gets caption 38 plus a fixed
                ' suffix. Every other type uses caption 38 followed by its PayTypeName.
                Select Case SessionGlobal.dtSessionPayType.Rows(i)("TypeID")
                    Case 1004
                        lineText = POSLanguageFunction.GetLanguageText(27, 37, "ยอดจากมัดจำครั้งก่อน") 'ยอดจากมัดจำครั้งก่อน
                    Case 1100
                        lineText = POSLanguageFunction.GetLanguageText(27, 38, "จ่ายด้วย") 'prepare pay by text   'จ่ายด้วย
                        lineText += " PTT Blue Card"
                    Case Else
                        lineText = POSLanguageFunction.GetLanguageText(27, 38, "จ่ายด้วย") & " " & SessionGlobal.dtSessionPayType.Rows(i)("PayTypeName")
                End Select
                lineText2 = Format(SessionGlobal.dtSessionPayType.Rows(i)("TotalPayPrice"), clsUtilData.StringFormat_Price)
                ' When NoReceiptPerPayment is True, the NoOfPay count is added as the third
                ' argument, and the price stays in the second.
                If SessionGlobal._sessionFormat.NoReceiptPerPayment = False Then
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                Else
                    lineText3 = Format(SessionGlobal.dtSessionPayType.Rows(i)("NoOfPay"), clsUtilData.StringFormat_Amount)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, lineText, lineText2, lineText3)
                End If
                ' After the TypeID 1 row, a per-staff cash breakdown follows when
                ' PrintPayByCashDetailByPaidStaff is set.
                If SessionGlobal.dtSessionPayType.Rows(i)("TypeID") = 1 And SessionGlobal._sessionFormat.PrintPayByCashDetailByPaidStaff Then
                    Call InsertPayByCashByPaidStaff(clsVariable)

                End If
                If SessionGlobal.dtSessionPayType.Rows(i)("TypeID") = 2 Then
                    If clsUtilData.POSPTTProperty.HasLoyaltyFeature = False Then
                        Call InsertPayByCreditCardDetail(clsVariable)
                    Else
                        blnNeedToPrintBlueCardDetail = True
                    End If
                End If
                ' Each pay type's notes follow that pay type's line and any detail inserted for
                ' it.
                Call InsertPaymentNoteInSession(clsVariable, SessionGlobal.dtSessionPayType.Rows(i)("TypeID"))
            Next

            If blnNeedToPrintBlueCardDetail = True Then
                Call InsertPayByCreditCardDetail(clsVariable)
            End If

            '''*/ Start Print Pay By Deposit Summary
            If SessionGlobal.dtSessionDepositTransaction.Rows.Count > 0 Then
                lineText = POSLanguageFunction.GetLanguageText(27, 39, "เงินที่มาจากการมัดจำ") 'prepare text deposit summary
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, lineText, , , True, True)
                For i = 0 To SessionGlobal.dtSessionDepositTransaction.Rows.Count - 1
                    lineText = POSLanguageFunction.GetLanguageText(27, 38, "จ่ายด้วย") & " " & SessionGlobal.dtSessionDepositTransaction.Rows(i)("PayTypeName")
                    lineText2 = Format(SessionGlobal.dtSessionDepositTransaction.Rows(i)("TotalPayPrice"), clsUtilData.StringFormat_Price)
                    If SessionGlobal._sessionFormat.NoReceiptPerPayment = False Then
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                    Else
                        lineText3 = Format(SessionGlobal.dtSessionDepositTransaction.Rows(i)("NoOfPay"), clsUtilData.StringFormat_Amount)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, lineText, lineText2, lineText3)
                    End If
                Next
            End If
        End If

        ' dclTotalTSCPurse and dclTotalTSCEcoupon start from this session's amounts and are
        ' extended with each earlier shift's amounts in the section below.
        dclTotalTSCPurse = 0
        dclTotalTSCEcoupon = 0
        dclTempAmount = 0
        ' Rows with IsPurse 1 are summed here, and rows with IsPurse 0 in the next loop. Rows with
        ' any other IsPurse value or a DBNull amount are counted in neither. These lines ignore
        ' the print options.
        For i = 0 To SessionGlobal.dtTSCIssuePurse.Rows.Count - 1
            If Not IsDBNull(SessionGlobal.dtTSCIssuePurse.Rows(i)("TSCPurseAmount")) And SessionGlobal.dtTSCIssuePurse.Rows(i)("IsPurse") = 1 Then
                dclTempAmount += SessionGlobal.dtTSCIssuePurse.Rows(i)("TSCPurseAmount")
            End If
        Next
        If dclTempAmount <> 0 Then
            lineText = POSLanguageFunction.GetLanguageText(27, 40, "รับด้วย Purse") 'รับด้วย Purse
            lineText2 = Format(dclTempAmount, clsUtilData.StringFormat_Price)
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
            dclTotalTSCPurse += dclTempAmount
        End If

        dclTempAmount = 0
        For i = 0 To SessionGlobal.dtTSCIssuePurse.Rows.Count - 1
            If Not IsDBNull(SessionGlobal.dtTSCIssuePurse.Rows(i)("TSCPurseAmount")) And SessionGlobal.dtTSCIssuePurse.Rows(i)("IsPurse") = 0 Then
                dclTempAmount += SessionGlobal.dtTSCIssuePurse.Rows(i)("TSCPurseAmount")
            End If
        Next
        If dclTempAmount <> 0 Then
            lineText = POSLanguageFunction.GetLanguageText(27, 41, "รับด้วย E-Coupon") 'รับด้วย E-Coupon
            lineText2 = Format(dclTempAmount, clsUtilData.StringFormat_Price)
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
            dclTotalTSCEcoupon += dclTempAmount
        End If

        ' Credit-money payment details appear only when payment details are printed.
        If SessionGlobal._sessionFormat.SkipPrintPaymentAndSummaryType = SessionFormat_Data.SkipPrintPaymentType.Print AndAlso SessionGlobal.dtSessionPayByCM.Rows.Count > 0 Then
            lineText = POSLanguageFunction.GetLanguageText(27, 42, "วิธีการจ่ายเงินที่ค้างชำระ") 'prepare text pay by credit money summary
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, lineText, , , True, True)
            For i = 0 To SessionGlobal.dtSessionPayByCM.Rows.Count - 1
                lineText = POSLanguageFunction.GetLanguageText(27, 38, "จ่ายด้วย") & " " & SessionGlobal.dtSessionPayByCM.Rows(i)("PayTypeName")
                lineText2 = Format(SessionGlobal.dtSessionPayByCM.Rows(i)("TotalPayPrice"), clsUtilData.StringFormat_Price)
                If SessionGlobal._sessionFormat.NoReceiptPerPayment = False Then
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                Else
                    lineText3 = Format(SessionGlobal.dtSessionPayByCM.Rows(i)("NoOfPay"), clsUtilData.StringFormat_Amount)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, lineText, lineText2, lineText3)
                End If
            Next
        End If

        ' Currency-exchange lines are added only when the exchange feature is on.
        If clsUtilData.POSExchangeCurrncyFeature = True Then
            Call InsertCurrencyExchangeInSession(clsVariable)
        End If

        ' For SESSIONFORM_MELDEMEX the stock-only summary goes here. For every other form it goes
        ' after the void details, so exactly one of the two calls runs when dtStockOnlyDetail has
        ' rows.
        If SessionGlobal.dtStockOnlyDetail.Rows.Count <> 0 And currentSessionFormType = SESSIONFORM_MELDEMEX Then
            Call InsertSessionStockOnlySummary(clsVariable, aryTempSummarySaleMode)
        End If

        Dim blnCanPrintCashInDrawer As Boolean
        ' displayType sets three switches. For all-day and end-day, the drawer is shown unless
        ' PrintCashInDrawerForEndDay is NotPrint, and earlier shifts are not appended. For current
        ' and close, the diff type comes from GetSessionPrintDiffAmountType and earlier shifts are
        ' appended when property 19 is 0. Any other type always uses PrintDiffAmount.
        Select Case displayType
            Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                If SessionGlobal._sessionFormat.PrintCashInDrawerForEndDay = SessionFormat_Data.PrintCashInDrawerForEndDayType.NotPrint Then
                    enmPrintDiffAmount = SessionGlobal.PrintDiffAmountType.NoPrintDiffAmount
                    blnCanPrintCashInDrawer = False
                Else
                    enmPrintDiffAmount = GetSessionPrintDiffAmountType() 'Check Default Print Different Amount
                    blnCanPrintCashInDrawer = True
                End If
                blnAutoPrintSaleMap = False
            Case SessionGlobal.DisplaySessionType.CurrentSession, SessionGlobal.DisplaySessionType.CloseSession
                enmPrintDiffAmount = GetSessionPrintDiffAmountType() 'Check Default Print Different Amount
                If ProgramPropertyFunction.GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 19, 0) = 0 Then
                    blnAutoPrintSaleMap = True
                Else
                    blnAutoPrintSaleMap = False
                End If

                '''Change on 11/11/2008
                blnCanPrintCashInDrawer = True
            Case Else
                enmPrintDiffAmount = SessionGlobal.PrintDiffAmountType.PrintDiffAmount
                If ProgramPropertyFunction.GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 19, 0) = 0 Then
                    blnAutoPrintSaleMap = True
                Else
                    blnAutoPrintSaleMap = False
                End If
                '''Change on 11/11/2008
                blnCanPrintCashInDrawer = True
        End Select
        If blnCanPrintCashInDrawer = True Then

            ' One block is printed per drawer entry in cashInDrawerDetailList; an empty list
            ' prints nothing here.
            For Each clsCashInDrawerDetail As CashInDrawerInSession_Data In SessionGlobal.cashInDrawerDetailList
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
                lineText = POSLanguageFunction.GetLanguageText(27, 43, "สรุปเงินในลิ้นชัก") 'สรุปเงินในลิ้นชัก
                ' Inside the loop the list is never empty, so the computer name is appended to
                ' every drawer heading.
                If SessionGlobal.cashInDrawerDetailList.Count > 0 Then
                    lineText = lineText & " " & ":" & " " & clsCashInDrawerDetail.ComputerName
                End If
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, , , , True)
                ' The opening amount line appears only when it is above zero.
                If clsCashInDrawerDetail.OpenAmount > 0 Then
                    lineText = POSLanguageFunction.GetLanguageText(27, 44, "เงินเริ่มต้นตอนเปิดรอบ") 'เงินเริ่มต้นตอนเปิดรอบ
                    lineText2 = Format(clsCashInDrawerDetail.OpenAmount, clsUtilData.StringFormat_Price)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                End If
                lineText = POSLanguageFunction.GetLanguageText(27, 45, "เงินสด") 'เงินสด
                lineText2 = Format(clsCashInDrawerDetail.PayByCash, clsUtilData.StringFormat_Price)
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                ' CashFromDepositSaleMode is printed once for each row of POSShopSaleModeProperty
                ' whose SaleMode is 4, and not at all when no row has it.
                For j = 0 To clsUtilData.POSShopSaleModeProperty.Rows.Count - 1
                    Select Case clsUtilData.POSShopSaleModeProperty.Rows(j)("SaleMode")
                        Case 4
                            lineText = POSLanguageFunction.GetLanguageText(27, 46, "เงินสดจากการมัดจำ") 'เงินสดจากการมัดจำ
                            lineText2 = Format(clsCashInDrawerDetail.CashFromDepositSaleMode, clsUtilData.StringFormat_Price)
                            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                    End Select
                Next
                If clsCashInDrawerDetail.CashFromCreditMoney <> 0 Then
                    lineText = POSLanguageFunction.GetLanguageText(27, 47, "เงินสดจากการจ่ายค้างชำระ") 'เงินสดจากการจ่ายค้างชำระ
                    lineText2 = Format(clsCashInDrawerDetail.CashFromCreditMoney, clsUtilData.StringFormat_Price)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                End If
                If clsCashInDrawerDetail.CashOutFromDepositCashAmount <> 0 Then
                    lineText = POSLanguageFunction.GetLanguageText(27, 155, "Deposit Cash") 'Deposit Cash
                    lineText2 = Format(clsCashInDrawerDetail.CashOutFromDepositCashAmount, clsUtilData.StringFormat_Price)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                End If
                If clsCashInDrawerDetail.CashInOutAmount <> 0 Then
                    lineText = POSLanguageFunction.GetLanguageText(27, 48, "Cash In/Out") 'Cash In/Out
                    lineText2 = Format(clsCashInDrawerDetail.CashInOutAmount, clsUtilData.StringFormat_Price)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                End If

                'เพิ่มการแสดง Void Manual QR Payment
                If clsUtilData.POSPTTProperty.HasLoyaltyFeature = True Then
                    ' The void manual QR payment amount is shown negated with the fixed "#,##0.00"
                    ' format, so 120 prints as -120.00. The TotalCashInDrawer line that follows
                    ' prints the stored value as it is.
                    If clsCashInDrawerDetail.PTTVoidManualQRPayment <> 0 Then
                        lineText = POSLanguageFunction.GetLanguageText(27, 153, "คืนเงินจากการ Void Manual QR Payment") 'คืนเงินจากการ Void Manual QR Payment
                        lineText2 = Format(-clsCashInDrawerDetail.PTTVoidManualQRPayment, "#,##0.00")
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)

                    End If
                End If
                lineText = POSLanguageFunction.GetLanguageText(27, 49, "เงินทั้งหมดในลิ้นชัก") 'เงินทั้งหมดในลิ้นชัก
                lineText2 = Format(clsCashInDrawerDetail.TotalCashInDrawer, clsUtilData.StringFormat_Price)
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)

                ' The closing amount appears unless the type is NoPrintDiffAmount. Short/Over then
                ' appears when it is non-zero, or always under
                ' PrintDiffAmountAndAlwaysPrintShortOver.
                If enmPrintDiffAmount <> SessionGlobal.PrintDiffAmountType.NoPrintDiffAmount Then
                    lineText = POSLanguageFunction.GetLanguageText(27, 50, "จำนวนเงินตอนปิดรอบ") 'จำนวนเงินตอนปิดรอบ
                    lineText2 = Format(clsCashInDrawerDetail.CloseAmount, clsUtilData.StringFormat_Price)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
                    '''Print Short/Over of difference value
                    If clsCashInDrawerDetail.ShortOverAmount <> 0 Or enmPrintDiffAmount = SessionGlobal.PrintDiffAmountType.PrintDiffAmountAndAlwaysPrintShortOver Then
                        lineText = POSLanguageFunction.GetLanguageText(27, 51, "Short/Over") 'Short/Over
                        lineText2 = Format(clsCashInDrawerDetail.ShortOverAmount, clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
                    End If
                End If

                ' The cash summary appears only when deposit cash or cash in/out is non-zero.
                ' dclTotalPayCash adds PayByCash, CashFromCreditMoney and CashInOutAmount; Deposit
                ' Cash is listed but not added. Example: 1000 + 200 + (-150) = 1050.
                If clsCashInDrawerDetail.CashOutFromDepositCashAmount <> 0 Or clsCashInDrawerDetail.CashInOutAmount <> 0 Then
                    '''*/ Print PayByCash
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
                    dclTotalPayCash = 0
                    lineText = POSLanguageFunction.GetLanguageText(27, 52, "สรุปยอดเงินสด") 'สรุปยอดเงินสด
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, , , , True)

                    lineText = POSLanguageFunction.GetLanguageText(27, 53, "เงินสด") 'เงินสด
                    lineText2 = Format(clsCashInDrawerDetail.PayByCash, clsUtilData.StringFormat_Price)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                    dclTotalPayCash += clsCashInDrawerDetail.PayByCash
                    If clsCashInDrawerDetail.CashFromCreditMoney <> 0 Then
                        lineText = POSLanguageFunction.GetLanguageText(27, 54, "เงินสดจากการจ่ายค้างชำระ") 'เงินสดจากการจ่ายค้างชำระ
                        lineText2 = Format(clsCashInDrawerDetail.CashFromCreditMoney, clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                        dclTotalPayCash += clsCashInDrawerDetail.CashFromCreditMoney
                    End If
                    If clsCashInDrawerDetail.CashOutFromDepositCashAmount <> 0 Then
                        lineText = POSLanguageFunction.GetLanguageText(27, 155, "Deposit Cash") 'Deposit Cash
                        lineText2 = Format(clsCashInDrawerDetail.CashOutFromDepositCashAmount, clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                    End If
                    lineText = POSLanguageFunction.GetLanguageText(27, 55, "Cash In/Out") 'Cash In/Out
                    lineText2 = Format(clsCashInDrawerDetail.CashInOutAmount, clsUtilData.StringFormat_Price)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                    dclTotalPayCash += clsCashInDrawerDetail.CashInOutAmount
                    '''*/ Print Total PayByCash'
                    lineText = POSLanguageFunction.GetLanguageText(27, 56, "ยอดเงินสดทั้งหมด") 'ยอดเงินสดทั้งหมด
                    lineText2 = Format(dclTotalPayCash, clsUtilData.StringFormat_Price)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
                End If

                '''Show net cash amount (Deduct Void Manual QR Payment Cash)
                If clsUtilData.POSPTTProperty.HasLoyaltyFeature = True Then
                    If clsCashInDrawerDetail.PTTVoidManualQRPayment <> 0 Then

                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, , , , , True)

                        lineText = POSLanguageFunction.GetLanguageText(27, 154, "สรุปจำนวนเงินสดที่ต้องโอน") 'สรุปจำนวนเงินสดที่ต้องโอน
                        ' Net cash is PayByCash minus the void manual QR payment amount, for
                        ' example 5000 - 120 = 4880. It is printed with the fixed format and the
                        ' extra trailing flags.
                        lineText2 = Format(clsCashInDrawerDetail.PayByCash - clsCashInDrawerDetail.PTTVoidManualQRPayment, "#,##0.00")
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True, False, True, False)

                    End If
                End If
            Next
        End If

        '''*/ Insert Transaction and Customer Average Data
        Call InsertTransactionAndCustomerAverage(clsVariable, displayType)

        '''*/ Insert void Transaction Detail and void Order History Detail
        Call InsertVoidTransactionDetailAndVoidOrderHistory(clsVariable)

        ' This is the counterpart of the earlier stock-only call, with the form check reversed so
        ' the summary appears once.
        If SessionGlobal.dtStockOnlyDetail.Rows.Count <> 0 And currentSessionFormType <> SESSIONFORM_MELDEMEX Then
            Call InsertSessionStockOnlySummary(clsVariable, aryTempSummarySaleMode)
        End If

        ' Redeem rows with IsCreateVoucherCoupon 0 print either a product line or a department and
        ' group breakdown, depending on PrintStockOnlyInSession. Rows with 1 print the group name.
        ' Other values print nothing. The price column is left blank, and only the amount is
        ' shown.
        If SessionGlobal.dtSessionRedeemSummary.Rows.Count <> 0 Then

            lineText = POSLanguageFunction.GetLanguageText(27, 136, "สรุปการแลกแต้ม") 'สรุปการแลกแต้ม
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, lineText, , , True)
            For j = 0 To SessionGlobal.dtSessionRedeemSummary.Rows.Count - 1

                Select Case SessionGlobal.dtSessionRedeemSummary.Rows(j)("IsCreateVoucherCoupon")
                    Case 0 'Not create Voucher or Coupon

                        If clsUtilData.POSShopProperty("PrintStockOnlyInSession") = STOCKONLYINSESSSION_DISPLAYALLPRODUCT Then

                            lineText = SessionGlobal.dtSessionRedeemSummary.Rows(j)("ProductName")
                            lineText2 = ""
                            lineText3 = Format(SessionGlobal.dtSessionRedeemSummary.Rows(j)("TotalAmount"), clsUtilData.StringFormat_Amount)
                            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, lineText, lineText3, lineText2)
                        Else
                            ' This passes True as the last argument, unlike the sale-mode
                            ' breakdown, and uses the redeem department and product tables keyed
                            ' by GroupID.
                            Call InsertSessionSummaryByDeptGroup("GroupID", SessionGlobal.dtSessionRedeemSummary.Rows(j)("GroupID"), SessionGlobal.dtSessionRedeemSummary.Rows(j), SessionGlobal.dtSessionRedeemDept, SessionGlobal.dtSessionRedeemProduct, SessionGlobal.dtSessionRedeemProductFromGroup, True)
                        End If

                    Case 1 'Is create Voucher or Coupon
                        lineText = SessionGlobal.dtSessionRedeemSummary.Rows(j)("GroupName")
                        lineText2 = ""
                        lineText3 = Format(SessionGlobal.dtSessionRedeemSummary.Rows(j)("TotalAmount"), clsUtilData.StringFormat_Amount)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, lineText, lineText3, lineText2)
                End Select

            Next

        End If

        ' A single row prints one line with its bill count. Several rows print a heading and then
        ' one line per sale mode.
        If SessionGlobal.dtSessionNumberOfBillDetail.Rows.Count > 0 Then
            If SessionGlobal.dtSessionNumberOfBillDetail.Rows.Count = 1 Then
                lineText = POSLanguageFunction.GetLanguageText(27, 59, "จำนวนใบลองบิลทั้งหมด") 'จำนวนใบลองบิลทั้งหมด
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, Format(SessionGlobal.dtSessionNumberOfBillDetail.Rows(0)("TotalBillDetail"), clsUtilData.StringFormat_Amount))
            Else
                lineText = POSLanguageFunction.GetLanguageText(27, 59, "จำนวนใบลองบิลทั้งหมด") 'จำนวนใบลองบิลทั้งหมด
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, lineText, , , True)
                For i = 0 To SessionGlobal.dtSessionNumberOfBillDetail.Rows.Count - 1
                    lineText = ReturnSaleModeText(clsVariable, SessionGlobal.dtSessionNumberOfBillDetail.Rows(i)("SaleMode"), False)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, Format(SessionGlobal.dtSessionNumberOfBillDetail.Rows(i)("TotalBillDetail"), clsUtilData.StringFormat_Amount))
                Next
            End If
        End If

        If SessionGlobal.dtSessionQuestionDetail.Rows.Count <> 0 Then
            Call InsertQuestionDataInList(clsVariable, currentSessionFormType)
        End If

        ' dclTotalReceipt and dclTotalPricePerShop continue from this session's Total Sale and pay
        ' sum, so the day figures include the current shift. Example: current 1885 plus an earlier
        ' shift with SalePrice 800 and AdditionalPrice 50 gives a day total of 2735.
        If blnAutoPrintSaleMap = True Then
            For i = 0 To SessionGlobal.dtSummaryPreviousSession.Rows.Count - 1
                If i = 0 Then
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)

                    lineText = POSLanguageFunction.GetLanguageText(27, 60, "ยอดขายของกะอื่นในวันนี้") 'ยอดขายของกะอื่นในวันนี้
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, lineText, , , True, True)
                End If
                dclTempAmount = SessionGlobal.dtSummaryPreviousSession.Rows(i)("SalePrice") + SessionGlobal.dtSummaryPreviousSession.Rows(i)("AdditionalPrice")
                dclTotalReceipt += dclTempAmount
                dclTotalPricePerShop += SessionGlobal.dtSummaryPreviousSession.Rows(i)("PaymentPrice")
                ' A closed shift shows its open and close times. A shift with no close time shows
                ' only its start.
                If Not IsDBNull(SessionGlobal.dtSummaryPreviousSession.Rows(i)("CloseSessionDateTime")) Then
                    lineText = POSLanguageFunction.GetLanguageText(27, 61, "กะระหว่าง") & " " & FormatDateTimeForDisplay(SessionGlobal.dtSummaryPreviousSession.Rows(i)("OpenSessionDateTime"), clsUtilData.StringFormat_Time, clsUtilData.CurrentCultureString) & " " & POSLanguageFunction.GetLanguageText(27, 62, "ถึง") & " " & FormatDateTimeForDisplay(SessionGlobal.dtSummaryPreviousSession.Rows(i)("CloseSessionDateTime"), clsUtilData.StringFormat_Time, clsUtilData.CurrentCultureString)
                Else
                    lineText = POSLanguageFunction.GetLanguageText(27, 63, "กะตั้งแต่") & " " & FormatDateTimeForDisplay(SessionGlobal.dtSummaryPreviousSession.Rows(i)("OpenSessionDateTime"), clsUtilData.StringFormat_Time, clsUtilData.CurrentCultureString)
                End If
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, lineText)
                lineText = POSLanguageFunction.GetLanguageText(27, 64, "ยอดขายรวมกับเงินเริ่มต้น") 'ยอดขายรวมกับเงินเริ่มต้น
                lineText2 = Format(dclTempAmount, clsUtilData.StringFormat_Price)
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)

                '''*/ Print ThaiSmartCard Total Amount
                If clsUtilData.POSHasThaiSmartPurse Then
                    ' DBNull purse and coupon amounts are written back as 0 into the shared table
                    ' before they are compared and summed.
                    If IsDBNull(SessionGlobal.dtSummaryPreviousSession.Rows(i)("TSCPurseAmount")) Then
                        SessionGlobal.dtSummaryPreviousSession.Rows(i)("TSCPurseAmount") = 0
                    End If
                    If IsDBNull(SessionGlobal.dtSummaryPreviousSession.Rows(i)("TSCCouponAmount")) Then
                        SessionGlobal.dtSummaryPreviousSession.Rows(i)("TSCCouponAmount") = 0
                    End If

                    If SessionGlobal.dtSummaryPreviousSession.Rows(i)("TSCPurseAmount") <> 0 Then
                        lineText = POSLanguageFunction.GetLanguageText(27, 65, "ยอดรวมของ Purse") 'ยอดรวมของ Purse
                        lineText2 = Format(SessionGlobal.dtSummaryPreviousSession.Rows(i)("TSCPurseAmount"), clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                        dclTotalTSCPurse += SessionGlobal.dtSummaryPreviousSession.Rows(i)("TSCPurseAmount")
                    End If
                    If SessionGlobal.dtSummaryPreviousSession.Rows(i)("TSCCouponAmount") <> 0 Then
                        lineText = POSLanguageFunction.GetLanguageText(27, 66, "ยอดรวมของ E-Coupon") 'ยอดรวมของ E-Coupon
                        lineText2 = Format(SessionGlobal.dtSummaryPreviousSession.Rows(i)("TSCCouponAmount"), clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                        dclTotalTSCEcoupon += SessionGlobal.dtSummaryPreviousSession.Rows(i)("TSCCouponAmount")
                    End If
                End If

                If clsUtilData.POSHasCashOutFeature = True Then


                    ' Cash-out rows of this earlier shift are selected by SessionID and
                    ' SessionComputerID. CashOutType 5 goes to the Deposit Cash line, and every
                    ' other type goes to Cash In/Out below.
                    drWork = SessionGlobal.dtPreviousSessionCashOut.Select("SessionID = " & SessionGlobal.dtSummaryPreviousSession.Rows(i)("SessionID") & _
                                                                         " AND ComputerID = " & SessionGlobal.dtSummaryPreviousSession.Rows(i)("SessionComputerID") & _
                                                                         " AND CashOutType = " & 5)
                    dclTotalCashAmount = 0
                    For j = 0 To drWork.Length - 1
                        dclTotalCashAmount += drWork(j)("TotalCashInOut")
                    Next
                    If dclTotalCashAmount <> 0 Then
                        ' dclTotalDepositCash collects the Deposit Cash amounts for the day
                        ' total under caption 158. dclTotalCashInOut collects the Cash In/Out
                        ' amounts for caption 73.
                        dclTotalDepositCash += dclTotalCashAmount
                        lineText = POSLanguageFunction.GetLanguageText(27, 156, "Deposit Cash") 'Deposit Cash
                        lineText2 = Format(dclTotalCashAmount, clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)
                    End If

                    '''*/ Cash In/Out Summary
                    drWork = SessionGlobal.dtPreviousSessionCashOut.Select("SessionID = " & SessionGlobal.dtSummaryPreviousSession.Rows(i)("SessionID") & _
                                                                         " AND ComputerID = " & SessionGlobal.dtSummaryPreviousSession.Rows(i)("SessionComputerID") & _
                                                                         " AND CashOutType <> " & 5)
                    ' Sum of the remaining cash-out types for this earlier shift. It is printed
                    ' and added to the day total only when non-zero.
                    dclTotalCashAmount = 0
                    For j = 0 To drWork.Length - 1
                        dclTotalCashAmount += drWork(j)("TotalCashInOut")
                    Next
                    If dclTotalCashAmount <> 0 Then
                        dclTotalCashInOut += dclTotalCashAmount
                        lineText = POSLanguageFunction.GetLanguageText(27, 67, "Cash In/Out") 'Cash In/Out
                        lineText2 = Format(dclTotalCashAmount, clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2)

                    End If
                End If

                ' The day totals follow the last earlier-shift row. With no earlier shifts,
                ' nothing from this section prints, day totals included.
                If i = SessionGlobal.dtSummaryPreviousSession.Rows.Count - 1 Then
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)

                    lineText = POSLanguageFunction.GetLanguageText(27, 68, "ยอดรวมของกะทั้งหมดของวันนี้") 'ยอดรวมของกะทั้งหมดของวันนี้
                    lineText2 = Format(dclTotalReceipt, clsUtilData.StringFormat_Price)
                    Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
                    ' This uses the same rounding rule as for the single session, applied to the
                    ' day figures accumulated above.
                    If dclTotalReceipt <> dclTotalPricePerShop Then
                        lineText = POSLanguageFunction.GetLanguageText(27, 69, "ยอดรวมจากการปัดเศษ") 'ยอดรวมจากการปัดเศษ
                        lineText2 = Format(dclTotalPricePerShop - dclTotalReceipt, clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
                        lineText = POSLanguageFunction.GetLanguageText(27, 70, "ยอดรวมทั้งหมด") 'ยอดรวมทั้งหมด
                        lineText2 = Format(dclTotalPricePerShop, clsUtilData.StringFormat_Price)
                        Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
                    End If

                    '''*/ Print Total of ThaiSmartCard
                    If clsUtilData.POSHasThaiSmartPurse Then
                        ' Day-wide purse and e-coupon totals include this session's amounts from
                        ' above and every earlier shift's, and each is printed only when non-zero.
                        If dclTotalTSCPurse <> 0 Then
                            lineText = POSLanguageFunction.GetLanguageText(27, 71, "ยอดรวมของ Purse ของกะทั้งหมดของวันนี้") 'ยอดรวมของ Purse ของกะทั้งหมดของวันนี้
                            lineText2 = Format(dclTotalTSCPurse, clsUtilData.StringFormat_Price)
                            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
                        End If
                        If dclTotalTSCEcoupon <> 0 Then
                            lineText = POSLanguageFunction.GetLanguageText(27, 72, "ยอดรวมของ E-Coupon ของกะทั้งหมดของวันนี้") 'ยอดรวมของ E-Coupon ของกะทั้งหมดของวันนี้
                            lineText2 = Format(dclTotalTSCEcoupon, clsUtilData.StringFormat_Price)
                            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
                        End If
                    End If

                    ' The day-wide deposit cash and cash in/out are whatever the two totals held
                    ' after InsertCashInOutInSession, plus each earlier shift's amounts.
                    If clsUtilData.POSHasCashOutFeature = True Then
                        If dclTotalDepositCash <> 0 Then
                            lineText = POSLanguageFunction.GetLanguageText(27, 158, "Deposit Cash ทั้งหมดของวันนี้") 'Deposit Cash ทั้งหมดของวันนี้
                            lineText2 = Format(dclTotalDepositCash, clsUtilData.StringFormat_Price)
                            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
                        End If
                        If dclTotalCashInOut <> 0 Then
                            lineText = POSLanguageFunction.GetLanguageText(27, 73, "Cash In/Out ทั้งหมดของวันนี้") 'Cash In/Out ทั้งหมดของวันนี้
                            lineText2 = Format(dclTotalCashInOut, clsUtilData.StringFormat_Price)
                            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
                        End If
                    End If
                End If
            Next
        End If

        blnNeedToPrintCurrentCustomer = False
        ' blnNeedToPrintCurrentCustomer governs the customers-still-in-service block. It is set only for the
        ' current shift, or for a whole-day view whose first session date equals POSCurrentDate.
        If SessionGlobal.dtSessionDetail.Rows.Count <> 0 Then
            Select Case displayType
                Case SessionGlobal.DisplaySessionType.CurrentSession
                    blnNeedToPrintCurrentCustomer = True
                Case SessionGlobal.DisplaySessionType.AllSessionInOneDay
                    ' The whole-day view counts as current only when the first detail row's
                    ' SessionDate equals POSCurrentDate.
                    If clsUtilData.POSCurrentDate = SessionGlobal.dtSessionDetail.Rows(0)("SessionDate") Then
                        blnNeedToPrintCurrentCustomer = True
                    End If
            End Select
        End If

        If blnNeedToPrintCurrentCustomer = True Then
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
            lineText = POSLanguageFunction.GetLanguageText(27, 74, "จำนวนลูกค้าที่ยังใช้บริการอยู่") 'จำนวนลูกค้าที่ยังใช้บริการอยู่
            ' dtCurrentCustomerInSession must hold a row 0. A DBNull count shows "-" instead of a
            ' number.
            If Not IsDBNull(SessionGlobal.dtCurrentCustomerInSession.Rows(0)("TotalCurrentCustomer")) Then
                lineText2 = SessionGlobal.dtCurrentCustomerInSession.Rows(0)("TotalCurrentCustomer")
            Else
                lineText2 = "-"
            End If
            Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
            ' The table-count line is added only when POSCurrentInterface equals ShopType 1.
            If clsUtilData.POSCurrentInterface = CType(1, POSTypeClass.ShopType) Then
                lineText = POSLanguageFunction.GetLanguageText(27, 135, "จำนวนโต๊ะที่ยังใช้บริการอยู่") 'จำนวนโต๊ะที่ยังใช้บริการอยู่
                If Not IsDBNull(SessionGlobal.dtCurrentCustomerInSession.Rows(0)("TotalTransaction")) Then
                    lineText2 = SessionGlobal.dtCurrentCustomerInSession.Rows(0)("TotalTransaction")
                Else
                    lineText2 = "-"
                End If
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
            End If
            ' The expected total is dclTotalPricePerShop plus the unfinished amount, for example
            ' 1885.25 + 300 = 2185.25. dclTotalPricePerShop holds the session pay sum, or the day
            ' sum when earlier shifts were added above.
            If SessionGlobal.dclTotalPriceForUnFinishTransaction <> 0 Then
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, , , , , True)
                lineText = POSLanguageFunction.GetLanguageText(27, 132, "ยอดรายการที่ยังไม่เก็บเงิน") 'ยอดรายการที่ยังไม่เก็บเงิน
                lineText2 = Format(SessionGlobal.dclTotalPriceForUnFinishTransaction, clsUtilData.StringFormat_Price)
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)
                lineText = POSLanguageFunction.GetLanguageText(27, 133, "ยอดรวมที่น่าจะได้") 'ยอดรวมที่น่าจะได้
                lineText2 = Format(dclTotalPricePerShop + SessionGlobal.dclTotalPriceForUnFinishTransaction, clsUtilData.StringFormat_Price)
                Call InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, lineText, lineText2, , , True)

            End If
        End If

        ' The footer is added last, and the per-terminal note follows it only when each terminal
        ' uses its own database.
        Call InsertSessionFooterIntoList(clsVariable, displayType)
        'on 12/20/2011 - modify about insert note for not end day to get different data from terminal
        If clsUtilData.POSUseDatabaseForEachTerminal = True Then
            Call InsertNoteForNotEndDayInTerminalEndDayIntoList(clsVariable, displayType)
        End If


    End Sub

End Module
