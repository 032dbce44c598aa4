' Shared helpers read and write the settings, receipt numbering and send logs used when exporting
' POS sales records, all through the CDBUtil passed in: List for queries that return a DataTable
' and sqlExecute for statements, each running on the caller's open MySqlConnection. The usual
' per-transaction path is to read the export tables for a transaction (header, grouped order
' lines, payments), take the next reference number with GetAOTMaxRefNoForTransaction, store the
' receipt code, write the chosen number back with UpdateAOTMaxRefNoForTransaction, and append a
' send log row. Every statement is built by string concatenation. Text values go through
' ReplaceSuitableStringForSQL and are wrapped in single quotes. Date and time arguments are
' inserted with no quotes added, so callers must pass them already written as SQL literals.
Imports MySql.Data.MySqlClient

Public Class ExportToAOTSQL
    ''' <summary>
    ''' Returns every column of the shop-level export settings whose ProductLevelID equals shopID.
    ''' The table is empty when nothing has been saved for that shop.
    ''' </summary>
    Public Shared Function GetExportToShopConfig(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer) As DataTable
        Dim sql As String = "SELECT * FROM ExportSaleToAOT_ShopSetting WHERE ProductLevelID = " & shopID

        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Returns the terminal-level export settings for one ComputerID. The table is empty when the
    ''' terminal has never been configured.
    ''' </summary>
    Public Shared Function GetExportToComputerConfig(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal computerID As Integer) As DataTable
        Dim sql As String = "SELECT * FROM ExportSaleToAOT_TerminalSetting WHERE ComputerID = " & computerID

        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Replaces the shop settings row by deleting and then inserting. The result is whatever
    ''' sqlExecute returns for the insert; the delete's result is ignored.
    ''' </summary>
    Public Shared Function AddOrUpdateAOTShopConfig(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                    ByVal objCnn As MySqlConnection, _
                                                    ByVal shopID As Integer, _
                                                    ByVal companyCode As String, _
                                                    ByVal shopCode As String, _
                                                    ByVal rcServerURL As String, _
                                                    ByVal isSendStockOnlyReceipt As Integer, _
                                                    ByVal noMonthKeepLog As Integer, _
                                                    ByVal updateStaffID As Integer, _
                                                    ByVal updateDate As String) As Integer
        ' Removes every row for this shop first, so that after the insert exactly one row for the
        ' shop comes from this call.
        Dim sql As String = "Delete From ExportSaleToAOT_ShopSetting WHERE ProductLevelID = " & shopID

        dbUtil.sqlExecute(sql, objCnn)

        ' Only companyCode, shopCode and rcServerURL are quoted and passed through
        ' ReplaceSuitableStringForSQL. The integer flags go in as numbers. updateDate is
        ' concatenated raw, so it must already carry its own quotes or be a SQL expression.
        sql = "INSERT INTO ExportSaleToAOT_ShopSetting(ProductLevelID, CompanyCode, ShopCode, RCServerURL, " & _
              "SendStockOnlyReceipt,  KeepSendLogMonth, UpdateStaffID, UpdateDate) " & _
              "VALUES(" & shopID & ",'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(companyCode) & "', " & _
              "'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(shopCode) & "', '" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(rcServerURL) & "', " & _
              isSendStockOnlyReceipt & ", " & noMonthKeepLog & ", " & updateStaffID & ", " & updateDate & ") "

        Return dbUtil.sqlExecute(sql, objCnn)
    End Function

    ''' <summary>
    ''' Terminal counterpart of the shop settings save. It uses the same delete-then-insert sequence
    ''' keyed on ComputerID and returns the insert's sqlExecute result.
    ''' </summary>
    Public Shared Function AddOrUpdateAOTComputerConfig(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                        ByVal objCnn As MySqlConnection, _
                                                        ByVal computerID As Integer, _
                                                        ByVal posID As String, _
                                                        ByVal posName As String, _
                                                        ByVal posIPAddress As String, _
                                                        ByVal posMACAddress As String, _
                                                        ByVal updateStaffID As Integer, _
                                                        ByVal updateDate As String) As Integer
        ' Deleting all rows for the ComputerID first keeps the following insert from adding a
        ' second settings row for the same terminal.
        Dim sql As String = "Delete From ExportSaleToAOT_TerminalSetting WHERE ComputerID = " & computerID

        dbUtil.sqlExecute(sql, objCnn)

        sql = "INSERT INTO ExportSaleToAOT_TerminalSetting(ComputerID, POSID, POSName, POSIPAddress, " & _
              "MACAddress, UpdateStaffID, UpdateDate) " & _
              "VALUES(" & computerID & ",'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(posID) & "', " & _
              "'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(posName) & "', '" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(posIPAddress) & "', " & _
              "'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(posMACAddress) & "', " & _
              updateStaffID & ", " & updateDate & ") "

        Return dbUtil.sqlExecute(sql, objCnn)
    End Function

    ''' <summary>
    ''' Looks up the stored receipt code for one transaction. A row is identified by TransactionID,
    ''' ComputerID and TransactionStatusID together, so the same transaction under another status is
    ''' a separate entry.
    ''' </summary>
    Public Shared Function GetAOTRCForTransaction(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                  ByVal objCnn As MySqlConnection, _
                                                  ByVal transID As Integer, _
                                                  ByVal transComID As Integer, _
                                                  ByVal transStatus As Integer) As DataTable
        Dim sql As String = "Select * From ExportSaleToAOT_RCForTransaction " & _
                            "Where TransactionID = " & transID & " AND ComputerID = " & transComID & " AND TransactionStatusID = " & transStatus

        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Yields the next reference number for a terminal on a date without recording it. The caller
    ''' saves the number it actually uses through UpdateAOTMaxRefNoForTransaction. For example, with
    ''' MaxRefNo 41 stored this returns 42. After the update writes 42, the next call returns 43.
    ''' </summary>
    Public Shared Function GetAOTMaxRefNoForTransaction(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                        ByVal objCnn As MySqlConnection, _
                                                        ByVal comID As Integer, _
                                                        ByVal refDate As String) As Integer
        ' refDate is placed in the WHERE clause unquoted. It must therefore match the form used
        ' when the counter row was inserted and when it is updated.
        Dim sql As String = "Select * From  ExportSaleToAOT_MaxAOTRefNo Where ComputerID = " & comID & " AND RefDate = " & refDate
        Dim dt As DataTable = dbUtil.List(sql, objCnn)

        ' On the first request for a terminal and date, a counter row starting at 0 is created and
        ' 1 is returned. This is the same value the else branch would give for a stored 0.
        If dt.Rows.Count = 0 Then
            sql = "Insert INTO ExportSaleToAOT_MaxAOTRefNo(ComputerID, RefDate, MaxRefNo) " & _
                  "VALUES(" & comID & ", " & refDate & ", 0) "

            dbUtil.sqlExecute(sql, objCnn)

            Return 1
        Else

            ' Only the first returned row is read. The stored value is incremented before
            ' conversion to Integer.
            Return CInt(dt.Rows(0)("MaxRefNo") + 1)

        End If
    End Function

    ''' <summary>
    ''' Writes the reference number just used back to the counter row for the terminal and date. It
    ''' changes nothing if GetAOTMaxRefNoForTransaction has not created that row yet.
    ''' </summary>
    Public Shared Function UpdateAOTMaxRefNoForTransaction(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                           ByVal objCnn As MySqlConnection, _
                                                           ByVal comID As Integer, _
                                                           ByVal refDate As String, _
                                                           ByVal updateRefNo As Integer) As Integer
        Dim sql As String = "Update ExportSaleToAOT_MaxAOTRefNo Set MaxRefNo = " & updateRefNo & " " & _
                            "Where ComputerID = " & comID & " AND RefDate = " & refDate

        Return dbUtil.sqlExecute(sql, objCnn)
    End Function

    ''' <summary>
    ''' Stores the receipt code, receipt date and reference number given to one transaction under
    ''' one status. Any previous entry for the same key is replaced. The insert's sqlExecute result
    ''' is returned.
    ''' </summary>
    Public Shared Function InsertAOTRCForTransaction(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                     ByVal objCnn As MySqlConnection, _
                                                     ByVal transID As Integer, _
                                                     ByVal transComID As Integer, _
                                                     ByVal transStatus As Integer, _
                                                     ByVal rcCode As String, _
                                                     ByVal rcDate As String, _
                                                     ByVal refNo As Integer, _
                                                     ByVal insertDateTime As String) As Integer
        ' The delete uses the same three-column key as GetAOTRCForTransaction. Calling this again
        ' for one transaction therefore leaves a single row, not a growing history.
        Dim sql As String = "Delete From ExportSaleToAOT_RCForTransaction " & _
                            "Where TransactionID = " & transID & " AND ComputerID = " & transComID & " AND TransactionStatusID = " & transStatus

        dbUtil.sqlExecute(sql, objCnn)

        ' Only rcCode is quoted. rcDate and insertDateTime are concatenated as given and must be
        ' valid SQL literals.
        sql = "INSERT INTO ExportSaleToAOT_RCForTransaction(TransactionID, ComputerID, TransactionStatusID, RCCode, RCDate, RefNo, InsertDateTime) " & _
              "VALUES(" & transID & ", " & transComID & ", " & transStatus & ", '" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(rcCode) & "', " & _
              rcDate & ", " & _
              refNo & ", " & _
              insertDateTime & ") "

        Return dbUtil.sqlExecute(sql, objCnn)
    End Function

    ''' <summary>
    ''' Appends one record of a send attempt. Unlike the other writers, nothing is deleted first, so
    ''' repeated attempts for one transaction build up several log rows. These rows are removed only
    ''' by ClearDataInExportAOTSendLog.
    ''' </summary>
    Public Shared Function InsertAOTSendDataLog(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                ByVal objCnn As MySqlConnection, _
                                                ByVal shopID As Integer, _
                                                ByVal saleDate As String, _
                                                ByVal sendDataType As Integer, _
                                                ByVal status As String, _
                                                ByVal message As String, _
                                                ByVal errorStatus As String, _
                                                ByVal errorMessage As String, _
                                                ByVal rcServerURL As String, _
                                                ByVal rcServerStatus As String, _
                                                ByVal posRegisStatus As String, _
                                                ByVal forTransID As Integer, _
                                                ByVal forTransComID As Integer, _
                                                ByVal rcCode As String, _
                                                ByVal sendFromComID As Integer, _
                                                ByVal insertDateTime As String) As Integer
        ' The column order in the list must match the VALUES order. The nine text fields are
        ' quoted and escaped. saleDate and insertDateTime are raw literals, and the numeric IDs
        ' are plain numbers.
        Dim sql As String = "INSERT INTO ExportSaleToAOT_SendDataLog(ShopID, SaleDate, SendDataType, Status, Message, ErrorStatus, " & _
                            "ErrorMessage, RCServerURL, RCServerStatus, POSRegisterStatus, ForTransactionID, ForComputerID, RCCode, SendFromComputerID, InsertDateTime) " & _
                            "VALUES(" & shopID & ", " & saleDate & ", " & sendDataType & ", '" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(status) & "', " & _
                            "'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(message) & "', '" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(errorStatus) & "', " & _
                            "'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(errorMessage) & "', '" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(rcServerURL) & "', " & _
                            "'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(rcServerStatus) & "', '" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(posRegisStatus) & "', " & _
                            forTransID & ", " & forTransComID & ", '" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(rcCode) & "', " & _
                            sendFromComID & ", " & insertDateTime & ") "

        Return dbUtil.sqlExecute(sql, objCnn)
    End Function

    ''' <summary>
    ''' Returns the exported transaction header rows for one TransactionID and ComputerID pair.
    ''' </summary>
    Public Shared Function GetExportTransactionForSaleToAOT(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                            ByVal objCnn As MySqlConnection, _
                                                            ByVal transID As Integer, _
                                                            ByVal transComID As Integer) As DataTable
        Dim sql As String = "Select * From Export_Sale_OrderTransaction " & _
                            "Where TransactionID = " & transID & " AND ComputerID = " & transComID

        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Builds one row per product grouping for a transaction, summing quantities, prices,
    ''' discounts, service charges and their VAT splits. Lines with OrderStatusID 3 are left out.
    ''' </summary>
    Public Shared Function GetExportOrderDetailForSaleToAOT(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                            ByVal objCnn As MySqlConnection, _
                                                            ByVal transID As Integer, _
                                                            ByVal transComID As Integer) As DataTable
        ' Lines sharing department, product code and name, set type, VAT type and service charge
        ' flag collapse into one row. For example, two lines of the same product with
        ' OrderDetailID 5 and 9 and Amount 1 and 2 give one row with OrderDetailID 5 and Amount 3.
        ' Sorting by that minimum keeps products in the order they were first ordered. The left
        ' joins keep lines whose product or department is missing, with null department fields.
        Dim sql As String = "Select pd.ProductDeptCode, pd.ProductDeptName, od.ProductCode, od.ProductName, " & _
                            "Min(od.OrderDetailID) as OrderDetailID, " & _
                            " Sum(od.Amount) as Amount, od.ProductSetType, od.VATType, od.HasServiceCharge, " & _
                            " Sum(TotalRetailPrice) as TotalRetailPrice, Sum(DiscountPrice) as DiscountPrice, Sum(SalePrice) as SalePrice, Sum(ServiceCharge) as ServiceCharge, " & _
                            " Sum(TotalRetailPriceBeforeVAT) as TotalRetailPriceBeforeVAT, Sum(DiscountPriceBeforeVAT) as DiscountPriceBeforeVAT, " & _
                            " Sum(SalePriceBeforeVAT) as SalePriceBeforeVAT, Sum(ServiceChargeBeforeVAT) as ServiceChargeBeforeVAT, " & _
                            " Sum(TotalRetailPriceVAT) as TotalRetailPriceVAT, Sum(DiscountPriceVAT) as DiscountPriceVAT, Sum(SalePriceVAT) as SalePriceVAT, " & _
                            " Sum(ServiceChargeVAT) as ServiceChargeVAT " & _
                            "From Export_Sale_OrderDetail od LEFT OUTER JOIN Products p ON od.ProductID = p.ProductID " & _
                            " LEFT OUTER JOIN ProductDept pd ON p.ProductDeptID = pd.ProductDeptID " & _
                            "Where od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & " AND od.OrderStatusID <> 3 " & _
                            "Group By pd.ProductDeptCode, pd.ProductDeptName, od.ProductCode, od.ProductName, od.ProductSetType, od.VATType, od.HasServiceCharge " & _
                            "Order By OrderDetailID "

        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Returns the exported payment rows of a transaction, with the pay type display name, the
    ''' cheque number and the credit card type name attached. isFrontTable chooses which payment
    ''' detail table supplies the cheque number.
    ''' </summary>
    Public Shared Function GetExportPayDetailForSaleToAOT(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                          ByVal objCnn As MySqlConnection, _
                                                          ByVal transID As Integer, _
                                                          ByVal transComID As Integer, _
                                                          ByVal isFrontTable As Boolean) As DataTable
        Dim pdTB As String

        ' The chosen table name is spliced into the join. True selects PayDetailFront and False
        ' selects PayDetail.
        If isFrontTable = True Then
            pdTB = "PayDetailFront"
        Else
            pdTB = "PayDetail"
        End If

        ' Both PayType and the payment detail table are inner joins. A payment row without a
        ' matching pay type, or without a matching row in the chosen table, is dropped from the
        ' result. The card type name is aliased so it does not collide with pd.CreditCardType from
        ' pd.*.
        Dim sql As String = "Select pd.*, pt.DisplayName, pd1.ChequeNumber, cc.CreditCardType as CreditCardTypeName From Export_Sale_PaymentDetail pd" & _
                            " INNER JOIN PayType pt ON pd.PayTypeID = pt.TypeID " & _
                            " INNER JOIN " & pdTB & " pd1 ON pd.TransactionID = pd1.TransactionID AND pd.ComputerID = pd1.ComputerID AND pd.PayDetailID = pd1.PayDetailID " & _
                            " LEFT OUTER JOIN CreditCardType cc ON cc.CCTypeID = pd.CreditCardType " & _
                            "Where pd.TransactionID = " & transID & " AND pd.ComputerID = " & transComID & " Order By pd.PayDetailID "

        Return dbUtil.List(sql, objCnn)
    End Function

    ''' <summary>
    ''' Deletes one shop's send log rows whose SaleDate is strictly earlier than clearBeforeDate.
    ''' Rows dated exactly on that date are kept.
    ''' </summary>
    Public Shared Function ClearDataInExportAOTSendLog(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                                       ByVal objCnn As MySqlConnection, _
                                                       ByVal shopID As Integer, _
                                                       ByVal clearBeforeDate As String) As Integer
        ' clearBeforeDate is compared unquoted, so it must be written as a SQL literal comparable
        ' with SaleDate, in the same form used when the log rows were inserted.
        Dim sql As String = "Delete From ExportSaleToAOT_SendDataLog Where ShopID = " & shopID & " AND SaleDate < " & clearBeforeDate

        Return dbUtil.sqlExecute(sql, objCnn)
    End Function
End Class
