' Stand-in for the host's POSTypeClass assembly: shared data classes and enums of the POS front programs.
' Enum numbers are chosen to agree with the numbers the library's own SQL uses (see the comment on each).

Namespace POSTypeClass

    ''' <summary>A staff member. Names are "" (not Nothing) when unknown; an empty first name means "no staff found".</summary>
    Public Class Data_StaffDetail
        Public iStaffID As Integer
        Public szStaffCode As String = ""
        Public szStaffFirstName As String = ""
        Public szStaffLastName As String = ""
        Public szStaffFullName As String = ""
    End Class

    ''' <summary>Result of a staff authorisation: AuthorizeStaffID -1 means refused.</summary>
    Public Class Data_POSAuthorize
        Public AuthorizeStaffID As Integer = -1
    End Class

    ''' <summary>One shift (session) of a terminal.</summary>
    Public Class Data_SessionInfo
        Public SessionID As Integer
        Public SessionComputerID As Integer
        Public SessionShopID As Integer
        Public OpenStaffID As Integer
        Public CloseStaffID As Integer
        Public SessionDate As Date
        Public OpenSessionTime As Date
        Public CloseSessionTime As Date
        Public OpenSessionAmount As Decimal
        Public CloseSessionAmount As Decimal
        Public SessionComputerName As String = ""
    End Class

    ''' <summary>A bank the shop deposits into.</summary>
    Public Class Data_SessionBankInfo
        Public BankID As Integer
        Public BankName As String = ""
        Public BankAccount As String = ""
        Public BankDescription As String = ""
        Public BankAccountName As String = ""
        Public IsDefault As Boolean
    End Class

    ''' <summary>A bank-deposit record built from one or more sessions.</summary>
    Public Class Data_SessionAccountInfo
        Public AccountID As Integer
        Public AccountShopID As Integer
        Public AccountDate As Date
        Public IsFromMultipleSession As Boolean
        Public SessionDetailList As New List(Of Data_SessionInfo)
        Public AmountInAccount As Decimal
        Public AmountToBankAccount As Decimal
        Public AdjustAmount As Decimal
        Public AdjustCashChange As Decimal
        Public AccountFee As Decimal
        Public AccountReference As String = ""
        Public AccountBankName As String = ""
        Public AccountNumber As String = ""
        Public AccountName As String = ""
        Public DepositNote As String = ""
        Public AccountBankID As Integer
        Public DepositStaffID As Integer
        Public SessionAccountStatus As Integer
        Public DepositDateTime As Date
        Public BankInfo As New List(Of Data_SessionBankInfo)
    End Class

    ''' <summary>What the front program runs as. 0 (no name) = the ordinary front program.
    ''' B_Sale = 2 matches ComputerName.POSFunction 2, the terminals the library leaves out of session lists.</summary>
    Public Enum ProgramFunction
        Promotion = 1
        B_Sale = 2
    End Enum

    ''' <summary>Pay-type IDs (PayType.TypeID). Cash is 1 as in the library's own SQL (which also uses 2 = credit card, 1004).</summary>
    Public Enum PaymentType
        CashPayment = 1
        AdjustChange = 1001
    End Enum

    ''' <summary>Transaction status of a fully paid bill (OrderTransaction.TransactionStatusID 2 = paid).</summary>
    Public Enum PaymentDetailStatus
        ALLPaid = 2
    End Enum

    ''' <summary>Sale modes (POSShopSaleModeProperty "SaleMode": 1 dine-in, 2 take-away, 3 delivery, 4 deposit).</summary>
    Public Enum ShopPaymentSaleMode
        DepositMode = 4
    End Enum

    ''' <summary>Clone / edit-bill mode. None and NotCloneTransaction are the same value.</summary>
    Public Enum CloneTransactionType
        None = 0
        NotCloneTransaction = 0
        PrintDiffReceiptOnly = 1
        editBill = 2
    End Enum

    ''' <summary>Shop interface type; 1 = restaurant (the library tests CType(1, ShopType)). ResturantShop is the same value.</summary>
    Public Enum ShopType
        ShopType_Restaurant = 1
        ResturantShop = 1
        ShopType_CoffeeShop = 2
        ShopType_Bakery = 3
    End Enum

    ''' <summary>Two-receipt-account mode (clsUtilData.POS2ReceiptAccountType; the library compares it with 2, and
    ''' frmDisplayCompleteSession and frmDisplayAllSessionFenmeNix treat 0 and 4 as the one-account modes).</summary>
    Public Enum POS2ReceiptAccountTypeList
        AllAccount = 0
        AccountA = 4
        TwoReceiptType = 2
    End Enum

    Public Class Session_Data
        ''' <summary>Transaction status used as the TransactionStatusID filter for clone receipts.
        ''' ChangeBackAccount = 2: a clone receipt is a paid bill (status 2 = paid).</summary>
        Public Enum SessionType
            ChangeBackAccount = 2
        End Enum
    End Class

    Public Class ComputerSwitch
        ''' <summary>Screen numbers of the terminal. Session_CompleteSession = 100, outside the session
        ''' form numbers 0-9 and 99 that the library compares it with.</summary>
        Public Enum eComputerTerminal
            Session_CompleteSession = 100
        End Enum
    End Class

End Namespace
