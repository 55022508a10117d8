' Turns packed option strings into typed settings for session and end-of-day printing, and
' declares plain holders for cash-in-drawer and credit card totals. SetSessionFormatProperty and
' SetSessionEndDayProperty each start from a new object whose field initializers act as defaults.
' They split the text into positional values and overwrite fields by position, mapping each number
' through a Select Case to an enum member or flag. Positions are the PROPERTY_ constants, so the
' order of values in the stored text must match them. Neither parser keeps state, and each call
' returns a fresh object.
Imports pRoMiSeProgramProperty.ProgramPropertyFunction
Friend Class SessionFormat_Data
    Friend Enum DisplaySessionProduct
        DisplayByEachSaleMode
        DisplayByEachSaleModeAndPrintGroupForAllSaleMode
        DisplayByGroupAllSaleMode
    End Enum
    ''' <summary>
    ''' The initializers in this class are the settings returned when the format text is empty, and
    ''' every Case Else below restores the same values.
    ''' </summary>
    Public DisplaySessionProductType As DisplaySessionProduct = DisplaySessionProduct.DisplayByEachSaleMode

    Friend Enum PrintCashInDrawerForEndDayType
        NotPrint
        PrintFromSummaryOpenAndCloseAmount
        PrintFromOpneAndCloseAmountByEachComputer
    End Enum
    Public PrintCashInDrawerForEndDay As PrintCashInDrawerForEndDayType = PrintCashInDrawerForEndDayType.NotPrint

    Public AveragePriceType As CalculateAveragePriceType = CalculateAveragePriceType.AverageAfterDiscount
    Public AverageSaleModeType As CalculateAverageSaleModeType = CalculateAverageSaleModeType.ByEachSaleMode
    Public DisplayAverageView As DisplayAverageType = DisplayAverageType.DisplayAll

    Public NoReceiptPerPayment As Boolean = False

    Friend Enum InsertCloseSessionAmountType
        FromInsertAmountDialog
        FromCashInDrawer
    End Enum
    ''' <summary>
    ''' Has no initializer, so it starts as the enum's first member, FromInsertAmountDialog, until
    ''' the parser sets it.
    ''' </summary>
    Public InsertCloseSessionType As InsertCloseSessionAmountType
    Public AlwaysPrintCloseSessionWhenEndDay As Boolean = False
    Public PrintVoidOrderDetail As Boolean = False
    Public PrintSaleByProductReportWhenEndDay As Boolean = False
    Public PrintOtherProductDetail As Boolean = False
    Public PrintQuestionDataInSession As Boolean = False
    Public PrintPayByCashDetailByPaidStaff As Boolean = False
    Public SkipPrintDiscountSummaryByPromotionName As Boolean = False

    Friend Enum SkipPrintPaymentType
        Print
        NotPrintPaymentDetailOnly
        NotPrintPaymentDetailAndShopSummary
    End Enum
    ''' <summary>
    ''' Has no initializer, so it starts as Print, the enum's first member.
    ''' </summary>
    Public SkipPrintPaymentAndSummaryType As SkipPrintPaymentType

    ''' <summary>
    ''' Default of 6 matches the fallback passed when reading position 15.
    ''' </summary>
    Public NoDecimalDigitForCalculatePrice As Integer = 6

    ''' <summary>
    ''' Each constant is an index into the split property text, not a flag value. Position 0 is the
    ''' first value in the string.
    ''' </summary>
    Public Const PROPERTY_PRODUCTGROUPSUMMARYFORALLSALEMODE As Integer = 0
    Public Const PROPERTY_CASHINDRAWERFORENDDAY As Integer = 1
    Public Const PROPERTY_AVERAGEPRICETYPE As Integer = 2
    Public Const PROPERTY_AVERAGESALEMODETYPE As Integer = 3
    Public Const PROPERTY_PRINTNORECEIPTPERPAYMENT As Integer = 4
    Public Const PROPERTY_DISPLAYAVERAGETYPE As Integer = 5
    Public Const PROPERTY_CLOSESSIONAMOUNTTYPE As Integer = 6
    Public Const PROPERTY_ALWAYSPRINTCLOSESESSIONWHENENDDAY As Integer = 7
    Public Const PROPERTY_PRINTVOIDORDERDETAIL As Integer = 8
    Public Const PROPERTY_PRINTSALEBYPRODUCTREPORT_WHENENDDAY As Integer = 9
    Public Const PROPERTY_PRINTOTHERPRODUCTDETAIL As Integer = 10
    Public Const PROPERTY_PRINTQUESTIONDATA As Integer = 11
    Public Const PROPERTY_PRINTCASHDETAILBYPAIDSTAFF As Integer = 12
    Public Const PROPERTY_NOTPRINTDISCOUNTBYPROMOTIONNAME As Integer = 13

    Public Const PROPERTY_NOTPRINTPAYMENTDETAIL As Integer = 14

    Public Const PROPERTY_NODECIMALDIGITFORCALCULATEPRICE As Integer = 15

    Shared Function SetSessionFormatProperty(ByVal sessionFormatText As String) As SessionFormat_Data
        Dim nReturn As SessionFormat_Data = New SessionFormat_Data()
        Dim nValue As Integer

        ' In VB a Nothing string also compares equal to "", so null input takes this early return
        ' with all defaults.
        If (sessionFormatText = "") Then
            Return nReturn
        Else
            Dim propertySplit As String() = Nothing
            ' A "|" anywhere wins over ",". With "1,2|0" the first element is the whole "1,2", not
            ' 1.
            If (InStr(sessionFormatText, "|") > 0) Then
                propertySplit = Split(sessionFormatText, "|")
            Else
                propertySplit = Split(sessionFormatText, ",")
            End If
            ' Example: "2|0|1" splits to {"2","0","1"}. Index 0 gives 2, which maps to
            ' DisplayByGroupAllSaleMode. Index 1 gives 0, which maps to NotPrint. Index 2 gives 1,
            ' which maps to AverageBeforeDiscount. Positions past the end of a short string are
            ' read with the default argument of 0.
            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_PRODUCTGROUPSUMMARYFORALLSALEMODE, 0)
            Select Case nValue
                Case 1
                    nReturn.DisplaySessionProductType = DisplaySessionProduct.DisplayByEachSaleModeAndPrintGroupForAllSaleMode
                Case 2
                    nReturn.DisplaySessionProductType = DisplaySessionProduct.DisplayByGroupAllSaleMode
                Case Else
                    nReturn.DisplaySessionProductType = DisplaySessionProduct.DisplayByEachSaleMode
            End Select

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_CASHINDRAWERFORENDDAY, 0)
            Select Case nValue
                Case 1
                    nReturn.PrintCashInDrawerForEndDay = PrintCashInDrawerForEndDayType.PrintFromSummaryOpenAndCloseAmount
                Case 2
                    nReturn.PrintCashInDrawerForEndDay = PrintCashInDrawerForEndDayType.PrintFromOpneAndCloseAmountByEachComputer
                Case Else
                    nReturn.PrintCashInDrawerForEndDay = PrintCashInDrawerForEndDayType.NotPrint
            End Select

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_AVERAGEPRICETYPE, 0)
            Select Case nValue
                Case 1
                    nReturn.AveragePriceType = CalculateAveragePriceType.AverageBeforeDiscount
                Case 2
                    nReturn.AveragePriceType = CalculateAveragePriceType.AverageBeforeVATAndServiceCharge
                Case Else
                    nReturn.AveragePriceType = CalculateAveragePriceType.AverageAfterDiscount
            End Select

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_AVERAGESALEMODETYPE, 0)
            Select Case nValue
                Case 1
                    nReturn.AverageSaleModeType = CalculateAverageSaleModeType.ByAllSaleMode
                ' NoCalculate is selected by 99, not 2, so a stored 2 falls through to
                ' ByEachSaleMode.
                Case 99
                    nReturn.AverageSaleModeType = CalculateAverageSaleModeType.NoCalculate
                Case Else
                    nReturn.AverageSaleModeType = CalculateAverageSaleModeType.ByEachSaleMode
            End Select

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_PRINTNORECEIPTPERPAYMENT, 0)
            ' Only a 1 sets the flag. Any other value leaves the initializer's False.
            If (nValue = 1) Then
                nReturn.NoReceiptPerPayment = True
            End If

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_DISPLAYAVERAGETYPE, 0)
            Select Case nValue
                Case 1
                    nReturn.DisplayAverageView = DisplayAverageType.OnlyPerBill
                Case 2
                    nReturn.DisplayAverageView = DisplayAverageType.OnlyPerCustomer
                Case Else
                    nReturn.DisplayAverageView = DisplayAverageType.DisplayAll
            End Select

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_CLOSESSIONAMOUNTTYPE, 0)
            Select Case nValue
                Case 1
                    nReturn.InsertCloseSessionType = InsertCloseSessionAmountType.FromCashInDrawer
                Case Else
                    nReturn.InsertCloseSessionType = InsertCloseSessionAmountType.FromInsertAmountDialog
            End Select

            ' From here on the flags are written in both branches, so only exactly 1 turns an
            ' option on. Values like 2 count as off.
            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_ALWAYSPRINTCLOSESESSIONWHENENDDAY, 0)
            If (nValue = 1) Then
                nReturn.AlwaysPrintCloseSessionWhenEndDay = True
            Else
                nReturn.AlwaysPrintCloseSessionWhenEndDay = False
            End If

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_PRINTVOIDORDERDETAIL, 0)
            If (nValue = 1) Then
                nReturn.PrintVoidOrderDetail = True
            Else
                nReturn.PrintVoidOrderDetail = False
            End If

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_PRINTSALEBYPRODUCTREPORT_WHENENDDAY, 0)
            If (nValue = 1) Then
                nReturn.PrintSaleByProductReportWhenEndDay = True
            Else
                nReturn.PrintSaleByProductReportWhenEndDay = False
            End If

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_PRINTOTHERPRODUCTDETAIL, 0)
            If (nValue = 1) Then
                nReturn.PrintOtherProductDetail = True
            Else
                nReturn.PrintOtherProductDetail = False
            End If

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_PRINTQUESTIONDATA, 0)
            If (nValue = 1) Then
                nReturn.PrintQuestionDataInSession = True
            Else
                nReturn.PrintQuestionDataInSession = False
            End If

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_PRINTCASHDETAILBYPAIDSTAFF, 0)
            If (nValue = 1) Then
                nReturn.PrintPayByCashDetailByPaidStaff = True
            Else
                nReturn.PrintPayByCashDetailByPaidStaff = False
            End If

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_NOTPRINTDISCOUNTBYPROMOTIONNAME, 0)
            If (nValue = 1) Then
                nReturn.SkipPrintDiscountSummaryByPromotionName = True
            Else
                nReturn.SkipPrintDiscountSummaryByPromotionName = False
            End If

            nValue = GetPropertyValueFromArray(propertySplit, PROPERTY_NOTPRINTPAYMENTDETAIL, 0)
            ' 1 hides only the payment detail, and 2 also hides the shop summary. Anything else
            ' keeps printing both.
            Select Case nValue
                Case 1
                    nReturn.SkipPrintPaymentAndSummaryType = SkipPrintPaymentType.NotPrintPaymentDetailOnly
                Case 2
                    nReturn.SkipPrintPaymentAndSummaryType = SkipPrintPaymentType.NotPrintPaymentDetailAndShopSummary
                Case Else
                    nReturn.SkipPrintPaymentAndSummaryType = SkipPrintPaymentType.Print
            End Select
            ' The number is stored as read, with no range check, and 6 is used as the fallback
            ' argument.
            nReturn.NoDecimalDigitForCalculatePrice = GetPropertyValueFromArray(propertySplit, PROPERTY_NODECIMALDIGITFORCALCULATEPRICE, 6)
        End If
        Return nReturn
    End Function
