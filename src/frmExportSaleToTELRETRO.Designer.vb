<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportSaleToTELRETRO
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents fbdExportSale As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents dtpExportEndSaleDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEndDate As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportSaleToTELRETRO))
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.xcmdSetConfig = New MyXPButton.MyXPButton
        Me.lblHeader = New System.Windows.Forms.Label
        Me.xcmdExportData = New MyXPButton.MyXPButton
        Me.xcmdCancel = New MyXPButton.MyXPButton
        Me.dtpExportStartSaleDate = New System.Windows.Forms.DateTimePicker
        Me.fbdExportSale = New System.Windows.Forms.FolderBrowserDialog
        Me.dtpExportEndSaleDate = New System.Windows.Forms.DateTimePicker
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStartDate
        '
        Me.lblStartDate.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDate.ForeColor = System.Drawing.Color.Navy
        Me.lblStartDate.Location = New System.Drawing.Point(75, 113)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(130, 24)
        Me.lblStartDate.TabIndex = 80
        Me.lblStartDate.Text = "วันที่เริ่มต้น"
        '
        'pnlHeader
        '
        Me.pnlHeader.Border = True
        Me.pnlHeader.BorderColor = System.Drawing.Color.Gray
        Me.pnlHeader.BorderWidth = 1
        Me.pnlHeader.Caption = False
        Me.pnlHeader.CaptionBeginColor = System.Drawing.Color.Red
        Me.pnlHeader.CaptionEndColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.pnlHeader.CaptionGradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.CaptionHeight = 24
        Me.pnlHeader.CaptionText = "Panel"
        Me.pnlHeader.CaptionTextAlignment = System.Drawing.StringAlignment.Near
        Me.pnlHeader.CaptionTextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnlHeader.Controls.Add(Me.xcmdSetConfig)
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
        Me.pnlHeader.Size = New System.Drawing.Size(584, 67)
        Me.pnlHeader.Style = CType(1, ExtendedDotNET.Controls.BorderStyle)
        Me.pnlHeader.TabIndex = 3
        Me.pnlHeader.TextAntialias = True
        '
        'xcmdSetConfig
        '
        Me.xcmdSetConfig.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSetConfig.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSetConfig.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdSetConfig.BtnStyle = CType(0, MyXPButton.emunType.XPStyle)
        Me.xcmdSetConfig.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSetConfig.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xcmdSetConfig.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSetConfig.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSetConfig.Location = New System.Drawing.Point(427, 10)
        Me.xcmdSetConfig.Name = "xcmdSetConfig"
        Me.xcmdSetConfig.Size = New System.Drawing.Size(131, 47)
        Me.xcmdSetConfig.TabIndex = 83
        Me.xcmdSetConfig.Text = "Set Config"
        Me.xcmdSetConfig.UseVisualStyleBackColor = False
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(17, 13)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(362, 38)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "Export ข้อมูลขายเป็น Text File - TELRETRO"
        '
        'xcmdExportData
        '
        Me.xcmdExportData.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdExportData.BackColor = System.Drawing.Color.Transparent
        Me.xcmdExportData.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdExportData.BtnStyle = CType(0, MyXPButton.emunType.XPStyle)
        Me.xcmdExportData.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdExportData.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xcmdExportData.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdExportData.ForeColor = System.Drawing.Color.Navy
        Me.xcmdExportData.Image = CType(resources.GetObject("xcmdExportData.Image"), System.Drawing.Image)
        Me.xcmdExportData.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdExportData.Location = New System.Drawing.Point(104, 274)
        Me.xcmdExportData.Name = "xcmdExportData"
        Me.xcmdExportData.Size = New System.Drawing.Size(157, 54)
        Me.xcmdExportData.TabIndex = 1
        Me.xcmdExportData.Text = "OK"
        Me.xcmdExportData.UseVisualStyleBackColor = False
        '
        'xcmdCancel
        '
        Me.xcmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.xcmdCancel.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdCancel.BtnStyle = CType(2, MyXPButton.emunType.XPStyle)
        Me.xcmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdCancel.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.xcmdCancel.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdCancel.ForeColor = System.Drawing.Color.Maroon
        Me.xcmdCancel.Image = CType(resources.GetObject("xcmdCancel.Image"), System.Drawing.Image)
        Me.xcmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdCancel.Location = New System.Drawing.Point(323, 274)
        Me.xcmdCancel.Name = "xcmdCancel"
        Me.xcmdCancel.Size = New System.Drawing.Size(157, 54)
        Me.xcmdCancel.TabIndex = 2
        Me.xcmdCancel.Text = "Cancel"
        Me.xcmdCancel.UseVisualStyleBackColor = False
        '
        'dtpExportStartSaleDate
        '
        Me.dtpExportStartSaleDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.dtpExportStartSaleDate.CalendarTitleForeColor = System.Drawing.Color.Navy
        Me.dtpExportStartSaleDate.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpExportStartSaleDate.Location = New System.Drawing.Point(211, 109)
        Me.dtpExportStartSaleDate.Name = "dtpExportStartSaleDate"
        Me.dtpExportStartSaleDate.Size = New System.Drawing.Size(298, 33)
        Me.dtpExportStartSaleDate.TabIndex = 0
        '
        'dtpExportEndSaleDate
        '
        Me.dtpExportEndSaleDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.dtpExportEndSaleDate.CalendarTitleForeColor = System.Drawing.Color.Navy
        Me.dtpExportEndSaleDate.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpExportEndSaleDate.Location = New System.Drawing.Point(211, 181)
        Me.dtpExportEndSaleDate.Name = "dtpExportEndSaleDate"
        Me.dtpExportEndSaleDate.Size = New System.Drawing.Size(298, 33)
        Me.dtpExportEndSaleDate.TabIndex = 81
        '
        'lblEndDate
        '
        Me.lblEndDate.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.ForeColor = System.Drawing.Color.Navy
        Me.lblEndDate.Location = New System.Drawing.Point(75, 185)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(130, 24)
        Me.lblEndDate.TabIndex = 82
        Me.lblEndDate.Text = "วันที่สิ้นสุด"
        '
        'frmExportSaleToTELRETRO
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(584, 373)
        Me.Controls.Add(Me.dtpExportEndSaleDate)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.dtpExportStartSaleDate)
        Me.Controls.Add(Me.xcmdExportData)
        Me.Controls.Add(Me.xcmdCancel)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.lblStartDate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportSaleToTELRETRO"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export ข้อมูลขายเป็น Text File"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents xcmdExportData As MyXPButton.MyXPButton
    Friend WithEvents xcmdCancel As MyXPButton.MyXPButton
    Friend WithEvents dtpExportStartSaleDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents xcmdSetConfig As MyXPButton.MyXPButton
End Class
