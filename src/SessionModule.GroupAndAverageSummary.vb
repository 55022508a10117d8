' Adds the sale-summary sections of a session report to the shared _printSessionList:
' product-group totals merged across sale modes, receipt and customer averages, and a product
' summary grouped by sale mode. Each section is built from DataTables filled elsewhere in
' SessionModule (dtGroupSummary, dtSessionTransSummary, dtSessionTransSummaryBySaleMode,
' dtTelralixCustomSummary). The section is then shaped by the settings in _sessionFormat and by
' the current shop interface. ReturnSaleModeText supplies the sale-mode headers used by the
' grouped section. Null amounts in these tables are written back as 0 in the tables themselves, so
' later readers of the same tables see zeros instead of DBNull.
Imports POSTypeClass
Imports FrontUtil
Imports POSDBSQLFront.POSDBSQLString
Imports POSSessionModule.SessionGlobal

Partial Module SessionModule

    ''' <summary>
    ''' Prints one combined product-group summary for a shop, adding the amounts of all its sale
    ''' modes together. It prints nothing when the shop's rows cover only one sale mode. The rows
    ''' are first filtered to currentShopID, then merged into listProductGroupSummary, then printed
    ''' as three-column lines followed by a grand total.
    ''' </summary>
    Private Sub InsertProductGroupSummaryForAllSaleMode(ByVal clsVariable As ClassGlobalVariable, ByVal currentShopID As Integer, _
                                                        ByVal dtGroupSummary As DataTable)
        Dim summaryText As String
        Dim productGroupSummary As SessionProductGroupSummary
        ' Starts empty and is filled only through UpdateProductGroupSummaryInList below, so its
        ' order and content follow that helper.
        Dim listProductGroupSummary As New List(Of SessionProductGroupSummary)
        Dim i As Integer
        Dim prevSaleMode As Integer
        Dim numOfSaleMode As Integer
        Dim priceStr As String
        Dim amountStr As String
        Dim currentSessionSummary As SessionSummary

        'Select summary as call stored from currentShopID only
        Dim drSummary() As DataRow = dtGroupSummary.Select("ShopID = " & currentShopID)
        ' -100 acts as a sentinel that no real SaleMode is expected to equal, so the first row
        ' always counts as a new sale mode.
        prevSaleMode = -100 'initial as any not equal current sale mode
        numOfSaleMode = 0
        ' Counts changes of SaleMode between consecutive rows rather than distinct values. For
        ' example, modes 1,1,2,2 give 2, but 1,2,1 give 3, so the result equals the number of sale
        ' modes only when the filtered rows are grouped by SaleMode.
        For i = 0 To drSummary.Length - 1
            If prevSaleMode <> drSummary(i).Item("SaleMode") Then
                prevSaleMode = CInt(drSummary(i).Item("SaleMode"))
                numOfSaleMode += 1
            End If
        Next

        ' With zero or one sale mode the combined section would only repeat a single mode's
        ' figures, so the sub returns before adding anything to _printSessionList. An empty filter
        ' result also ends here.
        If numOfSaleMode <= 1 Then Exit Sub

        'Update All summary
        For i = 0 To drSummary.Length - 1
            ' Every filtered row is passed in with its group ID, name, amount and sale price, so
            ' figures for the same group from different sale modes can be combined in the list.
            ' CInt, CStr and CDec throw if any of these columns holds DBNull.
            SessionProductGroupSummary.UpdateProductGroupSummaryInList(listProductGroupSummary, CInt(drSummary(i).Item("GroupID")), _
                                                                        CStr(drSummary(i).Item("GroupName")), _
                                                                        CDec(drSummary(i).Item("TotalAmount")), _
                                                                        CDec(drSummary(i).Item("TotalSalePrice")))
        Next

        'Insert into printSessionList
        'Insert Product Group Summary as common summary
        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
        ' Heading text comes from the language table (27,143), with the given Thai text as the
        ' default. The same key heads the ByAllSaleMode block in
        ' InsertTransactionAndCustomerAverage.
        summaryText = POSLanguageFunction.GetLanguageText(27, 143, "สรุปการขาย") '"สรุปการขาย"
        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, summaryText, , , , True)
        ' The grand total is accumulated line by line while printing, so it equals the sum of the
        ' printed group lines.
        currentSessionSummary = New SessionSummary
        For Each productGroupSummary In listProductGroupSummary
            summaryText = productGroupSummary.ProductGroupName
            ' Amount and price use different format strings from clsUtilData. The price string is
            ' passed before the amount string, so the middle column shows price and the last
            ' column shows amount.
            amountStr = Format(productGroupSummary.SummaryAmount, clsUtilData.StringFormat_Amount)
            priceStr = Format(productGroupSummary.SummaryPrice, clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, _
                                           summaryText, priceStr, amountStr)
            currentSessionSummary.SummaryAmount += productGroupSummary.SummaryAmount
            currentSessionSummary.SummaryPrice += productGroupSummary.SummaryPrice
        Next

        ' The total line is skipped when both sums are zero, for example when the list is empty. A
        ' zero amount with a non-zero price is still printed.
        If (currentSessionSummary.SummaryAmount <> 0) Or _
           (currentSessionSummary.SummaryPrice <> 0) Then
            summaryText = POSLanguageFunction.GetLanguageText(27, 75, "Sale Total : ") '"Sale Total : "
            amountStr = Format(currentSessionSummary.SummaryAmount, clsUtilData.StringFormat_Amount)
            priceStr = Format(currentSessionSummary.SummaryPrice, clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, _
                                           summaryText, priceStr, amountStr, True, True)
        End If

    End Sub

    ''' <summary>
    ''' Prints sales totals with receipt counts, customer counts and their averages, either once per
    ''' sale mode or once for all sale modes, depending on _sessionFormat.AverageSaleModeType.
    ''' displayType only selects whether the count labels use the day text (27,80 and 27,83) or the
    ''' session text (27,81 and 27,84).
    ''' </summary>
    Private Sub InsertTransactionAndCustomerAverage(ByVal clsVariable As ClassGlobalVariable, ByVal displayType As SessionGlobal.DisplaySessionType)
        Dim currentAverage As Decimal
        ' Decimal so the averages below are computed with decimal division.
        Dim currentCount As Decimal
        Dim averageBaseAmount As Decimal
        Dim i As Integer

        Dim otherText As String
        Dim valueText As String

        Select Case _sessionFormat.AverageSaleModeType
            ' Goes through every row of dtSessionTransSummaryBySaleMode, one block per row, so the
            ' output order follows the row order of that table.
            Case SessionGlobal.CalculateAverageSaleModeType.ByEachSaleMode
                'If average by each sale mode then will loop display each sale mode
                For i = 0 To dtSessionTransSummaryBySaleMode.Rows.Count - 1
                    'If calculate average and null then convert to 0 (Still display text)
                    If IsDBNull(dtSessionTransSummaryBySaleMode.Rows(i).Item("ReceiptPayPrice")) Then dtSessionTransSummaryBySaleMode.Rows(i).Item("ReceiptPayPrice") = 0
                    ' Nulls in these three columns are replaced by 0 in the table itself before
                    ' any arithmetic, so a sale mode with no receipts still prints a 0.00 total.
                    If IsDBNull(dtSessionTransSummaryBySaleMode.Rows(i).Item("ReceiptSalePrice")) Then dtSessionTransSummaryBySaleMode.Rows(i).Item("ReceiptSalePrice") = 0
                    If IsDBNull(dtSessionTransSummaryBySaleMode.Rows(i).Item("ReceiptDiscount")) Then dtSessionTransSummaryBySaleMode.Rows(i).Item("ReceiptDiscount") = 0

                    'Check average type first
                    Select Case _sessionFormat.AveragePriceType
                        Case SessionGlobal.CalculateAveragePriceType.AverageBeforeDiscount
                            ' Before-discount base: sale price plus discount, for example 900 +
                            ' 100 = 1000.
                            averageBaseAmount = dtSessionTransSummaryBySaleMode.Rows(i).Item("ReceiptSalePrice") + dtSessionTransSummaryBySaleMode.Rows(i).Item("ReceiptDiscount")

                        Case SessionGlobal.CalculateAveragePriceType.AverageBeforeVATAndServiceCharge
                            ' Pay price minus the VAT, service-charge and other-income parts, for
                            ' example 1200 - (70 + 100 + 0 + 7 + 0) = 1023. These five columns are
                            ' not null-checked here, unlike the three above.
                            averageBaseAmount = dtSessionTransSummaryBySaleMode.Rows(i).Item("ReceiptPayPrice") - _
                                                      (dtSessionTransSummaryBySaleMode.Rows(i).Item("ExcludeVAT") + _
                                                       dtSessionTransSummaryBySaleMode.Rows(i).Item("ServiceCharge") + _
                                                       dtSessionTransSummaryBySaleMode.Rows(i).Item("OtherIncome") + _
                                                       dtSessionTransSummaryBySaleMode.Rows(i).Item("ServiceChargeVAT") + _
                                                       dtSessionTransSummaryBySaleMode.Rows(i).Item("OtherIncomeVAT"))
                        Case Else
                            ' Every other price type, including after-discount, averages over the
                            ' amount actually paid.
                            averageBaseAmount = dtSessionTransSummaryBySaleMode.Rows(i).Item("ReceiptPayPrice")
                    End Select

                    ' Chooses the heading for this row. Sale mode 1 gets a text only on
                    ' coffee-shop and bakery interfaces, and any unlisted sale mode gets an empty
                    ' heading, but the value line is still printed.
                    Select Case dtSessionTransSummaryBySaleMode.Rows(i).Item("SaleMode")
                        Case 1
                            Select Case clsUtilData.POSCurrentInterface
                                Case ShopType.ShopType_Restaurant
                                    'If Restaurant not display only bill
                                    otherText = ""
                                Case ShopType.ShopType_CoffeeShop, ShopType.ShopType_Bakery
                                    'If coffeeShop can display text Dine In only
                                    otherText = POSLanguageFunction.GetLanguageText(27, 76, "สรุป Dine In ") '"สรุป Dine In "
                                Case Else
                                    otherText = ""
                            End Select
                        Case 2
                            otherText = POSLanguageFunction.GetLanguageText(27, 77, "สรุป Take Away") '"สรุป Take Away"
                        Case 3
                            otherText = POSLanguageFunction.GetLanguageText(27, 78, "สรุป Delivery") '"สรุป Delivery"
                        Case 4
                            otherText = POSLanguageFunction.GetLanguageText(27, 79, "สรุปมัดจำ") '"สรุปมัดจำ"
                        Case Else
                            otherText = ""
                    End Select
                    ' The heading line shows the base amount itself, that is, the same figure that
                    ' is divided for the averages below.
                    valueText = Format(averageBaseAmount, clsUtilData.StringFormat_Price)
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, otherText, valueText, , True, True)

                    ' Prints the receipt-count block for DisplayAll and OnlyPerBill. The customer
                    ' block below is a separate Select, so DisplayAll prints both blocks in that
                    ' order.
                    Select Case _sessionFormat.DisplayAverageView
                        Case SessionGlobal.DisplayAverageType.DisplayAll, SessionGlobal.DisplayAverageType.OnlyPerBill
                            'In Cafe cannot display type of transaction!!!!
                            Select Case displayType
                                Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                                    otherText = POSLanguageFunction.GetLanguageText(27, 80, "จำนวนใบเสร็จในวันนี้") '"จำนวนใบเสร็จในวันนี้"
                                Case Else
                                    otherText = POSLanguageFunction.GetLanguageText(27, 81, "จำนวนใบเสร็จในรอบนี้") '"จำนวนใบเสร็จในรอบนี้"
                            End Select
                            ' A null TotalTransaction prints "-" as the count and gives an average
                            ' of 0. Otherwise the raw value is shown as the count text.
                            If Not IsDBNull(dtSessionTransSummaryBySaleMode.Rows(i).Item("TotalTransaction")) Then
                                currentCount = dtSessionTransSummaryBySaleMode.Rows(i).Item("TotalTransaction")
                                valueText = dtSessionTransSummaryBySaleMode.Rows(i).Item("TotalTransaction")
                            Else
                                currentCount = 0
                                valueText = "-"
                            End If
                            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, otherText, valueText, , True)
                            otherText = POSLanguageFunction.GetLanguageText(27, 82, "Avg. ต่อใบเสร็จ ") '"Avg. ต่อใบเสร็จ "
                            ' Guards against division by zero, for example a base of 1000 over 40
                            ' receipts gives 25, and 0 receipts gives 0.
                            If currentCount <> 0 Then
                                currentAverage = averageBaseAmount / currentCount
                            Else
                                currentAverage = 0
                            End If
                            valueText = Format(currentAverage, clsUtilData.StringFormat_Price)
                            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, otherText, valueText)
                    End Select

                    ' Same layout as the receipt block, but TotalCustomer is the divisor, for
                    ' example 1000 over 50 customers gives 20.
                    Select Case _sessionFormat.DisplayAverageView
                        Case SessionGlobal.DisplayAverageType.DisplayAll, SessionGlobal.DisplayAverageType.OnlyPerCustomer
                            Select Case displayType
                                Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                                    otherText = POSLanguageFunction.GetLanguageText(27, 83, "จำนวนลูกค้าในวันนี้") '"จำนวนลูกค้าในวันนี้"
                                Case Else
                                    otherText = POSLanguageFunction.GetLanguageText(27, 84, "จำนวนลูกค้าในรอบนี้") '"จำนวนลูกค้าในรอบนี้"
                            End Select
                            ' A null TotalCustomer prints "-" and gives an average of 0, the same
                            ' as a null transaction count.
                            If Not IsDBNull(dtSessionTransSummaryBySaleMode.Rows(i).Item("TotalCustomer")) Then
                                currentCount = dtSessionTransSummaryBySaleMode.Rows(i).Item("TotalCustomer")
                                valueText = dtSessionTransSummaryBySaleMode.Rows(i).Item("TotalCustomer")
                            Else
                                currentCount = 0
                                valueText = "-"
                            End If
                            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, otherText, valueText, , True)
                            otherText = POSLanguageFunction.GetLanguageText(27, 85, "Avg. ต่อลูกค้า ") '"Avg. ต่อลูกค้า "
                            If currentCount <> 0 Then
                                currentAverage = averageBaseAmount / currentCount
                            Else
                                currentAverage = 0
                            End If
                            valueText = Format(currentAverage, clsUtilData.StringFormat_Price)
                            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, otherText, valueText)
                    End Select
                Next

            Case SessionGlobal.CalculateAverageSaleModeType.ByAllSaleMode
                ' Uses only the first row of dtSessionTransSummary, which is expected to hold the
                ' totals for all sale modes. Nulls are zeroed in the table, as in the per-mode
                ' branch.
                If IsDBNull(dtSessionTransSummary.Rows(0).Item("ReceiptPayPrice")) Then dtSessionTransSummary.Rows(0).Item("ReceiptPayPrice") = 0
                If IsDBNull(dtSessionTransSummary.Rows(0).Item("ReceiptSalePrice")) Then dtSessionTransSummary.Rows(0).Item("ReceiptSalePrice") = 0
                If IsDBNull(dtSessionTransSummary.Rows(0).Item("ReceiptDiscount")) Then dtSessionTransSummary.Rows(0).Item("ReceiptDiscount") = 0

                ' This branch has only two bases. AverageAfterDiscount uses the pay price, and
                ' every other price type, including AverageBeforeVATAndServiceCharge, uses sale
                ' price plus discount.
                If _sessionFormat.AveragePriceType = SessionGlobal.CalculateAveragePriceType.AverageAfterDiscount Then
                    averageBaseAmount = dtSessionTransSummary.Rows(0).Item("ReceiptPayPrice")
                Else
                    averageBaseAmount = dtSessionTransSummary.Rows(0).Item("ReceiptSalePrice") + dtSessionTransSummary.Rows(0).Item("ReceiptDiscount")
                End If
                ' Heading uses the same language key (27,143) as the combined product-group
                ' section.
                otherText = POSLanguageFunction.GetLanguageText(27, 143, "สรุปการขาย") ' "สรุปการขาย"
                valueText = Format(averageBaseAmount, clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, otherText, valueText, , True)

                ' Receipt block with the same rules as the per-mode branch: a null count shows "-"
                ' and the average falls back to 0.
                Select Case _sessionFormat.DisplayAverageView
                    Case SessionGlobal.DisplayAverageType.DisplayAll, SessionGlobal.DisplayAverageType.OnlyPerBill
                        Select Case displayType
                            Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                                otherText = POSLanguageFunction.GetLanguageText(27, 80, "จำนวนใบเสร็จในวันนี้") '"จำนวนใบเสร็จในวันนี้"
                            Case Else
                                otherText = POSLanguageFunction.GetLanguageText(27, 81, "จำนวนใบเสร็จในรอบนี้") '"จำนวนใบเสร็จในรอบนี้"
                        End Select
                        'Null total transaction is displayed as "-"
                        If Not IsDBNull(dtSessionTransSummary.Rows(0).Item("TotalTransaction")) Then
                            currentCount = dtSessionTransSummary.Rows(0).Item("TotalTransaction")
                            valueText = dtSessionTransSummary.Rows(0).Item("TotalTransaction")
                        Else
                            currentCount = 0
                            valueText = "-"
                        End If

                        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, otherText, valueText, , True)
                        otherText = POSLanguageFunction.GetLanguageText(27, 82, "Avg. ต่อใบเสร็จ ") '"Avg. ต่อใบเสร็จ "
                        ' Zero or null receipts give an average of 0 instead of a division error.
                        If currentCount <> 0 Then
                            currentAverage = averageBaseAmount / currentCount
                        Else
                            currentAverage = 0
                        End If
                        valueText = Format(currentAverage, clsUtilData.StringFormat_Price)
                        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, otherText, valueText)
                End Select

                ' Customer block, printed for DisplayAll and OnlyPerCustomer, after the receipt
                ' block when both apply.
                Select Case _sessionFormat.DisplayAverageView
                    Case SessionGlobal.DisplayAverageType.DisplayAll, SessionGlobal.DisplayAverageType.OnlyPerCustomer
                        Select Case displayType
                            Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                                otherText = POSLanguageFunction.GetLanguageText(27, 83, "จำนวนลูกค้าในวันนี้") '"จำนวนลูกค้าในวันนี้"
                            Case Else
                                otherText = POSLanguageFunction.GetLanguageText(27, 84, "จำนวนลูกค้าในรอบนี้") '"จำนวนลูกค้าในรอบนี้"
                        End Select
                        If Not IsDBNull(dtSessionTransSummary.Rows(0).Item("TotalCustomer")) Then
                            currentCount = dtSessionTransSummary.Rows(0).Item("TotalCustomer")
                            valueText = dtSessionTransSummary.Rows(0).Item("TotalCustomer")
                        Else
                            currentCount = 0
                            valueText = "-"
                        End If

                        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, otherText, valueText, , True)
                        otherText = POSLanguageFunction.GetLanguageText(27, 85, "Avg. ต่อลูกค้า ") '"Avg. ต่อลูกค้า "
                        ' Zero or null customers give an average of 0.
                        If currentCount <> 0 Then
                            currentAverage = averageBaseAmount / currentCount
                        Else
                            currentAverage = 0
                        End If
                        valueText = Format(currentAverage, clsUtilData.StringFormat_Price)
                        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, otherText, valueText)
                End Select

            ' NoCalculate adds no lines at all, not even a blank line or a heading.
            Case SessionGlobal.CalculateAverageSaleModeType.NoCalculate
                'Do not calculate any average
        End Select

    End Sub

    ''' <summary>
    ''' Maps a sale mode number to a display label. isSummaryText chooses the total-line wording
    ''' instead of the plain heading wording. Both branches return an empty string for unlisted
    ''' modes, and for mode 1 on interfaces other than the restaurant, coffee-shop and bakery ones.
    ''' </summary>
    Private Function ReturnSaleModeText(ByVal clsVariable As ClassGlobalVariable, ByVal saleMode As Integer, ByVal isSummaryText As Boolean) As String
        If isSummaryText Then
            Select Case saleMode
                ' Mode 0 is handled only in the summary wording, where it shares the generic total
                ' text (27,86). The plain branch returns "" for it.
                Case 0
                    Return POSLanguageFunction.GetLanguageText(27, 86, "Total : ") '"Total : "
                Case 1
                    Select Case clsUtilData.POSCurrentInterface
                        ' On the restaurant interface, mode 1 falls back to the generic total text
                        ' rather than a Dine In label.
                        Case ShopType.ShopType_Restaurant
                            Return POSLanguageFunction.GetLanguageText(27, 86, "Total : ") '"Total : "
                        Case ShopType.ShopType_CoffeeShop, ShopType.ShopType_Bakery
                            Return POSLanguageFunction.GetLanguageText(27, 87, "Total Dine In : ") '"Total Dine In : "
                        Case Else
                            Return ""
                    End Select
                Case 2
                    Return POSLanguageFunction.GetLanguageText(27, 88, "Total Take Away : ") '"Total Take Away : "
                Case 3
                    Return POSLanguageFunction.GetLanguageText(27, 89, "Total Delivery : ") '"Total Delivery : "
                Case 4
                    Return POSLanguageFunction.GetLanguageText(27, 90, "มัดจำทั้งหมด : ") '"มัดจำทั้งหมด : "
                Case Else
                    Return ""
            End Select
        Else
            Select Case saleMode
                Case 1
                    Select Case clsUtilData.POSCurrentInterface
                        ' On the restaurant interface mode 1 has no plain heading, so callers
                        ' print an empty line for it.
                        Case ShopType.ShopType_Restaurant
                            Return ""
                        Case ShopType.ShopType_CoffeeShop, ShopType.ShopType_Bakery
                            Return POSLanguageFunction.GetLanguageText(27, 10, "Dine In : ") '"Dine In : "
                        Case Else
                            Return ""
                    End Select
                Case 2
                    Return POSLanguageFunction.GetLanguageText(27, 11, "Take Away") '"Take Away"
                Case 3
                    Return POSLanguageFunction.GetLanguageText(27, 12, "Delivery") '"Delivery"
                Case 4
                    Return POSLanguageFunction.GetLanguageText(27, 13, "มัดจำ") '"มัดจำ"
                Case Else
                    Return ""
            End Select
        End If
    End Function

    ''' <summary>
    ''' Prints the custom product summary from dtTelralixCustomSummary under a group heading. Each
    ''' time SaleMode changes, a sale-mode header from ReturnSaleModeText is inserted. Each row then
    ''' becomes a name, price and amount line, and a blank line closes the section.
    ''' </summary>
    Private Sub InsertSessionSummaryGroupForTelralix(ByVal clsVariable As ClassGlobalVariable)
        ' An empty table adds nothing, not even the heading.
        If dtTelralixCustomSummary.Rows.Count = 0 Then Exit Sub
        Dim i As Integer
        Dim lastSaleMode As Integer
        Dim linetext As String
        Dim amountStr As String
        Dim priceStr As String

        linetext = POSLanguageFunction.GetLanguageText(27, 91, "สรุปสินค้าตามกลุ่ม") '"สรุปสินค้าตามกลุ่ม"
        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, linetext)
        ' -1 makes the first row always print a sale-mode header. Rows are expected to be grouped
        ' by SaleMode, otherwise a header repeats each time the mode switches back.
        lastSaleMode = -1
        For i = 0 To dtTelralixCustomSummary.Rows.Count - 1
            If lastSaleMode <> dtTelralixCustomSummary.Rows(i).Item("SaleMode") Then
                ' Uses the plain (non-summary) wording, so mode 1 on a restaurant interface or an
                ' unknown mode produces an empty left line.
                linetext = ReturnSaleModeText(clsVariable, dtTelralixCustomSummary.Rows(i).Item("SaleMode"), False)
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, linetext)
            End If
            'Null amount and price are converted to 0
            If IsDBNull(dtTelralixCustomSummary.Rows(i).Item("TotalAmount")) Then dtTelralixCustomSummary.Rows(i).Item("TotalAmount") = 0
            ' Nulls are written back as 0 in the shared table before formatting, so the row prints
            ' 0 values rather than failing in Format.
            If IsDBNull(dtTelralixCustomSummary.Rows(i).Item("TotalSalePrice")) Then dtTelralixCustomSummary.Rows(i).Item("TotalSalePrice") = 0

            linetext = dtTelralixCustomSummary.Rows(i).Item("DisplayName")
            amountStr = Format(dtTelralixCustomSummary.Rows(i).Item("TotalAmount"), clsUtilData.StringFormat_Amount)
            priceStr = Format(dtTelralixCustomSummary.Rows(i).Item("TotalSalePrice"), clsUtilData.StringFormat_Price)
            ' Column order matches the combined group summary, with price in the middle column and
            ' amount last.
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, linetext, priceStr, amountStr)
            ' Updated after the row is printed, so the header check on the next row compares
            ' against this row's mode.
            lastSaleMode = dtTelralixCustomSummary.Rows(i).Item("SaleMode")
        Next
        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine)
    End Sub

End Module
