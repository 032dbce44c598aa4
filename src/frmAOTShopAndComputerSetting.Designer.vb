<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAOTShopAndComputerSetting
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

  Friend WithEvents lblShopName As System.Windows.Forms.Label
  Friend WithEvents txtShopName As System.Windows.Forms.TextBox
  Friend WithEvents lblHeader As System.Windows.Forms.Label
  Friend WithEvents lblComputerName As System.Windows.Forms.Label
  Friend WithEvents cmdCancel As MyXPButton.MyXPButton
  Friend WithEvents cmdSubmit As MyXPButton.MyXPButton
  Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
  Friend WithEvents txtAOTCompanyCode As System.Windows.Forms.TextBox
  Friend WithEvents lblAOTCompanyCode As System.Windows.Forms.Label
  Friend WithEvents txtAOTShopCode As System.Windows.Forms.TextBox
  Friend WithEvents lblAOTShopCode As System.Windows.Forms.Label
  Friend WithEvents txtAOTPOSID As System.Windows.Forms.TextBox
  Friend WithEvents lblAOTPOSID As System.Windows.Forms.Label
  Friend WithEvents txtAOTPOSName As System.Windows.Forms.TextBox
  Friend WithEvents lblAOTPOSName As System.Windows.Forms.Label
  Friend WithEvents txtComputerName As System.Windows.Forms.TextBox
  Friend WithEvents txtAOTPOSIPAddress As System.Windows.Forms.TextBox
  Friend WithEvents nudNumberMonthForKeepLog As System.Windows.Forms.NumericUpDown
  Friend WithEvents lblNumberMonthForKeepLog As System.Windows.Forms.Label
  Friend WithEvents chkSendStockOnlyReceipt As System.Windows.Forms.CheckBox
  Friend WithEvents txtAOTPOSMACAddress As System.Windows.Forms.TextBox
  Friend WithEvents lblAOTPOSMACAddress As System.Windows.Forms.Label
  Friend WithEvents txtRCServerURL As System.Windows.Forms.TextBox
  Friend WithEvents lblRCServerURL As System.Windows.Forms.Label
  Friend WithEvents lblAOTPOSIPAddress As System.Windows.Forms.Label

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.lblShopName = New System.Windows.Forms.Label()
    Me.lblHeader = New System.Windows.Forms.Label()
    Me.cmdCancel = New MyXPButton.MyXPButton()
    Me.cmdSubmit = New MyXPButton.MyXPButton()
    Me.txtShopName = New System.Windows.Forms.TextBox()
    Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel()
    Me.txtAOTCompanyCode = New System.Windows.Forms.TextBox()
    Me.lblAOTCompanyCode = New System.Windows.Forms.Label()
    Me.lblComputerName = New System.Windows.Forms.Label()
    Me.txtAOTShopCode = New System.Windows.Forms.TextBox()
    Me.lblAOTShopCode = New System.Windows.Forms.Label()
    Me.txtAOTPOSID = New System.Windows.Forms.TextBox()
    Me.lblAOTPOSID = New System.Windows.Forms.Label()
    Me.txtAOTPOSName = New System.Windows.Forms.TextBox()
    Me.lblAOTPOSName = New System.Windows.Forms.Label()
    Me.txtComputerName = New System.Windows.Forms.TextBox()
    Me.txtAOTPOSIPAddress = New System.Windows.Forms.TextBox()
    Me.lblAOTPOSIPAddress = New System.Windows.Forms.Label()
    Me.nudNumberMonthForKeepLog = New System.Windows.Forms.NumericUpDown()
    Me.lblNumberMonthForKeepLog = New System.Windows.Forms.Label()
    Me.chkSendStockOnlyReceipt = New System.Windows.Forms.CheckBox()
    Me.txtAOTPOSMACAddress = New System.Windows.Forms.TextBox()
    Me.lblAOTPOSMACAddress = New System.Windows.Forms.Label()
    Me.txtRCServerURL = New System.Windows.Forms.TextBox()
    Me.lblRCServerURL = New System.Windows.Forms.Label()
    Me.pnlHeader.SuspendLayout()
    CType(Me.nudNumberMonthForKeepLog, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'lblShopName
    '
    Me.lblShopName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblShopName.ForeColor = System.Drawing.Color.Navy
    Me.lblShopName.Location = New System.Drawing.Point(16, 88)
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
    Me.lblHeader.Size = New System.Drawing.Size(279, 38)
    Me.lblHeader.TabIndex = 3
    Me.lblHeader.Text = "AOT Shop/ Computer Config"
    '
    'cmdCancel
    '
    Me.cmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
    Me.cmdCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
    Me.cmdCancel.BtnStyle = MyXPButton.emunType.XPStyle.Default
    Me.cmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
    Me.cmdCancel.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
    Me.cmdCancel.ForeColor = System.Drawing.Color.Navy
    Me.cmdCancel.Location = New System.Drawing.Point(345, 488)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(144, 48)
    Me.cmdCancel.TabIndex = 11
    Me.cmdCancel.Text = "Cancel"
    Me.cmdCancel.UseVisualStyleBackColor = True
    '
    'cmdSubmit
    '
    Me.cmdSubmit.AdjustImageLocation = New System.Drawing.Point(0, 0)
    Me.cmdSubmit.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
    Me.cmdSubmit.BtnStyle = MyXPButton.emunType.XPStyle.Default
    Me.cmdSubmit.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
    Me.cmdSubmit.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.cmdSubmit.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
    Me.cmdSubmit.ForeColor = System.Drawing.Color.Navy
    Me.cmdSubmit.Location = New System.Drawing.Point(126, 488)
    Me.cmdSubmit.Name = "cmdSubmit"
    Me.cmdSubmit.Size = New System.Drawing.Size(144, 48)
    Me.cmdSubmit.TabIndex = 10
    Me.cmdSubmit.Text = "Ok"
    Me.cmdSubmit.UseVisualStyleBackColor = True
    '
    'txtShopName
    '
    Me.txtShopName.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
    Me.txtShopName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.txtShopName.Location = New System.Drawing.Point(250, 82)
    Me.txtShopName.MaxLength = 1000
    Me.txtShopName.Name = "txtShopName"
    Me.txtShopName.ReadOnly = True
    Me.txtShopName.Size = New System.Drawing.Size(330, 30)
    Me.txtShopName.TabIndex = 0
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
    Me.pnlHeader.Size = New System.Drawing.Size(614, 67)
    Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.Flat
    Me.pnlHeader.TabIndex = 1
    Me.pnlHeader.TextAntialias = True
    '
    'txtAOTCompanyCode
    '
    Me.txtAOTCompanyCode.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
    Me.txtAOTCompanyCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.txtAOTCompanyCode.Location = New System.Drawing.Point(250, 167)
    Me.txtAOTCompanyCode.MaxLength = 100
    Me.txtAOTCompanyCode.Name = "txtAOTCompanyCode"
    Me.txtAOTCompanyCode.Size = New System.Drawing.Size(330, 30)
    Me.txtAOTCompanyCode.TabIndex = 2
    '
    'lblAOTCompanyCode
    '
    Me.lblAOTCompanyCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
    Me.lblAOTCompanyCode.ForeColor = System.Drawing.Color.Navy
    Me.lblAOTCompanyCode.Location = New System.Drawing.Point(16, 170)
    Me.lblAOTCompanyCode.Name = "lblAOTCompanyCode"
    Me.lblAOTCompanyCode.Size = New System.Drawing.Size(228, 24)
    Me.lblAOTCompanyCode.TabIndex = 108
    Me.lblAOTCompanyCode.Text = "AOT Company Code :"
    '
    'lblComputerName
    '
    Me.lblComputerName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblComputerName.ForeColor = System.Drawing.Color.Navy
    Me.lblComputerName.Location = New System.Drawing.Point(16, 134)
    Me.lblComputerName.Name = "lblComputerName"
    Me.lblComputerName.Size = New System.Drawing.Size(228, 24)
    Me.lblComputerName.TabIndex = 109
    Me.lblComputerName.Text = "Computer Name :"
    '
    'txtAOTShopCode
    '
    Me.txtAOTShopCode.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
    Me.txtAOTShopCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.txtAOTShopCode.Location = New System.Drawing.Point(250, 205)
    Me.txtAOTShopCode.MaxLength = 100
    Me.txtAOTShopCode.Name = "txtAOTShopCode"
    Me.txtAOTShopCode.Size = New System.Drawing.Size(330, 30)
    Me.txtAOTShopCode.TabIndex = 3
    '
    'lblAOTShopCode
    '
    Me.lblAOTShopCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
    Me.lblAOTShopCode.ForeColor = System.Drawing.Color.Navy
    Me.lblAOTShopCode.Location = New System.Drawing.Point(16, 208)
    Me.lblAOTShopCode.Name = "lblAOTShopCode"
    Me.lblAOTShopCode.Size = New System.Drawing.Size(228, 24)
    Me.lblAOTShopCode.TabIndex = 111
    Me.lblAOTShopCode.Text = "AOT Shop Code :"
    '
    'txtAOTPOSID
    '
    Me.txtAOTPOSID.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
    Me.txtAOTPOSID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.txtAOTPOSID.Location = New System.Drawing.Point(250, 276)
    Me.txtAOTPOSID.MaxLength = 100
    Me.txtAOTPOSID.Name = "txtAOTPOSID"
    Me.txtAOTPOSID.Size = New System.Drawing.Size(330, 30)
    Me.txtAOTPOSID.TabIndex = 5
    '
    'lblAOTPOSID
    '
    Me.lblAOTPOSID.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
    Me.lblAOTPOSID.ForeColor = System.Drawing.Color.Navy
    Me.lblAOTPOSID.Location = New System.Drawing.Point(16, 279)
    Me.lblAOTPOSID.Name = "lblAOTPOSID"
    Me.lblAOTPOSID.Size = New System.Drawing.Size(228, 24)
    Me.lblAOTPOSID.TabIndex = 113
    Me.lblAOTPOSID.Text = "AOT POS ID :"
    '
    'txtAOTPOSName
    '
    Me.txtAOTPOSName.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
    Me.txtAOTPOSName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.txtAOTPOSName.Location = New System.Drawing.Point(250, 313)
    Me.txtAOTPOSName.MaxLength = 100
    Me.txtAOTPOSName.Name = "txtAOTPOSName"
    Me.txtAOTPOSName.Size = New System.Drawing.Size(330, 30)
    Me.txtAOTPOSName.TabIndex = 6
    '
    'lblAOTPOSName
    '
    Me.lblAOTPOSName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
    Me.lblAOTPOSName.ForeColor = System.Drawing.Color.Navy
    Me.lblAOTPOSName.Location = New System.Drawing.Point(16, 316)
    Me.lblAOTPOSName.Name = "lblAOTPOSName"
    Me.lblAOTPOSName.Size = New System.Drawing.Size(228, 24)
    Me.lblAOTPOSName.TabIndex = 115
    Me.lblAOTPOSName.Text = "AOT POS Name :"
    '
    'txtComputerName
    '
    Me.txtComputerName.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
    Me.txtComputerName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.txtComputerName.Location = New System.Drawing.Point(250, 128)
    Me.txtComputerName.MaxLength = 1000
    Me.txtComputerName.Name = "txtComputerName"
    Me.txtComputerName.ReadOnly = True
    Me.txtComputerName.Size = New System.Drawing.Size(330, 30)
    Me.txtComputerName.TabIndex = 1
    '
    'txtAOTPOSIPAddress
    '
    Me.txtAOTPOSIPAddress.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
    Me.txtAOTPOSIPAddress.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.txtAOTPOSIPAddress.Location = New System.Drawing.Point(250, 350)
    Me.txtAOTPOSIPAddress.MaxLength = 100
    Me.txtAOTPOSIPAddress.Name = "txtAOTPOSIPAddress"
    Me.txtAOTPOSIPAddress.Size = New System.Drawing.Size(330, 30)
    Me.txtAOTPOSIPAddress.TabIndex = 7
    '
    'lblAOTPOSIPAddress
    '
    Me.lblAOTPOSIPAddress.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
    Me.lblAOTPOSIPAddress.ForeColor = System.Drawing.Color.Navy
    Me.lblAOTPOSIPAddress.Location = New System.Drawing.Point(16, 353)
    Me.lblAOTPOSIPAddress.Name = "lblAOTPOSIPAddress"
    Me.lblAOTPOSIPAddress.Size = New System.Drawing.Size(228, 24)
    Me.lblAOTPOSIPAddress.TabIndex = 118
    Me.lblAOTPOSIPAddress.Text = "AOT POS IP Address :"
    '
    'nudNumberMonthForKeepLog
    '
    Me.nudNumberMonthForKeepLog.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
    Me.nudNumberMonthForKeepLog.Location = New System.Drawing.Point(290, 432)
    Me.nudNumberMonthForKeepLog.Name = "nudNumberMonthForKeepLog"
    Me.nudNumberMonthForKeepLog.Size = New System.Drawing.Size(58, 33)
    Me.nudNumberMonthForKeepLog.TabIndex = 9
    Me.nudNumberMonthForKeepLog.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'lblNumberMonthForKeepLog
    '
    Me.lblNumberMonthForKeepLog.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblNumberMonthForKeepLog.ForeColor = System.Drawing.Color.Navy
    Me.lblNumberMonthForKeepLog.Location = New System.Drawing.Point(9, 436)
    Me.lblNumberMonthForKeepLog.Name = "lblNumberMonthForKeepLog"
    Me.lblNumberMonthForKeepLog.Size = New System.Drawing.Size(275, 24)
    Me.lblNumberMonthForKeepLog.TabIndex = 120
    Me.lblNumberMonthForKeepLog.Text = "Number Month To Keep Log :"
    '
    'chkSendStockOnlyReceipt
    '
    Me.chkSendStockOnlyReceipt.AutoSize = True
    Me.chkSendStockOnlyReceipt.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
    Me.chkSendStockOnlyReceipt.ForeColor = System.Drawing.Color.Navy
    Me.chkSendStockOnlyReceipt.Location = New System.Drawing.Point(374, 437)
    Me.chkSendStockOnlyReceipt.Name = "chkSendStockOnlyReceipt"
    Me.chkSendStockOnlyReceipt.Size = New System.Drawing.Size(206, 22)
    Me.chkSendStockOnlyReceipt.TabIndex = 12
    Me.chkSendStockOnlyReceipt.Text = "Send StockOnly Receipt"
    Me.chkSendStockOnlyReceipt.UseVisualStyleBackColor = True
    '
    'txtAOTPOSMACAddress
    '
    Me.txtAOTPOSMACAddress.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
    Me.txtAOTPOSMACAddress.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.txtAOTPOSMACAddress.Location = New System.Drawing.Point(250, 386)
    Me.txtAOTPOSMACAddress.MaxLength = 100
    Me.txtAOTPOSMACAddress.Name = "txtAOTPOSMACAddress"
    Me.txtAOTPOSMACAddress.Size = New System.Drawing.Size(330, 30)
    Me.txtAOTPOSMACAddress.TabIndex = 8
    '
    'lblAOTPOSMACAddress
    '
    Me.lblAOTPOSMACAddress.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
    Me.lblAOTPOSMACAddress.ForeColor = System.Drawing.Color.Navy
    Me.lblAOTPOSMACAddress.Location = New System.Drawing.Point(16, 389)
    Me.lblAOTPOSMACAddress.Name = "lblAOTPOSMACAddress"
    Me.lblAOTPOSMACAddress.Size = New System.Drawing.Size(228, 24)
    Me.lblAOTPOSMACAddress.TabIndex = 123
    Me.lblAOTPOSMACAddress.Text = "AOT POS MAC Address :"
    '
    'txtRCServerURL
    '
    Me.txtRCServerURL.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
    Me.txtRCServerURL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.txtRCServerURL.Location = New System.Drawing.Point(250, 241)
    Me.txtRCServerURL.MaxLength = 100
    Me.txtRCServerURL.Name = "txtRCServerURL"
    Me.txtRCServerURL.Size = New System.Drawing.Size(330, 30)
    Me.txtRCServerURL.TabIndex = 4
    '
    'lblRCServerURL
    '
    Me.lblRCServerURL.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
    Me.lblRCServerURL.ForeColor = System.Drawing.Color.Navy
    Me.lblRCServerURL.Location = New System.Drawing.Point(16, 244)
    Me.lblRCServerURL.Name = "lblRCServerURL"
    Me.lblRCServerURL.Size = New System.Drawing.Size(228, 24)
    Me.lblRCServerURL.TabIndex = 125
    Me.lblRCServerURL.Text = "RC Server URL :"
    '
    'frmAOTShopAndComputerSetting
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(9, 23)
    Me.BackColor = System.Drawing.Color.Lavender
    Me.ClientSize = New System.Drawing.Size(614, 552)
    Me.Controls.Add(Me.txtRCServerURL)
    Me.Controls.Add(Me.lblRCServerURL)
    Me.Controls.Add(Me.txtAOTPOSMACAddress)
    Me.Controls.Add(Me.lblAOTPOSMACAddress)
    Me.Controls.Add(Me.chkSendStockOnlyReceipt)
    Me.Controls.Add(Me.lblNumberMonthForKeepLog)
    Me.Controls.Add(Me.nudNumberMonthForKeepLog)
    Me.Controls.Add(Me.txtAOTPOSIPAddress)
    Me.Controls.Add(Me.lblAOTPOSIPAddress)
    Me.Controls.Add(Me.txtComputerName)
    Me.Controls.Add(Me.txtAOTPOSName)
    Me.Controls.Add(Me.lblAOTPOSName)
    Me.Controls.Add(Me.txtAOTPOSID)
    Me.Controls.Add(Me.lblAOTPOSID)
    Me.Controls.Add(Me.txtAOTShopCode)
    Me.Controls.Add(Me.lblAOTShopCode)
    Me.Controls.Add(Me.lblComputerName)
    Me.Controls.Add(Me.txtAOTCompanyCode)
    Me.Controls.Add(Me.lblAOTCompanyCode)
    Me.Controls.Add(Me.cmdCancel)
    Me.Controls.Add(Me.cmdSubmit)
    Me.Controls.Add(Me.txtShopName)
    Me.Controls.Add(Me.lblShopName)
    Me.Controls.Add(Me.pnlHeader)
    Me.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmAOTShopAndComputerSetting"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "AOT Shop/ Computer Config"
    Me.pnlHeader.ResumeLayout(False)
    Me.pnlHeader.PerformLayout()
    CType(Me.nudNumberMonthForKeepLog, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
End Class
