Imports FrontUtil
Imports POSSessionModule
Imports POSSessionHost

' Report and reprint jobs (J2, J14 to J17) through POSSessionModule as the host joins it, over
' closed shifts on two days and two computers; the search dialogs are answered as a user would.
<TestFixture>
Public Class ReportTests
    Inherits TestHost

    ''' <summary>
    ''' Set by each SetUp: day2 is yesterday and day1 the day before, both ended days with closed
    ''' shifts.
    ''' </summary>
    Private day1, day2 As Date

    <SetUp>
    Public Sub AddClosedShifts()
        day2 = clsUtilData.POSCurrentDate.AddDays(-1)
        day1 = day2.AddDays(-1)
        ' Adds a second computer, a second staff member, one product, and end-day rows for both
        ' days. day1 was ended by staff 1 on computer 1, and day2 by staff 2 on computer 2.
        Execute("INSERT INTO ComputerName (ComputerID, ComputerName, RegistrationNumber) VALUES (2, 'POS-2', ''); INSERT INTO ComputerAccess VALUES (2, 1);
                 INSERT INTO Staffs VALUES (2, '0002', 'Anna', 'Lee');
                 INSERT INTO ProductGroup (ProductGroupID, ProductGroupCode, ProductGroupName) VALUES (1, 'G1', 'Food');
                 INSERT INTO ProductDept (ProductDeptID, ProductGroupID, ProductDeptName) VALUES (1, 1, 'Rice');
                 INSERT INTO Products (ProductID, ProductDeptID, ProductName) VALUES (1, 1, 'Fried rice');
                 INSERT INTO SessionEndDayDetail (SessionDate, ProductLevelID, IsEndDay, EndDayStaffID, EndDayComputerID) VALUES (@d1, 1, 1, 1, 1), (@d2, 1, 1, 2, 2)",
                "@d1", day1, "@d2", day2)
        ' Session 1 is day1 on both computers (100 and 300, so 400 for the day). Session 2 is day2
        ' (200 on POS-1, and 500 on POS-2 paid with pay type 2, so 700). The two days total 1,100.
        ' The computers share session and transaction IDs 1 and 2, so rows are told apart by
        ' computer.
        AddShift(1, 1, day1, 100, 1)
        AddShift(1, 2, day1, 300, 1)
        AddShift(2, 1, day2, 200, 1)
        AddShift(2, 2, day2, 500, 2)
    End Sub

    ''' <summary>A closed shift with one paid bill (transaction ID = session ID) of one product.</summary>
    Private Sub AddShift(ByVal sessionID As Integer, ByVal computerID As Integer, ByVal day As Date, ByVal price As Decimal, ByVal payTypeID As Integer)
        ' Staff and computer IDs match. POS-1 opens at 8:00 and POS-2 at 9:00, and both close at
        ' 16:00 as end-day sessions.
        Execute("INSERT INTO Session (SessionID, ComputerID, ProductLevelID, SessionDate, OpenStaffID, CloseStaffID, OpenSessionDateTime, CloseSessionDateTime, IsEndDaySession)
                   VALUES (@s, @c, 1, @d, @c, @c, @d + INTERVAL 7 + @c HOUR, @d + INTERVAL 16 HOUR, 1)", "@s", sessionID, "@c", computerID, "@d", day)
        AddBill(sessionID, sessionID, computerID, day, price, payTypeID)
    End Sub

    Private Sub AddBill(ByVal transactionID As Integer, ByVal sessionID As Integer, ByVal computerID As Integer, ByVal day As Date, ByVal price As Decimal, ByVal payTypeID As Integer,
                        Optional ByVal status As Integer = 2, Optional ByVal docType As Integer = 1)
        ' The receipt number is the transaction ID, and the bill is paid in full with one payment
        ' of the given pay type. status 11 marks the stock-only bills of the format 8 tests, and
        ' docType separates the receipt accounts.
        Execute("INSERT INTO OrderTransaction (TransactionID, ComputerID, SessionID, CloseComputerID, ShopID, SaleDate, TransactionStatusID, NoCustomer, DocType, ReceiptID, ReceiptPayPrice, ReceiptSalePrice, TransactionVATable, PaidStaffID)
                   VALUES (@t, @c, @s, @c, 1, @d, @st, 1, @doc, @t, @p, @p, @p, @c);
                 INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount) VALUES (@t, @c, 1, 1, 1);
                 INSERT INTO OrderDiscountDetail (TransactionID, ComputerID, OrderDetailID, TotalPrice, SalePrice, TotalRetailPrice) VALUES (@t, @c, 1, @p, @p, @p);
                 INSERT INTO PayDetail (TransactionID, ComputerID, PayTypeID, Amount) VALUES (@t, @c, @pay, @p)",
                "@t", transactionID, "@s", sessionID, "@c", computerID, "@d", day, "@p", price, "@pay", payTypeID, "@st", status, "@doc", docType)
    End Sub

    Private Shared Function Lines(ByVal list As ListView) As String
        ' A row's first sub-item is the item's own text, so a row beginning with "|" has an empty
        ' first column, as the search results do.
        Return String.Join(vbLf, list.Items.Cast(Of ListViewItem).Select(Function(item) String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))))
    End Function

    Private Shared Function Lines(ByVal list As List(Of PrintSession_Data)) As String
        Return String.Join(vbLf, list.Select(Function(line) String.Join("|", line.LeftText, line.CenterText, line.RightText)))
    End Function

    ' J17: the back-office list of sales and stock-only over the days, as text.
    Private Function BackOfficeList(ByVal fromDay As Date, ByVal toDay As Date) As String
        ' Goes straight to the module without any dialog and returns the list as text joined the
        ' same way as the print lines.
        Return Lines(NewSessionModule().CreateAllSessionInOneDayListForBackOfficeReport(fromDay, toDay, clsUtilData.POSStaffData, DisplaySaleAndStockOnlyType.DisplaySaleAndStockOnly))
    End Function

    <Test>
    Public Sub SearchCompleteSessionListsThisComputersShiftsShowsAndPrintsTheChosenOne()
        Dim found, selected, doubleClicked As String
        WhenDialogShown(Sub(dialog)
                      Dim search = DirectCast(dialog, frmDisplayCompleteSession)
                      ' The start date is after the end date, yet the search still finds both
                      ' days, listing day1 first.
                      search.dtpStartDate.Value = day2
                      search.dtpEndDate.Value = day1
                      search.xcmdSearchSession.PerformClick()
                      found = Lines(search.lvwSearchSessionResult)
                      ' Row 1 is day2's shift of this computer, shown with its 200 sale.
                      search.lvwSearchSessionResult.Items(1).Selected = True
                      search.xcmdSelectSession.PerformClick()
                      selected = search.lblSessionHeader.Text & vbLf & Lines(search.lvwSaleInSession)
                      search.lvwSearchSessionResult.Items(0).Selected = True
                      search.lvwSearchSessionResult.Items(1).Selected = False
                      ' Raises the list's protected OnDoubleClick through reflection, which opens
                      ' the row now selected: day1's shift with 100.
                      GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(search.lvwSearchSessionResult, {EventArgs.Empty})
                      doubleClicked = Lines(search.lvwSaleInSession)
                      ' Prints the shift opened last, so the print list carries day1's 100.
                      search.xcmdPrintSelectSession.PerformClick()
                      search.Close()
                  End Sub)
        NewSessionModule().SearchAndReprintCompleteSession(1, clsUtilData.POSStaffData)

        StringAssert.StartsWith("|" & day1.ToString("dd/MM/yyyy") & "|", found)
        StringAssert.Contains(vbLf & "|" & day2.ToString("dd/MM/yyyy") & "|", found)
        Assert.AreEqual(2, found.Split(CChar(vbLf)).Length)
        ' The plain search lists only the computer passed in, so POS-2's shifts are left out.
        StringAssert.DoesNotContain("POS-2", found)
        StringAssert.Contains(day2.ToString("dd/MM/yyyy"), selected)
        StringAssert.Contains("Total Sale||200.00", selected)
        StringAssert.Contains("Total Sale||100.00", doubleClicked)
        StringAssert.Contains("Total Sale||100.00", Lines(SessionGlobal._printSessionList))
    End Sub

    <Test>
    Public Sub SearchCompleteSessionInFormat8ListsTheWholeShopAndSplitsSaleAndStockOnly()
        Execute("UPDATE ProductLevel SET PrintStockOnlyInSession = 1")
        ' A 40 stock-only bill (status 11) in POS-2's day2 shift, so that shift holds 500 of sale
        ' and 40 of stock-only.
        AddBill(3, 2, 2, day2, 40, 1, status:=11)
        SetProperty(74, 8)
        Dim found As String
        Dim shown As New List(Of String)
        WhenDialogShown(Sub(dialog)
                      Dim search = DirectCast(dialog, frmDisplayCompleteSession)
                      search.dtpStartDate.Value = day1
                      search.dtpEndDate.Value = day2
                      search.xcmdSearchSession.PerformClick()
                      found = Lines(search.lvwSearchSessionResult)
                      ' Row 3 is POS-2's day2 shift, as the totals show. View choices 0, 1 and 2
                      ' give both (540), sale only (500) and stock-only only (40).
                      search.lvwSearchSessionResult.Items(3).Selected = True
                      For Each choice In {0, 1, 2}
                          search.cboSaleStockOnlyViewType.SelectedIndex = choice
                          search.xcmdSelectSession.PerformClick()
                          shown.Add(Lines(search.lvwSaleInSession))
                      Next
                      search.Close()
                  End Sub)
        NewSessionModule().SearchAndReprintCompleteSession(1, clsUtilData.POSStaffData)

        Assert.AreEqual(4, found.Split(CChar(vbLf)).Length)
        StringAssert.Contains("POS-2", found)
        StringAssert.Contains("Total Sale||540.00", shown(0))
        StringAssert.Contains("Total Sale||500.00", shown(1))
        StringAssert.Contains("Total Sale||40.00", shown(2))
    End Sub

    <TestCase(0, 1)>
    <TestCase(4, 1)>
    <TestCase(2, 2)>
    <TestCase(1, 3)>
    Public Sub AccountComboFollowsTheTwoReceiptAccountType(ByVal accountType As Integer, ByVal choices As Integer)
        clsUtilData.POS2ReceiptAccountType = accountType
        Dim combos As New List(Of String)
        ' Records the combo's item count and visibility, then closes the dialog so the next call
        ' can go on.
        Dim note = Sub(combo As ComboBox, dialog As Form)
                       combos.Add(combo.Items.Count & " " & combo.Visible)
                       dialog.Close()
                   End Sub
        ' The first handler takes the complete-session search dialog, and the second the one-day
        ' dialog opened by the next call.
        WhenDialogShown(Sub(dialog) note(DirectCast(dialog, frmDisplayCompleteSession).cboViewReceiptDocType, dialog))
        WhenDialogShown(Sub(dialog) note(DirectCast(dialog, frmDisplayAllSession).cboViewReceiptDocType, dialog))
        Dim sessionModule = NewSessionModule()
        sessionModule.SearchAndReprintCompleteSession(1, clsUtilData.POSStaffData)
        sessionModule.SearchAndReprintAllSessionInOneDay(1, clsUtilData.POSStaffData)
        ' A combo is visible only when it offers more than one choice. Types 0 and 4 give one
        ' item, 2 gives two and 1 gives three.
        Dim expected = choices & " " & (choices > 1)
        Assert.AreEqual({expected, expected}, combos)
    End Sub

    <Test>
    Public Sub AccountChoiceLeavesOutTheOtherAccountsReceipts()
        ' Bills of document types 4 (40) and 8 (80) are added to POS-1's day1 shift, making the
        ' day 400 + 120 = 520.
        AddBill(11, 1, 1, day1, 40, 1, docType:=4)
        AddBill(12, 1, 1, day1, 80, 1, docType:=8)
        clsUtilData.POS2ReceiptAccountType = 1
        Dim shown As New List(Of String)
        WhenDialogShown(Sub(dialog)
                      Dim day = DirectCast(dialog, frmDisplayAllSession)
                      day.dtpSessionDate.Value = day1
                      For Each choice In {0, 1, 2}
                          day.cboViewReceiptDocType.SelectedIndex = choice
                          day.xcmdSelectSession.PerformClick()
                          shown.Add(Lines(day.lvwSaleInSession))
                      Next
                      day.Close()
                  End Sub)
        NewSessionModule().SearchAndReprintAllSessionInOneDay(1, clsUtilData.POSStaffData)

        StringAssert.Contains("Total Sale||520.00", shown(0))
        ' Choice 1 leaves out the type 4 bill (520 − 40 = 480), and choice 2 leaves out the type 8
        ' bill (520 − 80 = 440).
        StringAssert.Contains("Total Sale||480.00", shown(1))
        StringAssert.Contains("Total Sale||440.00", shown(2))
    End Sub

    <Test>
    Public Sub SearchAllSessionInOneDayShowsBothComputersAndThePayTypeOfProperty143()
        SetProperty(143, 1, "2")
        Dim shown, payTypeOnly As String
        Dim boxShown As Boolean
        WhenDialogShown(Sub(dialog)
                      Dim day = DirectCast(dialog, frmDisplayAllSession)
                      day.dtpSessionDate.Value = day2
                      day.xcmdSelectSession.PerformClick()
                      shown = day.lblSessionHeader.Text & vbLf & Lines(day.lvwSaleInSession)
                      ' The second end-day box is offered because property 143 names pay type 2.
                      boxShown = day.chkDisplay2ndEndDay.Visible
                      day.chkDisplay2ndEndDay.Checked = True
                      ' With the box checked, only receipts paid with pay type 2 are shown:
                      ' POS-2's 500 out of the day's 700. The header changes to the Thai daily
                      ' sale summary title.
                      day.xcmdSelectSession.PerformClick()
                      payTypeOnly = day.lblSessionHeader.Text & vbLf & Lines(day.lvwSaleInSession)
                      day.xcmdPrintSelectSession.PerformClick()
                      day.Close()
                  End Sub)
        NewSessionModule().SearchAndReprintAllSessionInOneDay(1, clsUtilData.POSStaffData)

        StringAssert.Contains(day2.ToString("dd/MM/yyyy"), shown)
        StringAssert.Contains("Total Sale||700.00", shown)
        Assert.IsTrue(boxShown)
        StringAssert.StartsWith("สรุปยอดการขายประจำวัน", payTypeOnly)
        StringAssert.Contains("Total Sale||500.00", payTypeOnly)
        StringAssert.Contains("Total Sale||500.00", Lines(SessionGlobal._printSessionList))
    End Sub

    <Test>
    Public Sub Format8ButtonsOpenTheConsolidatedReportOverADateRange()
        Execute("UPDATE ProductLevel SET PrintStockOnlyInSession = 1")
        AddBill(3, 2, 2, day2, 40, 1, status:=11)
        SetProperty(74, 8)
        Dim shown As New List(Of String)
        WhenDialogShown(Sub(dialog)
                      ' Each of the three buttons opens a range dialog in turn. The loop below
                      ' queues one handler per button, in the buttons' order.
                      Dim choose = DirectCast(dialog, frmFenmeNixSelectReport)
                      choose.xcmdConsolidateSaleNonSale.PerformClick()
                      choose.xcmdConsolidateSaleOnly.PerformClick()
                      choose.xcmdConsolidateNonSaleOnly.PerformClick()
                      choose.Close()
                  End Sub)
        For i = 1 To 3
            WhenDialogShown(Sub(dialog)
                          Dim range = DirectCast(dialog, frmDisplayAllSessionFenmeNix)
                          ' The range is given in reverse, yet each report's header shows day1 -
                          ' day2.
                          range.dtpStartSessionDate.Value = day2
                          range.dtpEndSessionDate.Value = day1
                          range.xcmdSelectSession.PerformClick()
                          range.xcmdPrintSelectSession.PerformClick()
                          ' Holds the header, the shown list and the slip printed from it, one
                          ' entry per report.
                          shown.Add(range.lblSessionHeader.Text & vbLf & Lines(range.lvwSaleInSession) & vbLf & Lines(SessionGlobal._printSessionList))
                          range.Close()
                      End Sub)
        Next
        NewSessionModule().SearchAndReprintAllSessionInOneDay(1, clsUtilData.POSStaffData)

        Assert.AreEqual(3, shown.Count)
        For Each report In shown
            StringAssert.Contains(day1.ToString("dd/MM/yyyy") & " - " & day2.ToString("dd/MM/yyyy"), report)
        Next
        ' Sale and non sale: 1,100 + 40 = 1,140; sale only: 1,100; non sale only: the 40
        ' stock-only bill.
        StringAssert.Contains("Total Sale||1,140.00", shown(0))
        StringAssert.Contains("Total Sale||1,100.00", shown(1))
        StringAssert.Contains("Total Sale||40.00", shown(2))
        StringAssert.Contains(vbLf & "|Consolidate Sale & Non Sale|", shown(0))
    End Sub

    <Test>
    Public Sub SearchDialogsRefuseTheCurrentDateWhenItMayNotBeViewed()
        SetProperty(74, 8)
        Dim sessionModule = NewSessionModule()
        ' The date day2 may not be viewed from here on. Each dialog below first asks for a range
        ' or day that includes it, then one without it.
        sessionModule.SetSessionReportProperty(False, day2)
        Dim refused As New List(Of String)
        Dim found As New List(Of Integer)
        ' Records the refusal box's title and closes it with OK. One such handler is queued after
        ' each dialog handler because the box appears during that dialog's click.
        Dim refuse As Action(Of Form) = Sub(box)
                                            refused.Add(box.Text)
                                            ClickButton(box, "OK")
                                        End Sub
        WhenDialogShown(Sub(dialog)
                      Dim search = DirectCast(dialog, frmDisplayCompleteSession)
                      search.dtpStartDate.Value = day1
                      search.dtpEndDate.Value = day2
                      search.xcmdSearchSession.PerformClick()
                      ' A range that includes day2 is refused as a whole, so even day1's shifts
                      ' are not listed.
                      found.Add(search.lvwSearchSessionResult.Items.Count)
                      search.dtpEndDate.Value = day1
                      search.xcmdSearchSession.PerformClick()
                      found.Add(search.lvwSearchSessionResult.Items.Count)
                      search.Close()
                  End Sub)
        WhenDialogShown(refuse)
        sessionModule.SearchAndReprintCompleteSession(1, clsUtilData.POSStaffData)

        WhenDialogShown(Sub(dialog)
                      DirectCast(dialog, frmFenmeNixSelectReport).xcmdConsolidateSaleOnly.PerformClick()
                      dialog.Close()
                  End Sub)
        WhenDialogShown(Sub(dialog)
                      Dim range = DirectCast(dialog, frmDisplayAllSessionFenmeNix)
                      range.dtpStartSessionDate.Value = day2
                      range.dtpEndSessionDate.Value = day1
                      range.xcmdSelectSession.PerformClick()
                      found.Add(range.lvwSaleInSession.Items.Count)
                      range.dtpStartSessionDate.Value = day1
                      range.xcmdSelectSession.PerformClick()
                      found.Add(range.lvwSaleInSession.Items.Count)
                      range.Close()
                  End Sub)
        WhenDialogShown(refuse)
        sessionModule.SearchAndReprintAllSessionInOneDay(1, clsUtilData.POSStaffData)

        ' Back to format 0, the day search opens the one-day dialog instead of the report chooser.
        SetProperty(74, 0)
        WhenDialogShown(Sub(dialog)
                      Dim day = DirectCast(dialog, frmDisplayAllSession)
                      day.dtpSessionDate.Value = day2
                      day.xcmdSelectSession.PerformClick()
                      found.Add(day.lvwSaleInSession.Items.Count)
                      day.dtpSessionDate.Value = day1
                      day.xcmdSelectSession.PerformClick()
                      found.Add(day.lvwSaleInSession.Items.Count)
                      day.Close()
                  End Sub)
        WhenDialogShown(refuse)
        sessionModule.SearchAndReprintAllSessionInOneDay(1, clsUtilData.POSStaffData)

        Assert.AreEqual({"Invalid Data", "Invalid Data", "Invalid Data"}, refused)
        Assert.AreEqual(0, found(0))
        Assert.AreEqual(2, found(1))
        Assert.AreEqual(0, found(2))
        Assert.Greater(found(3), 0)
        Assert.AreEqual(0, found(4))
        Assert.Greater(found(5), 0)
    End Sub

    <Test>
    Public Sub ReprintDayPrintsTheSlipWithTheLogoThenTheSecondSlipOfProperty143()
        Dim png As New IO.MemoryStream
        Call New Drawing.Bitmap(120, 40).Save(png, Drawing.Imaging.ImageFormat.Png)
        ' Puts an image in the second header logo entry, which makes the first printed line a logo
        ' line.
        clsUtilData.HeaderLogoList(1).HeaderLogo = Drawing.Image.FromStream(png)
        Dim sessionModule = NewSessionModule()
        sessionModule.ReprintAllSessionInOneDay(day2, clsUtilData.POSStaffData, ViewReceiptAccountType.AllAccount)
        Assert.AreEqual(PrintSession_Data.SessionLineType.LineType_Logo, SessionGlobal._printSessionList(0).LineType)
        StringAssert.Contains("Total Sale||700.00", Lines(SessionGlobal._printSessionList))

        SetProperty(143, 1, "2")
        ' With property 143 set, the reprint builds a second slip after the first. That second
        ' slip, now in the list, has no logo and holds only POS-2's pay type 2 sale of 500.
        sessionModule.ReprintAllSessionInOneDay(day2, clsUtilData.POSStaffData, ViewReceiptAccountType.AllAccount)
        Dim secondSlip = Lines(SessionGlobal._printSessionList)
        Assert.IsFalse(SessionGlobal._printSessionList.Any(Function(line) line.LineType = PrintSession_Data.SessionLineType.LineType_Logo))
        StringAssert.Contains("|End Day Sale |", secondSlip)
        StringAssert.Contains("Total Sale||500.00", secondSlip)
    End Sub

    <Test>
    Public Sub SysariaListOfADayWithoutSalesIsEmpty()
        SetProperty(74, 3)
        Dim day0 = day1.AddDays(-1)
        ' A closed end-day shift with no bills on the day before day1.
        Execute("INSERT INTO Session (SessionID, ComputerID, ProductLevelID, SessionDate, OpenStaffID, CloseStaffID, OpenSessionDateTime, CloseSessionDateTime, IsEndDaySession)
                   VALUES (9, 1, 1, @d, 1, 1, @d + INTERVAL 8 HOUR, @d + INTERVAL 16 HOUR, 1)", "@d", day0)
        Assert.AreEqual("", BackOfficeList(day0, day0))
    End Sub

    <Test>
    Public Sub DeletedOrdersOfTheDayCoverAStillOpenShiftAndLeaveOutHiddenGroups()
        ' Only the ninth value of property 3 is set.
        SetProperty(3, 0, "0,0,0,0,0,0,0,0,1")
        Dim day0 = day1.AddDays(-1)
        ' POS-1's shift is still open, with a line deleted at 17:00; POS-2's shift closed at 16:00, with a
        ' line of a group hidden from the session report deleted at 10:00.
        AddShift(8, 2, day0, 100, 1)
        Execute("INSERT INTO Session (SessionID, ComputerID, ProductLevelID, SessionDate, OpenStaffID, OpenSessionDateTime) VALUES (9, 1, 1, @d, 1, @d + INTERVAL 8 HOUR);
                 INSERT INTO ProductGroup (ProductGroupID, ProductGroupCode, ProductGroupName, DisplayInSession) VALUES (2, 'G2', 'Gifts', 0);
                 INSERT INTO ProductDept (ProductDeptID, ProductGroupID, ProductDeptName) VALUES (2, 2, 'Sweets');
                 INSERT INTO Products (ProductID, ProductDeptID, ProductName) VALUES (2, 2, 'Cake');
                 INSERT INTO FrontFunctionDescription (FrontFunctionID, Description, DisplayInReport, FrontFunctionGroupID) VALUES (27, 'Delete Order', 1, 1);
                 INSERT INTO HistoryOfChangeDetailSubmitOrder (TransactionID, ComputerID, ProductID, FrontFunctionID, ChangeComputerID, ChangeDateTime, ProductPrice, ChangeAmount)
                   VALUES (9, 1, 1, 27, 1, @d + INTERVAL 17 HOUR, 60, 1), (8, 2, 2, 27, 2, @d + INTERVAL 10 HOUR, 40, 1)", "@d", day0)
        ' Bill 9 of 300 belongs to POS-1's open shift 9.
        AddBill(9, 9, 1, day0, 300, 1)
        Dim report = BackOfficeList(day0, day0)
        ' Only POS-1's 60 deletion at 17:00 is counted. The hidden group's 40 deletion does not
        ' appear, even though it falls within POS-2's shift.
        Assert.AreEqual({"Delete Order|1|60.00"}, report.Split(CChar(vbLf)).Where(Function(line) line.StartsWith("Delete Order|")).ToArray())
    End Sub

    <Test>
    Public Sub StockOnlyOtherItemsPrintUnderTheirOwnLabel()
        ' Pay type 1 is linked to sale document type 1; the host is reloaded so the stock-only
        ' setting and this link are read.
        Execute("UPDATE ProductLevel SET PrintStockOnlyInSession = 1; INSERT INTO PaymentTypeMaterialDocument (PayTypeID, SaleDocumentTypeID) VALUES (1, 1)")
        POSHost.LoadHostState(dbUtil, conn)
        Dim day0 = day1.AddDays(-1)
        AddShift(9, 1, day0, 100, 1)
        AddBill(10, 9, 1, day0, 40, 1, status:=11)
        ' A second line with product 0 under the name Ice: 2 units for 10.
        Execute("INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, OtherFoodName, Amount) VALUES (10, 1, 2, 0, 'Ice', 2);
                 INSERT INTO OrderDiscountDetail (TransactionID, ComputerID, OrderDetailID, TotalPrice, SalePrice, TotalRetailPrice) VALUES (10, 1, 2, 10, 10, 10)")
        Dim report = BackOfficeList(day0, day0)
        ' The cash stock-only block holds only the status 11 bill. Its product line (1 × 40) sits
        ' under its group, and the other item (2 for 10) sits under its own Thai label, for 3
        ' items and 50. The 100 sale bill is not in this block.
        StringAssert.Contains("เงินสด : ||" & vbLf & "Food|1|40.00" & vbLf & "อื่น ๆ|2|10.00" & vbLf & "Total เงินสด|3|50.00", report)
    End Sub

    <TestCase(0)>
    <TestCase(3)>
    <TestCase(4)>
    Public Sub BackOfficeListCoversTheWholeDateRange(ByVal format As Integer)
        SetProperty(74, format)
        Dim report = BackOfficeList(day1, day2)
        StringAssert.Contains(day1.ToString("dd/MM/yyyy"), report)
        ' 1,100 = day1's 400 + day2's 700. No line carries day1's own total of 400, so the list
        ' covers both days of the range.
        StringAssert.Contains("|1,100.00", report)
        StringAssert.DoesNotContain("|400.00", report)
    End Sub

End Class
