' Builds the printable session report as a list of PrintSession_Data lines, adding every line to
' the shared _printSessionList through InsertDataIntoPrintSessionList. Each section builder reads
' module-level tables and lists (cash-in-drawer details, stock-only rows, promotion discounts,
' question answers) and adds its lines in the order it reads them. The order in which callers
' invoke the builders therefore sets the order of sections on the printout. The stock-only builder
' sums totals per DocType into SessionSummary entries and passes them to InsertSaleModeSummary,
' which prints the subtotal, discount and net lines and returns the net amount for one mode.
' GetSessionPrintDiffAmountType maps a program property onto the PrintDiffAmountType enum.
Imports pRoMiSeProgramProperty.ProgramPropertyFunction
Imports FrontUtil.POSLanguageFunction
Imports FrontUtil.clsUtilData
Imports POSSessionModule.SessionGlobal

Partial Module SessionModule

    ''' <summary>
    ''' The trailing arguments default to a plain line: never header, never bold, always appended at the end of the
    ''' list.
    ''' </summary>
    Friend Sub InsertDataIntoPrintSessionList(ByVal printSessionList As List(Of PrintSession_Data), ByVal lineType As PrintSession_Data.SessionLineType, _
                                              Optional ByVal leftText As String = "", Optional ByVal rightText As String = "", Optional ByVal centerText As String = "", _
                                              Optional ByVal isUnderLine As Boolean = False, Optional ByVal isRedColor As Boolean = False, _
                                              Optional ByVal isHeader As Boolean = False, Optional ByVal isBold As Boolean = False, Optional ByVal insertAtFront As Boolean = False)
        ' A new PrintSession_Data is made on every call, so each added line is its own object.
        ' Changing one entry later does not touch the others.
        Dim newSessionData As New PrintSession_Data
        newSessionData.LineType = lineType
        newSessionData.LeftText = leftText
        newSessionData.CenterText = centerText
        newSessionData.RightText = rightText
        newSessionData.IsRedColor = isRedColor
        newSessionData.IsUnderLine = isUnderLine
        newSessionData.IsHeader = isHeader
        newSessionData.IsBold = isBold

        ' With insertAtFront each new line goes to index 0. Repeated front inserts therefore come
        ' out in reverse order: adding A and then B this way leaves B, A at the top.
        If insertAtFront = False Then
            printSessionList.Add(newSessionData)
        Else
            printSessionList.Insert(0, newSessionData)
        End If

    End Sub

    '=====================CashInDrawer======================
    Friend Sub PrepareSessionListForThisSessionForCashAmountOnly(ByVal clsVariable As ClassGlobalVariable _
                                                                 , ByVal sessionDate As String _
                                                                 , ByVal viewByStaff As POSTypeClass.Data_StaffDetail _
                                                                 , ByVal sessionStaff As POSTypeClass.Data_StaffDetail _
                                                                 , ByVal viewAccountType As ViewReceiptAccountType _
                                                                 , ByVal displayType As SessionGlobal.DisplaySessionType _
                                                                 , ByVal saleStockOnlyType As DisplaySaleAndStockOnlyType)

        ' One block is printed for each drawer entry. Each block starts with a blank line and a
        ' header that carries the entry's ComputerName, so several drawers show up as separate
        ' titled groups.
        For Each cashDetail As CashInDrawerInSession_Data In cashInDrawerDetailList

            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False) 'ADD BLANK LINE
            Dim PrintText As String

            PrintText = GetLanguageText(27, 43, "สรุปเงินในลิ้นชัก") 'TEXT SESSION NAME
            If cashInDrawerDetailList.Count > 0 Then
                PrintText &= " : " & cashDetail.ComputerName
            End If
            ' In positional calls the fifth and sixth arguments are isUnderLine and isRedColor.
            ' "False, True" makes this header a red line rather than an IsHeader line.
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, PrintText, "", "", False, True) 'ADD HEADER LINE

            Dim textLeft As String
            Dim textRight As String
            textLeft = GetLanguageText(27, 44, "เงินเริ่มต้นตอนเปิดรอบ") 'จำนวนเงินตอนเปิดรอบ"
            ' Amounts are formatted with StringFormat_Price, so every money column in the report
            ' shares one format.
            textRight = Format(cashDetail.OpenAmount, StringFormat_Price)
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, textLeft, textRight, "", False, False) 'ADD OPEN AMOUNT CASH

            textLeft = GetLanguageText(27, 45, "เงินสด") 'จำนวนเงินสด"
            textRight = Format(cashDetail.PayByCash, StringFormat_Price)
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, textLeft, textRight, "", False, False) 'ADD CASH FROM CASH SALE MODE

            ' The deposit line is printed once for each shop sale-mode row whose SaleMode is 4.
            ' When the shop has no such mode, the line is left out even if CashFromDepositSaleMode
            ' is nonzero.
            For i As Integer = 0 To POSShopSaleModeProperty.Rows.Count - 1
                Select Case POSShopSaleModeProperty.Rows(i)("SaleMode")
                    Case 4
                        textLeft = GetLanguageText(27, 46, "เงินสดจากการมัดจำ") 'จำนวนเงินสดจากรับมัดจำ"
                        textRight = Format(cashDetail.CashFromDepositSaleMode, StringFormat_Price)
                        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, textLeft, textRight, "", False, False) 'ADD CASH FROM DEPOSIT SALE MODE
                End Select
            Next

            ' The credit-payment line appears only when the amount is nonzero, which keeps a
            ' drawer without credit collections free of a zero row.
            If cashDetail.CashFromCreditMoney <> 0 Then
                textLeft = GetLanguageText(27, 47, "เงินสดจากการจ่ายค้างชำระ") 'จำนวนเงินสดจากจ่ายค้างชำระ"
                textRight = Format(cashDetail.CashFromCreditMoney, StringFormat_Price)
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, textLeft, textRight, "", False, False) 'ADD CASH FROM CREDIT PAYMENT
            End If

            ' The Cash In/Out line needs both the feature flag and at least one row in
            ' dtSessionCashOut. With either one missing, the line is skipped even when
            ' CashInOutAmount is nonzero.
            If POSHasCashOutFeature = True And dtSessionCashOut.Rows.Count > 0 Then
                textLeft = GetLanguageText(27, 48, "Cash In/Out")
                textRight = Format(cashDetail.CashInOutAmount, StringFormat_Price)
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, textLeft, textRight, "", False, False) 'ADD CASH FROM CASHIN/CASHOUT
            End If

            textLeft = GetLanguageText(27, 49, "เงินทั้งหมดในลิ้นชัก") 'จำนวนเงินทั้งหมดที่มี"
            textRight = Format(cashDetail.TotalCashInDrawer, StringFormat_Price)
            ' The drawer total is printed red, like the header, so it stands out from the detail
            ' lines above it.
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, textLeft, textRight, "", False, True) 'ADD SUMMARY AMOUNT OF CASH DRAWER

            Dim DiffPrintTypeValue As SessionGlobal.PrintDiffAmountType = PrintDiffAmountType.NoPrintDiffAmount
            If DiffPrintTypeValue <> PrintDiffAmountType.NoPrintDiffAmount Then
                textLeft = GetLanguageText(27, 50, "จำนวนเงินตอนปิดรอบ") 'จำนวนเงินตอนปิดรอบ"
                textRight = Format(cashDetail.CloseAmount, StringFormat_Price)
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, textLeft, textRight, "", False, True) 'ADD CLOSE AMOUNT

                If cashDetail.ShortOverAmount <> 0 Or DiffPrintTypeValue = PrintDiffAmountType.PrintDiffAmountAndAlwaysPrintShortOver Then
                    textLeft = GetLanguageText(27, 51, "Short/Over") 'Short / Over
                    textRight = Format(cashDetail.ShortOverAmount, StringFormat_Price)
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, textLeft, textRight, "", False, True) 'ADD Short/Over AMOUNT
                End If
            End If

        Next
    End Sub


    ''' <summary>
    ''' Prints the stock-only section. For each document type in dtStockOnlyDetail it prints a
    ''' title, then its product rows (one per product, or handed to the department-group summary)
    ''' and an optional "other" row. Last comes a total line made by InsertSaleModeSummary, labelled
    ''' with that type's DisplayName.
    ''' </summary>
    Private Sub InsertSessionStockOnlySummary(ByVal clsVariable As ClassGlobalVariable, _
                                              ByVal saleModeSummary() As SessionSummary)

        ' When no stock-only document types exist, nothing is printed, not even the blank line or
        ' the header.
        If dtStockOnlyDetail.Rows.Count = 0 Then Exit Sub

        Dim PrintText As String

        PrintText = GetLanguageText(27, 57, "สรุป Stock Only") 'TEXT HEADER

        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False) 'ADD BLANK LINE
        ' Here the positional True is isUnderLine, so the section header is underlined but not
        ' red.
        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, PrintText, "", "", True, False) 'ADD HEADER LINE

        ' The array is reset to zero length, because an upper bound of -1 means no elements. The
        ' summaries built below exist only inside this call and go on to InsertSaleModeSummary.
        ReDim saleModeSummary(-1)

        'FIRST, PUT TEXT AND CATEGORY
        For i As Integer = 0 To dtStockOnlyDetail.Rows.Count - 1

            PrintText = dtStockOnlyDetail.Rows(i).Item("DisplayName") & " : "
            ' Each document-type title is both underlined and red.
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, PrintText, "", "", True, True) 'print saleMode
            ' The array grows by one slot per document type. The newest entry is always at Length
            ' - 1, and the sums below add into that slot. For example, the first type goes from
            ' length 0 to length 1 and fills index 0.
            ReDim Preserve saleModeSummary(saleModeSummary.Length)
            saleModeSummary(saleModeSummary.Length - 1) = New SessionSummary
            saleModeSummary(saleModeSummary.Length - 1).SaleMode = CInt(dtStockOnlyDetail.Rows(i).Item("DocType"))

            ' The filter string puts the DocType value straight into the expression, which picks
            ' only this type's rows from dtSessionStockOnlySummary.
            Dim selectedStockOnlyListByDocType() As DataRow = dtSessionStockOnlySummary.Select("DocType = " & dtStockOnlyDetail.Rows(i).Item("DocType"))


            For j As Integer = 0 To selectedStockOnlyListByDocType.Length - 1
                With saleModeSummary(saleModeSummary.Length - 1)
                    ' Totals add up for every row, whichever display branch follows. The type's
                    ' total line therefore counts all products even when only the department-group
                    ' summary is printed.
                    .SummaryAmount += selectedStockOnlyListByDocType(j)("TotalAmount")
                    .SummaryPrice += selectedStockOnlyListByDocType(j)("TotalSalePrice")
                End With

                If POSShopProperty("PrintStockOnlyInSession") = STOCKONLYINSESSSION_DISPLAYALLPRODUCT Then 'print detail in stock only
                    PrintText = CStr(selectedStockOnlyListByDocType(j)("ProductName"))
                    Dim amountText As String = Format(selectedStockOnlyListByDocType(j)("TotalAmount"), StringFormat_Amount)
                    Dim priceText As String = Format(selectedStockOnlyListByDocType(j)("TotalSalePrice"), StringFormat_Price)
                    ' For three-column lines the argument order is left, right, center. The
                    ' product name goes left, the sale price right and the amount in the center.
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, PrintText, priceText, amountText, False, False) 'ADD ITEM AMOUNT AND PRICE 
                Else 'print only summary
                    ' Otherwise each summary row is handed to InsertSessionSummaryByDeptGroup
                    ' together with the stock-only department and product tables. That call is
                    ' made once per row, not once per document type.
                    InsertSessionSummaryByDeptGroup("DocType", CInt(dtStockOnlyDetail.Rows(i).Item("DocType")), selectedStockOnlyListByDocType(j), dtSessionStockOnlyDept, dtSessionStockOnlyProduct, dtSessionStockOnlyProductFromGroup, False) 'ADD ITEM AMOUNT AND PRICE 
                End If
            Next

            If dtSessionStockOnlySummaryOther.Rows.Count > 0 Then
                ' Only the first matching "other" row is used. Its amount and price are printed
                ' and then added into the same type's totals, so the total line includes them.
                selectedStockOnlyListByDocType = dtSessionStockOnlySummaryOther.Select("DocType = " & dtStockOnlyDetail.Rows(i).Item("DocType"))
                If selectedStockOnlyListByDocType.Length <> 0 Then
                    PrintText = GetLanguageText(27, 58, "อื่น ๆ")
                    Dim priceText As String = Format(selectedStockOnlyListByDocType(0)("TotalSalePrice"), StringFormat_Price)
                    Dim amountText As String = Format(selectedStockOnlyListByDocType(0)("TotalAmount"), StringFormat_Amount)
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, PrintText, priceText, amountText, False, False) 'ADD ITEM AMOUNT AND PRICE 

                    With saleModeSummary(saleModeSummary.Length - 1)
                        .SummaryAmount += selectedStockOnlyListByDocType(0)("TotalAmount")
                        .SummaryPrice += selectedStockOnlyListByDocType(0)("TotalSalePrice")
                    End With
                End If
            End If

            'insert summary in each salemode
            InsertSaleModeSummary(clsVariable, _
                                  CInt(dtStockOnlyDetail.Rows(i).Item("DocType")), _
                                  saleModeSummary, _
                                  False, _
                                  "Total " & dtStockOnlyDetail.Rows(i).Item("DisplayName"))
        Next
    End Sub

    ''' <summary>
    ''' Prints the discount summary grouped by promotion, then a total line of all counts and
    ''' amounts. The section is skipped entirely when the session format turns it off or when the
    ''' discount table is empty.
    ''' </summary>
    Friend Sub InsertDiscountByPromotionInList(ByVal clsVariable As ClassGlobalVariable, _
                                               ByVal sessionForm As Integer)

        If _sessionFormat.SkipPrintDiscountSummaryByPromotionName = True Then Exit Sub

        Dim NumberText As String
        Dim PriceText As String

        If dtSessionDiscountByPromotion.Rows.Count > 0 Then

            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False) 'ADD BLANK LINE

            Dim PrintText As String
            PrintText = GetLanguageText(27, 34, "สรุปส่วนลดตามโปรโมชั่น")

            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, PrintText, "", "", True, True) 'ADD HEADER LINE
            'PRINT TOTAL DISCOUNT AMOUNT

            Dim netDiscAmt As Decimal = 0
            Dim netDiscNumber As Decimal = 0

            For i As Integer = 0 To dtSessionDiscountByPromotion.Rows.Count - 1
                ' A PriceGroupID of 0 marks a row that is labelled with the generic "other
                ' discount" text. Its OtherPercentDiscount is appended only when nonzero, so a 0
                ' percent is never shown. Rows with a group but no promotion name get a blank
                ' label.
                If dtSessionDiscountByPromotion.Rows(i)("PriceGroupID") = 0 Then
                    PrintText = GetLanguageText(27, 35, "ส่วนลดอื่น ๆ ")
                    If dtSessionDiscountByPromotion.Rows(i)("OtherPercentDiscount") <> 0 Then
                        PrintText &= Format(dtSessionDiscountByPromotion.Rows(i)("OtherPercentDiscount"), StringFormat_Amount) & " %"
                    End If
                ElseIf Not IsDBNull(dtSessionDiscountByPromotion.Rows(i)("PromotionName")) Then
                    PrintText = CStr(dtSessionDiscountByPromotion.Rows(i)("PromotionName"))
                Else
                    PrintText = ""
                End If

                If IsDBNull(dtSessionDiscountByPromotion.Rows(i)("PromotionCount")) = True Then
                    ' A DBNull count is written back into the shared table as 0. The later
                    ' comparison and addition then work on a number, and any later reader of this
                    ' table sees 0 instead of DBNull.
                    dtSessionDiscountByPromotion.Rows(i)("PromotionCount") = 0
                End If

                ' A zero count is shown as a blank number column rather than "0".
                If dtSessionDiscountByPromotion.Rows(i)("PromotionCount") = 0 Then
                    NumberText = ""
                Else
                    NumberText = Format(dtSessionDiscountByPromotion.Rows(i)("PromotionCount"), StringFormat_Amount)
                End If

                If IsDBNull(dtSessionDiscountByPromotion.Rows(i)("PromotionDiscount")) = True Then
                    ' DBNull discounts are changed to 0 in the table for the same reason as the
                    ' count above.
                    dtSessionDiscountByPromotion.Rows(i)("PromotionDiscount") = 0
                End If

                If dtSessionDiscountByPromotion.Rows(i)("PromotionDiscount") = 0 Then
                    ' For the SESSIONFORM_MELDEMEX form a zero discount prints as "-". Every other
                    ' form prints the formatted zero.
                    If sessionForm = SESSIONFORM_MELDEMEX Then  'โชว์เป็น -  (ไม่แสดงตัวเลข 0 )
                        PriceText = "-"
                    Else
                        PriceText = Format(dtSessionDiscountByPromotion.Rows(i)("PromotionDiscount"), StringFormat_Price)
                    End If
                Else
                    PriceText = Format(dtSessionDiscountByPromotion.Rows(i)("PromotionDiscount"), StringFormat_Price)
                End If

                ' The running totals use the values cleaned up above. For example, rows with
                ' counts 3 and 0 and discounts 50 and 20 give a total line showing 3 and 70.
                netDiscNumber += dtSessionDiscountByPromotion.Rows(i)("PromotionCount")
                netDiscAmt += dtSessionDiscountByPromotion.Rows(i)("PromotionDiscount")

                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, PrintText, PriceText, NumberText, False, False) 'ADD DISCOUNT LINE DETAIL

            Next

            ' The total line is printed whenever the section is printed, even when every row is
            ' zero.
            PrintText = GetLanguageText(27, 148, "Total Discount") & " "
            NumberText = Format(netDiscNumber, StringFormat_Amount)
            PriceText = Format(netDiscAmt, StringFormat_Price)
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, PrintText, PriceText, NumberText, False, False) 'ADD TOTAL DISCOUNT LINE
        End If

    End Sub

    ''' <summary>
    ''' Prints each question as a titled block with one line per answer option and its count.
    ''' Nothing is printed when the session format turns it off or no rows exist.
    ''' </summary>
    Friend Sub InsertQuestionDataInList(ByVal clsVariable As ClassGlobalVariable, _
                                        ByVal sessionForm As Integer)
        If _sessionFormat.PrintQuestionDataInSession = False Then Exit Sub

        If dtSessionQuestionDetail.Rows.Count > 0 Then
            ' Starting at -1 makes the first row always open a new block, as long as no QDDID
            ' equals -1.
            Dim currentQuestionID As Integer = -1

            For i As Integer = 0 To dtSessionQuestionDetail.Rows.Count - 1

                Dim PrintText As String
                Dim CenterText As String
                Dim CountText As String

                ' A new title is printed whenever QDDID changes from the previous row, so rows
                ' must arrive grouped by QDDID. For example, IDs 1, 1, 2 give a title for 1 with
                ' two options, then a title for 2 with one option. If the same ID comes up again
                ' later, its title repeats.
                If currentQuestionID <> dtSessionQuestionDetail.Rows(i)("QDDID") Then
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False) 'ADD BLANK LINE

                    PrintText = CStr(dtSessionQuestionDetail.Rows(i)("QDDName"))
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, PrintText, "", "", True, True) 'ADD HEADER LINE

                    currentQuestionID = CInt(dtSessionQuestionDetail.Rows(i)("QDDID"))
                End If

                ' Option names are indented by two spaces so they sit under their question title.
                PrintText = "  " & dtSessionQuestionDetail.Rows(i)("OptionName")
                CenterText = ""
                CountText = Format(dtSessionQuestionDetail.Rows(i)("NoQuestion"), StringFormat_Amount)


                ' The option text goes left and the count right; the center text stays empty.
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, PrintText, CountText, CenterText, False, False)  'ADD OPTION LINE
            Next
        End If
    End Sub

    ''' <summary>
    ''' Prints the summary lines for one sale mode and, on request, a grand total over every entry.
    ''' It returns only the net amount of the chosen mode, which is its price minus its discount.
    ''' </summary>
    Private Function InsertSaleModeSummary(ByVal clsVariable As ClassGlobalVariable, _
                                           ByVal currentSaleMode As Integer, _
                                           ByVal saleModeSummary() As SessionSummary, _
                                           ByVal isIncludeTotalSummary As Boolean, _
                                           ByVal stockOnlyName As String) As Decimal



        Dim thisSaleModeIndex As Integer = -1
        Dim saleModeNetAmount As Decimal = 0

        ' The first entry whose SaleMode matches is used. If none matches, the index stays -1 and
        ' the per-mode block is skipped.
        For i As Integer = 0 To saleModeSummary.Length - 1
            If currentSaleMode = saleModeSummary(i).SaleMode Then
                thisSaleModeIndex = i
                Exit For
            End If
        Next

        'prepare detail in each mode
        If thisSaleModeIndex <> -1 And currentSaleMode <> -100 Then

            Dim saleNetAmount As Decimal

            ' When both amount and price are zero, no per-mode lines are printed and saleNetAmount
            ' stays 0. Nothing is then added to the returned amount.
            If saleModeSummary(thisSaleModeIndex).SummaryAmount <> 0 Or saleModeSummary(thisSaleModeIndex).SummaryPrice <> 0 Then
                'insert sale mode text 
                'and price
                Dim SaleModeText As String
                Dim AmountText As String
                Dim PriceText As String

                saleNetAmount = saleModeSummary(thisSaleModeIndex).SummaryPrice 'price in each salemode
                ' The Sub Total and Discount lines appear only when a discount exists. For
                ' example, a price of 500 with a discount of 50 prints Sub Total 500 and Discount
                ' 50, then a net line of 450.
                If saleModeSummary(thisSaleModeIndex).SummaryDiscount <> 0 Then
                    SaleModeText = GetLanguageText(27, 134, "Sub Total")
                    PriceText = Format(saleNetAmount, StringFormat_Price)
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, SaleModeText, PriceText, "", False, True)

                    SaleModeText = GetLanguageText(27, 149, "Discount")
                    PriceText = Format(saleModeSummary(thisSaleModeIndex).SummaryDiscount, StringFormat_Price)
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, SaleModeText, PriceText, "", False, True)

                    saleNetAmount -= saleModeSummary(thisSaleModeIndex).SummaryDiscount
                End If

                ' A non-empty stockOnlyName replaces the sale-mode name from ReturnSaleModeText.
                ' This is how stock-only document types label their total line.
                If stockOnlyName <> "" Then
                    SaleModeText = stockOnlyName
                Else
                    SaleModeText = ReturnSaleModeText(clsVariable, currentSaleMode, True)
                End If
                AmountText = Format(saleModeSummary(thisSaleModeIndex).SummaryAmount, StringFormat_Amount)
                PriceText = Format(saleNetAmount, StringFormat_Price)
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, SaleModeText, PriceText, AmountText, False, True)
            End If
            saleModeNetAmount += saleNetAmount
        End If

        'insert sale mode total
        If isIncludeTotalSummary = True Then
            Dim oneSessionSummary As New SessionSummary
            For i As Integer = 0 To saleModeSummary.Length - 1
                With oneSessionSummary
                    .SummaryAmount += saleModeSummary(i).SummaryAmount
                    .SummaryPrice += saleModeSummary(i).SummaryPrice
                    .SummaryDiscount += saleModeSummary(i).SummaryDiscount
                End With
            Next

            ' When the combined amount and price are both zero, no grand-total lines are printed
            ' at all.
            If oneSessionSummary.SummaryAmount <> 0 Or oneSessionSummary.SummaryPrice <> 0 Then
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, True)

                Dim SaleModeText As String
                Dim AmountText As String
                Dim PriceText As String
                Dim totalNetAmount As Decimal

                totalNetAmount = oneSessionSummary.SummaryPrice
                If oneSessionSummary.SummaryDiscount <> 0 Then
                    SaleModeText = GetLanguageText(27, 134, "Sub Total")
                    PriceText = Format(totalNetAmount, StringFormat_Price)
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, SaleModeText, PriceText, "", False, True)

                    SaleModeText = GetLanguageText(27, 149, "Discount")
                    PriceText = Format(oneSessionSummary.SummaryDiscount, StringFormat_Price)
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, SaleModeText, PriceText, "", False, True)

                    ' The net total is the combined price minus the combined discount, the same
                    ' rule as the per-mode line above.
                    totalNetAmount -= oneSessionSummary.SummaryDiscount
                End If


                SaleModeText = GetLanguageText(27, 75, "Sale Total : ")
                AmountText = Format(oneSessionSummary.SummaryAmount, StringFormat_Amount)
                PriceText = Format(totalNetAmount, StringFormat_Price)
                ' The grand total is printed both underlined and red.
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, SaleModeText, PriceText, AmountText, True, True)
            End If
        End If


        ' The returned value never includes the grand-total figures, only the matched mode's net
        ' amount, or 0.
        Return saleModeNetAmount

    End Function

   
    ''' <summary>
    ''' Reads program property (5, 1): 0 means no difference printing, 1 means print the difference,
    ''' 2 means also always print Short/Over. Any other value falls back to PrintDiffAmount.
    ''' </summary>
    Friend Function GetSessionPrintDiffAmountType() As SessionGlobal.PrintDiffAmountType
        Select Case GetProgramPropertyValue(POSProgramPropertyList, 5, 1)
            Case 0
                Return PrintDiffAmountType.NoPrintDiffAmount
            Case 1
                Return PrintDiffAmountType.PrintDiffAmount
            Case 2
                Return PrintDiffAmountType.PrintDiffAmountAndAlwaysPrintShortOver
            Case Else 'default
                Return PrintDiffAmountType.PrintDiffAmount
        End Select
    End Function

End Module
