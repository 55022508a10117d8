Imports POSMySQL.POSControl
Imports POSDBSQLFront
Imports POSTypeClass
Imports POSAuthorizeAndMessageModule
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage
Imports pRoMiSeUtil.pRoMiSeUtil
Imports pRoMiSeProgramProperty.ProgramPropertyFunction
Imports FrontUtil
Imports FrontUtil.clsUtilData
Imports FrontUtil.POSLanguageFunction

Public Class POSSessionModule

#Region "Class Variable"

    Private clsVariable As ClassGlobalVariable

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Printer and format settings are read once here. Setting changes take effect only for a new
    ''' instance. The check-and-create call runs before any open amount is logged.
    ''' </summary>
    Public Sub New(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection)

        clsVariable = New ClassGlobalVariable(dbUtil, objCnn)

        '//Set Default Print session to Printer
        _printFromOPOS = False

        '//Set the _printSessionList to new List
        _printSessionList = New List(Of PrintSession_Data)

        '//Set the _printBankAccountList to new List
        _printBankAccountList = New List(Of PrintSession_Data)

        ' Property 74 value 99 makes the close and end-day flows skip the copy dialog and print
        ' nothing. Open-amount slips and reprints do not check this flag.
        If GetProgramPropertyValue(POSProgramPropertyList, 74, 0) = SESSIONFORM_NOTPRINTREPORT Then
            _isPrintSessionToPrinter = False
        Else
            _isPrintSessionToPrinter = True
        End If

        '//Set Session Format from POSProgramProperty
        _sessionFormat = SessionFormat_Data.SetSessionFormatProperty(GetProgramPropertyTextValue(POSProgramPropertyList, 3, ""))

        '//Check the table edit session edit open amount
        Call POSSessionSQL.CheckAndCreateSessionEditOpenAmount(dbUtil, objCnn)

    End Sub

#End Region

#Region "Setup Session Report Function"

    ''' <summary>
    ''' The values are stored on the shared clsVariable, so every dialog created with it afterwards
    ''' sees them.
    ''' </summary>
    Public Sub SetSessionReportProperty(ByVal canViewCurrentDate As Boolean, ByVal currentDate As Date)

        With clsVariable
            .SessionReportCanViewCurrentDate = canViewCurrentDate
            .SessionCurrentDate = currentDate
        End With

    End Sub

#End Region

#Region "Select Current Sale in Session Function"

    Public Sub DisplayCurrentSaleInSession(ByVal currentSessionID As Integer, _
                                           ByVal currentSessionComputerID As Integer, _
                                           ByVal sessionStaff As Data_StaffDetail, _
                                           ByVal sessionDate As Date)

        'Display Current Sale Queue
        Dim dialog As New FrmDisplayCurrentSale(clsVariable, currentSessionID, currentSessionComputerID, sessionStaff)
        dialog.ShowDialog()


    End Sub

#End Region

#Region "Search and Display Complete Sale and can reprint in Session Function"

    Public Sub SearchAndReprintCompleteSession(ByVal searchSessionComputerID As Integer, _
                                               ByVal viewByStaff As Data_StaffDetail)

        '//Now, Display the Search and ReUpdate Sale Form
        Dim dialog As New frmDisplayCompleteSession(clsVariable, viewByStaff, clsUtilData.POSShopID, searchSessionComputerID)
        dialog.ShowDialog()


    End Sub

#End Region

#Region "Search And Display All Session In One Day Function"

    Public Sub SearchAndReprintAllSessionInOneDay(ByVal searchSessionComputerID As Integer, _
                                                       ByVal viewByStaff As Data_StaffDetail)

        ' Form 8 has its own report selection dialog. Every other form ID goes to the general
        ' all-session dialog.
        Dim sessionFormID As Integer = SessionFormForDisplay(clsVariable, DisplaySessionType.AllSessionInOneDay)

        Select Case sessionFormID
            Case SESSIONFORM_FENMENIX
                Dim dialog As New frmFenmeNixSelectReport(clsVariable, viewByStaff, searchSessionComputerID, sessionFormID)
                dialog.ShowDialog()

            Case Else


                'Now, Display the All Session In One Day Form
                Dim dialog As New frmDisplayAllSession(clsVariable, viewByStaff, searchSessionComputerID, sessionFormID)
                dialog.ShowDialog()

        End Select

    End Sub

    ''' <summary>
    ''' Builds the all-session list for a date range without printing it. Session and computer IDs
    ''' of 0 with two dates select by date range. The staff shown for the end day is taken from the
    ''' end date.
    ''' </summary>
    Public Function CreateAllSessionInOneDayListForBackOfficeReport(ByVal startSessionDate As Date, _
                                                                    ByVal endSessionDate As Date, _
                                                                    ByVal viewByStaff As Data_StaffDetail, _
                                                                    ByVal saleAndStockOnlyType As DisplaySaleAndStockOnlyType) As List(Of PrintSession_Data)

        Dim sessionFormID As Integer = SessionFormForDisplay(clsVariable, DisplaySessionType.AllSessionInOneDay)
        Dim mysqlStartSessionDate As String = FormatDateForMySQL(startSessionDate)
        Dim mysqlEndSessionDate As String = FormatDateForMySQL(endSessionDate)

        Dim endDayStaffData As Data_StaffDetail = GetEndDayStaffData(clsVariable, mysqlEndSessionDate)

        '//Set Detail for Sale Overall
        SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, 0, 0, mysqlStartSessionDate, mysqlEndSessionDate, ViewReceiptAccountType.AllAccount, DisplaySessionType.AllSessionInOneDay, saleAndStockOnlyType, "")

        '//Add Properties to printSessionList
        PrepareSessionListForThisSession(clsVariable, mysqlEndSessionDate, viewByStaff, endDayStaffData, ViewReceiptAccountType.AllAccount, DisplaySessionType.AllSessionInOneDay, saleAndStockOnlyType, False)

        '\--End

        Return _printSessionList

    End Function

    ''' <summary>
    ''' Prints one copy, plus one second copy when property 143 is set. It does not check
    ''' _isPrintSessionToPrinter and asks no copy count. Form 8 combines sale and stock-only
    ''' transactions.
    ''' </summary>
    Public Sub ReprintAllSessionInOneDay(ByVal saleDate As Date, _
                                         ByVal viewStaff As Data_StaffDetail, _
                                         ByVal receiptAccountType As ViewReceiptAccountType)

        '//Get the Session Form ID for display All Session In Any Shop
        Dim sessionFormID As Integer = SessionFormForDisplay(clsVariable, DisplaySessionType.AllSessionInOneDay)
        Dim saleAndStockOnlyType As DisplaySaleAndStockOnlyType

        Select Case sessionFormID
            Case SESSIONFORM_FENMENIX
                saleAndStockOnlyType = DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction
            Case Else
                saleAndStockOnlyType = DisplaySaleAndStockOnlyType.DisplaySaleAndStockOnly
        End Select

        Dim mysqlCurrentSaleDate As String = FormatDateForMySQL(saleDate)
        Dim endDaySessionType As DisplaySessionType = DisplaySessionType.EndDay
        Dim endDayStaffData As Data_StaffDetail = GetEndDayStaffData(clsVariable, mysqlCurrentSaleDate)


        '//Set Detail for Sale Overall for the EndDay
        Call SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, 0, 0, mysqlCurrentSaleDate, mysqlCurrentSaleDate, receiptAccountType, endDaySessionType, saleAndStockOnlyType, "")

        PrepareSessionListForThisSession(clsVariable, mysqlCurrentSaleDate, viewStaff, endDayStaffData, receiptAccountType, endDaySessionType, saleAndStockOnlyType, False)

        '/Print to the printer
        PrintSessionDataToPrinter(clsVariable, True, False, endDaySessionType, True)

        'NEXT-----------------------------------------------------------------
        '//Print Second copy of Summary
        If GetProgramPropertyValue(POSProgramPropertyList, 143, 0) = 1 Then
            ' The header comes from the text value of the same property 143. An empty text
            ' suppresses the second copy even when the value is 1.
            Dim secondSlipHeaderText As String = GetProgramPropertyTextValue(POSProgramPropertyList, 143, "")
            If secondSlipHeaderText <> "" Then
                '//Set Detail for Sale Overall for the EndDay
                SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, 0, 0, mysqlCurrentSaleDate, mysqlCurrentSaleDate, ViewReceiptAccountType.AllAccount, endDaySessionType, saleAndStockOnlyType, secondSlipHeaderText)

                PrepareSessionListForThisSession(clsVariable, mysqlCurrentSaleDate, viewStaff, endDayStaffData, receiptAccountType, endDaySessionType, saleAndStockOnlyType, True)

                '/Print to the printer
                PrintSessionDataToPrinter(clsVariable, True, False, endDaySessionType, False)
            End If
        End If

    End Sub

