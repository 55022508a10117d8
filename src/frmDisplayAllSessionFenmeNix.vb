' Builds a consolidated report of every sale session in a chosen date range and lets the user
' print it. The constructor keeps the shared global state, the staff member viewing, the computer
' being searched and the sale/non-sale mode, then sets captions and scales the form to the screen.
' Load sets both date pickers to the POS current date and fills the two option combos. The search
' button checks the dates, puts them in order, then calls four SessionModule steps in a fixed
' order: load session detail and cash-in-drawer, build the session list, add bank account data,
' and show the result in the list view. Printing is enabled only after a search reaches its end.
Option Strict Off
Option Explicit On
Imports POSTypeClass
Imports FrontUtil.POSLanguageFunction
Imports clsAdjustFormAndControl

Friend Class frmDisplayAllSessionFenmeNix
    Inherits System.Windows.Forms.Form

    Private _searchSessionComputerID As Integer
    Private _viewByStaff As POSTypeClass.Data_StaffDetail
    Private _comRegisID As String

    ''' <summary>
    ''' Together with _saleStockOnlyViewType, this decides whether the sale/non-sale combo is shown.
    ''' The view type also sets the window title, and it is the fallback when that combo has no
    ''' items.
    ''' </summary>
    Private _sessionForm As Integer
    Private _saleStockOnlyViewType As DisplaySaleAndStockOnlyType

    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Base size before the constructor scales it by screen resolution.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 768
    Private Const FORM_HEIGHT As Integer = 736

    ''' <summary>
    ''' Indexes into cboViewReceiptDocType. They must match the order in which
    ''' InitViewReceiptDocType adds the items.
    ''' </summary>
    Private Const VIEWRECEIPT_ALLACCOUNT As Integer = 0
    Private Const VIEWRECEIPT_ACCOUNTA As Integer = 1
    Private Const VIEWRECEIPT_ACCOUNTB As Integer = 2

    ''' <summary>
    ''' Indexes into cboSaleStockOnlyViewType, in the same order as the items added in
    ''' InitViewReceiptDocType.
    ''' </summary>
    Private Const VIEWSALESTOCKONLYTYPE_COMBINE As Integer = 0
    Private Const VIEWSALESTOCKONLYTYPE_ONLYSALE As Integer = 1
    Private Const VIEWSALESTOCKONLYTYPE_ONLYSTOCKONLY As Integer = 2

    Private selSessionDate As Date

    ''' <summary>
    ''' InitializeComponent must run before any control is touched. clsVariable must be set before
    ''' the registration lookup, which uses its connection. _saleStockOnlyViewType must be set
    ''' before SetControlPropertyInForm, because the title depends on it.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal viewByStaff As POSTypeClass.Data_StaffDetail, ByVal searchComputerID As Integer, ByVal sessionForm As Integer, ByVal saleStockOnlyType As DisplaySaleAndStockOnlyType)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        clsVariable = clsGlobalVariable

        _searchSessionComputerID = searchComputerID
        _comRegisID = POSSessionSQL.GetComputerRegistrationNumber(clsVariable.POSDBUtil, clsVariable.POSConn, _searchSessionComputerID)
        _viewByStaff = viewByStaff

        _sessionForm = sessionForm
        _saleStockOnlyViewType = saleStockOnlyType

        SetControlPropertyInForm()

        ' Scales the form first, then the form's controls, both group boxes and the list view
        ' columns, each in its own call.
        Me.Size = AdjustForm.AdjustSizeByScreenResolution(New System.Drawing.Size(FORM_WIDTH, FORM_HEIGHT))

        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbSearchSessionDate)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbSelectedSessionDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwSaleInSession)
    End Sub

    Private Sub xcmdClose_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    Private Sub xcmdSelectSession_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdSelectSession.Click
        'Check for valid searching date
        If clsVariable.SessionReportCanViewCurrentDate = False Then
            Dim isNotDateOverFlow As Boolean
            isNotDateOverFlow = True

            If dtpStartSessionDate.Value < dtpEndSessionDate.Value Then
                If clsVariable.SessionCurrentDate <= dtpEndSessionDate.Value.Date Then isNotDateOverFlow = False
            Else
                If clsVariable.SessionCurrentDate <= dtpStartSessionDate.Value.Date Then isNotDateOverFlow = False
            End If
            If isNotDateOverFlow = False Then
                POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(GetLanguageText(28, 9, "ไม่อนุญาตให้เลือกดูรายงานของวันที่มากกว่าหรือเท่ากับวันที่ขายปัจจุบันได้"), GetLanguageText(28, 8, "Invalid Data"), MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        lvwSaleInSession.Items.Clear()
        lblSessionHeader.Text = ""

        ' Print stays disabled until all four SessionModule calls return. If one throws, the
        ' button stays disabled.
        xcmdPrintSelectSession.Enabled = False

        lvwSaleInSession.Items.Clear()
        lblSessionHeader.Text = ""

        ' An index that matches no case leaves the enum at its zero value. In practice
        ' InitViewReceiptDocType always selects index 0. In mode 2 only two items exist, so
        ' AccountB cannot be picked.
        Dim receiptAccountType As ViewReceiptAccountType
        Select Case cboViewReceiptDocType.SelectedIndex
            Case VIEWRECEIPT_ALLACCOUNT
                receiptAccountType = ViewReceiptAccountType.AllAccount
            Case VIEWRECEIPT_ACCOUNTA
                receiptAccountType = ViewReceiptAccountType.AccountA
            Case VIEWRECEIPT_ACCOUNTB
                receiptAccountType = ViewReceiptAccountType.AccountB
        End Select

        Dim endDayStaff As POSTypeClass.Data_StaffDetail

        Dim saleStockOnlyViewType As DisplaySaleAndStockOnlyType
        ' The combo has no items when it is hidden, so the type passed to the constructor is used
        ' unchanged. Otherwise any index other than 1 or 2 means the combined view.
        If cboSaleStockOnlyViewType.Items.Count = 0 Then
            saleStockOnlyViewType = _saleStockOnlyViewType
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


        Dim strEndDate, strStartDate As String

        'swap searching date if start date value greater than end date value
        If dtpStartSessionDate.Value.Date > dtpEndSessionDate.Value.Date Then
            strStartDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpEndSessionDate.Value.Date)
            strEndDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpStartSessionDate.Value.Date)
        Else
            strStartDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpStartSessionDate.Value.Date)
            strEndDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpEndSessionDate.Value.Date)
        End If

        ' End-of-day staff data is looked up for the end date of the range only.
        endDayStaff = SessionModule.GetEndDayStaffData(clsVariable, strEndDate)

        ' Every step gets the same receipt-account type, AllSessionInOneDay display type and
        ' sale/non-sale type, so the display matches the data prepared just before it.
        SessionModule.SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, 0, 0, strStartDate, strEndDate, receiptAccountType, SessionGlobal.DisplaySessionType.AllSessionInOneDay, saleStockOnlyViewType, "")
        SessionModule.PrepareSessionListForThisSession(clsVariable, strEndDate, _viewByStaff, endDayStaff, receiptAccountType, SessionGlobal.DisplaySessionType.AllSessionInOneDay, saleStockOnlyViewType, False)
        SessionModule.PrepareBankAccountInformationForThisSession(clsVariable, _viewByStaff)
        SessionModule.DisplaySummarySessionFromSessionArrayListIntoListView(clsVariable, lblSessionHeader, lvwSaleInSession, endDayStaff, receiptAccountType, SessionGlobal.DisplaySessionType.AllSessionInOneDay, saleStockOnlyViewType, False)

        xcmdPrintSelectSession.Enabled = True
    End Sub

    Private Sub frmDisplayAllSessionFenmeNix_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        dtpStartSessionDate.Format = DateTimePickerFormat.Custom
        dtpStartSessionDate.CustomFormat = FrontUtil.clsUtilData.StringFormat_Date

        dtpEndSessionDate.Format = DateTimePickerFormat.Custom
        dtpEndSessionDate.CustomFormat = FrontUtil.clsUtilData.StringFormat_Date

        xcmdPrintSelectSession.Enabled = False

        ' Both pickers start on the same day, so a search without changes covers one day.
        dtpStartSessionDate.Value = FrontUtil.clsUtilData.POSCurrentDate
        dtpEndSessionDate.Value = FrontUtil.clsUtilData.POSCurrentDate

        InitViewReceiptDocType()
    End Sub

    Private Sub InitViewReceiptDocType()
        cboViewReceiptDocType.Items.Clear()

        ' Modes 0 and 4 get a single hidden item, so searches always use all accounts. Mode 2
        ' offers two items and other modes offer three.
        Select Case FrontUtil.clsUtilData.POS2ReceiptAccountType
            Case 0, 4
                cboViewReceiptDocType.Items.Add(GetLanguageText(28, 10, "ทุกบัญชี"))
                cboViewReceiptDocType.Visible = False
            Case Else
                If FrontUtil.clsUtilData.POS2ReceiptAccountType = 2 Then
                    cboViewReceiptDocType.Items.Add(GetLanguageText(28, 10, "All Account"))
                    cboViewReceiptDocType.Items.Add(GetLanguageText(28, 11, "บัญชี A"))
                Else
                    cboViewReceiptDocType.Items.Add(GetLanguageText(28, 10, "ทุกบัญชี"))
                    cboViewReceiptDocType.Items.Add(GetLanguageText(28, 11, "บัญชี A"))
                    cboViewReceiptDocType.Items.Add(GetLanguageText(28, 12, "บัญชี B"))
                End If
                cboViewReceiptDocType.Visible = True

                ' Moves the search button 8 pixels to the right of the visible combo so it does
                ' not overlap.
                xcmdSelectSession.Left = cboViewReceiptDocType.Left + cboViewReceiptDocType.Width + 8
        End Select

        cboViewReceiptDocType.SelectedIndex = VIEWRECEIPT_ALLACCOUNT
        ' The sale/non-sale combo appears only for the FenmeNix session form when the mode is
        ' DisplaySaleAndStockOnly.
        If _sessionForm = SessionGlobal.SESSIONFORM_FENMENIX And _saleStockOnlyViewType = DisplaySaleAndStockOnlyType.DisplaySaleAndStockOnly Then
            cboSaleStockOnlyViewType.Visible = True
            cboSaleStockOnlyViewType.Items.Clear()
            cboSaleStockOnlyViewType.Items.Add(GetLanguageText(28, 19, "Sale and Non Sale"))
            cboSaleStockOnlyViewType.Items.Add(GetLanguageText(28, 20, "Sale Only"))
            cboSaleStockOnlyViewType.Items.Add(GetLanguageText(28, 21, "Non Sale Only"))
            cboSaleStockOnlyViewType.SelectedIndex = VIEWSALESTOCKONLYTYPE_COMBINE
        Else
            ' Keeping the items empty is what makes the search handler fall back to the
            ' constructor's type.
            cboSaleStockOnlyViewType.Items.Clear()
            cboSaleStockOnlyViewType.Visible = False
        End If

    End Sub

    Private Sub SetControlPropertyInForm()
        SetTextInControl()
    End Sub

    Private Sub SetTextInControl()
        lblSessionHeader.Text = GetLanguageText(28, 18, "Consolidate Report")

        lblSearchSessionDate.Text = GetLanguageText(28, 1, "วันที่ของรอบที่ต้องการ")
        grbSearchSessionDate.Text = GetLanguageText(28, 2, "ค้นหาวันที่ของรอบการขายที่ต้องการ")

        xcmdSelectSession.Text = GetLanguageText(28, 3, "ค้นหา")

        grbSelectedSessionDetail.Text = GetLanguageText(28, 4, "รายละเอียดของรอบ")

        xcmdPrintSelectSession.Text = GetLanguageText(28, 5, "สั่งพิมพ์")

        xcmdClose.Text = GetLanguageText(28, 6, "ปิด")

        lblTo.Text = GetLanguageText(28, 22, "To")

        'change title follow by saleStockOnly displayType
        Select Case _saleStockOnlyViewType
            Case DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction
                Me.Text = GetLanguageText(28, 14, "Consolidate Report : Sale & Non Sale")
            Case DisplaySaleAndStockOnlyType.OnlySaleTransaction
                Me.Text = GetLanguageText(28, 15, "Consolidate Report : Sale")
            Case DisplaySaleAndStockOnlyType.OnlyStockOnlyTransaction
                Me.Text = GetLanguageText(28, 16, "Consolidate Report : Non Sale")
            Case Else
                Me.Text = GetLanguageText(28, 18, "Consolidate Report")
        End Select

    End Sub

    ''' <summary>
    ''' Uses the same AllSessionInOneDay display type as the search. Any exception is shown in an
    ''' error dialog rather than passed up to the caller.
    ''' </summary>
    Private Sub xcmdPrintSelectSession_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdPrintSelectSession.Click
        Try
            Call SessionModule.PrintSessionDataToPrinter(clsVariable, True, True, SessionGlobal.DisplaySessionType.AllSessionInOneDay, False)
        Catch ex As Exception
            POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog("Error :" & ex.Message, "Error", MessageBoxIcon.Error)
        End Try
    End Sub
End Class