End Class

''' <summary>
''' Parses end-of-day options. Only position 0, the stock count check before ending the day, is
''' read.
''' </summary>
Public Class SessionEndDayProperty_Data
    Enum StockCountBeforeEndDayType
        None
        CheckStockCount
        AutoCreateStockCount
    End Enum
    Public CheckStockCountBeforeEndDayType As StockCountBeforeEndDayType = StockCountBeforeEndDayType.None

    Public Const PROPERTY_CHECKSTOCKBEFOREENDDAY As Integer = 0

    ''' <summary>
    ''' Numbers expected at position 0. They are private, so callers see only the enum.
    ''' </summary>
    Private Const CHECKSTOCKCOUNT_CHECKSTOCK As Integer = 1
    Private Const CHECKSTOCKCOUNT_AUTOCREATESTOCK As Integer = 2

    Shared Function SetSessionEndDayProperty(ByVal sessionPropertyText As String) As SessionEndDayProperty_Data
        Dim nReturn As SessionEndDayProperty_Data = New SessionEndDayProperty_Data()
        Dim nValue As Integer
        If (sessionPropertyText = "") Then
            Return nReturn
        Else
            Dim propertySplit As String() = Nothing
            Dim propertyText As String
            ' Separator priority is ";" then "|" then ",". For example, "1;2|3" splits on ";"
            ' only, giving {"1","2|3"}.
            If (InStr(sessionPropertyText, ";") > 0) Then
                propertySplit = Split(sessionPropertyText, ";")
            ElseIf (InStr(sessionPropertyText, "|") > 0) Then
                propertySplit = Split(sessionPropertyText, "|")
            Else
                propertySplit = Split(sessionPropertyText, ",")
            End If
            ' Unlike the format parser, this reads the raw text first and converts it with
            ' GetValueFromPropertyText in a separate step, with 0 as the fallback.
            propertyText = GetPropertyTextValueFromArray(propertySplit, PROPERTY_CHECKSTOCKBEFOREENDDAY, "")
            nValue = GetValueFromPropertyText(propertyText, 0)
            ' Example: a value of 2 selects AutoCreateStockCount. 0, or any value other than 1 or
            ' 2, gives None.
            Select Case nValue
                Case CHECKSTOCKCOUNT_CHECKSTOCK
                    nReturn.CheckStockCountBeforeEndDayType = StockCountBeforeEndDayType.CheckStockCount
                Case CHECKSTOCKCOUNT_AUTOCREATESTOCK
                    nReturn.CheckStockCountBeforeEndDayType = StockCountBeforeEndDayType.AutoCreateStockCount
                Case Else
                    nReturn.CheckStockCountBeforeEndDayType = StockCountBeforeEndDayType.None
            End Select
        End If
        Return nReturn
    End Function

End Class
#Region "Cash In Drawer in Session"
''' <summary>
''' Cash figures for one computer's session. None of the amounts are computed here, so whoever fills
''' the object sets each total, including TotalCashInDrawer and ShortOverAmount.
''' </summary>
Friend Class CashInDrawerInSession_Data
    Public ComputerName As String = ""
    Public OpenAmount As Decimal
    Public CloseAmount As Decimal
    Public PayByCash As Decimal
    Public CashFromDepositSaleMode As Decimal
    Public CashFromCreditMoney As Decimal
    Public CashInOutAmount As Decimal
    Public CashInAmount As Decimal
    Public CashOutAmount As Decimal
    Public CashOutFromDepositCashAmount As Decimal
    Public PTTVoidManualQRPayment As Decimal
    Public ShortOverAmount As Decimal
    Public TotalCashInDrawer As Decimal
End Class
#End Region

#Region "Credit Card Summary in Payment"
''' <summary>
''' One credit card type's totals in a payment summary. TotalAmount is an Integer while TotalPrice
''' is a Decimal, so only TotalPrice holds fractional money values.
''' </summary>
Friend Class CreditcardSummary_Data
    Public CreditCardType As Integer
    Public CreditCardTypeName As String
    Public TotalAmount As Integer
    Public TotalPrice As Decimal
End Class

#End Region
