' Turns the prepared session and bank-deposit line lists into printed slips, either through an
' OPOS receipt printer or through a Windows PrintDocument, and holds related session helpers.
' PrintSessionDataToPrinter is the entry point. It may queue a logo line, picks the printer route,
' narrows the account-info flag from the shop's bank account setting, and drops back from OPOS to
' Windows when the OPOS check fails. It then calls PrintSessionFromWindow or PrintSessionFromOPOS.
' Both routes read the shared SessionGlobal._printSessionList and _printBankAccountList, so the
' bank list must be prepared before printing for it to appear. The remaining helpers read program
' property strings to choose account views, enforce non-zero open or close amounts and decide on
' staff-code printing; one also writes clone-receipt totals into the end-of-day record.
Imports System.Drawing.Printing
Imports POSTypeClass
Imports PrintUtilNET.PritUtilNET
Imports POSOPOSPrintUtil
Imports POSOPOSPrintUtil.ReceiptPrintUtil
Imports FrontUtil
Imports pRoMiSeUtil.pRoMiSeUtil
Imports POSAuthorizeAndMessageModule

Partial Module SessionModule

#Region "Print Session and Shift"

    ''' <summary>
    ''' Switches the module into the OPOS route and keeps the printer object and code page in module
    ''' fields. PrintSessionFromOPOS reads _OPOSPrinter and _OPOSCodePage for every line it sends,
    ''' so this must run before it.
    ''' </summary>
    Private Sub SetPrintSessionFromOPOS(ByVal oposReceiptPrinter As COPTRLib.OPOSPOSPrinterClass, ByVal codePage As Integer)
        _printFromOPOS = True
        _OPOSPrinter = oposReceiptPrinter
        _OPOSCodePage = codePage
    End Sub

    ''' <summary>
    ''' Entry point for printing a session report. printSession and printAccountInfo choose which of
    ''' the two shared lists are printed. printAccountInfo is re-evaluated against displayType only
    ''' when the caller passed True. The order of steps matters: the printer route is set before the
    ''' OPOS check, and that check can still turn the route back to Windows before the final
    ''' dispatch.
    ''' </summary>
    Friend Sub PrintSessionDataToPrinter(ByVal clsVariable As ClassGlobalVariable, ByVal printSession As Boolean, ByVal printAccountInfo As Boolean, ByVal displayType As SessionGlobal.DisplaySessionType, ByVal isPrintLogo As Boolean)

        'INSERT Business Logo into _printSessionList (For Print Sesson)
        If isPrintLogo = True Then
            If clsUtilData.POSSaveToLogFile = True Then
                clsUtilData.WriteDataToLogFile("Print Session Data : Prepare Header Logo", "")
            End If
            Dim HeaderLogoDataForPrint As HeaderLogo_Data = clsUtilData.GetHeaderLogoDataFromArrayList(1)
            'When not have business logo (Delete) => Not Print Logo into Receipt (In Method)
            If Not HeaderLogoDataForPrint.HeaderLogo Is Nothing Then
                ' Only the session list gets a logo line; nothing in PrepareBankAccountInformation
                ' adds one to the bank account list.
                InsertDataIntoPrintSessionList(SessionGlobal._printSessionList, PrintSession_Data.SessionLineType.LineType_Logo, "", "", "", False, False, True, False, True)
            End If
        End If

        'Set Printer
        If clsUtilData.POSPrintReceiptFromOPOS Then
            If clsUtilData.POSSaveToLogFile = True Then
                clsUtilData.WriteDataToLogFile("Print Session Data : Set OPOS Variable", "")
            End If
            ' The route comes from the POSPrintReceiptFromOPOS setting on each call. The OPOS
            ' branch records printer and code page; the Windows branch passes printer name, paper
            ' width, left margin and font instead.
            SetPrintSessionFromOPOS(clsUtilData.OPOSReceiptPrinter, clsUtilData.OPOSPrinterCodePage)
        Else
            If clsUtilData.POSSaveToLogFile = True Then
                clsUtilData.WriteDataToLogFile("Print Session Data : Set Windows Printer Variable ", "")
            End If
            SetPrintSessionFromWindowsPrinter(clsUtilData.POSReceiptPrinter.PrinterName, clsUtilData.POSReceiptPrinter.PaperWidth, _
           clsUtilData.POSReceiptPrinter.MarginLeft, clsUtilData.POSReceiptProductAndPaymentFont)
        End If

        'Check isPrintAccount
        If printAccountInfo Then
            ' HasBankAccountFeature is read as Object and compared by late binding. A value of 0
            ' turns account printing off, and the two bank-account modes keep it only for certain
            ' display types. Any other value leaves printAccountInfo as the caller passed it.
            Dim bankAccountFeatureType As Object = clsUtilData.POSShopProperty("HasBankAccountFeature")

            If bankAccountFeatureType = 0 Then 'No Print Account Detail
                printAccountInfo = False
            ElseIf bankAccountFeatureType = SessionGlobal.BANKACCOUNT_BYSESSION Then  'Have Bank Account Type 1 (accounting period)
                ' By-session mode: account details print for AllSessionInOneDay, CloseSession,
                ' CompleteSession and PrintBankAccountDetail. For example, EndDay in this mode
                ' gives False.
                Select Case displayType
                    Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.CloseSession, _
                        SessionGlobal.DisplaySessionType.CompleteSession
                        printAccountInfo = True
                    Case SessionGlobal.DisplaySessionType.PrintBankAccountDetail
                        printAccountInfo = True
                    Case Else
                        printAccountInfo = False
                End Select
            ElseIf bankAccountFeatureType = SessionGlobal.BANKACCOUNT_BYENDDAY Then   'Have Bank Account Type 2 (EndDay Period)  Print Account Detail When Print All Session In Day and End Day,and PrintBankAccountDetail
                ' End-day mode: account details print only for AllSessionInOneDay, EndDay and
                ' PrintBankAccountDetail. So CloseSession gives False here, while EndDay gives
                ' True, the reverse of the by-session case.
                Select Case displayType
                    Case SessionGlobal.DisplaySessionType.AllSessionInOneDay, SessionGlobal.DisplaySessionType.EndDay
                        printAccountInfo = True
                    Case SessionGlobal.DisplaySessionType.PrintBankAccountDetail
                        printAccountInfo = True
                    Case Else
                        printAccountInfo = False
                End Select
            End If
        End If

        ' A failed OPOS check is not treated as an error here. The flag drops to False and the
        ' report goes through the Windows printer setup below instead, so this check must come
        ' before both that setup and the dispatch.
        If _printFromOPOS = True Then
            If CheckValidOPOSPrinter() = False Then
                If clsUtilData.POSSaveToLogFile = True Then
                    clsUtilData.WriteDataToLogFile("Check Valid OPOS Failed.", "")
                End If
                _printFromOPOS = False
            End If
        End If

        ' Set Local Printer
        If _printFromOPOS = False Then
            ' When no session printer name is set, the PrintDocument is pointed at the default
            ' printer found from its own settings. A named printer that PrinterSettings reports as
            ' not valid gets a warning dialog and then the same default.
            If sessionPrinterName <> "" Then
                pdocSession.PrinterSettings.PrinterName = sessionPrinterName

                If pdocSession.PrinterSettings.IsValid = False Then
                    POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(27, 114, "ไม่สามารถพิมพ์ไปยังเครื่อง ") & _
                           sessionPrinterName & POSLanguageFunction.GetLanguageText(27, 115, "ได้ โปรแกรมจะทำการพิมพ์ผ่าน default printer"), _
                           POSLanguageFunction.GetLanguageText(27, 116, "ไม่พบเครื่องพิมพ์"), MessageBoxIcon.Warning)
                    pdocSession.PrinterSettings.PrinterName = PrintDocumentDefaultPrinter(pdocSession.PrinterSettings)
                End If
            Else
                pdocSession.PrinterSettings.PrinterName = PrintDocumentDefaultPrinter(pdocSession.PrinterSettings)
            End If
        End If

        'Print To Printer
        If _printFromOPOS = False Then
            ' The final route is read from _printFromOPOS rather than from
            ' POSPrintReceiptFromOPOS, so a failed OPOS check above sends the report to Windows.
            If clsUtilData.POSSaveToLogFile = True Then clsUtilData.WriteDataToLogFile("Print Session Data : Print Session From Windows", "")
            Call PrintSessionFromWindow(printSession, printAccountInfo)
        Else
            If clsUtilData.POSSaveToLogFile = True Then clsUtilData.WriteDataToLogFile("Print Session Data : Print Session From OPOS", "")
            Call PrintSessionFromOPOS(printSession, printAccountInfo)
        End If

    End Sub

    ''' <summary>
    ''' Prints up to two separate Windows print jobs from pdocSession: one for the session list and
    ''' one for the bank account list, each only when its flag is True and its list has lines. Both
    ''' Count values are read even when the flags are False, so both shared lists must exist.
    ''' </summary>
    Private Sub PrintSessionFromWindow(ByVal printSession As Boolean, ByVal printAccountInfo As Boolean)
        ' StandardPrintController replaces the default controller, which shows a printing status
        ' dialog, so the jobs go out without that dialog.
        pdocSession.PrintController = New StandardPrintController()

        Dim sessionDataList As List(Of PrintSession_Data)
        If printSession And SessionGlobal._printSessionList.Count > 0 Then
            ' IsPrintBankAccountInfo is set before each Print call, False for the session job and
            ' True for the bank job, so the flag in effect during each job matches the list chosen
            ' for it.
            IsPrintBankAccountInfo = False
            sessionDataList = SessionGlobal._printSessionList
            pdocSession.Print()
        End If

        If printAccountInfo And SessionGlobal._printBankAccountList.Count > 0 Then
            IsPrintBankAccountInfo = True
            sessionDataList = SessionGlobal._printBankAccountList
            pdocSession.Print()
        End If

    End Sub

    ''' <summary>
    ''' Sends both lists to the OPOS printer inside one print transaction that is closed after the
    ''' loop. Each list that prints ends with FeedAndCutPaper, so session data and bank data come
    ''' out as separate cut slips. printProcessName holds the step last started, so a failure log
    ''' names the line type and text that threw.
    ''' </summary>
    Private Sub PrintSessionFromOPOS(ByVal printSession As Boolean, ByVal printAccountInfo As Boolean)
        Dim printProcessName As String = ""

        Try
            If clsUtilData.POSSaveToLogFile = True Then clsUtilData.WriteDataToLogFile("Print Session From OPOS : Start Print Data", "")
            ' Opens the transaction that the later TransactionPrint call with 12 closes. Once this
            ' has run, every exit from the Try must reach one of the two closing calls.
            _OPOSPrinter.TransactionPrint(2, 11)

            ' Font setup is done once per transaction, before any line, with the same stored code
            ' page that every print call below receives.
            ReceiptPrintUtil.SetPrintThaiFont(_OPOSPrinter, _OPOSCodePage)

            Dim sessionDataList As List(Of PrintSession_Data)

            Dim i, j As Integer
            Dim isPrintList As Boolean

            ' Pass 0 handles the session list and pass 1 the bank account list, so when both
            ' print, the session slip always comes out first.
            For j = 0 To 1
                isPrintList = False
                If j = 0 Then
                    sessionDataList = SessionGlobal._printSessionList
                    If printSession Then
                        If sessionDataList.Count > 0 Then
                            isPrintList = True
                        End If
                    End If
                Else
                    sessionDataList = SessionGlobal._printBankAccountList
                    If printAccountInfo Then
                        If sessionDataList.Count > 0 Then
                            isPrintList = True
                        End If
                    End If
                End If

                ' A list is printed only when isPrintList is True, which needs both its flag
                ' from the caller and at least one line in the list.
                If isPrintList = True Then
                    With sessionDataList
                        For i = 0 To .Count - 1
                            ' Each line goes to the helper for its LineType, passing the fixed
                            ' value 1 and the line's own IsUnderLine. A LineType not listed here
                            ' falls through the Select and prints nothing, not even a paper feed.
                            Select Case sessionDataList(i).LineType
                                Case PrintSession_Data.SessionLineType.LineType_PrintLeft
                                    printProcessName = "Print Left : " & sessionDataList(i).LeftText
                                    PrintLeft(_OPOSPrinter, sessionDataList(i).LeftText, _OPOSCodePage, 1, sessionDataList(i).IsUnderLine, False, False)

                                Case PrintSession_Data.SessionLineType.LineType_PrintRight
                                    printProcessName = "Print Right : " & sessionDataList(i).RightText
                                    PrintRight(_OPOSPrinter, sessionDataList(i).RightText, _OPOSCodePage, 1, sessionDataList(i).IsUnderLine, False, False)

                                Case PrintSession_Data.SessionLineType.LineType_PrintCenter
                                    printProcessName = "Print Center : " & sessionDataList(i).CenterText
                                    PrintInCenter(_OPOSPrinter, sessionDataList(i).CenterText, _OPOSCodePage, 1, sessionDataList(i).IsUnderLine, False, False)

                                Case PrintSession_Data.SessionLineType.LineType_PrintLeftRight
                                    printProcessName = "Print Left and Right : " & sessionDataList(i).LeftText & " : " & sessionDataList(i).RightText
                                    PrintLeftRight(_OPOSPrinter, _OPOSCodePage, sessionDataList(i).LeftText, sessionDataList(i).RightText, 1, sessionDataList(i).IsUnderLine, False, False)

                                Case PrintSession_Data.SessionLineType.LineType_Print3Column
                                    printProcessName = "Print 3 Column : " & sessionDataList(i).LeftText & " : " & sessionDataList(i).CenterText & " : " & sessionDataList(i).RightText
                                    PrintIn3Column(_OPOSPrinter, _OPOSCodePage, sessionDataList(i).LeftText, sessionDataList(i).CenterText, sessionDataList(i).RightText, 1, sessionDataList(i).IsUnderLine, False, False)

                                Case PrintSession_Data.SessionLineType.LineType_BlankLine
                                    printProcessName = "Print Blank Line "
                                    ' A blank line is a one-line paper feed rather than printed
                                    ' text, so the entry's text fields are ignored.
                                    FeedPrinterPaper(_OPOSPrinter, 1)

                                Case PrintSession_Data.SessionLineType.LineType_AccrossPage
                                    printProcessName = "Print Accross Page : " & sessionDataList(i).CenterText
                                    ' Across-page lines take their text from CenterText, the same
                                    ' field the centred case uses.
                                    PrintAcrossPage(_OPOSPrinter, sessionDataList(i).CenterText, _OPOSCodePage, 1, sessionDataList(i).IsUnderLine, False, False)

                                Case PrintSession_Data.SessionLineType.LineType_Line
                                    printProcessName = "Print Line "
                                    PrintDotLineAcrossPage(_OPOSPrinter)

                                Case PrintSession_Data.SessionLineType.LineType_Logo
                                    printProcessName = "Print Logo "
                                    ' Logo entries carry no text; only the session list receives
                                    ' one, from PrintSessionDataToPrinter.
                                    PrintBitmapLogo(_OPOSPrinter)


                            End Select
                        Next
                        printProcessName = "Fedd And Cut Paper "
                        ' Feed and cut happen once per printed list, after its last line, which is
                        ' what separates the two slips. A skipped list gets no cut.
                        FeedAndCutPaper(_OPOSPrinter)
                    End With
                End If
            Next

            ' Ends transaction mode and releases the buffered slips. If a line throws before this,
            ' the Catch below ends transaction mode instead.
            _OPOSPrinter.TransactionPrint(2, 12)

        Catch ex As Exception
            ' The step name and full exception text are logged before the transaction is closed.
            ' The exception is then rethrown to the caller, so the success log after the Try is
            ' skipped.
            If clsUtilData.POSSaveToLogFile = True Then
                clsUtilData.WriteDataToLogFile("Print Session From OPOS Failed At Step : " & printProcessName & vbLf & " : " & ex.ToString, "")
            End If
            _OPOSPrinter.TransactionPrint(2, 12)
            Throw ex
        End Try
        If clsUtilData.POSSaveToLogFile = True Then
            clsUtilData.WriteDataToLogFile("Print Session From OPOS Success.", "")
        End If
    End Sub
#End Region

#Region "Bank Account Information"

    ''' <summary>
    ''' Overload that passes the database server's current date and time as printDateTime, instead
    ''' of a value from the caller, then delegates.
    ''' </summary>
    Friend Sub PrepareBankAccountInformationForThisSession(ByVal clsVariable As ClassGlobalVariable, ByVal printStaffInfo As Data_StaffDetail)
        PrepareBankAccountInformationForThisSession(clsVariable, printStaffInfo, POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn))
    End Sub
    ''' <summary>
    ''' Returns at once when HasBankAccountFeature is 0, before PrepareBankAccountInformation runs.
    ''' In that case _printBankAccountList is left as it was rather than emptied. Otherwise the
    ''' account entries come from SessionGlobal.dtSessionBankAccountInfo and are formatted into the
    ''' list.
    ''' </summary>
    Friend Sub PrepareBankAccountInformationForThisSession(ByVal clsVariable As ClassGlobalVariable, ByVal printStaffInfo As Data_StaffDetail, ByVal printDateTime As Date)

        If clsUtilData.POSShopProperty("HasBankAccountFeature") = 0 Then
            Exit Sub
        End If

        PrepareBankAccountInformation(clsVariable, GetSessionBankAccountInfoList(clsVariable, SessionGlobal.dtSessionBankAccountInfo), printStaffInfo, printDateTime)

    End Sub

    ''' <summary>
    ''' Rebuilds the shared _printBankAccountList from scratch. It adds a blank line and heading
    ''' first. Each account entry then adds its date, an optional session time range, the amount,
    ''' adjustments, the required deposit and numbered bank details. A blank line and three centred
    ''' reminder lines close the list. The list is replaced before the feature check, so with the
    ''' feature off it is left empty and both print routes skip it through their Count &gt; 0 test.
    ''' </summary>
    Friend Sub PrepareBankAccountInformation(ByVal clsVariable As ClassGlobalVariable, ByVal sessionAccountInfoList As List(Of Data_SessionAccountInfo), _
                                             ByVal printStaffInfo As Data_StaffDetail, ByVal printDateTime As Date)
        SessionGlobal._printBankAccountList = New List(Of PrintSession_Data)

        If clsUtilData.POSShopProperty("HasBankAccountFeature") = 0 Then Exit Sub

        'เตรียมข้อมูลฝากธนาคาร
        InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False)


        Dim headerText As String = POSLanguageFunction.GetLanguageText(27, 117, "ข้อมูลฝากธนาคาร")
        InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintLeft, headerText, "", "", False, True)

        Dim accountDetailText As String
        Dim AmountText As String
        Dim BankAccountData As Data_SessionBankInfo
        Dim bankCount As Integer
        Dim sessionAccountData As Data_SessionAccountInfo
        Dim sessionData As Data_SessionInfo
        Dim totalAdjustAmount As Decimal
        For Each sessionAccountData In sessionAccountInfoList

            headerText = POSLanguageFunction.GetLanguageText(27, 118, "วันที่") & " " & FormatDateTimeForDisplay(sessionAccountData.AccountDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
            InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintLeft, headerText, "", "", False, True)

            ' The session time range line is added only for an entry from a single session that
            ' has at least one detail, and it uses the first detail's times.
            If sessionAccountData.IsFromMultipleSession = False Then
                If sessionAccountData.SessionDetailList.Count > 0 Then
                    sessionData = sessionAccountData.SessionDetailList(0)
                    headerText = POSLanguageFunction.GetLanguageText(27, 119, "รอบตั้งแต่เวลา") & " " & FormatDateTimeForDisplay(sessionData.OpenSessionTime, clsUtilData.StringFormat_Time, clsUtilData.CurrentCultureString)
                    ' #12:00:00 AM# equals the default Date value, so an unset CloseSessionTime
                    ' leaves out the "to" part of the range. A real close at midnight on an actual
                    ' date still differs from it and is shown.
                    If sessionData.CloseSessionTime <> #12:00:00 AM# Then _
                        headerText = headerText & " " & POSLanguageFunction.GetLanguageText(27, 120, "ถึง") & " " & FormatDateTimeForDisplay(sessionData.CloseSessionTime, clsUtilData.StringFormat_Time, clsUtilData.CurrentCultureString)

                    InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintLeft, headerText, "", "", False, True)
                End If
            End If

            ' Single-session entries and merged multi-session entries get different amount labels.
            ' The amount is AmountInAccount in both cases, formatted with the shop's price format.
            If sessionAccountData.IsFromMultipleSession = False Then
                accountDetailText = POSLanguageFunction.GetLanguageText(27, 121, "ยอดเงินของรอบ")
            Else
                accountDetailText = POSLanguageFunction.GetLanguageText(27, 122, "ยอดเงิน")
            End If
            AmountText = Format(sessionAccountData.AmountInAccount, clsUtilData.StringFormat_Price)
            InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, accountDetailText, AmountText, "", False, False)

            ' The total is reset for each account entry, so adjustments never carry over from one
            ' date to the next.
            totalAdjustAmount = 0
            ' ยอด adjust เป็นค่าบวกคือ (+) นำฝาก เพราะจะทำให้ได้ยอดสูงขึ้นกว่า  เป็นค่าลบคือ(-) เงินเบิกจ่าย เพราะจะทำให้ได้ยอดลดลงกว่ายอดปิดรอบ ต้องคิดเลขให้ดี
            If sessionAccountData.AdjustAmount <> 0 Then
                accountDetailText = POSLanguageFunction.GetLanguageText(27, 123, "ยอดปรับจากบัญชีรอบก่อน")
                AmountText = Format(sessionAccountData.AdjustAmount, clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, accountDetailText, AmountText, "", False, False)
                totalAdjustAmount = totalAdjustAmount + sessionAccountData.AdjustAmount
            End If

            ' The cash taken for change is added into the same total as the carried-over
            ' adjustment, using its sign as stored.
            If sessionAccountData.AdjustCashChange <> 0 Then
                accountDetailText = POSLanguageFunction.GetLanguageText(27, 124, "นำไปใช้เป็นเงินทอน")
                AmountText = Format(sessionAccountData.AdjustCashChange, clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, accountDetailText, AmountText, "", False, False)
                totalAdjustAmount = totalAdjustAmount + sessionAccountData.AdjustCashChange
            End If

            ' The required-deposit line appears only when the adjustments sum to non-zero, and it
            ' shows AmountInAccount plus that sum. For example, 5,000 with AdjustAmount 200 and
            ' AdjustCashChange -500 gives a total of -300 and a deposit of 4,700. If the two
            ' cancel, e.g. 200 and -200, both adjustment lines print but no deposit line.
            If totalAdjustAmount <> 0 Then
                accountDetailText = POSLanguageFunction.GetLanguageText(27, 125, "ยอดที่ต้องนำฝากของรอบ")
                AmountText = Format(sessionAccountData.AmountInAccount + totalAdjustAmount, clsUtilData.StringFormat_Price)
                InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, accountDetailText, AmountText, "", False, False)
            End If

            bankCount = 0
            ' Banks are numbered from 1 within each account entry, because bankCount is reset just
            ' above. A blank line separates consecutive banks, but none goes before the first.
            For Each BankAccountData In sessionAccountData.BankInfo
                If bankCount <> 0 Then
                    InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False)
                End If

                bankCount = bankCount + 1
                accountDetailText = POSLanguageFunction.GetLanguageText(27, 126, "ชื่อธนาคาร") & " " & bankCount & " : " & BankAccountData.BankName
                InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintLeft, accountDetailText, "", "", False, False)

                accountDetailText = POSLanguageFunction.GetLanguageText(27, 127, "ชื่อบัญชี :") & " " & BankAccountData.BankAccountName
                InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintLeft, accountDetailText, "", "", False, False)

                accountDetailText = POSLanguageFunction.GetLanguageText(27, 128, "เลขที่บัญชี :") & " " & BankAccountData.BankAccount
                InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintLeft, accountDetailText, "", "", False, False)

            Next


        Next

        ' The closing blank line and reminders are added even when sessionAccountInfoList is
        ' empty. The list then holds only the heading and the reminders.
        InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False, True, False, False)
        headerText = POSLanguageFunction.GetLanguageText(27, 129, "** กรุณาอย่าลืมยืนยันการฝากเงิน **")
        InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintCenter, "", "", headerText, False, False, True, False, False)
        headerText = POSLanguageFunction.GetLanguageText(27, 130, "** และส่งกลับมาที่สำนักงานใหญ่ **")
        InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintCenter, "", "", headerText, False, False, True, False, False)
        headerText = POSLanguageFunction.GetLanguageText(27, 131, "** พร้อมกับใบ Pay In สลิป **")
        InsertDataIntoPrintSessionList(SessionGlobal._printBankAccountList, PrintSession_Data.SessionLineType.LineType_PrintCenter, "", "", headerText, False, False, True, False, False)


    End Sub

