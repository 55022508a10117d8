' Builds the currency, cash in/out and department parts of a session printout by appending
' formatted lines to the shared _printSessionList through InsertDataIntoPrintSessionList. Each
' routine reads DataTable rows (the module-level dtSessionCurrencyExchange or tables passed in)
' and writes defaults over DBNull fields in place. It formats values with clsUtilData's price and
' amount formats and emits left, left-right or three-column lines with headings and totals. The
' cash in/out routine also hands its deposit and cash in/out totals back to its caller through
' ByRef parameters. Lines are only appended, so the order in which callers invoke these routines
' is the order of the printed sections.
Imports System.Data.SqlClient
Imports System.Math

Imports FrontUtil
Imports pRoMiSeProgramProperty.ProgramPropertyFunction

Partial Module SessionModule

#Region "Add Print Session to Session Global"

    ''' <summary>
    ''' Prints a blank line, a heading, then one left-right line per row of
    ''' dtSessionCurrencyExchange. An empty table adds nothing at all, not even the blank line or
    ''' the heading.
    ''' </summary>
    Friend Sub InsertCurrencyExchangeInSession(ByVal clsVariable As ClassGlobalVariable)
        If dtSessionCurrencyExchange.Rows.Count = 0 Then Exit Sub

        '----ขึ้นจำนเงินอื่นๆ
        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False)
        Dim strText, strText2 As String
        Dim dclAmount As Decimal
        Dim i As Integer

        strText = POSLanguageFunction.GetLanguageText(27, 150, "Currency Detail")
        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strText, "", "", True, True)

        For i = 0 To dtSessionCurrencyExchange.Rows.Count - 1
            ' The empty name is written back into the table row, so later readers of
            ' dtSessionCurrencyExchange also see "" instead of DBNull.
            If IsDBNull(dtSessionCurrencyExchange.Rows(i)("CurrencyName")) Then dtSessionCurrencyExchange.Rows(i)("CurrencyName") = ""

            ' The left text has the shape "<formatted TotalCurrencyPrice> <CurrencyName>
            ' (<MainCurrencyRatio> : <ExchangeRate>)". The ratio and the rate are both shown with
            ' the price format.
            strText = clsUtilData.Currency_DisplayCurrencyPriceString(dtSessionCurrencyExchange.Rows(i)("TotalCurrencyPrice"), dtSessionCurrencyExchange, dtSessionCurrencyExchange.Rows(i)) & " " & dtSessionCurrencyExchange.Rows(i)("CurrencyName") & " (" & Format(dtSessionCurrencyExchange.Rows(i)("MainCurrencyRatio"), clsUtilData.StringFormat_Price) & " : " & Format(dtSessionCurrencyExchange.Rows(i)("ExchangeRate"), clsUtilData.StringFormat_Price) & ")"
            ' The right column is the row's TotalCurrencyPrice converted to the main currency from
            ' its own rate and ratio. The value is only printed here and is never summed.
            dclAmount = clsUtilData.ConvertCurrencyToMainCurrency(dtSessionCurrencyExchange.Rows(i)("TotalCurrencyPrice"), dtSessionCurrencyExchange.Rows(i)("ExchangeRate"), dtSessionCurrencyExchange.Rows(i)("MainCurrencyRatio"))
            strText2 = " = " & Format(dclAmount, clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strText, strText2, "", False, False)
        Next
    End Sub

    ''' <summary>
    ''' Prints two groups from dtSessionCashInOut and returns each group's money total through the
    ''' ByRef arguments. Rows with CashOutType 5 go under the deposit-cash heading and rows with
    ''' other types go under the cash in/out heading. Both totals are reset to zero before the empty
    ''' check, so a caller passing an empty table still gets zeros back.
    ''' </summary>
    Private Sub InsertCashInOutInSession(ByVal clsVariable As ClassGlobalVariable, _
                                         ByVal dtSessionCashInOut As DataTable, _
                                         ByRef dclTotalCashInOut As Decimal, _
                                         ByRef dclTotalDepositCash As Decimal)
        dclTotalCashInOut = 0
        dclTotalDepositCash = 0

        If dtSessionCashInOut.Rows.Count <= 0 Then Exit Sub

        Dim dclAmount, totalCashOutQuantity As Decimal
        Dim strText, strText2, strText3 As String
        Dim i, x As Integer
        Dim dr() As DataRow

        ' Pass 0 selects CashOutType = 5 and fills dclTotalDepositCash. Pass 1 selects the other
        ' values and fills dclTotalCashInOut, so the deposit group always prints first.
        For x = 0 To 1
            If x = 0 Then
                dr = dtSessionCashInOut.Select("CashOutType = " & 5)
            Else
                dr = dtSessionCashInOut.Select("CashOutType <> " & 5)
            End If
            ' A group with no matching rows prints nothing, not even its heading, and its total
            ' stays zero.
            If dr.Length > 0 Then
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False)
                If x = 0 Then
                    strText2 = POSLanguageFunction.GetLanguageText(27, 156, "Deposit Cash")
                Else
                    strText2 = POSLanguageFunction.GetLanguageText(27, 106, "Cash In/Out")
                End If
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strText2, "", "", False, True)

                ' When program property 74 equals SESSIONFORM_NOTPRINTREPORT, each group gets a
                ' single summary line. Otherwise every row gets its own line, followed by a total
                ' line.
                If GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 74, 0) = SESSIONFORM_NOTPRINTREPORT Then
                    totalCashOutQuantity = 0

                    For i = 0 To dr.Length - 1
                        ' Nulls are replaced with 0 in the underlying rows before the
                        ' multiplication, so a row with no price adds nothing instead of failing.
                        If IsDBNull(dr(i)("CashMovement")) Then dr(i)("CashMovement") = 0
                        If IsDBNull(dr(i)("CashOutPrice")) Then dr(i)("CashOutPrice") = 0
                        If IsDBNull(dr(i)("CashOutAmount")) Then dr(i)("CashOutAmount") = 0

                        If x = 0 Then
                            ' A row's money is CashMovement times CashOutPrice. For example, a
                            ' movement of 3 at a price of 20 adds 60 to the group's total.
                            dclTotalDepositCash += dr(i)("CashMovement") * dr(i)("CashOutPrice")
                        Else
                            dclTotalCashInOut += dr(i)("CashMovement") * dr(i)("CashOutPrice")
                        End If

                        ' The quantity comes from CashOutOrderAmount only when the display flag is
                        ' on and the column exists; otherwise it comes from CashOutAmount.
                        If clsVariable.CashOutDisplayCashoutOrderAmount And dtSessionCashInOut.Columns.Contains("CashOutOrderAmount") Then
                            totalCashOutQuantity += dr(i)("CashOutOrderAmount")
                        Else
                            totalCashOutQuantity += dr(i)("CashOutAmount")
                        End If
                    Next

                    If x = 0 Then
                        strText2 = POSLanguageFunction.GetLanguageText(27, 157, "Total Deposit Cash")
                        strText = Format(totalCashOutQuantity, clsUtilData.StringFormat_Amount)
                        strText3 = Format(dclTotalDepositCash, clsUtilData.StringFormat_Price)
                    Else
                        strText2 = POSLanguageFunction.GetLanguageText(27, 107, "Cash In/Out ทั้งหมด")
                        strText = Format(totalCashOutQuantity, clsUtilData.StringFormat_Amount)
                        strText3 = Format(dclTotalCashInOut, clsUtilData.StringFormat_Price)
                    End If
                    ' In the three-column call the money total comes before the quantity, so the
                    ' arguments are label, price, then quantity.
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strText2, strText3, strText, False, True)

                Else
                    For i = 0 To dr.Length - 1
                        If Not IsDBNull(dr(i)("ProductName")) Then
                            strText2 = dr(i)("ProductName")
                        Else
                            strText2 = ""
                        End If
                        ' Only CashOutType 5 rows get the time of CashOutDateTime appended to the
                        ' name, and only when that value is not null.
                        Select Case dr(i)("CashOutType")
                            Case 5
                                If Not IsDBNull(dr(i)("CashOutDateTime")) Then strText2 = strText2 & " (" & Format(dr(i)("CashOutDateTime"), clsUtilData.StringFormat_Time) & ")"
                        End Select

                        If IsDBNull(dr(i)("CashMovement")) Then dr(i)("CashMovement") = 0
                        If IsDBNull(dr(i)("CashOutPrice")) Then dr(i)("CashOutPrice") = 0
                        ' This is the same CashMovement times CashOutPrice product as in the
                        ' summary branch. It is computed per row so it can be printed and then
                        ' added to the group total.
                        dclAmount = dr(i)("CashMovement") * dr(i)("CashOutPrice")
                        strText3 = Format(dclAmount, clsUtilData.StringFormat_Price)
                        ' When the order amount is shown, the row takes three columns (name,
                        ' money, quantity). Otherwise it takes a left-right line with name and
                        ' money.
                        If clsVariable.CashOutDisplayCashoutOrderAmount And dtSessionCashInOut.Columns.Contains("CashOutOrderAmount") Then
                            strText = Format(dr(i)("CashOutOrderAmount"), clsUtilData.StringFormat_Amount)
                            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strText2, strText3, strText, False, False)

                        Else
                            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strText2, strText3, "", False, False)

                        End If

                        If x = 0 Then
                            dclTotalDepositCash += dclAmount
                        Else
                            dclTotalCashInOut += dclAmount
                        End If
                    Next
                    If x = 0 Then
                        strText2 = POSLanguageFunction.GetLanguageText(27, 157, "Total Deposit Cash")
                        strText3 = Format(dclTotalDepositCash, clsUtilData.StringFormat_Price)
                    Else
                        strText2 = POSLanguageFunction.GetLanguageText(27, 107, "Cash In/Out ทั้งหมด")
                        strText3 = Format(dclTotalCashInOut, clsUtilData.StringFormat_Price)
                    End If
                    ' The closing total line for the group prints only the money sum; this branch
                    ' does not compute a quantity total.
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, strText2, strText3, "", False, True)

                End If

            End If

        Next
    End Sub

    ''' <summary>
    ''' Prints one product group: the group line, then for each department in the group a department
    ''' line followed by its products, then the products tied directly to the group. In normal mode
    ''' rows are filtered by the sale-mode column and show quantity and sale price. In redeem mode
    ''' the sale mode is ignored, TotalAmount is placed in the price column and the quantity column
    ''' is left blank.
    ''' </summary>
    Private Sub InsertSessionSummaryByDeptGroup(ByVal saleModeColumnName As String, _
                                                ByVal saleModeID As Integer, _
                                                ByVal rGroupSummary As DataRow, _
                                                ByVal dtSummaryDept As DataTable, _
                                                ByVal dtSummaryProduct As DataTable, _
                                                ByVal dtSummaryProductFromGroup As DataTable, ByVal isForRedeem As Boolean)
        Dim i, j As Integer
        Dim dr3(), dr4() As DataRow
        Dim strText, strText2, strText3 As String

        strText = rGroupSummary("GroupName")

        If isForRedeem = False Then
            strText2 = Format(rGroupSummary("TotalAmount"), clsUtilData.StringFormat_Amount)
            strText3 = Format(rGroupSummary("TotalSalePrice"), clsUtilData.StringFormat_Price)
        Else
            strText2 = ""
            strText3 = Format(rGroupSummary("TotalAmount"), clsUtilData.StringFormat_Amount)
        End If

        ' The group line uses the same label, price, quantity argument order as the detail lines
        ' below it. It also passes extra flags that the detail lines leave at their defaults.
        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strText, strText3, strText2, False, True, False, True, False)
        '---Insert Dept Summary---
        If dtSummaryDept.Rows.Count > 0 Then
            If isForRedeem = False Then
                ' saleModeColumnName is inserted as a column name in the filter text. It must name
                ' a column that exists in all three summary tables for their Select calls to
                ' evaluate.
                dr3 = dtSummaryDept.Select("GroupID = " & rGroupSummary("GroupID") & " AND " & saleModeColumnName & " = " & saleModeID)
            Else
                dr3 = dtSummaryDept.Select("GroupID = " & rGroupSummary("GroupID"))
            End If
            For i = 0 To dr3.Length - 1
                ' One dash marks departments and products linked straight to the group; two dashes
                ' mark products listed under a department.
                strText = "-" & dr3(i)("DeptName")

                If isForRedeem = False Then
                    strText3 = Format(dr3(i)("TotalSalePrice"), clsUtilData.StringFormat_Price)
                    strText2 = Format(dr3(i)("TotalAmount"), clsUtilData.StringFormat_Amount)
                Else
                    strText2 = ""
                    strText3 = Format(dr3(i)("TotalAmount"), clsUtilData.StringFormat_Amount)
                End If

                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strText, strText3, strText2, False, False)

                '---Insert Product Summary---
                If isForRedeem = False Then
                    ' Products are matched to the current department by DeptID, under the same
                    ' sale-mode filter that was used for the departments.
                    dr4 = dtSummaryProduct.Select("DeptID = " & dr3(i)("DeptID") & " AND " & saleModeColumnName & " = " & saleModeID)
                Else
                    dr4 = dtSummaryProduct.Select("DeptID = " & dr3(i)("DeptID"))
                End If
                For j = 0 To dr4.Length - 1
                    strText = "--" & dr4(j)("ProductName")

                    If isForRedeem = False Then
                        ' In normal mode only, a negative ProductSetType appends "**" and
                        ' OrderStatusID 5 appends "(p)". Both markers can appear on the same
                        ' product.
                        Select Case dr4(j)("ProductSetType")
                            Case Is < 0
                                strText = strText & "**"
                        End Select
                        Select Case dr4(j)("OrderStatusID")
                            Case 5
                                strText = strText & "(p)"
                        End Select
                        strText3 = Format(dr4(j)("TotalSalePrice"), clsUtilData.StringFormat_Price)
                        strText2 = Format(dr4(j)("TotalAmount"), clsUtilData.StringFormat_Amount)
                    Else
                        strText2 = ""
                        strText3 = Format(dr4(j)("TotalAmount"), clsUtilData.StringFormat_Amount)
                    End If

                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strText, strText3, strText2, False, False)
                Next
            Next
        End If

        '--------Insert Product Summary ดึงผ่าน Group
        If dtSummaryProductFromGroup.Rows.Count > 0 Then
            If isForRedeem = False Then
                ' Products reached directly through GroupID print after all departments of the
                ' group. They use the sale-mode filter only when the group is not for redeem.
                dr4 = dtSummaryProductFromGroup.Select("GroupID = " & rGroupSummary("GroupID") & " AND " & saleModeColumnName & " = " & saleModeID)
            Else
                dr4 = dtSummaryProductFromGroup.Select("GroupID = " & rGroupSummary("GroupID"))
            End If

            For i = 0 To dr4.Length - 1
                strText = "-" & dr4(i)("ProductName")

                If isForRedeem = False Then
                    ' The markers follow the same rules as for department products: "**" for a
                    ' negative ProductSetType and "(p)" for OrderStatusID 5, and only outside
                    ' redeem mode.
                    Select Case dr4(i)("ProductSetType")
                        Case Is < 0
                            strText = strText & "**"
                    End Select
                    Select Case dr4(i)("OrderStatusID")
                        Case 5
                            strText = strText & "(p)"
                    End Select
                    strText3 = Format(dr4(i)("TotalSalePrice"), clsUtilData.StringFormat_Price)
                    strText2 = Format(dr4(i)("TotalAmount"), clsUtilData.StringFormat_Amount)
                Else
                    strText2 = ""
                    strText3 = Format(dr4(i)("TotalAmount"), clsUtilData.StringFormat_Amount)
                End If
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Print3Column, strText, strText3, strText2, False, False)
            Next
        End If
    End Sub

#End Region

End Module
