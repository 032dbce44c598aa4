''' <summary>
''' Dialog that loads the export settings for the current shop and computer from the POS database,
''' lets the user edit them, and saves them. The constructor stores the shared ClassGlobalVariable,
''' whose database utility and connection every query and save uses, and sets the label texts. Load
''' fills the fields with defaults and then overwrites them with any stored values. OK writes the
''' shop row and then the computer row, and closes only if both succeed. The caller reads
''' ClickCancel after the dialog closes to learn whether anything was saved.
''' </summary>
Friend Class frmAOTShopAndComputerSetting
  Private _clickCancel As Boolean
  ReadOnly Property ClickCancel() As Boolean
    Get
      Return _clickCancel
    End Get
  End Property

  Private clsVariable As ClassGlobalVariable

  Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Me.BackColor = Color.Lavender
    clsVariable = clsGlobalVariable

    'set text in control
    SetTextInControl()

  End Sub

  Private Sub frmAOTShopAndComputerSetting_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
    ' Start as cancelled so that closing the window any way other than a successful OK reports
    ' cancel to the caller.
    _clickCancel = True
    InitialShopAndComputerSetting()
    txtAOTCompanyCode.Select()

  End Sub

  Private Sub InitialShopAndComputerSetting()
    ' One table variable is reused, first for the shop query and then for the computer query.
    Dim dtbShopAndComputerInfo As DataTable

    'Get shop info
    txtShopName.Text = FrontUtil.clsUtilData.POSShopProperty("ProductLevelCode") & " - " & FrontUtil.clsUtilData.POSShopProperty("ProductLevelName")
    txtComputerName.Text = FrontUtil.clsUtilData.POSComputerProperty("ComputerName")

    'Get shop config
    txtAOTCompanyCode.Text = ""
    txtAOTShopCode.Text = ""
    txtRCServerURL.Text = ""
    ' These defaults (6 months, box checked) stay in place when no shop row is stored yet.
    nudNumberMonthForKeepLog.Value = 6
    chkSendStockOnlyReceipt.Checked = True
    dtbShopAndComputerInfo = ExportToAOTSQL.GetExportToShopConfig(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSShopID)
    If dtbShopAndComputerInfo.Rows.Count > 0 Then
      ' Nulls are replaced with "" in the fetched row so that the string assignments below receive
      ' text rather than DBNull.
      If IsDBNull(dtbShopAndComputerInfo.Rows(0)("CompanyCode")) Then dtbShopAndComputerInfo.Rows(0)("CompanyCode") = ""
      If IsDBNull(dtbShopAndComputerInfo.Rows(0)("ShopCode")) Then dtbShopAndComputerInfo.Rows(0)("ShopCode") = ""
      If IsDBNull(dtbShopAndComputerInfo.Rows(0)("RCServerURL")) Then dtbShopAndComputerInfo.Rows(0)("RCServerURL") = ""
      txtAOTCompanyCode.Text = dtbShopAndComputerInfo.Rows(0)("CompanyCode")
      txtAOTShopCode.Text = dtbShopAndComputerInfo.Rows(0)("ShopCode")
      txtRCServerURL.Text = dtbShopAndComputerInfo.Rows(0)("RCServerURL")
      ' The stored month count must lie within the control's Minimum..Maximum range, because
      ' NumericUpDown rejects a value outside it.
      nudNumberMonthForKeepLog.Value = CType(dtbShopAndComputerInfo.Rows(0)("KeepSendLogMonth"), Decimal)
      ' Any value other than 1 clears the box.
      If dtbShopAndComputerInfo.Rows(0)("SendStockOnlyReceipt") = 1 Then
        chkSendStockOnlyReceipt.Checked = True
      Else
        chkSendStockOnlyReceipt.Checked = False
      End If
    End If

    'Get computer config
    txtAOTPOSID.Text = ""
    txtAOTPOSName.Text = ""
    txtAOTPOSIPAddress.Text = ""
    txtAOTPOSMACAddress.Text = ""
    ' The computer config is looked up by the computer ID, not the shop ID, and only its first row
    ' is used.
    dtbShopAndComputerInfo = ExportToAOTSQL.GetExportToComputerConfig(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID)
    If dtbShopAndComputerInfo.Rows.Count > 0 Then
      If IsDBNull(dtbShopAndComputerInfo.Rows(0)("POSID")) Then dtbShopAndComputerInfo.Rows(0)("POSID") = ""
      If IsDBNull(dtbShopAndComputerInfo.Rows(0)("POSName")) Then dtbShopAndComputerInfo.Rows(0)("POSName") = ""
      If IsDBNull(dtbShopAndComputerInfo.Rows(0)("POSIPAddress")) Then dtbShopAndComputerInfo.Rows(0)("POSIPAddress") = ""
      If IsDBNull(dtbShopAndComputerInfo.Rows(0)("MACAddress")) Then dtbShopAndComputerInfo.Rows(0)("MACAddress") = ""
      txtAOTPOSID.Text = dtbShopAndComputerInfo.Rows(0)("POSID")
      txtAOTPOSName.Text = dtbShopAndComputerInfo.Rows(0)("POSName")
      txtAOTPOSIPAddress.Text = dtbShopAndComputerInfo.Rows(0)("POSIPAddress")
      txtAOTPOSMACAddress.Text = dtbShopAndComputerInfo.Rows(0)("MACAddress")
    End If

  End Sub

  Private Sub cmdSubmit_Click(sender As Object, e As EventArgs) Handles cmdSubmit.Click
    Dim strErrorLocation As String
    ' Holds the check box as a number, for example 1 when checked and 0 when cleared, which
    ' matches the test Load uses.
    Dim intSendStockOnlyReceipt As Integer
    Dim strCurrentDate As String

    If (chkSendStockOnlyReceipt.Checked) Then
      intSendStockOnlyReceipt = 1
    Else
      intSendStockOnlyReceipt = 0
    End If
    strErrorLocation = ""
    ' Both writes use the same timestamp, taken from the database server rather than the local
    ' clock and formatted for MySQL.
    strCurrentDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn))
    Try
      ' strErrorLocation names the step in progress, so the message shows which write failed. The
      ' shop write runs first, so a failure in the computer write leaves the shop write already
      ' done.
      strErrorLocation = "Update AOT Shop Config."
      ExportToAOTSQL.AddOrUpdateAOTShopConfig(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSShopID, Trim(txtAOTCompanyCode.Text), Trim(txtAOTShopCode.Text), Trim(txtRCServerURL.Text), _
                                              intSendStockOnlyReceipt, CType(nudNumberMonthForKeepLog.Value, Int32), FrontUtil.clsUtilData.POSStaffData.iStaffID, strCurrentDate)
      strErrorLocation = "Update AOT Computer Config."
      ExportToAOTSQL.AddOrUpdateAOTComputerConfig(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSComputerID, Trim(txtAOTPOSID.Text), Trim(txtAOTPOSName.Text), Trim(txtAOTPOSIPAddress.Text), Trim(txtAOTPOSMACAddress.Text), _
                                                  FrontUtil.clsUtilData.POSStaffData.iStaffID, strCurrentDate)
    Catch ex As Exception
      ' On failure the step name and the full exception text are shown. The dialog stays open and
      ' ClickCancel stays True.
      strErrorLocation &= " : " & ex.ToString
      POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(strErrorLocation, "Error during on update data.", MessageBoxIcon.Exclamation)
      Exit Sub
    End Try

    ' This is reached only after both writes succeed, and it is the only place ClickCancel becomes
    ' False.
    _clickCancel = False
    Me.Close()

  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

    _clickCancel = True
    Me.Close()

  End Sub

  Private Sub SetTextInControl()
    lblShopName.Text = "Shop Name :"
    lblComputerName.Text = "Computer Name :"
    lblAOTCompanyCode.Text = "AOT Company Code :"
    lblAOTShopCode.Text = "AOT Shop Code :"
    lblRCServerURL.Text = "RC Server URL :"
    lblAOTPOSID.Text = "AOT POS ID :"
    lblAOTPOSName.Text = "AOT POS Name :"
    lblAOTPOSIPAddress.Text = "AOT POS IP Address :"
    lblAOTPOSMACAddress.Text = "AOT POS MAC Address :"
    lblNumberMonthForKeepLog.Text = "Number Month To Keep Log :"
    lblHeader.Text = "AOT Shop/ Computer Config"
    cmdSubmit.Text = "Ok"
    cmdCancel.Text = "Cancel"
    Me.Text = "AOT Shop/ Computer Config"

  End Sub
End Class