#End Region

#Region "Get Session ID Function"

    ''' <summary>
    ''' Always returns True; the result is reported through hasSession. When the transaction date
    ''' cannot be changed, the session date is POSCurrentDate and this computer's session is looked
    ''' up. Otherwise the ID is -1, the date is the local clock, and hasSession stays True.
    ''' </summary>
    Public Function SetCurrentSession(ByRef hasSession As Boolean) As Boolean

        hasSession = True

        '//Check that can Change POSComputer Date or Not
        Select Case POSComputerProperty("CanChangeTransactionDate")

            Case 0
                ''Set the Common Value of SessionDate and Session
                clsUtilData.POSCurrentSessionDate = POSCurrentDate

                '//Find the current session of this computer
                clsUtilData.POSCurrentSessionID = POSSessionSQL.GetCurrentSessionID(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, clsUtilData.POSShopID, clsUtilData.POSCurrentSessionDate)

                ' -99 means this computer has no session on that date. POSCurrentSessionID keeps
                ' the value -99, so callers must test hasSession.
                If clsUtilData.POSCurrentSessionID = -99 Then
                    '//No session yet
                    hasSession = False
                End If

                '//Check Is Exist Session End Day before
                If Not POSSessionSQL.IsExistSessionEndDay(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSCurrentSessionDate, clsUtilData.POSShopID) Then

                    '//Insert the new End Day
                    POSSessionSQL.InsertNewSessionEndDay(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSCurrentSessionDate, clsUtilData.POSShopID)
                End If

            Case Else

                '//Find the current date of this computer
                clsUtilData.POSCurrentSessionID = -1

                ' This is the local machine clock, including the time of day, not the server time
                ' used elsewhere in this class.
                clsUtilData.POSCurrentSessionDate = Now
                '\--End

        End Select

        Return True

    End Function
#End Region

#Region "Get Session ID for Yesterday Session"

    ''' <summary>
    ''' Looks for this computer's session first. Failing that, it takes the first row of all the
    ''' shop's sessions on the date. With none at all, both outputs are 0.
    ''' </summary>
    Public Sub GetSessionIDForYesterdaySession(ByVal shopID As Integer, _
                                               ByVal saleDate As Date, _
                                               ByRef sessionID As Integer, _
                                               ByRef sessionComputerID As Integer)

        '//Get the sessionID
        sessionID = POSSessionSQL.GetCurrentSessionID(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, clsUtilData.POSShopID, saleDate)

        If sessionID = -99 Then

            Dim allSessionTable As DataTable = POSSessionSQL.GetAllSessionInDate(clsVariable.POSDBUtil, clsVariable.POSConn, shopID, saleDate)

            If allSessionTable.Rows.Count = 0 Then
                sessionID = 0
                sessionComputerID = 0
            Else
                sessionID = CInt(allSessionTable.Rows(0).Item("SessionID"))
                sessionComputerID = CInt(allSessionTable.Rows(0).Item("ComputerID"))
            End If

        Else
            sessionComputerID = POSComputerID
        End If

    End Sub

#End Region

#Region "Open New Session Function"

    ''' <summary>
    ''' Uses the session date set by SetCurrentSession. It always returns True, and the chosen
    ''' amount is used without a cancel check.
    ''' </summary>
    Public Function OpenNewSession(ByVal isInsertStartAmountForNewSession As Boolean) As Boolean

        '//Check the insert Open session amount between insertStartAmountForNewSession by display the form
        Dim openSessionAmount As Decimal
        If isInsertStartAmountForNewSession = True Then
            Dim sessionMoneyDialog As New frmInsertSessionMoney(clsVariable, True, 0D)
            sessionMoneyDialog.ShowDialog()
            openSessionAmount = sessionMoneyDialog.SessionMoney
        Else
            openSessionAmount = 0
        End If
        '\--End

        Dim serverCurrentDate As Date = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)

        '//Get New Session ID
        clsUtilData.POSCurrentSessionID = POSSessionSQL.GetNewSessionID(clsVariable.POSDBUtil, _
                                                                        clsVariable.POSConn, _
                                                                        clsUtilData.POSComputerID, _
                                                                        clsUtilData.POSShopID, _
                                                                        clsUtilData.POSStaffData.iStaffID, _
                                                                        clsUtilData.POSCurrentSessionDate, _
                                                                        serverCurrentDate, _
                                                                        openSessionAmount)
        '//Insert the edit open session amount log
        POSSessionSQL.InsertSessionEditOpenAmount(clsVariable.POSDBUtil, _
                                                 clsVariable.POSConn, _
                                                 clsUtilData.POSCurrentSessionID, _
                                                 clsUtilData.POSComputerID, _
                                                 openSessionAmount, _
                                                 1, _
                                                 clsUtilData.POSShopID, _
                                                 clsUtilData.POSStaffData.iStaffID, _
                                                 FormatDateTimeForMySQL(serverCurrentDate))

        '//Check Is Exist Session End Day before
        If Not POSSessionSQL.IsExistSessionEndDay(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSCurrentSessionDate, clsUtilData.POSShopID) Then

            '//Insert the new End Day
            POSSessionSQL.InsertNewSessionEndDay(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSCurrentSessionDate, clsUtilData.POSShopID)
        End If


        '//Print the Session Amount Open
        If GetProgramPropertyValue(POSProgramPropertyList, 64, 0) = 1 Then
            ' The open slip is printed only when property 64 is 1, and never in Promotion mode.
            If clsUtilData.POSFunction <> ProgramFunction.Promotion Then
                PrintOpenSessionAmount(clsUtilData.POSCurrentSessionID, clsUtilData.POSComputerID, clsUtilData.POSShopID)
            End If
        End If


        Return True

    End Function

    ''' <summary>
    ''' Exits without changes if the session is missing or authorisation is refused. The log records
    ''' the authorising staff, not the logged-in staff.
    ''' </summary>
    Public Sub EditOpenSessionAmount(ByVal sessionID As Integer, _
                                     ByVal sessionComputerID As Integer)

        Dim dtSessionDetail As DataTable = POSSessionSQL.GetSessionDetail(clsVariable.POSDBUtil, _
                                                                          clsVariable.POSConn, _
                                                                          sessionID, _
                                                                          sessionComputerID)

        If dtSessionDetail.Rows.Count = 0 Then
            Exit Sub
        Else

            '//Ask for the authorize staff permission
            Dim authorizeStaff As New Data_POSAuthorize
            authorizeStaff = POSFrontAuthorizeAndMessage.AuthorizeStaffPermission(clsVariable.POSDBUtil, _
                                                                                  clsVariable.POSConn, _
                                                                                  clsUtilData.POSStaffData.iStaffID, _
                                                                                  "POS_EditOpenSession", _
                                                                                  False, _
                                                                                  False, _
                                                                                  0)
            ' -1 means no authorisation was given, so nothing is written.
            If authorizeStaff.AuthorizeStaffID = -1 Then Exit Sub
            '\--End

            Dim openSessionAmountDialog As New frmInsertSessionMoney(clsVariable, True, CDec(dtSessionDetail.Rows(0).Item("OpenSessionAmount")))
            openSessionAmountDialog.ShowDialog()
            Dim newOpenSessionAmount As Decimal = openSessionAmountDialog.SessionMoney


            '//Insert new value to Database
            Dim serverCurrentDate As Date = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
            Dim mySQLServerCurrentDate As String = FormatDateTimeForMySQL(serverCurrentDate)

            '//Update the OpenSessionAmount in the Database Value
            POSSessionSQL.UpdateOpenSessionAmount(clsVariable.POSDBUtil, _
                                                  clsVariable.POSConn, _
                                                  sessionID, _
                                                  sessionComputerID, _
                                                  newOpenSessionAmount)

            '//Insert the Log for UpdateOpenSessionAmount
            POSSessionSQL.InsertSessionEditOpenAmount(clsVariable.POSDBUtil, _
                                                      clsVariable.POSConn, _
                                                      sessionID, _
                                                      sessionComputerID, _
                                                      newOpenSessionAmount, _
                                                      1, _
                                                      clsUtilData.POSShopID, _
                                                      authorizeStaff.AuthorizeStaffID, _
                                                      mySQLServerCurrentDate)


            '//Print the Session Amount Open
            If GetProgramPropertyValue(POSProgramPropertyList, 64, 0) = 1 Then
                If clsUtilData.POSFunction <> ProgramFunction.Promotion Then
                    PrintOpenSessionAmount(sessionID, sessionComputerID, clsUtilData.POSShopID)
                End If
            End If
        End If

    End Sub

    Private Sub PrintOpenSessionAmount(ByVal sessionID As Integer, _
                                      ByVal sessionComputerID As Integer, _
                                      ByVal shopID As Integer)

        '//Prepare the Session List For Open Session Amount
        PrepareSessionListForOpenSessionAmount(clsVariable, sessionID, sessionComputerID, shopID)


        '//Print Session to Printer
        PrintSessionDataToPrinter(clsVariable, True, False, DisplaySessionType.CurrentSession, False)

    End Sub

#End Region

#Region "End Current Session Function"

    Public Function CloseCurrentSession(ByVal currentSessionID As Integer, _
                                        ByVal currentSessionComputerID As Integer, _
                                        ByVal closeStaff As Data_StaffDetail) As Boolean
        Dim noPrintSession As Integer
        Return CloseCurrentSession(currentSessionID, currentSessionComputerID, closeStaff, True, noPrintSession, False)
    End Function

    Public Function CloseCurrentSession(ByVal currentSessionID As Integer, _
                                        ByVal currentSessionComputerID As Integer, _
                                        ByVal closeStaff As Data_StaffDetail, _
                                        ByVal displayConfirmationDialog As Boolean) As Boolean

        Dim noPrintSession As Integer
        Return CloseCurrentSession(currentSessionID, currentSessionComputerID, closeStaff, displayConfirmationDialog, noPrintSession, False)

    End Function

    ''' <summary>
    ''' Main close flow, in this order: choose the closing amount, write bank account data, write
    ''' the amount, build the session detail, handle an empty session, ask for the copy count, print
    ''' each account type, then close the session row. A False return leaves the session open.
    ''' </summary>
    Public Function CloseCurrentSession(ByVal currentSessionID As Integer, _
                                        ByVal currentSessionComputerID As Integer, _
                                        ByVal closeStaff As Data_StaffDetail, _
                                        ByVal displayConfirmationDialog As Boolean, _
                                        ByRef noPrintSession As Integer, _
                                        ByVal isCloseSessionForEndDay As Boolean) As Boolean

        Dim sessionFormID As Integer = SessionFormForDisplay(clsVariable, DisplaySessionType.CloseSession)
        Dim saleAndStockOnlyType As DisplaySaleAndStockOnlyType

        Select Case sessionFormID
            Case SESSIONFORM_FENMENIX
                saleAndStockOnlyType = DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction
            Case Else
                saleAndStockOnlyType = DisplaySaleAndStockOnlyType.DisplaySaleAndStockOnly
        End Select

        '//Check that we have the setting to insert amount money when close any session and already display form?
        Dim closeSessionAmount As Decimal
        Select Case _sessionFormat.InsertCloseSessionType
            Case SessionFormat_Data.InsertCloseSessionAmountType.FromInsertAmountDialog
                Dim sessionMoneyDialog As New frmInsertSessionMoney(clsVariable, False, 0D)
                sessionMoneyDialog.ShowDialog()

                '//Check is click cancel or not
                If sessionMoneyDialog.ClickCancel = True Then
                    Return False
                End If

                '//Press Is Not Cancel then check again is Session For End Day
                closeSessionAmount = sessionMoneyDialog.SessionMoney
                If isCloseSessionForEndDay Then
                    '//If Yes then check again if SessionFor End Day first
                    Select Case sessionFormID
                        Case SESSIONFORM_MELVILOR
                            '//Then, we will display the frmMelvilorSessionDailyDetail form to confirm the result first
                            Dim sessionDailyDetailDialog As New frmMelvilorSessionDailyDetail(clsVariable, clsUtilData.POSCurrentSessionDate, closeStaff.iStaffID)
                            sessionDailyDetailDialog.ShowDialog()

                            '//Check is does Cancel this Daily Session Detail format?
                            If sessionDailyDetailDialog.ClickCancel Then
                                Return False

                            End If

                    End Select

                Else
                    '//If Not, Then we just go forward to close session amount format
                End If


            Case Else
                closeSessionAmount = 0
        End Select



        '//---Create Account Data (Only for Shop Has Account Feature)
        If clsUtilData.POSShopProperty("HasBankAccountFeature") = BANKACCOUNT_BYSESSION Then
            ' This runs before the empty-session and print-error exits below, so the account
            ' records stay in place when those exits return False.
            ManageAccountDataInSession(clsVariable, currentSessionID, currentSessionComputerID, clsUtilData.POSCurrentDate)
        End If


        '//Update Close Session Amount to the Database Table
        POSSessionSQL.UpdateCloseSessionMoneyAmount(clsVariable.POSDBUtil, clsVariable.POSConn, currentSessionID, currentSessionComputerID, closeSessionAmount)

        '//Set Detail for Sale Overall for the Close Session (SessionID for create the open session date and time)
        SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, currentSessionID, currentSessionComputerID, "", "", ViewReceiptAccountType.AllAccount, DisplaySessionType.CloseSession, saleAndStockOnlyType, "")


        '//Check the dtSessionDetail for retrieve the CloseSessionAmount for Format "SaleByPayDetail"
        If dtSessionDetail.Rows.Count = 0 Then

            '//Get the Session Detail Table
            dtSessionDetail = POSSessionSQL.GetSelectSessionDetailWhenCloseSession(clsVariable.POSDBUtil, clsVariable.POSConn, currentSessionID, currentSessionComputerID)

        End If
        '\--End


        '//Check the Session Format for the closeSessionAmount from the dtCashInDrawer or From Inserted Open Session Amount
        Select Case _sessionFormat.InsertCloseSessionType
            ' In cash-in-drawer mode the computed drawer cash replaces the closing amount, so
            ' short/over is zeroed. For example, expected cash of 1,250.00 becomes the closing
            ' amount 1,250.00 with short/over 0. In this mode the stored short/over is always 0.
            Case SessionFormat_Data.InsertCloseSessionAmountType.FromCashInDrawer

                closeSessionAmount = cashInDrawerDetailList(0).TotalCashInDrawer

                '//Update Close Session Amount to the Database Table
                POSSessionSQL.UpdateCloseSessionMoneyAmount(clsVariable.POSDBUtil, clsVariable.POSConn, currentSessionID, currentSessionComputerID, closeSessionAmount)

                '//Set Close Session Amount Value
                dtSessionDetail.Rows(0).Item("CloseSessionAmount") = closeSessionAmount

                '\Reset Short Over
                cashInDrawerDetailList(0).CloseAmount = closeSessionAmount
                cashInDrawerDetailList(0).ShortOverAmount = 0

                '\--End

        End Select
        ' The short/over is read here, from the all-account detail built above. The print loop
        ' below may rebuild the detail for AccountA or AccountB, but the closing row still gets
        ' this all-account figure.
        Dim shortOverAmount As Decimal = cashInDrawerDetailList(0).ShortOverAmount
        '//Can just Display the CloseSessionAmount from the dtSessionDetail
        dtSessionDetail.Rows(0).Item("CloseSessionAmount") = closeSessionAmount
        '\--End

        '//Get the server current date(20080521)
        Dim serverDateTime As Date = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)

        '//Check the Sale Report is Equal zero or not to delete the current sale open
        If dtSummarySession.Rows.Count = 0 And dtSummarySessionOther.Rows.Count = 0 And _
            dtSessionCashOut.Rows.Count = 0 Then

            '//Ask for delete the current session open
            If Not isCloseSessionForEndDay Then

                Dim diagResult As DialogResult
                diagResult = ConfirmDialog(POSLanguageFunction.GetLanguageText(27, 1, "ยังไม่มีการขายในรอบนี้ คุณยังต้องการยกเลิกรอบการขายนี้หรือไม่"), GetLanguageText(27, 2, "ยืนยันการปิดรอบ"))

                If diagResult = DialogResult.No Then
                    ' Answering No keeps the session open, so the closing amount written above is
                    ' reset to 0.
                    POSSessionSQL.UpdateCloseSessionMoneyAmount(clsVariable.POSDBUtil, clsVariable.POSConn, currentSessionID, currentSessionComputerID, 0)
                    Return False
                Else
                    '//Update the SessionStatus only.
                    POSSessionSQL.CloseCurrentSession(clsVariable.POSDBUtil, clsVariable.POSConn, currentSessionID, currentSessionComputerID, closeStaff.iStaffID, serverDateTime, 0, 0)
                    Return True
                End If

            Else

                '//Update the SessionStatus only.
                '//Then, this session status will be just forward without bring to new session
                '//Then after close session when end day the new session will be inserted and bring with the close session info.
                '//And the statusIsUse will change from 0 = not use to --> 1 = use(get the open amount from previous closed session)
                '//row = 1
                POSSessionSQL.CloseCurrentSession(clsVariable.POSDBUtil, clsVariable.POSConn, currentSessionID, currentSessionComputerID, closeStaff.iStaffID, serverDateTime, 1, 0)
                Return True

            End If

        End If

        '//Check is this session the only one in day when close session for end day
        Dim isOnlyOneSessionInDay As Boolean
        ' This is True only on an end-day close, with AlwaysPrintCloseSessionWhenEndDay off, when
        ' the query finds this to be the only session of the day. In every other case it is False.
        If isCloseSessionForEndDay Then

            '//For Check only After close session when end day and we have no sale in a day
            If Not _sessionFormat.AlwaysPrintCloseSessionWhenEndDay Then
                isOnlyOneSessionInDay = Convert.ToBoolean(POSSessionSQL.IsThisSessionOnlyOneInDay(clsVariable.POSDBUtil, clsVariable.POSConn, currentSessionID, currentSessionComputerID, FormatDateForMySQL(clsUtilData.POSCurrentSessionDate), clsUtilData.POSShopID))
            Else
                isOnlyOneSessionInDay = False
            End If

        Else

            '//For Check only when close session in a day
            isOnlyOneSessionInDay = False

        End If

        '//Check is print to printer or not?
        If _isPrintSessionToPrinter Then

            ' Property 7 is clamped to the range 0..20, with 1 as the default. For example, 25
            ' becomes 20 and -3 becomes 0. The dialog may still change the count within the same
            ' bounds.
            Dim maxCopyNumber As Integer = 20

            '//Get Max Pos Property Setting
            Dim noCopy As Integer = GetProgramPropertyValue(POSProgramPropertyList, 7, 1)
            If noCopy < 0 Then
                noCopy = 0
            ElseIf noCopy > maxCopyNumber Then
                noCopy = maxCopyNumber
            End If

            '//Get Max Pos Property Setting
            Dim counterPrintForFirstCopy As Integer = GetProgramPropertyValue(POSProgramPropertyList, 8, 0) 'Default First copy is Customer copy
            Dim isStartCounterPrint As Boolean
            If counterPrintForFirstCopy = 1 Then
                isStartCounterPrint = True
            Else
                isStartCounterPrint = False
            End If

            '//Display Dialog For Select Number of Copy Dialog
            'The function that default cannot edit the noCopy that are setting by First time in Backoffice Function Setting(99.90)
            Dim noCopyDialog As New frmNoCopy(clsVariable, noCopy, 0, maxCopyNumber, isStartCounterPrint)
            noCopyDialog.ShowDialog()
            ' The count is passed back ByRef, so a caller can give it to EndCurrentDaySession.
            ' That method skips its own copy dialog when the count is above 0.
            noPrintSession = noCopyDialog.NoCopy

        Else
            noPrintSession = 0
        End If

        Try

            If noPrintSession > 0 Then

                '//Print Second copy of Summary
                '\\First copy for Shop
                Dim closeSessionAccountTypeList() As ViewReceiptAccountType = GetPrintCloseSessionAccountType(clsVariable)

                ' Each account type from GetPrintCloseSessionAccountType is printed noPrintSession
                ' times. For example, two account types with 2 copies give 4 slips. For AccountA
                ' and AccountB the detail is rebuilt for that account. Other types reuse the
                ' all-account detail built earlier.
                For i As Integer = 0 To closeSessionAccountTypeList.Length - 1

                    '//Prepare sessionListForPrint
                    Select Case closeSessionAccountTypeList(i)

                        Case ViewReceiptAccountType.AccountA, ViewReceiptAccountType.AccountB

                            '//Set Detail for Sale Overall for the Close Session (SessionId for create the open session date and time)
                            SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, currentSessionID, currentSessionComputerID, "", "", closeSessionAccountTypeList(i), DisplaySessionType.CloseSession, saleAndStockOnlyType, "")

                    End Select

                    PrepareSessionListForThisSession(clsVariable, FormatDateForMySQL(clsUtilData.POSCurrentSessionDate), closeStaff, closeStaff, closeSessionAccountTypeList(i), DisplaySessionType.CloseSession, saleAndStockOnlyType, False)

                    '//Clear the printSessionList
                    '//Clear Send Previous Print Session Detail List
                    If isCloseSessionForEndDay And _
                        isOnlyOneSessionInDay Then
                        ' When True, the close-session lines prepared just above are cleared
                        ' before the bank account lines are added. The copies then carry no
                        ' close-session detail.
                        _printSessionList.Clear()
                    End If

                    '\Prepare Account Detail for the Session Report
                    PrepareBankAccountInformationForThisSession(clsVariable, closeStaff, serverDateTime)

                    '//Print the copy
                    For j As Integer = 0 To noPrintSession - 1

                        '/Print to the printer
                        PrintSessionDataToPrinter(clsVariable, True, True, DisplaySessionType.CloseSession, False)

                    Next
                Next
            End If

        Catch ex As Exception
            ' If printing fails, answering Yes closes the session without the copies not yet
            ' printed. Answering No resets the closing amount to 0 and returns False, so printing
            ' can be retried on a later close.
            MessageDialog("Error :" & ex.Message, "Error", MessageBoxIcon.Error)
            Dim confirmMSG As String = POSLanguageFunction.GetLanguageText(27, 3, "เกิดการผิดพลาดระหว่างการพิมพ์สรุปยอด ") & vbLf & POSLanguageFunction.GetLanguageText(27, 4, "กด Yes เพื่อยืนยันการปิดรอบเลย (ข้ามการพิมพ์นี้)") & vbLf & POSLanguageFunction.GetLanguageText(27, 5, "กด No เพื่อกลับไปตรวจสอบเครื่องพิมพ์ก่อนพิมพ์ใหม่ (ยังไม่ปิดรอบ)")
            Dim diagResult As DialogResult = ConfirmDialog(confirmMSG, POSLanguageFunction.GetLanguageText(27, 6, "ผิดพลาด"))

            If diagResult = DialogResult.No Then

                '//Update close session amount to zero when go back
                POSSessionSQL.UpdateCloseSessionMoneyAmount(clsVariable.POSDBUtil, clsVariable.POSConn, currentSessionID, currentSessionComputerID, 0)

                Return False
            End If
        End Try


        '//Update the SessionStatus only.
        '//Then, this session status will be just forward without bring to new session
        '//Then after close session when end day the new session will be inserted and bring with the close session info.
        '//And the statusIsUse will change from 0 = not use to --> 1 = use(get the open amount from previous closed session)

        Dim afterCloseStatus As Integer
        If isCloseSessionForEndDay Then
            afterCloseStatus = 1
        Else
            afterCloseStatus = 0
        End If
        ' The row stores the short/over read before printing. An end-day close uses status 1 and
        ' an ordinary close uses status 0, the same values as the empty-session branch.
        POSSessionSQL.CloseCurrentSession(clsVariable.POSDBUtil, clsVariable.POSConn, currentSessionID, currentSessionComputerID, closeStaff.iStaffID, serverDateTime, afterCloseStatus, shortOverAmount)

        '\--End

        Return True


    End Function

