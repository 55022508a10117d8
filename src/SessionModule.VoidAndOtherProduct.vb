' Appends the void, edit-bill and other-product sections of the session printout to the shared
' _printSessionList through InsertDataIntoPrintSessionList. Both routines read module-level
' DataTables that must already be filled: dtSessionVoidOrderFromHistory, dtSessionVoidTransaction,
' dtSessionVoidSalePrice, dtSessionCloneTransactionDetail and dtSummarySessionOther. They also
' write back into those tables, replacing nulls and storing a computed TransactionPrice per bill.
' Lines go into the list in the order they are inserted, so the order in which callers invoke
' these routines decides the order on paper. The other-product routine also adds its sales to a
' grand total that the caller owns and passes by reference.
Option Explicit On

Imports POSTypeClass
Imports clsAdjustFormAndControl
Imports System.Windows.Forms
Imports System.Data.SqlClient

Imports FrontUtil
Imports pRoMiSeUtil.pRoMiSeUtil
Imports POSAuthorizeAndMessageModule
Imports pRoMiSeProgramProperty

Imports POSFrontReport.FrontReportFunction
Imports POSRedeemPoint.RedeemPoint
Imports POSManagePTTFeature.ManageProductPromotion
Imports POSManagePTTFeature.ManageGeneralFeature

