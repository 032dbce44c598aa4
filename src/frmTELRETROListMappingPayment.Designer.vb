<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTELRETROListMappingPayment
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
        Me.xptDisplayMappingPayment = New XPTable.Models.Table()
        Me.cmlMappingPayment = New XPTable.Models.ColumnModel()
        Me.txtColNo = New XPTable.Models.TextColumn()
        Me.txtColPayType = New XPTable.Models.TextColumn()
        Me.txtColTELRETROPaymentCode = New XPTable.Models.TextColumn()
        Me.cmdColUpdateMappingPayment = New XPTable.Models.ButtonColumn()
        Me.tmlMappingPayment = New XPTable.Models.TableModel()
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel()
        Me.cmdCancel = New MyXPButton.MyXPButton()
        Me.lblHeader = New System.Windows.Forms.Label()
        CType(Me.xptDisplayMappingPayment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'xptDisplayMappingPayment
        '
        Me.xptDisplayMappingPayment.ColumnModel = Me.cmlMappingPayment
        Me.xptDisplayMappingPayment.EditStartAction = XPTable.Editors.EditStartAction.CustomKey
        Me.xptDisplayMappingPayment.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xptDisplayMappingPayment.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.xptDisplayMappingPayment.GridLines = XPTable.Models.GridLines.Both
        Me.xptDisplayMappingPayment.HeaderFont = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xptDisplayMappingPayment.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.xptDisplayMappingPayment.Location = New System.Drawing.Point(18, 73)
        Me.xptDisplayMappingPayment.Name = "xptDisplayMappingPayment"
        Me.xptDisplayMappingPayment.NoItemsText = ""
        Me.xptDisplayMappingPayment.Size = New System.Drawing.Size(632, 439)
        Me.xptDisplayMappingPayment.TabIndex = 4
        Me.xptDisplayMappingPayment.TableModel = Me.tmlMappingPayment
        Me.xptDisplayMappingPayment.Text = "Shop Ext Data"
        '
        'cmlMappingPayment
        '
        Me.cmlMappingPayment.Columns.AddRange(New XPTable.Models.Column() {Me.txtColNo, Me.txtColPayType, Me.txtColTELRETROPaymentCode, Me.cmdColUpdateMappingPayment})
        Me.cmlMappingPayment.HeaderHeight = 25
        '
        'txtColNo
        '
        Me.txtColNo.Editable = False
        Me.txtColNo.Width = 20
        '
        'txtColPayType
        '
        Me.txtColPayType.Editable = False
        Me.txtColPayType.Text = "Pay Type"
        Me.txtColPayType.Width = 350
        '
        'txtColTELRETROPaymentCode
        '
        Me.txtColTELRETROPaymentCode.Alignment = XPTable.Models.ColumnAlignment.Center
        Me.txtColTELRETROPaymentCode.Editable = False
        Me.txtColTELRETROPaymentCode.Text = "TELRETRO Code"
        Me.txtColTELRETROPaymentCode.Width = 120
        '
        'cmdColUpdateMappingPayment
        '
        Me.cmdColUpdateMappingPayment.Text = ""
        Me.cmdColUpdateMappingPayment.Width = 80
        '
        'tmlMappingPayment
        '
        Me.tmlMappingPayment.RowHeight = 25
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
        Me.pnlHeader.Controls.Add(Me.cmdCancel)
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
        Me.pnlHeader.Size = New System.Drawing.Size(669, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.Rounded
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.TextAntialias = True
        '
        'cmdCancel
        '
        Me.cmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdCancel.BtnStyle = MyXPButton.emunType.XPStyle.OliveGreen
        Me.cmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdCancel.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.Color.Maroon
        Me.cmdCancel.Location = New System.Drawing.Point(537, 12)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(118, 43)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Close"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(28, 17)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(183, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "PayType Mapping"
        '
        'frmTELRETROListMappingPayment
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 19)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(669, 526)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.xptDisplayMappingPayment)
        Me.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTELRETROListMappingPayment"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PayType Mapping"
        CType(Me.xptDisplayMappingPayment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents xptDisplayMappingPayment As XPTable.Models.Table
    Friend WithEvents cmlMappingPayment As XPTable.Models.ColumnModel
    Friend WithEvents txtColNo As XPTable.Models.TextColumn
    Friend WithEvents txtColTELRETROPaymentCode As XPTable.Models.TextColumn
    Friend WithEvents txtColPayType As XPTable.Models.TextColumn
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents cmdColUpdateMappingPayment As XPTable.Models.ButtonColumn
    Friend WithEvents cmdCancel As MyXPButton.MyXPButton
    Friend WithEvents tmlMappingPayment As XPTable.Models.TableModel
End Class