#End Region

#Region "Create and End Day Session for Yesterday Session Function"

    ''' <summary>
    ''' Always returns True. Feature value 1 builds account data per unclosed session of this
    ''' computer. Value 2 builds it once per shop day with IDs 0 and 0. Value 0 does nothing. Rows
    ''' with a null SessionDate are skipped.
    ''' </summary>
    Public Function CreateSessionAccountWhenCloseYesterdaySessionAndEndDay(ByVal currentDate As Date, _
                                                                           ByVal comID As Integer, _
                                                                           ByVal shopID As Integer) As Boolean

        Select Case clsUtilData.POSShopProperty("HasBankAccountFeature")
            Case 0
                'Do Nothing

            Case BANKACCOUNT_BYSESSION
                Dim dtSessionList As DataTable = POSSessionSQL.ListNotCloseYesterdaySessionForComputer(clsVariable.POSDBUtil, clsVariable.POSConn, comID, currentDate)
                For i As Integer = 0 To dtSessionList.Rows.Count - 1
                    If Not IsDBNull(dtSessionList.Rows(i).Item("SessionDate")) Then
                        ManageAccountDataInSession(clsVariable, CInt(dtSessionList.Rows(i).Item("SessionID")), CInt(dtSessionList.Rows(i).Item("ComputerID")), CDate(dtSessionList.Rows(i).Item("SessionDate")))
                    End If
                Next

            Case BANKACCOUNT_BYENDDAY
                Dim dtSessionList As DataTable = POSSessionSQL.ListNotCloseYesterdaySessionEndDayForShop(clsVariable.POSDBUtil, clsVariable.POSConn, shopID, currentDate)

                For i As Integer = 0 To dtSessionList.Rows.Count - 1
                    If Not IsDBNull(dtSessionList.Rows(i).Item("SessionDate")) Then
                        ManageAccountDataInSession(clsVariable, 0, 0, CDate(dtSessionList.Rows(i).Item("SessionDate")))
                    End If
                Next
        End Select

        Return True

    End Function

    ''' <summary>
    ''' A No at the confirmation returns False before anything is written. After that the steps are:
    ''' bank account data (feature value 2), the clone difference, the detail, the copy count, the
    ''' summary copies, the optional second copy, the reports, the export flag, the totals, and
    ''' finally the end-day row close.
    ''' </summary>
    Public Function EndCurrentDaySession(ByVal sessionDate As Date, _
                                         ByVal shopID As Integer, _
                                         ByVal endComputerID As Integer, _
                                         ByVal closeStaff As Data_StaffDetail, _
                                         ByVal displayConfirmationDialog As Boolean, _
                                         ByVal noPrintEndDay As Integer) As Boolean

        Dim mysqlCurrentSaleDate As String = FormatDateForMySQL(sessionDate)

        Dim receiptAccountTypeList() As ViewReceiptAccountType
        ReDim receiptAccountTypeList(-1)

        If displayConfirmationDialog = True Then

            Dim diagResult As DialogResult = POSFrontAuthorizeAndMessage.ConfirmDialog(POSLanguageFunction.GetLanguageText(27, 7, "คุณต้องการจะปิด End Day และพิมพ์สรุปยอดการขายของวันนี้ ใช่หรือไม่"), POSLanguageFunction.GetLanguageText(27, 8, "ยืนยันการ End Day"))

            If diagResult = DialogResult.No Then
                Return False
            End If
        End If


        '//---Create Account Data (Only for All Shop)
        If clsUtilData.POSShopProperty("HasBankAccountFeature") = BANKACCOUNT_BYENDDAY Then
            ' This uses clsUtilData.POSCurrentDate, not the sessionDate parameter.
            ManageAccountDataInSession(clsVariable, 0, 0, clsUtilData.POSCurrentDate)
        End If

        '//Check that is End day Clone Transaction and Check the No Clone Transaction.
        If clsUtilData.POSCloneTransactionType <> CloneTransactionType.NotCloneTransaction Then
            ' The clone difference is worked out before the totals below are read and stored.
            CalculateDiffAmountFromCloneTransaction(clsVariable, sessionDate, shopID)
        End If
        '\--End

        '//SET READ THE FORM SESSION HERE AND DEFINE THE ID OF Session Format
        Dim saleAndStockOnlyType As DisplaySaleAndStockOnlyType
        Dim sessionFormID As Integer = SessionFormForDisplay(clsVariable, DisplaySessionType.AllSessionInOneDay)


        Select Case sessionFormID
            Case SESSIONFORM_FENMENIX
                saleAndStockOnlyType = DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction
            Case Else
                saleAndStockOnlyType = DisplaySaleAndStockOnlyType.DisplaySaleAndStockOnly
        End Select

        '//Set Detail for Sale Overall for the EndDay
        Call SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, 0, 0, mysqlCurrentSaleDate, mysqlCurrentSaleDate, ViewReceiptAccountType.AllAccount, DisplaySessionType.EndDay, saleAndStockOnlyType, "")

        '//Get the server current date
        Dim serverDateTime As Date = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)

        '//Check is print to printer or not?
        If _isPrintSessionToPrinter Then

            '//Check there are the perameter from Printing again
            If noPrintEndDay <= 0 Then

                Dim maxCopyNumber As Integer = 20

                '//Get Max Pos Property Setting
                Dim noCopy As Integer = GetProgramPropertyValue(POSProgramPropertyList, 7, 1)
                If noCopy < 0 Then
                    noCopy = 0
                ElseIf noCopy > maxCopyNumber Then
                    noCopy = maxCopyNumber
                End If

                '//Get Max Pos Property Setting
                Dim counterPrintForFirstCopy As Integer = GetProgramPropertyValue(POSProgramPropertyList, 8, 0) 'Default First copy is Customer copy
                Dim isStartCounterPrint As Boolean
                If counterPrintForFirstCopy = 1 Then
                    isStartCounterPrint = True
                Else
                    isStartCounterPrint = False
                End If

                '//Display Dialog For Select Number of Copy Dialog
                'The function that default cannot edit the noCopy that are setting by First time in Backoffice Function Setting(99.90)
                Dim noCopyDialog As New frmNoCopy(clsVariable, noCopy, 0, maxCopyNumber, isStartCounterPrint)
                noCopyDialog.ShowDialog()
                noPrintEndDay = noCopyDialog.NoCopy


            End If

        Else
            noPrintEndDay = 0
        End If

        Try

            If noPrintEndDay > 0 Then

                '//Print Second copy of Summary
                '\\First copy for Shop
                Dim closeSessionAccountTypeList() As ViewReceiptAccountType = GetPrintCloseSessionAccountType(clsVariable)

                For i As Integer = 0 To closeSessionAccountTypeList.Length - 1

                    '//Prepare sessionListForPrint
                    Select Case closeSessionAccountTypeList(i)

                        Case ViewReceiptAccountType.AccountA, ViewReceiptAccountType.AccountB

                            '//Set Detail for Sale Overall for the EndDay
                            SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, 0, 0, mysqlCurrentSaleDate, mysqlCurrentSaleDate, closeSessionAccountTypeList(i), DisplaySessionType.EndDay, saleAndStockOnlyType, "")


                    End Select

                    PrepareSessionListForThisSession(clsVariable, mysqlCurrentSaleDate, closeStaff, closeStaff, closeSessionAccountTypeList(i), DisplaySessionType.EndDay, saleAndStockOnlyType, False)

                    '\Prepare Account Detail for the Session Report
                    PrepareBankAccountInformationForThisSession(clsVariable, closeStaff, serverDateTime)

                    '//Print the copy
                    For j As Integer = 0 To noPrintEndDay - 1

                        '/Print to the printer
                        PrintSessionDataToPrinter(clsVariable, True, True, DisplaySessionType.EndDay, False)

                    Next
                Next
            End If

        Catch ex As Exception
            MessageDialog("Error :" & ex.ToString, "Error", MessageBoxIcon.Error)

            Dim confirmMSG As String = GetLanguageText(27, 3, "เกิดการผิดพลาดระหว่างการพิมพ์สรุปยอด ") & vbLf & GetLanguageText(27, 4, "กด Yes เพื่อยืนยันการปิดรอบเลย (ข้ามการพิมพ์นี้)") & vbLf & GetLanguageText(27, 5, "กด No เพื่อกลับไปตรวจสอบเครื่องพิมพ์ก่อนพิมพ์ใหม่ (ยังไม่ปิดรอบ)")
            Dim diagResult As DialogResult = ConfirmDialog(confirmMSG, GetLanguageText(27, 6, "ผิดพลาด"))

            ' On a print error, No returns False before the export flag and the end-day row are
            ' updated. The account data and the clone difference written above stay in place.
            If diagResult = DialogResult.No Then
                Return False
            End If
        End Try
        '//Print Second copy of Summary
        If GetProgramPropertyValue(POSProgramPropertyList, 143, 0) = 1 Then
            Dim secondSlipHeaderText As String = GetProgramPropertyTextValue(POSProgramPropertyList, 143, "")
            If secondSlipHeaderText <> "" Then
                '//Set Detail for Sale Overall for the EndDay
                SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, 0, 0, mysqlCurrentSaleDate, mysqlCurrentSaleDate, ViewReceiptAccountType.AllAccount, DisplaySessionType.EndDay, saleAndStockOnlyType, secondSlipHeaderText)

                PrepareSessionListForThisSession(clsVariable, mysqlCurrentSaleDate, closeStaff, closeStaff, ViewReceiptAccountType.AllAccount, DisplaySessionType.EndDay, saleAndStockOnlyType, True)

                '//Print the copy
                For j As Integer = 0 To noPrintEndDay - 1

                    '/Print to the printer
                    PrintSessionDataToPrinter(clsVariable, True, False, DisplaySessionType.EndDay, False)

                Next
            End If
        End If
        '\--End

        '//Check the sale report type for print
        '//Create Report module for Print
        Select Case GetProgramPropertyValue(POSProgramPropertyList, 74, 0)
            ' Property 74 values 3 and 4 print both the sale-by-product and payment-note reports.
            ' Any other value prints sale-by-product only when the session format asks for it. The
            ' reports cover POSCurrentSessionDate, not the sessionDate parameter.
            Case SESSIONFORM_SYSARIA, SESSIONFORM_OISHIBUFFET

                '//Insert line "SaleByProduct" and "PaymentNote" report
                Dim reportModule As New POSFrontReport.POSDisplayFrontReport(clsVariable.POSDBUtil, clsVariable.POSConn, closeStaff)

                '//Check the Account Code Property
                If IsDBNull(clsUtilData.POSShopProperty("AccountingCode")) Then
                    ' A null accounting code is replaced by an empty string in the shared shop
                    ' property itself, so later readers also get the empty string.
                    clsUtilData.POSShopProperty("AccountingCode") = ""
                End If
                reportModule.PrintSaleByProductReport(clsUtilData.POSShopID, clsUtilData.POSShopProperty("ProductLevelName"), clsUtilData.POSShopProperty("AccountingCode"), clsUtilData.POSCurrentSessionDate, clsUtilData.POSCurrentSessionDate, noPrintEndDay)

                reportModule.PrintPaymentNoteReport(clsUtilData.POSShopID, clsUtilData.POSShopProperty("ProductLevelName"), clsUtilData.POSShopProperty("AccountingCode"), clsUtilData.POSCurrentSessionDate, clsUtilData.POSCurrentSessionDate, noPrintEndDay)

            Case Else
                '//Check the Session Format "PrintSaleByProductReportWhenEndDay" Property
                If _sessionFormat.PrintSaleByProductReportWhenEndDay Then

                    '//Insert line "SaleByProduct" report for End day
                    Dim reportModule As New POSFrontReport.POSDisplayFrontReport(clsVariable.POSDBUtil, clsVariable.POSConn, closeStaff)

                    '//Check the Account Code Property
                    If IsDBNull(clsUtilData.POSShopProperty("AccountingCode")) Then
                        clsUtilData.POSShopProperty("AccountingCode") = ""
                    End If
                    reportModule.PrintSaleByProductReport(clsUtilData.POSShopID, clsUtilData.POSShopProperty("ProductLevelName"), clsUtilData.POSShopProperty("AccountingCode"), clsUtilData.POSCurrentSessionDate, clsUtilData.POSCurrentSessionDate, noPrintEndDay)

                End If
        End Select
        '\--End

        '//Update the Shop ReceiptNo Auto increase afterDayEnd
        '//Now, we mark the already export or not field to 1 when close EndDay
        '//To show that value in the BackOffice not retrieve that sale data yet(We need to reconcile that sale to HQ.)
        POSSessionSQL.UpdateAlreadyExportToHQInSaleDocumentWhenCloseEndDay(clsVariable.POSDBUtil, clsVariable.POSConn, mysqlCurrentSaleDate)

        '//Get the Total Receipt and TotalSalePrice
        Dim receiptCount As Integer = POSSessionSQL.GetTotalReceiptInSaleDate(clsVariable.POSDBUtil, clsVariable.POSConn, mysqlCurrentSaleDate, shopID, False)
        ' The totals are read after the export flag update and exclude front tables. They are
        ' stored on the end-day row by the next call.
        Dim totalSalePrice As Decimal = POSSessionSQL.GetTotalPayPriceInSaleDate(clsVariable.POSDBUtil, clsVariable.POSConn, mysqlCurrentSaleDate, shopID, False)
        '\--End

        '//Close the Session End Day
        POSSessionSQL.CloseSessionEndDay(clsVariable.POSDBUtil, clsVariable.POSConn, mysqlCurrentSaleDate, shopID, closeStaff.iStaffID, serverDateTime, receiptCount, totalSalePrice, endComputerID)

        Return True

    End Function

#End Region

#Region "Recalculate all Receipt and SalePrice in End day"

    ''' <summary>
    ''' The totals are rebuilt from stored sales, and isIncludeFrontTable decides whether front
    ''' tables count. Unlike the end-day flow, the clone difference is recomputed whatever the clone
    ''' type.
    ''' </summary>
    Public Function ReCalculateTotalReceiptAndSalePriceInSessionEndDay(ByVal sessionDate As Date, ByVal shopID As Integer, ByVal isIncludeFrontTable As Boolean) As Boolean
        Dim receiptCount As Integer = POSSessionSQL.GetTotalReceiptInSaleDate(clsVariable.POSDBUtil, clsVariable.POSConn, FormatDateForMySQL(sessionDate), shopID, isIncludeFrontTable)
        Dim totalSalePrice As Decimal = POSSessionSQL.GetTotalPayPriceInSaleDate(clsVariable.POSDBUtil, clsVariable.POSConn, FormatDateForMySQL(sessionDate), shopID, isIncludeFrontTable)
        POSSessionSQL.UpdateTotalReceiptAndTotalSalePriceInSessionEndDay(clsVariable.POSDBUtil, clsVariable.POSConn, FormatDateForMySQL(sessionDate), shopID, receiptCount, totalSalePrice)
        CalculateDiffAmountFromCloneTransaction(clsVariable, sessionDate, shopID)
        Return True
    End Function

