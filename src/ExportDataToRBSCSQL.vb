''' <summary>
''' Reads paid sales from a MySQL point-of-sale database for a TELRETRO export, and reads and
''' rewrites the tables that map local shops, product groups and pay types to TELRETRO codes. Every
''' method is Shared and keeps no state. The caller supplies a CDBUtil and an open MySqlConnection,
''' and each query runs through dbUtil.List, which returns a DataTable, or dbUtil.sqlExecute, which
''' returns an Integer. The export queries left-join the mapping tables, so codes saved by the
''' Update methods appear as TELRETROProductGroupCode and TELRETROPaymentCode columns in the export
''' rows. Each Update method deletes the rows for its key before inserting one new row.
''' </summary>
Class ExportDataToRBSCSQL

#Region "For TELRETRO"

    ''' <summary>
    ''' Returns two tables. Item lines come back through the ByRef dtOrderData, and payment lines
    ''' come back as the return value. startDate and endDate are placed into the SQL text unchanged,
    ''' so they must already be valid SQL date expressions, for example quoted literals.
    ''' </summary>
    Public Shared Function GetExportDataToTELRETRO(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                              ByVal shopID As Integer, ByVal startDate As String, ByVal endDate As String, ByRef dtOrderData As DataTable) As DataTable
        Dim strSQL As String
        ' Only transactions whose status is TransactionStatus.Pay are exported. The enum value is
        ' converted to its integer text for the IN clause.
        Dim strGeneralTransactionStatus As String = CInt(TransactionStatus.Pay)
        ' Builds a comma-separated list of three integers, such as "a, b, c", for the IN clause.
        ' Lines with any other order status are left out.
        Dim strGeneralOrderStatus As String = CInt(OrderStatus.Normal) & ", " & _
                                                CInt(OrderStatus.Bill) & ", " & _
                                                CInt(OrderStatus.VoidSingleItem)

        ' The inner joins keep an order line only if it has an OrderDiscountDetail row. The
        ' DocumentType join uses CloseComputerID for DocType 8 and ShopID for other types. Because
        ' that join is an outer join, a ReceiptID of 0 gives a null DocumentTypeHeader instead of
        ' dropping the row. The product group comes through the product's department when
        ' ProductID is not 0. When ProductID is 0, it comes from OtherProductGroupID. The TELRETRO
        ' code is null for groups that have no mapping.
        strSQL = "SELECT dt.DocumentTypeHeader, ot.ReceiptYear, ot.ReceiptMonth, ot.ReceiptID, ot.SaleDate, " & _
                    "  od.TransactionID, od.ComputerID, od.OrderDetailID, ot.TransactionExcludeVAT, ot.ServiceCharge, ot.ServiceChargeVAT, " & _
                    "  odd.TotalPrice, odd.TotalRetailPrice, odd.SalePrice, od.Amount, od.Price, " & _
                    "  od.ProductID, od.OtherFoodName, p.ProductCode, p.ProductName, p.ProductName1, pg.ProductGroupCode, " & _
                    "  od.OtherProductGroupID, pg.ProductGroupID, mp.TELRETROProductGroupCode " & _
                    "FROM OrderTransaction ot " & _
                    " INNER JOIN OrderDetail od ON ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID " & _
                    " INNER JOIN OrderDiscountDetail odd ON odd.TransactionID = od.TransactionID AND odd.ComputerID = od.ComputerID AND " & _
                    "  odd.OrderDetailID = od.OrderDetailID " & _
                    " LEFT OUTER JOIN DocumentType dt ON ot.DocType = dt.DocumentTypeID AND ot.ReceiptID <> 0 AND " & _
                    "  ((ot.DocType = 8 AND ot.CloseComputerID = dt.ComputerID) OR (ot.DocType <> 8 AND ot.ShopID = dt.ShopID)) AND dt.LangID = 1 " & _
                    " LEFT OUTER JOIN Products p ON od.ProductID = p.ProductID AND od.ProductID <> 0 " & _
                    " LEFT OUTER JOIN ProductDept pd ON p.ProductDeptID = pd.ProductDeptID " & _
                    " LEFT OUTER JOIN ProductGroup pg ON (pd.ProductGroupID = pg.ProductGroupID AND od.ProductID <> 0) OR " & _
                    "  (pg.ProductGroupID = od.OtherProductGroupID AND od.ProductID = 0) " & _
                    " LEFT OUTER JOIN TELRETRO_ExportTextFile_MappingProductGroup mp ON mp.ProductGroupID = pg.ProductGroupID " & _
                    "WHERE ot.SaleDate >= " & startDate & _
                    " AND ot.SaleDate <= " & endDate & _
                    " AND ot.TransactionStatusID IN (" & strGeneralTransactionStatus & _
                    ") AND " & _
                    " od.OrderStatusID IN (" & strGeneralOrderStatus & ") " & _
                    " Order By ot.SaleDate, ot.DocType, ot.CloseComputerID, ot.ReceiptYear, ot.ReceiptMonth, ot.ReceiptID, od.OrderDetailID "

        ' The item table is handed back through the ByRef parameter before the payment query runs.
        dtOrderData = dbUtil.List(strSQL, objCnn)
        ' Produces one row per PayDetail, so a receipt paid with two pay types yields two rows
        ' that both repeat ot.*. The inner join matches ShopID to ProductLevelID, so transactions
        ' without a matching ProductLevel are dropped. There is no order-status filter because
        ' payments are not tied to single lines. The sort keys match the item query, except for
        ' OrderDetailID, so both tables list receipts in the same order.
        strSQL = "SELECT pl.ProductLevelCode, dt.DocumentTypeHeader, ot.*, pd.Amount, pd.PayTypeID, pd.CreditCardNo, pd.IsFromEDC, rp.TELRETROPaymentCode " & _
                    "FROM OrderTransaction ot " & _
                    "INNER JOIN PayDetail pd ON ot.TransactionID = pd.TransactionID AND ot.ComputerID = pd.ComputerID " & _
                    " INNER JOIN ProductLevel pl ON ot.ShopID = pl.ProductLevelID " & _
                    " LEFT OUTER JOIN DocumentType dt ON ot.DocType = dt.DocumentTypeID AND ot.ReceiptID <> 0 AND " & _
                    "  ((ot.DocType = 8 AND ot.CloseComputerID = dt.ComputerID) OR (ot.DocType <> 8 AND ot.ShopID = dt.ShopID)) AND dt.LangID = 1 " & _
                    " LEFT OUTER JOIN TELRETRO_ExportTextFile_MappingPayType rp ON pd.PayTypeID = rp.PayTypeID " & _
                    "WHERE ot.SaleDate >= " & startDate & _
                            " AND ot.SaleDate <= " & endDate & _
                            " AND ot.TransactionStatusID IN (" & strGeneralTransactionStatus & ") " & _
                    " Order By ot.SaleDate, ot.DocType, ot.CloseComputerID, ot.ReceiptYear, ot.ReceiptMonth, ot.ReceiptID "
        Return dbUtil.List(strSQL, objCnn)


    End Function
    ''' <summary>
    ''' Returns one combined table of item lines joined to TELRETRO_PaymentInfo. Every join up to
    ''' OrderDiscountDetail is an inner join. Transactions therefore need a DocumentType row matched
    ''' by CloseComputerID, a TELRETRO_PaymentInfo row and a ProductLevel row to appear. If a
    ''' transaction has several PaymentInfo rows, each of its item lines repeats once per row.
    ''' </summary>
    Public Shared Function GetExportDataToTELRETRO_Old(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                              ByVal shopID As Integer, ByVal startDate As String, ByVal endDate As String) As DataTable
        Dim strSQL As String
        Dim strGeneralTransactionStatus As String = CInt(TransactionStatus.Pay)
        Dim strGeneralOrderStatus As String = CInt(OrderStatus.Normal) & ", " & _
                                                CInt(OrderStatus.Bill) & ", " & _
                                                CInt(OrderStatus.VoidSingleItem)
        'for old condition
        strSQL = "SELECT pl.ProductLevelCode, dt.DocumentTypeHeader, ot.*, rp.*, od.OrderDetailID, " & _
                    "  odd.TotalPrice, odd.TotalRetailPrice, odd.SalePrice, od.Amount, od.Price, " & _
                    "  od.ProductID, od.OtherFoodName, p.ProductCode, p.ProductName, p.ProductName1, pg.ProductGroupCode, " & _
                    "  od.OtherProductGroupID, pg.ProductGroupID " & _
                    "FROM OrderTransaction ot " & _
                    "INNER JOIN DocumentType dt ON ot.DocType = dt.DocumentTypeID AND ot.ReceiptID <> 0 AND " & _
                    " ot.CloseComputerID = dt.ComputerID AND dt.LangID = 1 " & _
                    " INNER JOIN TELRETRO_PaymentInfo rp ON ot.TransactionID = rp.TransactionID AND ot.ComputerID = rp.ComputerID " & _
                    " INNER JOIN ProductLevel pl ON ot.ShopID = pl.ProductLevelID " & _
                    " INNER JOIN OrderDetail od ON ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID " & _
                    " INNER JOIN OrderDiscountDetail odd ON odd.TransactionID = od.TransactionID AND odd.ComputerID = od.ComputerID AND " & _
                            "  odd.OrderDetailID = od.OrderDetailID " & _
                    " LEFT OUTER JOIN Products p ON od.ProductID = p.ProductID AND od.ProductID <> 0 " & _
                    " LEFT OUTER JOIN ProductDept pd ON p.ProductDeptID = pd.ProductDeptID " & _
                    " LEFT OUTER JOIN ProductGroup pg ON (pd.ProductGroupID = pg.ProductGroupID AND od.ProductID <> 0) OR " & _
                            "  (pg.ProductGroupID = od.OtherProductGroupID AND od.ProductID = 0) " & _
                    "WHERE ot.SaleDate >= " & startDate & _
                            " AND ot.SaleDate <= " & endDate & _
                            " AND ot.TransactionStatusID IN (" & strGeneralTransactionStatus & ") AND " & _
                            " od.OrderStatusID IN (" & strGeneralOrderStatus & ") " & _
                    " Order By ot.SaleDate, ot.CloseComputerID, ot.ReceiptYear, ot.ReceiptMonth, ot.ReceiptID, od.OrderDetailID "

        Return dbUtil.List(strSQL, objCnn)


    End Function
    Public Shared Function GetMappingShop(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                         ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal shopID As Integer) As DataTable
        ' Returns an empty table when the shop has no mapping row.
        Dim strSQL As String = "SELECT * From TELRETRO_ExportTextFile_MappingShop WHERE ProductLevelID = " & shopID
        Return dbUtil.List(strSQL, objCnn)
    End Function

    Public Shared Function GetAllMappingProductGroup(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
                                         ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection) As DataTable
        Dim strSQL As String = "SELECT * From TELRETRO_ExportTextFile_MappingProductGroup "
        Return dbUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Replaces the shop's mapping. The delete result is discarded, and only the insert's
    ''' sqlExecute result is returned. The two statements run separately, so if the insert fails,
    ''' the earlier row has already been removed.
    ''' </summary>
    Public Shared Function UpdateMappingShopData(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                    ByVal shopID As Integer, _
                                    ByVal companyCode As String, ByVal shopCode As String, ByVal shopName As String) As Integer
        Dim strSQL As String
        Dim intResult As Integer

        strSQL = "Delete From TELRETRO_ExportTextFile_MappingShop WHERE ProductLevelID = " & shopID
        dbUtil.sqlExecute(strSQL, objCnn)
        ' Each text value goes through ReplaceSuitableStringForSQL before it is wrapped in single
        ' quotes. The integer shopID is inserted without quotes.
        strSQL = "INSERT INTO TELRETRO_ExportTextFile_MappingShop(ProductLevelID, CompanyCode, ShopCode, ShopName) " & _
                    "VALUES(" & shopID & ", " & _
                    "'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(companyCode) & "', " & _
                    "'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(shopCode) & "', " & _
                    "'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(shopName) & "' )"

        intResult = dbUtil.sqlExecute(strSQL, objCnn)

        Return intResult
    End Function

    Public Shared Function ListAllMappingProductGroup(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection) As DataTable
        Dim strSQL As String

        ' Starts from ProductGroup, so every group that is not deleted is listed even when
        ' unmapped, with TELRETROProductGroupCode null in that case. UpdateMappingProductGroup
        ' keeps one mapping row per group, which gives one row per group here. Rows are sorted by
        ' code, then by name.
        strSQL = "SELECT pg.*, rg.TELRETROProductGroupCode " & _
                    "From ProductGroup pg " & _
                    "LEFT OUTER JOIN TELRETRO_ExportTextFile_MappingProductGroup rg ON rg.ProductGroupID = pg.ProductGroupID " & _
                    "Where pg.Deleted = 0 " & _
                    "Order By pg.ProductGroupCode, pg.ProductGroupName "

        Return dbUtil.List(strSQL, objCnn)
    End Function

    Public Shared Function GetMappingProductGroupForVATServiceCharge(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection) As DataTable
        Dim strSQL As String

        ' Returns only mapping rows with a negative ProductGroupID. These rows are written through
        ' UpdateMappingProductGroup when it is given a negative id. The export queries join the
        ' mapping on pg.ProductGroupID, so they pick these rows up only if ProductGroup holds the
        ' same negative id.
        strSQL = "SELECT * From TELRETRO_ExportTextFile_MappingProductGroup Where ProductGroupID < 0 "

        Return dbUtil.List(strSQL, objCnn)
    End Function

    Public Shared Function UpdateMappingProductGroup(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                                     ByVal productGroupID As Integer, ByVal telretroProductGroupCode As String) As Integer
        Dim strSQL As String
        Dim intResult As Integer

        ' Deleting first keeps a single row per ProductGroupID after the insert, even if the group
        ' was mapped before. Only the insert's result is returned.
        strSQL = "Delete From TELRETRO_ExportTextFile_MappingProductGroup Where ProductGroupID = " & productGroupID
        dbUtil.sqlExecute(strSQL, objCnn)
        strSQL = "INSERT INTO TELRETRO_ExportTextFile_MappingProductGroup(ProductGroupID, TELRETROProductGroupCode) " & _
                    "VALUES(" & productGroupID & ", " & _
                    "'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(telretroProductGroupCode) & "') "

        intResult = dbUtil.sqlExecute(strSQL, objCnn)

        Return intResult
    End Function
    Public Shared Function ListAllMappingPayType(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                             ByVal groupOfPayType As String) As DataTable
        Dim strSQL As String

        ' groupOfPayType is placed inside IN (...) unchanged, so it must be a comma-separated id
        ' list such as "1, 2, 5". An empty string yields "IN ()", which MySQL rejects as a syntax
        ' error. Pay types without a mapping come back with a null TELRETROPaymentCode.
        strSQL = "SELECT pt.*, rp.TELRETROPaymentCode " & _
                    "From PayType pt " & _
                    "LEFT OUTER JOIN TELRETRO_ExportTextFile_MappingPayType rp ON pt.TypeID = rp.PayTypeID " & _
                    "Where pt.TypeID IN (" & groupOfPayType & ") " & _
                    "Order By pt.TypeID "

        Return dbUtil.List(strSQL, objCnn)

    End Function
    Public Shared Function UpdateMappingPayType(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                                     ByVal payTypeID As Integer, ByVal telretroPaymentCode As String) As Integer
        Dim strSQL As String
        Dim intResult As Integer

        ' Uses the same delete-then-insert pattern, so each PayTypeID ends with one mapping row
        ' once the insert succeeds. The returned Integer is the insert's result only.
        strSQL = "Delete From TELRETRO_ExportTextFile_MappingPayType Where PayTypeID = " & payTypeID
        dbUtil.sqlExecute(strSQL, objCnn)
        strSQL = "INSERT INTO TELRETRO_ExportTextFile_MappingPayType(PayTypeID, TELRETROPaymentCode) " & _
                    "VALUES(" & payTypeID & ", " & _
                    "'" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(telretroPaymentCode) & "') "

        intResult = dbUtil.sqlExecute(strSQL, objCnn)

        Return intResult
    End Function


#End Region

End Class
