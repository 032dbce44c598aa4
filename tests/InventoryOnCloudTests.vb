Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Xunit
Imports POSExportDataToOtherSystem

''' <summary>
''' Inventory-on-Cloud stock CSVs (program property 75 = 6 products, 7 materials) on fixture rows
''' of shop 2 ('S01'), written into a configured folder so that no folder dialog opens.
''' </summary>
Public Class InventoryOnCloudTests
    ''' <summary>
    ''' Both dates reappear in the expected file-name prefixes as day, month and year with no
    ''' separators, so Day1 becomes 14122026.
    ''' </summary>
    Private Shared ReadOnly Day1 As New Date(2026, 12, 14)
    Private Shared ReadOnly Day2 As New Date(2026, 12, 15)

    ''' <summary>A new empty folder, set with exportType as program property 75.</summary>
    Private Shared Function NewFolder(ByVal db As TestDatabase, ByVal exportType As Integer) As String
        ' The N format gives a GUID without hyphens, so each test writes into its own folder and
        ' ReadExport sees no file from another run.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "invoncloud_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        ' This must come before the export, which reads the type and the folder from this setting.
        db.SetExportType(exportType, folder)
        Return folder
    End Function

    ''' <summary>The lines of the one file whose name starts with prefix.</summary>
    Private Shared Function ReadExport(ByVal folder As String, ByVal prefix As String) As String()
        ' Assert.Single fails when the export wrote no file or several, so files(0) exists when
        ' the read runs.
        Dim files As String() = Directory.GetFiles(folder, prefix & "*.csv")
        Assert.Single(files)
        Return File.ReadAllLines(files(0))
    End Function

    ''' <summary>Runs export on a machine whose decimal separator is a comma.</summary>
    Private Shared Function WithDecimalComma(ByVal export As Func(Of Boolean)) As Boolean
        ' The culture is saved so that Finally restores it even if the export throws. de-DE writes
        ' 1.5 as 1,5, so the dots expected in the rows show output that ignores the thread
        ' culture.
        Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Return export()
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Function

    ''' <summary>Receipts of two days: doc type 8 (mapped through type 20), an unmapped doc type 35,
    ''' a voided line and a voided receipt.</summary>
    Private Shared Sub AddSales(ByVal db As TestDatabase)
        ' Receipt 1 puts order statuses 1 and 5 on P001 and statuses 2 and 3 on P002, and
        ' Cake|Slice holds the default pipe delimiter.
        db.Execute("INSERT INTO Products (ProductID, ProductCode, ProductName) VALUES (1, 'P001', 'Latte'), (2, 'P002', 'Cake|Slice');" & _
                   "INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, DocType, TransactionStatusID) VALUES " & _
                   " (1, 1, 2, '2026-12-14', 8, 2), (2, 1, 2, '2026-12-15', 35, 11), (3, 1, 2, '2026-12-15', 8, 5);" & _
                   "INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, OrderStatusID, SaleMode) VALUES " & _
                   " (1, 1, 1, 1, 2, 1, 1), (1, 1, 2, 1, 1, 5, 1), (1, 1, 3, 2, 1.5, 2, 2), (1, 1, 4, 2, 9, 3, 2)," & _
                   " (2, 1, 1, 1, 4, 1, 1), (3, 1, 1, 1, 10, 1, 1);" & _
                   "INSERT INTO ExportInvOnCloud_MappingDocumentType VALUES (20, 'SALE')")
    End Sub

    ''' <summary>Material documents: on day 1 a sale (20), a waste (22, configured in
    ''' PaymentTypeMaterialDocument), an unmapped void (21), a type not configured (23) and an
    ''' unapproved document; on day 2 one sale.</summary>
    Private Shared Sub AddMaterialDocuments(ByVal db As TestDatabase)
        ' Document 1 has two Milk lines (2 and 1), and type 20 has DocumentType rows in two
        ' languages. Flour, fine holds a comma.
        db.Execute("INSERT INTO ExportInvOnCloud_MappingDocumentType VALUES (20, 'SALE'), (22, 'WASTE');" & _
                   "INSERT INTO PaymentTypeMaterialDocument VALUES (22, 24);" & _
                   "INSERT INTO Materials VALUES (1, 'M001', 'Milk'), (2, 'M002', 'Flour, fine');" & _
                   "INSERT INTO DocumentType (DocumentTypeID, ShopID, LangID, MovementInStock) VALUES " & _
                   " (20, 2, 1, -1), (20, 2, 2, -1), (21, 2, 1, 1), (22, 2, 1, -1), (23, 2, 1, -1);" & _
                   "INSERT INTO Document VALUES (1, 2, 20, 2, '2026-12-14', 2), (2, 2, 22, 2, '2026-12-14', 2), (3, 2, 21, 2, '2026-12-14', 2)," & _
                   " (4, 2, 23, 2, '2026-12-14', 2), (5, 2, 20, 2, '2026-12-14', 1), (6, 2, 20, 2, '2026-12-15', 2);" & _
                   "INSERT INTO DocDetail VALUES (1, 2, 1, 2), (1, 2, 1, 1), (2, 2, 2, 0.5), (3, 2, 1, 1), (4, 2, 1, 9), (5, 2, 1, 100), (6, 2, 2, 2)")
    End Sub

    ''' <summary>
    ''' Day 1 P001 is 2 + 1 = 3, because statuses 1 and 5 both count. P002 keeps the 1.5 of status 2
    ''' but not the 9 of status 3. Day 2 P001 is receipt 2's 4 under SALE_POS, the default for its
    ''' unmapped doc type 35, and receipt 3's 10 is absent.
    ''' </summary>
    <Fact>
    Public Sub ProductCsvSumsSoldProductsPerDaySaleModeAndMapping()
        Using db As New TestDatabase
            Dim folder As String = NewFolder(db, 6)
            AddSales(db)
            ' It starts non-empty so the next assertion proves that a successful export clears the
            ' message.
            Dim resultText As String = "x"
            Assert.True(WithDecimalComma(Function() POSExportSaleStockMaterial.ExportSaleStockProductOrMaterialToCSV(db.DBUtil, db.Conn, Day1, Day2, TestDatabase.ShopID, resultText)))
            Assert.Equal("", resultText)
            ' There is no config row, so defaults apply: brand 0001, a pipe delimiter, ddMMyyyy
            ' dates, 0.## quantities and no header. The pipe in Cake|Slice is dropped, and the
            ' last column is the sale mode.
            Assert.Equal({"14122026|0001|S01|SALE|P001|Latte|3|1",
                          "14122026|0001|S01|SALE|P002|CakeSlice|1.5|2",
                          "15122026|0001|S01|SALE_POS|P001|Latte|4|1"}, ReadExport(folder, "SaleProduct_0001_S01_14122026_15122026_"))
        End Using
    End Sub

    <Fact>
    Public Sub MaterialCsvWritesEachConfiguredDocumentTypeUnderItsOwnMappingCode()
        Using db As New TestDatabase
            Dim folder As String = NewFolder(db, 7)
            AddMaterialDocuments(db)
            ' Going by the expected output, this row gives brand BR9, a comma delimiter,
            ' two-decimal amounts, yyyy-MM-dd dates, a header line and POSDEF for unmapped
            ' document types.
            db.Execute("INSERT INTO ExportInvOnCloud_ConfigSetting VALUES ('BR9', ',', '0.00', NULL, 'yyyy-MM-dd', NULL, 1, 'POSDEF')")
            Assert.True(WithDecimalComma(Function() POSExportSaleStockMaterial.ExportSaleStockProductOrMaterialToCSV(db.DBUtil, db.Conn, Day1, Day1, TestDatabase.ShopID, "")))
            ' Milk under SALE is 2 + 1 = 3, not doubled by the two language rows. Unmapped type 21
            ' gives POSDEF 1.00. Documents 4 (9) and unapproved 5 (100) are absent. The comma in
            ' Flour, fine is dropped because it is the delimiter.
            Assert.Equal({"SaleDate,BrandCode,ShopCode,MappingDocTypeCode,MaterialCode,MaterialName,Amount",
                          "2026-12-14,BR9,S01,POSDEF,M001,Milk,1.00",
                          "2026-12-14,BR9,S01,SALE,M001,Milk,3.00",
                          "2026-12-14,BR9,S01,WASTE,M002,Flour fine,0.50"}, ReadExport(folder, "SaleMaterial_BR9_S01_14122026_14122026_"))
        End Using
    End Sub

    ''' <summary>
    ''' Only document 6 is dated Day2 (M002, 2). With the default pipe delimiter and 0.## format,
    ''' the comma in Flour, fine stays and the amount reads 2.
    ''' </summary>
    <Fact>
    Public Sub EndOfDayWritesTheStockFileOfThatOneDay()
        Using db As New TestDatabase
            Dim folder As String = NewFolder(db, 7)
            AddMaterialDocuments(db)
            Dim export As New POSExportDataToOtherSystem.POSExportDataToOtherSystem(db.DBUtil, db.Conn)
            export.ExportSaleDataToTextFileWhenEndDay(TestDatabase.ShopID, Day2)
            Assert.Equal({"15122026|0001|S01|SALE|M002|Flour, fine|2"}, ReadExport(folder, "SaleMaterial_0001_S01_15122026_15122026_"))
        End Using
    End Sub

    ''' <summary>
    ''' Type 5 gives False without a message. After the switch to type 6, the failure comes from
    ''' writing and is reported in resultText.
    ''' </summary>
    <Fact>
    Public Sub ExportReturnsFalseForOtherTypesAndStepAndMessageOnFailure()
        Using db As New TestDatabase
            Dim folder As String = NewFolder(db, 5)
            AddSales(db)
            Dim resultText As String = ""
            Assert.False(POSExportSaleStockMaterial.ExportSaleStockProductOrMaterialToCSV(db.DBUtil, db.Conn, Day1, Day2, TestDatabase.ShopID, resultText))
            Assert.Equal("", resultText)
            db.SetExportType(6, folder)
            ' A lone % is not a valid .NET date format string, so formatting a date throws.
            db.Execute("INSERT INTO ExportInvOnCloud_ConfigSetting (DateFormat) VALUES ('%')")
            Assert.False(POSExportSaleStockMaterial.ExportSaleStockProductOrMaterialToCSV(db.DBUtil, db.Conn, Day1, Day2, TestDatabase.ShopID, resultText))
            Assert.StartsWith("Write Data To Text File : ", resultText)
        End Using
    End Sub

    <Fact>
    Public Sub NewExportConfigFallsBackToDefaultsForEmptyAndNullConfig()
        Using db As New TestDatabase
            Dim empty As SaleStockConfig_Data = SaleStockConfig_Data.NewExportConfig(db.List("SELECT * FROM ExportInvOnCloud_ConfigSetting"))
            ' Only the header flag is set here, and the NULL columns must give the same defaults
            ' as no row at all.
            db.Execute("INSERT INTO ExportInvOnCloud_ConfigSetting (ExportIncludeHeader) VALUES (1)")
            Dim nulls As SaleStockConfig_Data = SaleStockConfig_Data.NewExportConfig(db.List("SELECT * FROM ExportInvOnCloud_ConfigSetting"))
            For Each config As SaleStockConfig_Data In {empty, nulls}
                Assert.Equal({"0001", "|", "0.##", "#0.00", "ddMMyyyy", "ddMMyyyy_HHmmss", "SALE_POS"},
                             {config.BrandCode, config.Delimeter, config.StringFormat_Qty, config.StringFormat_Price,
                              config.StringFormat_Date, config.StringFormat_DateTime, config.DefaultDocumentTypeMappingCode})
            Next
            ' The header flag differs: 0 without a row and 1 from the row.
            Assert.Equal(0, empty.ExportIncludeHeaderColumn)
            Assert.Equal(1, nulls.ExportIncludeHeaderColumn)
        End Using
    End Sub
End Class
