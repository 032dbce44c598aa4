<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTELRETROMappingPaymentSetting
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPayType = New System.Windows.Forms.Label
        Me.lblHeader = New System.Windows.Forms.Label
        Me.cmdCancel = New MyXPButton.MyXPButton
        Me.cmdSubmit = New MyXPButton.MyXPButton
        Me.txtPayType = New System.Windows.Forms.TextBox
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.txtTELRETROPaymentCode = New System.Windows.Forms.TextBox
        Me.lblTELRETROPaymentCode = New System.Windows.Forms.Label
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPayType
        '
        Me.lblPayType.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayType.ForeColor = System.Drawing.Color.Navy
        Me.lblPayType.Location = New System.Drawing.Point(15, 100)
        Me.lblPayType.Name = "lblPayType"
        Me.lblPayType.Size = New System.Drawing.Size(228, 24)
        Me.lblPayType.TabIndex = 11
        Me.lblPayType.Text = "Pay Type :"
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(12, 9)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(248, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "TELRETRO Mapping Pay Type"
        '
        'cmdCancel
        '
        Me.cmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdCancel.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdCancel.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.cmdCancel.ForeColor = System.Drawing.Color.Navy
        Me.cmdCancel.Location = New System.Drawing.Point(345, 203)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(144, 48)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSubmit
        '
        Me.cmdSubmit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdSubmit.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdSubmit.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdSubmit.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdSubmit.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdSubmit.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.cmdSubmit.ForeColor = System.Drawing.Color.Navy
        Me.cmdSubmit.Location = New System.Drawing.Point(126, 203)
        Me.cmdSubmit.Name = "cmdSubmit"
        Me.cmdSubmit.Size = New System.Drawing.Size(144, 48)
        Me.cmdSubmit.TabIndex = 4
        Me.cmdSubmit.Text = "Ok"
        Me.cmdSubmit.UseVisualStyleBackColor = True
        '
        'txtPayType
        '
        Me.txtPayType.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtPayType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtPayType.Location = New System.Drawing.Point(249, 94)
        Me.txtPayType.MaxLength = 1000
        Me.txtPayType.Name = "txtPayType"
        Me.txtPayType.ReadOnly = True
        Me.txtPayType.Size = New System.Drawing.Size(330, 30)
        Me.txtPayType.TabIndex = 0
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
        Me.pnlHeader.TabIndex = 106
        Me.pnlHeader.TextAntialias = True
        '
        'txtTELRETROPaymentCode
        '
        Me.txtTELRETROPaymentCode.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtTELRETROPaymentCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTELRETROPaymentCode.Location = New System.Drawing.Point(249, 139)
        Me.txtTELRETROPaymentCode.MaxLength = 5
        Me.txtTELRETROPaymentCode.Name = "txtTELRETROPaymentCode"
        Me.txtTELRETROPaymentCode.Size = New System.Drawing.Size(134, 30)
        Me.txtTELRETROPaymentCode.TabIndex = 2
        '
        'lblTELRETROPaymentCode
        '
        Me.lblTELRETROPaymentCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTELRETROPaymentCode.ForeColor = System.Drawing.Color.Navy
        Me.lblTELRETROPaymentCode.Location = New System.Drawing.Point(15, 142)
        Me.lblTELRETROPaymentCode.Name = "lblTELRETROPaymentCode"
        Me.lblTELRETROPaymentCode.Size = New System.Drawing.Size(228, 24)
        Me.lblTELRETROPaymentCode.TabIndex = 108
        Me.lblTELRETROPaymentCode.Text = "TELRETRO Payment Code :"
        '
        'frmTELRETROMappingPaymentSetting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 23)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(614, 270)
        Me.Controls.Add(Me.txtTELRETROPaymentCode)
        Me.Controls.Add(Me.lblTELRETROPaymentCode)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSubmit)
        Me.Controls.Add(Me.txtPayType)
        Me.Controls.Add(Me.lblPayType)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTELRETROMappingPaymentSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TELRETRO Mapping Pay Type"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPayType As System.Windows.Forms.Label
    Friend WithEvents txtPayType As System.Windows.Forms.TextBox
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As MyXPButton.MyXPButton
    Friend WithEvents cmdSubmit As MyXPButton.MyXPButton
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents txtTELRETROPaymentCode As System.Windows.Forms.TextBox
    Friend WithEvents lblTELRETROPaymentCode As System.Windows.Forms.Label
End Class