#End Region

#Region "Get Account Type For Print Close Session"

    ''' <summary>
    ''' Builds the receipt account views to print at close session from program property 30, a
    ''' comma-separated list of the codes AB, A and B, matched case-insensitively. The result is
    ''' always ordered AllAccount, AccountA, AccountB, whatever the order in the property, and holds
    ''' each view at most once. For example, "b,AB" gives AllAccount then AccountB.
    ''' </summary>
    Friend Function GetPrintCloseSessionAccountType(ByVal clsVariable As ClassGlobalVariable) As ViewReceiptAccountType()
        ' Upper bound -1 makes an empty array with Length 0, so the first ReDim Preserve gives it
        ' exactly one element.
        Dim result(-1) As ViewReceiptAccountType
        If clsUtilData.POSHas2ReceiptAccount Then

            'Check Account Type Can View
            Dim programPropertyValueString As String = pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyTextValue(clsUtilData.POSProgramPropertyList, 30, "")
            If programPropertyValueString <> "" Then

                Dim PropertyValueArray() As String = Split(programPropertyValueString, ",")
                Dim accountTypeView As String
                Dim i, j As Integer
                ' Outer pass i picks the code being looked for: 0 for AB, 1 for A and 2 for B.
                ' This fixes the output order. Exit For stops the inner scan at the first match,
                ' so "A,A" adds AccountA once.
                For i = 0 To 2
                    For j = 0 To PropertyValueArray.Length - 1
                        ' Tokens are upper-cased but not trimmed, so "A, B" leaves " B" unmatched
                        ' and returns only AccountA. Unknown tokens fall through every branch and
                        ' are skipped.
                        accountTypeView = UCase(PropertyValueArray(j))

                        If accountTypeView = "AB" Then
                            If i = 0 Then
                                ' ReDim Preserve grows the array by one and keeps the earlier
                                ' entries; the new view goes in the last slot.
                                ReDim Preserve result(result.Length)
                                result(result.Length - 1) = ViewReceiptAccountType.AllAccount
                                Exit For
                            Else
                                Continue For
                            End If
                        ElseIf accountTypeView = "A" Then
                            If i = 1 Then
                                ReDim Preserve result(result.Length)
                                result(result.Length - 1) = ViewReceiptAccountType.AccountA
                                Exit For
                            Else
                                Continue For
                            End If
                        ElseIf accountTypeView = "B" Then
                            If i = 2 Then
                                ReDim Preserve result(result.Length)
                                result(result.Length - 1) = ViewReceiptAccountType.AccountB
                                Exit For
                            Else
                                Continue For
                            End If
                        End If
                    Next
                Next

            End If
        End If

        ' Two receipt accounts being off, an empty property or no matching code all end here,
        ' giving AllAccount alone.
        If result.Length = 0 Then
            ReDim result(0)
            result(0) = ViewReceiptAccountType.AllAccount
        End If

        Return result
    End Function
