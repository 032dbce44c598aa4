Imports POSMySQL.POSControl
Imports MySql.Data.MySqlClient
Imports pRoMiSeUtil.pRoMiSeUtil

''' <summary>
''' Builds SQL text that copies sales into the ExportDataToAirport_SaleHeader and
''' ExportDataToAirport_SaleDetail tables, and runs it through the CDBUtil and open MySqlConnection
''' the caller passes in, so the class keeps no state of its own. A caller can first clear a shop's
''' rows for a sale-date range, then add one header row per receipt and one detail row per line
''' item. Every value is spliced straight into the statement text: text fields pass through
''' ReplaceSuitableStringForSQL and are quoted, while dates and numbers are written as given. A
''' separate query lists shop rows from ProductLevel.
''' </summary>
Class ExportToAirportSQL

#Region "Config ExportData to Aiport's Function"

    '#########################################################################################################################################

    Public Shared Function GetProductLevelForExportDataToAirport(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection) As DataTable
        'Declare variable
        Dim sqlStr As String

        ' Keeps only live shop rows (Deleted=0, IsShop=1), skips ProductLevelID 1 and any
        ' MasterShop row, and sorts by ProductLevelOrder, then by ProductLevelCode when orders
        ' tie.
        sqlStr = "SELECT * " & _
                "FROM ProductLevel " & _
                "WHERE Deleted=0 AND IsShop=1 AND ProductLevelID > 1 AND MasterShop=0 " & _
                "ORDER BY ProductLevelOrder,ProductLevelCode"
        ' Hands back the DataTable that dbUtil.List fills from this query.
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function GetExportToAirportConfig(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer) As DataTable
        'Declare variable
        Dim sqlStr As String

        sqlStr = "SELECT * " & _
                "FROM ProductLevel " & _
                "WHERE Deleted=0 AND IsShop=1 AND ProductLevelID > 1 AND MasterShop=0 " & _
                "ORDER BY ProductLevelOrder,ProductLevelCode"
        Return dbUtil.List(sqlStr, objCnn)
    End Function


    Public Shared Function UpdateExportToAirportConfig(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal shopCode As String, ByVal branchCode As String) As Integer
        'Declare variable
        Dim sqlStr As String

        sqlStr = "SELECT * " & _
                "FROM ProductLevel " & _
                "WHERE Deleted=0 AND IsShop=1 AND ProductLevelID > 1 AND MasterShop=0 " & _
                "ORDER BY ProductLevelOrder,ProductLevelCode"
        Return dbUtil.sqlExecute(sqlStr, objCnn)
    End Function

    Public Shared Function DeleteIntoSaleHeaderAndDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal startSaleDate As String, ByVal endSaleDate As String) As Integer
        'Declare variable
        Dim sqlStr As String

        ' Both bounds are inclusive and are spliced in without quotes, so the caller must pass
        ' each date already quoted, such as '2014-07-25'. With a range from the 25th to the 31st,
        ' rows dated the 25th and the 31st are both removed.
        sqlStr = "Delete From ExportDataToAirport_SaleHeader Where SaleDate >= " & startSaleDate & " AND SaleDate <= " & endSaleDate & " AND ShopID = " & shopID
        dbUtil.sqlExecute(sqlStr, objCnn)

        ' Detail rows are cleared with the same shop and date filter. Only this second call's
        ' result is returned, and the header delete's result is dropped.
        sqlStr = "Delete From ExportDataToAirport_SaleDetail Where SaleDate >= " & startSaleDate & " AND SaleDate <= " & endSaleDate & " AND ShopID = " & shopID
        Return dbUtil.sqlExecute(sqlStr, objCnn)
    End Function

    ''' <summary>
    ''' Writes one header row for a receipt. saleDate goes in unquoted, as in the delete, while
    ''' receiptNo is cleaned by ReplaceSuitableStringForSQL and then quoted. The decimal totals
    ''' become text through VB string concatenation.
    ''' </summary>
    Public Shared Function InsertDataIntoSaleHeader(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, _
                                                              ByVal shopID As Integer, ByVal saleDate As String, ByVal receiptNo As String, _
                                                              ByVal retailPriceBeforeVAT As Decimal, ByVal retailPriceVAT As Decimal, ByVal retailPrice As Decimal, _
                                                              ByVal discountExcludeVAT As Decimal, ByVal discountIncludeVAT As Decimal, _
                                                              ByVal serviceCharge As Decimal) As Integer
        'Declare variable
        Dim sqlStr As String

        'SaleDate format is '2014-07-25'
        sqlStr = "Insert INTO ExportDataToAirport_SaleHeader(TransactionID, ComputerID, ShopID, SaleDate, ReceiptNumber, TotalRetailPriceBeforeVAT, TotalRetailPriceVAT, TotalRetailPrice, DiscountExcludeVAT, DiscountIncludeVAT, ServiceCharge) VALUES(" & _
                  transID & ", " & _
                  transComID & ", " & _
                  shopID & ", " & _
                  saleDate & ", '" & _
                  ReplaceSuitableStringForSQL(receiptNo) & "', " & _
                  retailPriceBeforeVAT & ", " & _
                  retailPriceVAT & ", " & _
                  retailPrice & ", " & _
                  discountExcludeVAT & ", " & _
                  discountIncludeVAT & ", " & _
                  serviceCharge & ") "
        ' Returns whatever dbUtil.sqlExecute reports for this insert.
        Return dbUtil.sqlExecute(sqlStr, objCnn)
    End Function


    ''' <summary>
    ''' Writes one line-item row. It carries the same TransactionID, ComputerID, ShopID, SaleDate
    ''' and ReceiptNumber columns as a header row, plus DetailID and the per-line product, quantity
    ''' and price columns.
    ''' </summary>
    Public Shared Function InsertDataIntoSaleDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, ByVal detailID As Integer, _
                                                              ByVal shopID As Integer, ByVal saleDate As String, ByVal receiptNo As String, _
                                                              ByVal productCode As String, ByVal productName As String, ByVal amount As Decimal, _
                                                              ByVal pricePerUnitBeforeVAT As Decimal, ByVal pricePerUnitAfterVAT As Decimal, _
                                                              ByVal retailPriceBeforeVAT As Decimal, ByVal retailPriceVAT As Decimal, ByVal retailPrice As Decimal, _
                                                              ByVal discountExcludeVAT As Decimal, ByVal discountIncludeVAT As Decimal, _
                                                              ByVal serviceCharge As Decimal) As Integer
        'Declare variable
        Dim sqlStr As String

        'SaleDate format is '2014-07-25'
        sqlStr = "Insert INTO ExportDataToAirport_SaleDetail(TransactionID, ComputerID, DetailID, ShopID, SaleDate, ReceiptNumber, ProductCode, ProductName, Amount, PricePerUnitBeforeVAT, PricePerUnitAfterVAT, TotalRetailPriceBeforeVAT, TotalRetailPriceVAT, TotalRetailPrice, DiscountExcludeVAT, DiscountIncludeVAT, ServiceCharge) VALUES(" & _
                  transID & ", " & _
                  transComID & ", " & _
                  detailID & ", " & _
                  shopID & ", " & _
                  saleDate & ", '" & _
                  ReplaceSuitableStringForSQL(receiptNo) & "', '" & _
                  ReplaceSuitableStringForSQL(productCode) & "', '" & _
                  ReplaceSuitableStringForSQL(productName) & "', " & _
                  amount & ", " & _
                  pricePerUnitBeforeVAT & ", " & _
                  pricePerUnitAfterVAT & ", " & _
                  retailPriceBeforeVAT & ", " & _
                  retailPriceVAT & ", " & _
                  retailPrice & ", " & _
                  discountExcludeVAT & ", " & _
                  discountIncludeVAT & ", " & _
                  serviceCharge & ") "
        ' Product code and name are cleaned and quoted like the receipt number. Amount and the
        ' per-unit prices are written unquoted as numbers, and the sqlExecute result is handed
        ' back to the caller.
        Return dbUtil.sqlExecute(sqlStr, objCnn)
    End Function

    '#########################################################################################################################################

#End Region


    '#########################################################################################################################################


End Class
