' Shows and prints the summary of a till session or business day, and builds and prints the slip
' for the opening drawer amount. The display routine writes a header from the module's session
' data tables (dtSessionDetail, dtSummarySession and others), which must already be loaded. It
' then copies the prepared lines in _printSessionList, and _printBankAccountList when the shop has
' that feature, into a three-column list view. PrepareSessionListForOpenSessionAmount refills
' _printSessionList with slip lines. The pdocSession PrintPage handler draws whichever list
' IsPrintBankAccountInfo selects, using the printer name, width, margin and font that
' SetPrintSessionFromWindowsPrinter stores, so that setup has to run before a page is printed.
Imports ExtendedDotNET.Controls
Imports System.Drawing.Printing
Imports FrontUtil
Imports pRoMiSeProgramProperty
Imports POSDBSQLFront
Imports pRoMiSeUtil
Imports PrintUtilNET.PritUtilNET
Imports POSOPOSPrintUtil.ClassOPOSPrint
Imports POSTypeClass
Imports COPTRLib
Imports POSMySQL
Imports POSFrontReport
Imports POSRedeemPoint
Imports POSManagePTTFeature

Partial Module SessionModule

#Region "Public Enum"

#End Region

#Region "Public global variable"
#End Region

#Region "Display Data"

    ''' <summary>
    ''' Clears the list view and header label, then checks whether there is anything to show. It
    ''' builds a multi-line header whose content depends on displayType, then appends every
    ''' non-header entry of the prepared print lists in order. A session with no data can leave
    ''' early, so the prepared lines are not shown in that case.
    ''' </summary>
    Public Sub DisplaySummarySessionFromSessionArrayListIntoListView(ByVal clsVariable As ClassGlobalVariable, _
     ByVal lblSessionHeader As Label, _
     ByVal lvwSessionDetail As ListView, _
     ByVal sessionStaff As Data_StaffDetail, ByVal viewReceiptAccount As ViewReceiptAccountType, _
     ByVal displayType As SessionGlobal.DisplaySessionType, _
     ByVal saleAndStockOnlyType As DisplaySaleAndStockOnlyType, ByVal isDisplaySpecificPayType As Boolean)

        Dim i As Integer
        Dim pSession As PrintSession_Data
        Dim sessionForm As Integer
        Dim szHeader As String
        Dim szLeft As String
        Dim szRight As String

        Dim szComputerRegis As String

        Dim isHasOtherPayTypeAmount As Boolean

        ' The form decides whether the empty-data check below applies: for
        ' ComputerSwitch.eComputerTerminal.Session_CompleteSession the check is skipped and the
        ' header is always built.
        sessionForm = SessionFormForDisplay(clsVariable, displayType)

        lvwSessionDetail.Items.Clear()

        lblSessionHeader.Text = ""

        ' Checking Rows.Count first avoids reading Rows(0) on an empty table; a first row with
        ' RecordCount 0 also counts as no other pay-type amount.
        If dtSummarySessionOther.Rows.Count = 0 Then
            isHasOtherPayTypeAmount = False
        ElseIf dtSummarySessionOther.Rows(0)("RecordCount") = 0 Then
            isHasOtherPayTypeAmount = False
        Else
            isHasOtherPayTypeAmount = True
        End If

        Select Case sessionForm
            Case ComputerSwitch.eComputerTerminal.Session_CompleteSession
            Case Else
                ' The early exit happens only when all three sources are empty: no summary rows,
                ' no other pay-type records and no cash-out rows.
                If dtSummarySession.Rows.Count = 0 And isHasOtherPayTypeAmount = False And dtSessionCashOut.Rows.Count = 0 Then
                    Select Case displayType
                        ' For day-level views only the no-sale header is shown, and the list view
                        ' stays empty.
                        Case SessionGlobal.DisplaySessionType.EndDay, SessionGlobal.DisplaySessionType.AllSessionInOneDay
                            szHeader = "     " & POSLanguageFunction.GetLanguageText(27, 108, "ยังไม่มีการขายในวันนี้")
                            lblSessionHeader.Text = szHeader
                            Exit Sub
                        Case Else
                            szHeader = "     " & POSLanguageFunction.GetLanguageText(27, 109, "ยังไม่มีการขายในรอบนี้") ' Not yet have sale in this session
                            lblSessionHeader.Text = szHeader

                            ' For a single session with no sales, the opening drawer amount is
                            ' still listed, but only if it is greater than zero; zero leaves the
                            ' list empty.
                            If dtSessionDetail.Rows.Count > 0 Then
                                If dtSessionDetail.Rows(0).Item("OpenSessionAmount") > 0 Then
                                    szLeft = POSLanguageFunction.GetLanguageText(27, 110, "เงินเริ่มต้นตอนเปิดรอบ")
                                    szRight = Format(dtSessionDetail.Rows(0).Item("OpenSessionAmount"), clsUtilData.StringFormat_Price)
                                    InsertSessionDataIntoListView(lvwSessionDetail, szLeft, "", szRight)
                                End If
                            End If
                            Exit Sub
                    End Select
                End If
        End Select

        ' The header text is chosen here. EndDay and AllSessionInOneDay get a day-level title and
        ' can show a date range, while every other type gets a session-level title, terminal,
        ' staff and time range.
        Select Case displayType
            Case SessionGlobal.DisplaySessionType.EndDay, SessionGlobal.DisplaySessionType.AllSessionInOneDay
                ' When isDisplaySpecificPayType is True, the single text 27/159 is used and
                ' saleAndStockOnlyType and viewReceiptAccount are ignored.
                If isDisplaySpecificPayType = False Then
                    Select Case saleAndStockOnlyType
                        Case DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction
                            szHeader = POSLanguageFunction.GetLanguageText(28, 14, "Consolidate Report : Sale and Non Sale") & " " 'สรุปยอดการขาย และ ไม่ใช่การขาย ตอน End Day : "

                        Case DisplaySaleAndStockOnlyType.OnlySaleTransaction
                            szHeader = POSLanguageFunction.GetLanguageText(28, 15, "Consolidate Report : Sale") & " " 'สรุปยอดการขาย ตอน End Day : "

                        Case DisplaySaleAndStockOnlyType.OnlyStockOnlyTransaction
                            szHeader = POSLanguageFunction.GetLanguageText(28, 16, "Consolidate Report : Non Sale") & " " 'สรุปยอดการรับเข้าจ่ายออก ตอน End Day : "

                        Case Else
                            ' Account A and B pick text IDs 137 and 138, and any other account
                            ' value falls back to 94; the same mapping is repeated in the session
                            ' branches below.
                            Select Case viewReceiptAccount
                                Case ViewReceiptAccountType.AccountA
                                    szHeader = POSLanguageFunction.GetLanguageText(27, 137, "สรุปการขายประจำวัน") & " " 'End Day + account 1
                                Case ViewReceiptAccountType.AccountB
                                    szHeader = POSLanguageFunction.GetLanguageText(27, 138, "สรุปการขายประจำวัน") & " " 'End Day + account 2

                                Case Else
                                    szHeader = POSLanguageFunction.GetLanguageText(27, 94, "สรุปการขายประจำวัน") & " " 'สรุปการขายประจำวัน
                            End Select
                    End Select
                Else
                    szHeader = POSLanguageFunction.GetLanguageText(27, 159, "สรุปยอดการขายประจำวัน") & " " 'สรุปยอดการขายประจำวัน
                End If

                ' From here on, dtSessionDetail must hold at least one row, because Rows(0) is
                ' read without a check.
                szHeader = szHeader & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtSessionDetail.Rows(0).Item("SessionDate")), StringFormat_Date, CurrentCultureString)

                ' When the first and last rows carry different SessionDate values, the header
                ' becomes a range; with rows dated on two different days it reads "first - last",
                ' and with one date only the first is shown.
                If dtSessionDetail.Rows(0)("SessionDate") <> dtSessionDetail.Rows(dtSessionDetail.Rows.Count - 1)("SessionDate") Then
                    szHeader = szHeader & " - " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtSessionDetail.Rows(dtSessionDetail.Rows.Count - 1).Item("SessionDate")), StringFormat_Date, CurrentCultureString)
                End If

                szHeader = szHeader & vbLf & POSLanguageFunction.GetLanguageText(27, 96, "ของร้าน") & dtSessionDetail.Rows(0)("ProductLevelName")

                ' The terminal name is appended only when each terminal uses its own database and
                ' dtSessionTerminalEndDay has no rows.
                If clsUtilData.POSUseDatabaseForEachTerminal = True Then
                    If dtSessionTerminalEndDay.Rows.Count = 0 Then
                        ' A DBNull registration number is overwritten with "" in the shared
                        ' POSComputerProperty row, so later readers of that property see "" too.
                        If IsDBNull(clsUtilData.POSComputerProperty("RegistrationNumber")) = True Then
                            clsUtilData.POSComputerProperty("RegistrationNumber") = ""
                        End If

                        ' An empty registration number falls back to the computer name, so the
                        ' terminal part of the header is never blank here.
                        If clsUtilData.POSComputerProperty("RegistrationNumber") <> "" Then
                            szComputerRegis = clsUtilData.POSComputerProperty("RegistrationNumber")
                        Else
                            szComputerRegis = clsUtilData.POSComputerProperty("ComputerName")
                        End If

                        szHeader = szHeader & " : " & POSLanguageFunction.GetLanguageText(27, 98, "ของเครื่อง") & " " & szComputerRegis 'End Day this terminal
                    End If
                End If

            Case Else
                Select Case displayType
                    Case SessionGlobal.DisplaySessionType.CompleteSession
                        Select Case viewReceiptAccount
                            Case ViewReceiptAccountType.AccountA
                                szHeader = POSLanguageFunction.GetLanguageText(27, 137, "สรุปการขายประจำวัน") & " " 'End Day + account 1
                            Case ViewReceiptAccountType.AccountB
                                szHeader = POSLanguageFunction.GetLanguageText(27, 138, "สรุปการขายประจำวัน") & " " 'End Day + account 2

                            Case Else
                                szHeader = POSLanguageFunction.GetLanguageText(27, 94, "สรุปการขายประจำวัน") & " " 'สรุปการขายประจำวัน
                        End Select

                        ' Session-level headers use only the first row's SessionDate; no date
                        ' range is built for them.
                        szHeader = szHeader & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtSessionDetail.Rows(0).Item("SessionDate")), StringFormat_Date, CurrentCultureString)
                    Case Else
                        Select Case viewReceiptAccount
                            Case ViewReceiptAccountType.AccountA
                                szHeader = POSLanguageFunction.GetLanguageText(27, 137, "สรุปการขายประจำวัน") & " "  'End Day + account 1

                            Case ViewReceiptAccountType.AccountB
                                szHeader = POSLanguageFunction.GetLanguageText(27, 138, "สรุปการขายประจำวัน") & " " 'End Day + account 2

                            Case Else
                                szHeader = POSLanguageFunction.GetLanguageText(27, 94, "สรุปการขายประจำวัน") & " "  'สรุปการขายประจำวัน
                        End Select

                        szHeader = szHeader & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtSessionDetail.Rows(0).Item("SessionDate")), StringFormat_Date, CurrentCultureString)
                End Select

                ' For the session's own computer the registration number comes from the in-memory
                ' property and is skipped if DBNull or empty. For another computer it is looked up
                ' through POSSessionSQL, and an empty result adds no terminal line.
                If dtSessionDetail.Rows(0)("ComputerID") = clsUtilData.POSComputerID Then
                    If IsDBNull(clsUtilData.POSComputerProperty("RegistrationNumber")) = False Then 'not empty
                        If clsUtilData.POSComputerProperty("RegistrationNumber") <> "" Then
                            szHeader = szHeader & vbLf & POSLanguageFunction.GetLanguageText(27, 98, "ของเครื่อง") & " " & clsUtilData.POSComputerProperty("RegistrationNumber")
                        End If
                    End If
                Else
                    szComputerRegis = POSSessionSQL.GetComputerRegistrationNumber(clsVariable.POSDBUtil, clsVariable.POSConn, CInt(dtSessionDetail.Rows(0).Item("ComputerID")))
                    If szComputerRegis <> "" Then
                        szHeader = szHeader & vbLf & POSLanguageFunction.GetLanguageText(27, 98, "ของเครื่อง") & " " & szComputerRegis
                    End If
                End If

                ' The staff line appears only when a first name is present. The staff code is
                ' shown in parentheses unless bolNotPrintStaffCodeInSession is set, and the shop
                ' name follows on the same line. Without staff, the shop name gets its own line.
                If sessionStaff.szStaffFirstName <> "" Then
                    szHeader = szHeader & vbLf & POSLanguageFunction.GetLanguageText(27, 100, "ของคุณ")
                    If Not bolNotPrintStaffCodeInSession Then
                        szHeader = szHeader & " (" & sessionStaff.szStaffCode & ") "
                    Else
                        szHeader = szHeader & " "
                    End If
                    szHeader = szHeader & POSLanguageFunction.GetLanguageText(27, 96, "ของร้าน") & dtSessionDetail.Rows(0)("ProductLevelName")
                Else
                    szHeader = szHeader & vbLf & POSLanguageFunction.GetLanguageText(27, 96, "ของร้าน") & dtSessionDetail.Rows(0)("ProductLevelName")
                End If
                ' The open-to-close time range is added only once the session has a close time;
                ' OpenSessionDateTime is then read without a DBNull check.
                If Not IsDBNull(dtSessionDetail.Rows(0)("CloseSessionDateTime")) Then
                    szHeader = szHeader & vbLf & POSLanguageFunction.GetLanguageText(27, 99, "ระหว่างเวลา ") & _
                    pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtSessionDetail.Rows(0).Item("OpenSessionDateTime")), StringFormat_Time, CurrentCultureString) _
                    & " " & POSLanguageFunction.GetLanguageText(27, 62, "ถึง") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtSessionDetail.Rows(0).Item("CloseSessionDateTime")), StringFormat_Time, CurrentCultureString)
                End If

        End Select

        lblSessionHeader.Text = szHeader


        ' Entries flagged IsHeader are skipped. The rest keep their list order and take the three
        ' columns, and IsRedColor entries are drawn in red instead of the default black.
        For i = 0 To _printSessionList.Count - 1
            pSession = _printSessionList(i)

            If pSession.IsHeader = False Then
                If pSession.IsRedColor = False Then
                    InsertSessionDataIntoListView(lvwSessionDetail, pSession.LeftText, pSession.CenterText, pSession.RightText)
                Else
                    InsertSessionDataIntoListView(lvwSessionDetail, pSession.LeftText, pSession.CenterText, pSession.RightText, Color.Red)
                End If

            End If
        Next

        ' Bank account lines follow the session lines only when the shop property
        ' HasBankAccountFeature is non-zero; they use the same header-skip and colour rules.
        If clsUtilData.POSShopProperty("HasBankAccountFeature") <> 0 Then
            For i = 0 To _printBankAccountList.Count - 1
                pSession = _printBankAccountList(i)

                If pSession.IsHeader = False Then
                    If pSession.IsRedColor = False Then
                        InsertSessionDataIntoListView(lvwSessionDetail, pSession.LeftText, pSession.CenterText, pSession.RightText)
                    Else
                        InsertSessionDataIntoListView(lvwSessionDetail, pSession.LeftText, pSession.CenterText, pSession.RightText, Color.Red)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Convenience overload that draws the row in black.
    ''' </summary>
    Private Sub InsertSessionDataIntoListView(ByVal lvwSessionDetail As ListView, ByVal displayCol1 As String, ByVal displayCol2 As String, ByVal displayCol3 As String)
        InsertSessionDataIntoListView(lvwSessionDetail, displayCol1, displayCol2, displayCol3, Color.Black)
    End Sub

    ''' <summary>
    ''' The first value becomes the item text and the other two become sub-items, so the list view's
    ''' columns must be in left, center, right order to line up.
    ''' </summary>
    Private Sub InsertSessionDataIntoListView(ByVal lvwSessionDetail As ListView, ByVal displayCol1 As String, ByVal displayCol2 As String, ByVal displayCol3 As String, ByVal displayColor As System.Drawing.Color)
        Dim itemDetail As ListViewItem
        itemDetail = New ListViewItem
        itemDetail.Text = displayCol1
        itemDetail.SubItems.Add(displayCol2)
        itemDetail.SubItems.Add(displayCol3)
        itemDetail.ForeColor = displayColor
        lvwSessionDetail.Items.Add(itemDetail)
    End Sub



    ''' <summary>
    ''' Rebuilds _printSessionList as the opening drawer amount slip: configured header lines, shop
    ''' name, date, staff, a dotted line, the amount, then the footer or a signature area. The first
    ''' row of the amount query supplies the date, staff and amount, and the row count decides
    ''' between opening and edit wording.
    ''' </summary>
    Friend Sub PrepareSessionListForOpenSessionAmount(ByVal clsVariable As ClassGlobalVariable, _
    ByVal sessionID As Integer, ByVal sessionComputerID As Integer, ByVal shopID As Integer)
        Dim szLineText As String
        Dim szLabelText As String
        Dim dtOpenSessionAmount As DataTable
        Dim dtReceiptHeaderFooter As DataTable
        Dim i As Integer


        ' A new list is created before any check, so an early exit leaves an empty list rather
        ' than the previous lines.
        _printSessionList = New List(Of PrintSession_Data)

        dtOpenSessionAmount = POSSessionSQL.GetOpenSessionAmountDetailFromEditSessionAmount(clsVariable.POSDBUtil, clsVariable.POSConn, sessionID, sessionComputerID)

        ' With no amount rows nothing is added, and printing the list yields an empty page.
        If dtOpenSessionAmount.Rows.Count = 0 Then Exit Sub

        dtReceiptHeaderFooter = POSUtilSQL.GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, shopID, POSUtilTypeClass.PrintReceiptDetailType.OpenSessionAmountHeader)
        ' Header rows whose TextInLine is DBNull are skipped. Every other row is printed centred,
        ' one list entry per row.
        For i = 0 To dtReceiptHeaderFooter.Rows.Count - 1
            If IsDBNull(dtReceiptHeaderFooter.Rows(i).Item("TextInLine")) Then
            Else
                szLineText = dtReceiptHeaderFooter.Rows(i).Item("TextInLine")

                InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, "", "", szLineText, False, False)
            End If
        Next
        szLineText = dtOpenSessionAmount.Rows(0)("ShopName")

        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, "", "", szLineText, False, False)

        ' One row means the amount was never edited and gets the plain labels; more rows switch
        ' the date, staff and amount labels to the edit wording.
        If dtOpenSessionAmount.Rows.Count = 1 Then
            szLabelText = POSLanguageFunction.GetLanguageText(27, 111, "DATE") & " "
        Else
            szLabelText = POSLanguageFunction.GetLanguageText(27, 145, "Edit DATE") & " "
        End If

        ' If EditDateTime is DBNull, the date label is printed with nothing after it.
        If IsDBNull(dtOpenSessionAmount.Rows(0)("EditDateTime")) = False Then
            szLabelText = szLabelText & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtOpenSessionAmount.Rows(0)("EditDateTime")), clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString)
        End If

        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, szLabelText, "", "", False, False)

        If dtOpenSessionAmount.Rows.Count = 1 Then
            szLabelText = POSLanguageFunction.GetLanguageText(27, 113, "Open By")
        Else
            szLabelText = POSLanguageFunction.GetLanguageText(27, 146, "By")
        End If

        If Not bolNotPrintStaffCodeInSession Then
            szLabelText = szLabelText & " " & dtOpenSessionAmount.Rows(0)("StaffCode") & " " & dtOpenSessionAmount.Rows(0)("StaffFirstName")
        Else
            szLabelText = szLabelText & " " & dtOpenSessionAmount.Rows(0)("StaffFirstName")
        End If

        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeft, szLabelText, "", "", False, False)

        InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "", False, False)

        If dtOpenSessionAmount.Rows.Count = 1 Then
            szLabelText = POSLanguageFunction.GetLanguageText(27, 112, "เงินเริ่มต้นในลิ้นชัก")
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, szLabelText, Format(dtOpenSessionAmount.Rows(0)("SessionAmount"), clsUtilData.StringFormat_Price), "", False, False)
        Else
            ' The edit count is the row count minus one; 3 rows give "2". The amount shown is
            ' still the value in Rows(0), whichever row the query returns first.
            szLabelText = POSLanguageFunction.GetLanguageText(27, 147, "แก้ไขเงินเริ่มต้นในลิ้นชักครั้งที่") & " " & Format(dtOpenSessionAmount.Rows.Count - 1, "0.##") 'แก้ไขเงินเริ่มต้นในลิ้นชักครั้งที่
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintLeftRight, szLabelText, Format(dtOpenSessionAmount.Rows(0)("SessionAmount"), clsUtilData.StringFormat_Price), "", False, False)
        End If

        dtReceiptHeaderFooter = POSUtilSQL.GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, shopID, POSUtilTypeClass.PrintReceiptDetailType.OpenSessionAmountFooter)
        ' With no footer configured, three blank lines, a dotted line and a centred signature
        ' caption form a space to sign. A configured footer replaces that block entirely, and its
        ' DBNull rows are skipped.
        If dtReceiptHeaderFooter.Rows.Count = 0 Then
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False)
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False)
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_BlankLine, "", "", "", False, False)
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_Line, "", "", "", False, False)
            szLabelText = POSLanguageFunction.GetLanguageText(27, 144, "Signature")
            InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, "", "", szLabelText, False, False)
        Else
            For i = 0 To dtReceiptHeaderFooter.Rows.Count - 1
                If IsDBNull(dtReceiptHeaderFooter.Rows(i).Item("TextInLine")) Then
                Else
                    szLineText = dtReceiptHeaderFooter.Rows(i).Item("TextInLine")

                    InsertDataIntoPrintSessionList(_printSessionList, PrintSession_Data.SessionLineType.LineType_PrintCenter, "", "", szLineText, False, False)
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Reads the staff who ended the day for the current shop and date. When no row is found, the
    ''' fields of the new Data_StaffDetail are left as they are, and the caller gets that record
    ''' back.
    ''' </summary>
    Friend Function GetEndDayStaffData(ByVal clsVariable As ClassGlobalVariable, ByVal sessionDate As String) As Data_StaffDetail
        Dim dtSessionEndStaffDetail As DataTable
        Dim sessionEndStaff As Data_StaffDetail
        sessionEndStaff = New Data_StaffDetail
        dtSessionEndStaffDetail = POSSessionSQL.GetEndDayStaffDetail(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, sessionDate)
        sessionEndStaff = New Data_StaffDetail

        If dtSessionEndStaffDetail.Rows.Count = 0 Then
        Else
            sessionEndStaff.iStaffID = dtSessionEndStaffDetail.Rows(0)("StaffID")
            sessionEndStaff.szStaffCode = dtSessionEndStaffDetail.Rows(0)("StaffCode")
            sessionEndStaff.szStaffFirstName = dtSessionEndStaffDetail.Rows(0)("StaffFirstName")
            sessionEndStaff.szStaffLastName = dtSessionEndStaffDetail.Rows(0)("StaffLastName")
            ' Trim removes the joining space when a name part is empty; first name "Ann" with an
            ' empty last name gives "Ann".
            sessionEndStaff.szStaffFullName = Trim(sessionEndStaff.szStaffFirstName & " " & sessionEndStaff.szStaffLastName)
        End If

        Return sessionEndStaff

    End Function



    ''' <summary>
    ''' Draws every entry of the chosen list on one page in millimetres. It starts at the top, yPos
    ''' 0, and moves down by one line or by the height a helper returns for each entry.
    ''' </summary>
    Private Sub pdocSession_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdocSession.PrintPage
        Dim newFont As Font
        Dim pReceiptPrint As List(Of PrintSession_Data)
        Dim pLine As PrintSession_Data
        Dim szPrint(0) As String
        Dim i As Integer
        Dim yPos As Single
        Dim areaWidth As Integer
        Dim marginLeft As Integer
        Dim marginRight As Integer

        Try

            ' These values come from SetPrintSessionFromWindowsPrinter. marginRight is an absolute
            ' right edge, so a left margin of 2 and a width of 72 give 74.
            areaWidth = CType(sessionPrintAreaWidth, Integer)
            marginLeft = CType(sessionPrintMarginLeft, Integer)
            marginRight = marginLeft + areaWidth
            yPos = 0

            ' Landscape is switched off in the document's default settings, so later pages and
            ' print jobs from pdocSession use portrait.
            If pdocSession.DefaultPageSettings.Landscape = True Then
                pdocSession.DefaultPageSettings.Landscape = False
            End If

            ' Millimetre units make the margins, the area width and the logo width below all
            ' measured in the same unit.
            e.Graphics.PageUnit = GraphicsUnit.Millimeter

            ' IsPrintBankAccountInfo chooses between the bank account lines and the session lines;
            ' only one list is printed per page.
            If IsPrintBankAccountInfo = True Then
                pReceiptPrint = _printBankAccountList
            Else
                pReceiptPrint = _printSessionList
            End If


            For i = 0 To pReceiptPrint.Count - 1
                pLine = pReceiptPrint(i)

                ' A bold line gets its own Font, which is disposed at the end of the loop. A
                ' regular line reuses the shared sessionPrintFont, so that font must not be
                ' disposed, which is why the disposal checks IsBold.
                If pLine.IsBold = True Then
                    newFont = New Font(sessionPrintFont, FontStyle.Bold)
                Else
                    newFont = sessionPrintFont
                End If

                Select Case pLine.LineType

                    Case PrintSession_Data.SessionLineType.LineType_PrintLeft
                        PrintLeft(e.Graphics, newFont, pLine.LeftText, marginLeft, marginRight, yPos)

                        ' The underline is a second pass drawn at the same yPos before the line
                        ' advances, so it overlays the text rather than taking a new line.
                        If pLine.IsUnderLine = True Then
                            PrintLeft(e.Graphics, newFont, UnderLineText(e.Graphics, newFont, pLine.LeftText), marginLeft, marginRight, yPos)
                        End If

                        yPos = NextLine(e.Graphics, newFont, yPos, clsUtilData.POSReceiptNextNoLine)

                    Case PrintSession_Data.SessionLineType.LineType_PrintRight
                        PrintRight(e.Graphics, newFont, pLine.RightText, marginLeft, marginRight, yPos)

                        If pLine.IsUnderLine = True Then
                            PrintRight(e.Graphics, newFont, UnderLineText(e.Graphics, newFont, pLine.RightText), marginLeft, marginRight, yPos)
                        End If

                        yPos = NextLine(e.Graphics, newFont, yPos, clsUtilData.POSReceiptNextNoLine)

                    Case PrintSession_Data.SessionLineType.LineType_PrintCenter
                        ' Centre text is split into as many lines as fit between the margins. Each
                        ' part is centred, optionally underlined and advanced separately, so one
                        ' entry can take several printed lines.
                        szPrint = TextArrayForMultilpleLine(e.Graphics, newFont, pLine.CenterText, marginLeft, marginRight)

                        For j As Integer = 0 To szPrint.Length - 1
                            PrintInCenter(e.Graphics, newFont, szPrint(j), marginLeft, marginRight, yPos)
                            If pLine.IsUnderLine = True Then
                                PrintInCenter(e.Graphics, newFont, UnderLineText(e.Graphics, newFont, szPrint(j)), marginLeft, marginRight, yPos)
                            End If
                            yPos = NextLine(e.Graphics, newFont, yPos, clsUtilData.POSReceiptNextNoLine)
                        Next

                    Case PrintSession_Data.SessionLineType.LineType_PrintLeftRight
                        PrintLeftRight(e.Graphics, newFont, pLine.LeftText, pLine.RightText, marginLeft, marginRight, yPos)
                        yPos = NextLine(e.Graphics, newFont, yPos, clsUtilData.POSReceiptNextNoLine)

                    Case PrintSession_Data.SessionLineType.LineType_Print3Column
                        PrintIn3ColumnInSession(e.Graphics, newFont, pLine.LeftText, pLine.CenterText, pLine.RightText, marginLeft, marginRight, yPos, Brushes.Black)
                        yPos = NextLine(e.Graphics, newFont, yPos, clsUtilData.POSReceiptNextNoLine)

                    Case PrintSession_Data.SessionLineType.LineType_BlankLine
                        yPos = NextLine(e.Graphics, newFont, yPos, clsUtilData.POSReceiptNextNoLine)

                    Case PrintSession_Data.SessionLineType.LineType_AccrossPage
                        ' PrintAcrossPage and PrintDotLineAcrossPage return the new vertical
                        ' position themselves, so NextLine is not called for these types.
                        yPos = PrintAcrossPage(e.Graphics, newFont, pLine.CenterText, marginLeft, marginRight, yPos, Brushes.Black, 0, clsUtilData.POSReceiptNextNoLine)


                    Case PrintSession_Data.SessionLineType.LineType_Line
                        yPos = PrintDotLineAcrossPage(e.Graphics, newFont, marginLeft, marginRight, yPos)

                    Case PrintSession_Data.SessionLineType.LineType_Logo
                        Try


                            Dim pHeaderLogo As HeaderLogo_Data
                            Dim xPos As Single


                            ' Only the header logo at index 1 is used; when it has no image the
                            ' entry prints nothing and yPos does not move.
                            pHeaderLogo = clsUtilData.GetHeaderLogoDataFromArrayList(1)
                            If pHeaderLogo.HeaderLogo Is Nothing = False Then
                                xPos = pRoMiSeUtil.pRoMiSeUtil.ConvertImageWidthFromPixelToMillimeter(pHeaderLogo.HeaderLogo)

                                ' Centres the logo in the print area. With margins 2 and 74 and a
                                ' 40 mm logo, xPos = 2 + (72 - 40) / 2 = 18. A logo wider than the
                                ' area gives a value below the left margin, which is then raised
                                ' to the margin.
                                xPos = marginLeft + (marginRight - marginLeft - xPos) / 2

                                If xPos < marginLeft Then
                                    xPos = marginLeft
                                End If
                                ' The logo is drawn in a band from the current yPos to 20 mm below
                                ' it, and the returned position is then advanced one more line.
                                yPos = PrintImage(e.Graphics, xPos, marginRight, yPos, yPos + 20, pHeaderLogo.HeaderLogo)
                                yPos = NextLine(e.Graphics, newFont, yPos, clsUtilData.POSReceiptNextNoLine)
                            End If

                        Catch ex As Exception
                        End Try

                End Select
                ' Disposes only the per-line bold font created above.
                If pLine.IsBold = True Then newFont.Dispose()
            Next

        Catch ex As Exception
            ' Errors outside the logo block are thrown again, so they reach the code that started
            ' printing. Errors inside the logo block are caught there, so the remaining lines
            ' still print.
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when an OPOS printer object exists and has been claimed. A missing or
    ''' unclaimed device returns False.
    ''' </summary>
    Friend Function CheckValidOPOSPrinter() As Boolean
        Dim blnReturn As Boolean
        blnReturn = False

        If _OPOSPrinter Is Nothing = True Then
            blnReturn = False
        ElseIf _OPOSPrinter.Claimed = False Then
            blnReturn = False
        Else
            blnReturn = True
        End If

        Return blnReturn
    End Function


    ''' <summary>
    ''' Selects Windows printing instead of OPOS and stores the printer name, area width, left
    ''' margin and font that the PrintPage handler reads. It must be called before pdocSession
    ''' prints, or the page uses whatever values were stored last.
    ''' </summary>
    Private Sub SetPrintSessionFromWindowsPrinter(ByVal printerName As String, ByVal areaWidth As Single, ByVal marginLeft As Single, ByVal printFont As Font)

        _printFromOPOS = False

        sessionPrinterName = printerName
        sessionPrintAreaWidth = areaWidth
        sessionPrintMarginLeft = marginLeft
        sessionPrintFont = printFont

    End Sub

#End Region
End Module