#End Region

#Region "Session Open Close"

    ''' <summary>
    ''' Reads program property 64 as "open,close" flags and writes them into the two ByRef
    ''' arguments. A position counts as on only when it is numeric and converts to 1, so "1,0" and
    ''' "1,x" both give True then False. An empty property clears both. With only one part, e.g.
    ''' "1", the close flag is not assigned and keeps whatever the caller passed in.
    ''' </summary>
    Friend Sub SetSessionOpenClosePropertyForInputSessionAmount(ByRef bolOpenAmountMorethanZero As Boolean, ByRef bolCloseAmountMorethanZero As Boolean)
        Dim programPropertyValueString As String = pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyTextValue(clsUtilData.POSProgramPropertyList, 64, "")
        If programPropertyValueString = "" Then
            bolOpenAmountMorethanZero = False
            bolCloseAmountMorethanZero = False
        Else
            Dim PropertyValueArray() As String = Split(programPropertyValueString, ",")
            If PropertyValueArray.Length >= 1 Then
                If IsNumeric(PropertyValueArray(0)) Then
                    ' CInt rounds numeric text, so "1.2" also converts to 1 and turns the flag on.
                    If CInt(PropertyValueArray(0)) = 1 Then
                        bolOpenAmountMorethanZero = True
                    Else
                        bolOpenAmountMorethanZero = False
                    End If
                Else
                    bolOpenAmountMorethanZero = False
                End If
            End If

            If PropertyValueArray.Length >= 2 Then
                If IsNumeric(PropertyValueArray(1)) Then
                    If CInt(PropertyValueArray(1)) = 1 Then
                        bolCloseAmountMorethanZero = True
                    Else
                        bolCloseAmountMorethanZero = False
                    End If
                Else
                    bolCloseAmountMorethanZero = False
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rejects only an amount of exactly zero, and only when the flag for that kind of session is
    ''' on; it then shows a warning and returns False. Any non-zero amount, negatives included,
    ''' returns True without a message. For example, closing with 0 while only the open flag is set
    ''' also returns True.
    ''' </summary>
    Friend Function CheckValidOpenOrCloseSessionAmount(ByVal isOpenSession As Boolean, ByVal sessionAmount As Decimal, ByVal bolOpenAmountMorethanZero As Boolean, ByVal bolCloseAmountMorethanZero As Boolean) As Boolean
        If sessionAmount = 0 Then
            Dim displayMsgText As String
            Dim isLockAmountIsZero As Boolean
            If isOpenSession And bolOpenAmountMorethanZero Then
                displayMsgText = POSLanguageFunction.GetLanguageText(29, 12, "จำนวนเงินตอนเปิดรอบการขายต้องมากกว่า 0")
                isLockAmountIsZero = True
            ElseIf isOpenSession = False And bolCloseAmountMorethanZero Then
                displayMsgText = POSLanguageFunction.GetLanguageText(29, 13, "จำนวนเงินตอนปิดรอบการขายต้องมากกว่า 0")
                isLockAmountIsZero = True
            Else
                displayMsgText = ""
                isLockAmountIsZero = False
            End If

            If isLockAmountIsZero Then
                POSFrontAuthorizeAndMessage.MessageDialog(displayMsgText, POSLanguageFunction.GetLanguageText(31, 6, "เกิดข้อผิดพลาด"), MessageBoxIcon.Warning)
                Return False
            End If

        End If

        Return True
    End Function
