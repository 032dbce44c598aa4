' Connects point-of-sale transactions to an external RC agent. It builds the agent from per-shop
' and per-computer configuration rows, reports login and logout, requests an RC code for a closed
' or voided transaction, and later confirms that code. Each call to the agent follows one pattern:
' read the database server's current time, write a line to the export log file, call the agent,
' store the agent's full response with a send-type constant in the send-data log table, log the
' result again, and compare the status with RESULT_AOT_SUCCESS. InitialAOTRCAgent has to run
' first, because every send method uses clsVariable.AOT_RCAgent. RequestRCCode stores the code it
' receives for each transaction and status, and ConfirmRCCode reads that code back, so a confirm
' is only sent after a request has succeeded.
Imports POSDBSQLFront


Imports pRoMiSeUtil.pRoMiSeUtil

Imports RCAgentNameSpace
Imports FrontUtil
Imports POSAuthorizeAndMessageModule
Imports POSDBSQLFront.POSUtilSQL
Imports POSCalculateDataForExport.POSCalculateDataForExport
Module ExportSaleAOT
    ''' <summary>
    ''' Status strings returned by the agent. Only an exact match with RESULT_AOT_SUCCESS counts as
    ''' success; any other status value, this one or anything else, takes the failure branch in
    ''' every send method.
    ''' </summary>
    Friend Const RESULT_AOT_SUCCESS As String = "1"
    Friend Const RESULT_AOT_FAILED As String = "0"

    ''' <summary>
    ''' Send-type codes stored with each row of the send-data log, so that login, RC request, RC
    ''' confirm and logout rows can be told apart in the one table.
    ''' </summary>
    Friend Const AOT_SENDTYPE_LOGIN As Integer = 1
    Friend Const AOT_SENDTYPE_REQUESTRC As Integer = 2
    Friend Const AOT_SENDTYPE_CONFIRMRC As Integer = 3
    Friend Const AOT_SENDTYPE_LOGOUT As Integer = 4

    ''' <summary>
    ''' Appends a line to a log file whose name ends with this computer's ID, so each terminal
    ''' writes to its own file. Returns whatever the shared export writer reports; callers here
    ''' ignore that value.
    ''' </summary>
    Friend Function WriteTextToExportAOTLogFile(ByVal strData As String) As Boolean
        Return ExportDataUtilModule.WriteTextToExportLogFile("LogForExportToAOT", "SendDataLog_AOT_Com" & POSComputerID, strData)
    End Function

    ''' <summary>
    ''' Checks the config, and if it is incomplete shows the settings dialog once and checks again.
    ''' Returns False, with a message box and a log line, when the config is still incomplete or the
    ''' dialog was cancelled. On success it builds a new RCAgent from row 0 of each config table and
    ''' stores it in clsVariable, replacing any agent built earlier.
    ''' </summary>
    Public Function InitialAOTRCAgent(ByVal clsVariable As ClassGlobalVariable) As Boolean
        Dim result As Boolean
        Dim rcConfig As New RCConfig

        Dim dtShopConfig As New DataTable
        Dim dtComputerConfig As New DataTable
        ' The check fills both tables ByRef, so the rows read further down always come from the
        ' most recent check, including the second check after the dialog.
        result = CheckValidForShopAndComputerConfig(clsVariable, dtShopConfig, dtComputerConfig)
        If result = False Then
            Dim frmAOTSetting As New frmAOTShopAndComputerSetting(clsVariable)

            frmAOTSetting.ShowDialog()

            ' Cancel skips the second check. Otherwise both tables are loaded again from the
            ' database rather than reused, so values saved through the dialog are the ones the
            ' agent gets.
            If frmAOTSetting.ClickCancel = True Then
                result = False
            Else
                result = CheckValidForShopAndComputerConfig(clsVariable, dtShopConfig, dtComputerConfig)
            End If
        End If
        Dim MessageText As String

        If result = False Then
            ' Both the message and the caption are looked up through the language function, with
            ' the literal text as the default.
            MessageText = FrontUtil.POSLanguageFunction.GetLanguageText(1, 1, "ไม่พบการตั้งค่าการร้านหรือเครื่องกับระบบ AOT กรุณาตั้งค่าก่อน")
            MessageDialog(MessageText, FrontUtil.POSLanguageFunction.GetLanguageText(1, 2, "ผิดพลาด"), System.Windows.Forms.MessageBoxIcon.Exclamation)
            WriteTextToExportAOTLogFile("Initial RCAgent Failed. Invalid Config Setting.")

            Return False
        Else
            rcConfig.companyCode = dtShopConfig.Rows(0)("CompanyCode")
            rcConfig.shopCode = dtShopConfig.Rows(0)("ShopCode")
            ' RCServerURL is not part of the validity check, so a DBNull is replaced by an empty
            ' string before the assignment. An empty URL still lets the agent be built.
            If IsDBNull(dtShopConfig.Rows(0)("RCServerURL")) Then
                dtShopConfig.Rows(0)("RCServerURL") = ""
            End If
            rcConfig.rcServerUrl = dtShopConfig.Rows(0)("RCServerURL")
            rcConfig.posId = dtComputerConfig.Rows(0)("POSID")
            rcConfig.posName = dtComputerConfig.Rows(0)("POSName")
            rcConfig.posIPAddress = dtComputerConfig.Rows(0)("POSIPAddress")

            ' The agent's error message and register status after construction are only logged,
            ' not checked. A True result means only that the config was complete.
            clsVariable.AOT_RCAgent = New RCAgent(rcConfig)

            MessageText = "Finish Initial RCAgent"

            MessageText &= " : POSErrorMessage = " & clsVariable.AOT_RCAgent._posErrorMessage
            MessageText &= " : POSRegisterStatus = " & clsVariable.AOT_RCAgent._posRegisterStatus

            WriteTextToExportAOTLogFile(MessageText)

            Return True
        End If
    End Function

    ''' <summary>
    ''' Loads both config tables and returns False if either table has no rows or any required text
    ''' column is DBNull or empty. It does not stop at the first failure, so both tables are always
    ''' loaded and returned to the caller. DBNull values in the checked columns are replaced by ""
    ''' in the returned rows, so callers can read those columns as strings without a null check.
    ''' </summary>
    Private Function CheckValidForShopAndComputerConfig(ByVal clsVariable As ClassGlobalVariable, ByRef dtShopConfig As DataTable, ByRef dtComputerConfig As DataTable) As Boolean
        Dim result As Boolean = True

        ' Only row 0 is examined; any further rows returned for the same shop are ignored here and
        ' by every caller.
        dtShopConfig = ExportToAOTSQL.GetExportToShopConfig(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID)
        If dtShopConfig.Rows.Count = 0 Then
            result = False
        Else

            If IsDBNull(dtShopConfig.Rows(0)("CompanyCode")) Then
                dtShopConfig.Rows(0)("CompanyCode") = ""
            End If
            If IsDBNull(dtShopConfig.Rows(0)("ShopCode")) Then
                dtShopConfig.Rows(0)("ShopCode") = ""
            End If

            ' Example: CompanyCode "C1" with ShopCode DBNull gives ShopCode "" after the
            ' replacement above. This test passes, the next one sets result to False, and the
            ' computer table is still loaded.
            If dtShopConfig.Rows(0)("CompanyCode") = "" Then
                result = False
            End If
            If dtShopConfig.Rows(0)("ShopCode") = "" Then
                result = False
            End If
        End If

        ' Computer config is looked up by this terminal's own ID. POSID, POSName and POSIPAddress
        ' must all be non-empty for the check to pass.
        dtComputerConfig = ExportToAOTSQL.GetExportToComputerConfig(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID)
        If dtComputerConfig.Rows.Count = 0 Then
            result = False
        Else

            If IsDBNull(dtComputerConfig.Rows(0)("POSID")) Then
                dtComputerConfig.Rows(0)("POSID") = ""
            End If
            If IsDBNull(dtComputerConfig.Rows(0)("POSName")) Then
                dtComputerConfig.Rows(0)("POSName") = ""
            End If
            If IsDBNull(dtComputerConfig.Rows(0)("POSIPAddress")) Then
                dtComputerConfig.Rows(0)("POSIPAddress") = ""
            End If
            If dtComputerConfig.Rows(0)("POSID") = "" Then
                result = False
            End If
            If dtComputerConfig.Rows(0)("POSName") = "" Then
                result = False
            End If
            If dtComputerConfig.Rows(0)("POSIPAddress") = "" Then
                result = False
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Opens the settings dialog without looking at its result and without rebuilding the agent.
    ''' InitialAOTRCAgent has to run again before changed settings reach clsVariable.AOT_RCAgent.
    ''' </summary>
    Public Sub AOTSetShopAndComputerConfig(ByVal clsVariable As ClassGlobalVariable)
        Dim frmAOT As New frmAOTShopAndComputerSetting(clsVariable)

        frmAOT.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sends login status for the current sale date. The send time comes from the database server
    ''' clock and goes both into the log file and into the send-data log row. Transaction ID,
    ''' computer ID and RC code are stored as 0, 0 and "" because a login belongs to no transaction.
    ''' On success clsVariable.isLogin is set and resultText cleared; on failure resultText carries
    ''' the agent's errorMessage.
    ''' </summary>
    Public Function SendLogInToRCAgent(ByVal clsVariable As ClassGlobalVariable, ByRef resultText As String) As Boolean

        Dim sendDateTime As DateTime = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
        Dim sendDateTimeStr = FormatDateTimeForMySQL(sendDateTime)

        Dim resultOfSendLoginStatus As ReturnOfSendLoginStatus

        Dim messageText As String

        messageText = "Send Login Status to AOT : SaleDate = " & Format(clsUtilData.POSCurrentDate, clsUtilData.StringFormat_Date) & ", SendTime = " & Format(sendDateTime, clsUtilData.StringFormat_DateTime)
        WriteTextToExportAOTLogFile(messageText)

        resultOfSendLoginStatus = clsVariable.AOT_RCAgent.SendLoginStatus(clsUtilData.POSCurrentDate)

        ' The response is stored before its status is checked, so failed attempts are kept in the
        ' table as well as successful ones.
        ExportToAOTSQL.InsertAOTSendDataLog(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, FormatDateForMySQL(clsUtilData.POSCurrentDate), AOT_SENDTYPE_LOGIN _
                                            , resultOfSendLoginStatus.status, resultOfSendLoginStatus.message, resultOfSendLoginStatus.error, resultOfSendLoginStatus.errorMessage _
                                            , resultOfSendLoginStatus.rcServerURL, resultOfSendLoginStatus.rcServerStatus, resultOfSendLoginStatus.posRegisterStatus _
                                            , 0, 0, "", clsUtilData.POSComputerID, sendDateTimeStr)
        messageText = "Result : Status=" & resultOfSendLoginStatus.status _
                                                         & ", Message=" & resultOfSendLoginStatus.message _
                                                         & ", ErrorStatus=" & resultOfSendLoginStatus.error _
                                                         & ", ErrorMessage=" & resultOfSendLoginStatus.errorMessage _
                                                         & ", RCServerStatus=" & resultOfSendLoginStatus.rcServerStatus _
                                                         & ", POSRegisterStatus=" & resultOfSendLoginStatus.posRegisterStatus
        WriteTextToExportAOTLogFile(messageText)

        If resultOfSendLoginStatus.status = RESULT_AOT_SUCCESS Then


            ' isLogin is set only here; nothing in this module sets it back to False, not even a
            ' successful logout.
            clsVariable.isLogin = True
            resultText = ""
            Return True
        Else
            resultText = resultOfSendLoginStatus.errorMessage
            Return False
        End If
    End Function

    ''' <summary>
    ''' Follows the same steps as the login method, with the logout send type. The agent call takes
    ''' no date, and neither result changes any state in clsVariable.
    ''' </summary>
    Public Function SendLogOutToRCAgent(ByVal clsVariable As ClassGlobalVariable, ByRef resultText As String) As Boolean
        Dim sendDateTime As DateTime = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
        Dim sendDateTimeStr = FormatDateTimeForMySQL(sendDateTime)
        Dim resultOfSendLogoutStatus As ReturnOfSendLogoutStatus

        Dim messageText As String

        messageText = "Send LogOut Status to AOT : SaleDate = " & Format(clsUtilData.POSCurrentDate, clsUtilData.StringFormat_Date) & ", SendTime = " & Format(sendDateTime, clsUtilData.StringFormat_DateTime)
        WriteTextToExportAOTLogFile(messageText)
        resultOfSendLogoutStatus = clsVariable.AOT_RCAgent.SendLogoutStatus

        ExportToAOTSQL.InsertAOTSendDataLog(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, FormatDateForMySQL(clsUtilData.POSCurrentDate), AOT_SENDTYPE_LOGOUT _
                                            , resultOfSendLogoutStatus.status, resultOfSendLogoutStatus.message, resultOfSendLogoutStatus.error, resultOfSendLogoutStatus.errorMessage _
                                            , resultOfSendLogoutStatus.rcServerURL, resultOfSendLogoutStatus.rcServerStatus, resultOfSendLogoutStatus.posRegisterStatus _
                                            , 0, 0, "", clsUtilData.POSComputerID, sendDateTimeStr)

        messageText = "Result : Status=" & resultOfSendLogoutStatus.status _
                                                         & ", Message=" & resultOfSendLogoutStatus.message _
                                                         & ", ErrorStatus=" & resultOfSendLogoutStatus.error _
                                                         & ", ErrorMessage=" & resultOfSendLogoutStatus.errorMessage _
                                                         & ", RCServerStatus=" & resultOfSendLogoutStatus.rcServerStatus _
                                                         & ", POSRegisterStatus=" & resultOfSendLogoutStatus.posRegisterStatus
        WriteTextToExportAOTLogFile(messageText)

        If resultOfSendLogoutStatus.status = RESULT_AOT_SUCCESS Then
            resultText = ""
            Return True
        Else
            resultText = resultOfSendLogoutStatus.errorMessage
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns True with an empty code and text, without contacting the agent, when the shop config
    ''' has SendStockOnlyReceipt = 0 and the receipt is stock-only. Otherwise it builds the receipt
    ''' and sends it. On success it records the RC code for this transaction and status and updates
    ''' the stored maximum reference number. A False result means either the receipt could not be
    ''' built or the agent refused, and resultText says which.
    ''' </summary>
    Public Function RequestRCCode(ByVal clsVariable As ClassGlobalVariable, ByVal transID As Integer, ByVal transComID As Integer, ByVal isFrontTable As Boolean _
                                                    , ByVal forTransStatus As Integer, ByVal isStockOnlyReceipt As Boolean, ByVal requestStaffID As Integer _
                                                        , ByVal forVoidReason As String _
                                                            , ByRef resultRCCode As String, ByRef resultText As String) As Boolean
        ' If the shop config has no rows, the stock-only skip cannot apply and the empty table is
        ' passed on, so the receipt gets empty company and shop codes.
        Dim dtShopConfig As DataTable = ExportToAOTSQL.GetExportToShopConfig(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID)
        If dtShopConfig.Rows.Count <> 0 Then
            If dtShopConfig.Rows(0)("SendStockOnlyReceipt") = 0 Then
                If isStockOnlyReceipt = True Then
                    resultRCCode = ""
                    resultText = ""
                    Return True
                End If
            End If
        End If

        ' This one server timestamp becomes the receipt's transactionDatetime, the send time in
        ' the log and the insert time in both tables, so every record for this request carries the
        ' same time.
        Dim insertDateTime As DateTime = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
        Dim insertDateTimeStr = FormatDateTimeForMySQL(insertDateTime)

        Dim messageText As String
        messageText = "Create RCReceiptData : SaleDate = " & Format(clsUtilData.POSCurrentDate, clsUtilData.StringFormat_Date) _
                                                            & ", TransactionID = " & transID _
                                                            & ", ComputerID = " & transComID _
                                                            & ", ForTransactionStatus = " & forTransStatus
        WriteTextToExportAOTLogFile(messageText)

        Dim receiptDataForSend As New Receipt
        '------------------------------------
        'Create RCReceiptData
        '------------------------------------
        If CreateRCReceiptData(clsVariable, transID, transComID, isFrontTable, forTransStatus, dtShopConfig, requestStaffID, forVoidReason, insertDateTime, receiptDataForSend, resultText) = False Then
            ' On a build failure resultRCCode is left as the caller passed it, and nothing is
            ' written to the send-data log.
            messageText = "Create RCReceiptData Failed : " & resultText
            WriteTextToExportAOTLogFile(messageText)
            Return False
        End If

        messageText = "Send RequestRCCode to AOT : SaleDate = " & Format(clsUtilData.POSCurrentDate, clsUtilData.StringFormat_Date) & ", SendTime = " & Format(insertDateTime, clsUtilData.StringFormat_DateTime) _
                        & ", TransactionID = " & transID _
                                                            & ", ComputerID = " & transComID _
                                                            & ", TransactionStatusID = " & forTransStatus _
                            & ", RefNo = " & receiptDataForSend.refNo _
        & ", SubTotal = " & Format(receiptDataForSend.subtotal, clsUtilData.StringFormat_Price) _
        & ", Discount = " & Format(receiptDataForSend.discount, clsUtilData.StringFormat_Price) _
        & ", Total = " & Format(receiptDataForSend.total, clsUtilData.StringFormat_Price) _
        & ", Servicecharge = " & Format(receiptDataForSend.serviceCharge, clsUtilData.StringFormat_Price) _
        & ", VAT = " & Format(receiptDataForSend.vat, clsUtilData.StringFormat_Percent) _
        & ", VATType = " & receiptDataForSend.vatType _
        & ", CashChange = " & Format(receiptDataForSend.change, clsUtilData.StringFormat_Price)

        WriteTextToExportAOTLogFile(messageText)

        Dim returnOfRequestRcCode As ReturnOfRequestRcCode
        returnOfRequestRcCode = clsVariable.AOT_RCAgent.RequestRcCode(receiptDataForSend)


        ' The transaction ID, computer ID and returned rcCode are logged even when the request
        ' failed, so failed requests can be traced to their transaction.
        ExportToAOTSQL.InsertAOTSendDataLog(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, FormatDateForMySQL(clsUtilData.POSCurrentDate), AOT_SENDTYPE_REQUESTRC _
                                            , returnOfRequestRcCode.status, returnOfRequestRcCode.message, returnOfRequestRcCode.error, returnOfRequestRcCode.errorMessage _
                                            , returnOfRequestRcCode.rcServerURL, returnOfRequestRcCode.rcServerStatus, returnOfRequestRcCode.posRegisterStatus _
                                            , transID, transComID, returnOfRequestRcCode.rcCode, clsUtilData.POSComputerID, insertDateTimeStr)

        messageText = "Result : Status=" & returnOfRequestRcCode.status _
                                                     & ", Message=" & returnOfRequestRcCode.message _
                                                     & ", ErrorStatus=" & returnOfRequestRcCode.error _
                                                     & ", ErrorMessage=" & returnOfRequestRcCode.errorMessage _
                                                     & ", RCServerStatus=" & returnOfRequestRcCode.rcServerStatus _
                                                     & ", POSRegisterStatus=" & returnOfRequestRcCode.posRegisterStatus _
                                                        & ", RCCode = " & returnOfRequestRcCode.rcCode
        WriteTextToExportAOTLogFile(messageText)

        If returnOfRequestRcCode.status = RESULT_AOT_SUCCESS Then
            Dim insertDateStr As String
            insertDateStr = FormatDateForMySQL(clsUtilData.POSCurrentDate)

            ' The refNo is stored with the code, and the maximum for this computer and the current
            ' sale date is then set to that same refNo. What the next request receives depends on
            ' how GetAOTMaxRefNoForTransaction derives its value from that stored maximum. CInt
            ' requires refNo to hold a number.
            ExportToAOTSQL.InsertAOTRCForTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, transID, transComID, forTransStatus, returnOfRequestRcCode.rcCode, insertDateStr, CInt(receiptDataForSend.refNo), insertDateTimeStr)

            ExportToAOTSQL.UpdateAOTMaxRefNoForTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID, insertDateStr, CInt(receiptDataForSend.refNo))

            resultRCCode = returnOfRequestRcCode.rcCode

            resultText = ""
            Return True
        Else
            resultRCCode = ""
            resultText = returnOfRequestRcCode.errorMessage
            Return False
        End If
    End Function


    ''' <summary>
    ''' Fills receiptData from database rows for one transaction. receiptData is replaced by a new
    ''' Receipt at the start, so the caller always gets a fresh object, even when building fails
    ''' partway. Any exception is caught and returned as False, with the label of the step that was
    ''' running.
    ''' </summary>
    Public Function CreateRCReceiptData(ByVal clsVariable As ClassGlobalVariable, ByVal transID As Integer, ByVal transComID As Integer, ByVal isFrontTable As Boolean _
                                        , ByVal forTransStatus As Integer, ByVal dtShopConfig As System.Data.DataTable, ByVal requestStaffID As Integer, ByVal voidReason As String _
                                            , ByVal createDateTime As DateTime, ByRef receiptData As Receipt, ByRef resultText As String) As Boolean
        Dim errorLocation As String = ""
        receiptData = New Receipt
        Try
            '-------------------
            ' Get Transaction Information
            '-------------------
            errorLocation = "Get TransactionDetail "
            Dim dtTransactionDetail As DataTable

            ' Export figures for the transaction are recalculated before its rows are read. A
            ' failure here returns before any row is read, and the calculation's own text is
            ' prefixed.
            If CalculateDataForExportForOneTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, transID, transComID, isFrontTable, resultText) = False Then
                resultText = "Error During CalculateData For ExportSale : " & resultText
                Return False
            End If

            ' Only row 0 is used. If no row comes back, the first access to Rows(0) is the
            ' computer config lookup below, so the catch reports "Get CompanyCode/ POSName".
            dtTransactionDetail = ExportToAOTSQL.GetExportTransactionForSaleToAOT(clsVariable.POSDBUtil, clsVariable.POSConn, transID, transComID)

            ' The cashier code defaults to the logged-in staff. When the request comes from a
            ' different staff ID, that staff member's code is looked up, and the logged-in code
            ' stays if the lookup finds nothing.
            Dim loginStaffCode As String = clsUtilData.POSStaffData.szStaffCode
            If clsUtilData.POSStaffData.iStaffID <> requestStaffID Then
                Dim dtStaffDetail As DataTable = POSMemberStaff.GetStaffDetail(clsVariable.POSDBUtil, clsVariable.POSConn, requestStaffID)
                If dtStaffDetail.Rows.Count <> 0 Then
                    loginStaffCode = dtStaffDetail.Rows(0)("StaffCode")
                End If
            End If

            '-------------------------------------
            'Company Code
            '-------------------------------------
            errorLocation = "Get CompanyCode/ POSName"
            If dtShopConfig.Rows.Count > 0 Then
                receiptData.companyCode = dtShopConfig.Rows(0)("CompanyCode")
                receiptData.shopId = dtShopConfig.Rows(0)("ShopCode")
            Else
                receiptData.companyCode = ""
                receiptData.shopId = ""
            End If

            ' POS name and IP address come from the computer that closed the transaction, which
            ' can be a different terminal from this one.
            Dim dtComputerConfig As DataTable = ExportToAOTSQL.GetExportToComputerConfig(clsVariable.POSDBUtil, clsVariable.POSConn, dtTransactionDetail.Rows(0)("CloseComputerID"))
            If dtComputerConfig.Rows.Count <> 0 Then
                receiptData.posName = dtComputerConfig.Rows(0)("POSName")
                receiptData.ipAddress = dtComputerConfig.Rows(0)("POSIPAddress")
                If IsDBNull(dtComputerConfig.Rows(0)("MACAddress")) Then
                    dtComputerConfig.Rows(0)("MACAddress") = ""
                End If
                receiptData.macAddress = dtComputerConfig.Rows(0)("MACAddress")
            Else
                receiptData.posName = ""
                receiptData.ipAddress = ""
                receiptData.macAddress = ""
            End If

            receiptData.transactionDatetime = createDateTime
            receiptData.receiptDate = dtTransactionDetail.Rows(0)("SaleDate")
            ' receiptType is always 1. forTransStatus 2 maps to receiptStatus 1, and every other
            ' status maps to 2.
            receiptData.receiptType = 1
            If forTransStatus = 2 Then
                receiptData.receiptStatus = 1
            Else
                receiptData.receiptStatus = 2
            End If
            ' A DBNull registration number is overwritten with "" in the shared computer property
            ' itself, so later readers of that property see "" too.
            If IsDBNull(clsUtilData.POSComputerProperty("RegistrationNumber")) Then
                clsUtilData.POSComputerProperty("RegistrationNumber") = ""
            End If
            receiptData.rdId = clsUtilData.POSComputerProperty("RegistrationNumber")
            receiptData.salesId = ""
            receiptData.cashierId = loginStaffCode
            receiptData.taxInvoice = dtTransactionDetail.Rows(0)("ReceiptNo")
            Dim amountSign As Integer
            ' Status 5 negates every amount through amountSign. The cancel fields repeat the
            ' receipt number, use the current sale date, and take the POS name of this terminal,
            ' reloading the computer config when the closing computer was another one. For any
            ' other status the cancel fields are blank and the date is DateTime.MinValue.
            If forTransStatus = 5 Then
                amountSign = -1
                receiptData.cancelTaxInvoice = receiptData.taxInvoice
                receiptData.cancelTaxInvoiceDate = clsUtilData.POSCurrentDate
                If dtComputerConfig.Rows.Count <> 0 Then
                    If dtComputerConfig.Rows(0)("ComputerID") <> POSComputerID Then
                        dtComputerConfig = ExportToAOTSQL.GetExportToComputerConfig(clsVariable.POSDBUtil, clsVariable.POSConn, POSComputerID)
                    End If
                Else
                    dtComputerConfig = ExportToAOTSQL.GetExportToComputerConfig(clsVariable.POSDBUtil, clsVariable.POSConn, POSComputerID)
                End If
                If dtComputerConfig.Rows.Count <> 0 Then
                    receiptData.cancelTaxInvoicePosName = dtComputerConfig.Rows(0)("POSName")
                Else
                    receiptData.cancelTaxInvoicePosName = ""
                End If

                receiptData.voidReason = voidReason
            Else
                amountSign = 1
                receiptData.cancelTaxInvoice = ""
                receiptData.cancelTaxInvoiceDate = DateTime.MinValue
                receiptData.cancelTaxInvoicePosName = ""
                receiptData.voidReason = ""
            End If

            errorLocation = "Get AOT ReferenceNo"
            ' The reference number is read for this terminal and the current sale date, not for
            ' the closing computer. RequestRCCode later writes it back under the same key.
            receiptData.refNo = ExportToAOTSQL.GetAOTMaxRefNoForTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, POSComputerID, FormatDateForMySQL(clsUtilData.POSCurrentDate))
            receiptData.shift = 0
            receiptData.customerName = ""
            receiptData.flightNo = ""
            receiptData.tourCardNo = ""
            receiptData.passportNo = ""
            receiptData.nationality = ""

            errorLocation = "Set Transaction Price Detail"
            ' When the shop property DisplayReceiptVATableType is 2, the before-VAT columns are
            ' sent with vatType 2; any other value sends the VAT-inclusive columns with vatType 1.
            ' Each item below makes the same choice.
            If POSShopProperty("DisplayReceiptVATableType") = 2 Then
                receiptData.vatType = 2
                receiptData.subtotal = amountSign * dtTransactionDetail.Rows(0)("TotalRetailPriceBeforeVAT")
                receiptData.discount = amountSign * dtTransactionDetail.Rows(0)("DiscountPriceBeforeVAT")
                receiptData.serviceCharge = amountSign * dtTransactionDetail.Rows(0)("ServiceChargeBeforeVAT")
            Else
                receiptData.vatType = 1
                receiptData.subtotal = amountSign * dtTransactionDetail.Rows(0)("TotalRetailPrice")
                receiptData.discount = amountSign * dtTransactionDetail.Rows(0)("DiscountPrice")
                receiptData.serviceCharge = amountSign * dtTransactionDetail.Rows(0)("ServiceCharge")
            End If
            ' vat and total come from the same columns whatever the VAT type. Example: a void
            ' (status 5) with ReceiptSalePrice 107 and TransactionVAT 7 sends total -107 and vat
            ' -7.
            receiptData.vat = amountSign * dtTransactionDetail.Rows(0)("TransactionVAT")
            receiptData.total = amountSign * dtTransactionDetail.Rows(0)("ReceiptSalePrice")
            ' change is reset to 0 here and again before the payment loop, where it is
            ' accumulated.
            receiptData.change = 0

            '-----------------------------
            ' Get ProductDetail 
            '-----------------------------
            errorLocation = "Get OrderDetail "

            Dim dtProductDetail As DataTable
            dtProductDetail = ExportToAOTSQL.GetExportOrderDetailForSaleToAOT(clsVariable.POSDBUtil, clsVariable.POSConn, transID, transComID)

            receiptData.receiptItems = New List(Of ReceiptItem)

            Dim receiptItem As ReceiptItem
            For i As Integer = 0 To dtProductDetail.Rows.Count - 1
                receiptItem = New ReceiptItem
                receiptItem.itemNo = i + 1
                receiptItem.productCode = dtProductDetail.Rows(i)("ProductCode")
                receiptItem.productName = dtProductDetail.Rows(i)("ProductName")
                If IsDBNull(dtProductDetail.Rows(i)("ProductDeptCode")) Then
                    receiptItem.categoryCode = ""
                Else
                    receiptItem.categoryCode = dtProductDetail.Rows(i)("ProductDeptCode")
                End If

                ' A zero quantity is written back as 1 in the row so the unit-price division below
                ' never divides by zero. Example: Amount 0 and TotalRetailPrice 50 send quantity 1
                ' and price 50. Amount 4 and TotalRetailPrice 100 send price 25 and amount 100, or
                ' -25 and -100 for a void.
                If dtProductDetail.Rows(i)("Amount") = 0 Then
                    dtProductDetail.Rows(i)("Amount") = 1
                End If
                receiptItem.quantity = dtProductDetail.Rows(i)("Amount")
                If POSShopProperty("DisplayReceiptVATableType") = 2 Then
                    receiptItem.price = amountSign * (dtProductDetail.Rows(i)("TotalRetailPriceBeforeVAT") / dtProductDetail.Rows(i)("Amount"))
                    receiptItem.amount = amountSign * (dtProductDetail.Rows(i)("TotalRetailPriceBeforeVAT"))
                    receiptItem.discount = amountSign * (dtProductDetail.Rows(i)("DiscountPriceBeforeVAT"))
                    receiptItem.serviceCharge = amountSign * (dtProductDetail.Rows(i)("ServiceChargeBeforeVAT"))
                Else
                    receiptItem.price = amountSign * (dtProductDetail.Rows(i)("TotalRetailPrice") / dtProductDetail.Rows(i)("Amount"))
                    receiptItem.amount = amountSign * (dtProductDetail.Rows(i)("TotalRetailPrice"))
                    receiptItem.discount = amountSign * (dtProductDetail.Rows(i)("DiscountPrice"))
                    receiptItem.serviceCharge = amountSign * (dtProductDetail.Rows(i)("ServiceCharge"))
                End If
                ' Item VAT is the sum of service-charge VAT and sale-price VAT, whichever VAT
                ' display type is set.
                receiptItem.vat = amountSign * (dtProductDetail.Rows(i)("ServiceChargeVAT") + dtProductDetail.Rows(i)("SalePriceVAT"))

                ' Every item is sent with unit code "EA".
                receiptItem.unitCode = "EA"

                receiptData.receiptItems.Add(receiptItem)
            Next

            '-----------------------------
            ' Get PayDetail 
            '-----------------------------
            errorLocation = "Get PayDetail"

            Dim dtTransPayDetail As DataTable
            dtTransPayDetail = ExportToAOTSQL.GetExportPayDetailForSaleToAOT(clsVariable.POSDBUtil, clsVariable.POSConn, transID, transComID, isFrontTable)

            receiptData.receiptPayments = New List(Of ReceiptPayment)

            Dim receiptPayment As ReceiptPayment
            ' For pay type 1, the ChequeNumber column is treated as an amount. It is added to that
            ' payment and to the receipt's change, and a DBNull or non-numeric value counts as 0.
            ' Example: PayPrice 80 with ChequeNumber 20 sends paymentAmount 100 and adds 20 to
            ' change; a void sends -100 and -20.
            Dim chequeNumber As Decimal
            receiptData.change = 0
            For i As Integer = 0 To dtTransPayDetail.Rows.Count - 1
                chequeNumber = 0
                If dtTransPayDetail.Rows(i)("PayTypeID") = 1 Then
                    If IsDBNull(dtTransPayDetail.Rows(i)("ChequeNumber")) = False Then
                        If IsNumeric(dtTransPayDetail.Rows(i)("ChequeNumber")) Then
                            chequeNumber = dtTransPayDetail.Rows(i)("ChequeNumber")
                        End If
                    End If
                End If

                receiptPayment = New ReceiptPayment
                receiptPayment.paymentNo = i + 1
                ' Every payment is sent in the currency "THB".
                receiptPayment.paymentCurrency = "THB"
                receiptPayment.paymentAmount = amountSign * (dtTransPayDetail.Rows(i)("PayPrice") + chequeNumber)
                If IsDBNull(dtTransPayDetail.Rows(i)("DisplayName")) = True Then
                    dtTransPayDetail.Rows(i)("DisplayName") = ""
                End If
                If IsDBNull(dtTransPayDetail.Rows(i)("CreditCardTypeName")) = True Then
                    dtTransPayDetail.Rows(i)("CreditCardTypeName") = ""
                End If
                ' For pay type 2 the credit card type name becomes the payment type. DBNull names
                ' are set to "" first, so paymentType is never assigned DBNull.
                If dtTransPayDetail.Rows(i)("PayTypeID") = 2 Then
                    dtTransPayDetail.Rows(i)("DisplayName") = dtTransPayDetail.Rows(i)("CreditCardTypeName")
                End If

                receiptPayment.paymentType = dtTransPayDetail.Rows(i)("DisplayName")
                receiptData.receiptPayments.Add(receiptPayment)

                receiptData.change += Convert.ToDouble(amountSign * chequeNumber)
            Next
        Catch ex As Exception
            ' The text holds the label of the last step reached plus the full exception text.
            ' receiptData may be partly filled at this point.
            resultText = errorLocation & " : " & ex.ToString
            Return False
        End Try

        resultText = ""
        Return True
    End Function

    ''' <summary>
    ''' Looks up the RC code that RequestRCCode stored for this transaction, computer and status.
    ''' When no code is stored, for example after a skipped stock-only receipt or a failed request,
    ''' it returns True with empty text and sends nothing. Otherwise it sends the confirm, logs the
    ''' response with the confirm send type, and returns the status result.
    ''' </summary>
    Public Function ConfirmRCCode(ByVal clsVariable As ClassGlobalVariable, ByVal transID As Integer, ByVal transComID As Integer _
                                  , ByVal forTransStatus As Integer, ByRef resultText As String) As Boolean


        Dim sendDateTime As DateTime = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
        Dim sendDateTimeStr = FormatDateTimeForMySQL(sendDateTime)

        Dim messageText As String
        messageText = "Get RCCode From AOTRCForTransaction : SaleDate = " & Format(clsUtilData.POSCurrentDate, clsUtilData.StringFormat_Date) _
                                                            & ", TransactionID = " & transID _
                                                            & ", ComputerID = " & transComID _
                                                            & ", TransactionStatus = " & forTransStatus
        WriteTextToExportAOTLogFile(messageText)

        Dim dtAOTRCForTransaction As System.Data.DataTable = ExportToAOTSQL.GetAOTRCForTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, transID, transComID, forTransStatus)
        If dtAOTRCForTransaction.Rows.Count = 0 Then
            resultText = ""
            Return True
        End If

        ' Only the first stored code is confirmed if several rows match.
        Dim rcCode As String = dtAOTRCForTransaction.Rows(0)("RCCode")

        messageText = "Send ConfirmRCCode to AOT : SaleDate = " & Format(clsUtilData.POSCurrentDate, clsUtilData.StringFormat_Date) _
                                                    & ", SendTime = " & Format(sendDateTime, clsUtilData.StringFormat_DateTime) _
                                                   & ", TransactionID = " & transID _
                                                            & ", ComputerID = " & transComID _
                                                            & ", TransactionStatusID = " & forTransStatus _
                                                            & " RCCode = " & rcCode
        WriteTextToExportAOTLogFile(messageText)

        Dim returnOfConfirmRcCode As ReturnOfConfirmPrintRcCode
        returnOfConfirmRcCode = clsVariable.AOT_RCAgent.ConfirmPrintRcCode(rcCode)


        ' The stored code is logged in place of any code in the response, so the log row matches
        ' what was sent.
        ExportToAOTSQL.InsertAOTSendDataLog(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, FormatDateForMySQL(clsUtilData.POSCurrentDate), AOT_SENDTYPE_CONFIRMRC _
                                           , returnOfConfirmRcCode.status, returnOfConfirmRcCode.message, returnOfConfirmRcCode.error, returnOfConfirmRcCode.errorMessage _
                                           , returnOfConfirmRcCode.rcServerURL, returnOfConfirmRcCode.rcServerStatus, returnOfConfirmRcCode.posRegisterStatus _
                                           , transID, transComID, rcCode, clsUtilData.POSComputerID, sendDateTimeStr)

        messageText = "Result : Status=" & returnOfConfirmRcCode.status _
                                                    & ", Message=" & returnOfConfirmRcCode.message _
                                                    & ", ErrorStatus=" & returnOfConfirmRcCode.error _
                                                    & ", ErrorMessage=" & returnOfConfirmRcCode.errorMessage _
                                                    & ", RCServerStatus=" & returnOfConfirmRcCode.rcServerStatus _
                                                    & ", POSRegisterStatus=" & returnOfConfirmRcCode.posRegisterStatus _
                                                        & ", RCCode = " & rcCode
        WriteTextToExportAOTLogFile(messageText)


        If returnOfConfirmRcCode.status = RESULT_AOT_SUCCESS Then
            resultText = ""
            Return True
        Else
            resultText = returnOfConfirmRcCode.errorMessage
            Return False
        End If
    End Function

    ''' <summary>
    ''' Deletes this shop's send-data log entries older than KeepSendLogMonth months before
    ''' sessionDate. A missing config row or a value of 0 keeps everything. Example:
    ''' KeepSendLogMonth 3 with a session date on the 15th gives a cutoff on the 15th three months
    ''' earlier. AddMonths moves a day past the end of a shorter month to that month's last day.
    ''' </summary>
    Public Sub ClearAOTSendDataLog(ByVal clsVariable As ClassGlobalVariable, ByVal sessionDate As DateTime)
        Dim dtShopConfig As DataTable = ExportToAOTSQL.GetExportToShopConfig(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID)
        If dtShopConfig.Rows.Count = 0 Then
            Exit Sub
        End If

        If dtShopConfig.Rows(0)("KeepSendLogMonth") = 0 Then
            Exit Sub
        End If

        Dim clearDateTime As DateTime
        clearDateTime = sessionDate.AddMonths(-dtShopConfig.Rows(0)("KeepSendLogMonth"))

        ' Only the date part of the cutoff is passed; whether entries on the cutoff day itself are
        ' kept depends on the query.
        ExportToAOTSQL.ClearDataInExportAOTSendLog(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, FormatDateForMySQL(clearDateTime))
    End Sub

End Module
