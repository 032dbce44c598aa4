<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTELRETROMappingProductGroupSetting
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
        Me.lblProductGroupCode = New System.Windows.Forms.Label()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.cmdCancel = New MyXPButton.MyXPButton()
        Me.cmdSubmit = New MyXPButton.MyXPButton()
        Me.lblProductGroupName = New System.Windows.Forms.Label()
        Me.txtProductGroupCode = New System.Windows.Forms.TextBox()
        Me.txtProductGroupName = New System.Windows.Forms.TextBox()
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel()
        Me.txtTELRETROProductGroupCode = New System.Windows.Forms.TextBox()
        Me.lblTELRETROProductGroupCode = New System.Windows.Forms.Label()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblProductGroupCode
        '
        Me.lblProductGroupCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductGroupCode.ForeColor = System.Drawing.Color.Navy
        Me.lblProductGroupCode.Location = New System.Drawing.Point(15, 100)
        Me.lblProductGroupCode.Name = "lblProductGroupCode"
        Me.lblProductGroupCode.Size = New System.Drawing.Size(228, 24)
        Me.lblProductGroupCode.TabIndex = 11
        Me.lblProductGroupCode.Text = "Product Group Code :"
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(12, 9)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(303, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "TELRETRO Mapping Product Group "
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
        Me.cmdCancel.Location = New System.Drawing.Point(345, 259)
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
        Me.cmdSubmit.Location = New System.Drawing.Point(126, 259)
        Me.cmdSubmit.Name = "cmdSubmit"
        Me.cmdSubmit.Size = New System.Drawing.Size(144, 48)
        Me.cmdSubmit.TabIndex = 4
        Me.cmdSubmit.Text = "Ok"
        Me.cmdSubmit.UseVisualStyleBackColor = True
        '
        'lblProductGroupName
        '
        Me.lblProductGroupName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductGroupName.ForeColor = System.Drawing.Color.Navy
        Me.lblProductGroupName.Location = New System.Drawing.Point(15, 146)
        Me.lblProductGroupName.Name = "lblProductGroupName"
        Me.lblProductGroupName.Size = New System.Drawing.Size(228, 24)
        Me.lblProductGroupName.TabIndex = 105
        Me.lblProductGroupName.Text = "Product Group Name :"
        '
        'txtProductGroupCode
        '
        Me.txtProductGroupCode.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtProductGroupCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtProductGroupCode.Location = New System.Drawing.Point(249, 94)
        Me.txtProductGroupCode.MaxLength = 1000
        Me.txtProductGroupCode.Name = "txtProductGroupCode"
        Me.txtProductGroupCode.ReadOnly = True
        Me.txtProductGroupCode.Size = New System.Drawing.Size(330, 30)
        Me.txtProductGroupCode.TabIndex = 0
        '
        'txtProductGroupName
        '
        Me.txtProductGroupName.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtProductGroupName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtProductGroupName.Location = New System.Drawing.Point(249, 140)
        Me.txtProductGroupName.MaxLength = 1000
        Me.txtProductGroupName.Name = "txtProductGroupName"
        Me.txtProductGroupName.ReadOnly = True
        Me.txtProductGroupName.Size = New System.Drawing.Size(330, 30)
        Me.txtProductGroupName.TabIndex = 1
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
        'txtTELRETROProductGroupCode
        '
        Me.txtTELRETROProductGroupCode.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtTELRETROProductGroupCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTELRETROProductGroupCode.Location = New System.Drawing.Point(249, 183)
        Me.txtTELRETROProductGroupCode.MaxLength = 5
        Me.txtTELRETROProductGroupCode.Name = "txtTELRETROProductGroupCode"
        Me.txtTELRETROProductGroupCode.Size = New System.Drawing.Size(164, 30)
        Me.txtTELRETROProductGroupCode.TabIndex = 2
        '
        'lblTELRETROProductGroupCode
        '
        Me.lblTELRETROProductGroupCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTELRETROProductGroupCode.ForeColor = System.Drawing.Color.Navy
        Me.lblTELRETROProductGroupCode.Location = New System.Drawing.Point(15, 186)
        Me.lblTELRETROProductGroupCode.Name = "lblTELRETROProductGroupCode"
        Me.lblTELRETROProductGroupCode.Size = New System.Drawing.Size(228, 24)
        Me.lblTELRETROProductGroupCode.TabIndex = 108
        Me.lblTELRETROProductGroupCode.Text = "TELRETRO Group Code :"
        '
        'frmTELRETROMappingProductGroupSetting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 23)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(614, 326)
        Me.Controls.Add(Me.txtTELRETROProductGroupCode)
        Me.Controls.Add(Me.lblTELRETROProductGroupCode)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSubmit)
        Me.Controls.Add(Me.txtProductGroupName)
        Me.Controls.Add(Me.txtProductGroupCode)
        Me.Controls.Add(Me.lblProductGroupName)
        Me.Controls.Add(Me.lblProductGroupCode)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTELRETROMappingProductGroupSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TELRETRO Mapping Product Group "
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblProductGroupCode As System.Windows.Forms.Label
    Friend WithEvents lblProductGroupName As System.Windows.Forms.Label
    Friend WithEvents txtProductGroupCode As System.Windows.Forms.TextBox
    Friend WithEvents txtProductGroupName As System.Windows.Forms.TextBox
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As MyXPButton.MyXPButton
    Friend WithEvents cmdSubmit As MyXPButton.MyXPButton
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents txtTELRETROProductGroupCode As System.Windows.Forms.TextBox
    Friend WithEvents lblTELRETROProductGroupCode As System.Windows.Forms.Label
End Class
