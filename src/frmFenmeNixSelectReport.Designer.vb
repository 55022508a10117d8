Partial Class frmFenmeNixSelectReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents xcmdExit As MyXPButton.MyXPButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents xcmdConsolidateNonSaleOnly As MyXPButton.MyXPButton
    Friend WithEvents xcmdConsolidateSaleNonSale As MyXPButton.MyXPButton
    Friend WithEvents xcmdConsolidateSaleOnly As MyXPButton.MyXPButton
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.xcmdConsolidateNonSaleOnly = New MyXPButton.MyXPButton
        Me.xcmdConsolidateSaleNonSale = New MyXPButton.MyXPButton
        Me.xcmdExit = New MyXPButton.MyXPButton
        Me.xcmdConsolidateSaleOnly = New MyXPButton.MyXPButton
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.lblHeader = New System.Windows.Forms.Label
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'xcmdConsolidateNonSaleOnly
        '
        Me.xcmdConsolidateNonSaleOnly.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdConsolidateNonSaleOnly.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdConsolidateNonSaleOnly.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdConsolidateNonSaleOnly.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdConsolidateNonSaleOnly.ButtonColorB = System.Drawing.Color.Silver
        Me.xcmdConsolidateNonSaleOnly.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdConsolidateNonSaleOnly.ForeColor = System.Drawing.Color.Navy
        Me.xcmdConsolidateNonSaleOnly.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdConsolidateNonSaleOnly.Location = New System.Drawing.Point(34, 261)
        Me.xcmdConsolidateNonSaleOnly.Name = "xcmdConsolidateNonSaleOnly"
        Me.xcmdConsolidateNonSaleOnly.Size = New System.Drawing.Size(325, 72)
        Me.xcmdConsolidateNonSaleOnly.TabIndex = 2
        Me.xcmdConsolidateNonSaleOnly.Text = "Consolidate Non Sale"
        '
        'xcmdConsolidateSaleNonSale
        '
        Me.xcmdConsolidateSaleNonSale.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdConsolidateSaleNonSale.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdConsolidateSaleNonSale.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdConsolidateSaleNonSale.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdConsolidateSaleNonSale.ButtonColorB = System.Drawing.Color.Silver
        Me.xcmdConsolidateSaleNonSale.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdConsolidateSaleNonSale.ForeColor = System.Drawing.Color.Navy
        Me.xcmdConsolidateSaleNonSale.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdConsolidateSaleNonSale.Location = New System.Drawing.Point(34, 80)
        Me.xcmdConsolidateSaleNonSale.Name = "xcmdConsolidateSaleNonSale"
        Me.xcmdConsolidateSaleNonSale.Size = New System.Drawing.Size(325, 74)
        Me.xcmdConsolidateSaleNonSale.TabIndex = 0
        Me.xcmdConsolidateSaleNonSale.Text = "Consolidate Sale && Non Sale"
        '
        'xcmdExit
        '
        Me.xcmdExit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdExit.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdExit.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdExit.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdExit.ButtonColorB = System.Drawing.Color.Silver
        Me.xcmdExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdExit.ForeColor = System.Drawing.Color.Navy
        Me.xcmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdExit.Location = New System.Drawing.Point(34, 383)
        Me.xcmdExit.Name = "xcmdExit"
        Me.xcmdExit.Size = New System.Drawing.Size(325, 64)
        Me.xcmdExit.TabIndex = 3
        Me.xcmdExit.Text = "Close"
        '
        'xcmdConsolidateSaleOnly
        '
        Me.xcmdConsolidateSaleOnly.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdConsolidateSaleOnly.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdConsolidateSaleOnly.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdConsolidateSaleOnly.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdConsolidateSaleOnly.ButtonColorB = System.Drawing.Color.Silver
        Me.xcmdConsolidateSaleOnly.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdConsolidateSaleOnly.ForeColor = System.Drawing.Color.Navy
        Me.xcmdConsolidateSaleOnly.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdConsolidateSaleOnly.Location = New System.Drawing.Point(34, 172)
        Me.xcmdConsolidateSaleOnly.Name = "xcmdConsolidateSaleOnly"
        Me.xcmdConsolidateSaleOnly.Size = New System.Drawing.Size(325, 72)
        Me.xcmdConsolidateSaleOnly.TabIndex = 1
        Me.xcmdConsolidateSaleOnly.Text = "Consolidate Sale"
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
        Me.pnlHeader.Size = New System.Drawing.Size(392, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.None
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.TextAntialias = True
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(73, 14)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(195, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "Consolidate Report"
        '
        'frmFenmeNixSelectReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(392, 459)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.xcmdExit)
        Me.Controls.Add(Me.xcmdConsolidateSaleOnly)
        Me.Controls.Add(Me.xcmdConsolidateSaleNonSale)
        Me.Controls.Add(Me.xcmdConsolidateNonSaleOnly)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFenmeNixSelectReport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Consolidate Report"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
