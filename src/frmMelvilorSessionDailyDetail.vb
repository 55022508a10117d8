' Collects one business day's end-of-day totals and writes them as one record inside a database
' transaction: a cash amount, eight card amounts in two groups of four, a tip amount, a tip person
' count and a note. Input comes from the keyboard or an on-screen keypad. Each entry box stores
' itself in txtTarget when it gains focus, and the keypad buttons and the Enter key act on that
' box, with MoveTextBoxTo stepping focus through a fixed order. On submit the amount boxes are
' checked as numeric, blanks are read as zero, and the save is stamped with the server's current
' time and the constructor's staff ID. ClickCancel stays True unless the commit succeeds.
Imports POSTypeClass
Imports FrontUtil.POSLanguageFunction

Imports clsAdjustFormAndControl.AdjustForm

Imports pRoMiSeUtil.pRoMiSeUtil

Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage

Imports POSSessionModule.SessionModule
Imports POSDBSQLFront

Friend Class frmMelvilorSessionDailyDetail

    ''' <summary>
    ''' Holds the shared connection and database utility object that submit uses both to read the
    ''' server time and to save; it is set in the constructor.
    ''' </summary>
    Dim clsVariable As ClassGlobalVariable
    Private _clickCancel As Boolean
    Private _staffID As Integer
    ''' <summary>
    ''' Business date supplied by the caller; it is formatted for MySQL only at submit time.
    ''' </summary>
    Private _sessionDate As Date

    ''' <summary>
    ''' The entry box that last raised Enter, including the note box. It is Nothing until the first
    ''' box gets focus, which is why every keypad handler checks it first.
    ''' </summary>
    Dim txtTarget As TextBox


    Dim bolOpenAmountMorethanZero As Boolean
    Dim bolCloseAmountMorethanZero As Boolean

    ''' <summary>
    ''' Read by the caller after the form closes: False only after a successful commit, True for the
    ''' Cancel button, a failed save or any other way of closing.
    ''' </summary>
    Public ReadOnly Property ClickCancel() As Boolean
        Get
            Return _clickCancel
        End Get
    End Property

    ''' <summary>
    ''' Base design size in pixels, which is passed through AdjustSizeByScreenResolution rather than
    ''' applied directly.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 728
    Private Const FORM_HEIGHT As Integer = 685

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, _
                  ByVal sessionDate As Date, _
                  ByVal staffID As Integer)
        'This call is required by the Windows Form
        InitializeComponent()

        BackColor = Color.Lavender

        Size = AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        AdjustControlByScreenResolution(Me)
        AdjustControlByScreenResolution(pnlHeader)
        SetTextInControl()

        SetSessionOpenClosePropertyForInputSessionAmount(bolOpenAmountMorethanZero, bolCloseAmountMorethanZero)

        clsVariable = clsGlobalVariable
        _sessionDate = sessionDate
        _staffID = staffID

        ' Starting as True means closing the window without submitting is reported as a cancel.
        _clickCancel = True
    End Sub

    ''' <summary>
    ''' Resets the cancel flag and all boxes on every load, so a reused form instance starts empty.
    ''' </summary>
    Private Sub frmMelvilorSessionDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _clickCancel = True
        ClearAllTextBoxInForm()
        txtTotalCashAmount.Select()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCancel.Click
        _clickCancel = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' A blank box passes, because GetPriceFromTextBox later reads it as zero. A non-blank,
    ''' non-numeric value shows a warning, selects the whole text and focuses the box so the user
    ''' can retype it, then returns False.
    ''' </summary>
    Private Function CheckIsNumericInTextBox(ByVal txtAmount As TextBox) As Boolean
        If (Trim(txtAmount.Text) <> "") AndAlso _
            IsNumeric((txtAmount.Text)) = False Then
            MessageDialog(GetLanguageText(31, _
             7, "ข้อมูลที่ป้อนต้องเป็นชนิดตัวเลขเท่านั้น"), _
             GetLanguageText(31, _
             6, "เกิดข้อผิดพลาด"), MessageBoxIcon.Warning)
            txtAmount.SelectionStart = 0
            txtAmount.SelectionLength = Len(txtAmount.Text)
            txtAmount.Select()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Any text that IsNumeric rejects becomes 0, so "" gives 0 and "12.50" gives 12.5. It relies
    ''' on CheckValidSubmitMelvilorDetail having already rejected bad non-blank text.
    ''' </summary>
    Private Function GetPriceFromTextBox(ByVal txtAmount As TextBox) As Decimal
        If IsNumeric((txtAmount.Text)) = False Then
            Return 0D
        End If

        Return CDec(txtAmount.Text)
    End Function

    ''' <summary>
    ''' Checks the amount boxes in the same order as MoveTextBoxTo and stops at the first failure,
    ''' so only one warning appears and focus lands on that box. The note box is not checked.
    ''' </summary>
    Private Function CheckValidSubmitMelvilorDetail() As Boolean
        If (CheckIsNumericInTextBox(txtTotalCashAmount) = False) Then Return False
        If (CheckIsNumericInTextBox(txtBBLVisa) = False) Then Return False
        If (CheckIsNumericInTextBox(txtBBLMaster) = False) Then Return False
        If (CheckIsNumericInTextBox(txtBBLAMex) = False) Then Return False
        If (CheckIsNumericInTextBox(txtBBLOther) = False) Then Return False
        If (CheckIsNumericInTextBox(txtKasikornVisa) = False) Then Return False
        If (CheckIsNumericInTextBox(txtKasikornMaster) = False) Then Return False
        If (CheckIsNumericInTextBox(txtKasikornAmex) = False) Then Return False
        If (CheckIsNumericInTextBox(txtKasikornOther) = False) Then Return False
        If (CheckIsNumericInTextBox(txtTipBox) = False) Then Return False
        If (CheckIsNumericInTextBox(txtTipPerson) = False) Then Return False

        Return True
    End Function
    Private Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSubmit.Click
        If (CheckValidSubmitMelvilorDetail() = False) Then Exit Sub

        Dim strBusinessDate As String = FormatDateForMySQL(_sessionDate)
        Dim decCashAmount As Decimal = GetPriceFromTextBox(txtTotalCashAmount)
        Dim decBBLVisa As Decimal = GetPriceFromTextBox(txtBBLVisa)
        Dim decBBLMaster As Decimal = GetPriceFromTextBox(txtBBLMaster)
        Dim decBBLAmex As Decimal = GetPriceFromTextBox(txtBBLAMex)
        Dim decBBLOther As Decimal = GetPriceFromTextBox(txtBBLOther)
        Dim decKasiVisa As Decimal = GetPriceFromTextBox(txtKasikornVisa)
        Dim decKasiMaster As Decimal = GetPriceFromTextBox(txtKasikornMaster)
        Dim decKasiAmex As Decimal = GetPriceFromTextBox(txtKasikornAmex)
        Dim decKasiOther As Decimal = GetPriceFromTextBox(txtKasikornOther)
        Dim decTipBox As Decimal = GetPriceFromTextBox(txtTipBox)
        ' CInt rounds to the nearest whole number, with halves going to the even neighbour, so
        ' "3.5" is saved as 4 and "2.5" as 2.
        Dim intTipPerson As Integer = CInt(GetPriceFromTextBox(txtTipPerson))
        Dim melvilorDailyDetailDateTime As String
        ' The timestamp comes from the database server, not the local clock, so records from
        ' different terminals share one time source.
        melvilorDailyDetailDateTime = FormatDateTimeForMySQL(POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn))

        Dim Mysqltrans As MySql.Data.MySqlClient.MySqlTransaction


        ' All values are gathered before the transaction opens, so the only work inside it is the
        ' save call.
        Mysqltrans = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)

        Try

        POSSessionSQL.SaveDataForMelvilorDailyDetail(clsVariable.POSDBUtil, clsVariable.POSConn, Mysqltrans, _
                                strBusinessDate, _
                                FrontUtil.clsUtilData.POSShopID, _
                                decCashAmount, _
                                decBBLVisa, _
                                decBBLMaster, _
                                decBBLAmex, _
                                decBBLOther, _
                                decKasiVisa, _
                                decKasiMaster, _
                                decKasiAmex, _
                                decKasiOther, _
                                decTipBox, _
                                intTipPerson, _
                                Trim(txtNote.Text), _
                                melvilorDailyDetailDateTime, _
                                _staffID)

            ' Commit happens only if the save raised no exception.
            Mysqltrans.Commit()
        Catch ex As Exception

            ' On failure the transaction is rolled back and the full exception text is shown. The
            ' form stays open with the entered values intact, so the user can retry or cancel.
            Mysqltrans.Rollback()
            MessageDialog(ex.ToString, "", MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' This is the only place that reports success to the caller, and it runs only after a
        ' committed save.
        _clickCancel = False


        Me.Close()

    End Sub

    ''' <summary>
    ''' All twelve entry boxes, including the note, register here, so the on-screen keypad types
    ''' into whichever box was entered last.
    ''' </summary>
    Private Sub txtAmount_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTotalCashAmount.Enter, txtKasikornOther.Enter, txtKasikornMaster.Enter, txtKasikornAmex.Enter, txtKasikornVisa.Enter, txtTipPerson.Enter, txtTipBox.Enter, txtBBLVisa.Enter, txtBBLOther.Enter, txtBBLMaster.Enter, txtBBLAMex.Enter, txtNote.Enter
        txtTarget = CType(sender, TextBox)
    End Sub

    ''' <summary>
    ''' Only for the amount boxes. Digits and backspace (8) pass through, Enter (13) moves focus,
    ''' and a point is accepted only when the text has none yet; every other key is swallowed.
    ''' </summary>
    Private Sub txtAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTotalCashAmount.KeyPress, txtKasikornOther.KeyPress, txtKasikornMaster.KeyPress, txtKasikornAmex.KeyPress, txtKasikornVisa.KeyPress, txtTipPerson.KeyPress, txtTipBox.KeyPress, txtBBLVisa.KeyPress, txtBBLOther.KeyPress, txtBBLMaster.KeyPress, txtBBLAMex.KeyPress
        Dim KeyAscii As Integer = AscW(e.KeyChar)

        Select Case KeyAscii
            Case AscW("0"c) To AscW("9"c)
            Case 8
            ' Enter is not marked Handled; it only moves focus to the next box in MoveTextBoxTo's
            ' order.
            Case 13 'Move to next textbox
                MoveTextBoxTo(CType(sender, TextBox))
            Case AscW("."c)
                ' For example, with "12.5" in the box a second point is blocked, while with "125"
                ' it is accepted.
                If InStr(sender.Text, ".") > 0 Then
                    e.Handled = True
                End If
            Case Else
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Enter in the note box moves focus to the submit button instead of moving to another box.
    ''' </summary>
    Private Sub txtNote_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNote.KeyPress
        Select Case e.KeyChar
            Case Chr(13)
                xcmdSubmit.Select()
        End Select
    End Sub

    Private Sub ClearAllTextBoxInForm()
        ' Only the cash box starts with a value. The other boxes start blank, which
        ' GetPriceFromTextBox treats as 0.
        txtTotalCashAmount.Text = "0.00"
        txtBBLVisa.Text = ""
        txtBBLMaster.Text = ""
        txtBBLAMex.Text = ""
        txtBBLOther.Text = ""

        txtKasikornVisa.Text = ""
        txtKasikornMaster.Text = ""
        txtKasikornAmex.Text = ""
        txtKasikornOther.Text = ""

        txtTipBox.Text = ""
        txtTipPerson.Text = ""

        txtNote.Text = ""

        txtTotalCashAmount.Select()
    End Sub

    'Text in all Control In Form
    Private Sub SetTextInControl()
        'Header
        lblHeader.Text = "บันทึกยอดเงินของวันนี้"

        'KeyPad Number
        xcmdPoint.Text = "."
        xcmdKeypadClear.Text = "C"
        xcmdKeypadBack.Text = "<<"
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
        xcmdKeypadOk.Text = "ตกลง"

        'จำนวนเงิน
        lblTotalCashAmount.Text = "จำนวนเงินสดตอนสิ้นวัน"
        grbTotalCashAmount.Text = "จำนวนเงินสดตอนสิ้นวัน"
        grbTotalCreditcard.Text = "ยอดตอนสิ้นวัน"

        grbEDCBBL.Text = "CreditCard : BBL"
        lblBBLVisa.Text = "Visa :"
        lblBBLMaster.Text = "Master :"
        lblBBLAMex.Text = "Amex :"
        lblBBLOther.Text = "Other :"

        grbEDCKasikorn.Text = "CreditCard : Kasikorn"
        lblKasikornVisa.Text = "Visa :"
        lblKasikornMaster.Text = "Master :"
        lblKasikornAmex.Text = "Amex :"
        lblKasikornOther.Text = "Other :"

        'Tip Box
        grbTipBox.Text = "Tip Box"
        lblTipBox.Text = "TipBox (ทิป)  :"
        lblTipPerson.Text = "Person (คน)  :"

        'Note
        lblNote.Text = "หมายเหตุ :"

        'control
        xcmdSubmit.Text = "ตกลง"
        xcmdCancel.Text = "ยกเลิก"

        'Form Header
        Me.Text = "บันทึกยอดเงินในวันนี้"
    End Sub

#Region "NumberKeyPad"
    ''' <summary>
    ''' Types the key at the caret, over any selection; the decimal point goes in once only.
    ''' </summary>
    Private Sub InsertKeyPadTextIntoTextBox(ByVal txtBox As TextBox, ByVal keyText As String, Optional ByVal isDecimalPoint As Boolean = False)
        ' Writing to SelectedText replaces any selected text, or inserts at the caret when nothing
        ' is selected.
        If isDecimalPoint AndAlso InStr(txtBox.Text, keyText) > 0 Then Exit Sub
        txtBox.SelectedText = keyText
    End Sub

    Private Sub xcmdOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdOne.Click
        If (txtTarget Is Nothing) = False Then
            InsertKeyPadTextIntoTextBox(txtTarget, "1")
        End If
    End Sub

    Private Sub xcmdTwo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdTwo.Click
        If (txtTarget Is Nothing) = False Then
            InsertKeyPadTextIntoTextBox(txtTarget, "2")
        End If
    End Sub

    Private Sub xcmdThree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdThree.Click
        If (txtTarget Is Nothing) = False Then
            InsertKeyPadTextIntoTextBox(txtTarget, "3")
        End If
    End Sub

    Private Sub xcmdFour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdFour.Click
        If (txtTarget Is Nothing) = False Then
            InsertKeyPadTextIntoTextBox(txtTarget, "4")
        End If
    End Sub

    Private Sub xcmdFive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdFive.Click
        If (txtTarget Is Nothing) = False Then
            InsertKeyPadTextIntoTextBox(txtTarget, "5")
        End If
    End Sub

    Private Sub xcmdSix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSix.Click
        If (txtTarget Is Nothing) = False Then
            InsertKeyPadTextIntoTextBox(txtTarget, "6")
        End If
    End Sub

    Private Sub xcmdSeven_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSeven.Click
        If (txtTarget Is Nothing) = False Then
            InsertKeyPadTextIntoTextBox(txtTarget, "7")
        End If
    End Sub

    Private Sub xcmdEight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdEight.Click
        If (txtTarget Is Nothing) = False Then
            InsertKeyPadTextIntoTextBox(txtTarget, "8")
        End If
    End Sub

    Private Sub xcmdNine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdNine.Click
        If (txtTarget Is Nothing) = False Then
            InsertKeyPadTextIntoTextBox(txtTarget, "9")
        End If
    End Sub

    Private Sub xcmdZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdZero.Click
        If (txtTarget Is Nothing) = False Then
            InsertKeyPadTextIntoTextBox(txtTarget, "0")
        End If
    End Sub

    Private Sub xcmdPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPoint.Click
        If (txtTarget Is Nothing) = False Then
            InsertKeyPadTextIntoTextBox(txtTarget, ".", True)
        End If
    End Sub

    Private Sub xcmdKeypadClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdKeypadClear.Click
        If (txtTarget Is Nothing) = False Then
            txtTarget.Text = ""
        End If
    End Sub

    Private Sub xcmdKeypadBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdKeypadBack.Click
        ' Removes the last character regardless of where the caret is, so "12.5" becomes "12.",
        ' and then moves the caret to the end.
        If (txtTarget Is Nothing) = False AndAlso (txtTarget.Text <> "") Then
            txtTarget.Text = Mid(txtTarget.Text, 1, Len(txtTarget.Text) - 1)
            txtTarget.SelectionStart = Len(txtTarget.Text)
        End If
    End Sub

    ''' <summary>
    ''' Acts like pressing Enter in the target box. If txtTarget is Nothing or the note box, no
    ''' branch in MoveTextBoxTo matches and nothing happens.
    ''' </summary>
    Private Sub xcmdkeypadOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdKeypadOk.Click
        MoveTextBoxTo(txtTarget)
    End Sub
#End Region

    ''' <summary>
    ''' Fixed focus order: cash, the first card group's four boxes, the second group's four, tip
    ''' amount, tip person count, then note. From the note box or any other control it does nothing.
    ''' </summary>
    Private Sub MoveTextBoxTo(ByVal txtCurrent As TextBox)
        If txtCurrent Is txtTotalCashAmount Then
            txtBBLVisa.Select()
        ElseIf txtCurrent Is txtBBLVisa Then
            txtBBLMaster.Select()
        ElseIf txtCurrent Is txtBBLMaster Then
            txtBBLAMex.Select()
        ElseIf txtCurrent Is txtBBLAMex Then
            txtBBLOther.Select()

        ElseIf txtCurrent Is txtBBLOther Then
            txtKasikornVisa.Select()
        ElseIf txtCurrent Is txtKasikornVisa Then
            txtKasikornMaster.Select()
        ElseIf txtCurrent Is txtKasikornMaster Then
            txtKasikornAmex.Select()
        ElseIf txtCurrent Is txtKasikornAmex Then
            txtKasikornOther.Select()
        ElseIf txtCurrent Is txtKasikornOther Then
            txtTipBox.Select()

        ElseIf txtCurrent Is txtTipBox Then
            txtTipPerson.Select()

        ElseIf txtCurrent Is txtTipPerson Then
            txtNote.Select()

        End If

    End Sub
End Class
