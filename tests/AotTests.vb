Imports System.IO
Imports Xunit
Imports FrontUtil
Imports POSExportDataToOtherSystem

''' <summary>The AOT revenue-code jobs through POSExportDataToOtherSystem and ExportSaleAOT.</summary>
Public Class AotTests
    ''' <summary>
    ''' AOT settings of shop 2 and computer 1 (rcServerURL "" leaves the POS unregistered), and a
    ''' sale 1: coffee 2 x 60 (VAT in the price), cake 100 less 20, water 3 x 10 with VAT added
    ''' (type 2), service charge 10 % on the first two, VAT 7 %; paid by card 100 and cash 152.10
    ''' with 30 change in ChequeNumber.
    ''' </summary>
    Private Shared Function NewShop(ByVal sendStockOnly As Integer, Optional ByVal rcServerURL As String = "https://rc.example.test") As TestDatabase
        ' Each call builds a fresh TestDatabase, which the caller's Using disposes.
        Dim db As New TestDatabase
        ' Sets up shop 2. sendStockOnly decides whether stock-only receipts get a code, and an
        ' empty rcServerURL makes login fail. The purge test expects a three-month log window from
        ' this setup.
        ExportToAOTSQL.AddOrUpdateAOTShopConfig(db.DBUtil, db.Conn, 2, "AOT01", "SHOP01", rcServerURL, sendStockOnly, 3, 1, "NOW()")
        ' Computer 1's name, POS 1, goes into the RC code and is used as the cancelled invoice's
        ' POS name.
        ExportToAOTSQL.AddOrUpdateAOTComputerConfig(db.DBUtil, db.Conn, 1, "POS01", "POS 1", "pos1.local", "", 1, "NOW()")
        ' The card payment has CreditCardType 1, so its payment type reads VISA. Cash of 152.10
        ' carries 30 change in ChequeNumber, which the receipt adds back to give 182.10.
        db.Execute("INSERT INTO PayType (TypeID, DisplayName) VALUES (1, 'Cash'), (2, 'Card'); INSERT INTO CreditCardType VALUES (1, 'VISA');" & _
                   "INSERT INTO DocumentType (DocumentTypeID, ShopID, DocumentTypeHeader) VALUES (8, 2, 'RE');" & _
                   "INSERT INTO Products (ProductID, ProductCode, ProductName) VALUES (1, 'P1', 'Coffee'), (2, 'P2', 'Cake'), (3, 'P3', 'Water');" & _
                   "INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, DocType, CloseComputerID, ReceiptYear, ReceiptMonth, ReceiptID, TransactionStatusID, VATPercent, ServiceChargePercent) " & _
                   "VALUES (1, 1, 2, '2026-12-15', 8, 1, 2026, 12, 1, 2, 7, 10);" & _
                   "INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, Price, OrderStatusID, VATType, HasServiceCharge) " & _
                   "VALUES (1, 1, 1, 1, 2, 60, 1, 1, 1), (1, 1, 2, 2, 1, 100, 1, 1, 1), (1, 1, 3, 3, 3, 10, 1, 2, 0);" & _
                   "INSERT INTO OrderDiscountDetail VALUES (1, 1, 2, 100, 100, 80);" & _
                   "INSERT INTO PayDetail (TransactionID, ComputerID, PayDetailID, PayTypeID, Amount, ChequeNumber, CreditCardType) VALUES (1, 1, 1, 2, 100, NULL, 1), (1, 1, 2, 1, 152.10, '30', 0)")
        Return db
    End Function

    Private Shared Function Receipt(ByVal db As TestDatabase, ByVal transStatus As Integer) As RCAgentNameSpace.Receipt
        Dim result As RCAgentNameSpace.Receipt = Nothing
        Dim text As String = ""
        ' The receipt comes back through the ByRef result and any error through the last argument,
        ' which is shown if the assertion fails. Shop settings are read fresh on each call.
        Assert.True(ExportSaleAOT.CreateRCReceiptData(New ClassGlobalVariable(db.DBUtil, db.Conn), 1, 1, False, transStatus, db.List("SELECT * FROM ExportSaleToAOT_ShopSetting"), 1, "wrong item", Now, result, text), text)
        Return result
    End Function

    Private Shared Function Scalar(ByVal db As TestDatabase, ByVal sql As String) As String
        ' Returns the first column of the first row as text. Callers use CONCAT or GROUP_CONCAT to
        ' check several values in one string.
        Return CStr(db.List(sql).Rows(0)(0))
    End Function

    ''' <summary>The export object with its agent started, and logged in when login.</summary>
    Private Shared Function Started(ByVal db As TestDatabase, ByVal login As Boolean) As POSExportDataToOtherSystem.POSExportDataToOtherSystem
        Dim export As New POSExportDataToOtherSystem.POSExportDataToOtherSystem(db.DBUtil, db.Conn)
        ' Each sending test initialises the agent first. Login is optional so tests can reach the
        ' not-logged-in paths.
        export.AOT_InitailRCAgent()
        If login Then export.AOT_SendLogIn("")
        Return export
    End Function

    <Fact>
    Public Sub SettingsAreReplacedOnSave()
        Using db As TestDatabase = NewShop(1)
            ExportToAOTSQL.AddOrUpdateAOTComputerConfig(db.DBUtil, db.Conn, 1, "POS02", "POS 2", "pos2.local", "AA", 1, "NOW()")
            ' A second save for the same computer overwrites its row, leaving one row with the new
            ' POS id and MAC address.
            Assert.Equal("1 POS02 AA", Scalar(db, "SELECT CONCAT(COUNT(*), ' ', MAX(POSID), ' ', MAX(MACAddress)) FROM ExportSaleToAOT_TerminalSetting"))
        End Using
    End Sub

    <Fact>
    Public Sub InitialAgentLogsItsRegisterStatus()
        Using db As TestDatabase = NewShop(1)
            Assert.True(New POSExportDataToOtherSystem.POSExportDataToOtherSystem(db.DBUtil, db.Conn).AOT_InitailRCAgent())
            ' The log lies under the startup folder, one file per computer and day with the
            ' current date as ddMMyyyy, so the name is built from Now.
            Dim logFile As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "Log", "LogForExportToAOT", "SendDataLog_AOT_Com1_" & Now.ToString("ddMMyyyy", Globalization.CultureInfo.InvariantCulture) & ".txt")
            ' A non-empty rcServerURL leaves the POS registered, with status 1 and no error text.
            Assert.EndsWith("Finish Initial RCAgent : POSErrorMessage =  : POSRegisterStatus = 1", File.ReadAllLines(logFile).Last())
        End Using
    End Sub

    <Fact>
    Public Sub LoginAndLogoutAreLoggedAndFailWhenNotRegistered()
        Using db As TestDatabase = NewShop(1)
            Dim export As POSExportDataToOtherSystem.POSExportDataToOtherSystem = Started(db, False)
            Dim text As String = ""
            Assert.True(export.AOT_SendLogIn(text))
            Assert.True(export.AOT_SendLogOut(text))
            ' Login is logged as SendDataType 1 and logout as 4, each with status 1.
            Assert.Equal("1:1 4:1", Scalar(db, "SELECT GROUP_CONCAT(SendDataType, ':', Status ORDER BY SendDataType SEPARATOR ' ') FROM ExportSaleToAOT_SendDataLog WHERE ShopID = 2 AND SaleDate = '2026-12-15'"))
        End Using
        Using db As TestDatabase = NewShop(1, "")
            Dim text As String = ""
            Assert.False(Started(db, False).AOT_SendLogIn(text))
            ' With an empty URL, login fails with this text and still writes a log row, with
            ' status 0.
            Assert.Equal("POS not registered, missing rcServerUrl", text)
            Assert.Equal("0", Scalar(db, "SELECT Status FROM ExportSaleToAOT_SendDataLog"))
        End Using
    End Sub

    <Fact>
    Public Sub RequestStoresTheCodeAndAdvancesTheRefNoOnlyOnSuccess()
        Using db As TestDatabase = NewShop(1)
            Dim export As POSExportDataToOtherSystem.POSExportDataToOtherSystem = Started(db, False)
            Dim code As String = "", text As String = ""
            Assert.False(export.AOT_RequestRCCode(1, 1, False, 2, False, 1, "", code, text))
            Assert.Equal("POS is not logged in", text)
            ' The missing transaction gives a calculation error even though the POS is not logged
            ' in, so receipt data is built before the login check.
            Assert.False(export.AOT_RequestRCCode(9, 1, False, 2, False, 1, "", code, text))
            Assert.StartsWith("Error During CalculateData For ExportSale : Transaction 9", text)
            ' Neither failed request moved the reference number.
            Assert.Equal("0", Scalar(db, "SELECT MaxRefNo FROM ExportSaleToAOT_MaxAOTRefNo"))
            export.AOT_SendLogIn(text)
            Assert.True(export.AOT_RequestRCCode(1, 1, False, 2, False, 1, "", code, text))
            ' The code is RC, shop code SHOP01, the computer name, the sale day as yyyyMMdd and
            ' the ref number padded to six digits.
            Assert.Equal("RCSHOP01-POS 1-20261215-000001", code)
            ' The code and ref number 1 are stored against the transaction and its status.
            Assert.Equal(code & " 1", Scalar(db, "SELECT CONCAT(RCCode, ' ', RefNo) FROM ExportSaleToAOT_RCForTransaction WHERE TransactionID = 1 AND TransactionStatusID = 2"))
            ' Voiding the same transaction (status 5) takes the next ref number, so MaxRefNo for
            ' this computer and day reaches 2.
            Assert.True(export.AOT_RequestRCCode(1, 1, False, 5, False, 1, "wrong item", code, text))
            Assert.Equal("2", Scalar(db, "SELECT MaxRefNo FROM ExportSaleToAOT_MaxAOTRefNo WHERE ComputerID = 1 AND RefDate = '2026-12-15'"))
        End Using
    End Sub

    <Fact>
    Public Sub StockOnlyReceiptIsSkippedOnlyWhenTheShopSaysSo()
        Using db As TestDatabase = NewShop(0)
            Dim export As POSExportDataToOtherSystem.POSExportDataToOtherSystem = Started(db, True)
            Dim code As String = "x", text As String = ""
            ' The fifth argument marks the receipt as stock-only. With sendStockOnly 0 the call
            ' succeeds, clears the code and sends no request.
            Assert.True(export.AOT_RequestRCCode(1, 1, False, 2, True, 1, "", code, text))
            Assert.Equal("", code)
            Assert.Equal("0", Scalar(db, "SELECT COUNT(*) FROM ExportSaleToAOT_SendDataLog WHERE SendDataType = 2"))
            ' Saving the settings again with sendStockOnly 1 makes the same request return a code.
            ExportToAOTSQL.AddOrUpdateAOTShopConfig(db.DBUtil, db.Conn, 2, "AOT01", "SHOP01", "https://rc.example.test", 1, 3, 1, "NOW()")
            Assert.True(export.AOT_RequestRCCode(1, 1, False, 2, True, 1, "", code, text))
            Assert.NotEqual("", code)
        End Using
    End Sub

    <Fact>
    Public Sub ConfirmSendsOnlyAStoredCodeAndOnlyThisAgentsCodesPass()
        Using db As TestDatabase = NewShop(1)
            Dim export As POSExportDataToOtherSystem.POSExportDataToOtherSystem = Started(db, True)
            Dim code As String = "", text As String = ""
            ' Confirming before any code is stored succeeds without sending anything.
            Assert.True(export.AOT_ConfirmRCCode(1, 1, 2, text))
            Assert.Equal("0", Scalar(db, "SELECT COUNT(*) FROM ExportSaleToAOT_SendDataLog WHERE SendDataType = 3"))
            export.AOT_RequestRCCode(1, 1, False, 2, False, 1, "", code, text)
            Assert.True(export.AOT_ConfirmRCCode(1, 1, 2, text))
            Assert.Equal("1 " & code, Scalar(db, "SELECT CONCAT(Status, ' ', RCCode) FROM ExportSaleToAOT_SendDataLog WHERE SendDataType = 3"))
            ' A second export object, started and logged in on its own, fails to confirm the code
            ' the first one obtained.
            Assert.False(Started(db, True).AOT_ConfirmRCCode(1, 1, 2, text))
        End Using
    End Sub

    <Fact>
    Public Sub ReceiptAmountsFollowTheVATTypes()
        Using db As TestDatabase = NewShop(1)
            Dim sale As RCAgentNameSpace.Receipt = Receipt(db, 2)
            ' The invoice number is built from header RE, month, year and id. vatType and
            ' receiptStatus are both 1 under the default display type.
            Assert.Equal("RE122026/000001 1 1", sale.taxInvoice & " " & sale.vatType & " " & sale.receiptStatus)
            ' 120 + 100 + 30 + 2.10 VAT added to the water; 13.08 VAT in 120 + 80 and 1.31 in the 20 service charge.
            Assert.Equal({252.1D, 20D, 20D, 16.49D, 252.1D}, {sale.subtotal, sale.discount, sale.serviceCharge, sale.vat, sale.total})
            ' The water has VAT added (type 2): amount 30 + 2.10 = 32.10 and unit price 10 x 1.07
            ' = 10.70.
            Assert.Equal({32.1D, 10.7D, 2.1D}, {sale.receiptItems(2).amount, sale.receiptItems(2).price, sale.receiptItems(2).vat})
            Assert.Equal("VISA Cash", sale.receiptPayments(0).paymentType & " " & sale.receiptPayments(1).paymentType)
            ' Cash is reported as 152.10 + 30 change = 182.10, with the change given separately as
            ' 30.
            Assert.Equal({100D, 182.1D, 30D}, {sale.receiptPayments(0).paymentAmount, sale.receiptPayments(1).paymentAmount, CDec(sale.change)})
            ' Changes a shared shop property before the next receipt is built, switching to
            ' before-VAT figures and vatType 2.
            clsUtilData.POSShopProperty("DisplayReceiptVATableType") = 2
            Dim beforeVAT As RCAgentNameSpace.Receipt = Receipt(db, 2)
            ' The subtotal is 252.10 - 16.49 = 235.61, and the discount and service charge are
            ' each 20 / 1.07 = 18.69. VAT and total are unchanged.
            Assert.Equal({2D, 235.61D, 18.69D, 18.69D, 16.49D, 252.1D}, {beforeVAT.vatType, beforeVAT.subtotal, beforeVAT.discount, beforeVAT.serviceCharge, beforeVAT.vat, beforeVAT.total})
            ' The water line drops its added VAT: 3 x 10 = 30 at a price of 10.
            Assert.Equal({30D, 10D}, {beforeVAT.receiptItems(2).amount, beforeVAT.receiptItems(2).price})
        End Using
    End Sub

    <Fact>
    Public Sub VoidReceiptSendsNegativeFiguresAndTheCancelledInvoice()
        Using db As TestDatabase = NewShop(1)
            Dim void As RCAgentNameSpace.Receipt = Receipt(db, 5)
            ' Every figure is negated, including the totals, the coffee unit price of 60, the card
            ' payment of 100 and the change of 30.
            Assert.Equal({-252.1D, -20D, -16.49D, -60D, -100D, -30D}, {void.subtotal, void.serviceCharge, void.vat, void.receiptItems(0).price, void.receiptPayments(0).paymentAmount, CDec(void.change)})
            ' receiptStatus 2 marks the cancellation. The cancelled invoice carries the sale's own
            ' number and POS name, plus the reason passed in.
            Assert.Equal("2 RE122026/000001 POS 1 wrong item", void.receiptStatus & " " & void.cancelTaxInvoice & " " & void.cancelTaxInvoicePosName & " " & void.voidReason)
        End Using
    End Sub

    <Fact>
    Public Sub EndDayPurgeKeepsTheLastKeepSendLogMonthMonths()
        Using db As TestDatabase = NewShop(1)
            ' Adds two rows of shop 2, one on each side of the three-month cutoff from the end
            ' day, and one old row of shop 3, which has no settings.
            db.Execute("INSERT INTO ExportSaleToAOT_SendDataLog (ShopID, SaleDate, SendDataType) VALUES (2, '2026-09-14', 1), (2, '2026-09-15', 1), (3, '2026-01-01', 1)")
            Dim export As New POSExportDataToOtherSystem.POSExportDataToOtherSystem(db.DBUtil, db.Conn)
            ' The row exactly three months before the end day stays, the row a day older goes, and
            ' shop 3's row is left alone.
            export.AOT_ClearSendDataLogWnenEndDay(New Date(2026, 12, 15))
            Assert.Equal("2:2026-09-15 3:2026-01-01", Scalar(db, "SELECT GROUP_CONCAT(ShopID, ':', SaleDate ORDER BY ShopID SEPARATOR ' ') FROM ExportSaleToAOT_SendDataLog"))
            db.Execute("UPDATE ExportSaleToAOT_ShopSetting SET KeepSendLogMonth = 0")
            ' With KeepSendLogMonth 0, a purge a year later deletes nothing, so both remaining
            ' rows survive.
            export.AOT_ClearSendDataLogWnenEndDay(New Date(2027, 12, 15))
            Assert.Equal("2", Scalar(db, "SELECT COUNT(*) FROM ExportSaleToAOT_SendDataLog"))
        End Using
    End Sub
End Class
