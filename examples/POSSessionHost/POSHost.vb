Imports System.Configuration
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl
Imports POSDBSQLFront
Imports FrontUtil.clsUtilData

''' <summary>
''' The host's part: reads its settings, opens the database and fills the state the library reads
''' (clsUtilData), as the POS program does before it calls POSSessionModule.
''' </summary>
Public Module POSHost

    Public Function OpenConnection() As MySqlConnection
        Dim conn As New MySqlConnection(ConfigurationManager.ConnectionStrings("POSDatabase").ConnectionString)
        conn.Open()
        Return conn
    End Function

    Public Sub LoadHostState(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection)
        Dim settings = ConfigurationManager.AppSettings
        POSShopID = CInt(settings("ShopID"))
        POSComputerID = CInt(settings("ComputerID"))
        POSStaffData = POSUtilSQL.GetStaffDetailInfo(dbUtil, conn, CInt(settings("StaffID")))
        POSCurrentDate = POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn).Date
        POSShopProperty = Query(conn, "SELECT * FROM ProductLevel WHERE ProductLevelID = @id", "@id", POSShopID).Rows(0)
        POSComputerProperty = Query(conn, "SELECT * FROM ComputerName WHERE ComputerID = @id", "@id", POSComputerID).Rows(0)
        POSMainProperty = Query(conn, "SELECT * FROM MainProperty").Rows(0)
        POSShopSaleModeProperty = Query(conn, "SELECT SaleMode FROM ShopSaleMode WHERE ShopID = @id", "@id", POSShopID)
        POSProgramPropertyList = Query(conn, "SELECT ProgramTypeID, PropertyValue, PropertyTextValue FROM ProgramProperty")
        POSFunction = CInt(POSComputerProperty("POSFunction"))
        POSCurrentInterface = CInt(POSShopProperty("ShopType"))
        ' Feature switches of the POS program's own setup ("true" turns one on; a missing key leaves it off).
        POSHasCashOutFeature = settings("HasCashOutFeature") = "true"
        POSHas2ReceiptAccount = settings("Has2ReceiptAccount") = "true"
        ' Two-receipt-account mode (0 when missing) and the business logo, entry 1 of the logo list (none when no file is named).
        POS2ReceiptAccountType = CInt(Val(settings("TwoReceiptAccountType")))
        HeaderLogoList = New List(Of FrontUtil.HeaderLogo_Data) From {Nothing, New FrontUtil.HeaderLogo_Data With {.HeaderLogo = If(settings("HeaderLogo") = "", Nothing, Drawing.Image.FromFile(settings("HeaderLogo")))}}
        dtOrderTransactionField = POSUtilSQL.GetTableInfo(dbUtil, conn, "OrderTransaction")
        dtOtherIncomeField = POSUtilSQL.GetTableInfo(dbUtil, conn, "OrderTransactionOtherIncomeDetail")
        dtProductGroupField = POSUtilSQL.GetTableInfo(dbUtil, conn, "ProductGroup")
        POSReceiptPrinter.PrinterName = settings("ReceiptPrinter")
        POSPrintReceiptFromOPOS = CBool(settings("PrintFromOPOS"))
        If POSPrintReceiptFromOPOS Then
            ' The OPOS receipt printer, opened and claimed as the POS program does (the stand-in's device is a text file).
            OPOSReceiptPrinter = New COPTRLib.OPOSPOSPrinterClass
            OPOSReceiptPrinter.Open(settings("OPOSOutputFile"))
            OPOSReceiptPrinter.ClaimDevice(1000)
        End If
    End Sub

    ''' <summary>Runs a SELECT with (name, value) parameter pairs.</summary>
    Public Function Query(ByVal conn As MySqlConnection, ByVal sql As String, ByVal ParamArray nameValue() As Object) As DataTable
        Dim dt As New DataTable
        Using cmd As New MySqlCommand(sql, conn)
            For i As Integer = 0 To nameValue.Length - 1 Step 2
                cmd.Parameters.AddWithValue(CStr(nameValue(i)), nameValue(i + 1))
            Next
            Using da As New MySqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

End Module