Partial Module SessionModule
#Region "Print Session Function"
    ''' <summary>
    ''' Prints up to three blocks in a fixed order: the optional void-order history, the void-bill
    ''' summary with one line per voided bill, and the edit-bill summary when the clone type is
    ''' editBill. The void-bill block is printed even when dtSessionVoidTransaction is empty; it
    ''' then shows a count of 0 and a total of 0.
    ''' </summary>
    Private Sub InsertVoidTransactionDetailAndVoidOrderHistory( _
                                                            ByVal clsVariable As ClassGlobalVariable)
        Dim i, j As Integer
        Dim PrintText, PrintValue, PrintAmount As String
        Dim subPrice As Decimal
        Dim subAmount As Integer

        Dim totalDiffPrice As Decimal

        '-----Start Insert Void Order History-----
        If _sessionFormat.PrintVoidOrderDetail = True Then
            ' A blank line goes in before the heading so that the block is set apart from whatever
            ' was printed before it.
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "")

            PrintText = POSLanguageFunction.GetLanguageText(27, 151, "Void Order")
            InsertDataIntoPrintSessionList(_printSessionList, _
                                           PrintSession_Data.SessionLineType.LineType_PrintLeft, _
                                           PrintText, "", "", True)

            For i = 0 To dtSessionVoidOrderFromHistory.Rows.Count - 1
                ' The null replacements are written back into the shared table, so later readers
                ' see "" or 0 instead of DBNull. This also keeps the CType to String and the
                ' Format calls below from meeting DBNull.
                If IsDBNull(dtSessionVoidOrderFromHistory.Rows(i).Item("Description")) = True Then dtSessionVoidOrderFromHistory.Rows(i).Item("Description") = ""
                If IsDBNull(dtSessionVoidOrderFromHistory.Rows(i).Item("CancelAmount")) = True Then dtSessionVoidOrderFromHistory.Rows(i).Item("CancelAmount") = 0
                If IsDBNull(dtSessionVoidOrderFromHistory.Rows(i).Item("CancelPrice")) = True Then dtSessionVoidOrderFromHistory.Rows(i).Item("CancelPrice") = 0

                PrintText = CType(dtSessionVoidOrderFromHistory.Rows(i).Item("Description"), String)
                PrintAmount = Format(dtSessionVoidOrderFromHistory.Rows(i).Item("CancelAmount"), clsUtilData.StringFormat_Amount)
                PrintValue = Format(dtSessionVoidOrderFromHistory.Rows(i).Item("CancelPrice"), clsUtilData.StringFormat_Price)

                ' The argument order for three-column lines is label, then price, then amount,
                ' even though the amount is formatted first.
                InsertDataIntoPrintSessionList(_printSessionList, _
                                               PrintSession_Data.SessionLineType.LineType_Print3Column, _
                                               PrintText, PrintValue, PrintAmount, , True)
            Next
        End If
        '-----End Insert Void Order History-----


        '-----Start Insert Void Transaction-----
        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "")

        PrintText = POSLanguageFunction.GetLanguageText(27, 92, "Void Bill")
        InsertDataIntoPrintSessionList(_printSessionList, _
                                       PrintSession_Data.SessionLineType.LineType_PrintLeft, _
                                       PrintText, "", "", True)

        ' The count printed here is the number of voided bills (rows), not a sum of item
        ' quantities.
        subAmount = dtSessionVoidTransaction.Rows.Count
        subPrice = 0

        For i = 0 To dtSessionVoidTransaction.Rows.Count - 1
            dtSessionVoidTransaction.Rows(i).Item("TransactionPrice") = 0

            ' Sale-price rows match a bill only when both TransactionID and ComputerID are equal,
            ' and all matching non-null TotalSalePrice values are summed. For example, matches of
            ' 100 and 50 give 150.
            For j = 0 To dtSessionVoidSalePrice.Rows.Count - 1
                If dtSessionVoidTransaction.Rows(i).Item("TransactionID") = dtSessionVoidSalePrice.Rows(j).Item("TransactionID") And _
                   dtSessionVoidTransaction.Rows(i).Item("ComputerID") = dtSessionVoidSalePrice.Rows(j).Item("ComputerID") Then

                    If IsDBNull(dtSessionVoidSalePrice.Rows(j).Item("TotalSalePrice")) = False Then
                        dtSessionVoidTransaction.Rows(i).Item("TransactionPrice") += _
                            dtSessionVoidSalePrice.Rows(j).Item("TotalSalePrice")
                    End If
                End If
            Next

            ' Adds the bill-level charges and subtracts the discount. Continuing the example: 150
            ' + ExcludeVAT 10 + ServiceCharge 15 + ServiceChargeVAT 1.05 - OtherAmountDiscount 20
            ' = 156.05.
            dtSessionVoidTransaction.Rows(i).Item("TransactionPrice") += _
                 dtSessionVoidTransaction.Rows(i).Item("ExcludeVAT") + _
                 dtSessionVoidTransaction.Rows(i).Item("ServiceCharge") + _
                 dtSessionVoidTransaction.Rows(i).Item("ServiceChargeVAT") - _
                 dtSessionVoidTransaction.Rows(i).Item("OtherAmountDiscount")

            ' subPrice becomes the grand total of all voided bills and is printed on the "Void
            ' After Paid" line.
            subPrice += dtSessionVoidTransaction.Rows(i).Item("TransactionPrice")
        Next

        PrintText = POSLanguageFunction.GetLanguageText(27, 93, "Void After Paid")
        PrintAmount = Format(subAmount, clsUtilData.StringFormat_Amount)
        PrintValue = Format(subPrice, clsUtilData.StringFormat_Price)

        InsertDataIntoPrintSessionList(_printSessionList, _
                                       PrintSession_Data.SessionLineType.LineType_Print3Column, _
                                       PrintText, PrintValue, PrintAmount, , True)

        ' This second pass must run after the first one, because it prints the TransactionPrice
        ' values that the first pass stored on each row.
        For i = 0 To dtSessionVoidTransaction.Rows.Count - 1
            If IsDBNull(dtSessionVoidTransaction.Rows(i).Item("DocumentTypeHeader")) = True Then dtSessionVoidTransaction.Rows(i).Item("DocumentTypeHeader") = ""

            ' Each bill is labelled by GetReceiptHeader, using the document type header, the
            ' configured reset type, and the receipt year, month and ID. The "- " prefix marks it
            ' as an item under the summary line.
            PrintText = "- " & GetReceiptHeader( _
                CType(dtSessionVoidTransaction.Rows(i).Item("DocumentTypeHeader"), String), _
                clsUtilData.POSResetReceiptType, _
                CType(dtSessionVoidTransaction.Rows(i).Item("ReceiptYear"), Int32), _
                CType(dtSessionVoidTransaction.Rows(i).Item("ReceiptMonth"), Int32), _
                CType(dtSessionVoidTransaction.Rows(i).Item("ReceiptID"), String))
            PrintValue = Format(dtSessionVoidTransaction.Rows(i).Item("TransactionPrice"), clsUtilData.StringFormat_Price)

            InsertDataIntoPrintSessionList(_printSessionList, _
                                           PrintSession_Data.SessionLineType.LineType_PrintLeftRight, _
                                           PrintText, PrintValue, "", , True)
        Next

        '-----Start Print Edit Bill-----
        If clsUtilData.POSCloneTransactionType = POSTypeClass.CloneTransactionType.editBill And _
            dtSessionCloneTransactionDetail.Rows.Count <> 0 Then

            ' subPrice here is the total paid on the edited bills, while totalDiffPrice collects
            ' the price difference.
            subAmount = dtSessionCloneTransactionDetail.Rows.Count
            totalDiffPrice = 0 : subPrice = 0
            For i = 0 To dtSessionCloneTransactionDetail.Rows.Count - 1
                subPrice += dtSessionCloneTransactionDetail.Rows(i).Item("CloneTotalPayPrice")
                ' The difference is original pay minus edited pay for each bill, so it is positive
                ' when the edit lowered the bill. For example, bills (500→450) and (300→320) give
                ' subPrice 770 and totalDiffPrice 50 + (-20) = 30.
                totalDiffPrice += (dtSessionCloneTransactionDetail.Rows(i).Item("OriginalPayPrice") - _
                    dtSessionCloneTransactionDetail.Rows(i).Item("CloneTotalPayPrice"))
            Next

            ' When this block runs, it prints a heading, then a count-and-total line, then a "Diff
            ' Amount" line with no amount column.
            If subAmount <> 0 Then
                '-----Insert Edit Transaction-----
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "")

                ' The labels in the edit-bill block are fixed text and are not looked up through
                ' GetLanguageText.
                PrintText = "Edit Bill"
                InsertDataIntoPrintSessionList(_printSessionList, _
                                               PrintSession_Data.SessionLineType.LineType_PrintLeft, _
                                               PrintText, "", "", True)

                '-----Insert Edit Transaction List-----
                PrintText = "Edit Bill"
                PrintAmount = Format(subAmount, clsUtilData.StringFormat_Amount)
                PrintValue = Format(subPrice, clsUtilData.StringFormat_Price)

                InsertDataIntoPrintSessionList(_printSessionList, _
                                               PrintSession_Data.SessionLineType.LineType_Print3Column, _
                                               PrintText, PrintValue, PrintAmount, , True)

                PrintText = "Diff Amount"
                PrintAmount = ""
                PrintValue = Format(totalDiffPrice, clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(_printSessionList, _
                                               PrintSession_Data.SessionLineType.LineType_PrintLeftRight, _
                                               PrintText, PrintValue, "", , True)
            End If


            '-----Start Print Edit(Clone) Transaction-----
            For i = 0 To dtSessionCloneTransactionDetail.Rows.Count - 1
                ' The same null normalisation as for void bills is applied before the receipt
                ' label is built. Each edited bill is then listed with its CloneTotalPayPrice.
                If IsDBNull(dtSessionCloneTransactionDetail.Rows(i).Item("DocumentTypeHeader")) = True Then dtSessionCloneTransactionDetail.Rows(i).Item("DocumentTypeHeader") = ""

                PrintText = "- " & GetReceiptHeader(dtSessionCloneTransactionDetail.Rows(i).Item("DocumentTypeHeader"), _
                    clsUtilData.POSResetReceiptType, _
                    dtSessionCloneTransactionDetail.Rows(i).Item("ReceiptYear"), _
                    dtSessionCloneTransactionDetail.Rows(i).Item("ReceiptMonth"), _
                    dtSessionCloneTransactionDetail.Rows(i).Item("ReceiptID"))
                PrintValue = Format(dtSessionCloneTransactionDetail.Rows(i).Item("CloneTotalPayPrice"), clsUtilData.StringFormat_Price)

                InsertDataIntoPrintSessionList(_printSessionList, _
                                               PrintSession_Data.SessionLineType.LineType_PrintLeftRight, _
                                               PrintText, PrintValue, "", , True)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Prints the section for products sold outside the normal product list, taken from
    ''' dtSummarySessionOther. When the table has no rows, nothing is printed and grandSummaryPrice
    ''' is left unchanged. Otherwise grandSummaryPrice gains the sum of TotalSalePrice over all rows
    ''' in either layout, while the printed totals differ between the two layouts.
    ''' </summary>
    Private Sub InsertSessionOtherProductDetail( _
                    ByVal clsVariable As ClassGlobalVariable, _
                    ByRef grandSummaryPrice As Decimal)
        If dtSummarySessionOther.Rows.Count > 0 Then
            Dim i, currentSaleMode As Integer, subAmount As Decimal, PrintCondition As Boolean
            Dim PrintText, PrintValue, PrintAmount As String
            Dim displayDiscount, subTotalSalePrice As Decimal

            PrintText = POSLanguageFunction.GetLanguageText(27, 9, "สรุปยอดขายของอื่น ๆ (นอกรายการ)")
            '-----Title-----
            InsertDataIntoPrintSessionList(_printSessionList, _
                                          PrintSession_Data.SessionLineType.LineType_PrintLeft, _
                                          PrintText, "", "", True, True)

            ' When PrintOtherProductDetail is off, each row is printed as one sale-mode line with
            ' its own discount line. When it is on, rows are grouped by sale mode, with a title,
            ' product lines and a subtotal for each group.
            If _sessionFormat.PrintOtherProductDetail = False Then
                For i = 0 To dtSummarySessionOther.Rows.Count - 1
                    If IsDBNull(dtSummarySessionOther.Rows(i)("TotalAmount")) = True Then dtSummarySessionOther.Rows(i)("TotalAmount") = 0
                    If IsDBNull(dtSummarySessionOther.Rows(i)("TotalSalePrice")) = True Then dtSummarySessionOther.Rows(i)("TotalSalePrice") = 0
                    If IsDBNull(dtSummarySessionOther.Rows(i)("SalePrice")) = True Then dtSummarySessionOther.Rows(i)("SalePrice") = 0

                    ' The label is the sale-mode text followed by a localized suffix, and the
                    ' row's TotalSalePrice and TotalAmount go into the price and amount columns.
                    PrintText = ReturnSaleModeText(clsVariable, CType(dtSummarySessionOther.Rows(i).Item("SaleMode"), Integer), False)
                    PrintText &= " " & POSLanguageFunction.GetLanguageText(27, 14, "อื่น ๆ")
                    PrintValue = Format(dtSummarySessionOther.Rows(i).Item("TotalSalePrice"), clsUtilData.StringFormat_Price)
                    PrintAmount = Format(dtSummarySessionOther.Rows(i).Item("TotalAmount"), clsUtilData.StringFormat_Amount)
                    InsertDataIntoPrintSessionList(_printSessionList, _
                                                   PrintSession_Data.SessionLineType.LineType_Print3Column, _
                                                   PrintText, PrintValue, PrintAmount)

                    '-----Display Discount-----
                    displayDiscount = dtSummarySessionOther.Rows(i).Item("TotalSalePrice") - _
                                            dtSummarySessionOther.Rows(i).Item("SalePrice")
                    ' The discount is TotalSalePrice minus SalePrice. For example, 120 and 100
                    ' print a discount of 20, and a difference of 0 prints no discount line.
                    If displayDiscount <> 0 Then
                        PrintText = POSLanguageFunction.GetLanguageText(27, 149, "Discount")
                        PrintValue = Format(displayDiscount, clsUtilData.StringFormat_Price)
                        InsertDataIntoPrintSessionList(_printSessionList, _
                                                       PrintSession_Data.SessionLineType.LineType_PrintLeftRight, _
                                                       PrintText, PrintValue, "")
                    End If

                    grandSummaryPrice += dtSummarySessionOther.Rows(i).Item("TotalSalePrice")
                Next
            Else
                ' The value -100 makes the first row's SaleMode differ from currentSaleMode, so
                ' the first group gets a title. This holds only as long as no row carries SaleMode
                ' -100.
                currentSaleMode = -100
                subAmount = 0 : displayDiscount = 0 : subTotalSalePrice = 0
                PrintCondition = False

                For i = 0 To dtSummarySessionOther.Rows.Count
                    ' No subtotal is printed at index 0 because no group has started yet. For
                    ' SaleModes [1,1,2], subtotals print at i=2 (mode change) and at i=3 (end).
                    ' Groups are built from consecutive rows, so rows of one sale mode share a
                    ' subtotal only when they are adjacent.
                    If i = 0 Then
                        PrintCondition = False
                    ElseIf i = dtSummarySessionOther.Rows.Count Then
                        PrintCondition = True
                    ElseIf currentSaleMode <> dtSummarySessionOther.Rows(i).Item("SaleMode") Then
                        PrintCondition = True
                    Else
                        PrintCondition = False
                    End If

                    If PrintCondition = True Then
                        '-----Sub Total of the previous sale mode-----
                        If displayDiscount <> 0 Then
                            PrintText = POSLanguageFunction.GetLanguageText(27, 149, "Discount")
                            PrintValue = Format(displayDiscount, clsUtilData.StringFormat_Price)
                            InsertDataIntoPrintSessionList(_printSessionList, _
                                                           PrintSession_Data.SessionLineType.LineType_PrintLeftRight, _
                                                           PrintText, PrintValue, "")
                        End If

                        PrintText = POSLanguageFunction.GetLanguageText(27, 86, "Total : ")
                        PrintAmount = Format(subAmount, clsUtilData.StringFormat_Amount)
                        ' subTotalSalePrice minus displayDiscount equals the group's sum of
                        ' SalePrice, since each row adds TotalSalePrice to one and
                        ' TotalSalePrice - SalePrice to the other.
                        PrintValue = Format(subTotalSalePrice - displayDiscount, clsUtilData.StringFormat_Price)
                        ' The subtotal line shows the group's summed quantity and its net price.
                        ' For example, products 120/100 and 80/80 give 200 - 20 = 180.
                        InsertDataIntoPrintSessionList(_printSessionList, _
                                                       PrintSession_Data.SessionLineType.LineType_Print3Column, _
                                                       PrintText, PrintValue, PrintAmount)

                        ' The grand total gains the group's pre-discount TotalSalePrice sum, 200
                        ' in the example above, and then the accumulators are cleared for the next
                        ' group.
                        grandSummaryPrice += subTotalSalePrice
                        displayDiscount = 0 : subTotalSalePrice = 0 : subAmount = 0
                    End If

                    ' This exit has to come after the flush and before any row access, because
                    ' index Rows.Count does not exist in the table.
                    If i = dtSummarySessionOther.Rows.Count Then Exit For

                    ' When the sale mode changes, a title line for the new group is printed, the
                    ' accumulators are cleared, and currentSaleMode takes the new mode so the
                    ' following rows of the same mode stay in this group.
                    If currentSaleMode <> dtSummarySessionOther.Rows(i).Item("SaleMode") Then '-----Print Title-----
                        PrintText = ReturnSaleModeText(clsVariable, CType(dtSummarySessionOther.Rows(i).Item("SaleMode"), Integer), False)
                        PrintText &= " " & POSLanguageFunction.GetLanguageText(27, 14, "อื่น ๆ")
                        InsertDataIntoPrintSessionList(_printSessionList, _
                                                      PrintSession_Data.SessionLineType.LineType_PrintLeft, _
                                                      PrintText, "", "", , True)
                        displayDiscount = 0 : subTotalSalePrice = 0 : subAmount = 0
                        currentSaleMode = CType(dtSummarySessionOther.Rows(i).Item("SaleMode"), Integer)
                    End If

                    If IsDBNull(dtSummarySessionOther.Rows(i)("TotalAmount")) = True Then dtSummarySessionOther.Rows(i)("TotalAmount") = 0
                    If IsDBNull(dtSummarySessionOther.Rows(i)("TotalSalePrice")) = True Then dtSummarySessionOther.Rows(i)("TotalSalePrice") = 0
                    If IsDBNull(dtSummarySessionOther.Rows(i)("SalePrice")) = True Then dtSummarySessionOther.Rows(i)("SalePrice") = 0
                    If IsDBNull(dtSummarySessionOther.Rows(i)("ProductName")) = True Then dtSummarySessionOther.Rows(i)("ProductName") = ""

                    PrintText = dtSummarySessionOther.Rows(i).Item("ProductName")
                    PrintValue = Format(dtSummarySessionOther.Rows(i).Item("TotalSalePrice"), clsUtilData.StringFormat_Price)
                    PrintAmount = Format(dtSummarySessionOther.Rows(i).Item("TotalAmount"), clsUtilData.StringFormat_Amount)
                    InsertDataIntoPrintSessionList(_printSessionList, _
                                                   PrintSession_Data.SessionLineType.LineType_Print3Column, _
                                                   PrintText, PrintValue, PrintAmount)

                    ' The discount, price and quantity accumulators collect values for the current
                    ' group only. They are printed and cleared at the next mode change or after
                    ' the last row.
                    displayDiscount += (dtSummarySessionOther.Rows(i).Item("TotalSalePrice") - _
                                            dtSummarySessionOther.Rows(i).Item("SalePrice"))
                    subTotalSalePrice += dtSummarySessionOther.Rows(i).Item("TotalSalePrice")
                    subAmount += dtSummarySessionOther.Rows(i).Item("TotalAmount")
                Next
            End If

            '-----Next Line-----
            InsertDataIntoPrintSessionList(_printSessionList, _
                                          PrintSession_Data.SessionLineType.LineType_BlankLine, _
                                          "", "", "")
        End If
    End Sub

#End Region
End Module
