Option Strict Off
Option Explicit On
Imports FrontUtil
Imports clsAdjustFormAndControl

''' <summary>
''' Shows the report of the shift that is still open, built as the closing slip is, and prints it.
''' </summary>
Friend Class FrmDisplayCurrentSale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives the load and print steps their database utility and connection through POSDBUtil and
    ''' POSConn.
    ''' </summary>
    Dim clsVariable As ClassGlobalVariable
    ''' <summary>
    ''' This ID together with _currentSessionComputerID identifies the shift being shown.
    ''' </summary>
    Dim _currentSessionID As Integer
    Dim _currentSessionComputerID As Integer
    ''' <summary>
    ''' Passed as both staff arguments when the session list is prepared.
    ''' </summary>
    Dim _sessionStaff As POSTypeClass.Data_StaffDetail

    ''' <summary>
    ''' Design size before AdjustSizeByScreenResolution scales it to the screen.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 861
    Private Const FORM_HEIGHT As Integer = 520

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal currentSessionID As Integer, ByVal currentSessionComputerID As Integer, ByVal sessionStaff As POSTypeClass.Data_StaffDetail)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' InitializeComponent must come before SetTextInControl and the resolution scaling,
        ' because both work on the controls it creates.
        clsVariable = clsGlobalVariable

        SetTextInControl()

        Me.Size = AdjustForm.AdjustSizeByScreenResolution(New Drawing.Size(FORM_WIDTH, FORM_HEIGHT))
        AdjustForm.AdjustControlByScreenResolution(Me)
        AdjustForm.AdjustControlByScreenResolution(grbCurrentSessionDetail)
        AdjustForm.AdjustColumnInListviewByScreenResolution(lvwSaleInSession)

        ' These are stored only after the layout is done and are first read in Load.
        _currentSessionID = currentSessionID
        _currentSessionComputerID = currentSessionComputerID
        _sessionStaff = sessionStaff

    End Sub

    Private Sub FrmDisplayCurrentSale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim saleStockOnlyViewType As DisplaySaleAndStockOnlyType
        ' Form 8 shows sale and stock-only together, as its close slip does.
        If SessionFormForDisplay(clsVariable, SessionGlobal.DisplaySessionType.CurrentSession) = SessionGlobal.SESSIONFORM_FENMENIX Then
            saleStockOnlyViewType = DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction
        Else
            saleStockOnlyViewType = DisplaySaleAndStockOnlyType.DisplaySaleAndStockOnly
        End If

        ' The date stored for this session and computer is turned into a MySQL date literal for
        ' PrepareSessionListForThisSession.
        Dim sSessionDate As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(POSSessionSQL.GetSessionDateForThisSession(clsVariable.POSDBUtil, clsVariable.POSConn, _currentSessionID, _currentSessionComputerID))

        ' Always shows all receipt accounts. The empty string arguments leave those filters unset.
        SetSessionDetailIntoDataTableAndCashInDrawer(clsVariable, _currentSessionID, _currentSessionComputerID, "", "", ViewReceiptAccountType.AllAccount, SessionGlobal.DisplaySessionType.CurrentSession, saleStockOnlyViewType, "")

        PrepareSessionListForThisSession(clsVariable, sSessionDate, _sessionStaff, _sessionStaff, ViewReceiptAccountType.AllAccount, SessionGlobal.DisplaySessionType.CurrentSession, saleStockOnlyViewType, False)

        ' Bank account information is prepared after the session list and before the summary is
        ' drawn into lvwSaleInSession.
        PrepareBankAccountInformationForThisSession(clsVariable, _sessionStaff)

        DisplaySummarySessionFromSessionArrayListIntoListView(clsVariable, lblSessionHeader, lvwSaleInSession, _sessionStaff, ViewReceiptAccountType.AllAccount, SessionGlobal.DisplaySessionType.CurrentSession, saleStockOnlyViewType, False)

    End Sub

    Private Sub SetTextInControl()

        ' The header starts empty. Load passes lblSessionHeader to
        ' DisplaySummarySessionFromSessionArrayListIntoListView to set it.
        lblSessionHeader.Text = ""
        ' Each caption comes from GetLanguageText by its two numbers, with the given text as
        ' fallback.
        grbCurrentSessionDetail.Text = POSLanguageFunction.GetLanguageText(29, 9, "รายละเอียดของรอบ")
        xcmdPrintCurrentSession.Text = POSLanguageFunction.GetLanguageText(29, 10, "สั่งพิมพ์")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(29, 11, "ปิด")

    End Sub

    Private Sub xcmdClose_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click

        Me.Close()

    End Sub

    Private Sub xcmdPrintCurrentSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintCurrentSession.Click

        Try
            ' Any exception from printing is shown in a dialog, and the form stays open.
            PrintSessionDataToPrinter(clsVariable, True, True, SessionGlobal.DisplaySessionType.CurrentSession, False)
        Catch ex As Exception
            POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog("Error :" & ex.Message, "Error", MessageBoxIcon.Hand)
        End Try

    End Sub

End Class
