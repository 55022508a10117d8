<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNoCopy
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblNumber As System.Windows.Forms.Label
    Friend WithEvents nudNoCopy As System.Windows.Forms.NumericUpDown
    Friend WithEvents xcmdOk As MyXPButton.MyXPButton
    Friend WithEvents xcmdIncreaseNoCopy As MyXPButton.MyXPButton
    Friend WithEvents xcmdDecreaseNoCopy As MyXPButton.MyXPButton
    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.nudNoCopy = New System.Windows.Forms.NumericUpDown
        Me.lblNumber = New System.Windows.Forms.Label
        Me.xcmdOk = New MyXPButton.MyXPButton
        Me.xcmdIncreaseNoCopy = New MyXPButton.MyXPButton
        Me.xcmdDecreaseNoCopy = New MyXPButton.MyXPButton
        CType(Me.nudNoCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nudNoCopy
        '
        Me.nudNoCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.nudNoCopy.Location = New System.Drawing.Point(160, 22)
        Me.nudNoCopy.Name = "nudNoCopy"
        Me.nudNoCopy.Size = New System.Drawing.Size(64, 26)
        Me.nudNoCopy.TabIndex = 6
        Me.nudNoCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblNumber
        '
        Me.lblNumber.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblNumber.ForeColor = System.Drawing.Color.Navy
        Me.lblNumber.Location = New System.Drawing.Point(8, 24)
        Me.lblNumber.Name = "lblNumber"
        Me.lblNumber.Size = New System.Drawing.Size(160, 24)
        Me.lblNumber.TabIndex = 5
        Me.lblNumber.Text = "จำนวนที่ต้องการ"
        '
        'xcmdOk
        '
        Me.xcmdOk.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdOk.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdOk.BtnStyle = MyXPButton.emunType.XPStyle.VistaToolBar
        Me.xcmdOk.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdOk.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdOk.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdOk.ForeColor = System.Drawing.Color.Navy
        Me.xcmdOk.Location = New System.Drawing.Point(125, 83)
        Me.xcmdOk.Name = "xcmdOk"
        Me.xcmdOk.Size = New System.Drawing.Size(123, 41)
        Me.xcmdOk.TabIndex = 9
        Me.xcmdOk.Text = "ตกลง"
        '
        'xcmdIncreaseNoCopy
        '
        Me.xcmdIncreaseNoCopy.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdIncreaseNoCopy.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdIncreaseNoCopy.BtnStyle = MyXPButton.emunType.XPStyle.VistaToolBar
        Me.xcmdIncreaseNoCopy.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdIncreaseNoCopy.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdIncreaseNoCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdIncreaseNoCopy.ForeColor = System.Drawing.Color.Navy
        Me.xcmdIncreaseNoCopy.Location = New System.Drawing.Point(240, 14)
        Me.xcmdIncreaseNoCopy.Name = "xcmdIncreaseNoCopy"
        Me.xcmdIncreaseNoCopy.Size = New System.Drawing.Size(56, 41)
        Me.xcmdIncreaseNoCopy.TabIndex = 10
        Me.xcmdIncreaseNoCopy.Text = "+"
        '
        'xcmdDecreaseNoCopy
        '
        Me.xcmdDecreaseNoCopy.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdDecreaseNoCopy.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdDecreaseNoCopy.BtnStyle = MyXPButton.emunType.XPStyle.VistaToolBar
        Me.xcmdDecreaseNoCopy.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdDecreaseNoCopy.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdDecreaseNoCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdDecreaseNoCopy.ForeColor = System.Drawing.Color.Navy
        Me.xcmdDecreaseNoCopy.Location = New System.Drawing.Point(304, 14)
        Me.xcmdDecreaseNoCopy.Name = "xcmdDecreaseNoCopy"
        Me.xcmdDecreaseNoCopy.Size = New System.Drawing.Size(56, 41)
        Me.xcmdDecreaseNoCopy.TabIndex = 11
        Me.xcmdDecreaseNoCopy.Text = "-"
        '
        'frmNoCopy
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(373, 136)
        Me.Controls.Add(Me.xcmdDecreaseNoCopy)
        Me.Controls.Add(Me.xcmdIncreaseNoCopy)
        Me.Controls.Add(Me.nudNoCopy)
        Me.Controls.Add(Me.lblNumber)
        Me.Controls.Add(Me.xcmdOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNoCopy"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "จำนวนที่พิมพ์"
        CType(Me.nudNoCopy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
