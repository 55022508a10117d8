' Builds the header, footer and an incomplete-data note for a printed session summary, adding
' formatted lines to the module-level _printSessionList through InsertDataIntoPrintSessionList.
' All three methods read module-level tables (dtSessionDetail, dtSessionTerminalEndDay,
' dtSessionMaxMinReceiptNumber) and clsUtilData settings, which must already be loaded before they
' run. The header method also queries the database for header text, another terminal's
' registration number and the server time. In every method, AllSessionInOneDay and EndDay share
' one layout and every other DisplaySessionType value takes the shift layout. Label text comes
' from GetLanguageText by numeric group and id.
Imports System.Data.SqlClient
Imports POSTypeClass.POSTypeClassModule
Imports POSTypeClass.PromotionTypeClass
Imports POSSessionModule.SessionGlobal
Imports POSRedeemPoint.RedeemPointModuleVariable
Imports FrontUtil
Imports POSDBSQLFront.POSUtilSQL
Imports pRoMiSeUtil
Imports pRoMiSeProgramProperty.ProgramPropertyFunction

Partial Module SessionModule

    ''' <summary>
    ''' Builds the header block in up to four parts: configured header text, a centred title with
    ''' dates, shop and terminal, the Print By and Print Date lines, and the receipt-number ranges.
    ''' The last two parts depend on program properties. dtSessionDetail must hold at least one row,
    ''' because Rows(0) is read on both paths without a check.
    ''' </summary>
    Private Sub InsertSessionHeaderAndReceiptNumberIntoList(ByVal clsVariable As ClassGlobalVariable, _
                                                            ByVal viewByStaff As POSTypeClass.Data_StaffDetail, _
                                                            ByVal sessionStaff As POSTypeClass.Data_StaffDetail, _
                                                            ByVal viewReceiptAccount As ViewReceiptAccountType, _
                                                            ByVal displayType As DisplaySessionType, _
                                                            ByVal saleStockOnlyType As DisplaySaleAndStockOnlyType, _
                                                            ByVal isDisplayOnlySpecificPayType As Boolean)
        Dim i As Integer
        Dim printDateTime As Date
        Dim strTemp As String
        Dim strTemp1 As String
        Dim dt As DataTable

        ' The header rows are fetched with type 8 for day-level displays and type 9 for shift
        ' displays. The footer method uses 28 and 29 the same way.
        Select Case displayType
            Case DisplaySessionType.AllSessionInOneDay, DisplaySessionType.EndDay
                dt = GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 8)
            Case Else   'ShopSession
                dt = GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 9)
        End Select

        If dt.Rows.Count > 0 Then
            For i = 0 To dt.Rows.Count - 1
                ' DBNull text is replaced with an empty string in the table itself, so that CStr
                ' below does not fail on a null line. A null row still prints as an empty centred
                ' line.
                If IsDBNull(dt.Rows(i)("TextInLine")) Then dt.Rows(i)("TextInLine") = ""
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                    "", "", CStr(dt.Rows(i)("TextInLine")), False, False, True, False, False)
            Next
            ' The blank separator is added only when at least one configured header line exists.
            ' With no header rows, the title starts the list directly.
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, _
                                                "", "", "", False, False, True, False, False)
        End If

        ' The title is chosen as follows. AllSessionInOneDay first checks saleStockOnlyType, and
        ' only its Else case looks at the pay-type flag and the account. EndDay ignores
        ' saleStockOnlyType. For example, AllSessionInOneDay with an unmatched saleStockOnlyType,
        ' isDisplayOnlySpecificPayType False and AccountB gives text 27/138 plus a trailing space.
        ' The three consolidate titles get no trailing space.
        Select Case displayType
            Case DisplaySessionType.AllSessionInOneDay, DisplaySessionType.EndDay
                If displayType = DisplaySessionType.AllSessionInOneDay Then
                    Select Case saleStockOnlyType
                        Case DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction
                            strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(28, 14, "Consolidate Sale & Non Sale")
                        Case DisplaySaleAndStockOnlyType.OnlySaleTransaction
                            strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(28, 15, "Consolidate Sale")
                        Case DisplaySaleAndStockOnlyType.OnlyStockOnlyTransaction
                            strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(28, 16, "Consolidate Non Sale")
                        Case Else
                            If Not isDisplayOnlySpecificPayType Then
                                Select Case viewReceiptAccount
                                    Case ViewReceiptAccountType.AccountA
                                        strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 137, "สรุปการขายประจำวัน") & " " ' "สรุปการขายบัญชี A "
                                    Case ViewReceiptAccountType.AccountB
                                        strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 138, "สรุปการขายประจำวัน") & " "  ' "สรุปการขายบัญชี B "
                                    Case Else
                                        strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 94, "สรุปการขายประจำวัน") & " "    'End Day
                                End Select
                            Else
                                strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 159, "สรุปยอดการขายประจำวัน") & " "    'ยอดขายแต่ละประเภทการชำระ
                            End If
                    End Select
                Else
                    If Not isDisplayOnlySpecificPayType Then
                        Select Case viewReceiptAccount
                            Case ViewReceiptAccountType.AccountA
                                strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 95, "End Day") & " "    'End Day
                            Case ViewReceiptAccountType.AccountB
                                strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 141, "End Day") & " "    'End Day
                            Case Else
                                strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 142, "End Day") & " "    'End Day
                        End Select
                    Else
                        strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 160, "End Day Sale") & " "    'End Day Sale
                    End If
                End If

                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                    "", "", strTemp, False, False, True, False, False)
                ' The date line covers the first and last rows of dtSessionDetail. If their
                ' SessionDate values differ, the line reads "first - last"; otherwise it shows one
                ' date. The result therefore depends on the row order the loader gives the table.
                strTemp = pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtSessionDetail.Rows(0)("SessionDate")), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
                If dtSessionDetail.Rows(0)("SessionDate") <> dtSessionDetail.Rows(dtSessionDetail.Rows.Count - 1)("SessionDate") Then
                    '=========================
                    'Terminal EndDay
                    '=========================
                    strTemp = strTemp & " - " & pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtSessionDetail.Rows(dtSessionDetail.Rows.Count - 1)("SessionDate")), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
                End If

                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                    "", "", strTemp, False, False, True, False, False)

                ' The shop name always comes from the first session row, even when the rows span
                ' several dates.
                strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 96, "ของร้าน") & dtSessionDetail.Rows(0)("ProductLevelName")    'ของร้าน
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                    "", "", strTemp, False, False, True, False, False)

                ' The terminal line is printed only with per-terminal databases and no terminal
                ' end-day rows. InsertNoteForNotEndDayInTerminalEndDayIntoList runs only in the
                ' opposite case (rows present), so on a per-terminal day display at most one of
                ' the two appears.
                If clsUtilData.POSUseDatabaseForEachTerminal And dtSessionTerminalEndDay.Rows.Count = 0 Then
                    ' ถ้าใช้ database แยก และ ไม่ต้อง endday รวมหลายเครื่อง จะแสดง registration number ของเครื่องแม่ข่าย
                    If IsDBNull(clsUtilData.POSComputerProperty("RegistrationNumber")) Then clsUtilData.POSComputerProperty("RegistrationNumber") = ""
                    ' An empty registration number falls back to ComputerName, so this path always
                    ' prints a terminal line.
                    If clsUtilData.POSComputerProperty("RegistrationNumber") <> "" Then
                        strTemp = CStr(clsUtilData.POSComputerProperty("RegistrationNumber"))
                    Else
                        strTemp = CStr(clsUtilData.POSComputerProperty("ComputerName"))
                    End If
                    strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 98, "ของเครื่อง") & " " & strTemp   'ของเครื่อง
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                    "", "", strTemp, False, False, True, False, False)
                End If

            ' This is the shift layout: a title chosen by account, the session date, the terminal,
            ' the open-to-close time range, the staff member and the shop.
            Case Else
                Select Case viewReceiptAccount
                    Case ViewReceiptAccountType.AccountA
                        strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 139, "Shift Close") & " "    'Shift Close
                    Case ViewReceiptAccountType.AccountB
                        strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 140, "Shift Close") & " "    'Shift Close
                    Case Else
                        strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 97, "Shift Close") & " "    'Shift Close
                End Select

                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                    "", "", strTemp, False, False, True, False, False)

                strTemp = pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtSessionDetail.Rows(0)("SessionDate")), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                    "", "", strTemp, False, False, True, False, False)

                ' For a session opened on this computer, the local registration number is used.
                ' Unlike the day path, there is no ComputerName fallback, so the line is skipped
                ' when the value is null or empty.
                If dtSessionDetail.Rows(0)("ComputerID") = clsUtilData.POSComputerID Then
                    'ของเครื่อง
                    If Not IsDBNull(clsUtilData.POSComputerProperty("RegistrationNumber")) Then
                        If clsUtilData.POSComputerProperty("RegistrationNumber") <> "" Then
                            strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 98, "ของเครื่อง") & " " & clsUtilData.POSComputerProperty("RegistrationNumber")   'ของเครื่อง
                            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                                "", "", strTemp, False, False, True, False, False)
                        End If
                    End If
                Else
                    'ของเครื่อง
                    strTemp1 = POSSessionSQL.GetComputerRegistrationNumber(clsVariable.POSDBUtil, clsVariable.POSConn, CInt(dtSessionDetail.Rows(0)("ComputerID")))
                    ' For a session from another computer, the registration number is looked up by
                    ' the session's ComputerID. An empty result skips the terminal line.
                    If strTemp1 <> "" Then
                        strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 98, "ของเครื่อง") & " " & strTemp1   'ของเครื่อง
                        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                            "", "", strTemp, False, False, True, False, False)
                    End If
                End If

                strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 99, "ระหว่างเวลา") & " " & pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtSessionDetail.Rows(0)("OpenSessionDateTime")), clsUtilData.StringFormat_Time, clsUtilData.CurrentCultureString)  'ระหว่างเวลา
                ' A session that is still open has a null CloseSessionDateTime, so the range ends
                ' at the local clock (Now). The Print Date further down uses server time instead,
                ' so the two can differ.
                If Not IsDBNull(dtSessionDetail.Rows(0)("CloseSessionDateTime")) Then
                    'ถึง
                    strTemp = strTemp & " " & FrontUtil.POSLanguageFunction.GetLanguageText(27, 62, "ถึง") & " " & pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtSessionDetail.Rows(0)("CloseSessionDateTime")), clsUtilData.StringFormat_Time, clsUtilData.CurrentCultureString)   'ถึง
                Else
                    'ถึง
                    strTemp = strTemp & " " & FrontUtil.POSLanguageFunction.GetLanguageText(27, 62, "ถึง") & " " & pRoMiSeUtil.FormatDateTimeForDisplay(Now, clsUtilData.StringFormat_Time, clsUtilData.CurrentCultureString)   'ถึง
                End If

                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                    "", "", strTemp, False, False, True, False, False)

                'ของคุณ
                strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 100, "ของคุณ") & sessionStaff.szStaffFirstName  'ของคุณ
                ' Here the staff code goes in parentheses after the name, controlled by
                ' IsSessionNotPrintStaffCode(). The Print By lines below use
                ' bolNotPrintStaffCodeInSession and put the code first, so the two switches are
                ' independent.
                If Not IsSessionNotPrintStaffCode() Then strTemp = strTemp & " (" & sessionStaff.szStaffCode & ")"
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                    "", "", strTemp, False, False, True, False, False)

                'ของร้าน
                strTemp = FrontUtil.POSLanguageFunction.GetLanguageText(27, 96, "ของร้าน") & dtSessionDetail.Rows(0)("ProductLevelName")   'ของร้าน
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                    "", "", strTemp, False, False, True, False, False)
        End Select


        ' The whole Print By, Print Date and receipt-number block, including its closing blank
        ' line, is added only when program property 77 reads 0. Property 74 then picks the staff
        ' shown. When it equals SESSIONFORM_NOTPRINTREPORT, the session staff is shown and no
        ' Print Date is added. Any other value shows viewByStaff and adds a Print Date.
        If GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 77, 0) = 0 Then
            If GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 74, 0) = SESSIONFORM_NOTPRINTREPORT Then
                'Print By
                If Not bolNotPrintStaffCodeInSession Then
                    ' Both Print By branches use the "code name" order and the same language
                    ' label. Only the source staff differs: sessionStaff here, viewByStaff in the
                    ' Else branch.
                    strTemp = sessionStaff.szStaffCode & " " & sessionStaff.szStaffFirstName     'ชื่อคนเปิดการขาย
                Else
                    strTemp = sessionStaff.szStaffFirstName     'ชื่อคนเปิดการขาย
                End If
                strTemp1 = FrontUtil.POSLanguageFunction.GetLanguageText(27, 101, "Print By    :") & " " & strTemp    'Print By     :
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, _
                                                    strTemp1, "", "", False, False)
            Else
                'Print By
                If Not bolNotPrintStaffCodeInSession Then
                    strTemp = viewByStaff.szStaffCode & " " & viewByStaff.szStaffFirstName     'ชื่อคนปิดการขาย
                Else
                    strTemp = viewByStaff.szStaffFirstName     'ชื่อคนปิดการขาย
                End If
                strTemp1 = FrontUtil.POSLanguageFunction.GetLanguageText(27, 101, "Print By    :") & " " & strTemp    'Print By     :
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, _
                                                    strTemp1, "", "", False, False)

                'Print Date
                printDateTime = GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
                ' The print timestamp comes from the server via GetServerCurrentDateTime, not the
                ' local clock, and is formatted with StringFormat_PrintReceiptDateTime.
                strTemp1 = FrontUtil.POSLanguageFunction.GetLanguageText(27, 102, "Print Date :") & " " & pRoMiSeUtil.FormatDateTimeForDisplay(printDateTime, clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString)  'Print Date  :
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strTemp1, "", "", False, False)
            End If

            'Receipt No.
            If dtSessionMaxMinReceiptNumber.Rows.Count > 0 Then

                ' The label is added once, followed by two lines per row of
                ' dtSessionMaxMinReceiptNumber. For example, two rows give one label line and four
                ' range lines.
                strTemp1 = FrontUtil.POSLanguageFunction.GetLanguageText(27, 103, "Receipt No. :") & " " 'Receipt No.  :
                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strTemp1, "", "", True, False)
                For i = 0 To dtSessionMaxMinReceiptNumber.Rows.Count - 1

                    ' Null DocumentTypeHeader, MinReceiptID and MaxReceiptID are defaulted to ""
                    ' and 0 in the table itself. ReceiptYear and ReceiptMonth get no default, so a
                    ' null in either makes CInt throw.
                    If IsDBNull(dtSessionMaxMinReceiptNumber.Rows(i)("DocumentTypeHeader")) Then dtSessionMaxMinReceiptNumber.Rows(i)("DocumentTypeHeader") = ""
                    If IsDBNull(dtSessionMaxMinReceiptNumber.Rows(i)("MinReceiptID")) Then dtSessionMaxMinReceiptNumber.Rows(i)("MinReceiptID") = 0
                    If IsDBNull(dtSessionMaxMinReceiptNumber.Rows(i)("MaxReceiptID")) Then dtSessionMaxMinReceiptNumber.Rows(i)("MaxReceiptID") = 0

                    'Min Number
                    strTemp1 = " " & pRoMiSeUtil.GetReceiptHeader(CStr(dtSessionMaxMinReceiptNumber.Rows(i)("DocumentTypeHeader")), clsUtilData.POSResetReceiptType, CInt(dtSessionMaxMinReceiptNumber.Rows(i)("ReceiptYear")), CInt(dtSessionMaxMinReceiptNumber.Rows(i)("ReceiptMonth")), CStr(dtSessionMaxMinReceiptNumber.Rows(i)("MinReceiptID"))) & " - "
                    ' GetReceiptHeader builds each number from the document header, the reset
                    ' type, the year, the month and the id. The min entry ends with " - " so that
                    ' it reads before the max entry on the next line.
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strTemp1, "", "", False, False)

                    'Max Number
                    strTemp1 = " " & pRoMiSeUtil.GetReceiptHeader(CStr(dtSessionMaxMinReceiptNumber.Rows(i)("DocumentTypeHeader")), clsUtilData.POSResetReceiptType, CInt(dtSessionMaxMinReceiptNumber.Rows(i)("ReceiptYear")), CInt(dtSessionMaxMinReceiptNumber.Rows(i)("ReceiptMonth")), CStr(dtSessionMaxMinReceiptNumber.Rows(i)("MaxReceiptID")))
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, strTemp1, "", "", False, False)
                Next
            End If

            ' This blank line closes the receipt block and is skipped together with it when
            ' property 77 is not 0.
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, _
                                                "", "", "", False, False)
        End If
    End Sub

    ''' <summary>
    ''' Adds the configured footer text as centred lines, type 28 for day displays and 29 for shift
    ''' displays. An empty table adds nothing because the loop runs zero times. No blank separator
    ''' is added, unlike the header.
    ''' </summary>
    Private Sub InsertSessionFooterIntoList(ByVal clsVariable As ClassGlobalVariable, _
                                            ByVal displayType As DisplaySessionType)

        Dim i As Integer
        Dim dt As DataTable

        Select Case displayType
            Case DisplaySessionType.AllSessionInOneDay, DisplaySessionType.EndDay
                dt = GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 28)
            Case Else     'ShopSession
                dt = GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 29)
        End Select

        For i = 0 To dt.Rows.Count - 1
            ' DBNull text is replaced with an empty string in place, matching the header loop, so
            ' that CStr never sees a null.
            If IsDBNull(dt.Rows(i)("TextInLine")) Then dt.Rows(i)("TextInLine") = ""
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, _
                                                "", "", CStr(dt.Rows(i)("TextInLine")), False, False, True, False, False)
        Next
    End Sub

    ''' <summary>
    ''' Adds a warning when some terminals in a multi-terminal end day have not finished. It applies
    ''' only to day-level displays that use per-terminal databases and have terminal end-day rows.
    ''' </summary>
    Private Sub InsertNoteForNotEndDayInTerminalEndDayIntoList(ByVal clsVariable As ClassGlobalVariable, _
                                                               ByVal displayType As DisplaySessionType)

        Dim i As Integer
        Dim strArr() As String = {}
        Dim strTemp As String

        ' Both guards must pass. A shared database, or an empty dtSessionTerminalEndDay, ends the
        ' method before anything is added.
        If Not clsUtilData.POSUseDatabaseForEachTerminal Then Exit Sub
        If dtSessionTerminalEndDay.Rows.Count = 0 Then Exit Sub

        Select Case displayType
            Case DisplaySessionType.AllSessionInOneDay, DisplaySessionType.EndDay
                For i = 0 To dtSessionTerminalEndDay.Rows.Count - 1
                    If dtSessionTerminalEndDay.Rows(i)("IsEndDay") = 0 Then
                        ' Each terminal with IsEndDay = 0 grows the array by one slot through
                        ' ReDim Preserve, starting from the empty array declared above. The
                        ' collected names are not printed; only whether the array is non-empty
                        ' decides if the note appears.
                        ReDim Preserve strArr(strArr.Length)
                        strArr(strArr.Length - 1) = CStr(dtSessionTerminalEndDay.Rows(i)("ComputerName"))
                    End If
                Next

                If strArr.Length > 0 Then

                    ' An empty line with its own flag pattern goes before the two warning lines.
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, _
                                                       "", "", "", False, False, False, True, False)

                    strTemp = "ข้อมูลอาจมีการเปลี่ยนแปลงได้"
                    ' The warning text is written inline and not looked up through
                    ' GetLanguageText, so it prints the same whatever language is configured.
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, _
                                                       strTemp, "", "", True, True, False, False, False)

                    strTemp = "เนื่องจากข้อมูลจากเครื่องบางเครื่องยังส่งมาไม่ครบ"
                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, _
                                                       strTemp, "", "", True, True, False, False, False)

                End If

            ' Shift displays never get this note.
            Case Else

        End Select

    End Sub

End Module
