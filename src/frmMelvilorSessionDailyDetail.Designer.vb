<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMelvilorSessionDailyDetail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMelvilorSessionDailyDetail))
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.xcmdCancel = New MyXPButton.MyXPButton
        Me.picPayTypeHeader = New System.Windows.Forms.PictureBox
        Me.lblHeader = New System.Windows.Forms.Label
        Me.lblTotalCashAmount = New System.Windows.Forms.Label
        Me.txtTotalCashAmount = New System.Windows.Forms.TextBox
        Me.lblNote = New System.Windows.Forms.Label
        Me.xcmdSubmit = New MyXPButton.MyXPButton
        Me.grbNumberKeyPad = New System.Windows.Forms.GroupBox
        Me.xcmdKeypadOk = New MyXPButton.MyXPButton
        Me.xcmdPoint = New MyXPButton.MyXPButton
        Me.xcmdKeypadClear = New MyXPButton.MyXPButton
        Me.xcmdKeypadBack = New MyXPButton.MyXPButton
        Me.xcmdZero = New MyXPButton.MyXPButton
        Me.xcmdFive = New MyXPButton.MyXPButton
        Me.xcmdThree = New MyXPButton.MyXPButton
        Me.xcmdFour = New MyXPButton.MyXPButton
        Me.xcmdTwo = New MyXPButton.MyXPButton
        Me.xcmdNine = New MyXPButton.MyXPButton
        Me.xcmdOne = New MyXPButton.MyXPButton
        Me.xcmdEight = New MyXPButton.MyXPButton
        Me.xcmdSix = New MyXPButton.MyXPButton
        Me.xcmdSeven = New MyXPButton.MyXPButton
        Me.txtNote = New System.Windows.Forms.TextBox
        Me.lblBBLVisa = New System.Windows.Forms.Label
        Me.txtBBLVisa = New System.Windows.Forms.TextBox
        Me.lblBBLMaster = New System.Windows.Forms.Label
        Me.txtBBLMaster = New System.Windows.Forms.TextBox
        Me.lblBBLAMex = New System.Windows.Forms.Label
        Me.txtBBLAMex = New System.Windows.Forms.TextBox
        Me.lblBBLOther = New System.Windows.Forms.Label
        Me.txtBBLOther = New System.Windows.Forms.TextBox
        Me.grbEDCBBL = New System.Windows.Forms.GroupBox
        Me.grbEDCKasikorn = New System.Windows.Forms.GroupBox
        Me.txtKasikornVisa = New System.Windows.Forms.TextBox
        Me.lblKasikornVisa = New System.Windows.Forms.Label
        Me.txtKasikornMaster = New System.Windows.Forms.TextBox
        Me.lblKasikornMaster = New System.Windows.Forms.Label
        Me.txtKasikornAmex = New System.Windows.Forms.TextBox
        Me.lblKasikornAmex = New System.Windows.Forms.Label
        Me.txtKasikornOther = New System.Windows.Forms.TextBox
        Me.lblKasikornOther = New System.Windows.Forms.Label
        Me.grbTipBox = New System.Windows.Forms.GroupBox
        Me.txtTipBox = New System.Windows.Forms.TextBox
        Me.lblTipBox = New System.Windows.Forms.Label
        Me.txtTipPerson = New System.Windows.Forms.TextBox
        Me.lblTipPerson = New System.Windows.Forms.Label
        Me.grbTotalCashAmount = New System.Windows.Forms.GroupBox
        Me.grbTotalCreditcard = New System.Windows.Forms.GroupBox
        Me.pnlHeader.SuspendLayout()
        CType(Me.picPayTypeHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbNumberKeyPad.SuspendLayout()
        Me.grbEDCBBL.SuspendLayout()
        Me.grbEDCKasikorn.SuspendLayout()
        Me.grbTipBox.SuspendLayout()
        Me.grbTotalCashAmount.SuspendLayout()
        Me.grbTotalCreditcard.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Border = True
        Me.pnlHeader.BorderColor = System.Drawing.Color.Gray
        Me.pnlHeader.BorderWidth = 1
        Me.pnlHeader.Caption = False
        Me.pnlHeader.CaptionBeginColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(155, Byte), Integer))
        Me.pnlHeader.CaptionEndColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.pnlHeader.CaptionGradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.CaptionHeight = 24
        Me.pnlHeader.CaptionText = "Panel"
        Me.pnlHeader.CaptionTextAlignment = System.Drawing.StringAlignment.Near
        Me.pnlHeader.CaptionTextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnlHeader.Controls.Add(Me.xcmdCancel)
        Me.pnlHeader.Controls.Add(Me.picPayTypeHeader)
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.pnlHeader.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlHeader.GradientStart = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlHeader.IconVisible = False
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PanelIcon = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(722, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.Standard
        Me.pnlHeader.TabIndex = 5
        Me.pnlHeader.TextAntialias = True
        '
        'xcmdCancel
        '
        Me.xcmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.xcmdCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdCancel.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdCancel.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdCancel.Font = New System.Drawing.Font("Tahoma", 14.25!)
        Me.xcmdCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.xcmdCancel.Location = New System.Drawing.Point(579, 14)
        Me.xcmdCancel.Name = "xcmdCancel"
        Me.xcmdCancel.Size = New System.Drawing.Size(116, 45)
        Me.xcmdCancel.TabIndex = 0
        Me.xcmdCancel.Text = "ยกเลิก"
        Me.xcmdCancel.UseVisualStyleBackColor = False
        '
        'picPayTypeHeader
        '
        Me.picPayTypeHeader.BackColor = System.Drawing.Color.Transparent
        Me.picPayTypeHeader.Image = CType(resources.GetObject("picPayTypeHeader.Image"), System.Drawing.Image)
        Me.picPayTypeHeader.Location = New System.Drawing.Point(12, 9)
        Me.picPayTypeHeader.Name = "picPayTypeHeader"
        Me.picPayTypeHeader.Size = New System.Drawing.Size(54, 49)
        Me.picPayTypeHeader.TabIndex = 7
        Me.picPayTypeHeader.TabStop = False
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(71, 14)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(219, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "บันทึกยอดเงินของวันนี้"
        '
        'lblTotalCashAmount
        '
        Me.lblTotalCashAmount.AutoSize = True
        Me.lblTotalCashAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalCashAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalCashAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblTotalCashAmount.Location = New System.Drawing.Point(26, 35)
        Me.lblTotalCashAmount.Name = "lblTotalCashAmount"
        Me.lblTotalCashAmount.Size = New System.Drawing.Size(157, 19)
        Me.lblTotalCashAmount.TabIndex = 19
        Me.lblTotalCashAmount.Text = "จำนวนเงินตอนสิ้นวัน"
        '
        'txtTotalCashAmount
        '
        Me.txtTotalCashAmount.BackColor = System.Drawing.Color.White
        Me.txtTotalCashAmount.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCashAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTotalCashAmount.Location = New System.Drawing.Point(225, 27)
        Me.txtTotalCashAmount.Name = "txtTotalCashAmount"
        Me.txtTotalCashAmount.Size = New System.Drawing.Size(202, 35)
        Me.txtTotalCashAmount.TabIndex = 0
        Me.txtTotalCashAmount.Text = "0.00"
        Me.txtTotalCashAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.BackColor = System.Drawing.Color.Transparent
        Me.lblNote.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Navy
        Me.lblNote.Location = New System.Drawing.Point(25, 344)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(105, 23)
        Me.lblNote.TabIndex = 19
        Me.lblNote.Text = "หมายเหตุ :"
        '
        'xcmdSubmit
        '
        Me.xcmdSubmit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSubmit.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSubmit.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSubmit.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdSubmit.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSubmit.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdSubmit.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSubmit.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSubmit.Location = New System.Drawing.Point(537, 85)
        Me.xcmdSubmit.Name = "xcmdSubmit"
        Me.xcmdSubmit.Size = New System.Drawing.Size(170, 69)
        Me.xcmdSubmit.TabIndex = 0
        Me.xcmdSubmit.Text = "บันทึกข้อมูล"
        Me.xcmdSubmit.UseVisualStyleBackColor = False
        '
        'grbNumberKeyPad
        '
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdKeypadOk)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdPoint)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdKeypadClear)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdKeypadBack)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdZero)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdFive)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdThree)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdFour)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdTwo)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdNine)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdOne)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdEight)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdSix)
        Me.grbNumberKeyPad.Controls.Add(Me.xcmdSeven)
        Me.grbNumberKeyPad.Location = New System.Drawing.Point(409, 229)
        Me.grbNumberKeyPad.Name = "grbNumberKeyPad"
        Me.grbNumberKeyPad.Size = New System.Drawing.Size(232, 229)
        Me.grbNumberKeyPad.TabIndex = 5
        Me.grbNumberKeyPad.TabStop = False
        '
        'xcmdKeypadOk
        '
        Me.xcmdKeypadOk.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdKeypadOk.BackColor = System.Drawing.Color.Transparent
        Me.xcmdKeypadOk.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdKeypadOk.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdKeypadOk.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdKeypadOk.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdKeypadOk.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold)
        Me.xcmdKeypadOk.ForeColor = System.Drawing.Color.Navy
        Me.xcmdKeypadOk.Location = New System.Drawing.Point(64, 166)
        Me.xcmdKeypadOk.Name = "xcmdKeypadOk"
        Me.xcmdKeypadOk.Size = New System.Drawing.Size(157, 53)
        Me.xcmdKeypadOk.TabIndex = 20
        Me.xcmdKeypadOk.Text = "ตกลง"
        Me.xcmdKeypadOk.UseVisualStyleBackColor = False
        '
        'xcmdPoint
        '
        Me.xcmdPoint.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPoint.BackColor = System.Drawing.Color.Transparent
        Me.xcmdPoint.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPoint.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdPoint.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdPoint.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdPoint.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdPoint.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPoint.Location = New System.Drawing.Point(12, 167)
        Me.xcmdPoint.Name = "xcmdPoint"
        Me.xcmdPoint.Size = New System.Drawing.Size(52, 52)
        Me.xcmdPoint.TabIndex = 51
        Me.xcmdPoint.Text = "."
        Me.xcmdPoint.UseVisualStyleBackColor = False
        '
        'xcmdKeypadClear
        '
        Me.xcmdKeypadClear.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdKeypadClear.BackColor = System.Drawing.Color.Transparent
        Me.xcmdKeypadClear.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdKeypadClear.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdKeypadClear.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdKeypadClear.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdKeypadClear.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdKeypadClear.ForeColor = System.Drawing.Color.Navy
        Me.xcmdKeypadClear.Location = New System.Drawing.Point(169, 63)
        Me.xcmdKeypadClear.Name = "xcmdKeypadClear"
        Me.xcmdKeypadClear.Size = New System.Drawing.Size(52, 52)
        Me.xcmdKeypadClear.TabIndex = 44
        Me.xcmdKeypadClear.Text = "C"
        Me.xcmdKeypadClear.UseVisualStyleBackColor = False
        '
        'xcmdKeypadBack
        '
        Me.xcmdKeypadBack.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdKeypadBack.BackColor = System.Drawing.Color.Transparent
        Me.xcmdKeypadBack.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdKeypadBack.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdKeypadBack.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdKeypadBack.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdKeypadBack.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdKeypadBack.ForeColor = System.Drawing.Color.Navy
        Me.xcmdKeypadBack.Location = New System.Drawing.Point(169, 10)
        Me.xcmdKeypadBack.Name = "xcmdKeypadBack"
        Me.xcmdKeypadBack.Size = New System.Drawing.Size(52, 52)
        Me.xcmdKeypadBack.TabIndex = 45
        Me.xcmdKeypadBack.Text = "<<"
        Me.xcmdKeypadBack.UseVisualStyleBackColor = False
        '
        'xcmdZero
        '
        Me.xcmdZero.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdZero.BackColor = System.Drawing.Color.Transparent
        Me.xcmdZero.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdZero.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdZero.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdZero.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdZero.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdZero.ForeColor = System.Drawing.Color.Navy
        Me.xcmdZero.Location = New System.Drawing.Point(169, 115)
        Me.xcmdZero.Name = "xcmdZero"
        Me.xcmdZero.Size = New System.Drawing.Size(52, 52)
        Me.xcmdZero.TabIndex = 46
        Me.xcmdZero.Text = "0"
        Me.xcmdZero.UseVisualStyleBackColor = False
        '
        'xcmdFive
        '
        Me.xcmdFive.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdFive.BackColor = System.Drawing.Color.Transparent
        Me.xcmdFive.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdFive.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdFive.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdFive.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdFive.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdFive.ForeColor = System.Drawing.Color.Navy
        Me.xcmdFive.Location = New System.Drawing.Point(64, 63)
        Me.xcmdFive.Name = "xcmdFive"
        Me.xcmdFive.Size = New System.Drawing.Size(52, 52)
        Me.xcmdFive.TabIndex = 49
        Me.xcmdFive.Text = "5"
        Me.xcmdFive.UseVisualStyleBackColor = False
        '
        'xcmdThree
        '
        Me.xcmdThree.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdThree.BackColor = System.Drawing.Color.Transparent
        Me.xcmdThree.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdThree.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdThree.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdThree.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdThree.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdThree.ForeColor = System.Drawing.Color.Navy
        Me.xcmdThree.Location = New System.Drawing.Point(116, 115)
        Me.xcmdThree.Name = "xcmdThree"
        Me.xcmdThree.Size = New System.Drawing.Size(52, 52)
        Me.xcmdThree.TabIndex = 47
        Me.xcmdThree.Text = "3"
        Me.xcmdThree.UseVisualStyleBackColor = False
        '
        'xcmdFour
        '
        Me.xcmdFour.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdFour.BackColor = System.Drawing.Color.Transparent
        Me.xcmdFour.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdFour.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdFour.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdFour.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdFour.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdFour.ForeColor = System.Drawing.Color.Navy
        Me.xcmdFour.Location = New System.Drawing.Point(11, 63)
        Me.xcmdFour.Name = "xcmdFour"
        Me.xcmdFour.Size = New System.Drawing.Size(52, 52)
        Me.xcmdFour.TabIndex = 48
        Me.xcmdFour.Text = "4"
        Me.xcmdFour.UseVisualStyleBackColor = False
        '
        'xcmdTwo
        '
        Me.xcmdTwo.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdTwo.BackColor = System.Drawing.Color.Transparent
        Me.xcmdTwo.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdTwo.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdTwo.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdTwo.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdTwo.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdTwo.ForeColor = System.Drawing.Color.Navy
        Me.xcmdTwo.Location = New System.Drawing.Point(64, 115)
        Me.xcmdTwo.Name = "xcmdTwo"
        Me.xcmdTwo.Size = New System.Drawing.Size(52, 52)
        Me.xcmdTwo.TabIndex = 40
        Me.xcmdTwo.Text = "2"
        Me.xcmdTwo.UseVisualStyleBackColor = False
        '
        'xcmdNine
        '
        Me.xcmdNine.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdNine.BackColor = System.Drawing.Color.Transparent
        Me.xcmdNine.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdNine.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdNine.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdNine.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdNine.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdNine.ForeColor = System.Drawing.Color.Navy
        Me.xcmdNine.Location = New System.Drawing.Point(116, 11)
        Me.xcmdNine.Name = "xcmdNine"
        Me.xcmdNine.Size = New System.Drawing.Size(52, 52)
        Me.xcmdNine.TabIndex = 38
        Me.xcmdNine.Text = "9"
        Me.xcmdNine.UseVisualStyleBackColor = False
        '
        'xcmdOne
        '
        Me.xcmdOne.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdOne.BackColor = System.Drawing.Color.Transparent
        Me.xcmdOne.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdOne.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdOne.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdOne.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdOne.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdOne.ForeColor = System.Drawing.Color.Navy
        Me.xcmdOne.Location = New System.Drawing.Point(12, 115)
        Me.xcmdOne.Name = "xcmdOne"
        Me.xcmdOne.Size = New System.Drawing.Size(52, 52)
        Me.xcmdOne.TabIndex = 39
        Me.xcmdOne.Text = "1"
        Me.xcmdOne.UseVisualStyleBackColor = False
        '
        'xcmdEight
        '
        Me.xcmdEight.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdEight.BackColor = System.Drawing.Color.Transparent
        Me.xcmdEight.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdEight.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdEight.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdEight.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdEight.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdEight.ForeColor = System.Drawing.Color.Navy
        Me.xcmdEight.Location = New System.Drawing.Point(64, 11)
        Me.xcmdEight.Name = "xcmdEight"
        Me.xcmdEight.Size = New System.Drawing.Size(52, 52)
        Me.xcmdEight.TabIndex = 43
        Me.xcmdEight.Text = "8"
        Me.xcmdEight.UseVisualStyleBackColor = False
        '
        'xcmdSix
        '
        Me.xcmdSix.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSix.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSix.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSix.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdSix.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSix.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdSix.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSix.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSix.Location = New System.Drawing.Point(116, 63)
        Me.xcmdSix.Name = "xcmdSix"
        Me.xcmdSix.Size = New System.Drawing.Size(52, 52)
        Me.xcmdSix.TabIndex = 41
        Me.xcmdSix.Text = "6"
        Me.xcmdSix.UseVisualStyleBackColor = False
        '
        'xcmdSeven
        '
        Me.xcmdSeven.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSeven.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSeven.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSeven.BtnStyle = MyXPButton.emunType.XPStyle.Style1
        Me.xcmdSeven.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSeven.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdSeven.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSeven.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSeven.Location = New System.Drawing.Point(11, 11)
        Me.xcmdSeven.Name = "xcmdSeven"
        Me.xcmdSeven.Size = New System.Drawing.Size(52, 52)
        Me.xcmdSeven.TabIndex = 42
        Me.xcmdSeven.Text = "7"
        Me.xcmdSeven.UseVisualStyleBackColor = False
        '
        'txtNote
        '
        Me.txtNote.BackColor = System.Drawing.Color.White
        Me.txtNote.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtNote.Location = New System.Drawing.Point(23, 373)
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(324, 110)
        Me.txtNote.TabIndex = 4
        '
        'lblBBLVisa
        '
        Me.lblBBLVisa.AutoSize = True
        Me.lblBBLVisa.BackColor = System.Drawing.Color.Transparent
        Me.lblBBLVisa.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBBLVisa.ForeColor = System.Drawing.Color.Navy
        Me.lblBBLVisa.Location = New System.Drawing.Point(17, 33)
        Me.lblBBLVisa.Name = "lblBBLVisa"
        Me.lblBBLVisa.Size = New System.Drawing.Size(63, 23)
        Me.lblBBLVisa.TabIndex = 21
        Me.lblBBLVisa.Text = "Visa :"
        '
        'txtBBLVisa
        '
        Me.txtBBLVisa.BackColor = System.Drawing.Color.White
        Me.txtBBLVisa.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBBLVisa.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBBLVisa.Location = New System.Drawing.Point(112, 26)
        Me.txtBBLVisa.MaxLength = 25
        Me.txtBBLVisa.Name = "txtBBLVisa"
        Me.txtBBLVisa.Size = New System.Drawing.Size(212, 35)
        Me.txtBBLVisa.TabIndex = 0
        Me.txtBBLVisa.Text = "2,000,000.00"
        Me.txtBBLVisa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBBLMaster
        '
        Me.lblBBLMaster.AutoSize = True
        Me.lblBBLMaster.BackColor = System.Drawing.Color.Transparent
        Me.lblBBLMaster.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBBLMaster.ForeColor = System.Drawing.Color.Navy
        Me.lblBBLMaster.Location = New System.Drawing.Point(17, 76)
        Me.lblBBLMaster.Name = "lblBBLMaster"
        Me.lblBBLMaster.Size = New System.Drawing.Size(88, 23)
        Me.lblBBLMaster.TabIndex = 23
        Me.lblBBLMaster.Text = "Master :"
        '
        'txtBBLMaster
        '
        Me.txtBBLMaster.BackColor = System.Drawing.Color.White
        Me.txtBBLMaster.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBBLMaster.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBBLMaster.Location = New System.Drawing.Point(112, 69)
        Me.txtBBLMaster.MaxLength = 25
        Me.txtBBLMaster.Name = "txtBBLMaster"
        Me.txtBBLMaster.Size = New System.Drawing.Size(212, 35)
        Me.txtBBLMaster.TabIndex = 1
        Me.txtBBLMaster.Text = "0.00"
        Me.txtBBLMaster.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBBLAMex
        '
        Me.lblBBLAMex.AutoSize = True
        Me.lblBBLAMex.BackColor = System.Drawing.Color.Transparent
        Me.lblBBLAMex.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBBLAMex.ForeColor = System.Drawing.Color.Navy
        Me.lblBBLAMex.Location = New System.Drawing.Point(17, 117)
        Me.lblBBLAMex.Name = "lblBBLAMex"
        Me.lblBBLAMex.Size = New System.Drawing.Size(76, 23)
        Me.lblBBLAMex.TabIndex = 25
        Me.lblBBLAMex.Text = "Amex :"
        '
        'txtBBLAMex
        '
        Me.txtBBLAMex.BackColor = System.Drawing.Color.White
        Me.txtBBLAMex.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBBLAMex.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBBLAMex.Location = New System.Drawing.Point(112, 110)
        Me.txtBBLAMex.MaxLength = 25
        Me.txtBBLAMex.Name = "txtBBLAMex"
        Me.txtBBLAMex.Size = New System.Drawing.Size(212, 35)
        Me.txtBBLAMex.TabIndex = 2
        Me.txtBBLAMex.Text = "0.00"
        Me.txtBBLAMex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBBLOther
        '
        Me.lblBBLOther.AutoSize = True
        Me.lblBBLOther.BackColor = System.Drawing.Color.Transparent
        Me.lblBBLOther.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBBLOther.ForeColor = System.Drawing.Color.Navy
        Me.lblBBLOther.Location = New System.Drawing.Point(17, 158)
        Me.lblBBLOther.Name = "lblBBLOther"
        Me.lblBBLOther.Size = New System.Drawing.Size(77, 23)
        Me.lblBBLOther.TabIndex = 27
        Me.lblBBLOther.Text = "Other :"
        '
        'txtBBLOther
        '
        Me.txtBBLOther.BackColor = System.Drawing.Color.White
        Me.txtBBLOther.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBBLOther.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBBLOther.Location = New System.Drawing.Point(112, 151)
        Me.txtBBLOther.MaxLength = 25
        Me.txtBBLOther.Name = "txtBBLOther"
        Me.txtBBLOther.Size = New System.Drawing.Size(212, 35)
        Me.txtBBLOther.TabIndex = 3
        Me.txtBBLOther.Text = "0.00"
        Me.txtBBLOther.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grbEDCBBL
        '
        Me.grbEDCBBL.Controls.Add(Me.txtBBLVisa)
        Me.grbEDCBBL.Controls.Add(Me.lblBBLVisa)
        Me.grbEDCBBL.Controls.Add(Me.txtBBLMaster)
        Me.grbEDCBBL.Controls.Add(Me.lblBBLMaster)
        Me.grbEDCBBL.Controls.Add(Me.txtBBLAMex)
        Me.grbEDCBBL.Controls.Add(Me.lblBBLAMex)
        Me.grbEDCBBL.Controls.Add(Me.txtBBLOther)
        Me.grbEDCBBL.Controls.Add(Me.lblBBLOther)
        Me.grbEDCBBL.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbEDCBBL.Location = New System.Drawing.Point(19, 20)
        Me.grbEDCBBL.Name = "grbEDCBBL"
        Me.grbEDCBBL.Size = New System.Drawing.Size(333, 203)
        Me.grbEDCBBL.TabIndex = 1
        Me.grbEDCBBL.TabStop = False
        Me.grbEDCBBL.Text = "CreditCard : BBL"
        '
        'grbEDCKasikorn
        '
        Me.grbEDCKasikorn.Controls.Add(Me.txtKasikornVisa)
        Me.grbEDCKasikorn.Controls.Add(Me.lblKasikornVisa)
        Me.grbEDCKasikorn.Controls.Add(Me.txtKasikornMaster)
        Me.grbEDCKasikorn.Controls.Add(Me.lblKasikornMaster)
        Me.grbEDCKasikorn.Controls.Add(Me.txtKasikornAmex)
        Me.grbEDCKasikorn.Controls.Add(Me.lblKasikornAmex)
        Me.grbEDCKasikorn.Controls.Add(Me.txtKasikornOther)
        Me.grbEDCKasikorn.Controls.Add(Me.lblKasikornOther)
        Me.grbEDCKasikorn.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbEDCKasikorn.Location = New System.Drawing.Point(358, 20)
        Me.grbEDCKasikorn.Name = "grbEDCKasikorn"
        Me.grbEDCKasikorn.Size = New System.Drawing.Size(333, 203)
        Me.grbEDCKasikorn.TabIndex = 2
        Me.grbEDCKasikorn.TabStop = False
        Me.grbEDCKasikorn.Text = "CreditCard : Kasikorn"
        '
        'txtKasikornVisa
        '
        Me.txtKasikornVisa.BackColor = System.Drawing.Color.White
        Me.txtKasikornVisa.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKasikornVisa.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtKasikornVisa.Location = New System.Drawing.Point(112, 26)
        Me.txtKasikornVisa.MaxLength = 25
        Me.txtKasikornVisa.Name = "txtKasikornVisa"
        Me.txtKasikornVisa.Size = New System.Drawing.Size(212, 35)
        Me.txtKasikornVisa.TabIndex = 0
        Me.txtKasikornVisa.Text = "0.00"
        Me.txtKasikornVisa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKasikornVisa
        '
        Me.lblKasikornVisa.AutoSize = True
        Me.lblKasikornVisa.BackColor = System.Drawing.Color.Transparent
        Me.lblKasikornVisa.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKasikornVisa.ForeColor = System.Drawing.Color.Navy
        Me.lblKasikornVisa.Location = New System.Drawing.Point(17, 33)
        Me.lblKasikornVisa.Name = "lblKasikornVisa"
        Me.lblKasikornVisa.Size = New System.Drawing.Size(63, 23)
        Me.lblKasikornVisa.TabIndex = 21
        Me.lblKasikornVisa.Text = "Visa :"
        '
        'txtKasikornMaster
        '
        Me.txtKasikornMaster.BackColor = System.Drawing.Color.White
        Me.txtKasikornMaster.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKasikornMaster.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtKasikornMaster.Location = New System.Drawing.Point(112, 69)
        Me.txtKasikornMaster.MaxLength = 25
        Me.txtKasikornMaster.Name = "txtKasikornMaster"
        Me.txtKasikornMaster.Size = New System.Drawing.Size(212, 35)
        Me.txtKasikornMaster.TabIndex = 1
        Me.txtKasikornMaster.Text = "0.00"
        Me.txtKasikornMaster.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKasikornMaster
        '
        Me.lblKasikornMaster.AutoSize = True
        Me.lblKasikornMaster.BackColor = System.Drawing.Color.Transparent
        Me.lblKasikornMaster.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKasikornMaster.ForeColor = System.Drawing.Color.Navy
        Me.lblKasikornMaster.Location = New System.Drawing.Point(17, 76)
        Me.lblKasikornMaster.Name = "lblKasikornMaster"
        Me.lblKasikornMaster.Size = New System.Drawing.Size(88, 23)
        Me.lblKasikornMaster.TabIndex = 23
        Me.lblKasikornMaster.Text = "Master :"
        '
        'txtKasikornAmex
        '
        Me.txtKasikornAmex.BackColor = System.Drawing.Color.White
        Me.txtKasikornAmex.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKasikornAmex.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtKasikornAmex.Location = New System.Drawing.Point(112, 110)
        Me.txtKasikornAmex.MaxLength = 25
        Me.txtKasikornAmex.Name = "txtKasikornAmex"
        Me.txtKasikornAmex.Size = New System.Drawing.Size(212, 35)
        Me.txtKasikornAmex.TabIndex = 2
        Me.txtKasikornAmex.Text = "0.00"
        Me.txtKasikornAmex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKasikornAmex
        '
        Me.lblKasikornAmex.AutoSize = True
        Me.lblKasikornAmex.BackColor = System.Drawing.Color.Transparent
        Me.lblKasikornAmex.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKasikornAmex.ForeColor = System.Drawing.Color.Navy
        Me.lblKasikornAmex.Location = New System.Drawing.Point(17, 116)
        Me.lblKasikornAmex.Name = "lblKasikornAmex"
        Me.lblKasikornAmex.Size = New System.Drawing.Size(76, 23)
        Me.lblKasikornAmex.TabIndex = 25
        Me.lblKasikornAmex.Text = "Amex :"
        '
        'txtKasikornOther
        '
        Me.txtKasikornOther.BackColor = System.Drawing.Color.White
        Me.txtKasikornOther.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKasikornOther.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtKasikornOther.Location = New System.Drawing.Point(112, 151)
        Me.txtKasikornOther.MaxLength = 25
        Me.txtKasikornOther.Name = "txtKasikornOther"
        Me.txtKasikornOther.Size = New System.Drawing.Size(212, 35)
        Me.txtKasikornOther.TabIndex = 3
        Me.txtKasikornOther.Text = "0.00"
        Me.txtKasikornOther.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKasikornOther
        '
        Me.lblKasikornOther.AutoSize = True
        Me.lblKasikornOther.BackColor = System.Drawing.Color.Transparent
        Me.lblKasikornOther.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKasikornOther.ForeColor = System.Drawing.Color.Navy
        Me.lblKasikornOther.Location = New System.Drawing.Point(17, 157)
        Me.lblKasikornOther.Name = "lblKasikornOther"
        Me.lblKasikornOther.Size = New System.Drawing.Size(77, 23)
        Me.lblKasikornOther.TabIndex = 27
        Me.lblKasikornOther.Text = "Other :"
        '
        'grbTipBox
        '
        Me.grbTipBox.Controls.Add(Me.txtTipBox)
        Me.grbTipBox.Controls.Add(Me.lblTipBox)
        Me.grbTipBox.Controls.Add(Me.txtTipPerson)
        Me.grbTipBox.Controls.Add(Me.lblTipPerson)
        Me.grbTipBox.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbTipBox.Location = New System.Drawing.Point(19, 224)
        Me.grbTipBox.Name = "grbTipBox"
        Me.grbTipBox.Size = New System.Drawing.Size(343, 120)
        Me.grbTipBox.TabIndex = 3
        Me.grbTipBox.TabStop = False
        Me.grbTipBox.Text = "Tip Box"
        '
        'txtTipBox
        '
        Me.txtTipBox.BackColor = System.Drawing.Color.White
        Me.txtTipBox.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTipBox.Location = New System.Drawing.Point(168, 26)
        Me.txtTipBox.Name = "txtTipBox"
        Me.txtTipBox.Size = New System.Drawing.Size(156, 35)
        Me.txtTipBox.TabIndex = 0
        Me.txtTipBox.Text = "0.00"
        Me.txtTipBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTipBox
        '
        Me.lblTipBox.AutoSize = True
        Me.lblTipBox.BackColor = System.Drawing.Color.Transparent
        Me.lblTipBox.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipBox.ForeColor = System.Drawing.Color.Navy
        Me.lblTipBox.Location = New System.Drawing.Point(17, 33)
        Me.lblTipBox.Name = "lblTipBox"
        Me.lblTipBox.Size = New System.Drawing.Size(146, 23)
        Me.lblTipBox.TabIndex = 21
        Me.lblTipBox.Text = "TipBox (ทิป)  :"
        '
        'txtTipPerson
        '
        Me.txtTipPerson.BackColor = System.Drawing.Color.White
        Me.txtTipPerson.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipPerson.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTipPerson.Location = New System.Drawing.Point(168, 69)
        Me.txtTipPerson.Name = "txtTipPerson"
        Me.txtTipPerson.Size = New System.Drawing.Size(156, 35)
        Me.txtTipPerson.TabIndex = 1
        Me.txtTipPerson.Text = "0.00"
        Me.txtTipPerson.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTipPerson
        '
        Me.lblTipPerson.AutoSize = True
        Me.lblTipPerson.BackColor = System.Drawing.Color.Transparent
        Me.lblTipPerson.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipPerson.ForeColor = System.Drawing.Color.Navy
        Me.lblTipPerson.Location = New System.Drawing.Point(17, 76)
        Me.lblTipPerson.Name = "lblTipPerson"
        Me.lblTipPerson.Size = New System.Drawing.Size(144, 23)
        Me.lblTipPerson.TabIndex = 23
        Me.lblTipPerson.Text = "Person (คน)  :"
        '
        'grbTotalCashAmount
        '
        Me.grbTotalCashAmount.Controls.Add(Me.txtTotalCashAmount)
        Me.grbTotalCashAmount.Controls.Add(Me.lblTotalCashAmount)
        Me.grbTotalCashAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.grbTotalCashAmount.Location = New System.Drawing.Point(14, 73)
        Me.grbTotalCashAmount.Name = "grbTotalCashAmount"
        Me.grbTotalCashAmount.Size = New System.Drawing.Size(436, 81)
        Me.grbTotalCashAmount.TabIndex = 20
        Me.grbTotalCashAmount.TabStop = False
        Me.grbTotalCashAmount.Text = "จำนวนเงินสดตอนสิ้นวัน"
        '
        'grbTotalCreditcard
        '
        Me.grbTotalCreditcard.Controls.Add(Me.grbTipBox)
        Me.grbTotalCreditcard.Controls.Add(Me.grbNumberKeyPad)
        Me.grbTotalCreditcard.Controls.Add(Me.grbEDCBBL)
        Me.grbTotalCreditcard.Controls.Add(Me.lblNote)
        Me.grbTotalCreditcard.Controls.Add(Me.grbEDCKasikorn)
        Me.grbTotalCreditcard.Controls.Add(Me.txtNote)
        Me.grbTotalCreditcard.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbTotalCreditcard.Location = New System.Drawing.Point(12, 153)
        Me.grbTotalCreditcard.Name = "grbTotalCreditcard"
        Me.grbTotalCreditcard.Size = New System.Drawing.Size(695, 491)
        Me.grbTotalCreditcard.TabIndex = 21
        Me.grbTotalCreditcard.TabStop = False
        Me.grbTotalCreditcard.Text = "ยอดตอนสิ้นวัน"
        '
        'frmMelvilorSessionDailyDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(722, 651)
        Me.Controls.Add(Me.grbTotalCashAmount)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.grbTotalCreditcard)
        Me.Controls.Add(Me.xcmdSubmit)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMelvilorSessionDailyDetail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "บันทึกยอดเงินในวันนี้"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picPayTypeHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbNumberKeyPad.ResumeLayout(False)
        Me.grbEDCBBL.ResumeLayout(False)
        Me.grbEDCBBL.PerformLayout()
        Me.grbEDCKasikorn.ResumeLayout(False)
        Me.grbEDCKasikorn.PerformLayout()
        Me.grbTipBox.ResumeLayout(False)
        Me.grbTipBox.PerformLayout()
        Me.grbTotalCashAmount.ResumeLayout(False)
        Me.grbTotalCashAmount.PerformLayout()
        Me.grbTotalCreditcard.ResumeLayout(False)
        Me.grbTotalCreditcard.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents picPayTypeHeader As System.Windows.Forms.PictureBox
    Private WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents lblTotalCashAmount As System.Windows.Forms.Label
    Friend WithEvents txtTotalCashAmount As System.Windows.Forms.TextBox
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Private WithEvents xcmdCancel As MyXPButton.MyXPButton
    Private WithEvents xcmdSubmit As MyXPButton.MyXPButton
    Friend WithEvents grbNumberKeyPad As System.Windows.Forms.GroupBox
    Private WithEvents xcmdKeypadClear As MyXPButton.MyXPButton
    Private WithEvents xcmdKeypadBack As MyXPButton.MyXPButton
    Private WithEvents xcmdZero As MyXPButton.MyXPButton
    Private WithEvents xcmdFive As MyXPButton.MyXPButton
    Private WithEvents xcmdThree As MyXPButton.MyXPButton
    Private WithEvents xcmdFour As MyXPButton.MyXPButton
    Private WithEvents xcmdTwo As MyXPButton.MyXPButton
    Private WithEvents xcmdNine As MyXPButton.MyXPButton
    Private WithEvents xcmdOne As MyXPButton.MyXPButton
    Private WithEvents xcmdEight As MyXPButton.MyXPButton
    Private WithEvents xcmdSix As MyXPButton.MyXPButton
    Private WithEvents xcmdSeven As MyXPButton.MyXPButton
    Private WithEvents xcmdPoint As MyXPButton.MyXPButton
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents lblBBLVisa As System.Windows.Forms.Label
    Friend WithEvents txtBBLVisa As System.Windows.Forms.TextBox
    Friend WithEvents lblBBLMaster As System.Windows.Forms.Label
    Friend WithEvents txtBBLMaster As System.Windows.Forms.TextBox
    Friend WithEvents lblBBLAMex As System.Windows.Forms.Label
    Friend WithEvents txtBBLAMex As System.Windows.Forms.TextBox
    Friend WithEvents lblBBLOther As System.Windows.Forms.Label
    Friend WithEvents txtBBLOther As System.Windows.Forms.TextBox
    Friend WithEvents grbEDCBBL As System.Windows.Forms.GroupBox
    Friend WithEvents grbEDCKasikorn As System.Windows.Forms.GroupBox
    Friend WithEvents txtKasikornVisa As System.Windows.Forms.TextBox
    Friend WithEvents lblKasikornVisa As System.Windows.Forms.Label
    Friend WithEvents txtKasikornMaster As System.Windows.Forms.TextBox
    Friend WithEvents lblKasikornMaster As System.Windows.Forms.Label
    Friend WithEvents txtKasikornAmex As System.Windows.Forms.TextBox
    Friend WithEvents lblKasikornAmex As System.Windows.Forms.Label
    Friend WithEvents txtKasikornOther As System.Windows.Forms.TextBox
    Friend WithEvents lblKasikornOther As System.Windows.Forms.Label
    Friend WithEvents grbTipBox As System.Windows.Forms.GroupBox
    Friend WithEvents txtTipBox As System.Windows.Forms.TextBox
    Friend WithEvents lblTipBox As System.Windows.Forms.Label
    Friend WithEvents txtTipPerson As System.Windows.Forms.TextBox
    Friend WithEvents lblTipPerson As System.Windows.Forms.Label
    Friend WithEvents grbTotalCashAmount As System.Windows.Forms.GroupBox
    Friend WithEvents grbTotalCreditcard As System.Windows.Forms.GroupBox
    Private WithEvents xcmdKeypadOk As MyXPButton.MyXPButton
End Class
