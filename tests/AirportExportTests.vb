Imports System.Text.RegularExpressions
Imports Xunit
Imports POSExportDataToOtherSystem

''' <summary>
''' Airport sales text files (program property 75 = 1-2 GardeVex, 3-4 Don Mueang) on fixture rows of
''' shop 2, through the exporters that frmExportSaleToAirport's OK button calls for one day.
''' </summary>
Public Class AirportExportTests
    ''' <summary>
    ''' The fixture's sale day. AddSales puts receipt 4 on the day before, so each expected file
    ''' below also shows that a one-day export leaves that receipt out.
    ''' </summary>
    Private Shared ReadOnly SaleDate As New Date(2026, 12, 14)

    ''' <summary>Three receipts of 2026-12-14 (two items with a discount and a voided line paid in
    ''' cash; one paid half cash, half card; one voided receipt) and one receipt of the day before.</summary>
    Private Shared Sub AddSales(ByVal db As TestDatabase, ByVal accountingCode As String)
        ' Receipt 1 holds coffee 2 x 50, a cake of 80 discounted to 70, and a water line with
        ' OrderStatusID 3; no detail section lists that water line. Receipt 3 has status 5 with a
        ' void time and reason. The last figure of each OrderDiscountDetail row is the net line
        ' price, so receipt 1 nets 100 + 70 = 170, which matches its cash payment. The single
        ' Property row is needed: ExporterFailureIsReturnedAsErrorText deletes it, and both
        ' exporters then fail.
        db.Execute("INSERT INTO Property VALUES (1, 0);" & _
            "INSERT INTO DocumentType (DocumentTypeID, ShopID, ComputerID, LangID, DocumentTypeHeader) VALUES (8, 2, 0, 1, 'RC');" & _
            "INSERT INTO CompanyProfile VALUES (2, '" & accountingCode & "');" & _
            "INSERT INTO PayType (TypeID, PayType, PayTypeCode) VALUES (1, 'Cash', 'CA'), (2, 'Card', 'CC'), (10, 'Voucher', 'VC');" & _
            "INSERT INTO Products (ProductID, ProductCode, ProductName) VALUES (1, 'P001', 'Coffee'), (2, 'P002', 'Cake'), (3, 'P003', 'Sandwich'), (4, 'P004', 'Water');" & _
            "INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, DocType, CloseComputerID, SessionID, ReceiptYear, ReceiptMonth, ReceiptID," & _
            " TransactionStatusID, PaidTime, VoidTime, VoidReason, VATPercent, TransactionVAT, TransactionVATable) VALUES" & _
            " (1, 1, 2, '2026-12-14', 8, 1, 1, 2026, 12, 1, 2, '2026-12-14 09:10:00', NULL, NULL, 7, 11.1215, 170)," & _
            " (2, 1, 2, '2026-12-14', 8, 1, 1, 2026, 12, 2, 2, '2026-12-14 10:20:00', NULL, NULL, 7, 13.0841, 200)," & _
            " (3, 1, 2, '2026-12-14', 8, 1, 1, 2026, 12, 3, 5, '2026-12-14 11:30:00', '2026-12-14 11:45:00', 'Wrong item', 7, 3.9252, 60)," & _
            " (4, 1, 2, '2026-12-13', 8, 1, 1, 2026, 12, 4, 2, '2026-12-13 12:00:00', NULL, NULL, 7, 3.271, 50);" & _
            "INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, OrderStatusID, VATType) VALUES" & _
            " (1, 1, 1, 1, 2, 1, 1), (1, 1, 2, 2, 1, 1, 1), (1, 1, 3, 4, 1, 3, 1), (2, 1, 1, 3, 1, 1, 1), (3, 1, 1, 4, 3, 1, 1), (4, 1, 1, 1, 1, 1, 1);" & _
            "INSERT INTO OrderDiscountDetail VALUES (1, 1, 1, 100, 100, 100), (1, 1, 2, 80, 80, 70), (1, 1, 3, 20, 20, 20)," & _
            " (2, 1, 1, 200, 200, 200), (3, 1, 1, 60, 60, 60), (4, 1, 1, 50, 50, 50);" & _
            "INSERT INTO PayDetail (TransactionID, ComputerID, PayDetailID, PayTypeID, Amount) VALUES" & _
            " (1, 1, 1, 1, 170), (2, 1, 1, 1, 100), (2, 1, 2, 2, 100), (3, 1, 1, 1, 60), (4, 1, 1, 1, 50)")
    End Sub

    ''' <summary>The file text of one day and, when errNo is 0, its file name, from the exporter of
    ''' type 3-4 (Don Mueang) or 1-2 (GardeVex).</summary>
    Private Shared Function Export(ByVal db As TestDatabase, ByVal donMueang As Boolean, ByVal saleDay As Date, ByRef errNo As Integer, ByRef fileName As String,
                                   Optional ByVal shopID As Integer = TestDatabase.ShopID) As String
        ' Both ends of the range get the same { d '...' } literal, so each call exports one day.
        ' The TestDatabase's DBUtil and open connection go straight to the exporter.
        Dim d As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(saleDay)
        If donMueang Then Return New ExportSaleForDonmeaung().ExportSaleData(db.DBUtil, db.Conn, errNo, fileName, 1, d, d, shopID, 1)
        Return New ExportSaleForGardeVex().ExportSaleData(db.DBUtil, db.Conn, errNo, fileName, 1, d, d, shopID, 1)
    End Function

    Private Shared Function ExportLines(ByVal db As TestDatabase, ByVal donMueang As Boolean, ByRef fileName As String) As String()
        ' Starting errNo at -1 makes the equality check prove that the exporter itself set it to
        ' 0.
        Dim errNo As Integer = -1
        Dim text As String = Export(db, donMueang, SaleDate, errNo, fileName)
        Assert.Equal(0, errNo)
        ' The text is split on CRLF with empty entries kept. The tests compare the last element
        ' with the summary line, so the file text ends without a trailing line break.
        Return text.Split(New String() {vbCrLf}, StringSplitOptions.None)
    End Function

    <Fact>
    Public Sub GardeVexFileHoldsEverySectionWithTheDaysFigures()
        Using db As New TestDatabase
            AddSales(db, "ACC01")
            db.Execute("INSERT INTO ExportSaleToAirportShopSetting VALUES (2, 'GV0001', 'BR01')")
            Dim fileName As String = ""
            Dim lines As String() = ExportLines(db, False, fileName)
            ' GardeVex builds the file name from the airport shop code, _Sales_, the sale day as
            ' yyyyMMdd, an underscore and six more digits.
            Assert.Matches("^GV0001_Sales_20261214_\d{6}\.txt$", fileName)
            ' Holds the shop code, the branch code and the receipt number that GetReceiptHeader
            ' builds from header RC, the two-digit month, the year and the id padded to six
            ' digits. Its last digit is left off so each line can add its own.
            Dim head As String = "GV0001|BR01|RC122026/00000"
            ' Header figures are sums of the detail lines, not the total divided by 1.07. Receipt
            ' 1's 168.23 ex-VAT is 93.46 + 74.77, and its 11.77 VAT is 6.54 + 5.23 on the gross
            ' 180. The cake's 10 discount splits into 9.35 + 0.65 under code PA004/06. Receipt 1's
            ' voided water line is absent, while voided receipt 3 stays with its void time and
            ' reason. With property 76 unset, the code 1F02 appears.
            Assert.Equal(New String() {
                "[SALESHEADER]",
                head & "1|RD001|1|2026-12-14|01|2026-12-14 09:10:00|2026-12-14 09:10:00|2026-12-14 09:10:00||||||||||1|168.23|11.77|180.00|PA004/06|0.65|9.35|10.00|0.00|||||||",
                head & "2|RD001|1|2026-12-14|01|2026-12-14 10:20:00|2026-12-14 10:20:00|2026-12-14 10:20:00||||||||||1|186.92|13.08|200.00||0.00|0.00|0.00|0.00|||||||",
                head & "3|RD001|1|2026-12-14|01|2026-12-14 11:30:00|2026-12-14 11:30:00|2026-12-14 11:30:00||||||||||1|56.07|3.93|60.00||0.00|0.00|0.00|0.00|2026-12-14 11:45:00|Wrong item|||||",
                "[SALESDETAIL]",
                head & "1|RD001|1|2026-12-14|1|1F02|P001|Coffee|1|7.00|2.00|0012|46.73|50.00|93.46|6.54|100.00||0.00|0.00|0.00",
                head & "1|RD001|1|2026-12-14|2|1F02|P002|Cake|1|7.00|1.00|0012|74.77|80.00|74.77|5.23|80.00|PA004/06|9.35|10.00|0.00",
                head & "2|RD001|1|2026-12-14|1|1F02|P003|Sandwich|1|7.00|1.00|0012|186.92|200.00|186.92|13.08|200.00||0.00|0.00|0.00",
                head & "3|RD001|1|2026-12-14|1|1F02|P004|Water|1|7.00|3.00|0012|18.69|20.00|56.07|3.93|60.00||0.00|0.00|0.00",
                "[SALESPAYMENT]"}, lines.Take(10).ToArray())
            ' Receipt 2's card half carries payment code 3 and its cash half code 1, one line per
            ' PayDetail row. The order of the four payment lines is not asserted.
            Assert.Contains(head & "2|RD001|1|2026-12-14|3|THB|1.000000|100.00|100.00", lines)
            ' The voided receipt 3 keeps its cash line in this section, although the day sums
            ' below leave it out.
            Assert.Contains(head & "3|RD001|1|2026-12-14|1|THB|1.000000|60.00|60.00", lines)
            ' Skip(14) passes the payment section header and its four lines. Cash sums to 270 =
            ' 170 + 100, from receipts 1 and 2 only. The sales sum shows gross 380 = 180 + 200 and
            ' net 370 = 170 + 200, again without receipt 3.
            Assert.Equal(New String() {
                "[SUMPAYMENT]",
                "GV0001|BR01|2026-12-14|1|THB|1.000000|270.00|270.00",
                "GV0001|BR01|2026-12-14|3|THB|1.000000|100.00|100.00",
                "[SUMSALES]",
                "GV0001|BR01|2026-12-14|380.00|370.00|380.00|370.00|370.00"}, lines.Skip(14).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub DonMueangFileHoldsEverySectionWithTheDaysFigures()
        Using db As New TestDatabase
            ' Don Mueang reads four pipe-separated parts of the accounting code. B001 and IDN01
            ' appear in the SHOP section, and P0001 and C01 in the BRANCH section.
            AddSales(db, "B001|P0001|IDN01|C01")
            ' Program property 76 of shop 2 holds padded text. The expected 1F05 in the detail
            ' lines shows the value is trimmed and cut to four characters.
            db.Execute("INSERT INTO ProgramPropertyValue VALUES (1, 76, 2, 0, ' 1F05X ')")
            Dim fileName As String = ""
            Dim lines As String() = ExportLines(db, True, fileName)
            ' Unlike GardeVex, no underscore separates the sale day from the six trailing digits,
            ' and the branch code P0001 leads the name.
            Assert.Matches("^P0001_Sales_20261214\d{6}\.txt$", fileName)
            Assert.Equal("[MAIN]|TITLE=OTHERPOS2CPOS", lines(0) & "|" & lines(1))
            ' The creation stamp comes from the export's own clock, so only its shape is checked.
            Assert.Matches("^CREATE=\d{4}-\d\d-\d\d \d\d:\d\d:\d\d$", lines(2))
            ' Don Mueang carries net figures after discount. Receipt 1 shows VAT 11.12 and 158.88
            ' = 170 - 11.12, and the cake line is 70.00 with VAT 70 x 7 / 107 = 4.58 and net
            ' 65.42. The cash sum 330 = 170 + 100 + 60 includes voided receipt 3, while the
            ' summary of 370 leaves it out.
            Assert.Equal(New String() {
                "FROM=2026-12-14", "TO=2026-12-14", "[SHOP]", "B001|Shop One|IDN01", "[BRANCH]", "P0001|1|Shop One|C01",
                "[SALE]", "P0001|RC122026/000001|2026-12-14|RD001|01|1|2026-12-14 09:10:00||||||||1|11.12|158.88||",
                "[SALE_DTL]", "1|1F05|P001|Coffee|1|7.00|2.00|0012|50.00|6.54|93.46", "2|1F05|P002|Cake|1|7.00|1.00|0012|70.00|4.58|65.42",
                "[SALE]", "P0001|RC122026/000002|2026-12-14|RD001|01|1|2026-12-14 10:20:00||||||||1|13.08|186.92||",
                "[SALE_DTL]", "1|1F05|P003|Sandwich|1|7.00|1.00|0012|200.00|13.08|186.92",
                "[SALE]", "P0001|RC122026/000003|2026-12-14|RD001|01|1|2026-12-14 11:30:00||||||||1|3.93|56.07|2026-12-14 11:45:00|Wrong item",
                "[SALE_DTL]", "1|1F05|P004|Water|1|7.00|3.00|0012|20.00|3.93|56.07",
                "[SALE_PAYMENT_DATA]", "P0001|2026-12-14|1|THB|1.000000|330.00|330.00", "P0001|2026-12-14|3|THB|1.000000|100.00|100.00",
                "[SUMMARY]", "370.00|370.00|370.00"}, lines.Skip(3).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub DayWithoutSalesGivesTheNoSaleDataMessage()
        Using db As New TestDatabase
            ' The requested day holds no receipt, so both exporters must report an empty day.
            AddSales(db, "B001|P0001")
            For Each donMueang As Boolean In {False, True}
                ' errNo and the file-name argument start with other values, so the check proves
                ' the exporter overwrites both. The message comes back through the file-name
                ' argument, and the returned text is empty.
                Dim errNo As Integer = 0, text As String = "x"
                Assert.Equal("", Export(db, donMueang, New Date(2026, 12, 10), errNo, text))
                Assert.Equal("99|There is no sale data for seleted date", errNo & "|" & text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ShopCodesFallBackToAccountingCodeThenZeros()
        Using db As New TestDatabase
            AddSales(db, "ACC01")
            Dim fileName As String = ""
            Dim lines As String() = ExportLines(db, False, fileName)
            ' Without an ExportSaleToAirportShopSetting row, GardeVex writes the accounting code
            ' ACC01 as a single field in place of shop and branch codes. It does so in the file
            ' name, the receipt lines and the day sum.
            Assert.StartsWith("ACC01_Sales_20261214_", fileName)
            Assert.StartsWith("ACC01|RC122026/000001|RD001|", lines(1))
            Assert.Equal("ACC01|2026-12-14|380.00|370.00|380.00|370.00|370.00", lines.Last())
            ' Don Mueang finds no pipe-separated parts in ACC01, so the shop and branch codes both
            ' become 0000000 and the other fields are empty.
            lines = ExportLines(db, True, fileName)
            Assert.StartsWith("0000000_Sales_20261214", fileName)
            Assert.Equal(New String() {"[SHOP]", "0000000|Shop One|", "[BRANCH]", "0000000|1|Shop One|"}, lines.Skip(5).Take(4).ToArray())
            ' Index 10 is the first sale line: it follows the five main lines, the four shop and
            ' branch lines, and [SALE].
            Assert.StartsWith("0000000|RC122026/000001|", lines(10))
        End Using
    End Sub

    <Fact>
    Public Sub GardeVexPromoCodeComesFromPromotionGroupThenPayType()
        Using db As New TestDatabase
            AddSales(db, "ACC01")
            ' Ties promotion group 7 to receipt 1 and switches both of receipt 2's payments to pay
            ' type 10.
            db.Execute("INSERT INTO PromotionPriceGroup VALUES (7, 'PROMO7', 'Cake promotion');" & _
                "INSERT INTO OrderPromotionDiscountDetail VALUES (1, 1, 7, 10);" & _
                "UPDATE PayDetail SET PayTypeID = 10 WHERE TransactionID = 2")
            Dim fileName As String = ""
            Dim lines As String() = ExportLines(db, False, fileName)
            ' The promotion group's code replaces PA004/06 on receipt 1's header and on its
            ' discounted cake line.
            Assert.Contains("|180.00|PROMO7|0.65|", lines(1))
            Assert.Contains("|Cake|1|7.00|1.00|0012|74.77|80.00|74.77|5.23|80.00|PROMO7|", lines(6))
            ' Receipt 2 has no discount but still takes a code: VC, the PayTypeCode of its voucher
            ' payments.
            Assert.Contains("|200.00|VC|0.00|", lines(2))
            Assert.EndsWith("|200.00|VC|0.00|0.00|0.00", lines(7))
            ' The voucher pay type sums under payment code 4, covering both halves: 100 + 100.
            Assert.Contains("ACC01|2026-12-14|4|THB|1.000000|200.00|200.00", lines)

            ' A row in ExportSaleToAirport_PaymentPromoCode for pay type 10 takes precedence over
            ' the pay type's own code.
            db.Execute("INSERT INTO ExportSaleToAirport_PaymentPromoCode VALUES (10, 'AP10')")
            lines = ExportLines(db, False, fileName)
            Assert.Contains("|200.00|AP10|0.00|", lines(2))
        End Using
    End Sub

    <Fact>
    Public Sub ShopZeroExportsTheAirportShopsOfProductLevelOnly()
        Using db As New TestDatabase
            AddSales(db, "B001|P0001")
            ' Shop 3 is a live product level and shop 5 a deleted one. Each has one paid receipt
            ' on the sale day.
            db.Execute("INSERT INTO ProductLevel (ProductLevelID, ProductLevelName, Deleted) VALUES (3, 'Shop Two', 0), (5, 'Closed shop', 1);" & _
                "INSERT INTO DocumentType (DocumentTypeID, ShopID, ComputerID, LangID, DocumentTypeHeader) VALUES (8, 3, 0, 1, 'RC'), (8, 5, 0, 1, 'RC');" & _
                "INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, DocType, CloseComputerID, SessionID, ReceiptYear, ReceiptMonth, ReceiptID," & _
                " TransactionStatusID, PaidTime) VALUES (5, 1, 3, '2026-12-14', 8, 1, 1, 2026, 12, 5, 2, '2026-12-14 12:00:00'), (6, 1, 5, '2026-12-14', 8, 1, 1, 2026, 12, 6, 2, '2026-12-14 12:10:00');" & _
                "INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, OrderStatusID) VALUES (5, 1, 1, 1, 1, 1), (6, 1, 1, 1, 1, 1);" & _
                "INSERT INTO OrderDiscountDetail VALUES (5, 1, 1, 50, 50, 50), (6, 1, 1, 50, 50, 50);" & _
                "INSERT INTO PayDetail (TransactionID, ComputerID, PayDetailID, PayTypeID, Amount) VALUES (5, 1, 1, 1, 50), (6, 1, 1, 1, 50)")
            For Each donMueang As Boolean In {False, True}
                Dim errNo As Integer = -1, fileName As String = ""
                ' Shop 0 exports receipts of shops 2 and 3, but not of deleted shop 5.
                Dim text As String = Export(db, donMueang, SaleDate, errNo, fileName, 0)
                Assert.Equal(0, errNo)
                Assert.Contains("RC122026/000001|", text)
                Assert.Contains("RC122026/000005|", text)
                Assert.DoesNotContain("RC122026/000006|", text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ReceiptsOfANewSessionOnTheSameComputerGetTheNextSessionNumber()
        Using db As New TestDatabase
            AddSales(db, "B001|P0001")
            ' Moving receipts 2 and 3 to session 2 of the same computer changes the two-digit
            ' field after the sale day.
            db.Execute("UPDATE OrderTransaction SET SessionID = 2 WHERE TransactionID IN (2, 3)")
            Dim fileName As String = ""
            Dim lines As String() = ExportLines(db, False, fileName)
            ' IndexOf plus 11 lands on the closing pipe of the 12-character date field, so each
            ' substring is the pipe-wrapped session field, such as |01|.
            Assert.Equal({"|01|", "|02|", "|02|"}, lines.Skip(1).Take(3).Select(Function(l) l.Substring(l.IndexOf("|2026-12-14|") + 11, 4)).ToArray())
            lines = ExportLines(db, True, fileName)
            ' In Don Mueang the session field follows |RD001|, and plus 6 lands on that field's
            ' closing pipe.
            Assert.Equal({"|01|", "|02|", "|02|"}, lines.Where(Function(l) l.StartsWith("P0001|RC")).Select(Function(l) l.Substring(l.IndexOf("|RD001|") + 6, 4)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub GardeVexNonVatLineOfSeveralUnitsKeepsItsWholeDiscount()
        Using db As New TestDatabase
            AddSales(db, "ACC01")
            ' The cake line becomes VAT type 0 with two units, keeping the same 80 total and 10
            ' discount.
            db.Execute("UPDATE OrderDetail SET VATType = 0, Amount = 2 WHERE TransactionID = 1 AND OrderDetailID = 2")
            Dim fileName As String = ""
            Dim lines As String() = ExportLines(db, False, fileName)
            ' The line figures stay 74.77, 5.23 and 80.00, and the unit figures are halves of
            ' them: 80 / 2 = 40.00 and 74.77 / 2 gives 37.39. Per unit the discount is 10 / 2 =
            ' 5.00, and 9.35 / 2 gives 4.68, so the two units still carry the whole 10.
            Assert.Equal("ACC01|RC122026/000001|RD001|1|2026-12-14|2|1F02|P002|Cake|2|7.00|2.00|0012|37.39|40.00|74.77|5.23|80.00|PA004/06|4.68|5.00|0.00", lines(6))
        End Using
    End Sub

    <Fact>
    Public Sub ExporterFailureIsReturnedAsErrorText()
        Using db As New TestDatabase
            AddSales(db, "B001|P0001")
            ' Removing the only Property row makes the exporters' read of its first row fail with
            ' the DataRowCollection message.
            db.Execute("DELETE FROM Property")
            For Each donMueang As Boolean In {False, True}
                Dim errNo As Integer = 0, text As String = ""
                Assert.Equal("", Export(db, donMueang, SaleDate, errNo, text))
                ' Both exporters catch the failure and return errNo 99, with the exception message
                ' in the file-name argument and empty text.
                Assert.Equal("99|There is no row at position 0.", errNo & "|" & text)
            Next
        End Using
    End Sub
End Class
