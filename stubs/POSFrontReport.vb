' Stand-in for the host's POSFrontReport assembly (POSDisplayFrontReport): the end-of-day sale-by-product and
' payment-note reports, a small working replacement. Both read the shop's paid bills (OrderTransaction status 2) of the
' dates and print to the receipt printer as the host set it up: the OPOS printer when POSPrintReceiptFromOPOS is set and
' it is claimed, else the Windows receipt printer (POSReceiptPrinter, "" = the default printer) through a PrintDocument
' laid out like the session slips.
Imports System.Drawing.Printing
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl
Imports FrontUtil
Imports PrintUtilNET
Imports POSOPOSPrintUtil

Namespace POSFrontReport

    Public Class POSDisplayFrontReport

        Private Enum LineKind
            Center
            Left
            LeftRight
            ThreeColumn
            Rule
        End Enum

        Private Class ReportLine
            Public Kind As LineKind
            Public LeftText As String = ""
            Public CenterText As String = ""
            Public RightText As String = ""
        End Class

        Private ReadOnly _dbUtil As CDBUtil
        Private ReadOnly _conn As MySqlConnection
        Private ReadOnly _staff As POSTypeClass.Data_StaffDetail
        Private _lines As List(Of ReportLine)
        Private _nextLine As Integer

        Public Sub New(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal staff As POSTypeClass.Data_StaffDetail)
            _dbUtil = dbUtil
            _conn = conn
            _staff = staff
        End Sub

        ''' <summary>Count and price of each product sold in the shop's paid bills of the dates, noCopy copies.</summary>
        Public Sub PrintSaleByProductReport(ByVal shopID As Integer, ByVal shopName As String, ByVal accountingCode As String,
                                            ByVal startDate As Date, ByVal endDate As Date, ByVal noCopy As Integer)
            Dim dt As DataTable = Query("SELECT IFNULL(p.ProductName, od.OtherFoodName) AS ProductName, SUM(od.Amount) AS Amount, SUM(IFNULL(dd.TotalPrice, 0)) AS Price " &
                                        "FROM OrderTransaction ot INNER JOIN OrderDetail od ON od.TransactionID = ot.TransactionID AND od.ComputerID = ot.ComputerID " &
                                        "LEFT JOIN OrderDiscountDetail dd ON dd.TransactionID = od.TransactionID AND dd.ComputerID = od.ComputerID AND dd.OrderDetailID = od.OrderDetailID " &
                                        "LEFT JOIN Products p ON p.ProductID = od.ProductID " &
                                        "WHERE ot.ShopID = @shopID AND ot.SaleDate BETWEEN @startDate AND @endDate AND ot.TransactionStatusID = 2 " &
                                        "GROUP BY od.ProductID, ProductName ORDER BY ProductName", shopID, startDate, endDate)
            StartReport("Sale By Product", shopName, accountingCode, startDate, endDate)
            Dim totalAmount, totalPrice As Decimal
            For Each row As DataRow In dt.Rows
                AddLine(LineKind.ThreeColumn, If(IsDBNull(row("ProductName")), "", CStr(row("ProductName"))), Format(row("Amount"), clsUtilData.StringFormat_Amount), Format(row("Price"), clsUtilData.StringFormat_Price))
                totalAmount += CDec(row("Amount"))
                totalPrice += CDec(row("Price"))
            Next
            AddLine(LineKind.Rule)
            AddLine(LineKind.ThreeColumn, "Total", Format(totalAmount, clsUtilData.StringFormat_Amount), Format(totalPrice, clsUtilData.StringFormat_Price))
            PrintReport(noCopy)
        End Sub

        ''' <summary>The payments with a note (PaidByName) in the shop's paid bills of the dates, by pay type, noCopy copies.</summary>
        Public Sub PrintPaymentNoteReport(ByVal shopID As Integer, ByVal shopName As String, ByVal accountingCode As String,
                                          ByVal startDate As Date, ByVal endDate As Date, ByVal noCopy As Integer)
            Dim dt As DataTable = Query("SELECT pt.TypeID, pt.DisplayName, pd.PaidByName, pd.Amount " &
                                        "FROM OrderTransaction ot INNER JOIN PayDetail pd ON pd.TransactionID = ot.TransactionID AND pd.ComputerID = ot.ComputerID " &
                                        "INNER JOIN PayType pt ON pt.TypeID = pd.PayTypeID " &
                                        "WHERE ot.ShopID = @shopID AND ot.SaleDate BETWEEN @startDate AND @endDate AND ot.TransactionStatusID = 2 AND pd.PaidByName <> '' " &
                                        "ORDER BY pt.TypeID, pd.PaidByName", shopID, startDate, endDate)
            StartReport("Payment Note", shopName, accountingCode, startDate, endDate)
            Dim total As Decimal
            For i As Integer = 0 To dt.Rows.Count - 1
                If i = 0 OrElse dt.Rows(i)("TypeID") <> dt.Rows(i - 1)("TypeID") Then AddLine(LineKind.Left, CStr(dt.Rows(i)("DisplayName")))
                AddLine(LineKind.LeftRight, " -" & CStr(dt.Rows(i)("PaidByName")), "", Format(dt.Rows(i)("Amount"), clsUtilData.StringFormat_Price))
                total += CDec(dt.Rows(i)("Amount"))
            Next
            AddLine(LineKind.Rule)
            AddLine(LineKind.LeftRight, "Total", "", Format(total, clsUtilData.StringFormat_Price))
            PrintReport(noCopy)
        End Sub

        Private Function Query(ByVal sql As String, ByVal shopID As Integer, ByVal startDate As Date, ByVal endDate As Date) As DataTable
            Return POSDBSQLFront.POSUtilSQL.ListWithParameters(_conn, sql, "@shopID", shopID, "@startDate", startDate.Date, "@endDate", endDate.Date)
        End Function

        Private Sub StartReport(ByVal title As String, ByVal shopName As String, ByVal accountingCode As String, ByVal startDate As Date, ByVal endDate As Date)
            _lines = New List(Of ReportLine)
            AddLine(LineKind.Center, "", title)
            AddLine(LineKind.Center, "", shopName & If(accountingCode <> "", " (" & accountingCode & ")", ""))
            Dim dateText As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
            If endDate.Date <> startDate.Date Then dateText &= " - " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(endDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
            AddLine(LineKind.Left, dateText)
            If _staff IsNot Nothing AndAlso _staff.szStaffFirstName <> "" Then AddLine(LineKind.Left, "By " & _staff.szStaffCode & " " & _staff.szStaffFirstName)
            AddLine(LineKind.Rule)
        End Sub

        Private Sub AddLine(ByVal kind As LineKind, Optional ByVal leftText As String = "", Optional ByVal centerText As String = "", Optional ByVal rightText As String = "")
            _lines.Add(New ReportLine With {.Kind = kind, .LeftText = leftText, .CenterText = centerText, .RightText = rightText})
        End Sub

        Private Sub PrintReport(ByVal noCopy As Integer)
            For copy As Integer = 1 To noCopy
                Dim printer As COPTRLib.OPOSPOSPrinterClass = clsUtilData.OPOSReceiptPrinter
                If clsUtilData.POSPrintReceiptFromOPOS AndAlso printer IsNot Nothing AndAlso printer.Claimed Then
                    PrintToOPOS(printer)
                Else
                    Using document As New PrintDocument
                        document.PrintController = New StandardPrintController()
                        If clsUtilData.POSReceiptPrinter.PrinterName <> "" Then document.PrinterSettings.PrinterName = clsUtilData.POSReceiptPrinter.PrinterName
                        AddHandler document.PrintPage, AddressOf PrintPage
                        _nextLine = 0
                        document.Print()
                    End Using
                End If
            Next
        End Sub

        Private Sub PrintToOPOS(ByVal printer As COPTRLib.OPOSPOSPrinterClass)
            Dim codePage As Integer = clsUtilData.OPOSPrinterCodePage
            printer.TransactionPrint(2, 11)
            ReceiptPrintUtil.SetPrintThaiFont(printer, codePage)
            For Each line In _lines
                Select Case line.Kind
                    Case LineKind.Center : PritUtilNET.PrintInCenter(printer, line.CenterText, codePage, 1, False, False, False)
                    Case LineKind.Left : PritUtilNET.PrintLeft(printer, line.LeftText, codePage, 1, False, False, False)
                    Case LineKind.LeftRight : PritUtilNET.PrintLeftRight(printer, codePage, line.LeftText, line.RightText, 1, False, False, False)
                    Case LineKind.ThreeColumn : ReceiptPrintUtil.PrintIn3Column(printer, codePage, line.LeftText, line.CenterText, line.RightText, 1, False, False, False)
                    Case LineKind.Rule : PritUtilNET.PrintDotLineAcrossPage(printer)
                End Select
            Next
            ReceiptPrintUtil.FeedAndCutPaper(printer)
            printer.TransactionPrint(2, 12)
        End Sub

        ' Draws the lines from _nextLine on, in millimetres as the session slips are, going on to a next page when full.
        Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            Dim f As Font = clsUtilData.POSReceiptProductAndPaymentFont
            Dim marginLeft As Single = clsUtilData.POSReceiptPrinter.MarginLeft
            Dim marginRight As Single = marginLeft + clsUtilData.POSReceiptPrinter.PaperWidth
            Dim pageHeight As Single = e.PageBounds.Height * 0.254F
            Dim yPos As Single = 0
            g.PageUnit = GraphicsUnit.Millimeter
            While _nextLine < _lines.Count
                If yPos > 0 AndAlso PritUtilNET.NextLine(g, f, yPos, clsUtilData.POSReceiptNextNoLine) > pageHeight Then
                    e.HasMorePages = True
                    Exit Sub
                End If
                Dim line As ReportLine = _lines(_nextLine)
                Select Case line.Kind
                    Case LineKind.Center : PritUtilNET.PrintInCenter(g, f, line.CenterText, marginLeft, marginRight, yPos)
                    Case LineKind.Left : PritUtilNET.PrintLeft(g, f, line.LeftText, marginLeft, marginRight, yPos)
                    Case LineKind.LeftRight : PritUtilNET.PrintLeftRight(g, f, line.LeftText, line.RightText, marginLeft, marginRight, yPos)
                    Case LineKind.ThreeColumn : PritUtilNET.PrintIn3ColumnInSession(g, f, line.LeftText, line.CenterText, line.RightText, marginLeft, marginRight, yPos, Brushes.Black)
                    Case LineKind.Rule : PritUtilNET.PrintDotLineAcrossPage(g, f, marginLeft, marginRight, yPos)
                End Select
                yPos = PritUtilNET.NextLine(g, f, yPos, clsUtilData.POSReceiptNextNoLine)
                _nextLine += 1
            End While
        End Sub

    End Class

End Namespace
