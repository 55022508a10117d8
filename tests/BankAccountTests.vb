Imports System.IO
Imports FrontUtil
Imports POSSessionHost
Imports POSSessionModule

' Bank-deposit jobs J18-J20: records made by closing shifts (HasBankAccountFeature 1) or ending the
' day (2), read, searched and printed through POSSessionModule, and BankAccountSQL for the host.
<TestFixture>
Public Class BankAccountTests
    Inherits TestHost

    ' The shop's deposit feature, its two banks (2 the default) and a product; the host state is
    ' read again as the host does.
    Private Sub SetUpShop(ByVal feature As Integer)
        ' HasBankAccountFeature is set before anything else, so the host reload at the end of this
        ' method reads the feature value together with the banks and the product.
        Execute("UPDATE ProductLevel SET HasBankAccountFeature = @f WHERE ProductLevelID = 1", "@f", feature)
        Execute("INSERT INTO DepositBank (BankID, BankName, BankAccountNo, BankDesp) VALUES (1, 'กสิกรไทย', '111-1-11111-1', 'ร้านทดสอบ 1'), (2, 'กรุงเทพ', '555-8-00008-8', 'ร้านทดสอบ 2')")
        ' Bank 2 has DefaultBank 1. That is why the default bank comes first in the bank list of
        ' an unposted record, ahead of bank 1.
        Execute("INSERT INTO DepositShopBank (BankID, ShopID, DefaultBank) VALUES (1, 1, 0), (2, 1, 1)")
        ' The product chain runs from group to department to product. Sale's single OrderDetail
        ' line points at ProductID 1, which this chain provides.
        Execute("INSERT INTO ProductGroup (ProductGroupID, ProductGroupName) VALUES (1, 'อาหาร'); INSERT INTO ProductDept (ProductDeptID, ProductGroupID) VALUES (1, 1); INSERT INTO Products (ProductID, ProductDeptID, ProductName) VALUES (1, 1, 'ข้าวผัด')")
        ' Reloading after the inserts refreshes the clsUtilData values the session module reads.
        ' Without it, the module works from the state loaded before this method ran.
        POSHost.LoadHostState(dbUtil, conn)
    End Sub

    ' A paid bill of the session, one line of the product, with its payments as (pay type, amount) pairs.
    Private Sub Sale(ByVal sessionID As Integer, ByVal transactionID As Integer, ByVal ParamArray payTypeAmount() As Object)
        ' Each bill is marked as closed on computer 1 with TransactionStatusID 2 and is dated
        ' POSCurrentDate. A record only picks up bills whose date falls on a searched day.
        Execute("INSERT INTO OrderTransaction (TransactionID, ComputerID, SessionID, CloseComputerID, ShopID, SaleDate, TransactionStatusID) VALUES (@t, 1, @s, 1, 1, @d, 2);" &
                "INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount) VALUES (@t, 1, 1, 1, 1);" &
                "INSERT INTO OrderDiscountDetail (TransactionID, ComputerID, OrderDetailID) VALUES (@t, 1, 1)",
                "@t", transactionID, "@s", sessionID, "@d", clsUtilData.POSCurrentDate)
        ' Pairs are read two items at a time. For example, (1, 300D, 2, 100D) gives two PayDetail
        ' rows: pay type 1 for 300 and pay type 2 for 100.
        For i As Integer = 0 To payTypeAmount.Length - 1 Step 2
            Execute("INSERT INTO PayDetail (TransactionID, ComputerID, PayTypeID, Amount) VALUES (@t, 1, @p, @a)", "@t", transactionID, "@p", payTypeAmount(i), "@a", payTypeAmount(i + 1))
        Next
    End Sub

    ' Opens a shift, lets the test add its rows, closes it as the cashier does (closing amount Ok,
    ' no copies) and returns its session ID.
    Private Function Shift(ByVal sessionModule As POSSessionModule.POSSessionModule, ByVal addRows As Action(Of Integer)) As Integer
        Dim hasSession As Boolean
        ' hasSession is filled by reference and not checked. A new shift is opened whatever that
        ' value is.
        sessionModule.SetCurrentSession(hasSession)
        sessionModule.OpenNewSession(False)
        ' The new shift's ID is read from clsUtilData after OpenNewSession, since that call is
        ' what sets it.
        Dim sessionID As Integer = clsUtilData.POSCurrentSessionID
        addRows(sessionID)
        ' The handlers are registered before CloseCurrentSession, which is the call that shows the
        ' dialogs. They answer in order: Ok on the first dialog, then "-" and the confirm button
        ' on the second.
        WhenDialogShown(Sub(dialog) ClickButton(dialog, "Ok"))
        WhenDialogShown(Sub(dialog)
                            ClickButton(dialog, "-")
                            ClickButton(dialog, "ตกลง")
                        End Sub)
        ' The shift is closed on computer 1 by the current staff. With feature 1, this close is
        ' what creates the shift's bank-account record.
        Assert.IsTrue(sessionModule.CloseCurrentSession(sessionID, 1, clsUtilData.POSStaffData))
        Return sessionID
    End Function

    <Test>
    Public Sub GetSessionBankAccountInfoGivesTheClosedShiftsRecord()
        SetUpShop(1)
        Dim sessionModule = NewSessionModule()
        Dim sessionID = Shift(sessionModule, Sub(s)
                                                 Sale(s, 1, 1, 250D)
                                                 Sale(s, 2, 1, 300D, 2, 100D)
                                             End Sub)

        ' The two-argument call and the call with a third argument of 0 must give the same record.
        For Each account In {sessionModule.GetSessionBankAccountInfo(1, 1), sessionModule.GetSessionBankAccountInfo(1, 1, 0)}
            Assert.AreEqual(1, account.AccountID)
            Assert.AreEqual(clsUtilData.POSCurrentDate, account.AccountDate)
            ' 550 is 250 plus 300, both paid with pay type 1. The 100 paid with pay type 2 is not
            ' counted.
            Assert.AreEqual(550D, account.AmountInAccount)
            Assert.IsFalse(account.IsFromMultipleSession)
            Assert.AreEqual(sessionID, account.SessionDetailList.Single().SessionID)
            Assert.AreEqual("POS-1", account.SessionDetailList(0).SessionComputerName)
            Assert.AreEqual(1, account.SessionAccountStatus)
            ' No bank chosen yet: the shop's banks, the default first.
            CollectionAssert.AreEqual({"กรุงเทพ", "กสิกรไทย"}, account.BankInfo.Select(Function(b) b.BankName).ToArray())
            Assert.IsTrue(account.BankInfo(0).IsDefault)
        Next
        ' A record ID that does not exist comes back as AccountID -1, not as Nothing.
        Assert.AreEqual(-1, sessionModule.GetSessionBankAccountInfo(2, 1).AccountID)
        ' With a third argument of 1, this status-1 record is not found, while 0 finds it.
        Assert.AreEqual(-1, sessionModule.GetSessionBankAccountInfo(1, 1, 1).AccountID)
    End Sub

    <Test>
    Public Sub SearchSessionBankAccountInfoListsTheRecordsOfTheDatesAndStatus()
        SetUpShop(1)
        Dim sessionModule = NewSessionModule()
        Shift(sessionModule, Sub(s) Sale(s, 1, 1, 100D))
        Shift(sessionModule, Sub(s) Sale(s, 2, 1, 200D))
        Dim today = clsUtilData.POSCurrentDate
        ' The datetime arguments are passed as SQL text, so "NOW()" is written into the statement
        ' as an expression. This call moves record 2 to status 2 with bank 2.
        BankAccountSQL.UpdateSessionBankAccountDetail(dbUtil, conn, Nothing, 2, 1, 0, 200D, 2, "", 1, "NOW()", 2, "NOW()")
        ' Another shop keeping its records in the same database.
        Execute("INSERT INTO SessionBankAccountDetail (AccountID, AccountShopID, AccountDate, AmountInAccount, SessionAccountStatus) VALUES (1, 2, @d, 999, 1)", "@d", today)

        ' An empty status list returns every status. Shop 1 keeps out the other shop's 999 row
        ' even though it shares AccountID 1.
        Dim found = sessionModule.SearchSessionBankAccountInfo(today, today, 1, "")
        CollectionAssert.AreEqual({100D, 200D}, found.Select(Function(a) a.AmountInAccount).ToArray())
        Assert.IsTrue(found.All(Function(a) a.SessionDetailList.Count = 1 AndAlso a.BankInfo.Count = 2))
        ' The status list "2" keeps only record 2, the one updated above.
        Assert.AreEqual(2, sessionModule.SearchSessionBankAccountInfo(today, today, 1, "2").Single().AccountID)
        ' The status list is comma-separated, so "1,2" includes both records.
        Assert.AreEqual(2, sessionModule.SearchSessionBankAccountInfo(today.AddDays(-1), today, 1, "1,2").Count)
        ' The date range ends the day before the shifts, so it finds nothing.
        Assert.AreEqual(0, sessionModule.SearchSessionBankAccountInfo(today.AddDays(-7), today.AddDays(-1), 1, "").Count)
    End Sub

    <Test>
    Public Sub PrintSessionAccountInformationPrintsTheBankSlip()
        SetUpShop(1)
        Dim sessionModule = NewSessionModule()
        Shift(sessionModule, Sub(s) Sale(s, 1, 1, 1234.5D))
        Dim startedAt = Date.Now
        Dim account As POSTypeClass.Data_SessionAccountInfo = Nothing
        Dim resultText As String = Nothing

        ' On success, resultText comes back empty. It is also passed as the assert message, so a
        ' failure shows the error text.
        Assert.IsTrue(sessionModule.PrintSessionAccountInformation(1, 1, 0, 1, account, resultText), resultText)
        Assert.AreEqual("", resultText)
        Assert.AreEqual(1234.5D, account.AmountInAccount)
        ' The slip lines are read from the shared SessionGlobal list. Each line's left, right and
        ' centre texts are joined so the tests can search them.
        Dim slip = String.Join("|", SessionGlobal._printBankAccountList.Select(Function(l) l.LeftText & l.RightText & l.CenterText))
        StringAssert.Contains("ข้อมูลฝากธนาคาร", slip)
        StringAssert.Contains("1,234.50", slip)
        StringAssert.Contains("555-8-00008-8", slip)
        Assert.IsTrue(sessionModule.PrintSessionAccountInformation(1, 1, 1, account, resultText))
        Assert.IsTrue(sessionModule.PrintSessionAccountInformation(1, account, resultText))

        ' The slip reaches the receipt printer (the PDF queue) with the shop's bank account.
        Dim printed As Boolean
        ' The print queue is polled up to 60 times at half-second intervals, about thirty seconds
        ' in all. The limit sits one second before the start time, so a file stamped in the same
        ' second still counts.
        For wait As Integer = 1 To 60
            printed = Directory.Exists("/tmp/possession-pdf") AndAlso Directory.GetFiles("/tmp/possession-pdf", "*.pdf").Any(
                Function(f) File.GetLastWriteTime(f) >= startedAt.AddSeconds(-1) AndAlso PdfText(f).Contains("555-8-00008-8"))
            If printed Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.IsTrue(printed)

        ' An error is caught and given back as text.
        Assert.IsFalse(sessionModule.PrintSessionAccountInformation(1, Nothing, resultText))
        ' With no account, the exception is caught, the call returns False, and resultText holds
        ' the exception's text.
        StringAssert.Contains("NullReferenceException", resultText)
    End Sub

    Private Shared Function PdfText(ByVal file As String) As String
        ' The "-" argument sends pdftotext's output to standard output. Redirecting it requires
        ' UseShellExecute to be False.
        Using pdftotext = Process.Start(New ProcessStartInfo("pdftotext", """" & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return pdftotext.StandardOutput.ReadToEnd()
        End Using
    End Function

    <Test>
    Public Sub UpdateSessionBankAccountDetailReadsBackTheDeposit()
        SetUpShop(1)
        Dim sessionModule = NewSessionModule()
        Shift(sessionModule, Sub(s) Sale(s, 1, 1, 500D))

        Dim depositTime = New Date(2026, 3, 4, 10, 30, 0)
        Dim formatted = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(depositTime)
        ' The return value of 1 is the count of updated rows. The reference includes a single
        ' quote, so the stored text must come back unchanged.
        Assert.AreEqual(1, BankAccountSQL.UpdateSessionBankAccountDetail(dbUtil, conn, Nothing, 1, 1, 0, 480D, 1, "PAY-IN 0042 'A'", 1, formatted, 2, formatted))

        Dim account = sessionModule.GetSessionBankAccountInfo(1, 1)
        Assert.AreEqual(480D, account.AmountInAccount)
        Assert.AreEqual(1, account.AccountBankID)
        Assert.AreEqual("กสิกรไทย", account.AccountBankName)
        Assert.AreEqual("111-1-11111-1", account.AccountNumber)
        Assert.AreEqual("PAY-IN 0042 'A'", account.AccountReference)
        Assert.AreEqual(1, account.DepositStaffID)
        ' The deposit time reads back equal to its formatted literal, so the seconds survive the
        ' round trip.
        Assert.AreEqual(depositTime, account.DepositDateTime)
        Assert.AreEqual(2, account.SessionAccountStatus)
        ' A chosen bank: no bank list to choose from.
        Assert.AreEqual(0, account.BankInfo.Count)
    End Sub

    <Test>
    Public Sub BankAccountSQLReadsTheRowsOfTwoShifts()
        SetUpShop(1)
        Dim sessionModule = NewSessionModule()
        Dim first = Shift(sessionModule, Sub(s) Sale(s, 1, 1, 100D))
        Dim second = Shift(sessionModule, Sub(s) Sale(s, 2, 1, 200D))

        ' The date is passed as a quoted SQL date literal. Both shifts were closed on that date.
        Assert.AreEqual(2, BankAccountSQL.ListAllCloseSessionInDate(dbUtil, conn, 1, pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(clsUtilData.POSCurrentDate)).Rows.Count)
        ' The next ID for shop 1 is one past the largest existing ID, 2.
        Assert.AreEqual(3, BankAccountSQL.GetNewAccountID(dbUtil, conn, Nothing, 1))
        ' One link row per session, each with its own record.
        Dim links = BankAccountSQL.GetSessionBankAccountLinkFromSessionID(dbUtil, conn, {first, second}, {1, 1})
        ' Each link row is compared as "AccountID:SessionID".
        CollectionAssert.AreEquivalent({"1:" & first, "2:" & second}, links.Rows.Cast(Of DataRow)().Select(Function(r) r("AccountID") & ":" & r("SessionID")).ToArray())
        Dim sessions = BankAccountSQL.GetSessionDetailFromAccountID(dbUtil, conn, {1, 2}, {1, 1}, 1)
        CollectionAssert.AreEquivalent({first, second}, sessions.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("SessionID"))).ToArray())
        ' The shift report's work table, made here as the report makes it, holding the second shift.
        Execute("CREATE TABLE SessionDetailTemp1 (SessionID int NOT NULL, ComputerID int NOT NULL); INSERT INTO SessionDetailTemp1 VALUES (@s, 1)", "@s", second)
        ' Only the second shift is in the work table, so only its record, ID 2, is returned.
        Assert.AreEqual(2, BankAccountSQL.GetSessionBankAccountDetailFromSessionDetailTemp(dbUtil, conn, 1).Rows.Cast(Of DataRow)().Single()("AccountID"))
        ' The table is dropped so that it does not outlive this test.
        Execute("DROP TABLE SessionDetailTemp1")

        ' The link rows go first, then the record. Record 2 must be unaffected by deleting record
        ' 1.
        BankAccountSQL.DeleteSessionBankAccountLink(dbUtil, conn, Nothing, 1, 1)
        BankAccountSQL.DeleteSessionBankAccountDetail(dbUtil, conn, Nothing, 1, 1)
        Assert.AreEqual(-1, sessionModule.GetSessionBankAccountInfo(1, 1).AccountID)
        Assert.AreEqual(2, sessionModule.GetSessionBankAccountInfo(2, 1).AccountID)
    End Sub

    <Test>
    Public Sub DepositCashIsCashPaymentsWithCashInOutWhenSetAndDeposits()
        SetUpShop(1)
        Execute("INSERT INTO ShopSaleMode (ShopID, SaleMode) VALUES (1, 4)")
        POSHost.LoadHostState(dbUtil, conn)
        Dim rows As Action(Of Integer) =
            Sub(s)
                ' Transaction IDs are based on the session ID (s times 10), so the two shifts
                ' never share a bill number. Pay type 1001 adds 0.5 on top of the 500 paid with
                ' pay type 1.
                Sale(s, s * 10, 1, 500D, 1001, 0.5D, 2, 100D)
                ' CashMovement 1 is a cash in of 200 and -1 is a cash out of 150. Both count only
                ' once property 1001 is set.
                Execute("INSERT INTO CashOutOrderTransaction (TransactionID, ComputerID, SessionID, ShopID, TransactionStatusID, CashMovement, TotalCashOutPrice) VALUES (@t, 1, @s, 1, 2, 1, 200), (@t + 1, 1, @s, 1, 2, -1, 150)", "@t", s * 10, "@s", s)
                ' A deposit paid in cash 300, and a cancelled one (status 4).
                Execute("INSERT INTO DepositTransaction (TransactionID, ComputerID, SessionID, CloseComputerID, DepositStatusID) VALUES (@t, 1, @s, 1, 1), (@t + 1, 1, @s, 1, 4);" &
                        "INSERT INTO PayDetail (TransactionID, ComputerID, PayTypeID, Amount) VALUES (@t, 1, 1, 300), (@t + 1, 1, 1, 999)", "@t", s * 10 + 5, "@s", s)
                ' The adjustment is stored against the shift and returned as AdjustAmount. It is
                ' not subtracted from the amount.
                Execute("INSERT INTO SessionAdjustAmountInAccount (SessionID, ComputerID, AdjustAmount) VALUES (@s, 1, -20)", "@s", s)
            End Sub
        ' This first shift closes before property 1001 exists, so its record, ID 1, leaves out
        ' cash in and cash out.
        Shift(NewSessionModule(), rows)
        ' Program property 1001: cash in/out goes into the deposit.
        Execute("INSERT INTO ProgramProperty (ProgramTypeID, PropertyValue) VALUES (1001, 1)")
        ' The host is reloaded so the property list includes property 1001 for the second shift.
        POSHost.LoadHostState(dbUtil, conn)
        Dim sessionModule = NewSessionModule()
        Shift(sessionModule, rows)

        ' Cash and rounding 500.50, deposit 300; then also cash in 200 and cash out 150.
        Assert.AreEqual(800.5D, sessionModule.GetSessionBankAccountInfo(1, 1).AmountInAccount)
        Dim withCashInOut = sessionModule.GetSessionBankAccountInfo(2, 1)
        ' 850.5 is 800.5 plus the 200 cash in, minus the 150 cash out.
        Assert.AreEqual(850.5D, withCashInOut.AmountInAccount)
        Assert.AreEqual(-20D, withCashInOut.AdjustAmount)
    End Sub

    <Test>
    Public Sub FeatureTwoMakesOneRecordOfTheDayAtEndDayNotAtClose()
        SetUpShop(2)
        Dim sessionModule = NewSessionModule()
        Shift(sessionModule, Sub(s) Sale(s, 1, 1, 100D))
        Shift(sessionModule, Sub(s) Sale(s, 2, 1, 200D))
        ' COUNT(*) comes back as a Long, hence the 0L. With feature 2, closing a shift writes no
        ' record.
        Assert.AreEqual(0L, Scalar("SELECT COUNT(*) FROM SessionBankAccountDetail"))

        WhenDialogShown(Sub(dialog)
                            ClickButton(dialog, "-")
                            ClickButton(dialog, "ตกลง")
                        End Sub)
        ' The handler registered just before this call answers the dialog that ending the day
        ' shows.
        Assert.IsTrue(sessionModule.EndCurrentDaySession(clsUtilData.POSCurrentDate, 1, 1, clsUtilData.POSStaffData, False, 0))

        Dim account = sessionModule.SearchSessionBankAccountInfo(clsUtilData.POSCurrentDate, clsUtilData.POSCurrentDate, 1, "").Single()
        Assert.IsTrue(account.IsFromMultipleSession)
        ' One record covers the whole day: 300 is 100 from the first shift plus 200 from the
        ' second.
        Assert.AreEqual(300D, account.AmountInAccount)
        Assert.AreEqual(2, account.SessionDetailList.Count)
    End Sub

End Class
