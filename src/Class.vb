' Holds the plain data shapes used by the sale-to-stock export. One is a configuration object
' built from the first row of a settings table. The others group product or material stock amounts
' under one shop, document mapping code and stock date. NewExportConfig turns missing values into
' fixed defaults. The two Shared factories each build a list item in one call, and that item is
' then added to the StockProductList or StockMaterialList of a container.
Imports POSTypeClass
Imports pRoMiSe.UtilData.ConvData
Imports pRoMiSeUtil.UtilData
Imports FrontUtil.POSLanguageFunction
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.POSMsgClass
Imports FrontUtil.POSProgramsetting
Imports FrontUtil.UtilData

''' <summary>
''' Export settings read from a configuration table. After NewExportConfig, every string field here
''' is non-empty because blank values fall back to the defaults.
''' </summary>
Public Class SaleStockConfig_Data
    Friend Const DEFAULT_BRANDCODE As String = "0001"
    Friend Const DEFAULT_DELIMETER As String = "|"
    Public BrandCode As String
    Public Delimeter As String
    Public StringFormat_Qty As String
    Public StringFormat_Price As String
    Public StringFormat_Date As String
    Public StringFormat_DateTime As String
    Public ExportIncludeHeaderColumn As Integer
    Public DefaultDocumentTypeMappingCode As String
    Public Shared Function NewExportConfig(ByVal dtConfig As DataTable) As SaleStockConfig_Data
        Dim Config As New SaleStockConfig_Data
        ' With no configuration row, every field starts blank or zero so that the default block
        ' below fills in the strings. The header flag stays 0.
        If dtConfig.Rows.Count = 0 Then
            Config.BrandCode = ""
            Config.Delimeter = ""
            Config.StringFormat_Qty = ""
            Config.StringFormat_Price = ""
            Config.StringFormat_Date = ""
            Config.StringFormat_DateTime = ""
            Config.ExportIncludeHeaderColumn = 0
            Config.DefaultDocumentTypeMappingCode = ""
        Else
            ' DBNull values are overwritten with empty strings in the caller's DataTable itself,
            ' so the passed row is changed as a side effect. As a result, the CType conversions
            ' below never meet DBNull for these seven columns.
            If IsDBNull(dtConfig.Rows(0)("CSVDelimeterString")) Then dtConfig.Rows(0)("CSVDelimeterString") = ""
            If IsDBNull(dtConfig.Rows(0)("BrandCode")) Then dtConfig.Rows(0)("BrandCode") = ""
            If IsDBNull(dtConfig.Rows(0)("QtyFormat")) Then dtConfig.Rows(0)("QtyFormat") = ""
            If IsDBNull(dtConfig.Rows(0)("PriceFormat")) Then dtConfig.Rows(0)("PriceFormat") = ""
            If IsDBNull(dtConfig.Rows(0)("DateFormat")) Then dtConfig.Rows(0)("DateFormat") = ""
            If IsDBNull(dtConfig.Rows(0)("DateTimeFormat")) Then dtConfig.Rows(0)("DateTimeFormat") = ""
            If IsDBNull(dtConfig.Rows(0)("DefaultDocumentTypeMappingCode")) Then dtConfig.Rows(0)("DefaultDocumentTypeMappingCode") = ""
            Config.BrandCode = CType(dtConfig.Rows(0)("BrandCode"), String)
            Config.Delimeter = CType(dtConfig.Rows(0)("CSVDelimeterString"), String)
            Config.StringFormat_Qty = CType(dtConfig.Rows(0)("QtyFormat"), String)
            Config.StringFormat_Price = CType(dtConfig.Rows(0)("PriceFormat"), String)
            Config.StringFormat_Date = CType(dtConfig.Rows(0)("DateFormat"), String)
            Config.StringFormat_DateTime = CType(dtConfig.Rows(0)("DateTimeFormat"), String)
            Config.ExportIncludeHeaderColumn = CType(dtConfig.Rows(0)("ExportIncludeHeader"), Integer)
            Config.DefaultDocumentTypeMappingCode = CType(dtConfig.Rows(0)("DefaultDocumentTypeMappingCode"), String)
        End If

        ' Defaults apply after both branches, so a missing row and a row of blanks give the same
        ' result. For example, BrandCode "" becomes "0001" and Delimeter "" becomes "|". With the
        ' "0.##" quantity format, 2.5 prints as "2.5" and 3 prints as "3".
        If Config.BrandCode = "" Then Config.BrandCode = DEFAULT_BRANDCODE
        If Config.Delimeter = "" Then Config.Delimeter = DEFAULT_DELIMETER
        If Config.StringFormat_Qty = "" Then Config.StringFormat_Qty = "0.##"
        If Config.StringFormat_Price = "" Then Config.StringFormat_Price = "#0.00"
        If Config.StringFormat_Date = "" Then Config.StringFormat_Date = "ddMMyyyy"
        If Config.StringFormat_DateTime = "" Then Config.StringFormat_DateTime = "ddMMyyyy_HHmmss"
        If Config.DefaultDocumentTypeMappingCode = "" Then Config.DefaultDocumentTypeMappingCode = "SALE_POS"
        Return Config
    End Function
End Class

''' <summary>
''' One shop's product stock for a single date. StockProductList is created with the object, so
''' items can be added without a null check.
''' </summary>
Public Class SaleStockProduct_Data
    Public ShopID As Integer
    Public ShopCode As String
    Public ShopName As String
    Public DocumentTypeMappingCode As String
    Public StockDate As Date
    Public StockProductList As New List(Of StockProduct_Data)
End Class
Public Class StockProduct_Data
    Public SaleMode As Integer
    Public ProductCode As String
    Public ProductName As String
    Public Amount As Decimal
    ''' <summary>
    ''' Builds a product item from its four values in one expression, ready to be added to
    ''' StockProductList.
    ''' </summary>
    Public Shared Function NewStockProduct(saleMode As Integer, productCode As String, productName As String, amount As Decimal) As StockProduct_Data
        Dim result As New StockProduct_Data
        result.SaleMode = saleMode
        result.ProductCode = productCode
        result.ProductName = productName
        result.Amount = amount
        Return result
    End Function
End Class

''' <summary>
''' Same grouping as the product container but for materials, with an extra MovementInStock integer
''' carried alongside the list.
''' </summary>
Public Class SaleStockMaterial_Data
    Public ShopID As Integer
    Public ShopCode As String
    Public ShopName As String
    Public DocumentTypeMappingCode As String
    Public MovementInStock As Integer
    Public StockDate As Date
    Public StockMaterialList As New List(Of StockMaterial_Data)
End Class
Public Class StockMaterial_Data
    Public MaterialCode As String
    Public MaterialName As String
    Public Amount As Decimal
    ''' <summary>
    ''' Builds a material item from its three values in one expression, ready to be added to
    ''' StockMaterialList.
    ''' </summary>
    Public Shared Function NewStockMaterial(materialCode As String, materialName As String, amount As Decimal) As StockMaterial_Data
        Dim result As New StockMaterial_Data
        result.MaterialCode = materialCode
        result.MaterialName = materialName
        result.Amount = amount
        Return result
    End Function
End Class
