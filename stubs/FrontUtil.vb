' Stand-in for the host's FrontUtil assembly: front-program global state (clsUtilData), language texts and small helpers.
' clsUtilData must be a Module: the library uses its members unqualified with only "Imports FrontUtil".
Imports System.IO

Namespace FrontUtil

    ''' <summary>Header/receipt logo entry of the host's logo list.</summary>
    Public Class HeaderLogo_Data
        Public HeaderLogo As Image
    End Class

    ''' <summary>PTT feature switches of the host (type of clsUtilData.POSPTTProperty).</summary>
    Public Class PTTProperty_Data
        Public HasLoyaltyFeature As Boolean
    End Class

    ''' <summary>Deposit sale-mode settings (type of clsUtilData.DepositSaleMode_ConfigSetting). 0 = no deposit product.</summary>
    Public Class DepositSaleModeConfig_Data
        Public DepositProductID As Integer
    End Class

    ''' <summary>Windows receipt printer settings (type of clsUtilData.POSReceiptPrinter). Sizes in millimetres;
    ''' PrinterName "" = the default printer.</summary>
    Public Class ReceiptPrinterSetting_Data
        Public PrinterName As String = ""
        Public PaperWidth As Single = 72
        Public MarginLeft As Single = 2
    End Class

    ''' <summary>Process-wide state the host program sets before it calls the library.</summary>
    Public Module clsUtilData

        ' Current shop, terminal, staff, date and session.
        Public POSShopID As Integer
        Public POSComputerID As Integer
        Public POSStaffData As New POSTypeClass.Data_StaffDetail
        Public POSCurrentDate As Date = Date.Today
        Public POSCurrentSessionDate As Date = Date.Today
        Public POSCurrentSessionID As Integer
        Public POSFunction As POSTypeClass.ProgramFunction
        Public POSCurrentInterface As POSTypeClass.ShopType = POSTypeClass.ShopType.ShopType_Restaurant
        Public POSCloneTransactionType As POSTypeClass.CloneTransactionType = POSTypeClass.CloneTransactionType.None

        ' Configuration rows (host loads them; defaults are one row with the columns the library reads).
        Public POSShopProperty As DataRow = NewDefaultRow("HasBankAccountFeature", 0, "PrintStockOnlyInSession", 0, "AccountingCode", "",
                                                          "ProductLevelName", "", "DisplayReceiptVATableType", 0)
        Public POSComputerProperty As DataRow = NewDefaultRow("CanChangeTransactionDate", 0, "RegistrationNumber", "",
                                                              "ComputerName", "", "IsTouchScreen", 0)
        Public POSMainProperty As DataRow = NewDefaultRow("FrontSystemType", 0)
        Public POSShopSaleModeProperty As DataTable = NewTable("SaleMode", GetType(Integer))
        ' Program-property list; columns as pRoMiSeProgramProperty.ProgramPropertyFunction reads them.
        Public POSProgramPropertyList As DataTable = NewTable("ProgramTypeID", GetType(Integer), "PropertyValue", GetType(Integer),
                                                              "PropertyTextValue", GetType(String))

        ' Feature flags.
        Public POSPTTProperty As New PTTProperty_Data
        Public POS2ReceiptAccountType As Integer
        Public POSHas2ReceiptAccount As Boolean
        Public POSHasCashOutFeature As Boolean
        Public POSHasRedeemPoint As Boolean
        Public POSHasRewardPoint As Boolean
        Public POSHasThaiSmartPurse As Boolean
        Public POSExchangeCurrncyFeature As Boolean
        Public POSUseDatabaseForEachTerminal As Boolean
        Public POSResetReceiptType As Integer
        Public HasSaleMode_Deposit As Boolean
        Public DepositSaleMode_ConfigSetting As New DepositSaleModeConfig_Data

        ' Cached field lists (SHOW COLUMNS results: column "Field" holds the names).
        Public dtOrderTransactionField As DataTable = NewTable("Field", GetType(String))
        Public dtOtherIncomeField As DataTable = NewTable("Field", GetType(String))
        Public dtProductGroupField As DataTable = NewTable("Field", GetType(String))

        ' Formats and culture.
        Public StringFormat_Price As String = "#,##0.00"
        Public StringFormat_Amount As String = "#,##0"
        Public StringFormat_Percent As String = "#,##0.00"
        Public StringFormat_Date As String = "dd/MM/yyyy"
        Public StringFormat_Time As String = "HH:mm"
        Public StringFormat_DateTime As String = "dd/MM/yyyy HH:mm"
        Public StringFormat_PrintReceiptDate As String = "dd/MM/yyyy"
        Public StringFormat_PrintReceiptTime As String = "HH:mm"
        Public StringFormat_PrintReceiptDateTime As String = "dd/MM/yyyy HH:mm"
        Public CurrentCultureString As String = "en-US"

        ' Language IDs for product texts (1 = default language).
        Public CurrentLangIDForProductGroupName As Integer = 1
        Public CurrentLangIDForProductName As Integer = 1
        Public CurrentLangIDForProductDeptName As Integer = 1

        ' Printer settings.
        Public POSPrintReceiptFromOPOS As Boolean
        Public OPOSReceiptPrinter As COPTRLib.OPOSPOSPrinterClass
        Public OPOSPrinterCodePage As Integer
        Public POSReceiptPrinter As New ReceiptPrinterSetting_Data
        Public POSReceiptProductAndPaymentFont As Font = NewDefaultFont()
        Public POSReceiptNextNoLine As Integer = 1
        ' Logo list; index 1 is the business logo.
        Public HeaderLogoList As New List(Of HeaderLogo_Data)

        ' Logging.
        Public POSSaveToLogFile As Boolean

        ''' <summary>Appends a time-stamped line to fileName ("" = POSSessionModule.log in the temp folder).
        ''' A failed write is ignored so logging never stops the caller.</summary>
        Public Sub WriteDataToLogFile(ByVal text As String, ByVal fileName As String)
            If fileName = "" Then fileName = Path.Combine(Path.GetTempPath(), "POSSessionModule.log")
            Try
                File.AppendAllText(fileName, Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & text & Environment.NewLine)
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
        End Sub

        Public Function GetCurrentLangIDForProductGroupName() As Integer
            Return CurrentLangIDForProductGroupName
        End Function

        Public Function GetCurrentLangIDForProductName() As Integer
            Return CurrentLangIDForProductName
        End Function

        Public Function GetCurrentLangIDForProductDeptName() As Integer
            Return CurrentLangIDForProductDeptName
        End Function

        ''' <summary>The logo at that index of HeaderLogoList, or an empty entry (HeaderLogo Nothing) when there is none.</summary>
        Public Function GetHeaderLogoDataFromArrayList(ByVal index As Integer) As HeaderLogo_Data
            If HeaderLogoList Is Nothing OrElse index < 0 OrElse index >= HeaderLogoList.Count OrElse HeaderLogoList(index) Is Nothing Then
                Return New HeaderLogo_Data
            End If
            Return HeaderLogoList(index)
        End Function

        ''' <summary>Regroups the whole part of a typed amount ("1234.5" becomes "1,234.5"), leaving the typed decimals
        ''' as they are and the caret at the same distance from the end.</summary>
        Public Sub FormatTextBoxForInsertAmount(ByVal txt As TextBox)
            Dim parts() As String = txt.Text.Replace(",", "").Split("."c)
            If Not IsNumeric(parts(0)) Then Exit Sub
            Dim formatted As String = Format(CDec(parts(0)), "#,##0") & If(parts.Length > 1, "." & parts(1), "")
            If formatted = txt.Text Then Exit Sub
            Dim fromEnd As Integer = txt.Text.Length - txt.SelectionStart
            txt.Text = formatted
            txt.SelectionStart = Math.Max(0, formatted.Length - fromEnd)
        End Sub

        ''' <summary>Foreign amount to main currency: MainCurrencyRatio units of the foreign currency are worth
        ''' ExchangeRate units of the main currency (printed as "ratio : rate").</summary>
        Public Function ConvertCurrencyToMainCurrency(ByVal price As Decimal, ByVal exchangeRate As Decimal, ByVal mainCurrencyRatio As Decimal) As Decimal
            If mainCurrencyRatio = 0 Then Return price * exchangeRate
            Return price * exchangeRate / mainCurrencyRatio
        End Function

        ''' <summary>Formats a foreign-currency amount with the row's CurrencyFormat when the table has that
        ''' column and it is filled, else with StringFormat_Price.</summary>
        Public Function Currency_DisplayCurrencyPriceString(ByVal price As Decimal, ByVal dtCurrency As DataTable, ByVal drCurrency As DataRow) As String
            Dim fmt As String = StringFormat_Price
            If dtCurrency IsNot Nothing AndAlso drCurrency IsNot Nothing AndAlso dtCurrency.Columns.Contains("CurrencyFormat") Then
                If Not IsDBNull(drCurrency("CurrencyFormat")) AndAlso Trim(CStr(drCurrency("CurrencyFormat"))) <> "" Then
                    fmt = CStr(drCurrency("CurrencyFormat"))
                End If
            End If
            Return Format(price, fmt)
        End Function

        ' Default print font; Nothing when GDI+ is not available, so the module itself still loads.
        Private Function NewDefaultFont() As Font
            Try
                Return New Font("Tahoma", 9.0F)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ' An empty table with the given (name, type) column pairs.
        Private Function NewTable(ByVal ParamArray nameType() As Object) As DataTable
            Dim dt As New DataTable()
            For i As Integer = 0 To nameType.Length - 1 Step 2
                dt.Columns.Add(CStr(nameType(i)), CType(nameType(i + 1), Type))
            Next
            Return dt
        End Function

        ' A one-row table with the given (name, value) pairs; returns its row.
        Private Function NewDefaultRow(ByVal ParamArray nameValue() As Object) As DataRow
            Dim dt As New DataTable()
            For i As Integer = 0 To nameValue.Length - 1 Step 2
                dt.Columns.Add(CStr(nameValue(i)), nameValue(i + 1).GetType())
            Next
            Dim dr As DataRow = dt.NewRow()
            For i As Integer = 0 To nameValue.Length - 1 Step 2
                dr(CStr(nameValue(i))) = nameValue(i + 1)
            Next
            dt.Rows.Add(dr)
            Return dr
        End Function

    End Module

    ''' <summary>Language texts. No language table is loaded here, so every lookup gives the caller's default text.</summary>
    Public Class POSLanguageFunction
        Public Shared Function GetLanguageText(ByVal formID As Integer, ByVal itemID As Integer, ByVal defaultText As String) As String
            Return defaultText
        End Function
    End Class

    ''' <summary>Language form IDs (27 = session module, the form every session text uses).</summary>
    Public Enum LanguageForm
        SESSION_MODULE = 27
    End Enum

    ''' <summary>Language item IDs of form 27; 161 and 162 follow the highest item the library uses (160).</summary>
    Public Enum LanguageItemForSessionModule
        Session_Credit_Summary_Type = 161
        Session_Did_Not_Specifed = 162
    End Enum

End Namespace
