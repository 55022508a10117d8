' Shows a dialog, scaled to the screen, where the user picks one of three consolidated reports and
' then runs the chosen one as a modal child form. The constructor stores the shared global
' variables, the staff, the computer ID and the session form, so each click handler can forward
' them unchanged. SetControlPropertyInForm runs in the constructor and again on Load. It shows the
' three buttons and sets their captions from language texts with English fallbacks.
Imports POSTypeClass
Imports clsAdjustFormAndControl
Imports POSDBSQLFront
''' <summary>
''' Each button opens frmDisplayAllSessionFenmeNix with the same staff, computer ID and session form.
''' The buttons differ only in the DisplaySaleAndStockOnlyType they pass.
''' </summary>
Friend Class frmFenmeNixSelectReport
    Private clsVariable As ClassGlobalVariable
    Private _viewByStaff As Data_StaffDetail
    Private _searchComputerID As Integer
    Private _sessionForm As Integer
    ''' <summary>
    ''' Design-time size only; the form takes whatever AdjustSizeByScreenResolution returns for it.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 408
    Private Const FORM_HEIGHT As Integer = 498
    Sub New(ByVal clsGlobal As ClassGlobalVariable, ByVal viewByStaff As Data_StaffDetail, searchComputerID As Integer,
            sessionForm As Integer)
        Me.InitializeComponent()
        clsVariable = clsGlobal

        ' ปรับขนาดฟอร์มตามความละเอียดจอภาพ
        Me.Size = AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        AdjustForm.AdjustControlByScreenResolution(Me)
        ' These values are kept only to be forwarded to frmDisplayAllSessionFenmeNix; this form
        ' never reads them itself.
        _searchComputerID = searchComputerID
        _viewByStaff = viewByStaff
        _sessionForm = sessionForm
        ' Runs here and again from Load. The steps only assign fixed values, so repeating them
        ' gives the same result.
        SetControlPropertyInForm()
    End Sub
    Private Sub SetTextInControl()
        ' A doubled && shows one ampersand, because a single & would mark an access-key letter.
        xcmdConsolidateSaleNonSale.Text = FrontUtil.POSLanguageFunction.GetLanguageText(28, 14, "Consolidate Sale && Non Sale")
        xcmdConsolidateSaleOnly.Text = FrontUtil.POSLanguageFunction.GetLanguageText(28, 15, "Consolidate Sale")
        xcmdConsolidateNonSaleOnly.Text = FrontUtil.POSLanguageFunction.GetLanguageText(28, 16, "Consolidate Non Sale")
        xcmdExit.Text = FrontUtil.POSLanguageFunction.GetLanguageText(28, 17, "Close")
        lblHeader.Text = FrontUtil.POSLanguageFunction.GetLanguageText(28, 18, "Consolidate Report")
        ' The window title and the header read the same language entry, so they always match.
        Me.Text = FrontUtil.POSLanguageFunction.GetLanguageText(28, 18, "Consolidate Report")
    End Sub
    Private Sub SetControlPropertyInForm()
        SetVisibleAndPositionButton()
        SetTextInControl()
        SetFontInControl()
        SetFunctionButtonProperty()
    End Sub
    Private Sub SetFunctionButtonProperty()
    End Sub
    Private Sub SetFontInControl()
    End Sub
    Private Sub SetVisibleAndPositionButton()
        xcmdConsolidateSaleNonSale.Visible = True
        xcmdConsolidateSaleOnly.Visible = True
        xcmdConsolidateNonSaleOnly.Visible = True
    End Sub
    Private Sub frmFenmeNixSelectReport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        SetControlPropertyInForm()
    End Sub

    Private Sub xcmdExit_Click(sender As System.Object, e As System.EventArgs) Handles xcmdExit.Click
        Me.Close()
    End Sub

    Private Sub xcmdConsolidateNonSaleOnly_Click(sender As System.Object, e As System.EventArgs) Handles xcmdConsolidateNonSaleOnly.Click
        Dim frm As New frmDisplayAllSessionFenmeNix(clsVariable, _viewByStaff, _searchComputerID, _sessionForm,
                                                    DisplaySaleAndStockOnlyType.OnlyStockOnlyTransaction)
        ' ShowDialog blocks until the report closes. Dispose is needed because a form shown
        ' modally is not disposed when it closes.
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub xcmdConsolidateSaleNonSale_Click(sender As System.Object, e As System.EventArgs) Handles xcmdConsolidateSaleNonSale.Click
        Dim frm As New frmDisplayAllSessionFenmeNix(clsVariable, _viewByStaff, _searchComputerID, _sessionForm,
                                                    DisplaySaleAndStockOnlyType.CombineSaleAndStockOnlyTransaction)
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub xcmdConsolidateSaleOnly_Click(sender As System.Object, e As System.EventArgs) Handles xcmdConsolidateSaleOnly.Click
        Dim frm As New frmDisplayAllSessionFenmeNix(clsVariable, _viewByStaff, _searchComputerID, _sessionForm,
                                                    DisplaySaleAndStockOnlyType.OnlySaleTransaction)
        frm.ShowDialog()
        frm.Dispose()
    End Sub
End Class
