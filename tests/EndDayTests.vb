Imports System.IO
Imports FrontUtil
Imports POSSessionHost
Imports POSSessionModule

' End-of-day jobs J8-J12 through POSSessionModule as the host joins it. The day: shift 1 of computer
' 1 opens with 1000, sells 300 cash and 200 card, voids a 150 bill, takes 200 cash in and counts
' 1530 (30 over); shift 2 opens with 500, sells 450 cash and 100 cash + 50 card, pays 80 out and
' counts 950 (20 short). Five receipts, 1,100 sold; the end-day totals count the void too (1,250).
<TestFixture>
Public Class EndDayTests
    Inherits TestHost

    ''' <summary>
    ''' Each test starts with the cash-out feature on, so the cash in/out rows AddDay writes (200 in
    ''' on shift 1, 80 out on shift 2) reach the slips and shift figures asserted below, such as the
    ''' net Cash In/Out of 200 − 80 = 120.
    ''' </summary>
    <SetUp>
    Public Sub CashInOutOn()
        clsUtilData.POSHasCashOutFeature = True
    End Sub

    ''' <summary>
    ''' Some tests below turn on loyalty, a clone type or two receipt accounts. Putting these host
    ''' switches back after every test keeps one test's setting out of the tests that follow.
    ''' </summary>
    <TearDown>
    Public Sub ResetHostSwitches()
        clsUtilData.POSPTTProperty.HasLoyaltyFeature = False
        clsUtilData.POSCloneTransactionType = POSTypeClass.CloneTransactionType.None
        clsUtilData.POSHas2ReceiptAccount = False
    End Sub

    ''' <summary>
    ''' Builds the whole day on the given date. AddDay adds computer POS-2 with its access, one
    ''' group, department and product, the RC document type and one Document row stored as already
    ''' exported. It also adds two cash movements: transaction 1 on shift 1 moves +1 × 200 (cash
    ''' in), and transaction 2 on shift 2 moves −1 × 80 (cash out). closed decides whether the two
    ''' shifts get a close time.
    ''' </summary>
    Private Sub AddDay(ByVal day As Date, ByVal closed As Boolean)
        Execute("INSERT INTO ComputerName (ComputerID, ComputerName) VALUES (2, 'POS-2'); INSERT INTO ComputerAccess VALUES (2, 1);" &
                "INSERT INTO ProductGroup (ProductGroupID, ProductGroupName) VALUES (1, 'อาหาร'); INSERT INTO ProductDept (ProductDeptID, ProductGroupID) VALUES (1, 1);" &
                "INSERT INTO Products (ProductID, ProductDeptID, ProductName) VALUES (1, 1, 'ข้าวผัด'); INSERT INTO DocumentType (DocumentTypeID, DocumentTypeHeader) VALUES (1, 'RC');" &
                "INSERT INTO Document (DocumentTypeID, DocumentDate, AlreadyExportToHQ) VALUES (20, @d, 1);" &
                "INSERT INTO CashOutOrderTransaction (TransactionID, ComputerID, SessionID, ShopID, TransactionStatusID, CashMovement, TotalCashOutPrice) VALUES (1, 1, 1, 1, 2, 1, 200), (2, 1, 2, 1, 2, -1, 80);" &
                "INSERT INTO CashOutOrderDetail (TransactionID, ComputerID, OrderDetailID, ProductName, CashOutType, CashOutPrice) VALUES (1, 1, 1, 'เงินทอน', 1, 200), (2, 1, 1, 'ค่าน้ำแข็ง', 2, 80)", "@d", day)
        ' The counts give the shifts' short/over. Shift 1 expects 1000 + 300 cash + 200 in = 1500
        ' and counted 1530, so it is 30 over. Shift 2 expects 500 + 450 + 100 − 80 = 970 and
        ' counted 950, so it is 20 short.
        AddShift(1, 1, day, 1000, 1530, closed)
        AddShift(2, 1, day, 500, 950, closed)
        ' Arguments after the price are (pay type, amount) pairs; the slips show pay type 1 is
        ' cash and 2 is card. Cash comes to 300 + 450 + 100 = 850 and card to 200 + 50 = 250. Void
        ' bill 3 (status 5) is in neither pay total, but it is in the day row's 1,250.
        AddBill(1, 1, 1, day, 2, 300, 1, 300)
        AddBill(2, 1, 1, day, 2, 200, 2, 200)
        AddBill(3, 1, 1, day, 5, 150, 1, 150)
        AddBill(4, 2, 1, day, 2, 450, 1, 450)
        AddBill(5, 2, 1, day, 2, 150, 1, 100, 2, 50)
    End Sub

    ''' <summary>
    ''' The shift opens sessionID hours after midnight of the day and, when closed, closes one hour
    ''' later; otherwise CloseSessionDateTime stays NULL, which the auto end-day tests rely on.
    ''' CloseSessionAmount holds the counted cash. Session IDs are given per computer: the loyalty
    ''' test adds session 1 again on computer 2.
    ''' </summary>
    Private Sub AddShift(ByVal sessionID As Integer, ByVal computerID As Integer, ByVal day As Date, ByVal open As Decimal, ByVal counted As Decimal, ByVal closed As Boolean)
        Execute("INSERT INTO Session (SessionID, ComputerID, ProductLevelID, SessionDate, OpenStaffID, OpenSessionDateTime, CloseSessionDateTime, OpenSessionAmount, CloseSessionAmount) " &
                "VALUES (@s, @c, 1, @d, 1, @d + INTERVAL @s HOUR, IF(@closed, @d + INTERVAL @s + 1 HOUR, NULL), @o, @a)", "@s", sessionID, "@c", computerID, "@d", day, "@closed", closed, "@o", open, "@a", counted)
    End Sub

    ' A bill of the shift (status 2 paid, 5 void) on receipt number transactionID, one line of the
    ' product, with its payments as (pay type, amount) pairs.
    Private Sub AddBill(ByVal transactionID As Integer, ByVal sessionID As Integer, ByVal computerID As Integer, ByVal day As Date, ByVal status As Integer, ByVal price As Decimal, ByVal ParamArray payTypeAmount() As Object)
        ' The receipt number is the transaction ID, and the pay price and sale price are both the
        ' bill's price. The bill has one line of product 1 with its discount row at the same
        ' price. RC plus this receipt number is the receipt range printed on the slip, e.g. RC1 to
        ' RC5.
        Execute("INSERT INTO OrderTransaction (TransactionID, ComputerID, SessionID, CloseComputerID, ShopID, SaleDate, TransactionStatusID, NoCustomer, DocType, ReceiptYear, ReceiptMonth, ReceiptID, ReceiptPayPrice, ReceiptSalePrice) " &
                "VALUES (@t, @c, @s, @c, 1, @d, @st, 1, 1, 2024, 1, @t, @p, @p); INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount) VALUES (@t, @c, 1, 1, 1);" &
                "INSERT INTO OrderDiscountDetail (TransactionID, ComputerID, OrderDetailID, TotalPrice, SalePrice, TotalRetailPrice) VALUES (@t, @c, 1, @p, @p, @p)",
                "@t", transactionID, "@c", computerID, "@s", sessionID, "@d", day, "@st", status, "@p", price)
        ' Pairs are read two at a time. A call with no pairs, such as bill 7 in the loyalty test,
        ' leaves the bill without any PayDetail row, so the caller inserts its own.
        For i As Integer = 0 To payTypeAmount.Length - 1 Step 2
            Execute("INSERT INTO PayDetail (TransactionID, ComputerID, PayTypeID, Amount) VALUES (@t, @c, @p, @a)", "@t", transactionID, "@c", computerID, "@p", payTypeAmount(i), "@a", payTypeAmount(i + 1))
        Next
    End Sub

    ''' <summary>
    ''' Shadows the base SetProperty so every property change in these tests is followed by turning
    ''' the cash-out feature back on. The cash figures then stay the same as with the SetUp alone.
    ''' </summary>
    Private Shadows Sub SetProperty(ByVal id As Integer, ByVal value As Integer, Optional ByVal text As String = "")
        MyBase.SetProperty(id, value, text)
        clsUtilData.POSHasCashOutFeature = True
    End Sub

    ' The slip the library built last, a line per row as "left|center|right".
    Private Shared Function Slip() As String
        ' Joining each line's three parts with "|" and the lines with LF lets the assertions match
        ' both columns and adjacent lines. For example, "Sale Total : |4|1,100.00" reads as left
        ' text, count in the centre and amount on the right.
        Return String.Join(vbLf, SessionGlobal._printSessionList.Select(Function(line) String.Join("|", line.LeftText, line.CenterText, line.RightText)))
    End Function

    ' The host finds the current session (which opens the day's row), then ends the day.
    Private Function EndDay(ByVal sessionModule As POSSessionModule.POSSessionModule, ByVal copies As Integer, Optional ByVal confirm As Boolean = True) As Boolean
        Dim hasSession As Boolean
        ' hasSession is filled by the call but not checked here.
        sessionModule.SetCurrentSession(hasSession)
        ' Returns the library's own result, so the tests assert True when the day ended and False
        ' when the user declined.
        Return sessionModule.EndCurrentDaySession(clsUtilData.POSCurrentSessionDate, 1, 1, clsUtilData.POSStaffData, confirm, copies)
    End Function

    Private Function DayRow(ByVal day As Date) As String
        ' CONCAT_WS skips NULL values, so a six-field answer such as 0/0/0/0/0/0 means the columns
        ' hold zeros rather than NULL. The last field is 1 only when an end-day time was stored.
        ' In 1/1/1/5/1250/1, the day was ended by staff 1 on computer 1, with 5 receipts worth
        ' 1,250.
        Return CStr(Scalar("SELECT CONCAT_WS('/', IsEndDay, EndDayStaffID, EndDayComputerID, TotalReceipt, ROUND(TotalPayPrice), EndDayDateTime IS NOT NULL) FROM SessionEndDayDetail WHERE SessionDate = @d AND ProductLevelID = 1", "@d", day))
    End Function

    <Test>
    Public Sub EndCurrentDaySessionClosesTheDayAndPrintsItsSlip()
        AddDay(clsUtilData.POSCurrentDate, True)
        Dim sessionModule = NewSessionModule()
        ' The handlers are taken in the order the dialogs appear: first the end-day question, then
        ' a box closed with its Thai OK button.
        WhenDialogShown(Sub(dialog) ClickButton(dialog, "Yes"))
        WhenDialogShown(Sub(dialog) ClickButton(dialog, "ตกลง"))
        Assert.IsTrue(EndDay(sessionModule, 0))

        ' 5 receipts and 1,250 = the 1,100 sold plus the 150 void bill, both stored by the end
        ' day.
        Assert.AreEqual("1/1/1/5/1250/1", DayRow(clsUtilData.POSCurrentDate))
        ' Ending the day turns the Document row AddDay stored as exported (1) back to 0; the No
        ' test below shows it stays 1 when nothing ends.
        Assert.AreEqual(0, CInt(Scalar("SELECT AlreadyExportToHQ FROM Document")))
        Dim text = Slip()
        ' The receipt range runs from RC1 to RC5, the void bill's number included.
        StringAssert.Contains(" RC1 - ||" & vbLf & " RC5||", text)
        ' Four paid receipts make 300 + 200 + 450 + 150 = 1,100; the void bill is counted
        ' separately in the last assertion.
        StringAssert.Contains("Sale Total : |4|1,100.00", text)
        StringAssert.Contains("Cash In/Out ทั้งหมด||120.00", text)
        StringAssert.Contains("จ่ายด้วย เงินสด||850.00", text)
        StringAssert.Contains("Void After Paid|1|150.00", text)
    End Sub

    <Test>
    Public Sub EndCurrentDaySessionAnsweredNoEndsNothing()
        AddDay(clsUtilData.POSCurrentDate, True)
        Dim sessionModule = NewSessionModule()
        ' Only one handler is queued: answering No to the question ends the call before any print
        ' or OK box.
        WhenDialogShown(Sub(dialog) ClickButton(dialog, "No"))
        Assert.IsFalse(EndDay(sessionModule, 1))
        Assert.AreEqual("0/0/0/0/0/0", DayRow(clsUtilData.POSCurrentDate))
        Assert.AreEqual(1, CInt(Scalar("SELECT AlreadyExportToHQ FROM Document")))
    End Sub

    ' The receipt printer fails (the OPOS device's file cannot be written): after the error, Yes
    ' ends the day without the slip, No leaves it open to print again.
    <TestCase("Yes", "1/1/1/5/1250/1")>
    <TestCase("No", "0/0/0/0/0/0")>
    Public Sub APrintErrorEndsTheDayOnlyOnYes(ByVal answer As String, ByVal expected As String)
        AddDay(clsUtilData.POSCurrentDate, True)
        ' Points the OPOS printer at a file in a folder that does not exist, so writing the slip
        ' fails.
        clsUtilData.POSPrintReceiptFromOPOS = True
        clsUtilData.OPOSReceiptPrinter = New COPTRLib.OPOSPOSPrinterClass
        clsUtilData.OPOSReceiptPrinter.Open(Path.Combine(TestContext.CurrentContext.TestDirectory, "no-such-folder", "receipt.txt"))
        clsUtilData.OPOSReceiptPrinter.ClaimDevice(1000)
        Dim sessionModule = NewSessionModule()
        ' The dialogs in order: the end-day question (Yes), the print error box (OK), then the
        ' question that decides whether to end the day without the slip.
        WhenDialogShown(Sub(dialog) ClickButton(dialog, "Yes"))
        WhenDialogShown(Sub(dialog) ClickButton(dialog, "OK"))
        WhenDialogShown(Sub(dialog) ClickButton(dialog, answer))
        ' The call returns True only when that last question is answered Yes, matching the day row
        ' expected by each case.
        Assert.AreEqual(answer = "Yes", EndDay(sessionModule, 1))
        Assert.AreEqual(expected, DayRow(clsUtilData.POSCurrentDate))
    End Sub

    ' Property 74 = 99: no copy dialog, nothing printed, the day still ends.
    <Test>
    Public Sub NoPrintFormatEndsTheDayWithoutCopiesOrSlip()
        AddDay(clsUtilData.POSCurrentDate, True)
        SetProperty(74, 99)
        Dim sessionModule = NewSessionModule()
        ' Any dialog would set shown and close itself, so the test fails rather than hangs if one
        ' appears.
        Dim shown As Boolean
        WhenDialogShown(Sub(dialog)
                            shown = True
                            dialog.Close()
                        End Sub)
        ' confirm is False, so the end-day question is not asked either; the day still ends with
        ' the full row below.
        Assert.IsTrue(EndDay(sessionModule, 0, False))
        Assert.IsFalse(shown)
        Assert.AreEqual(0, SessionGlobal._printSessionList.Count)
        Assert.AreEqual("1/1/1/5/1250/1", DayRow(clsUtilData.POSCurrentDate))
    End Sub

    ' Two receipt accounts shown as all, A and B: one slip per account and copy (OPOS transactions).
    <Test>
    Public Sub EndDayPrintsASlipPerAccountTypeAndCopy()
        AddDay(clsUtilData.POSCurrentDate, True)
        SetProperty(30, 0, "ab,a,b")
        clsUtilData.POSHas2ReceiptAccount = True
        Dim receiptFile = Path.Combine(TestContext.CurrentContext.TestDirectory, "endday-receipt.txt")
        ' Deleting the file first makes the count below see only this end day's slips.
        File.Delete(receiptFile)
        clsUtilData.POSPrintReceiptFromOPOS = True
        clsUtilData.OPOSReceiptPrinter = New COPTRLib.OPOSPOSPrinterClass
        clsUtilData.OPOSReceiptPrinter.Open(receiptFile)
        clsUtilData.OPOSReceiptPrinter.ClaimDevice(1000)
        Dim sessionModule = NewSessionModule()
        WhenDialogShown(Sub(dialog) ClickButton(dialog, "Yes"))
        Assert.IsTrue(EndDay(sessionModule, 2))
        ' 6 = 3 account views (all, A, B) × 2 copies, each slip written as one OPOS transaction.
        Assert.AreEqual(6, File.ReadAllLines(receiptFile).Count(Function(line) line = "[begin transaction]"))
    End Sub

    ' Property 143 prints a second slip of only the receipts paid with its pay types (2, card):
    ' receipts 2 and 5, 350 sold.
    <Test>
    Public Sub SecondSlipHoldsOnlyReceiptsPaidWithItsPayTypes()
        AddDay(clsUtilData.POSCurrentDate, True)
        ' The text "2" names pay type 2 (card) for the second slip.
        SetProperty(143, 1, "2")
        Dim sessionModule = NewSessionModule()
        WhenDialogShown(Sub(dialog) ClickButton(dialog, "Yes"))
        Assert.IsTrue(EndDay(sessionModule, 1))
        ' Slip() returns the list built last, which is the second slip.
        Dim text = Slip()
        StringAssert.Contains(" RC2 - ||" & vbLf & " RC5||", text)
        ' Two receipts, 200 + 150 = 350. Bill 5 counts at its full 150 even though only 50 of it
        ' was paid by card.
        StringAssert.Contains("Sale Total : |2|350.00", text)
        StringAssert.Contains("จ่ายด้วย บัตรเครดิต||250.00", text)
    End Sub

    ' With a clone type set, the void bill 3 (150) paid again as bill 6 (120) is the day's clone
    ' difference of 30.
    <Test>
    Public Sub EndDayStoresTheCloneDifference()
        AddDay(clsUtilData.POSCurrentDate, True)
        AddBill(6, 2, 1, clsUtilData.POSCurrentDate, 2, 120, 1, 120)
        ' Marks bill 6 as made from another transaction and records the link to void bill 3, which
        ' the clone figures below depend on.
        Execute("UPDATE OrderTransaction SET IsFromOtherTransaction = 1 WHERE TransactionID = 6; INSERT INTO HistoryOfCreateTransactionFromVoidTransaction VALUES (6, 1, 3, 1)")
        clsUtilData.POSCloneTransactionType = POSTypeClass.CloneTransactionType.PrintDiffReceiptOnly
        Dim sessionModule = NewSessionModule()
        WhenDialogShown(Sub(dialog) ClickButton(dialog, "Yes"))
        Assert.IsTrue(EndDay(sessionModule, 1))
        ' One clone receipt paying 120, and a difference of 150 (void bill 3) − 120 = 30.
        Assert.AreEqual("1/120/30", Scalar("SELECT CONCAT_WS('/', CloneTotalReceipt, ROUND(CloneTotalPayPrice), ROUND(CloneTotalDiffPayPrice)) FROM SessionEndDayDetail"))
    End Sub

    ' Per-computer cash drawer (format option 2) with the loyalty feature's voided manual QR
    ' payments: POS-1 opens 1000, closes 950 (last shift), expects 1000 + 850 + 120; POS-2 opens
    ' 200, sells 60 cash, had 15 QR voided by hand and a 10 QR payment voided, and counts 265.
    <Test>
    Public Sub EndDayCashDrawerPerComputerWithLoyalty()
        AddDay(clsUtilData.POSCurrentDate, True)
        ' POS-2's own shift reuses session ID 1, opens with 200 and counts 265.
        AddShift(1, 2, clsUtilData.POSCurrentDate, 200, 265, True)
        AddBill(6, 1, 2, clsUtilData.POSCurrentDate, 2, 60, 1, 60)
        ' 15 paid by QR and voided by hand in session 1 of computer 2.
        Execute("INSERT INTO EDC_PaymentInfo (VoidSessionID, VoidSessionComputerID, IsManualVoid, PaymentAmount) VALUES (1, 2, 1, 15)")
        ' Void bill 7 has no pairs; its pay type 2 payment of 10 is inserted on the next line with
        ' the smart card and card type columns.
        AddBill(7, 1, 2, clsUtilData.POSCurrentDate, 5, 10)
        Execute("INSERT INTO PayDetail (TransactionID, ComputerID, PayTypeID, Amount, SmartCardID, CreditCardType) VALUES (7, 2, 2, 10, 13, 2)")
        SetProperty(3, 0, "0,2")
        clsUtilData.POSPTTProperty.HasLoyaltyFeature = True
        Dim sessionModule = NewSessionModule()
        WhenDialogShown(Sub(dialog) ClickButton(dialog, "Yes"))
        Assert.IsTrue(EndDay(sessionModule, 1))
        Dim text = Slip()
        StringAssert.Contains("สรุปเงินในลิ้นชัก : POS-1", text)
        ' POS-1 counts 950 (shift 2's close) against 1000 + 850 + 120 = 1,970, giving 950 − 1,970
        ' = −1,020.
        StringAssert.Contains("Short/Over||-1,020.00", text)
        StringAssert.Contains("สรุปเงินในลิ้นชัก : POS-2", text)
        ' The figure fits the voided QR amounts being taken off POS-2's expected cash: 265 − (200
        ' + 60 − 15 − 10) = 30.
        StringAssert.Contains("Short/Over||30.00", text)
    End Sub

    <Test>
    Public Sub AutoCreateAndEndDaySessionClosesThePastDayAndItsShifts()
        Dim day = clsUtilData.POSCurrentDate.AddDays(-1)
        ' Yesterday's shifts are left open, so the auto end day has to close them itself.
        AddDay(day, False)
        Assert.IsTrue(NewSessionModule().AutoCreateAndEndDaySession(day, 1, 1, clsUtilData.POSStaffData))
        Assert.AreEqual("1/1/1/5/1250/1", DayRow(day))
        ' Both shifts are closed by staff 1 as end-day sessions with the short/over traced in
        ' AddDay: 1530 − 1500 = 30 and 950 − 970 = −20.
        Assert.AreEqual("1:1:30.0000,2:1:-20.0000", Scalar("SELECT GROUP_CONCAT(SessionID, ':', IsEndDaySession, ':', CashShortOver ORDER BY SessionID) FROM Session WHERE CloseStaffID = 1 AND CloseSessionDateTime IS NOT NULL"))
        ' The auto end day prints nothing.
        Assert.AreEqual(0, SessionGlobal._printSessionList.Count)
    End Sub

    <Test>
    Public Sub AutoCreateAndEndDaySessionLeavesAnAlreadyEndedDay()
        Dim day = clsUtilData.POSCurrentDate.AddDays(-1)
        AddDay(day, False)
        ' The day is already marked ended, with every other column left at zero.
        Execute("INSERT INTO SessionEndDayDetail (SessionDate, ProductLevelID, IsEndDay) VALUES (@d, 1, 1)", "@d", day)
        Assert.IsTrue(NewSessionModule().AutoCreateAndEndDaySession(day, 1, 1, clsUtilData.POSStaffData))
        ' The row stays as inserted; the call still returns True.
        Assert.AreEqual("1/0/0/0/0/0", DayRow(day))
        ' Both of yesterday's shifts stay open when the day was already ended.
        Assert.AreEqual(2L, Scalar("SELECT COUNT(*) FROM Session WHERE CloseSessionDateTime IS NULL"))
    End Sub

    ' Yesterday's shift 1 is still open, shift 2 closed and the day not ended. Feature 1 makes a
    ' record per open shift of this computer (shift 1: 300 cash); feature 2 one per open day, of
    ' its closed shifts (shift 2: 550 cash).
    <TestCase(1, "1:300")>
    <TestCase(2, "2:550")>
    Public Sub CreateSessionAccountForPastShiftsOrDays(ByVal feature As Integer, ByVal sessionAmount As String)
        Dim day = clsUtilData.POSCurrentDate.AddDays(-1)
        AddDay(day, True)
        ' Reopens shift 1 and leaves the day not ended, so both cases of the existing comment
        ' apply. HasBankAccountFeature takes the feature number under test.
        Execute("UPDATE Session SET CloseSessionDateTime = NULL WHERE SessionID = 1; UPDATE ProductLevel SET HasBankAccountFeature = @f;" &
                "INSERT INTO SessionEndDayDetail (SessionDate, ProductLevelID) VALUES (@d, 1)", "@f", feature, "@d", day)
        ' Reloads the host state so the changed ProductLevel row is read before the call.
        POSHost.LoadHostState(dbUtil, conn)
        Assert.IsTrue(NewSessionModule().CreateSessionAccountWhenCloseYesterdaySessionAndEndDay(clsUtilData.POSCurrentDate, 1, 1))
        ' The amounts hold only the cash sales. Shift 1's 300 leaves out its 200 cash in, and
        ' shift 2's 450 + 100 = 550 leaves out its 80 cash out.
        Assert.AreEqual(sessionAmount, Scalar("SELECT GROUP_CONCAT(l.SessionID, ':', ROUND(d.AmountInAccount)) FROM SessionBankAccountDetail d, SessionBankAccountLink l WHERE d.AccountID = l.AccountID AND d.AccountDate = @d", "@d", day))
    End Sub

    ' One receipt of 99 is still in the front tables (a bill without a receipt number is not counted).
    <TestCase(False, "1/0/0/5/1250/0")>
    <TestCase(True, "1/0/0/6/1349/0")>
    Public Sub ReCalculateTotalsWithAndWithoutTheFrontTables(ByVal includeFront As Boolean, ByVal expected As String)
        Dim day = clsUtilData.POSCurrentDate.AddDays(-1)
        AddDay(day, True)
        ' Front transaction 9 has receipt 6 for 99. Transaction 10 has status 1 and receipt number
        ' 0, so it is the bill without a receipt.
        Execute("INSERT INTO SessionEndDayDetail (SessionDate, ProductLevelID, IsEndDay) VALUES (@d, 1, 1);" &
                "INSERT INTO OrderTransactionFront (TransactionID, ComputerID, ShopID, SaleDate, TransactionStatusID, ReceiptID, ReceiptPayPrice) VALUES (9, 1, 1, @d, 2, 6, 99), (10, 1, 1, @d, 1, 0, 40)", "@d", day)
        Assert.IsTrue(NewSessionModule().ReCalculateTotalReceiptAndSalePriceInSessionEndDay(day, 1, includeFront))
        ' With the front tables, 5 + 1 = 6 receipts and 1,250 + 99 = 1,349. Staff, computer and
        ' end-day time stay empty, as only the totals are recalculated.
        Assert.AreEqual(expected, DayRow(day))
    End Sub

    ' Shift 2 moved to the next day; a third shift after the range keeps its value.
    <Test>
    Public Sub ReUpdateShortOverInSessionCoversEachShiftOfTheRange()
        Dim day = clsUtilData.POSCurrentDate.AddDays(-3)
        AddDay(day, True)
        ' Shift 3 lies outside the range and has no amounts, only a stored short/over of 55.
        Execute("UPDATE Session SET SessionDate = @d2 WHERE SessionID = 2; INSERT INTO Session (SessionID, ComputerID, ProductLevelID, SessionDate, CashShortOver) VALUES (3, 1, 1, @d3, 55)",
                "@d2", day.AddDays(1), "@d3", day.AddDays(2))
        Assert.IsTrue(NewSessionModule().ReUpdateShortOverInSession(day, day.AddDays(1), 1))
        ' Shifts 1 and 2 are recalculated as in AddDay (30 and −20) even though they now sit on
        ' different days of the range, while shift 3 keeps its 55.
        Assert.AreEqual("30.0000,-20.0000,55.0000", Scalar("SELECT GROUP_CONCAT(CashShortOver ORDER BY SessionID) FROM Session"))
    End Sub

End Class
