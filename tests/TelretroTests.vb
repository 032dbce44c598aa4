Imports System.IO
Imports Xunit
Imports POSExportDataToOtherSystem

''' <summary>
''' TELRETRO (program property 75 = 5): the export file that frmExportSaleToTELRETRO's OK button
''' writes, and the shop, product-group and pay-type mappings its setting forms save and reload.
''' </summary>
Public Class TelretroTests
    Private Shared ReadOnly Day1 As New Date(2026, 12, 14)
    Private Shared ReadOnly Day2 As New Date(2026, 12, 15)

    ''' <summary>Two groups, three pay types and paid receipts over two days (receipt 2 has a
    ''' voided item and a service charge; receipt 4 is not paid).</summary>
    Private Shared Sub AddSales(ByVal db As TestDatabase)
        ' Product 100 sits in dept 10 and so group 1, product 200 sits in dept 20 and group 2, and
        ' group 3 is flagged deleted. Receipt 1 pays 100 + 30 + 7 VAT = 137. Receipt 2 pays 80 for
        ' Cake + 10 service charge + 0.7 VAT = 90.7 by an EDC card, with its voided 30 left out.
        ' Receipt 3 pays 90 by pay type 3, whose name is NULL and whose card number is not from
        ' EDC.
        db.Execute("INSERT INTO DocumentType (DocumentTypeID, ShopID, ComputerID, LangID, DocumentTypeHeader) VALUES (8, 2, 1, 1, 'R');" & _
                   "INSERT INTO ProductGroup VALUES (1, 'FD', 'Food', 0), (2, 'BV', 'Beverage', 0), (3, 'OLD', 'Old', 1);" & _
                   "INSERT INTO ProductDept (ProductDeptID, ProductGroupID) VALUES (10, 1), (20, 2);" & _
                   "INSERT INTO Products VALUES (100, 'P100', 'Fried rice', 'Fried rice', 10), (200, 'P200', 'Iced tea', 'Iced tea', 20);" & _
                   "INSERT INTO PayType (TypeID, DisplayName) VALUES (1, 'Cash'), (2, 'Credit'), (3, NULL);" & _
                   "INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, DocType, CloseComputerID, ReceiptYear, ReceiptMonth, ReceiptID, " & _
                   " TransactionStatusID, TransactionExcludeVAT, ServiceCharge, ServiceChargeVAT) VALUES (1, 1, 2, '2026-12-14', 8, 1, 2026, 12, 1, 2, 7, 0, 0)," & _
                   " (2, 1, 2, '2026-12-14', 8, 1, 2026, 12, 2, 2, 0, 10, 0.7), (3, 1, 2, '2026-12-15', 8, 1, 2026, 12, 3, 2, 0, 0, 0), (4, 1, 2, '2026-12-15', 8, 1, 2026, 12, 4, 5, 0, 0, 0);" & _
                   "INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, OtherFoodName, OtherProductGroupID, Amount, OrderStatusID) VALUES" & _
                   " (1, 1, 1, 100, '', 0, 2, 1), (1, 1, 2, 200, '', 0, 1, 1), (2, 1, 1, 0, 'Cake', 2, 1, 1), (2, 1, 2, 200, '', 0, 1, 3), (3, 1, 1, 200, '', 0, 3, 1), (4, 1, 1, 100, '', 0, 1, 1);" & _
                   "INSERT INTO OrderDiscountDetail (TransactionID, ComputerID, OrderDetailID, SalePrice) VALUES (1, 1, 1, 100), (1, 1, 2, 30), (2, 1, 1, 80), (2, 1, 2, 30), (3, 1, 1, 90), (4, 1, 1, 50);" & _
                   "INSERT INTO PayDetail (TransactionID, ComputerID, PayDetailID, PayTypeID, Amount, CreditCardNo, IsFromEDC) VALUES" & _
                   " (1, 1, 1, 1, 137, '', 0), (2, 1, 1, 2, 90.7, '411122223333', 1), (3, 1, 1, 3, 90, '999', 0), (4, 1, 1, 1, 50, '', 0)")
    End Sub

    ''' <summary>Runs the export as the OK button does, into a fresh folder, and returns the lines
    ''' of the one file it writes (each line with its trailing filler cut).</summary>
    Private Shared Function Export(ByVal db As TestDatabase, ByVal startDate As Date, ByVal endDate As Date) As String()
        ' The folder string ends with the directory separator, which is the form in which the
        ' export is given it.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "telretro_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(folder)
        Dim result As String = ""
        ' The export takes its dates as MySQL-formatted strings, not as Date values.
        Assert.True(ExportSaleToTELRETRO.ExportSaleDataToTELRETRO(New ClassGlobalVariable(db.DBUtil, db.Conn), pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(startDate), _
                                                                  pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(endDate), TestDatabase.ShopID, folder, result))
        Dim files As String() = Directory.GetFiles(folder, "ExportSale_S01*.txt")
        Assert.Single(files)
        Dim lines As String() = File.ReadAllLines(files(0))
        ' The folder is deleted once read, so a failing length check below leaves no folder
        ' behind.
        Directory.Delete(folder, True)
        ' Header, detail and total lines are all padded to 127 characters, so TrimEnd below cuts
        ' only the filler and the expected lines can omit it.
        Assert.All(lines, Sub(l) Assert.Equal(127, l.Length))
        Return lines.Select(Function(l) l.TrimEnd()).ToArray()
    End Function

    ''' <summary>
    ''' Header amounts are in hundredths, so 137 becomes 0000013700, and pay codes 001 and 002 are
    ''' widened to five digits. Only receipt 2's EDC card is printed, while receipt 3's 999 is
    ''' zero-filled. Detail lines carry the quantity, then hundredths: Fried rice is 2 for 100.00,
    ''' VAT is 1 for 7.00 under code 0900, and the service charge is 10.00 under 0901. Each total
    ''' line sums the day's quantities (2+1+1+1+1+1 = 7) and amounts (100+30+7+80+10+0.7 = 227.70).
    ''' </summary>
    <Fact>
    Public Sub ExportWritesHeaderDetailAndTotalLinesWithTheMappings()
        Using db As New TestDatabase
            AddSales(db)
            db.Execute("INSERT INTO TELRETRO_ExportTextFile_MappingShop VALUES (2, '1234567', '77', 'Airport Shop A');" & _
                       "INSERT INTO TELRETRO_ExportTextFile_MappingProductGroup VALUES (1, '0101'), (2, '0102'), (-1, '0900'), (-2, '0901');" & _
                       "INSERT INTO TELRETRO_ExportTextFile_MappingPayType VALUES (1, '001'), (2, '002')")
            ' Company code 1234567 and shop code 77 are zero-filled to ten and five digits after
            ' H, and the shop name is upper-cased and padded to 50.
            Dim shop As String = "H000123456700077" & "AIRPORT SHOP A".PadRight(50)
            Assert.Equal({shop & "1412202600R122026/000001" & "0000013700" & "00001" & "000000000000",
                          shop & "1412202600R122026/000002" & "0000009070" & "00002" & "411122223333",
                          shop & "1512202600R122026/000003" & "0000009000" & "00006" & "000000000000",
                          "D14122026000100R122026/000001000000P100" & "FRIED RICE".PadRight(50) & "010100020000010000",
                          "D14122026000200R122026/000001000000P200" & "ICED TEA".PadRight(50) & "010200010000003000",
                          "D14122026000200R122026/0000010000000000" & "VAT".PadRight(50) & "090000010000000700",
                          "D14122026000300R122026/0000020000000000" & "CAKE".PadRight(50) & "010200010000008000",
                          "D14122026000300R122026/0000020000000000" & "SERIVCECHARGE".PadRight(50) & "090100010000001000",
                          "D14122026000300R122026/0000020000000000" & "VAT".PadRight(50) & "090000010000000070",
                          "D15122026000400R122026/000003000000P200" & "ICED TEA".PadRight(50) & "010200030000009000",
                          "T14122026" & "0005" & "0000000007" & "0000022770",
                          "T15122026" & "0006" & "0000000003" & "0000009000"}, Export(db, Day1, Day2))
        End Using
    End Sub

    ''' <summary>
    ''' Without mapping rows, the header shows SHOP ONE and other codes in place of the mapped ones.
    ''' Unmapped pay type 1 gets 00006, the code receipt 3 has in the mapped test.
    ''' </summary>
    <Fact>
    Public Sub ExportFallsBackToDefaultCodesWithoutMappings()
        Using db As New TestDatabase
            AddSales(db)
            ' Day 1 only: two H lines, six D lines, one T line.
            Dim lines As String() = Export(db, Day1, Day1)
            Assert.Equal(9, lines.Length)
            Assert.Equal("H000001102000000" & "SHOP ONE".PadRight(50) & "1412202600R122026/000001" & "0000013700" & "00006" & "000000000000", lines(0))
            ' Group codes (at 89): unmapped group 0003; VAT and service charge 0004.
            Assert.Equal({"0003", "0004", "0004"}, {lines(2).Substring(89, 4), lines(4).Substring(89, 4), lines(6).Substring(89, 4)})
            ' The name field starts at 39 and is 50 wide, which is why the group code read above
            ' starts at 89.
            Assert.Equal({"VAT", "SERIVCECHARGE"}, {lines(4).Substring(39, 3), lines(6).Substring(39, 13)})
        End Using
    End Sub

    <Fact>
    Public Sub ExportWithNoPaidReceiptsInRangeWritesAnEmptyFile()
        Using db As New TestDatabase
            AddSales(db)
            ' Both dates lie after every receipt, yet the export still succeeds and writes one
            ' file with no lines.
            Assert.Empty(Export(db, Day2.AddDays(1), Day2.AddDays(3)))
        End Using
    End Sub

    ''' <summary>
    ''' The test starts with no mapping row. The second save replaces the first instead of adding a
    ''' row, and a shop name with an apostrophe comes back unchanged.
    ''' </summary>
    <Fact>
    Public Sub ShopMappingSavesAndReloadsReplacingTheOldRow()
        Using db As New TestDatabase
            Assert.Equal(0, ExportDataToRBSCSQL.GetMappingShop(db.DBUtil, db.Conn, TestDatabase.ShopID).Rows.Count)
            ExportDataToRBSCSQL.UpdateMappingShopData(db.DBUtil, db.Conn, TestDatabase.ShopID, "11", "22", "Old")
            ExportDataToRBSCSQL.UpdateMappingShopData(db.DBUtil, db.Conn, TestDatabase.ShopID, "1234567", "77", "O'Hare Shop")
            Dim rows As DataRowCollection = ExportDataToRBSCSQL.GetMappingShop(db.DBUtil, db.Conn, TestDatabase.ShopID).Rows
            Assert.Equal(1, rows.Count)
            Assert.Equal({"1234567", "77", "O'Hare Shop"}, {rows(0)("CompanyCode"), rows(0)("ShopCode"), rows(0)("ShopName")})
        End Using
    End Sub

    <Fact>
    Public Sub ProductGroupMappingSavesAndReloadsWithVATAndServiceChargeRows()
        Using db As New TestDatabase
            AddSales(db)
            ExportDataToRBSCSQL.UpdateMappingProductGroup(db.DBUtil, db.Conn, 1, "0101")
            ExportDataToRBSCSQL.UpdateMappingProductGroup(db.DBUtil, db.Conn, 1, "0111")
            ' The VAT and service-charge constants are the negative group IDs, -1 and -2, as the
            ' lookups below show. The service charge is saved with an empty code.
            ExportDataToRBSCSQL.UpdateMappingProductGroup(db.DBUtil, db.Conn, ExportSaleToTELRETRO.RBSCPRODUCTGROUPID_VAT, "0900")
            ExportDataToRBSCSQL.UpdateMappingProductGroup(db.DBUtil, db.Conn, ExportSaleToTELRETRO.RBSCPRODUCTGROUPID_SERVICECHARGE, "")
            ' The grid lists groups not deleted, by code: BV (no mapping yet), then FD.
            Dim grid As DataTable = ExportDataToRBSCSQL.ListAllMappingProductGroup(db.DBUtil, db.Conn)
            ' Group 3 is flagged deleted and so is missing. BV has no mapping row, so its code
            ' column is DBNull, while FD shows the second save, 0111.
            Assert.Equal({"BV", "FD"}, grid.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ProductGroupCode"))))
            Assert.True(IsDBNull(grid.Rows(0)("TELRETROProductGroupCode")))
            Assert.Equal("0111", grid.Rows(1)("TELRETROProductGroupCode"))
            Dim vatAndServiceCharge As DataTable = ExportDataToRBSCSQL.GetMappingProductGroupForVATServiceCharge(db.DBUtil, db.Conn)
            Assert.Equal("0900", vatAndServiceCharge.Select("ProductGroupID = -1")(0)("TELRETROProductGroupCode"))
            ' A code saved as an empty string comes back as an empty string, not as DBNull.
            Assert.Equal("", vatAndServiceCharge.Select("ProductGroupID = -2")(0)("TELRETROProductGroupCode"))
        End Using
    End Sub

    <Fact>
    Public Sub PayTypeMappingSavesAndReloadsForTheShopPayTypes()
        Using db As New TestDatabase
            AddSales(db)
            ' The second save replaces 002 with 020 for pay type 2.
            ExportDataToRBSCSQL.UpdateMappingPayType(db.DBUtil, db.Conn, 2, "002")
            ExportDataToRBSCSQL.UpdateMappingPayType(db.DBUtil, db.Conn, 2, "020")
            ' The IDs go in as one comma-separated string. Type 1 is outside the list and absent,
            ' and type 3 has no mapping row, so its code is DBNull.
            Dim grid As DataTable = ExportDataToRBSCSQL.ListAllMappingPayType(db.DBUtil, db.Conn, "2, 3")
            Assert.Equal({2, 3}, grid.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("TypeID"))))
            Assert.Equal("020", grid.Rows(0)("TELRETROPaymentCode"))
            Assert.True(IsDBNull(grid.Rows(1)("TELRETROPaymentCode")))
        End Using
    End Sub
End Class