#End Region

#Region "Get Session Account Data Info"

    Public Function GetSessionBankAccountInfo(ByVal accountID As Integer, ByVal accountShopID As Integer, ByVal subAccountID As Integer) As Data_SessionAccountInfo

        Return SessionBankAccountInfo(clsVariable, accountID, accountShopID, subAccountID)

    End Function

    Public Function GetSessionBankAccountInfo(ByVal accountID As Integer, ByVal accountShopID As Integer) As Data_SessionAccountInfo
        ' Sub-account 0 is the default for callers without a sub-account.
        Return GetSessionBankAccountInfo(accountID, accountShopID, 0)
    End Function

#End Region

#Region "Search or Edit Session Bank Account Information Function"

    Public Function SearchSessionBankAccountInfo(ByVal sessionStartDate As Date, _
                                                 ByVal sessionEndDate As Date, _
                                                 ByVal shopID As Integer, ByVal accountStatus As String) As List(Of Data_SessionAccountInfo)

        'Return the senssionAccountList Data
        Return SessionAccountModule.SearchSessionAccountInfo(clsVariable, sessionStartDate, sessionEndDate, shopID, accountStatus)


    End Function

#End Region

#Region "Reprint the Account Detail"

    ''' <summary>
    ''' sessionInfo is filled before printing, so the caller has it even when printing fails.
    ''' </summary>
    Public Function PrintSessionAccountInformation(ByVal accountID As Integer, ByVal accountShopID As Integer, ByVal subAccountID As Integer, ByVal printStaffID As Integer, ByRef sessionInfo As Data_SessionAccountInfo, ByRef resultText As String) As Boolean

        Try
            '//Get the senssionInfo
            sessionInfo = SessionAccountModule.SessionBankAccountInfo(clsVariable, accountID, accountShopID, subAccountID)

            '//Return the PrintSessionAccountInformation
            Return PrintSessionAccountInformation(printStaffID, sessionInfo, resultText)

        Catch ex As Exception
            resultText = ex.ToString
            Return False
        End Try

    End Function

    Public Function PrintSessionAccountInformation(ByVal accountID As Integer, ByVal accountShopID As Integer, ByVal printStaffID As Integer, ByRef sessionInfo As Data_SessionAccountInfo, ByRef resultText As String) As Boolean
        ' Sub-account 0 is the default for callers without a sub-account.
        Return PrintSessionAccountInformation(accountID, accountShopID, 0, printStaffID, sessionInfo, resultText)
    End Function

    ''' <summary>
    ''' The result goes in resultText: an empty string on success, the full exception text on
    ''' failure.
    ''' </summary>
    Public Function PrintSessionAccountInformation(ByVal printStaffID As Integer, ByVal sessionInfo As Data_SessionAccountInfo, ByRef resultText As String) As Boolean

        Dim sessionInfoList As New List(Of Data_SessionAccountInfo)

        '\Create Object List
        sessionInfoList.Add(sessionInfo)

        Try
            '//Get Staff Detail Data
            Dim printStaffData As Data_StaffDetail = POSUtilSQL.GetStaffDetailInfo(clsVariable.POSDBUtil, clsVariable.POSConn, printStaffID)

            '//Get currentDate for Insert to the Track
            Dim currentDate As Date = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)

            '----------Start Print ----------------------------------'

            '//Reset List
            _printSessionList = New List(Of PrintSession_Data)

            '\Prepare Account Detail for the Print Overall Report
            PrepareBankAccountInformation(clsVariable, sessionInfoList, printStaffData, currentDate)

            '\Print to the printer
            PrintSessionDataToPrinter(clsVariable, False, True, DisplaySessionType.PrintBankAccountDetail, False)
            '\--End

        Catch ex As Exception
            resultText = ex.ToString
            Return False
        End Try

        '\Return the message
        resultText = ""

        '\Return the True
        Return True

    End Function

#End Region

#Region "Auto End Day Session for Yesterday Function"

    ''' <summary>
    ''' Closes a past day without dialogs or printing. It creates the end-day row if missing, closes
    ''' every session of the shop on that date that has no close time, and then closes the end day.
    ''' </summary>
    Public Function AutoCreateAndEndDaySession(ByVal sessionDate As Date, ByVal shopID As Integer, ByVal endComputerID As Integer, ByVal closeStaff As Data_StaffDetail) As Boolean

        '//Get SaleAndStock Only Type
        Dim sessionFormID As Integer = SessionFormForDisplay(clsVariable, DisplaySessionType.CloseSession)
        Dim saleAndStockOnlyType As DisplaySaleAndStockOnlyType
        Select Case sessionFormID
            Case SESSIONFORM_FENMENIX
                saleAndStockOnlyType = DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction
            Case Else
                saleAndStockOnlyType = DisplaySaleAndStockOnlyType.DisplaySaleAndStockOnly
        End Select

        Dim mysqlCurrentSessionDate As String = FormatDateForMySQL(sessionDate)

        '//Get the server current date
        Dim serverDateTime As Date = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)

        '//Check if session End Day is not insert yet then create or else then not.
        Dim dtSessionEndDay As DataTable = POSSessionSQL.GetSessionEndDay(clsVariable.POSDBUtil, clsVariable.POSConn, sessionDate, shopID)
        If dtSessionEndDay.Rows.Count = 0 Then
            '//Insert the new End Day
            POSSessionSQL.InsertNewSessionEndDay(clsVariable.POSDBUtil, clsVariable.POSConn, sessionDate, shopID)
        Else
            '//Check if this end day is already close or not (We can found this condition when close session for end day not success and turn on the computer again
            If dtSessionEndDay.Rows(0).Item("IsEndDay") = 1 Then
                Return True
            End If
        End If

        '\Get All yesterday Session
        Dim dtYesterdaySession As DataTable = POSSessionSQL.GetAllSessionInDate(clsVariable.POSDBUtil, clsVariable.POSConn, shopID, mysqlCurrentSessionDate)
        For i As Integer = 0 To dtYesterdaySession.Rows.Count - 1
            '//Check the CloseSessionDateTime field for check close session before or not?
            If IsDBNull(dtYesterdaySession.Rows(i).Item("CloseSessionDateTime")) Then

                '//---Create Account Data (Only for Shop Has Account Feature)
                If clsUtilData.POSShopProperty("HasBankAccountFeature") = BANKACCOUNT_BYSESSION Then
                    ManageAccountDataInSession(clsVariable, CInt(dtYesterdaySession.Rows(i).Item("SessionID")), CInt(dtYesterdaySession.Rows(i).Item("ComputerID")), sessionDate)
                End If

                '//*****need to set dtCashInDrawer for query dtSummarySession
                SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, CInt(dtYesterdaySession.Rows(i).Item("SessionID")), CInt(dtYesterdaySession.Rows(i).Item("ComputerID")), "", "", ViewReceiptAccountType.AllAccount, DisplaySessionType.CloseSession, saleAndStockOnlyType, "")


                '//Update the SessionStatus only.
                '//This can close the same session on another computer but the EndDay will not closed by another computer.
                POSSessionSQL.CloseCurrentSession(clsVariable.POSDBUtil, clsVariable.POSConn, CInt(dtYesterdaySession.Rows(i).Item("SessionID")), CInt(dtYesterdaySession.Rows(i).Item("ComputerID")), closeStaff.iStaffID, serverDateTime, 1, cashInDrawerDetailList(0).ShortOverAmount)

            End If
        Next
        '\--End
        '//Check the Database property "HasAccountFeature"
        If clsUtilData.POSShopProperty("HasBankAccountFeature") = BANKACCOUNT_BYENDDAY Then
            ManageAccountDataInSession(clsVariable, 0, 0, sessionDate)
        End If

        '//Update the Shop ReceiptNo Auto increase afterDayEnd
        '//Now, we mark the already export or not field to 1 when close EndDay
        '//To show that value in the BackOffice not retrieve that sale data yet(We need to reconcile that sale to HQ.)
        POSSessionSQL.UpdateAlreadyExportToHQInSaleDocumentWhenCloseEndDay(clsVariable.POSDBUtil, clsVariable.POSConn, mysqlCurrentSessionDate)

        '//Get the Total Receipt and TotalSalePrice
        Dim receiptCount As Integer
        Dim totalSalePrice As Decimal
        ' With no sessions on the date, the totals are stored as 0 without querying.
        If dtYesterdaySession.Rows.Count <> 0 Then

            receiptCount = POSSessionSQL.GetTotalReceiptInSaleDate(clsVariable.POSDBUtil, clsVariable.POSConn, mysqlCurrentSessionDate, shopID, False)
            totalSalePrice = POSSessionSQL.GetTotalPayPriceInSaleDate(clsVariable.POSDBUtil, clsVariable.POSConn, mysqlCurrentSessionDate, shopID, False)

        Else
            receiptCount = 0
            totalSalePrice = 0
        End If
        '\--End

        '//Close the Session End Day
        POSSessionSQL.CloseSessionEndDay(clsVariable.POSDBUtil, clsVariable.POSConn, mysqlCurrentSessionDate, shopID, closeStaff.iStaffID, serverDateTime, receiptCount, totalSalePrice, endComputerID)

        Return True


    End Function

#End Region

#Region "ReUpdate ShortOver in Session All Time"

    ''' <summary>
    ''' Recomputes and stores short/over for every session, open or closed, on each date in the
    ''' range. If startDate is later than endDate, nothing is processed.
    ''' </summary>
    Public Function ReUpdateShortOverInSession(ByVal startDate As Date, ByVal endDate As Date, ByVal shopID As Integer) As Boolean

        '//Get SaleAndStock Only Type
        Dim closeSessionFormID As Integer = SessionFormForDisplay(clsVariable, DisplaySessionType.CloseSession)
        Dim saleAndStockOnlyType As DisplaySaleAndStockOnlyType
        Select Case closeSessionFormID
            Case SESSIONFORM_FENMENIX
                saleAndStockOnlyType = DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction
            Case Else
                saleAndStockOnlyType = DisplaySaleAndStockOnlyType.DisplaySaleAndStockOnly
        End Select

        '\Loop Create Sesion Detail for Every Date
        Dim currentSessionDate As Date = startDate
        ' The dates are compared with their time parts. For example, 1st to 3rd at the same time
        ' of day covers three days.
        While currentSessionDate <= endDate

            '\Get All currentDate Session
            Dim dtSession As DataTable = POSSessionSQL.GetAllSessionInDate(clsVariable.POSDBUtil, clsVariable.POSConn, shopID, FormatDateForMySQL(currentSessionDate))
            For i As Integer = 0 To dtSession.Rows.Count - 1

                '//*****need to set dtCashInDrawer for query dtSummarySession
                SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, CInt(dtSession.Rows(i).Item("SessionID")), CInt(dtSession.Rows(i).Item("ComputerID")), "", "", ViewReceiptAccountType.AllAccount, DisplaySessionType.CloseSession, saleAndStockOnlyType, "")


                '//Update Short Over In the db sess
                POSSessionSQL.UpdateShortOverInSession(clsVariable.POSDBUtil, clsVariable.POSConn, CInt(dtSession.Rows(i).Item("SessionID")), CInt(dtSession.Rows(i).Item("ComputerID")), cashInDrawerDetailList(0).ShortOverAmount)

            Next
            '\--End

            '//Increase the currentDate by 1
            currentSessionDate = currentSessionDate.AddDays(1)

        End While

        Return True

    End Function

#End Region


End Class
