Imports System.Globalization
Imports FrontUtil
Imports POSSessionModule

''' <summary>
''' Example host: runs one job of POSSessionModule named on the command line and writes what comes
''' back to standard output. Dates are yyyy-MM-dd.
''' </summary>
Public Module Program

    ''' <summary>
    ''' Returns 2 without touching the database when no job is named, and 0 once the job has run.
    ''' The connection opened here serves the whole job and is closed when the Using block ends.
    ''' </summary>
    <STAThread>
    Public Function Main(ByVal args() As String) As Integer
        If args.Length = 0 Then
            Console.WriteLine("usage: POSSessionHost.exe <job> [arguments] (see README)")
            Return 2
        End If
        ' LoadHostState must run before the session module is built and before RunJob, because
        ' RunJob reads shop, computer, staff and session values from clsUtilData, which
        ' LoadHostState fills. The same dbUtil and connection go to both.
        Dim dbUtil As New POSMySQL.POSControl.CDBUtil
        Using conn = OpenConnection()
            LoadHostState(dbUtil, conn)
            Dim sessionModule As New POSSessionModule.POSSessionModule(dbUtil, conn)
            RunJob(sessionModule, args)
        End Using
        Return 0
    End Function

    ''' <summary>
    ''' Dispatches on args(0); the later arguments depend on the job. A required argument that is
    ''' missing makes args(n) throw IndexOutOfRangeException. staff is read once here, so every job
    ''' uses the staff that LoadHostState loaded.
    ''' </summary>
    Private Sub RunJob(ByVal sessionModule As POSSessionModule.POSSessionModule, ByVal args() As String)
        Dim staff = clsUtilData.POSStaffData
        Dim hasSession As Boolean
        Select Case args(0)
            Case "create"
                Console.WriteLine("created")
            Case "report-policy"
                ' args(1) = "1" gives True, and any other text gives False. After the property is
                ' set, the call recurses on the arguments from index 3 on, so "report-policy 1
                ' <date> current-session" then runs current-session. A job name must follow, since
                ' the recursive call reads args(0).
                sessionModule.SetSessionReportProperty(args(1) = "1", DateArg(args, 2))
                RunJob(sessionModule, args.Skip(3).ToArray())
            Case "current-session"
                ' hasSession is printed after the call, which sets it. The session ID and date
                ' printed next are the clsUtilData values this call leaves behind.
                Console.WriteLine("result=" & sessionModule.SetCurrentSession(hasSession))
                Console.WriteLine("hasSession=" & hasSession)
                Console.WriteLine("sessionID=" & clsUtilData.POSCurrentSessionID)
                Console.WriteLine("sessionDate=" & clsUtilData.POSCurrentSessionDate.ToString("yyyy-MM-dd"))
            Case "yesterday-session"
                Dim sessionID, computerID As Integer
                ' sessionID and computerID are filled by the call and printed as it leaves them.
                sessionModule.GetSessionIDForYesterdaySession(clsUtilData.POSShopID, DateArg(args, 1), sessionID, computerID)
                Console.WriteLine("sessionID=" & sessionID)
                Console.WriteLine("computerID=" & computerID)
            Case "open"
                ' This refreshes hasSession and clsUtilData.POSCurrentSessionID first. The open
                ' request asks only when args(1) is "ask". The session ID is printed either way,
                ' so it is the existing one when a shift was already open.
                sessionModule.SetCurrentSession(hasSession)
                ' As the POS does, a shift is opened only when this computer has none open.
                If Not hasSession Then Console.WriteLine("result=" & sessionModule.OpenNewSession(args.Length > 1 AndAlso args(1) = "ask"))
                Console.WriteLine("sessionID=" & clsUtilData.POSCurrentSessionID)
            Case "edit-open"
                ' The session and computer IDs come from the SetCurrentSession call just made, so
                ' the amount edited is this computer's current shift.
                sessionModule.SetCurrentSession(hasSession)
                sessionModule.EditOpenSessionAmount(clsUtilData.POSCurrentSessionID, clsUtilData.POSComputerID)
                Console.WriteLine("sessionID=" & clsUtilData.POSCurrentSessionID)
            Case "close"
                sessionModule.SetCurrentSession(hasSession)
                Dim result As Boolean
                ' The argument count picks the call form. With 1 argument, only the required
                ' parameters are passed. With 2, args(1) = "1" is also passed. With 3 or more,
                ' args(2) = "1" is passed too, and the copy count set by the call is printed. For
                ' example, "close 1 0" takes the third form with True and False.
                Select Case args.Length
                    Case 1
                        result = sessionModule.CloseCurrentSession(clsUtilData.POSCurrentSessionID, clsUtilData.POSComputerID, staff)
                    Case 2
                        result = sessionModule.CloseCurrentSession(clsUtilData.POSCurrentSessionID, clsUtilData.POSComputerID, staff, args(1) = "1")
                    Case Else
                        Dim noPrintSession As Integer
                        result = sessionModule.CloseCurrentSession(clsUtilData.POSCurrentSessionID, clsUtilData.POSComputerID, staff, args(1) = "1", noPrintSession, args(2) = "1")
                        Console.WriteLine("copies=" & noPrintSession)
                End Select
                Console.WriteLine("result=" & result)
            Case "end-day"
                sessionModule.SetCurrentSession(hasSession)
                ' The fifth argument is always True. args(1) is optional and gives 0 when absent.
                Console.WriteLine("result=" & sessionModule.EndCurrentDaySession(clsUtilData.POSCurrentSessionDate, clsUtilData.POSShopID, clsUtilData.POSComputerID, staff, True, IntArg(args, 1, 0)))
            Case "auto-end-day"
                ' This job does not call SetCurrentSession. The date comes only from args(1).
                Console.WriteLine("result=" & sessionModule.AutoCreateAndEndDaySession(DateArg(args, 1), clsUtilData.POSShopID, clsUtilData.POSComputerID, staff))
            Case "bank-records"
                Console.WriteLine("result=" & sessionModule.CreateSessionAccountWhenCloseYesterdaySessionAndEndDay(DateArg(args, 1), clsUtilData.POSComputerID, clsUtilData.POSShopID))
            Case "recalculate"
                ' The optional third argument gives True only when it is "1".
                Console.WriteLine("result=" & sessionModule.ReCalculateTotalReceiptAndSalePriceInSessionEndDay(DateArg(args, 1), clsUtilData.POSShopID, args.Length > 2 AndAlso args(2) = "1"))
            Case "short-over"
                Console.WriteLine("result=" & sessionModule.ReUpdateShortOverInSession(DateArg(args, 1), DateArg(args, 2), clsUtilData.POSShopID))
            Case "show-current"
                sessionModule.SetCurrentSession(hasSession)
                sessionModule.DisplayCurrentSaleInSession(clsUtilData.POSCurrentSessionID, clsUtilData.POSComputerID, staff, clsUtilData.POSCurrentSessionDate)
            Case "search-complete"
                ' When args(1) is absent, the computer defaults to this host's own POSComputerID.
                sessionModule.SearchAndReprintCompleteSession(IntArg(args, 1, clsUtilData.POSComputerID), staff)
            Case "search-day"
                sessionModule.SearchAndReprintAllSessionInOneDay(IntArg(args, 1, clsUtilData.POSComputerID), staff)
            Case "reprint-day"
                ' args(2) is cast to ViewReceiptAccountType, and 0 is used when it is absent.
                sessionModule.ReprintAllSessionInOneDay(DateArg(args, 1), staff, CType(IntArg(args, 2, 0), ViewReceiptAccountType))
            Case "backoffice-list"
                ' Each returned line prints its left, centre and right text joined by " | ".
                For Each line In sessionModule.CreateAllSessionInOneDayListForBackOfficeReport(DateArg(args, 1), DateArg(args, 2), staff, CType(IntArg(args, 3, 0), DisplaySaleAndStockOnlyType))
                    Console.WriteLine(String.Join(" | ", line.LeftText, line.CenterText, line.RightText))
                Next
            Case "bank-info"
                ' The three-ID form is used only when a fourth argument is present. Otherwise the
                ' two-ID form is used.
                WriteAccount(If(args.Length > 3, sessionModule.GetSessionBankAccountInfo(CInt(args(1)), CInt(args(2)), CInt(args(3))), sessionModule.GetSessionBankAccountInfo(CInt(args(1)), CInt(args(2)))))
            Case "bank-search"
                ' args(3) is passed as text, defaulting to "1".
                For Each account In sessionModule.SearchSessionBankAccountInfo(DateArg(args, 1), DateArg(args, 2), clsUtilData.POSShopID, If(args.Length > 3, args(3), "1"))
                    WriteAccount(account)
                Next
            Case "bank-print"
                Dim account As POSTypeClass.Data_SessionAccountInfo = Nothing
                Dim resultText As String = ""
                ' resultText is printed after the call, which fills it. The account variable
                ' starts as Nothing.
                Console.WriteLine("result=" & sessionModule.PrintSessionAccountInformation(CInt(args(1)), CInt(args(2)), IntArg(args, 3, 0), staff.iStaffID, account, resultText))
                Console.WriteLine("resultText=" & resultText)
            Case "bank-sql"
                ' J20: the host records the deposit (bank, reference, status) with BankAccountSQL, then reads it back.
                Dim account = sessionModule.GetSessionBankAccountInfo(CInt(args(1)), CInt(args(2)))
                ' This opens a second connection alongside the one held by Main. One server time
                ' fills both date-time parameters of the update, and args(5) gives the status, 2
                ' when absent.
                Using conn = OpenConnection()
                    Dim dbUtil As New POSMySQL.POSControl.CDBUtil
                    Dim depositTime = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn))
                    Console.WriteLine("rows=" & BankAccountSQL.UpdateSessionBankAccountDetail(dbUtil, conn, Nothing, CInt(args(1)), CInt(args(2)), 0, account.AmountInAccount, CInt(args(3)), args(4), staff.iStaffID, depositTime, IntArg(args, 5, 2), depositTime))
                End Using
                ' The account is read again so the output shows what the update stored, not the
                ' values read before it.
                account = sessionModule.GetSessionBankAccountInfo(CInt(args(1)), CInt(args(2)))
                WriteAccount(account)
                Console.WriteLine("reference=" & account.AccountReference & " staff=" & account.DepositStaffID & " deposited=" & account.DepositDateTime.ToString("yyyy-MM-dd HH:mm:ss"))
            Case "end-day-option"
                ' With no args(1), an empty string is parsed.
                Console.WriteLine("checkStockCount=" & SessionEndDayProperty_Data.SetSessionEndDayProperty(If(args.Length > 1, args(1), "")).CheckStockCountBeforeEndDayType.ToString())
            Case Else
                Console.WriteLine("unknown job: " & args(0))
        End Select
    End Sub

    ''' <summary>
    ''' Writes one line per account. Amounts go through default string conversion, and the date is
    ''' written as yyyy-MM-dd.
    ''' </summary>
    Private Sub WriteAccount(ByVal account As POSTypeClass.Data_SessionAccountInfo)
        Console.WriteLine("accountID=" & account.AccountID & " shopID=" & account.AccountShopID & " date=" & account.AccountDate.ToString("yyyy-MM-dd") &
                          " amount=" & account.AmountInAccount & " toBank=" & account.AmountToBankAccount & " sessions=" & account.SessionDetailList.Count &
                          " bank=" & account.AccountBankName & " status=" & account.SessionAccountStatus)
    End Sub

    ''' <summary>
    ''' The format is exact and culture-independent. For example, a month written as 3 instead of 03
    ''' throws FormatException.
    ''' </summary>
    Private Function DateArg(ByVal args() As String, ByVal index As Integer) As Date
        Return Date.ParseExact(args(index), "yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The default applies only when the argument is absent. A present but non-numeric argument
    ''' makes CInt throw InvalidCastException. For example, "end-day" alone gives 0 for index 1.
    ''' </summary>
    Private Function IntArg(ByVal args() As String, ByVal index As Integer, ByVal defaultValue As Integer) As Integer
        Return If(args.Length > index, CInt(args(index)), defaultValue)
    End Function

End Module
