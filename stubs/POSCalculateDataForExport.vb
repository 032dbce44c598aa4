' Stands for POSCalculateDataForExport.dll, the vendor's per-transaction export calculation (not to be had).
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSCalculateDataForExport
    Public Class POSCalculateDataForExport
        ''' <summary>
        ''' Rebuilds the Export_Sale_OrderTransaction, Export_Sale_OrderDetail and
        ''' Export_Sale_PaymentDetail rows of one transaction from its OrderTransaction, OrderDetail
        ''' (with OrderDiscountDetail) and PayDetail rows, or from the ...Front tables when
        ''' isFrontTable. Each line's amounts are split into before-VAT and VAT parts by its VATType
        ''' and the transaction's VATPercent; the plain amounts include VAT. Lines with
        ''' OrderStatusID 3 (voided) are copied but left out of the transaction's totals.
        ''' </summary>
        Public Shared Function CalculateDataForExportForOneTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, ByVal isFrontTable As Boolean, ByRef resultText As String) As Boolean
            Dim front As String = If(isFrontTable, "Front", "")
            Dim dtTrans As DataTable = Query(conn, "SELECT ot.*, (SELECT dt.DocumentTypeHeader FROM DocumentType dt WHERE dt.DocumentTypeID = ot.DocType " & _
                                               "AND (dt.ComputerID = ot.CloseComputerID OR dt.ShopID = ot.ShopID) ORDER BY dt.LangID LIMIT 1) AS DocumentTypeHeader " & _
                                               "FROM OrderTransaction" & front & " ot WHERE ot.TransactionID = @p0 AND ot.ComputerID = @p1", transID, transComID)
            If dtTrans.Rows.Count = 0 Then
                resultText = "Transaction " & transID & " of computer " & transComID & " is not in OrderTransaction" & front
                Return False
            End If
            Dim trans As DataRow = dtTrans.Rows(0)
            Dim vatPercent As Decimal = trans("VATPercent")
            Dim dtDetail As DataTable = Query(conn, "SELECT od.*, IFNULL(p.ProductCode, '') AS ProductCode, IFNULL(p.ProductName, od.OtherFoodName) AS ProductName, " & _
                                                "IFNULL(odd.TotalRetailPrice, od.Amount * od.Price) AS RetailPrice, IFNULL(odd.SalePrice, od.Amount * od.Price) AS NetPrice " & _
                                                "FROM OrderDetail" & front & " od LEFT OUTER JOIN Products p ON od.ProductID = p.ProductID " & _
                                                "LEFT OUTER JOIN OrderDiscountDetail" & front & " odd ON odd.TransactionID = od.TransactionID AND odd.ComputerID = od.ComputerID AND odd.OrderDetailID = od.OrderDetailID " & _
                                                "WHERE od.TransactionID = @p0 AND od.ComputerID = @p1 ORDER BY od.OrderDetailID", transID, transComID)
            For Each table As String In New String() {"Export_Sale_OrderTransaction", "Export_Sale_OrderDetail", "Export_Sale_PaymentDetail"}
                Execute(conn, "DELETE FROM " & table & " WHERE TransactionID = @p0 AND ComputerID = @p1", transID, transComID)
            Next

            ' Totals: retail, discount, sale and service charge, each with VAT, before VAT and VAT.
            Dim total(11) As Decimal
            For Each line As DataRow In dtDetail.Rows
                Dim serviceCharge As Decimal = 0
                If line("HasServiceCharge") <> 0 Then serviceCharge = Math.Round(line("NetPrice") * trans("ServiceChargePercent") / 100, 2, MidpointRounding.AwayFromZero)
                Dim retail As Decimal() = SplitVAT(line("RetailPrice"), line("VATType"), vatPercent)
                Dim sale As Decimal() = SplitVAT(line("NetPrice"), line("VATType"), vatPercent)
                Dim charge As Decimal() = SplitVAT(serviceCharge, line("VATType"), vatPercent)
                Dim part As Decimal() = {retail(0), retail(0) - sale(0), sale(0), charge(0), retail(1), retail(1) - sale(1), sale(1), charge(1), retail(2), retail(2) - sale(2), sale(2), charge(2)}
                Execute(conn, "INSERT INTO Export_Sale_OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, ProductCode, ProductName, Amount, ProductSetType, VATType, HasServiceCharge, OrderStatusID, " & _
                              "TotalRetailPrice, DiscountPrice, SalePrice, ServiceCharge, TotalRetailPriceBeforeVAT, DiscountPriceBeforeVAT, SalePriceBeforeVAT, ServiceChargeBeforeVAT, " & _
                              "TotalRetailPriceVAT, DiscountPriceVAT, SalePriceVAT, ServiceChargeVAT) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, " & _
                              "@p11, @p12, @p13, @p14, @p15, @p16, @p17, @p18, @p19, @p20, @p21, @p22)", _
                              transID, transComID, line("OrderDetailID"), line("ProductID"), line("ProductCode"), line("ProductName"), line("Amount"), line("ProductSetType"), line("VATType"), line("HasServiceCharge"), line("OrderStatusID"), _
                              part(0), part(1), part(2), part(3), part(4), part(5), part(6), part(7), part(8), part(9), part(10), part(11))
                If line("OrderStatusID") <> 3 Then
                    For i As Integer = 0 To 11
                        total(i) += part(i)
                    Next
                End If
            Next

            Dim receiptNo As String = ""
            If trans("ReceiptID") <> 0 Then receiptNo = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(trans("DocumentTypeHeader"), trans("ReceiptYear"), trans("ReceiptMonth"), CStr(trans("ReceiptID")))
            Execute(conn, "INSERT INTO Export_Sale_OrderTransaction (TransactionID, ComputerID, CloseComputerID, SaleDate, ReceiptNo, TotalRetailPrice, DiscountPrice, ServiceCharge, " & _
                          "TotalRetailPriceBeforeVAT, DiscountPriceBeforeVAT, ServiceChargeBeforeVAT, TransactionVAT, ReceiptSalePrice) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12)", _
                          transID, transComID, trans("CloseComputerID"), trans("SaleDate"), receiptNo, total(0), total(1), total(3), total(4), total(5), total(7), total(10) + total(11), total(2) + total(3))

            Execute(conn, "INSERT INTO Export_Sale_PaymentDetail (TransactionID, ComputerID, PayDetailID, PayTypeID, PayPrice, CreditCardType) " & _
                          "SELECT TransactionID, ComputerID, PayDetailID, PayTypeID, Amount, CreditCardType FROM PayDetail" & front & " WHERE TransactionID = @p0 AND ComputerID = @p1", transID, transComID)
            resultText = ""
            Return True
        End Function

        ''' <summary>
        ''' An amount as {with VAT, before VAT, VAT}. VAT type 1: the amount includes VAT; 2: VAT is
        ''' added on top of it; any other: no VAT.
        ''' </summary>
        Private Shared Function SplitVAT(ByVal value As Decimal, ByVal vatType As Integer, ByVal vatPercent As Decimal) As Decimal()
            Dim vat As Decimal
            Select Case vatType
                Case 1
                    vat = Math.Round(value * vatPercent / (100 + vatPercent), 2, MidpointRounding.AwayFromZero)
                    Return {value, value - vat, vat}
                Case 2
                    vat = Math.Round(value * vatPercent / 100, 2, MidpointRounding.AwayFromZero)
                    Return {value + vat, value, vat}
                Case Else
                    Return {value, value, 0D}
            End Select
        End Function
    End Class
End Namespace
