<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayAllSessionFenmeNix
#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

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
    Friend WithEvents dtpStartSessionDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSearchSessionDate As System.Windows.Forms.Label
    Friend WithEvents grbSearchSessionDate As System.Windows.Forms.GroupBox
    Friend WithEvents cboViewReceiptDocType As System.Windows.Forms.ComboBox
    Friend WithEvents cboSaleStockOnlyViewType As System.Windows.Forms.ComboBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dtpEndSessionDate As System.Windows.Forms.DateTimePicker

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.dtpStartSessionDate = New System.Windows.Forms.DateTimePicker
        Me.lblSearchSessionDate = New System.Windows.Forms.Label
        Me.grbSearchSessionDate = New System.Windows.Forms.GroupBox
        Me.lblTo = New System.Windows.Forms.Label
        Me.dtpEndSessionDate = New System.Windows.Forms.DateTimePicker
        Me.xcmdSelectSession = New MyXPButton.MyXPButton
        Me.cboSaleStockOnlyViewType = New System.Windows.Forms.ComboBox
        Me.cboViewReceiptDocType = New System.Windows.Forms.ComboBox
        Me.lblSessionHeader = New System.Windows.Forms.Label
        Me.lvwSaleInSession = New System.Windows.Forms.ListView
        Me.chdDetail = New System.Windows.Forms.ColumnHeader
        Me.chdAmount = New System.Windows.Forms.ColumnHeader
        Me.chdPrice = New System.Windows.Forms.ColumnHeader
        Me.grbSelectedSessionDetail = New System.Windows.Forms.GroupBox
        Me.xcmdPrintSelectSession = New MyXPButton.MyXPButton
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.grbSearchSessionDate.SuspendLayout()
        Me.grbSelectedSessionDetail.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtpStartSessionDate
        '
        Me.dtpStartSessionDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpStartSessionDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpStartSessionDate.Location = New System.Drawing.Point(193, 30)
        Me.dtpStartSessionDate.Name = "dtpStartSessionDate"
        Me.dtpStartSessionDate.Size = New System.Drawing.Size(192, 26)
        Me.dtpStartSessionDate.TabIndex = 0
        Me.dtpStartSessionDate.Value = New Date(2003, 3, 27, 15, 21, 55, 640)
        '
        'lblSearchSessionDate
        '
        Me.lblSearchSessionDate.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchSessionDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblSearchSessionDate.ForeColor = System.Drawing.Color.Navy
        Me.lblSearchSessionDate.Location = New System.Drawing.Point(8, 30)
        Me.lblSearchSessionDate.Name = "lblSearchSessionDate"
        Me.lblSearchSessionDate.Size = New System.Drawing.Size(179, 24)
        Me.lblSearchSessionDate.TabIndex = 71
        Me.lblSearchSessionDate.Text = "วันที่ของรอบที่ต้องการ"
        '
        'grbSearchSessionDate
        '
        Me.grbSearchSessionDate.Controls.Add(Me.lblTo)
        Me.grbSearchSessionDate.Controls.Add(Me.dtpEndSessionDate)
        Me.grbSearchSessionDate.Controls.Add(Me.xcmdSelectSession)
        Me.grbSearchSessionDate.Controls.Add(Me.lblSearchSessionDate)
        Me.grbSearchSessionDate.Controls.Add(Me.dtpStartSessionDate)
        Me.grbSearchSessionDate.Controls.Add(Me.cboSaleStockOnlyViewType)
        Me.grbSearchSessionDate.Controls.Add(Me.cboViewReceiptDocType)
        Me.grbSearchSessionDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbSearchSessionDate.ForeColor = System.Drawing.Color.Navy
        Me.grbSearchSessionDate.Location = New System.Drawing.Point(8, 0)
        Me.grbSearchSessionDate.Name = "grbSearchSessionDate"
        Me.grbSearchSessionDate.Size = New System.Drawing.Size(744, 98)
        Me.grbSearchSessionDate.TabIndex = 1
        Me.grbSearchSessionDate.TabStop = False
        Me.grbSearchSessionDate.Text = "ค้นหาวันที่รอบการขายที่ต้องการ"
        '
        'lblTo
        '
        Me.lblTo.BackColor = System.Drawing.Color.Transparent
        Me.lblTo.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblTo.ForeColor = System.Drawing.Color.Navy
        Me.lblTo.Location = New System.Drawing.Point(391, 32)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(35, 24)
        Me.lblTo.TabIndex = 75
        Me.lblTo.Text = "ถึง"
        '
        'dtpEndSessionDate
        '
        Me.dtpEndSessionDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpEndSessionDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpEndSessionDate.Location = New System.Drawing.Point(432, 30)
        Me.dtpEndSessionDate.Name = "dtpEndSessionDate"
        Me.dtpEndSessionDate.Size = New System.Drawing.Size(192, 26)
        Me.dtpEndSessionDate.TabIndex = 74
        Me.dtpEndSessionDate.Value = New Date(2003, 3, 27, 15, 21, 55, 640)
        '
        'xcmdSelectSession
        '
        Me.xcmdSelectSession.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSelectSession.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSelectSession.BtnStyle = MyXPButton.emunType.XPStyle.DefaultStyle
        Me.xcmdSelectSession.ButtonColorA = System.Drawing.Color.FromArgb(CType(250, Byte), CType(250, Byte), CType(248, Byte))
        Me.xcmdSelectSession.ButtonColorB = System.Drawing.Color.FromArgb(CType(240, Byte), CType(240, Byte), CType(234, Byte))
        Me.xcmdSelectSession.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdSelectSession.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSelectSession.Location = New System.Drawing.Point(432, 59)
        Me.xcmdSelectSession.Name = "xcmdSelectSession"
        Me.xcmdSelectSession.Size = New System.Drawing.Size(115, 34)
        Me.xcmdSelectSession.TabIndex = 4
        Me.xcmdSelectSession.Text = "ค้นหา"
        '
        'cboSaleStockOnlyViewType
        '
        Me.cboSaleStockOnlyViewType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSaleStockOnlyViewType.FormattingEnabled = True
        Me.cboSaleStockOnlyViewType.Location = New System.Drawing.Point(193, 66)
        Me.cboSaleStockOnlyViewType.Name = "cboSaleStockOnlyViewType"
        Me.cboSaleStockOnlyViewType.Size = New System.Drawing.Size(192, 26)
        Me.cboSaleStockOnlyViewType.TabIndex = 73
        '
        'cboViewReceiptDocType
        '
        Me.cboViewReceiptDocType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewReceiptDocType.FormattingEnabled = True
        Me.cboViewReceiptDocType.Location = New System.Drawing.Point(34, 67)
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
        Me.lvwSaleInSession.Size = New System.Drawing.Size(608, 524)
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
        Me.grbSelectedSessionDetail.Location = New System.Drawing.Point(8, 95)
        Me.grbSelectedSessionDetail.Name = "grbSelectedSessionDetail"
        Me.grbSelectedSessionDetail.Size = New System.Drawing.Size(744, 602)
        Me.grbSelectedSessionDetail.TabIndex = 7
        Me.grbSelectedSessionDetail.TabStop = False
        Me.grbSelectedSessionDetail.Text = "รายละเอียดของรอบ"
        '
        'xcmdPrintSelectSession
        '
        Me.xcmdPrintSelectSession.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPrintSelectSession.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPrintSelectSession.BtnStyle = MyXPButton.emunType.XPStyle.DefaultStyle
        Me.xcmdPrintSelectSession.ButtonColorA = System.Drawing.Color.FromArgb(CType(250, Byte), CType(250, Byte), CType(248, Byte))
        Me.xcmdPrintSelectSession.ButtonColorB = System.Drawing.Color.FromArgb(CType(240, Byte), CType(240, Byte), CType(234, Byte))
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
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.NotSet
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(250, Byte), CType(250, Byte), CType(248, Byte))
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(CType(240, Byte), CType(240, Byte), CType(234, Byte))
        Me.xcmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Navy
        Me.xcmdClose.Location = New System.Drawing.Point(632, 96)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(101, 41)
        Me.xcmdClose.TabIndex = 8
        Me.xcmdClose.Text = "ปิด"
        '
        'frmDisplayAllSessionFenmeNix
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(762, 704)
        Me.Controls.Add(Me.grbSearchSessionDate)
        Me.Controls.Add(Me.grbSelectedSessionDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayAllSessionFenmeNix"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Display Complete Transaction Detail"
        Me.grbSearchSessionDate.ResumeLayout(False)
        Me.grbSelectedSessionDetail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
