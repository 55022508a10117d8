''' <summary>
''' Module-level storage shared by the session report code: DataTables for summaries, details,
''' voids, discounts, payments, cash-out, stock-only and redeem data. It also holds a running total
''' for unfinished transactions, cash-in-drawer and print lists, a print-to-printer flag and a
''' session format. Nothing in this module fills or clears these fields. A DataTable stays Nothing
''' until some other code assigns it, and a value stays in place until it is overwritten. The enums
''' and constants give names to integer codes for averaging, display type, summary grouping, session
''' form and difference printing.
''' </summary>
Module SessionGlobal
    Friend dtSummarySession As DataTable
    Friend dtSummarySessionOther As DataTable
    Friend dtSessionDetail As DataTable
    Friend dtSessionShop As DataTable
    Friend dtSessionDept As DataTable
    Friend dtSessionProduct As DataTable
    Friend dtSessionProductFromGroup As DataTable
    Friend dtSessionTransSummary As DataTable
    Friend dtSessionMaxMinReceiptNumber As DataTable

    Friend dtSessionVoidTransaction As DataTable
    Friend dtSessionVoidSalePrice As DataTable
    Friend dtSessionVoidOrderFromHistory As DataTable
    Friend dtSessionCloneTransactionDetail As DataTable

    Friend dtSessionDiscountDetail As DataTable
    Friend dtSessionDiscountByPromotion As DataTable

    Friend dtSessionPayType As DataTable
    Friend dtSessionPayByCashDetailByPaidStaff As DataTable
    Friend dtSessionPayByCreditCardDetail As DataTable
    Friend dtSessionPayByCM As DataTable
    Friend dtSessionAllPaymentNote As DataTable
    Friend dtSessionDepositTransaction As DataTable

    Friend dtSessionCashOut As DataTable
    Friend dtSessionOtherIncome As DataTable
    Friend dtSummaryPreviousSession As DataTable
    Friend dtPreviousSessionCashOut As DataTable

    Friend dtCurrentCustomerInSession As DataTable
    Friend dtTSCIssuePurse As DataTable
    Friend dtSessionTransSummaryBySaleMode As DataTable
    Friend dtSessionTotalPaymentBySaleMode As DataTable
    Friend dtSessionBankAccountInfo As DataTable
    Friend dtSessionNumberOfBillDetail As DataTable
    Friend dtSessionQuestionDetail As DataTable

    Friend dtStockOnlyDetail As DataTable
    Friend dtSessionStockOnlySummary As DataTable
    Friend dtSessionStockOnlySummaryOther As DataTable
    Friend dtSessionStockOnlyDept As DataTable
    Friend dtSessionStockOnlyProduct As DataTable
    Friend dtSessionStockOnlyProductFromGroup As DataTable

    Friend dtTelralixCustomSummary As DataTable
    Friend dtTelralixCustomStockOnlySummary As DataTable

    Friend dtSessionRedeemSummary As DataTable
    Friend dtSessionRedeemDept As DataTable
    Friend dtSessionRedeemProduct As DataTable
    Friend dtSessionRedeemProductFromGroup As DataTable
    Friend dtSessionCurrencyExchange As DataTable
    Friend dtSessionTerminalEndDay As DataTable

    ''' <summary>
    ''' Decimal starts at 0, so an unassigned total reads as zero rather than failing.
    ''' </summary>
    Friend dclTotalPriceForUnFinishTransaction As Decimal
    Friend cashInDrawerDetailList As List(Of CashInDrawerInSession_Data)
    Friend ViewSessionDate As Date
    Friend bolNotPrintStaffCodeInSession As Boolean


    ''' <summary>
    ''' These fields use an underscore prefix but are Friend, so any code in the assembly can
    ''' replace the lists or the format.
    ''' </summary>
    Friend _printSessionList As List(Of PrintSession_Data)
    Friend _printBankAccountList As List(Of PrintSession_Data)
    Friend _isPrintSessionToPrinter As Boolean
    Friend _sessionFormat As SessionFormat_Data

    ''' <summary>
    ''' Explicit values tie each member to an integer code, so a stored integer converts with CType.
    ''' An integer outside the range also converts without error but matches no member.
    ''' </summary>
    Friend Enum CalculateAveragePriceType
        AverageAfterDiscount = 0
        AverageBeforeDiscount = 1
        AverageBeforeVATAndServiceCharge = 2
    End Enum

    Friend Enum DisplaySessionType
        CurrentSession = 0
        CloseSession = 1
        CompleteSession = 2
        AllSessionInOneDay = 3
        EndDay = 4
        PrintBankAccountDetail = 5
    End Enum

    Friend Enum CalculateAverageSaleModeType
        ByEachSaleMode = 0
        ByAllSaleMode = 1
        NoCalculate = 2
    End Enum

    Friend Enum DisplayAverageType
        DisplayAll = 0
        OnlyPerCustomer = 1
        OnlyPerBill = 2
    End Enum

    ''' <summary>
    ''' Bank-account codes begin at 1, so 0 matches neither mode.
    ''' </summary>
    Friend Const BANKACCOUNT_BYSESSION As Integer = 1
    Friend Const BANKACCOUNT_BYENDDAY As Integer = 2
    Friend Const STOCKONLYINSESSSION_NOTDISPLAY As Integer = 0
    Friend Const STOCKONLYINSESSSION_DISPLAYBYDEFAULTSETTING As Integer = 1
    Friend Const STOCKONLYINSESSSION_DISPLAYALLPRODUCT As Integer = 2

    ''' <summary>
    ''' No session form constant is defined for 1, and 99 stands apart from the 0 to 9 range.
    ''' </summary>
    Friend Const SESSIONFORM_DEFAULT As Integer = 0
    Friend Const SESSIONFORM_TELRALIX As Integer = 2
    Friend Const SESSIONFORM_SYSARIA As Integer = 3
    Friend Const SESSIONFORM_OISHIBUFFET As Integer = 4
    Friend Const SESSIONFORM_OBVEDOR As Integer = 5
    Friend Const SESSIONFORM_MELVILOR As Integer = 6
    Friend Const SESSIONFORM_MELDEMEX As Integer = 7
    Friend Const SESSIONFORM_FENMENIX As Integer = 8
    Friend Const SESSIONFORM_CASHDETAILONLY As Integer = 9
    Friend Const SESSIONFORM_NOTPRINTREPORT As Integer = 99

    ''' <summary>
    ''' Both groups start at 0 and reuse the same numbers, so a value only has meaning alongside the
    ''' constant group it is compared with.
    ''' </summary>
    Friend Const SALESUMMARYSESSION_ALL As Integer = 0
    Friend Const SALESUMMARYSESSION_BYSALEMODE As Integer = 1
    Friend Const SALESUMMARYSESSION_BYRECEIPT As Integer = 2
    Friend Const SALESUMMARYSESSION_BYALLSALEMODE As Integer = 3
    Friend Const GROUPSUMMARYSESSION_FOREACHSALEMODE As Integer = 0
    Friend Const GROUPSUMMARYSESSION_FOROTHERRECEIPT As Integer = 1
    Friend Const GROUPSUMMARYSESSION_FORALLSALEMODE As Integer = 2

    ''' <summary>
    ''' Members 1 and 2 are both nonzero, so a check for anything other than NoPrintDiffAmount
    ''' covers both.
    ''' </summary>
    Friend Enum PrintDiffAmountType
        NoPrintDiffAmount = 0
        PrintDiffAmount = 1
        PrintDiffAmountAndAlwaysPrintShortOver = 2
    End Enum
End Module
