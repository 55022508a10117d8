' Shows a keypad dialog that collects a cash amount for opening or closing a sales session and
' hands it back through SessionMoney and ClickCancel. The constructor fixes the mode, captions,
' validation flags and layout, and Load puts the default amount in the text box. Digits reach
' txtPrice either from the on-screen keypad through InputAmountTextToTextBox or from the keyboard,
' filtered by KeyPress. OK checks the value against the mode and the two flags filled during
' construction. The Closing handler blocks every close except one started by OK or Cancel, and
' callers read the two properties after the dialog returns.
Imports System.ComponentModel
Imports FrontUtil
Imports FrontUtil.clsUtilData
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage
Friend Class frmInsertSessionMoney
    ''' <summary>
    ''' Starts True in both New and Load, and only a successful OK sets it False, so any other way
    ''' out reports a cancel.
    ''' </summary>
    Private _clickCancel As Boolean
    ''' <summary>
    ''' Holds the last accepted amount; a failed validation puts it back to the default.
    ''' </summary>
    Private _sessionAmount As Decimal
    Private _isOpenSession As Boolean
    Private _defaultAmount As Decimal
    Private clsVariable As ClassGlobalVariable
    ''' <summary>
    ''' Gate read by the Closing handler; it must be True before Close is called or the close is
    ''' cancelled.
    ''' </summary>
    Private clickCloseForm As Boolean
    ''' <summary>
    ''' Filled by SetSessionOpenClosePropertyForInputSessionAmount during construction and passed to
    ''' CheckValidOpenOrCloseSessionAmount on every OK.
    ''' </summary>
    Private bolOpenAmountMorethanZero As Boolean
    Private bolCloseAmountMorethanZero As Boolean
    Private Const FORM_WIDTH_WITHTOUCHSCREEN As Integer = 384
    Private Const FORM_HEIGHT_WITHTOUCHSCREEN As Integer = 345
    Private Const FORM_WIDTH_WITHOUTTOUCHSCREEN As Integer = 384
    Private Const FORM_HEIGHT_WITHOUTTOUCHSCREEN As Integer = 120

    Public ReadOnly Property SessionMoney() As Decimal
        Get
            Return _sessionAmount
        End Get
    End Property

    Public ReadOnly Property ClickCancel() As Boolean
        Get
            Return _clickCancel
        End Get
    End Property

    ''' <summary>
    ''' _isOpenSession must be set before SetControlPropertyInForm, because SetTextInControl picks
    ''' the header and title from it.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal isOpenSession As Boolean, ByVal defaultAmount As Decimal)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

        _isOpenSession = isOpenSession
        clsVariable = clsGlobalVariable

        SetControlPropertyInForm()

        xcmdOk.Visible = False
        pnlNumberKeyPad.Visible = True
        ' With Cancel hidden in open mode, a valid OK is the only way to close the dialog.
        If _isOpenSession Then
            xcmdCancel.Visible = False
        Else
            xcmdCancel.Visible = True
        End If
        ' The touch-screen size is used on every layout, scaled to the screen before the controls
        ' themselves are scaled.
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH_WITHTOUCHSCREEN, FORM_HEIGHT_WITHTOUCHSCREEN))

        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(pnlNumberKeyPad)

        _defaultAmount = defaultAmount
        _clickCancel = True
    End Sub

    Private Sub txtPrice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.TextChanged

        Dim dotPos As String
        Dim selectPos As Integer

        ' InStr is 1-based and returns 0 when there is no dot, so the test below means a dot is
        ' present.
        dotPos = InStr(sender.Text, ".")
        selectPos = sender.SelectionStart

        ' Guards against a negative caret before it is restored after the text is rewritten.
        If selectPos = -1 Then selectPos = 0

        'format Textbox text ให้มีทศนิยม 2 ตำแหน่งเสมอ
        If dotPos > 0 Then
            ' Keeps at most two decimals by cutting the text and reformatting it: "12.345" has its
            ' dot at 3, length 6 > 5, so Mid gives "12.34".
            If Len(sender.Text) > dotPos + 2 Then
                sender.Text = Format(CDec(Mid(sender.Text, 1, dotPos + 2)), "#,##0.00")
                sender.SelectionStart = selectPos
            End If
        End If

        If IsNumeric(txtPrice.Text) Then FrontUtil.clsUtilData.FormatTextBoxForInsertAmount(txtPrice)

    End Sub

    Private Sub txtPrice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrice.KeyPress
        'bypass ค่าที่ป้อนเฉพาะ 0 - 9, back space, และ enter ผ่าน ideโปแกรม
        Dim ch As Char
        ch = e.KeyChar
        ' Enter on an empty box is ignored, so OK never sees blank input from the keyboard.
        If ch = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            If txtPrice.Text = "" Then
                Exit Sub
            End If

            ' Both buttons run the same OK handler, so Enter validates the same way on either
            ' layout. xcmdOk is hidden, so its handler is called directly.
            If POSComputerProperty("IsTouchScreen") = 1 Then
                xcmdKeyPadOK.PerformClick()
            Else
                xcmdKeyPadOK_ButtonClick(xcmdOk, EventArgs.Empty)
            End If
            Exit Sub
        End If

        If ch >= "0"c And ch <= "9"c Then
            Exit Sub
        End If

        If ch = Microsoft.VisualBasic.ChrW(Keys.Back) Then
            Exit Sub
        End If

        ' A dot is let through only while the text has none, so the box never holds two dots.
        If ch = "."c Then
            If InStr(txtPrice.Text, ".") > 0 Then
                e.Handled = True
            End If
            Exit Sub
        End If

        ' Anything that is not a digit, backspace, Enter or a first dot is swallowed.
        e.Handled = True

    End Sub

    Private Sub frmInsertSessionAmount_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resets the close gate and the cancel result on each load, so a stale OK cannot carry
        ' over.
        clickCloseForm = False
        _clickCancel = True

        txtPrice.Select()

        _sessionAmount = _defaultAmount
        txtPrice.Text = Format(_defaultAmount, FrontUtil.clsUtilData.StringFormat_Price)
    End Sub

    ''' <summary>
    ''' With a selection, the input replaces it, which is how the selected-all default or cleared
    ''' zero is overwritten. Without one, a third decimal replaces the second: "5.25" plus "7" is
    ''' cut to "5.2", then becomes "5.27". Afterwards the text is regrouped, and every assignment to
    ''' Text also runs txtPrice_TextChanged.
    ''' </summary>
    Private Sub InputAmountTextToTextBox(ByVal txtTarget As TextBox, ByVal inputText As String)
        Dim num As Decimal
        Dim dotpos As Integer

        dotpos = InStr(txtTarget.Text, ".")
        If inputText = "." And dotpos > 0 Then Exit Sub
        If txtTarget.SelectedText <> "" Then
            txtTarget.SelectedText = inputText
        Else
            If dotpos <> 0 Then
                If Len(txtPrice.Text) >= dotpos + 2 Then
                    txtPrice.Text = Mid(txtPrice.Text, 1, dotpos + 1)
                End If
            End If
            txtTarget.Text += inputText
        End If

        If txtTarget.Text = "" Then Exit Sub
        dotpos = InStr(txtTarget.Text, ".")

        If IsNumeric(txtTarget.Text) Then
            num = CDec(txtTarget.Text)

            ' Whole numbers get thousands grouping only, e.g. "1234" becomes "1,234", and no
            ' decimals are added.
            If dotpos = 0 Then
                txtTarget.Text = Format(num, "#,##0")
            ElseIf dotpos > 0 Then
                If Len(txtTarget.Text) > dotpos + 2 Then
                    txtTarget.Text = Format(num, "#,##0.00")
                End If
            End If
        End If

    End Sub

    Private Sub xcmdOne_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdOne.Click
        InputAmountTextToTextBox(txtPrice, "1")
    End Sub

    Private Sub xcmdTwo_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdTwo.Click
        InputAmountTextToTextBox(txtPrice, "2")
    End Sub

    Private Sub xcmdThree_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdThree.Click
        InputAmountTextToTextBox(txtPrice, "3")
    End Sub

    Private Sub xcmdFour_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdFour.Click
        InputAmountTextToTextBox(txtPrice, "4")
    End Sub

    Private Sub xcmdFive_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdFive.Click
        InputAmountTextToTextBox(txtPrice, "5")
    End Sub

    Private Sub xcmdSix_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSix.Click
        InputAmountTextToTextBox(txtPrice, "6")
    End Sub

    Private Sub xcmdSeven_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSeven.Click
        InputAmountTextToTextBox(txtPrice, "7")
    End Sub

    Private Sub xcmdEight_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdEight.Click
        InputAmountTextToTextBox(txtPrice, "8")
    End Sub

    Private Sub xcmdNine_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdNine.Click
        InputAmountTextToTextBox(txtPrice, "9")
    End Sub

    Private Sub xcmdZero_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdZero.Click
        InputAmountTextToTextBox(txtPrice, "0")
    End Sub

    Private Sub xcmdPoint_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPoint.Click
        InputAmountTextToTextBox(txtPrice, ".")
    End Sub

    ''' <summary>
    ''' Serves both the hidden xcmdOk and the keypad OK. Empty text does nothing, and non-numeric
    ''' text shows an error and selects everything for retyping.
    ''' </summary>
    Private Sub xcmdKeyPadOK_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdOk.Click, xcmdKeyPadOK.Click
        If txtPrice.Text = "" Then Exit Sub

        If IsNumeric(txtPrice.Text) = False Then
            MessageDialog(POSLanguageFunction.GetLanguageText(31, 7, "ข้อมูลที่ป้อนต้องเป็นชนิดตัวเลขเท่านั้น"), POSLanguageFunction.GetLanguageText(31, 6, "เกิดข้อผิดพลาด"), MessageBoxIcon.Exclamation)
            txtPrice.SelectionStart = 0
            txtPrice.SelectionLength = Len(txtPrice.Text)
            txtPrice.Select()
            Exit Sub
        End If

        _sessionAmount = Convert.ToDecimal(txtPrice.Text)
        ' The mode and the two flags decide whether the amount is acceptable. On rejection the
        ' default is restored in the field and the dialog stays open with the text selected.
        If Not (CheckValidOpenOrCloseSessionAmount(_isOpenSession, _sessionAmount, bolOpenAmountMorethanZero, bolCloseAmountMorethanZero)) Then
            _sessionAmount = _defaultAmount
            txtPrice.SelectionStart = 0
            txtPrice.SelectionLength = Len(txtPrice.Text)
            txtPrice.Select()
            Exit Sub
        End If

        ' Both flags are set before Close so the Closing handler lets the form go and the caller
        ' sees a confirmed amount.
        clickCloseForm = True
        _clickCancel = False
        Me.Close()
    End Sub

    Private Sub xcmdKeyPadClear_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdKeyPadClear.Click
        ' Selecting the zero lets the next key press replace it instead of appending to it.
        txtPrice.Text = Format(0, FrontUtil.clsUtilData.StringFormat_Price)
        txtPrice.SelectAll()
    End Sub

    Private Sub xcmdKeyPadBack_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdKeyPadBack.Click
        If txtPrice.Text = "" Then Exit Sub
        ' Removes one character from the end, whether digit, dot or grouping comma; a
        ' one-character text becomes empty.
        txtPrice.Text = Mid(txtPrice.Text, 1, Len(txtPrice.Text) - 1)
    End Sub

    Private Sub SetControlPropertyInForm()
        SetTextInControl()
        ' Fills the two validation flags that the OK handler later passes on.
        Call SetSessionOpenClosePropertyForInputSessionAmount(bolOpenAmountMorethanZero, bolCloseAmountMorethanZero)
    End Sub

    Private Sub SetTextInControl()

        xcmdZero.Text = "0"
        xcmdOne.Text = "1"
        xcmdTwo.Text = "2"
        xcmdThree.Text = "3"
        xcmdFour.Text = "4"
        xcmdFive.Text = "5"
        xcmdSix.Text = "6"
        xcmdSeven.Text = "7"
        xcmdEight.Text = "8"
        xcmdNine.Text = "9"
        xcmdPoint.Text = "."
        xcmdKeyPadBack.Text = "<<"
        xcmdKeyPadClear.Text = "C"
        ' Each caption comes from the language table by section and id, with the literal as its
        ' fallback.
        xcmdKeyPadOK.Text = POSLanguageFunction.GetLanguageText(31, 1, "Ok")
        xcmdOk.Text = POSLanguageFunction.GetLanguageText(31, 1, "ตกลง")
        xcmdCancel.Text = POSLanguageFunction.GetLanguageText(31, 14, "ยกเลิก")

        If _isOpenSession Then
            lblHeader.Text = POSLanguageFunction.GetLanguageText(31, 2, "กรุณาใส่จำนวนเงินเริ่มต้นของรอบขายนี้")
            Me.Text = POSLanguageFunction.GetLanguageText(31, 3, "จำนวนเงินเริ่มต้นของรอบนี้")
        Else
            lblHeader.Text = POSLanguageFunction.GetLanguageText(31, 4, "กรุณาใส่จำนวนเงินตอนปิดรอบขายนี้")
            Me.Text = POSLanguageFunction.GetLanguageText(31, 5, "จำนวนเงินตอนปิดรอบการขายนี้")
        End If

    End Sub

    Private Sub frmInsertSessionMoney_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Cancels any close not started by OK or Cancel, such as the window's close box.
        If clickCloseForm = False Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub xcmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCancel.Click
        ' Sets the result to cancel and opens the close gate before closing.
        _clickCancel = True
        clickCloseForm = True
        Close()
    End Sub
End Class
