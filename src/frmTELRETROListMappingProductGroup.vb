''' <summary>
''' Shows each product group with its TELRETRO code in a grid, plus the separate VAT and service
''' charge codes, loaded from the POS database on form load. RefreshProductGroupMappingData fills
''' dtProductGroupData and the grid in the same order, so a grid row index also indexes the table. A
''' click on the Edit button opens a settings dialog for that row and copies the accepted code back
''' into both. The Update button writes only the VAT and service charge codes.
''' </summary>
Friend Class frmTELRETROListMappingProductGroup

    ''' <summary>
    ''' Supplies the POSDBUtil and POSConn used by every database call on this form.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' These positions follow the designer's column order: No, Product Group, TELRETRO Code, Edit
    ''' button.
    ''' </summary>
    Private Const POSITION_GROUPNAME As Integer = 1
    Private Const POSITION_RBSCCODE As Integer = 2
    Private Const POSITION_EDITMAPPING As Integer = 3

    ''' <summary>
    ''' Row i here matches grid row i, since both are filled in one loop, and
    ''' EditMappingProductGroupData relies on that index match.
    ''' </summary>
    Private dtProductGroupData As DataTable

    Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.BackColor = Color.Lavender

        clsVariable = clsGlobalVariable
    End Sub

    Private Sub frmListMappingProductGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        RefreshProductGroupMappingData()

    End Sub

    Private Sub RefreshProductGroupMappingData()
        ' The grid is emptied before reloading so that repeated refreshes do not pile up duplicate
        ' rows.
        Me.xptDisplayMappingProductGroup.TableModel.Rows.Clear()
        dtProductGroupData = ExportDataToRBSCSQL.ListAllMappingProductGroup(clsVariable.POSDBUtil, clsVariable.POSConn)

        Dim i As Integer
        For i = 0 To dtProductGroupData.Rows.Count - 1
            ' A null code becomes "" so it can be passed as a String to the grid and later to the
            ' settings dialog.
            If IsDBNull(dtProductGroupData.Rows(i)("TELRETROProductGroupCode")) Then
                dtProductGroupData.Rows(i)("TELRETROProductGroupCode") = ""
            End If
            ' For example, code "A01" and name "Drinks" give the label "A01 - Drinks".
            Dim groupName As String = dtProductGroupData.Rows(i)("ProductGroupCode") & " - " & dtProductGroupData.Rows(i)("ProductGroupName")
            InsertDataIntoTableListview(groupName, dtProductGroupData.Rows(i)("TELRETROProductGroupCode"))
        Next

        Dim dtVATAndServiceChargeMapping As DataTable = ExportDataToRBSCSQL.GetMappingProductGroupForVATServiceCharge(clsVariable.POSDBUtil, clsVariable.POSConn)
        ' Both boxes are blanked first, so a missing row shows an empty code.
        txtVATRBSCCode.Text = ""
        txtServiceChargeTELRETROCode.Text = ""
        For i = 0 To dtVATAndServiceChargeMapping.Rows.Count - 1
            If IsDBNull(dtVATAndServiceChargeMapping.Rows(i)("TELRETROProductGroupCode")) Then
                dtVATAndServiceChargeMapping.Rows(i)("TELRETROProductGroupCode") = ""
            End If

            ' The ID is kept as Object, so the comparisons below are late-bound against the VAT
            ' and service charge constants; a row matching neither is ignored.
            Dim productGroupID As Object = dtVATAndServiceChargeMapping.Rows(i)("ProductGroupID")
            ' The VAT and service charge codes are kept under the same keys the Update button saves
            ' with.
            If productGroupID = ExportSaleToTELRETRO.RBSCPRODUCTGROUPID_VAT Then
                txtVATRBSCCode.Text = dtVATAndServiceChargeMapping.Rows(i)("TELRETROProductGroupCode")
            ElseIf productGroupID = ExportSaleToTELRETRO.RBSCPRODUCTGROUPID_SERVICECHARGE Then
                txtServiceChargeTELRETROCode.Text = dtVATAndServiceChargeMapping.Rows(i)("TELRETROProductGroupCode")
            End If

        Next

    End Sub

    Private Sub InsertDataIntoTableListview(ByVal groupName As String, ByVal telretroProductGroupCode As String)

        Dim xpRow As New XPTable.Models.Row
        ' The first cell stays blank, filling the No column.
        xpRow.Cells.Add(New XPTable.Models.Cell(""))
        xpRow.Cells.Add(New XPTable.Models.Cell(groupName))
        xpRow.Cells.Add(New XPTable.Models.Cell(telretroProductGroupCode))
        ' This cell sits at POSITION_EDITMAPPING, which is the column the click handler checks.
        xpRow.Cells.Add(New XPTable.Models.Cell("Edit"))
        xptDisplayMappingProductGroup.TableModel.Rows.Add(xpRow)

    End Sub

    Private Sub EditMappingProductGroupData(ByVal editIndex As Integer)
        Dim clsEditMappingProductGroup As frmTELRETROMappingProductGroupSetting
        clsEditMappingProductGroup = New frmTELRETROMappingProductGroupSetting(clsVariable, dtProductGroupData.Rows(editIndex)("ProductGroupID"), dtProductGroupData.Rows(editIndex)("ProductGroupCode"), _
                                                                        dtProductGroupData.Rows(editIndex)("ProductGroupName"), dtProductGroupData.Rows(editIndex)("TELRETROProductGroupCode"))
        clsEditMappingProductGroup.ShowDialog()

        ' On cancel, the table and grid are left as they were.
        If clsEditMappingProductGroup.ClickCancel = True Then
            clsEditMappingProductGroup.Dispose()
            Exit Sub
        End If

        ' Both the cached row and the visible cell are updated, so the list stays current without
        ' a reload and a later edit of the same row starts from the new code.
        dtProductGroupData.Rows(editIndex)("TELRETROProductGroupCode") = clsEditMappingProductGroup.TELRETROProductGroupCode
        xptDisplayMappingProductGroup.TableModel.Rows(editIndex).Cells(POSITION_RBSCCODE).Text = clsEditMappingProductGroup.TELRETROProductGroupCode
        clsEditMappingProductGroup.Dispose()

    End Sub

    Private Sub xptDisplayMappingProductGroup_CellButtonClicked(ByVal sender As Object, ByVal e As XPTable.Events.CellButtonEventArgs) Handles xptDisplayMappingProductGroup.CellButtonClicked
        ' Button clicks in any other column are ignored.
        If e.Column = POSITION_EDITMAPPING Then
            Call EditMappingProductGroupData(e.Cell.Row.Index)
        Else
            Exit Sub
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdUpdatVATSCRBSCCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdatVATSCRBSCCode.Click

        ' Both codes are trimmed and saved on every click, even if only one of them was changed.
        ExportDataToRBSCSQL.UpdateMappingProductGroup(clsVariable.POSDBUtil, clsVariable.POSConn, ExportSaleToTELRETRO.RBSCPRODUCTGROUPID_VAT, Trim(txtVATRBSCCode.Text))
        ExportDataToRBSCSQL.UpdateMappingProductGroup(clsVariable.POSDBUtil, clsVariable.POSConn, ExportSaleToTELRETRO.RBSCPRODUCTGROUPID_SERVICECHARGE, Trim(txtServiceChargeTELRETROCode.Text))

        POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog("Update ข้อมูลเรียบร้อย", "Update Data Success", MessageBoxIcon.Information)

    End Sub
End Class
