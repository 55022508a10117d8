Partial Class FrmDisplayCurrentSale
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

    Friend WithEvents lblSessionHeader As System.Windows.Forms.Label
    Friend WithEvents lvwSaleInSession As System.Windows.Forms.ListView
    Friend WithEvents chdDetail As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdPrice As System.Windows.Forms.ColumnHeader
    Friend WithEvents grbCurrentSessionDetail As System.Windows.Forms.GroupBox
    Friend WithEvents xcmdClose As MyXPButton.MyXPButton
    Friend WithEvents xcmdPrintCurrentSession As MyXPButton.MyXPButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblSessionHeader = New System.Windows.Forms.Label
        Me.lvwSaleInSession = New System.Windows.Forms.ListView
        Me.chdDetail = New System.Windows.Forms.ColumnHeader
        Me.chdAmount = New System.Windows.Forms.ColumnHeader
        Me.chdPrice = New System.Windows.Forms.ColumnHeader
        Me.grbCurrentSessionDetail = New System.Windows.Forms.GroupBox
        Me.xcmdPrintCurrentSession = New MyXPButton.MyXPButton
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.grbCurrentSessionDetail.SuspendLayout()
        Me.SuspendLayout()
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
        'grbCurrentSessionDetail
        '
        Me.grbCurrentSessionDetail.Controls.Add(Me.xcmdPrintCurrentSession)
        Me.grbCurrentSessionDetail.Controls.Add(Me.lblSessionHeader)
        Me.grbCurrentSessionDetail.Controls.Add(Me.lvwSaleInSession)
        Me.grbCurrentSessionDetail.Controls.Add(Me.xcmdClose)
        Me.grbCurrentSessionDetail.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbCurrentSessionDetail.ForeColor = System.Drawing.Color.Navy
        Me.grbCurrentSessionDetail.Location = New System.Drawing.Point(5, 8)
        Me.grbCurrentSessionDetail.Name = "grbCurrentSessionDetail"
        Me.grbCurrentSessionDetail.Size = New System.Drawing.Size(844, 472)
        Me.grbCurrentSessionDetail.TabIndex = 0
        Me.grbCurrentSessionDetail.TabStop = False
        '
        'xcmdPrintCurrentSession
        '
        Me.xcmdPrintCurrentSession.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPrintCurrentSession.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPrintCurrentSession.BtnStyle = MyXPButton.emunType.XPStyle.OrangeOrYellow
        Me.xcmdPrintCurrentSession.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdPrintCurrentSession.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdPrintCurrentSession.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdPrintCurrentSession.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPrintCurrentSession.Location = New System.Drawing.Point(728, 24)
        Me.xcmdPrintCurrentSession.Name = "xcmdPrintCurrentSession"
        Me.xcmdPrintCurrentSession.Size = New System.Drawing.Size(101, 41)
        Me.xcmdPrintCurrentSession.TabIndex = 9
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
        '
        'FrmDisplayCurrentSale
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(855, 488)
        Me.Controls.Add(Me.grbCurrentSessionDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDisplayCurrentSale"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "รายการขายในรอบปัจจุบัน"
        Me.grbCurrentSessionDetail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
