<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTELRETROMappingShopSetting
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
    Friend WithEvents lblShopName As System.Windows.Forms.Label
    Friend WithEvents txtShopName As System.Windows.Forms.TextBox
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtTELRETROShopName As System.Windows.Forms.TextBox
    Friend WithEvents lblTELRETROShopName As System.Windows.Forms.Label
    Friend WithEvents txtTELRETROShopCode As System.Windows.Forms.TextBox
    Friend WithEvents lblTELRETROShopCode As System.Windows.Forms.Label
    Friend WithEvents xcmdMappingProductGroup As MyXPButton.MyXPButton
    Friend WithEvents cmdUpdateMappingShop As MyXPButton.MyXPButton
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents txtTELRETROCompanyCode As System.Windows.Forms.TextBox
    Friend WithEvents xcmdClose As MyXPButton.MyXPButton
    Friend WithEvents xcmdMappingPayment As MyXPButton.MyXPButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblTELRETROCompanyCode As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblShopName = New System.Windows.Forms.Label
        Me.lblHeader = New System.Windows.Forms.Label
        Me.cmdUpdateMappingShop = New MyXPButton.MyXPButton
        Me.txtShopName = New System.Windows.Forms.TextBox
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.txtTELRETROCompanyCode = New System.Windows.Forms.TextBox
        Me.lblTELRETROCompanyCode = New System.Windows.Forms.Label
        Me.txtTELRETROShopName = New System.Windows.Forms.TextBox
        Me.lblTELRETROShopName = New System.Windows.Forms.Label
        Me.txtTELRETROShopCode = New System.Windows.Forms.TextBox
        Me.lblTELRETROShopCode = New System.Windows.Forms.Label
        Me.xcmdMappingProductGroup = New MyXPButton.MyXPButton
        Me.xcmdMappingPayment = New MyXPButton.MyXPButton
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblShopName
        '
        Me.lblShopName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShopName.ForeColor = System.Drawing.Color.Navy
        Me.lblShopName.Location = New System.Drawing.Point(18, 150)
        Me.lblShopName.Name = "lblShopName"
        Me.lblShopName.Size = New System.Drawing.Size(228, 24)
        Me.lblShopName.TabIndex = 11
        Me.lblShopName.Text = "Shop Name :"
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(12, 9)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(151, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "Mapping Shop"
        '
        'cmdUpdateMappingShop
        '
        Me.cmdUpdateMappingShop.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdUpdateMappingShop.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdUpdateMappingShop.BtnStyle = MyXPButton.emunType.XPStyle.Standard
        Me.cmdUpdateMappingShop.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdUpdateMappingShop.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdUpdateMappingShop.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.cmdUpdateMappingShop.ForeColor = System.Drawing.Color.Navy
        Me.cmdUpdateMappingShop.Location = New System.Drawing.Point(224, 333)
        Me.cmdUpdateMappingShop.Name = "cmdUpdateMappingShop"
        Me.cmdUpdateMappingShop.Size = New System.Drawing.Size(167, 48)
        Me.cmdUpdateMappingShop.TabIndex = 7
        Me.cmdUpdateMappingShop.Text = "Update"
        Me.cmdUpdateMappingShop.UseVisualStyleBackColor = True
        '
        'txtShopName
        '
        Me.txtShopName.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtShopName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtShopName.Location = New System.Drawing.Point(255, 144)
        Me.txtShopName.MaxLength = 1000
        Me.txtShopName.Name = "txtShopName"
        Me.txtShopName.ReadOnly = True
        Me.txtShopName.Size = New System.Drawing.Size(330, 30)
        Me.txtShopName.TabIndex = 3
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
        Me.pnlHeader.Controls.Add(Me.xcmdClose)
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
        Me.pnlHeader.Size = New System.Drawing.Size(614, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.Gradient
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.TextAntialias = True
        '
        'xcmdClose
        '
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BackColor = System.Drawing.Color.Transparent
        Me.xcmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.Vista
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.xcmdClose.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Maroon
        Me.xcmdClose.Location = New System.Drawing.Point(467, 12)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(118, 43)
        Me.xcmdClose.TabIndex = 0
        Me.xcmdClose.Text = "Close"
        Me.xcmdClose.UseVisualStyleBackColor = False
        '
        'txtTELRETROCompanyCode
        '
        Me.txtTELRETROCompanyCode.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtTELRETROCompanyCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTELRETROCompanyCode.Location = New System.Drawing.Point(255, 192)
        Me.txtTELRETROCompanyCode.MaxLength = 10
        Me.txtTELRETROCompanyCode.Name = "txtTELRETROCompanyCode"
        Me.txtTELRETROCompanyCode.Size = New System.Drawing.Size(147, 30)
        Me.txtTELRETROCompanyCode.TabIndex = 4
        '
        'lblTELRETROCompanyCode
        '
        Me.lblTELRETROCompanyCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTELRETROCompanyCode.ForeColor = System.Drawing.Color.Navy
        Me.lblTELRETROCompanyCode.Location = New System.Drawing.Point(18, 195)
        Me.lblTELRETROCompanyCode.Name = "lblTELRETROCompanyCode"
        Me.lblTELRETROCompanyCode.Size = New System.Drawing.Size(228, 24)
        Me.lblTELRETROCompanyCode.TabIndex = 108
        Me.lblTELRETROCompanyCode.Text = "Company Code :"
        '
        'txtTELRETROShopName
        '
        Me.txtTELRETROShopName.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtTELRETROShopName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTELRETROShopName.Location = New System.Drawing.Point(255, 277)
        Me.txtTELRETROShopName.MaxLength = 100
        Me.txtTELRETROShopName.Name = "txtTELRETROShopName"
        Me.txtTELRETROShopName.Size = New System.Drawing.Size(330, 30)
        Me.txtTELRETROShopName.TabIndex = 6
        '
        'lblTELRETROShopName
        '
        Me.lblTELRETROShopName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTELRETROShopName.ForeColor = System.Drawing.Color.Navy
        Me.lblTELRETROShopName.Location = New System.Drawing.Point(18, 283)
        Me.lblTELRETROShopName.Name = "lblTELRETROShopName"
        Me.lblTELRETROShopName.Size = New System.Drawing.Size(228, 24)
        Me.lblTELRETROShopName.TabIndex = 110
        Me.lblTELRETROShopName.Text = "TELRETRO Shop Name :"
        '
        'txtTELRETROShopCode
        '
        Me.txtTELRETROShopCode.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtTELRETROShopCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTELRETROShopCode.Location = New System.Drawing.Point(255, 235)
        Me.txtTELRETROShopCode.MaxLength = 5
        Me.txtTELRETROShopCode.Name = "txtTELRETROShopCode"
        Me.txtTELRETROShopCode.Size = New System.Drawing.Size(147, 30)
        Me.txtTELRETROShopCode.TabIndex = 5
        '
        'lblTELRETROShopCode
        '
        Me.lblTELRETROShopCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTELRETROShopCode.ForeColor = System.Drawing.Color.Navy
        Me.lblTELRETROShopCode.Location = New System.Drawing.Point(18, 241)
        Me.lblTELRETROShopCode.Name = "lblTELRETROShopCode"
        Me.lblTELRETROShopCode.Size = New System.Drawing.Size(228, 24)
        Me.lblTELRETROShopCode.TabIndex = 112
        Me.lblTELRETROShopCode.Text = "TELRETRO Shop Code :"
        '
        'xcmdMappingProductGroup
        '
        Me.xcmdMappingProductGroup.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdMappingProductGroup.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdMappingProductGroup.BtnStyle = MyXPButton.emunType.XPStyle.Standard
        Me.xcmdMappingProductGroup.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdMappingProductGroup.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xcmdMappingProductGroup.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.xcmdMappingProductGroup.ForeColor = System.Drawing.Color.Navy
        Me.xcmdMappingProductGroup.Location = New System.Drawing.Point(12, 73)
        Me.xcmdMappingProductGroup.Name = "xcmdMappingProductGroup"
        Me.xcmdMappingProductGroup.Size = New System.Drawing.Size(210, 48)
        Me.xcmdMappingProductGroup.TabIndex = 1
        Me.xcmdMappingProductGroup.Text = "Mapping Product Group"
        Me.xcmdMappingProductGroup.UseVisualStyleBackColor = True
        '
        'xcmdMappingPayment
        '
        Me.xcmdMappingPayment.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdMappingPayment.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdMappingPayment.BtnStyle = MyXPButton.emunType.XPStyle.Standard
        Me.xcmdMappingPayment.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdMappingPayment.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xcmdMappingPayment.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.xcmdMappingPayment.ForeColor = System.Drawing.Color.Navy
        Me.xcmdMappingPayment.Location = New System.Drawing.Point(241, 73)
        Me.xcmdMappingPayment.Name = "xcmdMappingPayment"
        Me.xcmdMappingPayment.Size = New System.Drawing.Size(210, 48)
        Me.xcmdMappingPayment.TabIndex = 2
        Me.xcmdMappingPayment.Text = "Mapping Payment"
        Me.xcmdMappingPayment.UseVisualStyleBackColor = True
        '
        'frmTELRETROMappingShopSetting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 23)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(614, 416)
        Me.Controls.Add(Me.xcmdMappingPayment)
        Me.Controls.Add(Me.xcmdMappingProductGroup)
        Me.Controls.Add(Me.txtTELRETROShopCode)
        Me.Controls.Add(Me.lblTELRETROShopCode)
        Me.Controls.Add(Me.txtTELRETROShopName)
        Me.Controls.Add(Me.lblTELRETROShopName)
        Me.Controls.Add(Me.txtTELRETROCompanyCode)
        Me.Controls.Add(Me.lblTELRETROCompanyCode)
        Me.Controls.Add(Me.cmdUpdateMappingShop)
        Me.Controls.Add(Me.txtShopName)
        Me.Controls.Add(Me.lblShopName)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTELRETROMappingShopSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mapping Shop"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
