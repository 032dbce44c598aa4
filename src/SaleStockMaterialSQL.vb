' Builds and runs the MySQL queries behind the sale stock export: material movement detail, sold
' product detail and the export config table. Each returns a DataTable from dbUtil.List on the
' caller's connection. Both detail queries sort by level code, date and then mapping code, which
' the grouping in POSExportSaleStockMaterial relies on. Both also leave MappingCode null where no
' mapping row exists.
Imports POSMySQL.POSControl
Imports MySql.Data.MySqlClient

Public Class SaleStockMaterialSQL
    ''' <summary>
    ''' Returns material movements of one shop between startDate and endDate inclusive. Only
    ''' documents with DocumentStatus 2 and types 20, 21 or the sale and void types listed in
    ''' PaymentTypeMaterialDocument are included, with UnitSmallAmount summed per mapping,
    ''' material, level, movement and date.
    ''' </summary>
    Friend Shared Function GetStockMaterialDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection,
                                                  ByVal shopID As Integer, ByVal startDate As String, ByVal endDate As String) As DataTable
        Dim selText As String
        ' Every row of PaymentTypeMaterialDocument contributes its sale and void document type IDs
        ' to the IN list below.
        selText = "Select * From PaymentTypeMaterialDocument"

        Dim oDt As DataTable = dbUtil.List(selText, objCnn)
        Dim oDocumentType As String = ""
        Dim I As Integer
        For I = 0 To oDt.Rows.Count - 1
            ' Example: rows (3, 4) and (7, 8) give "3, 4, 7, 8, 20,21". With no rows the list is
            ' just "20,21", so a trailing comma never reaches the SQL.
            oDocumentType = oDocumentType & oDt.Rows(I).Item("SaleDocumentTypeID") & ", " & oDt.Rows(I).Item("VoidDocumentTypeID") & ", "
        Next
        oDocumentType = oDocumentType & "20,21"

        ' LangID = 1 keeps one DocumentType row per type so the join does not multiply amounts per
        ' language. The left join leaves MappingCode null for unmapped types. The sort on level
        ' code, date and then mapping code is what the caller's grouping depends on.
        selText = "SELECT md.MappingCode, m.MaterialCode, m.MaterialName, pl.ProductLevelID, pl.ProductLevelCode, pl.ProductLevelName, " & _
                  " dt.MovementInStock, d.DocumentDate, Sum(dd.UnitSmallAmount) as UnitSmallAmount FROM Document d INNER JOIN DocDetail dd ON d.DocumentID = dd.DocumentID AND d.ShopID = dd.ShopID " & _
                  " INNER JOIN Materials m ON dd.ProductID = m.MaterialID " & _
                  " INNER JOIN DocumentType dt ON d.DocumentTypeID = dt.DocumentTypeID AND d.ShopID = dt.ShopID AND dt.LangID = 1 " & _
                  " INNER JOIN ProductLevel pl ON d.ProductLevelID = pl.ProductLevelID " & _
                  " LEFT OUTER JOIN ExportInvOnCloud_MappingDocumentType md ON md.DocumentTypeID = d.DocumentTypeID" & _
                  " WHERE d.DocumentDate >= " & startDate & " AND d.DocumentDate <= " & endDate & _
                  " AND  d.ProductLevelID = " & shopID & " AND d.DocumentStatus = 2 AND d.DocumentTypeID IN (" & oDocumentType & ")" & _
                  " Group By md.MappingCode, m.MaterialCode, pl.ProductLevelID, pl.ProductLevelCode, pl.ProductLevelName, dt.MovementInStock, " & _
                  " d.DocumentDate Order By ProductLevelCode, DocumentDate, MappingCode, MaterialCode, MaterialName "
        Return dbUtil.List(selText, objCnn)
    End Function

    ''' <summary>
    ''' Returns sold product amounts of one shop between startDate and endDate inclusive. Amounts
    ''' are summed per transaction status, mapping code, sale mode, product, level and date. Only
    ''' transactions with status 2 or 11 and order lines with status 1, 5 or 2 count.
    ''' </summary>
    Friend Shared Function GetStockProductDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection,
                                                  ByVal shopID As Integer, ByVal startDate As String, ByVal endDate As String) As DataTable
        Dim searchTransactionStatus As String = "2, 11"
        Dim searchOrderStatus As String = "1, 5, 2"
        ' Transactions of DocType 8 take the mapping of document type 20, and all others the
        ' mapping of their own DocType. Because TransactionStatusID is also a grouping key, one
        ' product can appear once per status for the same date, mapping and sale mode.
        Dim selText As String = "SELECT ot.TransactionStatusID, p.ProductCode, p.ProductName, pl.ProductLevelID, pl.ProductLevelCode, pl.ProductLevelName, " & _
                  " od.SaleMode, ot.SaleDate, md.MappingCode, Sum(od.Amount) as ProductAmount FROM OrderTransaction ot INNER JOIN OrderDetail od ON ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID " & _
                  " INNER JOIN Products p ON od.ProductID = p.ProductID " & _
                  " INNER JOIN ProductLevel pl ON ot.ShopID = pl.ProductLevelID " & _
                  " LEFT OUTER JOIN ExportInvOnCloud_MappingDocumentType md ON (md.DocumentTypeID = ot.DocType" & _
                  " AND ot.DocType <> 8) OR " & _
                  " (md.DocumentTypeID = 20 AND ot.DocType = 8)" & _
                  " WHERE ot.SaleDate >= " & startDate & " AND ot.SaleDate <= " & endDate & _
                  " AND ot.ShopID = " & shopID & " AND  ot.TransactionStatusID IN (" & searchTransactionStatus & ")" & _
                  " AND od.OrderStatusID IN (" & searchOrderStatus & ")" & _
                  " Group By  ot.TransactionStatusID, md.MappingCode, od.SaleMode, p.ProductCode, p.ProductName, pl.ProductLevelID, pl.ProductLevelCode, " & _
                  " pl.ProductLevelName, ot.SaleDate Order By ProductLevelCode, SaleDate, MappingCode, ProductCode "
        Return dbUtil.List(selText, objCnn)
    End Function


    ''' <summary>
    ''' Returns every row of ExportInvOnCloud_ConfigSetting, which
    ''' SaleStockConfig_Data.NewExportConfig turns into the export settings.
    ''' </summary>
    Friend Shared Function GetExportInvOnCloudConfig(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection) As DataTable
        Dim selText As String = "SELECT  *" & _
                " FROM ExportInvOnCloud_ConfigSetting "
        Return dbUtil.List(selText, objCnn)
    End Function
End Class
