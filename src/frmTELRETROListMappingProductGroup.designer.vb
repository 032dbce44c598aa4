Imports System.Windows.Forms
Imports POSAuthorizeAndMessageModule

Partial Class frmTELRETROListMappingProductGroup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents xptDisplayMappingProductGroup As XPTable.Models.Table
    Friend WithEvents cmlMappingProductGroup As XPTable.Models.ColumnModel
    Friend WithEvents txtColNo As XPTable.Models.TextColumn
    Friend WithEvents txtColTELRETROProductGroupCode As XPTable.Models.TextColumn
    Friend WithEvents txtColProductGroup As XPTable.Models.TextColumn
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents cmdColUpdateMappingProductGroup As XPTable.Models.ButtonColumn
    Friend WithEvents cmdCancel As MyXPButton.MyXPButton
    Friend WithEvents txtVATRBSCCode As System.Windows.Forms.TextBox
    Friend WithEvents lblVATRBSCCode As System.Windows.Forms.Label
    Friend WithEvents cmdUpdatVATSCRBSCCode As MyXPButton.MyXPButton
    Friend WithEvents txtServiceChargeTELRETROCode As System.Windows.Forms.TextBox
    Friend WithEvents lblServiceChargeTELRETROCode As System.Windows.Forms.Label
    Friend WithEvents tmlMappingProductGroup As XPTable.Models.TableModel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.xptDisplayMappingProductGroup = New XPTable.Models.Table
        Me.cmlMappingProductGroup = New XPTable.Models.ColumnModel
        Me.txtColNo = New XPTable.Models.TextColumn
        Me.txtColProductGroup = New XPTable.Models.TextColumn
        Me.txtColTELRETROProductGroupCode = New XPTable.Models.TextColumn
        Me.cmdColUpdateMappingProductGroup = New XPTable.Models.ButtonColumn
        Me.tmlMappingProductGroup = New XPTable.Models.TableModel
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.cmdCancel = New MyXPButton.MyXPButton
        Me.lblHeader = New System.Windows.Forms.Label
        Me.txtVATRBSCCode = New System.Windows.Forms.TextBox
        Me.lblVATRBSCCode = New System.Windows.Forms.Label
        Me.cmdUpdatVATSCRBSCCode = New MyXPButton.MyXPButton
        Me.txtServiceChargeTELRETROCode = New System.Windows.Forms.TextBox
        Me.lblServiceChargeTELRETROCode = New System.Windows.Forms.Label
        CType(Me.xptDisplayMappingProductGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'xptDisplayMappingProductGroup
        '
        Me.xptDisplayMappingProductGroup.ColumnModel = Me.cmlMappingProductGroup
        Me.xptDisplayMappingProductGroup.EditStartAction = XPTable.Editors.EditStartAction.CustomKey
        Me.xptDisplayMappingProductGroup.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xptDisplayMappingProductGroup.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.xptDisplayMappingProductGroup.GridLines = XPTable.Models.GridLines.Both
        Me.xptDisplayMappingProductGroup.HeaderFont = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xptDisplayMappingProductGroup.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.xptDisplayMappingProductGroup.Location = New System.Drawing.Point(16, 78)
        Me.xptDisplayMappingProductGroup.Name = "xptDisplayMappingProductGroup"
        Me.xptDisplayMappingProductGroup.NoItemsText = ""
        Me.xptDisplayMappingProductGroup.Size = New System.Drawing.Size(747, 405)
        Me.xptDisplayMappingProductGroup.TabIndex = 1
        Me.xptDisplayMappingProductGroup.TableModel = Me.tmlMappingProductGroup
        Me.xptDisplayMappingProductGroup.Text = "Shop Ext Data"
        '
        'cmlMappingProductGroup
        '
        Me.cmlMappingProductGroup.Columns.AddRange(New XPTable.Models.Column() {Me.txtColNo, Me.txtColProductGroup, Me.txtColTELRETROProductGroupCode, Me.cmdColUpdateMappingProductGroup})
        Me.cmlMappingProductGroup.HeaderHeight = 25
        '
        'txtColNo
        '
        Me.txtColNo.Editable = False
        Me.txtColNo.Width = 20
        '
        'txtColProductGroup
        '
        Me.txtColProductGroup.Editable = False
        Me.txtColProductGroup.Text = "Product Group"
        Me.txtColProductGroup.Width = 450
        '
        'txtColTELRETROProductGroupCode
        '
        Me.txtColTELRETROProductGroupCode.Alignment = XPTable.Models.ColumnAlignment.Center
        Me.txtColTELRETROProductGroupCode.Editable = False
        Me.txtColTELRETROProductGroupCode.Text = "TELRETRO Code"
        Me.txtColTELRETROProductGroupCode.Width = 125
        '
        'cmdColUpdateMappingProductGroup
        '
        Me.cmdColUpdateMappingProductGroup.Text = ""
        Me.cmdColUpdateMappingProductGroup.Width = 80
        '
        'tmlMappingProductGroup
        '
        Me.tmlMappingProductGroup.RowHeight = 25
        '
        'pnlHeader
        '
        Me.pnlHeader.Border = True
        Me.pnlHeader.BorderColor = System.Drawing.Color.Gray
        Me.pnlHeader.BorderWidth = 1
        Me.pnlHeader.Caption = False
        Me.pnlHeader.CaptionBeginColor = System.Drawing.Color.FromArgb(255, 225, 155)
        Me.pnlHeader.CaptionEndColor = System.Drawing.Color.FromArgb(255, 165, 78)
        Me.pnlHeader.CaptionGradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.CaptionHeight = 24
        Me.pnlHeader.CaptionText = "Panel"
        Me.pnlHeader.CaptionTextAlignment = System.Drawing.StringAlignment.Near
        Me.pnlHeader.CaptionTextColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.pnlHeader.Controls.Add(Me.cmdCancel)
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.pnlHeader.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.GradientEnd = System.Drawing.Color.FromArgb(175, 210, 255)
        Me.pnlHeader.GradientStart = System.Drawing.Color.FromArgb(227, 239, 255)
        Me.pnlHeader.IconVisible = False
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PanelIcon = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(778, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.Flat
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.TextAntialias = True
        '
        'cmdCancel
        '
        Me.cmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdCancel.BtnStyle = MyXPButton.emunType.XPStyle.OliveGreen
        Me.cmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdCancel.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.Color.Maroon
        Me.cmdCancel.Location = New System.Drawing.Point(634, 15)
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
        Me.lblHeader.Size = New System.Drawing.Size(238, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "Product Group Mapping"
        '
        'txtVATRBSCCode
        '
        Me.txtVATRBSCCode.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtVATRBSCCode.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtVATRBSCCode.Location = New System.Drawing.Point(272, 500)
        Me.txtVATRBSCCode.MaxLength = 5
        Me.txtVATRBSCCode.Name = "txtVATRBSCCode"
        Me.txtVATRBSCCode.Size = New System.Drawing.Size(164, 30)
        Me.txtVATRBSCCode.TabIndex = 2
        '
        'lblVATRBSCCode
        '
        Me.lblVATRBSCCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblVATRBSCCode.ForeColor = System.Drawing.Color.Navy
        Me.lblVATRBSCCode.Location = New System.Drawing.Point(38, 503)
        Me.lblVATRBSCCode.Name = "lblVATRBSCCode"
        Me.lblVATRBSCCode.Size = New System.Drawing.Size(228, 24)
        Me.lblVATRBSCCode.TabIndex = 111
        Me.lblVATRBSCCode.Text = "VAT TELRETRO Group Code :"
        '
        'cmdUpdatVATSCRBSCCode
        '
        Me.cmdUpdatVATSCRBSCCode.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdUpdatVATSCRBSCCode.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdUpdatVATSCRBSCCode.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdUpdatVATSCRBSCCode.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdUpdatVATSCRBSCCode.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdUpdatVATSCRBSCCode.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.cmdUpdatVATSCRBSCCode.ForeColor = System.Drawing.Color.Navy
        Me.cmdUpdatVATSCRBSCCode.Location = New System.Drawing.Point(460, 528)
        Me.cmdUpdatVATSCRBSCCode.Name = "cmdUpdatVATSCRBSCCode"
        Me.cmdUpdatVATSCRBSCCode.Size = New System.Drawing.Size(144, 48)
        Me.cmdUpdatVATSCRBSCCode.TabIndex = 4
        Me.cmdUpdatVATSCRBSCCode.Text = "Update"
        Me.cmdUpdatVATSCRBSCCode.UseVisualStyleBackColor = True
        '
        'txtServiceChargeTELRETROCode
        '
        Me.txtServiceChargeTELRETROCode.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtServiceChargeTELRETROCode.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtServiceChargeTELRETROCode.Location = New System.Drawing.Point(272, 546)
        Me.txtServiceChargeTELRETROCode.MaxLength = 5
        Me.txtServiceChargeTELRETROCode.Name = "txtServiceChargeTELRETROCode"
        Me.txtServiceChargeTELRETROCode.Size = New System.Drawing.Size(164, 30)
        Me.txtServiceChargeTELRETROCode.TabIndex = 3
        '
        'lblServiceChargeTELRETROCode
        '
        Me.lblServiceChargeTELRETROCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblServiceChargeTELRETROCode.ForeColor = System.Drawing.Color.Navy
        Me.lblServiceChargeTELRETROCode.Location = New System.Drawing.Point(38, 549)
        Me.lblServiceChargeTELRETROCode.Name = "lblServiceChargeTELRETROCode"
        Me.lblServiceChargeTELRETROCode.Size = New System.Drawing.Size(228, 24)
        Me.lblServiceChargeTELRETROCode.TabIndex = 113
        Me.lblServiceChargeTELRETROCode.Text = "Service Charge TELRETRO Group Code :"
        '
        'frmTELRETROListMappingProductGroup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 19)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(778, 588)
        Me.Controls.Add(Me.txtServiceChargeTELRETROCode)
        Me.Controls.Add(Me.lblServiceChargeTELRETROCode)
        Me.Controls.Add(Me.txtVATRBSCCode)
        Me.Controls.Add(Me.lblVATRBSCCode)
        Me.Controls.Add(Me.cmdUpdatVATSCRBSCCode)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.xptDisplayMappingProductGroup)
        Me.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTELRETROListMappingProductGroup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Product Group Mapping"
        CType(Me.xptDisplayMappingProductGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
