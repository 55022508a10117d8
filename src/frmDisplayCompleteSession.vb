' Searches the closed sales sessions of one shop and terminal over a date range, lists them, and
' shows and prints the full detail of the session the user picks. The constructor fixes the search
' scope. Load sets the date pickers and fills the view-type combos, which also decides
' sessionForm. Search fills lvwSearchSessionResult in the column order named by the POSITION_
' constants. Select reads the IDs back from those positions and runs the shared session routines,
' and Print uses what they prepared. Buttons enforce the order Search, then Select, then Print.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports FrontUtil
Imports clsAdjustFormAndControl


Friend Class frmDisplayCompleteSession
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shop and terminal the search is limited to, fixed at construction and passed to every
    ''' SearchSessionDetail call.
    ''' </summary>
    Dim _searchSessionShopID As Integer
    Dim _searchSessionComputerID As Integer
    ''' <summary>
    ''' Registration number of the search terminal, looked up once in the constructor from
    ''' _searchSessionComputerID.
    ''' </summary>
    Dim _comRegisID As String


    ''' <summary>
    ''' Shared holder of the database utility, connection and session settings, given to every SQL
    ''' and session call.
    ''' </summary>
    Dim clsVariable As ClassGlobalVariable
    ''' <summary>
    ''' Set by InitViewReceiptDocType during Load; Search compares it with SESSIONFORM_FENMENIX to
    ''' choose bCheckBeforeEndDayTime.
    ''' </summary>
    Dim sessionForm As Integer


    ''' <summary>
    ''' Base size before scaling; the constructor passes it through AdjustSizeByScreenResolution.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 861
    Private Const FORM_HEIGHT As Integer = 736

    ''' <summary>
    ''' Subitem indexes in each result row. A new ListViewItem already holds subitem 0 (its empty
    ''' text), so the first SubItems.Add in Search lands at 1; the Add order there must match these
    ''' values.
    ''' </summary>
    Private Const POSITION_SESSIONDATE As Integer = 1
    Private Const POSITION_OPENSESSIONDATETIME As Integer = 2
    Private Const POSITION_CLOSESESSIONDATETIME As Integer = 3
    Private Const POSITION_CLOSESTAFF As Integer = 4
    Private Const POSITION_COMPUTERNAME As Integer = 5
    Private Const POSITION_SESSIONID As Integer = 6
    Private Const POSITION_COMPUTERID As Integer = 7
    Private Const POSITION_CLOSESTAFFID As Integer = 8
    Private Const POSITION_CLOSESTAFFCODE As Integer = 9
    Private Const POSITION_CLOSESTAFFFIRSTNAME As Integer = 10


    ''' <summary>
    ''' IDs of the session last opened by Select, read back from the result row.
    ''' </summary>
    Dim selSessionID As Integer
    Dim selComID As Integer


    ''' <summary>
    ''' Staff given to the constructor, passed as the viewing staff to the session list and bank
    ''' account routines.
    ''' </summary>
    Dim _viewByStaff As POSTypeClass.Data_StaffDetail

    ''' <summary>
    ''' Indexes into cboViewReceiptDocType in the order InitViewReceiptDocType adds items; with
    ''' account type 2 only indexes 0 and 1 exist.
    ''' </summary>
    Private Const VIEWRECEIPT_ALLACCOUNT As Integer = 0
    Private Const VIEWRECEIPT_ACCOUNTA As Integer = 1
    Private Const VIEWRECEIPT_ACCOUNTB As Integer = 2

    ''' <summary>
    ''' Indexes into cboSaleStockOnlyViewType, which only has items for the FENMENIX session form.
    ''' </summary>
    Private Const VIEWSALESTOCKONLYTYPE_COMBINE As Integer = 0
    Private Const VIEWSALESTOCKONLYTYPE_ONLYSALE As Integer = 1
    Private Const VIEWSALESTOCKONLYTYPE_ONLYSTOCKONLY As Integer = 2

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal viewByStaff As POSTypeClass.Data_StaffDetail, ByVal searchShopID As Integer, ByVal searchComputerID As Integer)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Stored before SetControlPropertyInForm and the registration lookup, which both come
        ' later in this constructor.
        clsVariable = clsGlobalVariable

        SetControlPropertyInForm()

        ' Scales the form, both group boxes and both list columns to the screen resolution after
        ' InitializeComponent has created the controls.
        Me.Size = AdjustForm.AdjustSizeByScreenResolution(New Drawing.Size(FORM_WIDTH, FORM_HEIGHT))
        AdjustForm.AdjustControlByScreenResolution(Me)
        AdjustForm.AdjustControlByScreenResolution(grbSearchCompleteSession)
        AdjustForm.AdjustControlByScreenResolution(grbSelectedSessionDetail)


        AdjustForm.AdjustColumnInListviewByScreenResolution(lvwSearchSessionResult)
        AdjustForm.AdjustColumnInListviewByScreenResolution(lvwSaleInSession)

        _searchSessionShopID = searchShopID
        _searchSessionComputerID = searchComputerID

        ' Depends on the assignment just above; moving it earlier would look up computer ID 0.
        _comRegisID = POSSessionSQL.GetComputerRegistrationNumber(clsVariable.POSDBUtil, clsVariable.POSConn, _searchSessionComputerID)

        _viewByStaff = viewByStaff

    End Sub

    Private Sub xcmdClose_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Turns the picker range into MySQL dates, applies the current-date rule, queries sessions and
    ''' fills the result list.
    ''' </summary>
    Private Sub xcmdSearchSession_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSearchSession.Click

        Dim sStartDate As String
        Dim sEndDate As String
        Dim dt As DataTable
        Dim Count As Integer
        Dim lvi As ListViewItem
        Dim sLine As String
        Dim laterSearchDate As Date
        Dim bCheckBeforeEndDayTime As Boolean


        ' An end date earlier than the start date is swapped rather than rejected. laterSearchDate always
        ' holds the later of the two days, e.g. 5 to 3 searches 3 to 5 and checks 5.
        If dtpEndDate.Value.Date < dtpStartDate.Value.Date Then
            sEndDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpStartDate.Value.Date)
            sStartDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpEndDate.Value.Date)
            laterSearchDate = dtpStartDate.Value.Date
        Else
            sEndDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpEndDate.Value.Date)
            sStartDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpStartDate.Value.Date)
            laterSearchDate = dtpEndDate.Value.Date
        End If

        ' When viewing the current date is not allowed, any range whose later day is on or after
        ' the current sale date is rejected. For example, with a current date of the 10th, 8 to 10
        ' is refused and 8 to 9 is searched.
        If clsVariable.SessionReportCanViewCurrentDate = False Then
            If clsVariable.SessionCurrentDate <= laterSearchDate Then
                POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(29, 13, "ไม่อนุญาตให้เลือกดูรายงานของวันที่มากกว่าหรือเท่ากับวันที่ขายปัจจุบันได้"), POSLanguageFunction.GetLanguageText(29, 14, "Invalid Data"), MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' The FENMENIX form never asks for the before-end-of-day check. Other forms ask for it
        ' only when terminals share one database.
        If sessionForm = SessionGlobal.SESSIONFORM_FENMENIX Then
            bCheckBeforeEndDayTime = False
        Else
            bCheckBeforeEndDayTime = Not clsUtilData.POSUseDatabaseForEachTerminal
        End If

        dt = POSSessionSQL.SearchSessionDetail(clsVariable.POSDBUtil, clsVariable.POSConn, _searchSessionComputerID, _searchSessionShopID, sStartDate, sEndDate, bCheckBeforeEndDayTime)

        ' Clears the old results, the detail and the header, and disables printing, so a
        ' previously selected session cannot be printed against a new result list.
        lvwSearchSessionResult.Items.Clear()
        lvwSaleInSession.Items.Clear()

        lblSessionHeader.Text = ""
        xcmdPrintSelectSession.Enabled = False


        ' With no rows the lists stay empty, and xcmdSelectSession keeps its earlier enabled
        ' state.
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        For Count = 0 To dt.Rows.Count - 1
            lvi = New ListViewItem

            'วันที่รอบ
            sLine = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(dt.Rows(Count).Item("SessionDate"), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
            lvi.SubItems.Add(sLine)

            'วัน-เวลาเปิดรอบ
            If IsDBNull(dt.Rows(Count).Item("OpenSessionDateTime")) = False Then
                sLine = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(dt.Rows(Count).Item("OpenSessionDateTime"), clsUtilData.StringFormat_DateTime, clsUtilData.CurrentCultureString)
            Else
                sLine = ""
            End If
            lvi.SubItems.Add(sLine)

            'วัน-เวลาปิดรอบ
            If IsDBNull(dt.Rows(Count).Item("CloseSessionDateTime")) = False Then
                sLine = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(dt.Rows(Count).Item("CloseSessionDateTime"), clsUtilData.StringFormat_DateTime, clsUtilData.CurrentCultureString)
            Else
                sLine = ""
            End If
            lvi.SubItems.Add(sLine)

            'พนักงานที่ปิดรอบ
            If IsDBNull(dt.Rows(Count).Item("StaffCode")) = False Then
                ' Shows the closing staff as its code, or as code, first name and last name when a
                ' first name exists. A null code gives an empty cell.
                sLine = CStr(dt.Rows(Count).Item("StaffCode"))
                If IsDBNull(dt.Rows(Count).Item("StaffFirstName")) = False Then
                    sLine = sLine & " " & dt.Rows(Count).Item("StaffFirstName") & "  " & dt.Rows(Count).Item("StaffLastName")
                End If
            Else
                sLine = ""
            End If
            lvi.SubItems.Add(sLine)

            'Computer
            lvi.SubItems.Add(dt.Rows(Count).Item("ComputerName"))
            ' SessionID and ComputerID land at positions 6 and 7, where Select reads them.
            lvi.SubItems.Add(dt.Rows(Count).Item("SessionID"))
            lvi.SubItems.Add(dt.Rows(Count).Item("ComputerID"))

            'เก็บ ID พนักงานไว้ เผื่อ
            lvi.SubItems.Add(dt.Rows(Count).Item("CloseStaffID"))


            'เก็บ Staff Code เผื่อ
            If IsDBNull(dt.Rows(Count).Item("StaffCode")) = False Then
                ' Code and first name are also kept raw at positions 9 and 10, using "" for null,
                ' so Select can build the closing staff without another query.
                lvi.SubItems.Add(dt.Rows(Count).Item("StaffCode"))
            Else
                lvi.SubItems.Add("")
            End If

            'เก็บ First Name เผื่อ
            If IsDBNull(dt.Rows(Count).Item("StaffFirstName")) = False Then
                lvi.SubItems.Add(dt.Rows(Count).Item("StaffFirstName"))
            Else
                lvi.SubItems.Add("")
            End If


            lvwSearchSessionResult.Items.Add(lvi)
        Next

        xcmdSelectSession.Enabled = True

    End Sub

    ''' <summary>
    ''' Also handles a double-click on the result list. It does nothing until a row is selected,
    ''' then loads that session into lvwSaleInSession.
    ''' </summary>
    Private Sub xcmdSelectSession_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSelectSession.Click, lvwSearchSessionResult.DoubleClick

        If lvwSearchSessionResult.SelectedIndices.Count = 0 Then
            Exit Sub
        End If
        Dim viewCloseAccount As ViewReceiptAccountType
        Dim viewCloseStaff As New POSTypeClass.Data_StaffDetail

        ' Maps the combo index to the account filter, using the same index constants that
        ' InitViewReceiptDocType relies on.
        Select Case cboViewReceiptDocType.SelectedIndex
            Case VIEWRECEIPT_ALLACCOUNT
                viewCloseAccount = ViewReceiptAccountType.AllAccount
            Case VIEWRECEIPT_ACCOUNTA
                viewCloseAccount = ViewReceiptAccountType.AccountA
            Case VIEWRECEIPT_ACCOUNTB
                viewCloseAccount = ViewReceiptAccountType.AccountB
        End Select

        Dim saleStockOnlyViewType As DisplaySaleAndStockOnlyType

        ' An empty combo (not the FENMENIX form) means DisplaySaleAndStockOnly. Otherwise index 1
        ' or 2 picks one kind, and index 0 or any other value combines both.
        If cboSaleStockOnlyViewType.Items.Count = 0 Then
            saleStockOnlyViewType = DisplaySaleAndStockOnlyType.DisplaySaleAndStockOnly
        Else
            Select Case cboSaleStockOnlyViewType.SelectedIndex
                Case VIEWSALESTOCKONLYTYPE_ONLYSALE
                    saleStockOnlyViewType = DisplaySaleAndStockOnlyType.OnlySaleTransaction
                Case VIEWSALESTOCKONLYTYPE_ONLYSTOCKONLY
                    saleStockOnlyViewType = DisplaySaleAndStockOnlyType.OnlyStockOnlyTransaction
                Case Else
                    saleStockOnlyViewType = DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction
            End Select
        End If

        ' The subitem text becomes an Integer through implicit conversion, allowed by Option
        ' Strict Off.
        selSessionID = lvwSearchSessionResult.Items.Item(lvwSearchSessionResult.SelectedIndices(0)).SubItems.Item(POSITION_SESSIONID).Text
        selComID = lvwSearchSessionResult.Items.Item(lvwSearchSessionResult.SelectedIndices(0)).SubItems.Item(POSITION_COMPUTERID).Text

        viewCloseStaff.szStaffCode = lvwSearchSessionResult.Items.Item(lvwSearchSessionResult.SelectedIndices(0)).SubItems.Item(POSITION_CLOSESTAFFCODE).Text
        viewCloseStaff.szStaffFirstName = lvwSearchSessionResult.Items.Item(lvwSearchSessionResult.SelectedIndices(0)).SubItems.Item(POSITION_CLOSESTAFFFIRSTNAME).Text

        lvwSaleInSession.Items.Clear()
        lblSessionHeader.Text = ""

        ' Reads the session's own date from the database, because the search range can span
        ' several days.
        Dim sSessionDate As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(POSSessionSQL.GetSessionDateForThisSession(clsVariable.POSDBUtil, clsVariable.POSConn, selSessionID, selComID))

        'ขอดูแบบละเอียด
        SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, selSessionID, selComID, "", "", viewCloseAccount, SessionGlobal.DisplaySessionType.CompleteSession, saleStockOnlyViewType, "")

        PrepareSessionListForThisSession(clsVariable, sSessionDate, _viewByStaff, viewCloseStaff, viewCloseAccount, SessionGlobal.DisplaySessionType.CompleteSession, saleStockOnlyViewType, False)

        PrepareBankAccountInformationForThisSession(clsVariable, _viewByStaff)

        DisplaySummarySessionFromSessionArrayListIntoListView(clsVariable, lblSessionHeader, lvwSaleInSession, viewCloseStaff, viewCloseAccount, SessionGlobal.DisplaySessionType.CompleteSession, saleStockOnlyViewType, False)

        xcmdPrintSelectSession.Enabled = True

    End Sub

    ''' <summary>
    ''' Sets the pickers to the configured date format and the POS current date, keeps Select and
    ''' Print off until a search and a selection, then builds the combos.
    ''' </summary>
    Private Sub frmDisplayCompleteSession_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        dtpStartDate.Format = DateTimePickerFormat.Custom
        dtpEndDate.Format = DateTimePickerFormat.Custom
        dtpStartDate.CustomFormat = clsUtilData.StringFormat_Date
        dtpEndDate.CustomFormat = clsUtilData.StringFormat_Date

        xcmdSelectSession.Enabled = False
        xcmdPrintSelectSession.Enabled = False

        dtpStartDate.Value = clsUtilData.POSCurrentDate
        dtpEndDate.Value = clsUtilData.POSCurrentDate

        InitViewReceiptDocType()

    End Sub

    ''' <summary>
    ''' Fills cboViewReceiptDocType by POS2ReceiptAccountType. Types 0 and 4 get one hidden item,
    ''' type 2 gets two items, and any other type gets three. Every case starts at All Account.
    ''' </summary>
    Private Sub InitViewReceiptDocType()

        cboViewReceiptDocType.Items.Clear()

        Select Case clsUtilData.POS2ReceiptAccountType
            Case 0, 4
                cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 10, "ทุกบัญชี"))

                cboViewReceiptDocType.Visible = False
            Case Else

                If clsUtilData.POS2ReceiptAccountType = 2 Then
                    cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 10, "All Account"))
                    cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 11, "บัญชี A"))
                Else
                    cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 10, "ทุกบัญชี"))
                    cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 11, "บัญชี A"))
                    cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 12, "บัญชี B"))
                End If


                cboViewReceiptDocType.Visible = True
                ' Moves the select button to sit 8 pixels right of the now-visible combo.
                xcmdSelectSession.Left = cboViewReceiptDocType.Left + cboViewReceiptDocType.Width + 8

        End Select
        cboViewReceiptDocType.SelectedIndex = VIEWRECEIPT_ALLACCOUNT


        ' Decides sessionForm using the all-sessions-in-one-day display type. That value drives
        ' both the extra combo here and the check choice in Search.
        sessionForm = SessionFormForDisplay(clsVariable, SessionGlobal.DisplaySessionType.AllSessionInOneDay)

        If sessionForm = SessionGlobal.SESSIONFORM_FENMENIX Then
            cboSaleStockOnlyViewType.Visible = True
            cboSaleStockOnlyViewType.Items.Clear()
            cboSaleStockOnlyViewType.Items.Add(POSLanguageFunction.GetLanguageText(28, 19, "Sale and Non Sale"))
            cboSaleStockOnlyViewType.Items.Add(POSLanguageFunction.GetLanguageText(28, 20, "Sale Only"))
            cboSaleStockOnlyViewType.Items.Add(POSLanguageFunction.GetLanguageText(28, 21, "Non Sale Only"))
            cboSaleStockOnlyViewType.SelectedIndex = VIEWSALESTOCKONLYTYPE_COMBINE
        Else
            cboSaleStockOnlyViewType.Items.Clear()
            cboSaleStockOnlyViewType.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Only sets localized texts, before the constructor scales the controls.
    ''' </summary>
    Private Sub SetControlPropertyInForm()

        SetTextInControl()

    End Sub

    ''' <summary>
    ''' Each caption comes from GetLanguageText with group 29 (the Load combo uses 28) and an item
    ''' number. The Thai or English literal is passed along with them.
    ''' </summary>
    Private Sub SetTextInControl()

        lblSessionHeader.Text = ""

        lblNothing.Text = POSLanguageFunction.GetLanguageText(29, 1, "ถึง")

        chdSessionDate.Text = POSLanguageFunction.GetLanguageText(29, 15, "วันที่รอบ")
        chdSessionOpenDateTime.Text = POSLanguageFunction.GetLanguageText(29, 2, "วัน-เวลาเปิดรอบ")
        chdSessionCloseDateTime.Text = POSLanguageFunction.GetLanguageText(29, 3, "วัน-เวลาปิดรอบ")
        chdSessionCloseStaff.Text = POSLanguageFunction.GetLanguageText(29, 4, "พนักงานที่ปิดรอบ")
        chdSessionComputerName.Text = POSLanguageFunction.GetLanguageText(29, 16, "Terminal")

        lblSearchSession.Text = POSLanguageFunction.GetLanguageText(29, 5, "วันที่ของรอบที่ต้องการ")


        grbSearchCompleteSession.Text = POSLanguageFunction.GetLanguageText(29, 6, "ค้นหารอบการขายที่ต้องการ")
        xcmdSelectSession.Text = POSLanguageFunction.GetLanguageText(29, 7, "เลือกรอบ")
        xcmdSearchSession.Text = POSLanguageFunction.GetLanguageText(29, 8, "ค้นหา")

        grbSelectedSessionDetail.Text = POSLanguageFunction.GetLanguageText(29, 9, "รายละเอียดของรอบ")
        xcmdPrintSelectSession.Text = POSLanguageFunction.GetLanguageText(29, 10, "สั่งพิมพ์")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(29, 11, "ปิด")

        Me.Text = POSLanguageFunction.GetLanguageText(29, 12, "ค้นหารอบการขายที่ปิดไปแล้ว")

    End Sub

    ''' <summary>
    ''' Prints the session prepared by Select. Any exception is shown in a message box instead of
    ''' leaving the handler.
    ''' </summary>
    Private Sub xcmdPrintSelectSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintSelectSession.Click

        Try
            PrintSessionDataToPrinter(clsVariable, True, True, SessionGlobal.DisplaySessionType.CompleteSession, False)
        Catch ex As Exception
            POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog("Error :" & ex.Message, "Error", MessageBoxIcon.Hand)
        End Try

    End Sub

End Class
