' Lists the shop's POS payment types beside their mapped TELRETRO payment codes and lets the user
' edit each mapping. On load, the pay type IDs are joined into a comma list and passed to
' ExportDataToRBSCSQL.ListAllMappingPayType. Each returned row becomes a grid row, so
' dtPaymentData and the grid share the same row order. A clicked row's index therefore picks the
' matching DataTable row, and an edit writes the new code back to both.
Imports FrontUtil

Friend Class frmTELRETROListMappingPayment
    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Column 0 holds an empty leading cell, so the payment name starts at column 1.
    ''' </summary>
    Private Const POSITION_PAYMENTNAME As Integer = 1
    Private Const POSITION_RBSCPAYMENTCODE As Integer = 2
    Private Const POSITION_EDITMAPPING As Integer = 3

    Private dtPaymentData As DataTable

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.BackColor = Color.Lavender

        clsVariable = clsGlobalVariable
    End Sub

    Private Sub frmTELRETROListMappingPayment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        RefreshPaymentMappingData()
    End Sub

    Private Sub RefreshPaymentMappingData()

        'Cleat table mapping
        Me.xptDisplayMappingPayment.TableModel.Rows.Clear()

        'Create select command to query payment of shop
        Dim strSelectPayTypeShop As String = ""

        ' Pay type IDs 3 and 7 give "3, 7, ", which is trimmed to "3, 7" below.
        For i As Integer = 0 To clsUtilData.dtPOSPayType.Rows.Count - 1
            strSelectPayTypeShop = strSelectPayTypeShop & clsUtilData.dtPOSPayType.Rows(i).Item("PayTypeID") & ", "
        Next

        If strSelectPayTypeShop <> "" Then
            strSelectPayTypeShop = Mid(strSelectPayTypeShop, 1, Len(strSelectPayTypeShop) - 2)
        Else
            ' With no pay types, "-1" is passed so the list is never empty.
            strSelectPayTypeShop = "-1"
        End If

        dtPaymentData = ExportDataToRBSCSQL.ListAllMappingPayType(clsVariable.POSDBUtil, clsVariable.POSConn, strSelectPayTypeShop)

        'Fix error null DisplayName data
        For i As Integer = 0 To dtPaymentData.Rows.Count - 1
            ' Nulls are replaced with "" so the label join, the String parameter below and the
            ' edit dialog all receive text.
            If IsDBNull(dtPaymentData.Rows(i).Item("DisplayName")) = True Then
                dtPaymentData.Rows(i).Item("DisplayName") = ""
            End If
            If IsDBNull(dtPaymentData.Rows(i).Item("TELRETROPaymentCode")) = True Then
                dtPaymentData.Rows(i).Item("TELRETROPaymentCode") = ""
            End If

            'Insert data into listview
            strSelectPayTypeShop = dtPaymentData.Rows(i).Item("TypeID") & " - " & dtPaymentData.Rows(i).Item("DisplayName")
            ' The list variable is reused here as the row label, so TypeID 3 with DisplayName Cash
            ' gives "3 - Cash".
            InsertDataIntoTableListview(strSelectPayTypeShop, dtPaymentData.Rows(i).Item("TELRETROPaymentCode"))
        Next

    End Sub

    ''' <summary>
    ''' Cells must be added in the order set by the POSITION constants, because edits address them
    ''' by those indexes.
    ''' </summary>
    Private Sub InsertDataIntoTableListview(ByVal paymentName As String, ByVal telretroPaymentCode As String)
        'Create row
        Dim xptRow As New XPTable.Models.Row

        'Add test to row
        xptRow.Cells.Add(New XPTable.Models.Cell(""))
        xptRow.Cells.Add(New XPTable.Models.Cell(paymentName))
        xptRow.Cells.Add(New XPTable.Models.Cell(telretroPaymentCode))

        'Add button into last column
        xptRow.Cells.Add(New XPTable.Models.Cell("Edit"))

        'Then add it to table
        xptDisplayMappingPayment.TableModel.Rows.Add(xptRow)
    End Sub


    Private Sub EditMappingPaymentData(ByVal editIndex As Integer)
        'Create frmEditPaymentMapping
        Dim clsEditPayment As New frmTELRETROMappingPaymentSetting(clsVariable, dtPaymentData.Rows(editIndex).Item("TypeID"), _
                                                                           dtPaymentData.Rows(editIndex).Item("DisplayName"), _
                                                                           dtPaymentData.Rows(editIndex).Item("TELRETROPaymentCode"))
        ' ShowDialog blocks until the dialog closes. On cancel, neither the table nor the grid
        ' changes.
        clsEditPayment.ShowDialog()
        If clsEditPayment.ClickCancel = True Then
            clsEditPayment.Dispose()
            Exit Sub
        End If

        'Update data for edit
        dtPaymentData.Rows(editIndex).Item("TELRETROPaymentCode") = clsEditPayment.TELRETROPaymentCode

        'Update text of table
        Me.xptDisplayMappingPayment.TableModel.Rows(editIndex).Cells(POSITION_RBSCPAYMENTCODE).Text = clsEditPayment.TELRETROPaymentCode
        clsEditPayment.Dispose()

    End Sub

    Private Sub xptDisplayMappingPayment_CellButtonClicked(ByVal sender As Object, ByVal e As XPTable.Events.CellButtonEventArgs) Handles xptDisplayMappingPayment.CellButtonClicked
        'Check for raise event
        Select Case e.Column
            ' Only clicks in the Edit column open the dialog. The row index maps to dtPaymentData
            ' while the grid rows stay in load order.
            Case POSITION_EDITMAPPING
                EditMappingPaymentData(e.Cell.Row.Index)
            Case Else
                Exit Sub
        End Select
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
