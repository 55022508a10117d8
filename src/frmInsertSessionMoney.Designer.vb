<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsertSessionMoney
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents pnlNumberKeyPad As System.Windows.Forms.Panel
    Friend WithEvents xcmdOk As MyXPButton.MyXPButton
    Friend WithEvents xcmdKeyPadClear As MyXPButton.MyXPButton
    Friend WithEvents xcmdKeyPadBack As MyXPButton.MyXPButton
    Friend WithEvents xcmdThree As MyXPButton.MyXPButton
    Friend WithEvents xcmdSix As MyXPButton.MyXPButton
    Friend WithEvents xcmdNine As MyXPButton.MyXPButton
    Friend WithEvents xcmdEight As MyXPButton.MyXPButton
    Friend WithEvents xcmdFive As MyXPButton.MyXPButton
    Friend WithEvents xcmdTwo As MyXPButton.MyXPButton
    Friend WithEvents xcmdFour As MyXPButton.MyXPButton
    Friend WithEvents xcmdSeven As MyXPButton.MyXPButton
    Friend WithEvents xcmdOne As MyXPButton.MyXPButton
    Friend WithEvents xcmdZero As MyXPButton.MyXPButton
    Friend WithEvents xcmdKeyPadOK As MyXPButton.MyXPButton
    Friend WithEvents xcmdPoint As MyXPButton.MyXPButton
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents xcmdCancel As MyXPButton.MyXPButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtPrice = New System.Windows.Forms.TextBox
        Me.lblHeader = New System.Windows.Forms.Label
        Me.pnlNumberKeyPad = New System.Windows.Forms.Panel
        Me.xcmdFive = New MyXPButton.MyXPButton
        Me.xcmdSix = New MyXPButton.MyXPButton
        Me.xcmdNine = New MyXPButton.MyXPButton
        Me.xcmdEight = New MyXPButton.MyXPButton
        Me.xcmdKeyPadBack = New MyXPButton.MyXPButton
        Me.xcmdThree = New MyXPButton.MyXPButton
        Me.xcmdTwo = New MyXPButton.MyXPButton
        Me.xcmdKeyPadClear = New MyXPButton.MyXPButton
        Me.xcmdFour = New MyXPButton.MyXPButton
        Me.xcmdSeven = New MyXPButton.MyXPButton
        Me.xcmdOne = New MyXPButton.MyXPButton
        Me.xcmdZero = New MyXPButton.MyXPButton
        Me.xcmdKeyPadOK = New MyXPButton.MyXPButton
        Me.xcmdPoint = New MyXPButton.MyXPButton
        Me.xcmdOk = New MyXPButton.MyXPButton
        Me.xcmdCancel = New MyXPButton.MyXPButton
        Me.pnlNumberKeyPad.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPrice
        '
        Me.txtPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtPrice.Location = New System.Drawing.Point(16, 40)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(200, 26)
        Me.txtPrice.TabIndex = 0
        '
        'lblHeader
        '
        Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(16, 8)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(296, 24)
        Me.lblHeader.TabIndex = 9
        Me.lblHeader.Text = "กรุณาใส่จำนวนเงินเริ่มต้นของรอบขายนี้"
        '
        'pnlNumberKeyPad
        '
        Me.pnlNumberKeyPad.BackColor = System.Drawing.Color.Lavender
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdFive)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdSix)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdNine)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdEight)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdKeyPadBack)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdThree)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdTwo)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdKeyPadClear)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdFour)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdSeven)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdOne)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdZero)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdKeyPadOK)
        Me.pnlNumberKeyPad.Controls.Add(Me.xcmdPoint)
        Me.pnlNumberKeyPad.Location = New System.Drawing.Point(16, 72)
        Me.pnlNumberKeyPad.Name = "pnlNumberKeyPad"
        Me.pnlNumberKeyPad.Size = New System.Drawing.Size(243, 237)
        Me.pnlNumberKeyPad.TabIndex = 3
        Me.pnlNumberKeyPad.Visible = False
        '
        'xcmdFive
        '
        Me.xcmdFive.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdFive.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdFive.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdFive.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdFive.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdFive.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdFive.ForeColor = System.Drawing.Color.Navy
        Me.xcmdFive.Location = New System.Drawing.Point(63, 64)
        Me.xcmdFive.Name = "xcmdFive"
        Me.xcmdFive.Size = New System.Drawing.Size(56, 56)
        Me.xcmdFive.TabIndex = 5
        Me.xcmdFive.Text = "5"
        '
        'xcmdSix
        '
        Me.xcmdSix.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSix.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSix.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdSix.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSix.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdSix.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdSix.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSix.Location = New System.Drawing.Point(118, 64)
        Me.xcmdSix.Name = "xcmdSix"
        Me.xcmdSix.Size = New System.Drawing.Size(56, 56)
        Me.xcmdSix.TabIndex = 6
        Me.xcmdSix.Text = "6"
        '
        'xcmdNine
        '
        Me.xcmdNine.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdNine.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdNine.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdNine.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdNine.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdNine.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdNine.ForeColor = System.Drawing.Color.Navy
        Me.xcmdNine.Location = New System.Drawing.Point(118, 8)
        Me.xcmdNine.Name = "xcmdNine"
        Me.xcmdNine.Size = New System.Drawing.Size(56, 56)
        Me.xcmdNine.TabIndex = 9
        Me.xcmdNine.Text = "9"
        '
        'xcmdEight
        '
        Me.xcmdEight.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdEight.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdEight.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdEight.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdEight.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdEight.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdEight.ForeColor = System.Drawing.Color.Navy
        Me.xcmdEight.Location = New System.Drawing.Point(63, 8)
        Me.xcmdEight.Name = "xcmdEight"
        Me.xcmdEight.Size = New System.Drawing.Size(56, 56)
        Me.xcmdEight.TabIndex = 8
        Me.xcmdEight.Text = "8"
        '
        'xcmdKeyPadBack
        '
        Me.xcmdKeyPadBack.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdKeyPadBack.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdKeyPadBack.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdKeyPadBack.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdKeyPadBack.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdKeyPadBack.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdKeyPadBack.ForeColor = System.Drawing.Color.Navy
        Me.xcmdKeyPadBack.Location = New System.Drawing.Point(173, 64)
        Me.xcmdKeyPadBack.Name = "xcmdKeyPadBack"
        Me.xcmdKeyPadBack.Size = New System.Drawing.Size(56, 56)
        Me.xcmdKeyPadBack.TabIndex = 12
        Me.xcmdKeyPadBack.Text = "<<"
        '
        'xcmdThree
        '
        Me.xcmdThree.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdThree.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdThree.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdThree.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdThree.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdThree.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdThree.ForeColor = System.Drawing.Color.Navy
        Me.xcmdThree.Location = New System.Drawing.Point(118, 120)
        Me.xcmdThree.Name = "xcmdThree"
        Me.xcmdThree.Size = New System.Drawing.Size(56, 56)
        Me.xcmdThree.TabIndex = 3
        Me.xcmdThree.Text = "3"
        '
        'xcmdTwo
        '
        Me.xcmdTwo.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdTwo.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdTwo.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdTwo.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdTwo.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdTwo.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdTwo.ForeColor = System.Drawing.Color.Navy
        Me.xcmdTwo.Location = New System.Drawing.Point(63, 120)
        Me.xcmdTwo.Name = "xcmdTwo"
        Me.xcmdTwo.Size = New System.Drawing.Size(56, 56)
        Me.xcmdTwo.TabIndex = 2
        Me.xcmdTwo.Text = "2"
        '
        'xcmdKeyPadClear
        '
        Me.xcmdKeyPadClear.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdKeyPadClear.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdKeyPadClear.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdKeyPadClear.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdKeyPadClear.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdKeyPadClear.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdKeyPadClear.ForeColor = System.Drawing.Color.Navy
        Me.xcmdKeyPadClear.Location = New System.Drawing.Point(173, 8)
        Me.xcmdKeyPadClear.Name = "xcmdKeyPadClear"
        Me.xcmdKeyPadClear.Size = New System.Drawing.Size(56, 56)
        Me.xcmdKeyPadClear.TabIndex = 13
        Me.xcmdKeyPadClear.Text = "C"
        '
        'xcmdFour
        '
        Me.xcmdFour.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdFour.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdFour.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdFour.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdFour.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdFour.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdFour.ForeColor = System.Drawing.Color.Navy
        Me.xcmdFour.Location = New System.Drawing.Point(8, 64)
        Me.xcmdFour.Name = "xcmdFour"
        Me.xcmdFour.Size = New System.Drawing.Size(56, 56)
        Me.xcmdFour.TabIndex = 4
        Me.xcmdFour.Text = "4"
        '
        'xcmdSeven
        '
        Me.xcmdSeven.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSeven.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSeven.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdSeven.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSeven.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdSeven.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdSeven.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSeven.Location = New System.Drawing.Point(8, 8)
        Me.xcmdSeven.Name = "xcmdSeven"
        Me.xcmdSeven.Size = New System.Drawing.Size(56, 56)
        Me.xcmdSeven.TabIndex = 7
        Me.xcmdSeven.Text = "7"
        '
        'xcmdOne
        '
        Me.xcmdOne.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdOne.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdOne.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdOne.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdOne.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdOne.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdOne.ForeColor = System.Drawing.Color.Navy
        Me.xcmdOne.Location = New System.Drawing.Point(8, 120)
        Me.xcmdOne.Name = "xcmdOne"
        Me.xcmdOne.Size = New System.Drawing.Size(56, 56)
        Me.xcmdOne.TabIndex = 1
        Me.xcmdOne.Text = "1"
        '
        'xcmdZero
        '
        Me.xcmdZero.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdZero.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdZero.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdZero.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdZero.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdZero.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdZero.ForeColor = System.Drawing.Color.Navy
        Me.xcmdZero.Location = New System.Drawing.Point(8, 175)
        Me.xcmdZero.Name = "xcmdZero"
        Me.xcmdZero.Size = New System.Drawing.Size(56, 56)
        Me.xcmdZero.TabIndex = 0
        Me.xcmdZero.Text = "0"
        '
        'xcmdKeyPadOK
        '
        Me.xcmdKeyPadOK.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdKeyPadOK.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdKeyPadOK.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdKeyPadOK.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdKeyPadOK.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdKeyPadOK.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdKeyPadOK.ForeColor = System.Drawing.Color.Navy
        Me.xcmdKeyPadOK.Location = New System.Drawing.Point(118, 175)
        Me.xcmdKeyPadOK.Name = "xcmdKeyPadOK"
        Me.xcmdKeyPadOK.Size = New System.Drawing.Size(120, 56)
        Me.xcmdKeyPadOK.TabIndex = 11
        Me.xcmdKeyPadOK.Text = "Ok"
        '
        'xcmdPoint
        '
        Me.xcmdPoint.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPoint.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPoint.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdPoint.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdPoint.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdPoint.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.xcmdPoint.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPoint.Location = New System.Drawing.Point(63, 175)
        Me.xcmdPoint.Name = "xcmdPoint"
        Me.xcmdPoint.Size = New System.Drawing.Size(56, 56)
        Me.xcmdPoint.TabIndex = 10
        Me.xcmdPoint.Text = "."
        '
        'xcmdOk
        '
        Me.xcmdOk.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdOk.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdOk.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdOk.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdOk.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdOk.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdOk.ForeColor = System.Drawing.Color.Navy
        Me.xcmdOk.Location = New System.Drawing.Point(265, 33)
        Me.xcmdOk.Name = "xcmdOk"
        Me.xcmdOk.Size = New System.Drawing.Size(101, 41)
        Me.xcmdOk.TabIndex = 1
        Me.xcmdOk.Text = "ตกลง"
        '
        'xcmdCancel
        '
        Me.xcmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdCancel.BtnStyle = MyXPButton.emunType.XPStyle.OrangeWhith
        Me.xcmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdCancel.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdCancel.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdCancel.ForeColor = System.Drawing.Color.Navy
        Me.xcmdCancel.Location = New System.Drawing.Point(265, 247)
        Me.xcmdCancel.Name = "xcmdCancel"
        Me.xcmdCancel.Size = New System.Drawing.Size(101, 56)
        Me.xcmdCancel.TabIndex = 10
        Me.xcmdCancel.Text = "ยกเลิก"
        '
        'frmInsertSessionMoney
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(378, 313)
        Me.Controls.Add(Me.xcmdCancel)
        Me.Controls.Add(Me.xcmdOk)
        Me.Controls.Add(Me.txtPrice)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.pnlNumberKeyPad)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInsertSessionMoney"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "จำนวนเงินเริ่มต้นของรอบนี้"
        Me.pnlNumberKeyPad.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
