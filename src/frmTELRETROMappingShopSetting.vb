''' <summary>
''' Links the current POS shop to its TELRETRO company code, shop code and shop name.
''' </summary>
Friend Class frmTELRETROMappingShopSetting

    ''' <summary>
    ''' Shared settings object that supplies the POS database utility and connection for every read
    ''' and write here; both child mapping forms receive this same instance.
    ''' </summary>
    Dim clsVariable As ClassGlobalVariable

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.BackColor = Color.Lavender
        ' Stored after InitializeComponent so the Load and button handlers can reach the database
        ' through it, which means the form must be built with a non-null instance.
        clsVariable = clsGlobalVariable
    End Sub

    Private Sub frmTELRETROMappingShopSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Fills the fields first so the focus set afterwards lands on an already populated company
        ' code box.
        InitialMappingShop()
        txtTELRETROCompanyCode.Select()
    End Sub

    Private Sub InitialMappingShop()
        ' Read-only label built as "code - name" from the shop's product level properties, for
        ' example "S01 - Central".
        txtShopName.Text = FrontUtil.clsUtilData.POSShopProperty("ProductLevelCode") & " - " & FrontUtil.clsUtilData.POSShopProperty("ProductLevelName")
        Dim dtMappingShop As DataTable = ExportDataToRBSCSQL.GetMappingShop(clsVariable.POSDBUtil, _
                                                                            clsVariable.POSConn, _
                                                                            FrontUtil.clsUtilData.POSShopID)
        ' No mapping row means the shop has not been linked yet, so all three fields start blank.
        If dtMappingShop.Rows.Count = 0 Then
            txtTELRETROCompanyCode.Text = ""
            txtTELRETROShopCode.Text = ""
            txtTELRETROShopName.Text = ""

        Else
            ' Null columns are replaced with empty strings in the row because converting DBNull to
            ' a String for the Text assignments would throw; only the first row is read, even if
            ' more are returned.
            If IsDBNull(dtMappingShop.Rows(0).Item("CompanyCode")) = True Then
                dtMappingShop.Rows(0).Item("CompanyCode") = ""
            End If
            If IsDBNull(dtMappingShop.Rows(0).Item("ShopCode")) = True Then
                dtMappingShop.Rows(0).Item("ShopCode") = ""
            End If
            If IsDBNull(dtMappingShop.Rows(0).Item("ShopName")) = True Then
                dtMappingShop.Rows(0).Item("ShopName") = ""
            End If
            txtTELRETROCompanyCode.Text = dtMappingShop.Rows(0).Item("CompanyCode")
            txtTELRETROShopCode.Text = dtMappingShop.Rows(0).Item("ShopCode")
            txtTELRETROShopName.Text = dtMappingShop.Rows(0).Item("ShopName")

        End If
        txtTELRETROCompanyCode.Select()

    End Sub

    Private Sub cmdUpdateMappingShop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateMappingShop.Click
        ' Saves against the current shop ID with leading and trailing spaces trimmed, so blank
        ' boxes are sent as empty strings.
        Call ExportDataToRBSCSQL.UpdateMappingShopData(clsVariable.POSDBUtil, _
                                                       clsVariable.POSConn, _
                                                       FrontUtil.clsUtilData.POSShopID, _
                                                       Trim(txtTELRETROCompanyCode.Text), _
                                                       Trim(txtTELRETROShopCode.Text), _
                                                       Trim(txtTELRETROShopName.Text))
        POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog("Update ข้อมูลเรียบร้อย", "Update Data Success", MessageBoxIcon.Information)

    End Sub

    Private Sub xcmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    Private Sub xcmdMappingProductGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdMappingProductGroup.Click
        ' Opens modally with the same settings object; Dispose is called explicitly because a form
        ' shown with ShowDialog is not disposed when it closes.
        Dim frmListMappingProductGroup As New frmTELRETROListMappingProductGroup(clsVariable)
        frmListMappingProductGroup.ShowDialog()
        frmListMappingProductGroup.Dispose()
    End Sub

    Private Sub xcmdMappingPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdMappingPayment.Click

        ' Same modal open-then-dispose pattern, here for the payment mapping list.
        Dim frmMappingPayment As New frmTELRETROListMappingPayment(clsVariable)
        frmMappingPayment.ShowDialog()
        frmMappingPayment.Dispose()

    End Sub

End Class
