Imports MyXPButton.MyXPButton

Partial Class frmDisplayCompleteSession
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblNothing As System.Windows.Forms.Label
    Friend WithEvents lblSessionHeader As System.Windows.Forms.Label
    Friend WithEvents lvwSaleInSession As System.Windows.Forms.ListView
    Friend WithEvents chdDetail As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdPrice As System.Windows.Forms.ColumnHeader
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents grbSearchCompleteSession As System.Windows.Forms.GroupBox
    Friend WithEvents xcmdSearchSession As MyXPButton.MyXPButton
    Friend WithEvents chdNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdSessionCloseStaff As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdSessionDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents cboViewReceiptDocType As System.Windows.Forms.ComboBox
    Friend WithEvents chdSessionComputerName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblSearchSession As System.Windows.Forms.Label
    Friend WithEvents xcmdSelectSession As MyXPButton.MyXPButton
    Friend WithEvents grbSelectedSessionDetail As System.Windows.Forms.GroupBox
    Friend WithEvents xcmdClose As MyXPButton.MyXPButton
    Friend WithEvents xcmdPrintSelectSession As MyXPButton.MyXPButton
    Friend WithEvents chdSessionOpenDateTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdSessionCloseDateTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwSearchSessionResult As System.Windows.Forms.ListView
    Friend WithEvents cboSaleStockOnlyViewType As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.lblNothing = New System.Windows.Forms.Label
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.lvwSearchSessionResult = New System.Windows.Forms.ListView
        Me.chdNo = New System.Windows.Forms.ColumnHeader
        Me.chdSessionDate = New System.Windows.Forms.ColumnHeader
        Me.chdSessionOpenDateTime = New System.Windows.Forms.ColumnHeader
        Me.chdSessionCloseDateTime = New System.Windows.Forms.ColumnHeader
        Me.chdSessionCloseStaff = New System.Windows.Forms.ColumnHeader
        Me.chdSessionComputerName = New System.Windows.Forms.ColumnHeader
        Me.lblSearchSession = New System.Windows.Forms.Label
        Me.grbSearchCompleteSession = New System.Windows.Forms.GroupBox
        Me.cboSaleStockOnlyViewType = New System.Windows.Forms.ComboBox
        Me.cboViewReceiptDocType = New System.Windows.Forms.ComboBox
        Me.xcmdSelectSession = New MyXPButton.MyXPButton
        Me.xcmdSearchSession = New MyXPButton.MyXPButton
        Me.lblSessionHeader = New System.Windows.Forms.Label
        Me.lvwSaleInSession = New System.Windows.Forms.ListView
        Me.chdDetail = New System.Windows.Forms.ColumnHeader
        Me.chdAmount = New System.Windows.Forms.ColumnHeader
        Me.chdPrice = New System.Windows.Forms.ColumnHeader
        Me.grbSelectedSessionDetail = New System.Windows.Forms.GroupBox
        Me.xcmdPrintSelectSession = New MyXPButton.MyXPButton
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.grbSearchCompleteSession.SuspendLayout()
        Me.grbSelectedSessionDetail.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtpEndDate
        '
        Me.dtpEndDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpEndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpEndDate.Location = New System.Drawing.Point(393, 32)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(166, 23)
        Me.dtpEndDate.TabIndex = 1
        Me.dtpEndDate.Value = New Date(2003, 3, 27, 15, 21, 55, 593)
        '
        'lblNothing
        '
        Me.lblNothing.BackColor = System.Drawing.Color.Transparent
        Me.lblNothing.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblNothing.ForeColor = System.Drawing.Color.Navy
        Me.lblNothing.Location = New System.Drawing.Point(359, 31)
        Me.lblNothing.Name = "lblNothing"
        Me.lblNothing.Size = New System.Drawing.Size(32, 24)
        Me.lblNothing.TabIndex = 62
        Me.lblNothing.Text = "ถึง"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpStartDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpStartDate.Location = New System.Drawing.Point(187, 32)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(166, 23)
        Me.dtpStartDate.TabIndex = 0
        Me.dtpStartDate.Value = New Date(2003, 3, 27, 15, 21, 55, 640)
        '
        'lvwSearchSessionResult
        '
        Me.lvwSearchSessionResult.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdNo, Me.chdSessionDate, Me.chdSessionOpenDateTime, Me.chdSessionCloseDateTime, Me.chdSessionCloseStaff, Me.chdSessionComputerName})
        Me.lvwSearchSessionResult.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwSearchSessionResult.FullRowSelect = True
        Me.lvwSearchSessionResult.GridLines = True
        Me.lvwSearchSessionResult.Location = New System.Drawing.Point(8, 64)
        Me.lvwSearchSessionResult.MultiSelect = False
        Me.lvwSearchSessionResult.Name = "lvwSearchSessionResult"
        Me.lvwSearchSessionResult.Size = New System.Drawing.Size(714, 144)
        Me.lvwSearchSessionResult.TabIndex = 5
        Me.lvwSearchSessionResult.UseCompatibleStateImageBehavior = False
        Me.lvwSearchSessionResult.View = System.Windows.Forms.View.Details
        '
        'chdNo
        '
        Me.chdNo.Text = ""
        Me.chdNo.Width = 25
        '
        'chdSessionDate
        '
        Me.chdSessionDate.Text = "วันที่รอบ"
        Me.chdSessionDate.Width = 120
        '
        'chdSessionOpenDateTime
        '
        Me.chdSessionOpenDateTime.Text = "วัน-เวลาเปิดรอบ"
        Me.chdSessionOpenDateTime.Width = 160
        '
        'chdSessionCloseDateTime
        '
        Me.chdSessionCloseDateTime.Text = "วัน-เวลาปิดรอบ"
        Me.chdSessionCloseDateTime.Width = 160
        '
        'chdSessionCloseStaff
        '
        Me.chdSessionCloseStaff.Text = "พนักงานที่ปิดรอบ"
        Me.chdSessionCloseStaff.Width = 130
        '
        'chdSessionComputerName
        '
        Me.chdSessionComputerName.Text = "Computer"
        Me.chdSessionComputerName.Width = 88
        '
        'lblSearchSession
        '
        Me.lblSearchSession.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchSession.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblSearchSession.ForeColor = System.Drawing.Color.Navy
        Me.lblSearchSession.Location = New System.Drawing.Point(6, 31)
        Me.lblSearchSession.Name = "lblSearchSession"
        Me.lblSearchSession.Size = New System.Drawing.Size(175, 24)
        Me.lblSearchSession.TabIndex = 71
        Me.lblSearchSession.Text = "วันที่ของรอบที่ต้องการ"
        '
        'grbSearchCompleteSession
        '
        Me.grbSearchCompleteSession.Controls.Add(Me.cboSaleStockOnlyViewType)
        Me.grbSearchCompleteSession.Controls.Add(Me.cboViewReceiptDocType)
        Me.grbSearchCompleteSession.Controls.Add(Me.dtpEndDate)
        Me.grbSearchCompleteSession.Controls.Add(Me.lblSearchSession)
        Me.grbSearchCompleteSession.Controls.Add(Me.lblNothing)
        Me.grbSearchCompleteSession.Controls.Add(Me.dtpStartDate)
        Me.grbSearchCompleteSession.Controls.Add(Me.xcmdSelectSession)
        Me.grbSearchCompleteSession.Controls.Add(Me.xcmdSearchSession)
        Me.grbSearchCompleteSession.Controls.Add(Me.lvwSearchSessionResult)
        Me.grbSearchCompleteSession.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbSearchCompleteSession.ForeColor = System.Drawing.Color.Navy
        Me.grbSearchCompleteSession.Location = New System.Drawing.Point(5, 0)
        Me.grbSearchCompleteSession.Name = "grbSearchCompleteSession"
        Me.grbSearchCompleteSession.Size = New System.Drawing.Size(844, 224)
        Me.grbSearchCompleteSession.TabIndex = 1
        Me.grbSearchCompleteSession.TabStop = False
        Me.grbSearchCompleteSession.Text = "ค้นหารอบการขายที่ต้องการ"
        '
        'cboSaleStockOnlyViewType
        '
        Me.cboSaleStockOnlyViewType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSaleStockOnlyViewType.FormattingEnabled = True
        Me.cboSaleStockOnlyViewType.Location = New System.Drawing.Point(654, 32)
        Me.cboSaleStockOnlyViewType.Name = "cboSaleStockOnlyViewType"
        Me.cboSaleStockOnlyViewType.Size = New System.Drawing.Size(180, 26)
        Me.cboSaleStockOnlyViewType.TabIndex = 74
        '
        'cboViewReceiptDocType
        '
        Me.cboViewReceiptDocType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewReceiptDocType.FormattingEnabled = True
        Me.cboViewReceiptDocType.Location = New System.Drawing.Point(728, 183)
        Me.cboViewReceiptDocType.Name = "cboViewReceiptDocType"
        Me.cboViewReceiptDocType.Size = New System.Drawing.Size(106, 26)
        Me.cboViewReceiptDocType.TabIndex = 73
        '
        'xcmdSelectSession
        '
        Me.xcmdSelectSession.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSelectSession.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSelectSession.BtnStyle = MyXPButton.emunType.XPStyle.OrangeOrYellow
        Me.xcmdSelectSession.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSelectSession.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdSelectSession.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdSelectSession.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSelectSession.Location = New System.Drawing.Point(728, 136)
        Me.xcmdSelectSession.Name = "xcmdSelectSession"
        Me.xcmdSelectSession.Size = New System.Drawing.Size(101, 41)
        Me.xcmdSelectSession.TabIndex = 6
        Me.xcmdSelectSession.Text = "เลือกรอบ"
        '
        'xcmdSearchSession
        '
        Me.xcmdSearchSession.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSearchSession.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSearchSession.BtnStyle = MyXPButton.emunType.XPStyle.OrangeOrYellow
        Me.xcmdSearchSession.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSearchSession.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdSearchSession.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdSearchSession.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSearchSession.Location = New System.Drawing.Point(565, 24)
        Me.xcmdSearchSession.Name = "xcmdSearchSession"
        Me.xcmdSearchSession.Size = New System.Drawing.Size(83, 34)
        Me.xcmdSearchSession.TabIndex = 4
        Me.xcmdSearchSession.Text = "ค้นหา"
        '
        'lblSessionHeader
        '
        Me.lblSessionHeader.BackColor = System.Drawing.Color.White
        Me.lblSessionHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblSessionHeader.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSessionHeader.Location = New System.Drawing.Point(40, 24)
        Me.lblSessionHeader.Name = "lblSessionHeader"
        Me.lblSessionHeader.Size = New System.Drawing.Size(667, 48)
        Me.lblSessionHeader.TabIndex = 6
        Me.lblSessionHeader.Text = "Session Header"
        Me.lblSessionHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lvwSaleInSession
        '
        Me.lvwSaleInSession.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwSaleInSession.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdDetail, Me.chdAmount, Me.chdPrice})
        Me.lvwSaleInSession.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwSaleInSession.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwSaleInSession.Location = New System.Drawing.Point(40, 72)
        Me.lvwSaleInSession.Name = "lvwSaleInSession"
        Me.lvwSaleInSession.Size = New System.Drawing.Size(667, 392)
        Me.lvwSaleInSession.TabIndex = 5
        Me.lvwSaleInSession.UseCompatibleStateImageBehavior = False
        Me.lvwSaleInSession.View = System.Windows.Forms.View.Details
        '
        'chdDetail
        '
        Me.chdDetail.Text = "Detail"
        Me.chdDetail.Width = 315
        '
        'chdAmount
        '
        Me.chdAmount.Text = "Amount"
        Me.chdAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdAmount.Width = 134
        '
        'chdPrice
        '
        Me.chdPrice.Text = "TotalPrice"
        Me.chdPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdPrice.Width = 144
        '
        'grbSelectedSessionDetail
        '
        Me.grbSelectedSessionDetail.Controls.Add(Me.xcmdPrintSelectSession)
        Me.grbSelectedSessionDetail.Controls.Add(Me.lblSessionHeader)
        Me.grbSelectedSessionDetail.Controls.Add(Me.lvwSaleInSession)
        Me.grbSelectedSessionDetail.Controls.Add(Me.xcmdClose)
        Me.grbSelectedSessionDetail.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbSelectedSessionDetail.ForeColor = System.Drawing.Color.Navy
        Me.grbSelectedSessionDetail.Location = New System.Drawing.Point(5, 224)
        Me.grbSelectedSessionDetail.Name = "grbSelectedSessionDetail"
        Me.grbSelectedSessionDetail.Size = New System.Drawing.Size(844, 472)
        Me.grbSelectedSessionDetail.TabIndex = 7
        Me.grbSelectedSessionDetail.TabStop = False
        Me.grbSelectedSessionDetail.Text = "รายละเอียดของรอบ"
        '
        'xcmdPrintSelectSession
        '
        Me.xcmdPrintSelectSession.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPrintSelectSession.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPrintSelectSession.BtnStyle = MyXPButton.emunType.XPStyle.OrangeOrYellow
        Me.xcmdPrintSelectSession.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdPrintSelectSession.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdPrintSelectSession.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdPrintSelectSession.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPrintSelectSession.Location = New System.Drawing.Point(728, 24)
        Me.xcmdPrintSelectSession.Name = "xcmdPrintSelectSession"
        Me.xcmdPrintSelectSession.Size = New System.Drawing.Size(101, 41)
        Me.xcmdPrintSelectSession.TabIndex = 9
        Me.xcmdPrintSelectSession.Text = "สั่งพิมพ์"
        '
        'xcmdClose
        '
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.RedOrRose
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Navy
        Me.xcmdClose.Location = New System.Drawing.Point(728, 95)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(101, 41)
        Me.xcmdClose.TabIndex = 8
        Me.xcmdClose.Text = "ปิด"
        '
        'frmDisplayCompleteSession
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(855, 704)
        Me.Controls.Add(Me.grbSearchCompleteSession)
        Me.Controls.Add(Me.grbSelectedSessionDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayCompleteSession"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Display Complete Transaction Detail"
        Me.grbSearchCompleteSession.ResumeLayout(False)
        Me.grbSelectedSessionDetail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
