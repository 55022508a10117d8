Partial Class frmDisplayAllSession
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblSessionHeader As System.Windows.Forms.Label
    Friend WithEvents lvwSaleInSession As System.Windows.Forms.ListView
    Friend WithEvents chdDetail As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdPrice As System.Windows.Forms.ColumnHeader
    Friend WithEvents grbSelectedSessionDetail As System.Windows.Forms.GroupBox
    Friend WithEvents xcmdClose As MyXPButton.MyXPButton
    Friend WithEvents xcmdPrintSelectSession As MyXPButton.MyXPButton
    Friend WithEvents xcmdSelectSession As MyXPButton.MyXPButton
    Friend WithEvents dtpSessionDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSearchSessionDate As System.Windows.Forms.Label
    Friend WithEvents grbSearchSessionDate As System.Windows.Forms.GroupBox
    Friend WithEvents cboViewReceiptDocType As System.Windows.Forms.ComboBox
    Friend WithEvents chkDisplay2ndEndDay As System.Windows.Forms.CheckBox
    Friend WithEvents cboSaleStockOnlyViewType As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dtpSessionDate = New System.Windows.Forms.DateTimePicker()
        Me.lblSearchSessionDate = New System.Windows.Forms.Label()
        Me.grbSearchSessionDate = New System.Windows.Forms.GroupBox()
        Me.xcmdSelectSession = New MyXPButton.MyXPButton()
        Me.cboSaleStockOnlyViewType = New System.Windows.Forms.ComboBox()
        Me.cboViewReceiptDocType = New System.Windows.Forms.ComboBox()
        Me.lblSessionHeader = New System.Windows.Forms.Label()
        Me.lvwSaleInSession = New System.Windows.Forms.ListView()
        Me.chdDetail = New System.Windows.Forms.ColumnHeader()
        Me.chdAmount = New System.Windows.Forms.ColumnHeader()
        Me.chdPrice = New System.Windows.Forms.ColumnHeader()
        Me.grbSelectedSessionDetail = New System.Windows.Forms.GroupBox()
        Me.xcmdPrintSelectSession = New MyXPButton.MyXPButton()
        Me.xcmdClose = New MyXPButton.MyXPButton()
        Me.chkDisplay2ndEndDay = New System.Windows.Forms.CheckBox()
        Me.grbSearchSessionDate.SuspendLayout()
        Me.grbSelectedSessionDetail.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtpSessionDate
        '
        Me.dtpSessionDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpSessionDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpSessionDate.Location = New System.Drawing.Point(193, 28)
        Me.dtpSessionDate.Name = "dtpSessionDate"
        Me.dtpSessionDate.Size = New System.Drawing.Size(192, 26)
        Me.dtpSessionDate.TabIndex = 0
        Me.dtpSessionDate.Value = New Date(2003, 3, 27, 15, 21, 55, 640)
        '
        'lblSearchSessionDate
        '
        Me.lblSearchSessionDate.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchSessionDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblSearchSessionDate.ForeColor = System.Drawing.Color.Navy
        Me.lblSearchSessionDate.Location = New System.Drawing.Point(8, 28)
        Me.lblSearchSessionDate.Name = "lblSearchSessionDate"
        Me.lblSearchSessionDate.Size = New System.Drawing.Size(179, 24)
        Me.lblSearchSessionDate.TabIndex = 71
        Me.lblSearchSessionDate.Text = "วันที่ของรอบที่ต้องการ"
        '
        'grbSearchSessionDate
        '
        Me.grbSearchSessionDate.Controls.Add(Me.chkDisplay2ndEndDay)
        Me.grbSearchSessionDate.Controls.Add(Me.xcmdSelectSession)
        Me.grbSearchSessionDate.Controls.Add(Me.lblSearchSessionDate)
        Me.grbSearchSessionDate.Controls.Add(Me.dtpSessionDate)
        Me.grbSearchSessionDate.Controls.Add(Me.cboSaleStockOnlyViewType)
        Me.grbSearchSessionDate.Controls.Add(Me.cboViewReceiptDocType)
        Me.grbSearchSessionDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbSearchSessionDate.ForeColor = System.Drawing.Color.Navy
        Me.grbSearchSessionDate.Location = New System.Drawing.Point(8, 0)
        Me.grbSearchSessionDate.Name = "grbSearchSessionDate"
        Me.grbSearchSessionDate.Size = New System.Drawing.Size(744, 69)
        Me.grbSearchSessionDate.TabIndex = 1
        Me.grbSearchSessionDate.TabStop = False
        Me.grbSearchSessionDate.Text = "ค้นหาวันที่รอบการขายที่ต้องการ"
        '
        'xcmdSelectSession
        '
        Me.xcmdSelectSession.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSelectSession.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSelectSession.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdSelectSession.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdSelectSession.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdSelectSession.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdSelectSession.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSelectSession.Location = New System.Drawing.Point(416, 22)
        Me.xcmdSelectSession.Name = "xcmdSelectSession"
        Me.xcmdSelectSession.Size = New System.Drawing.Size(83, 34)
        Me.xcmdSelectSession.TabIndex = 4
        Me.xcmdSelectSession.Text = "ค้นหา"
        '
        'cboSaleStockOnlyViewType
        '
        Me.cboSaleStockOnlyViewType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSaleStockOnlyViewType.FormattingEnabled = True
        Me.cboSaleStockOnlyViewType.Location = New System.Drawing.Point(391, 28)
        Me.cboSaleStockOnlyViewType.Name = "cboSaleStockOnlyViewType"
        Me.cboSaleStockOnlyViewType.Size = New System.Drawing.Size(176, 26)
        Me.cboSaleStockOnlyViewType.TabIndex = 73
        '
        'cboViewReceiptDocType
        '
        Me.cboViewReceiptDocType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewReceiptDocType.FormattingEnabled = True
        Me.cboViewReceiptDocType.Location = New System.Drawing.Point(391, 28)
        Me.cboViewReceiptDocType.Name = "cboViewReceiptDocType"
        Me.cboViewReceiptDocType.Size = New System.Drawing.Size(142, 26)
        Me.cboViewReceiptDocType.TabIndex = 72
        '
        'lblSessionHeader
        '
        Me.lblSessionHeader.BackColor = System.Drawing.Color.White
        Me.lblSessionHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblSessionHeader.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSessionHeader.Location = New System.Drawing.Point(8, 24)
        Me.lblSessionHeader.Name = "lblSessionHeader"
        Me.lblSessionHeader.Size = New System.Drawing.Size(608, 48)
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
        Me.lvwSaleInSession.Location = New System.Drawing.Point(8, 72)
        Me.lvwSaleInSession.Name = "lvwSaleInSession"
        Me.lvwSaleInSession.Size = New System.Drawing.Size(608, 542)
        Me.lvwSaleInSession.TabIndex = 5
        Me.lvwSaleInSession.UseCompatibleStateImageBehavior = False
        Me.lvwSaleInSession.View = System.Windows.Forms.View.Details
        '
        'chdDetail
        '
        Me.chdDetail.Text = "Detail"
        Me.chdDetail.Width = 311
        '
        'chdAmount
        '
        Me.chdAmount.Text = "Amount"
        Me.chdAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdAmount.Width = 88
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
        Me.grbSelectedSessionDetail.Location = New System.Drawing.Point(8, 72)
        Me.grbSelectedSessionDetail.Name = "grbSelectedSessionDetail"
        Me.grbSelectedSessionDetail.Size = New System.Drawing.Size(744, 620)
        Me.grbSelectedSessionDetail.TabIndex = 7
        Me.grbSelectedSessionDetail.TabStop = False
        Me.grbSelectedSessionDetail.Text = "รายละเอียดของรอบ"
        '
        'xcmdPrintSelectSession
        '
        Me.xcmdPrintSelectSession.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPrintSelectSession.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPrintSelectSession.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdPrintSelectSession.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdPrintSelectSession.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdPrintSelectSession.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdPrintSelectSession.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPrintSelectSession.Location = New System.Drawing.Point(632, 24)
        Me.xcmdPrintSelectSession.Name = "xcmdPrintSelectSession"
        Me.xcmdPrintSelectSession.Size = New System.Drawing.Size(101, 41)
        Me.xcmdPrintSelectSession.TabIndex = 9
        Me.xcmdPrintSelectSession.Text = "สั่งพิมพ์"
        '
        'xcmdClose
        '
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.OliveGreen
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Navy
        Me.xcmdClose.Location = New System.Drawing.Point(632, 96)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(101, 41)
        Me.xcmdClose.TabIndex = 8
        Me.xcmdClose.Text = "ปิด"
        '
        'chkDisplay2ndEndDay
        '
        Me.chkDisplay2ndEndDay.AutoSize = True
        Me.chkDisplay2ndEndDay.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.chkDisplay2ndEndDay.Location = New System.Drawing.Point(11, 50)
        Me.chkDisplay2ndEndDay.Name = "chkDisplay2ndEndDay"
        Me.chkDisplay2ndEndDay.Size = New System.Drawing.Size(146, 18)
        Me.chkDisplay2ndEndDay.TabIndex = 74
        Me.chkDisplay2ndEndDay.Text = "แสดงเฉพาะ PayType"
        Me.chkDisplay2ndEndDay.UseVisualStyleBackColor = True
        '
        'frmDisplayAllSession
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(762, 704)
        Me.Controls.Add(Me.grbSearchSessionDate)
        Me.Controls.Add(Me.grbSelectedSessionDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayAllSession"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Display Complete Transaction Detail"
        Me.grbSearchSessionDate.ResumeLayout(False)
        Me.grbSearchSessionDate.PerformLayout()
        Me.grbSelectedSessionDetail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
