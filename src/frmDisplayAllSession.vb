' Shows a dialog where the user picks a date and views a summary of every closed sales session for
' that day, then prints it. The constructor stores the shared clsVariable, the staff to view by,
' the computer ID and the session form value, and scales the controls to the screen. On load,
' InitViewReceiptDocType builds the filter combos and the pay-type checkbox from program settings.
' The search handler turns the combo indexes into enum values and calls SessionModule steps in a
' fixed order. Print is enabled only after a search finishes, and it prints what that search
' prepared.
Imports pRoMiSeProgramProperty.ProgramPropertyFunction
Imports FrontUtil
Imports FrontUtil.clsUtilData
Imports FrontUtil.POSLanguageFunction
Imports POSTypeClass
Imports POSAuthorizeAndMessageModule
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage
Imports POSSessionModule.SessionGlobal

Friend Class frmDisplayAllSession
    Inherits System.Windows.Forms.Form

    'Declare form size
    Const FORM_WIDTH As Integer = 768
    Const FORM_HEIGHT As Integer = 736

    'For view receipt account type
    Const VIEWRECEIPT_ALLACCOUNT As Integer = 0
    Const VIEWRECEIPT_ACCOUNTA As Integer = 1
    Const VIEWRECEIPT_ACCOUNTB As Integer = 2

    ''' <summary>
    ''' Indexes into cboSaleStockOnlyViewType, matching the order of the items added when
    ''' _sessionForm equals SESSIONFORM_FENMENIX.
    ''' </summary>
    Const VIEWSALESTOCKONLYTYPE_COMBINE As Integer = 0
    Const VIEWSALESTOCKONLYTYPE_ONLYSALE As Integer = 1
    Const VIEWSALESTOCKONLYTYPE_ONLYSTOCKONLY As Integer = 2

    Dim selSessionDate As DateTime
    Dim clsVariable As ClassGlobalVariable 'Variable
    Dim _searchSessionComputerID As Integer
    ''' <summary>
    ''' Staff passed to both the session list step and the bank account step of a search.
    ''' </summary>
    Dim _viewByStaff As Data_StaffDetail
    Dim _comRegisID As String
    ''' <summary>
    ''' Compared with SESSIONFORM_FENMENIX to decide whether the sale/non-sale filter combo is
    ''' shown.
    ''' </summary>
    Dim _sessionForm As Integer

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal viewByStaff As Data_StaffDetail, ByVal searchComputerID As Integer, ByVal sessionForm As Integer)
        InitializeComponent()

        clsVariable = clsGlobalVariable

        'Adjust form size and all control
        SetControlPropertyInForm()
        ' Control text is set first, then the form and its group boxes and list view columns are
        ' rescaled.
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbSearchSessionDate)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbSelectedSessionDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(lvwSaleInSession)

        _searchSessionComputerID = searchComputerID
        ' Reads the registration number from the database during construction, so clsVariable must
        ' already hold an open connection.
        _comRegisID = POSSessionSQL.GetComputerRegistrationNumber(clsVariable.POSDBUtil, clsVariable.POSConn, _searchSessionComputerID)
        _sessionForm = sessionForm

        _viewByStaff = viewByStaff

    End Sub

    Private Sub xcmdClose_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    Private Sub xcmdSelectSession_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSelectSession.Click
        ' When viewing the current date is not allowed, any date on or after SessionCurrentDate is
        ' rejected. For example, if SessionCurrentDate is the 10th, picking the 10th or later
        ' shows the warning and leaves the old results in place, while picking the 9th proceeds.
        If clsVariable.SessionReportCanViewCurrentDate = False Then
            If clsVariable.SessionCurrentDate <= dtpSessionDate.Value.Date Then
                POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(28, 9, "ไม่อนุญาตให้เลือกดูรายงานของวันที่มากกว่าหรือเท่ากับวันที่ขายปัจจุบันได้"), POSLanguageFunction.GetLanguageText(28, 8, "Invalid Data"), MessageBoxIcon.Warning)
                Exit Sub
            End If
        End If

        ' The old results are cleared and Print is disabled before loading. If a later
        ' SessionModule call throws, Print stays disabled, so stale data cannot be printed.
        lvwSaleInSession.Items.Clear()
        lblSessionHeader.Text = ""

        'Disable print button
        xcmdPrintSelectSession.Enabled = False

        lvwSaleInSession.Items.Clear()
        lblSessionHeader.Text = ""

        ' If SelectedIndex is outside 0 to 2, no case matches and receiptAccountType keeps its
        ' default enum value.
        Dim receiptAccountType As ViewReceiptAccountType
        Select Case cboViewReceiptDocType.SelectedIndex
            Case VIEWRECEIPT_ALLACCOUNT
                receiptAccountType = ViewReceiptAccountType.AllAccount
            Case VIEWRECEIPT_ACCOUNTA
                receiptAccountType = ViewReceiptAccountType.AccountA
            Case VIEWRECEIPT_ACCOUNTB
                receiptAccountType = ViewReceiptAccountType.AccountB
        End Select

        Dim displaySaleOrStockOnlySetting As DisplaySaleAndStockOnlyType
        ' An empty combo, which InitViewReceiptDocType leaves when the form is not FENMENIX,
        ' selects DisplaySaleAndStockOnly. Otherwise index 0 or any unmatched index falls to the
        ' combined setting.
        If cboSaleStockOnlyViewType.Items.Count = 0 Then
            displaySaleOrStockOnlySetting = DisplaySaleAndStockOnlyType.DisplaySaleAndStockOnly
        Else
            Select Case cboSaleStockOnlyViewType.SelectedIndex
                Case VIEWSALESTOCKONLYTYPE_ONLYSALE
                    displaySaleOrStockOnlySetting = DisplaySaleAndStockOnlyType.OnlySaleTransaction
                Case VIEWSALESTOCKONLYTYPE_ONLYSTOCKONLY
                    displaySaleOrStockOnlySetting = DisplaySaleAndStockOnlyType.OnlyStockOnlyTransaction
                Case Else
                    displaySaleOrStockOnlySetting = DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction
            End Select
        End If

        'Create Staff data
        Dim dateStringForSearch As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpSessionDate.Value.Date)
        ' The end-of-day staff for the chosen date is passed to the list-building and display
        ' steps. The SessionModule calls that follow run in a fixed order: detail table and cash
        ' in drawer, session list, bank accounts, then display. None of their results is captured
        ' here, so the display depends on what the earlier steps store.
        Dim endDayStaff As Data_StaffDetail = SessionModule.GetEndDayStaffData(clsVariable, dateStringForSearch)

        ' The pay-type code is the text value of program property 143, and only when the checkbox
        ' is ticked. The checkbox is shown only when that property is enabled and its text is not
        ' blank.
        Dim payTypeCodeDisplay2ndEndDay As String = ""
        If chkDisplay2ndEndDay.Checked = True Then
            payTypeCodeDisplay2ndEndDay = Trim(GetProgramPropertyTextValue(clsUtilData.POSProgramPropertyList, 143, ""))
        Else
            payTypeCodeDisplay2ndEndDay = ""
        End If
        'Get all sessiondetail from database for able to view cash current in drawer inside this session
        SessionModule.SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, 0, 0, dateStringForSearch, dateStringForSearch, receiptAccountType, DisplaySessionType.AllSessionInOneDay, displaySaleOrStockOnlySetting, payTypeCodeDisplay2ndEndDay)

        'Get This Session List
        SessionModule.PrepareSessionListForThisSession(clsVariable, dateStringForSearch, _viewByStaff, endDayStaff, receiptAccountType, DisplaySessionType.AllSessionInOneDay, displaySaleOrStockOnlySetting, chkDisplay2ndEndDay.Checked)

        'Get this session bank account payment information (BankName, bankAccount, totalPayAmount, summarypayAmount)
        SessionModule.PrepareBankAccountInformationForThisSession(clsVariable, _viewByStaff)

        'Display session summary in listview
        SessionModule.DisplaySummarySessionFromSessionArrayListIntoListView(clsVariable, lblSessionHeader, lvwSaleInSession, endDayStaff, receiptAccountType, DisplaySessionType.AllSessionInOneDay, displaySaleOrStockOnlySetting, chkDisplay2ndEndDay.Checked)

        'Enable print button
        xcmdPrintSelectSession.Enabled = True
    End Sub

    Private Sub frmDisplayAllSession_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        dtpSessionDate.Format = DateTimePickerFormat.Custom
        dtpSessionDate.CustomFormat = StringFormat_Date
        'Disable print button
        xcmdPrintSelectSession.Enabled = False

        ' If POSCurrentDate is not before SessionCurrentDate, searching without changing this
        ' default date is rejected whenever viewing the current date is off.
        dtpSessionDate.Value = POSCurrentDate


        ' Depends on _sessionForm, which the constructor has already set.
        InitViewReceiptDocType()
    End Sub

    ''' <summary>
    ''' Builds the receipt account combo, the optional sale/non-sale combo and the visibility of the
    ''' pay-type checkbox, and moves the search button to sit after whichever combo is visible.
    ''' </summary>
    Private Sub InitViewReceiptDocType()
        cboViewReceiptDocType.Items.Clear()
        ' For these types the combo holds one hidden item, so the search always maps index 0 to
        ' AllAccount.
        Select Case POS2ReceiptAccountType
            Case POS2ReceiptAccountTypeList.AllAccount, POS2ReceiptAccountTypeList.AccountA

                cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 10, "ทุกบัญชี"))
                cboViewReceiptDocType.Visible = False

            Case POS2ReceiptAccountTypeList.TwoReceiptType
                cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 10, "All Account"))
                cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 11, "บัญชี A"))
                cboViewReceiptDocType.Visible = True

                ' Places the button 8 pixels to the right of the visible combo.
                xcmdSelectSession.Left = cboViewReceiptDocType.Left + cboViewReceiptDocType.Width + 8

            Case Else
                cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 10, "ทุกบัญชี"))
                cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 11, "บัญชี A"))
                cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 12, "บัญชี B"))
                cboViewReceiptDocType.Visible = True

                xcmdSelectSession.Left = cboViewReceiptDocType.Left + cboViewReceiptDocType.Width + 8

        End Select
        ' Index 0 is valid in every branch because each branch adds at least one item.
        cboViewReceiptDocType.SelectedIndex = VIEWRECEIPT_ALLACCOUNT


        If _sessionForm = SESSIONFORM_FENMENIX Then
            cboSaleStockOnlyViewType.Visible = True
            cboSaleStockOnlyViewType.Items.Clear()
            cboSaleStockOnlyViewType.Items.Add(POSLanguageFunction.GetLanguageText(28, 19, "Sale and Non Sale"))
            cboSaleStockOnlyViewType.Items.Add(POSLanguageFunction.GetLanguageText(28, 20, "Sale Only"))
            cboSaleStockOnlyViewType.Items.Add(POSLanguageFunction.GetLanguageText(28, 21, "Non Sale Only"))
            cboSaleStockOnlyViewType.SelectedIndex = VIEWSALESTOCKONLYTYPE_COMBINE
            If cboViewReceiptDocType.Visible = True Then
                ' With both combos visible they are placed side by side. At designer sizes the
                ' button starts at 391 + 142 + 8 + 176 + 8 = 725, so the box and the form widen to
                ' hold it.
                cboSaleStockOnlyViewType.Left = cboViewReceiptDocType.Left + cboViewReceiptDocType.Width + 8
            End If
            xcmdSelectSession.Left = cboSaleStockOnlyViewType.Left + cboSaleStockOnlyViewType.Width + 8
            ' The form and the group box grow by the amount the button overflows. For example, if
            ' the button's Right is 800 and the box is 760 wide, the excess is 808 - 760 = 48, so
            ' the form widens by 48 and the box becomes 808 wide.
            If xcmdSelectSession.Right + 8 > grbSearchSessionDate.Width Then
                Me.Width += xcmdSelectSession.Right + 8 - grbSearchSessionDate.Width
                grbSearchSessionDate.Width = xcmdSelectSession.Right + 8
            End If
        Else
            ' Leaving the combo empty is what the search handler checks to choose
            ' DisplaySaleAndStockOnly.
            cboSaleStockOnlyViewType.Items.Clear()
            cboSaleStockOnlyViewType.Visible = False
        End If

        ' The checkbox starts hidden and unticked, so a search sends an empty pay-type code unless
        ' the property check below reveals it.
        chkDisplay2ndEndDay.Checked = False
        chkDisplay2ndEndDay.Visible = False
        If GetProgramPropertyValue(POSProgramPropertyList, 143, 0) = 1 Then
            If Trim(GetProgramPropertyTextValue(POSProgramPropertyList, 143, "")) <> "" Then
                chkDisplay2ndEndDay.Visible = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' Called from the constructor before the screen-resolution adjustments.
    ''' </summary>
    Private Sub SetControlPropertyInForm()
        SetTextInControl()
    End Sub

    ''' <summary>
    ''' Every caption comes from language section 28 by item number. lblSessionHeader is emptied
    ''' until a search fills it.
    ''' </summary>
    Private Sub SetTextInControl()
        lblSessionHeader.Text = ""
        lblSearchSessionDate.Text = POSLanguageFunction.GetLanguageText(28, 1, "วันที่ของรอบที่ต้องการ")
        grbSearchSessionDate.Text = POSLanguageFunction.GetLanguageText(28, 2, "ค้นหาวันที่ของรอบการขายที่ต้องการ")
        xcmdSelectSession.Text = POSLanguageFunction.GetLanguageText(28, 3, "ค้นหา")
        grbSelectedSessionDetail.Text = POSLanguageFunction.GetLanguageText(28, 4, "รายละเอียดของรอบ")
        xcmdPrintSelectSession.Text = POSLanguageFunction.GetLanguageText(28, 5, "สั่งพิมพ์")
        chkDisplay2ndEndDay.Text = POSLanguageFunction.GetLanguageText(28, 22, "Display Specific PayType")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(28, 6, "ปิด")

        Me.Text = POSLanguageFunction.GetLanguageText(28, 7, "ค้นหารายละเอียดการขายของทุกรอบการขายที่ปิดไปแล้วของวันที่ต้องการ")
    End Sub

    ''' <summary>
    ''' Prints the data prepared by the last successful search, which is the only time this button
    ''' is enabled. Any exception is shown as an error dialog instead of propagating.
    ''' </summary>
    Private Sub xcmdPrintSelectSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintSelectSession.Click

        Try
            SessionModule.PrintSessionDataToPrinter(clsVariable, True, True, DisplaySessionType.AllSessionInOneDay, False)
        Catch ex As Exception
            POSFrontAuthorizeAndMessage.MessageDialog("Error :" & ex.Message, "Error", MessageBoxIcon.Error)
        End Try
    End Sub


End Class