#End Region

#Region "Print Session Or Shift And Salesperson Code Not Print"
    ''' <summary>
    ''' Decides from program property 1 whether staff codes are left off session prints. The value
    ''' is split on "|" when it contains one, otherwise on ",". The result is True only when
    ''' GetPropertyValueFromArray returns 1 for the arguments 1 and 0. An empty property returns
    ''' False without splitting.
    ''' </summary>
    Friend Function IsSessionNotPrintStaffCode() As Boolean

        Dim propertyValue As String = pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyTextValue(clsUtilData.POSProgramPropertyList, 1, "")

        If propertyValue = "" Then
            Return False
        End If

        Dim propertyValueList() As String
        If InStr(propertyValue, "|") > 0 Then
            propertyValueList = Split(propertyValue, "|")
        Else
            propertyValueList = Split(propertyValue, ",")
        End If

        Dim isNotPrintStaffCodeInt As Integer

        isNotPrintStaffCodeInt = pRoMiSeProgramProperty.ProgramPropertyFunction.GetPropertyValueFromArray(propertyValueList, 1, 0)


        If isNotPrintStaffCodeInt = 1 Then
            Return True
        Else
            Return False
        End If


    End Function
#End Region

#Region "Recalculate Price after clone transaction"
    ''' <summary>
    ''' Recomputes clone-receipt figures for one session date and shop and writes them into the
    ''' end-of-day record. It does nothing unless clone transactions are enabled and
    ''' SessionEndDayDetail has the CloneTotalReceipt column, so databases without that column are
    ''' left untouched.
    ''' </summary>
    Friend Sub CalculateDiffAmountFromCloneTransaction(ByVal clsVarible As ClassGlobalVariable, ByVal sessionDate As Date, ByVal shopID As Integer)
        If clsUtilData.POSCloneTransactionType = CloneTransactionType.None Then Exit Sub
        If Not POSDBSQLFront.POSUtilSQL.IsFieldNameExist(clsVarible.POSDBUtil, clsVarible.POSConn, "SessionEndDayDetail", "CloneTotalReceipt") Then Exit Sub


        ' The date is formatted once for MySQL, and the same string is used for both the query and
        ' the update.
        Dim sessionDateFormat As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(sessionDate)
        Dim CloneTotalReceipt As Integer
        Dim CloneTotalPayPrice As Decimal
        Dim DiffPriceFromClone As Decimal

        Dim DT As DataTable = POSSessionSQL.GetTotalCloneAndDiffAmountReceipt(clsVarible.POSDBUtil, clsVarible.POSConn, sessionDateFormat, shopID, Session_Data.SessionType.ChangeBackAccount)
        ' With no row returned, the three values stay zero, and the update below still runs and
        ' writes those zeros.
        If DT.Rows.Count = 0 Then
            CloneTotalReceipt = 0
            CloneTotalPayPrice = 0
            DiffPriceFromClone = 0
        Else
            ' DBNull values are replaced with 0 in the in-memory row before reading, so the
            ' assignments and the subtraction below never see DBNull.
            If IsDBNull(DT.Rows(0).Item("CloneTotalPayPrice")) Then
                DT.Rows(0).Item("CloneTotalPayPrice") = 0
            End If

            If IsDBNull(DT.Rows(0).Item("CloneTotalReceipt")) Then
                DT.Rows(0).Item("CloneTotalReceipt") = 0
            End If

            If IsDBNull(DT.Rows(0).Item("OriginalPayPrice")) Then
                DT.Rows(0).Item("OriginalPayPrice") = 0
            End If


            CloneTotalReceipt = DT.Rows(0).Item("CloneTotalReceipt")
            CloneTotalPayPrice = DT.Rows(0).Item("CloneTotalPayPrice")


            ' The difference is the original pay total minus the clone pay total. For example,
            ' 10,000 original and 7,500 cloned gives 2,500. A NULL original counts as 0 and gives
            ' a negative difference.
            DiffPriceFromClone = DT.Rows(0).Item("OriginalPayPrice") - CloneTotalPayPrice


        End If


        POSSessionSQL.UpdateCloneReceiptPriceInSessionEndDay(clsVarible.POSDBUtil, clsVarible.POSConn, sessionDateFormat, shopID, _
                                                             CloneTotalReceipt, CloneTotalPayPrice, DiffPriceFromClone)
    End Sub

#End Region


End Module

#Region "Enum"
    Public Enum DisplaySaleAndStockOnlyType
        DisplaySaleAndStockOnly = 0
        CombineSaleAndStockOnlyTransaction = 1
        OnlySaleTransaction = 2
        OnlyStockOnlyTransaction = 3
    End Enum

    ''' <summary>
    ''' GetPrintCloseSessionAccountType returns these in their numeric order, AllAccount first, and
    ''' falls back to AllAccount alone.
    ''' </summary>
    Public Enum ViewReceiptAccountType
        AllAccount = 0
        AccountA = 1
        AccountB = 2
    End Enum

#End Region
