' Shows a dialog that asks how many copies to print and exposes the count through NoCopy. The
' constructor sets localized captions, the default count, the allowed range and whether the count
' may change. OK checks the count against the range before closing. Closing is cancelled unless OK
' set the close flag, so OK is the only way to dismiss the dialog.
Imports FrontUtil
Imports POSAuthorizeAndMessageModule
Imports pRoMiSeUtil
Friend Class frmNoCopy
    Private _minimumAmount As Integer
    Private _maximumAmount As Integer
    Public ReadOnly Property NoCopy() As Integer
        Get
            ' Parses the control's current text, so the value read is whatever the field shows at
            ' that moment.
            Return CInt(nudNoCopy.Text)
        End Get
    End Property

    Dim clsVariable As ClassGlobalVariable

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal defaultAmount As Integer, _
        ByVal minimumAmount As Integer, ByVal maximumAmount As Integer, ByVal isLockNo As Boolean)

        InitializeComponent()
        clsVariable = clsGlobalVariable

        SetControlPropertyInForm()

        _minimumAmount = minimumAmount
        _maximumAmount = maximumAmount
        nudNoCopy.Text = defaultAmount
        ' When isLockNo is set, the field is disabled and both step buttons are hidden, which
        ' fixes the count at defaultAmount.
        nudNoCopy.Enabled = Not isLockNo
        xcmdIncreaseNoCopy.Visible = Not isLockNo
        xcmdDecreaseNoCopy.Visible = Not isLockNo
        nudNoCopy.Minimum = _minimumAmount
        nudNoCopy.Maximum = _maximumAmount
    End Sub
    Private Sub xcmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdOk.Click
        ' Below the minimum, a warning with the minimum appended is shown and the dialog stays
        ' open.
        If CInt(nudNoCopy.Text) < _minimumAmount Then
            POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(31, 11, "จำนวนชุดที่ต้องการพิมพ์ห้ามน้อยกว่า ") + CStr(_minimumAmount), POSLanguageFunction.GetLanguageText(31, 6, "ผิดพลาด"), MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Above the maximum, the text is clamped but the dialog stays open. For example, with a
        ' maximum of 5 and 9 typed, the field shows 5 and a second OK closes it.
        If CInt(nudNoCopy.Text) > _maximumAmount Then
            nudNoCopy.Text = _maximumAmount
            Exit Sub
        End If

        clickCloseForm = True
        Me.Close()
    End Sub
    Dim clickCloseForm As Boolean
    Private Sub frmNoCopy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        clickCloseForm = False
        nudNoCopy.Select()
    End Sub
    Private Sub nudNoCopy_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles nudNoCopy.KeyPress

        ' Enter moves focus to OK, and digits and Backspace pass through. Every other key is
        ' swallowed.
        Select Case e.KeyChar
            Case ChrW(13)
                xcmdOk.Select()
            Case Chr(48) To Chr(57), ChrW(8)
            Case Else
                e.Handled = True
        End Select
    End Sub
    Private Sub SetControlPropertyInForm()
        SetTextInControl()
        SetFontInControl()
    End Sub

    Private Sub SetFontInControl()

    End Sub

    Private Sub SetTextInControl()
        lblNumber.Text = POSLanguageFunction.GetLanguageText(31, 8, "จำนวนที่ต้องการ")
        xcmdOk.Text = POSLanguageFunction.GetLanguageText(31, 9, "ตกลง")
        Me.Text = POSLanguageFunction.GetLanguageText(31, 10, "จำนวนที่พิมพ์")

    End Sub

    Private Sub xcmdIncreateNoCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdIncreaseNoCopy.Click
        ' A value of zero or less becomes 1. Otherwise the value goes up by one.
        If nudNoCopy.Value <= 0 Then
            nudNoCopy.Text = 1
        Else
            nudNoCopy.Text = nudNoCopy.Value + 1
        End If
    End Sub

    Private Sub xcmdDecreaseNoCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdDecreaseNoCopy.Click
        If nudNoCopy.Value <= 0 Then
            nudNoCopy.Text = 0
        Else
            nudNoCopy.Text = nudNoCopy.Value - 1
        End If
    End Sub

    Private Sub frmNoCopy_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' A close that OK did not start, such as the title-bar button, is cancelled.
        If clickCloseForm = False Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub
End Class
