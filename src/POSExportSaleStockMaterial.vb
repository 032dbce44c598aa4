' Exports sale stock data for one shop and date range to a delimited CSV file, either as material
' movements or as sold products, depending on a program property value.
' ExportSaleStockProductOrMaterialToCSV resolves the output folder, loads the export config and
' shop code, builds a timestamped file name and dispatches to one of the two writer methods. Each
' writer pulls rows from SaleStockMaterialSQL and folds them into per-level, per-date,
' per-mapping-code entries through the matching List method. It then appends one line per material
' or product line. Progress and errors go to the sale stock export log, and a failure inside a
' writer becomes a False return with a message in resultText.
Imports pRoMiSeProgramProperty.ProgramPropertyFunction
Imports POSMySQL.POSControl
Imports POSAuthorizeAndMessageModule.POSAuthorizeAndMessageFunction
Imports POSTypeClass
Imports pRoMiSeUtil.pRoMiSeUtil
Imports POSDBSQLFront
Imports MySql.Data.MySqlClient
Imports System.Globalization
Imports FrontUtil.clsUtilData
Imports POSExportDataToOtherSystem.ExportDataUtilModule
Imports POSExportDataToBuzzeBee.BuzzeBeeProductData

Public Class POSExportSaleStockMaterial

    ''' <summary>
    ''' Folder and file names handed to WriteTextToExportLogFile by every log call in this class, so
    ''' all entries of both export kinds land in the same log.
    ''' </summary>
    Private Const SALESTOCK_EXPORTLOGFOLDER As String = "SaleStockLog"
    Private Const SALESTOCK_EXPORTLOGFILE As String = "ExportSaleStockLog"


    ''' <summary>
    ''' Folds the detail rows into one entry per ProductLevelID, DocumentDate and mapping code, each
    ''' holding its material lines. This only works because the query sorts by level code, date and
    ''' then mapping code, so rows of one group arrive together; a different sort order would split a
    ''' group into several entries.
    ''' </summary>
    Private Shared Function ListSaleStockMaterialData(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer,
                                                          ByVal defaultDocumentMappingCode As String,
                                                          ByVal startDate As String, ByVal endDate As String) As List(Of SaleStockMaterial_Data)
        ' The SQL has already summed amounts per group, so each row here becomes exactly one
        ' material line.
        Dim dt As DataTable = SaleStockMaterialSQL.GetStockMaterialDetail(dbUtil, objCnn, shopID, startDate, endDate)
        Dim I As Integer
        ' -1 and the default Date act as "no previous row" markers, so the first row opens a new
        ' entry unless its key happens to match them.
        Dim lastDate As Date = Nothing
        Dim lastProductLevelID As Integer = -1
        Dim retList As New List(Of SaleStockMaterial_Data)
        ' This placeholder only gives the first mapping-code comparison something to read; it is
        ' never added to retList.
        Dim saleStockMaterialData As New SaleStockMaterial_Data
        For I = 0 To dt.Rows.Count - 1
            ' Null or blank mapping codes are written back into the row as the configured default.
            ' The key comparison below and the exported code then see the same value, so unmapped
            ' rows group with rows that carry the default code.
            If IsDBNull(dt.Rows(I).Item("MappingCode")) Then dt.Rows(I).Item("MappingCode") = ""
            If dt.Rows(I).Item("MappingCode") = "" Then dt.Rows(I).Item("MappingCode") = defaultDocumentMappingCode
            ' A new entry starts whenever the level ID, the date or the mapping code differs from
            ' the previous row. Example: keys (5, D1, A), (5, D1, A), (5, D1, B) give two entries,
            ' holding two lines and one line.
            If lastProductLevelID <> dt.Rows(I).Item("ProductLevelID") Or lastDate <> dt.Rows(I).Item("DocumentDate") Or _
               saleStockMaterialData.DocumentTypeMappingCode <> dt.Rows(I).Item("MappingCode") Then
                If IsDBNull(dt.Rows(I).Item("ProductLevelCode")) Then dt.Rows(I).Item("ProductLevelCode") = ""
                saleStockMaterialData = New SaleStockMaterial_Data
                ' The Shop fields are filled from the product level columns, which is the column
                ' the material query filters on as the shop.
                saleStockMaterialData.ShopID = CInt(dt.Rows(I).Item("ProductLevelID"))
                saleStockMaterialData.ShopCode = CStr(dt.Rows(I).Item("ProductLevelCode"))
                saleStockMaterialData.ShopName = CStr(dt.Rows(I).Item("ProductLevelName"))
                saleStockMaterialData.DocumentTypeMappingCode = CStr(dt.Rows(I).Item("MappingCode"))
                ' MovementInStock and the date are taken from the row that opens the entry.
                saleStockMaterialData.MovementInStock = CInt(dt.Rows(I).Item("MovementInStock"))
                saleStockMaterialData.StockDate = CDate(dt.Rows(I).Item("DocumentDate"))
                retList.Add(saleStockMaterialData)
            End If
            ' Every row, including the one that opened the entry, adds one line to the current
            ' entry.
            saleStockMaterialData.StockMaterialList.Add(StockMaterial_Data.NewStockMaterial(CStr(dt.Rows(I).Item("MaterialCode")),
                                                                            CStr(dt.Rows(I).Item("MaterialName")),
                                                                            CDec(dt.Rows(I).Item("UnitSmallAmount"))))
            ' Only level ID and date need remembering; the previous mapping code is read back from
            ' the current entry.
            lastProductLevelID = CInt(dt.Rows(I).Item("ProductLevelID"))
            lastDate = CDate(dt.Rows(I).Item("DocumentDate"))
        Next
        Return retList
    End Function

    ''' <summary>
    ''' Product counterpart of ListSaleStockMaterialData. It attaches each sold product row, with
    ''' its sale mode and summed amount, to a shop/date/mapping-code entry keyed by SaleDate.
    ''' </summary>
    Private Shared Function ListSaleStockProductData(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer,
                                                          ByVal defaultDocumentMappingCode As String,
                                                          ByVal startDate As String, ByVal endDate As String) As List(Of SaleStockProduct_Data)
        ' Rows are already summed by the SQL, one row per product line.
        Dim dt As DataTable = SaleStockMaterialSQL.GetStockProductDetail(dbUtil, objCnn, shopID, startDate, endDate)
        Dim I As Integer
        ' Same "no previous row" markers as in the material fold.
        Dim lastDate As Date = Nothing
        Dim lastProductLevelID As Integer = -1
        Dim retList As New List(Of SaleStockProduct_Data)
        Dim saleStockProductData As New SaleStockProduct_Data
        For I = 0 To dt.Rows.Count - 1
            If IsDBNull(dt.Rows(I).Item("MappingCode")) Then dt.Rows(I).Item("MappingCode") = ""
            ' Blank or null mapping codes fall back to the configured default before the key
            ' comparison, as in the material fold.
            If dt.Rows(I).Item("MappingCode") = "" Then dt.Rows(I).Item("MappingCode") = defaultDocumentMappingCode
            ' Same key rule as the material fold, with SaleDate as the date.
            If lastProductLevelID <> dt.Rows(I).Item("ProductLevelID") Or lastDate <> dt.Rows(I).Item("SaleDate") Or _
               saleStockProductData.DocumentTypeMappingCode <> dt.Rows(I).Item("MappingCode") Then
                If IsDBNull(dt.Rows(I).Item("ProductLevelCode")) Then dt.Rows(I).Item("ProductLevelCode") = ""
                saleStockProductData = New SaleStockProduct_Data
                saleStockProductData.ShopID = CInt(dt.Rows(I).Item("ProductLevelID"))
                saleStockProductData.ShopCode = CStr(dt.Rows(I).Item("ProductLevelCode"))
                saleStockProductData.ShopName = CStr(dt.Rows(I).Item("ProductLevelName"))
                saleStockProductData.DocumentTypeMappingCode = CStr(dt.Rows(I).Item("MappingCode"))
                saleStockProductData.StockDate = CDate(dt.Rows(I).Item("SaleDate"))
                retList.Add(saleStockProductData)
            End If
            ' SaleMode is carried on each line, so one entry can hold the same product several
            ' times. This happens once per sale mode, and also once per transaction status, since
            ' the query groups by TransactionStatusID too.
            saleStockProductData.StockProductList.Add(StockProduct_Data.NewStockProduct(CInt(dt.Rows(I).Item("SaleMode")),
                                                                            CStr(dt.Rows(I).Item("ProductCode")),
                                                                            CStr(dt.Rows(I).Item("ProductName")),
                                                                            CDec(dt.Rows(I).Item("ProductAmount"))))
            lastProductLevelID = CInt(dt.Rows(I).Item("ProductLevelID"))
            lastDate = CDate(dt.Rows(I).Item("SaleDate"))
        Next
        Return retList
    End Function

    ''' <summary>
    ''' Writes one delimited line per material line of every entry, optionally after a header, to
    ''' exportTextFileFolder &amp; exportTextFileName. The path is built by plain concatenation, so
    ''' the folder must end in a separator. Returns True with an empty resultText, or False with the
    ''' last stage reached and the exception message.
    ''' </summary>
    Friend Shared Function ExportSaleStockMaterialToCSV(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection,
                                          ByVal saleStockConfig As SaleStockConfig_Data,
                                          ByVal startDate As String, ByVal endDate As String,
                                          ByVal shopID As Integer, ByVal exportTextFileFolder As String,
                                   ByVal exportTextFileName As String, ByRef resultText As String) As Boolean
        Dim invariantCulture As CultureInfo = CultureInfo.InvariantCulture
        ' readMsg tracks the current stage, so the message in resultText names where a failure
        ' happened.
        Dim readMsg As String = "Start Write Data"
        WriteTextToExportLogFile(SALESTOCK_EXPORTLOGFOLDER, SALESTOCK_EXPORTLOGFILE, "SaleStock Material Export File Name : " & exportTextFileName)
        Dim sw As IO.StreamWriter = Nothing
        Try
            readMsg = "Get SaleStock Material Data"

            Dim strDate As String
            ' The query runs before the file is opened, so a database failure creates no file.
            Dim saleStockMaterialDataList As List(Of SaleStockMaterial_Data) = ListSaleStockMaterialData(dbUtil, objCnn, shopID, saleStockConfig.DefaultDocumentTypeMappingCode,
                                                                                                    startDate, endDate)

            Dim exportDataString As String
            Dim filePath As String = exportTextFileFolder & exportTextFileName

            ' Append mode creates the file if missing and otherwise adds to its end. The caller's
            ' file name includes the current time to the second, so only runs within the same
            ' second share a file.
            Dim fs As IO.FileStream = New IO.FileStream(filePath, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.Write)
            sw = New IO.StreamWriter(fs)
            readMsg = "Write Data To Text File"

            ' The header is written only when the config flag equals exactly 1; any other value
            ' exports data lines only.
            If saleStockConfig.ExportIncludeHeaderColumn = 1 Then
                exportDataString = CreateStringForExportSaleMaterail(saleStockConfig.Delimeter, _
                                        "SaleDate", "BrandCode", "ShopCode", "ShopName", "MappingDocTypeCode", _
                                        "MaterialCode", "MaterialName", "Amount")
                sw.WriteLine(exportDataString)
            End If

            Dim recAmount As String
            For Each saleStockMaterialData As SaleStockMaterial_Data In saleStockMaterialDataList
                For Each stockMaterial As StockMaterial_Data In saleStockMaterialData.StockMaterialList
                    ' The date pattern comes from the config and is formatted with the invariant
                    ' culture, so day and month names do not follow the machine's locale.
                    strDate = saleStockMaterialData.StockDate.ToString(saleStockConfig.StringFormat_Date, invariantCulture)
                    ' The amount uses the invariant culture too, so a decimal comma can never be
                    ' taken for a "," delimiter. For example, 1234.5 with "0.00" gives "1234.50".
                    recAmount = stockMaterial.Amount.ToString(saleStockConfig.StringFormat_Qty, invariantCulture)
                    exportDataString = CreateStringForExportSaleMaterail(saleStockConfig.Delimeter, _
                                                                          strDate, saleStockConfig.BrandCode, _
                                                                              saleStockMaterialData.ShopCode, saleStockMaterialData.ShopName, _
                                                                              saleStockMaterialData.DocumentTypeMappingCode, _
                                                                              stockMaterial.MaterialCode, _
                                                                              stockMaterial.MaterialName, _
                                                                              recAmount)
                    sw.WriteLine(exportDataString)
                Next
            Next
            ' Closing the StreamWriter flushes its buffered lines and also closes the FileStream
            ' beneath it.
            sw.Close()
            fs.Close()

            resultText = ""
            Return True
        Catch ex As Exception
            ' sw is still Nothing if the failure came before the writer was created, for example
            ' in the query, and is passed on as it is.
            CloseWriterAfterFailure(sw)
            ' Example: a failing query gives "Get SaleStock Material Data : " followed by the
            ' exception message.
            resultText = readMsg & " : " & ex.Message
            WriteTextToExportLogFile(SALESTOCK_EXPORTLOGFOLDER, SALESTOCK_EXPORTLOGFILE, resultText)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Product counterpart of ExportSaleStockMaterialToCSV, with the same file handling, stages and
    ''' result contract, plus a SaleMode column at the end of each line.
    ''' </summary>
    Friend Shared Function ExportSaleStockProductToCSV(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection,
                                       ByVal saleStockConfig As SaleStockConfig_Data,
                                       ByVal startDate As String, ByVal endDate As String,
                                       ByVal shopID As Integer, ByVal exportTextFileFolder As String,
                                ByVal exportTextFileName As String, ByRef resultText As String) As Boolean
        Dim invariantCulture As CultureInfo = CultureInfo.InvariantCulture
        Dim readMsg As String = "Start Write Data"
        WriteTextToExportLogFile(SALESTOCK_EXPORTLOGFOLDER, SALESTOCK_EXPORTLOGFILE, "SaleStock Product Export File Name : " & exportTextFileName)
        Dim sw As IO.StreamWriter = Nothing
        Try
            readMsg = "Get SaleStock Product Data"

            Dim strDate As String
            ' The query runs before the file is opened, so a database failure creates no file.
            Dim saleStockProductDataList As List(Of SaleStockProduct_Data) = ListSaleStockProductData(dbUtil, objCnn, shopID, saleStockConfig.DefaultDocumentTypeMappingCode,
                                                                                                    startDate, endDate)

            Dim exportDataString As String
            Dim filePath As String = exportTextFileFolder & exportTextFileName

            Dim fs As IO.FileStream = New IO.FileStream(filePath, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.Write)
            sw = New IO.StreamWriter(fs)
            readMsg = "Write Data To Text File"

            If saleStockConfig.ExportIncludeHeaderColumn = 1 Then
                ' The header lists SaleMode last, in the same order as
                ' CreateStringForExportSaleProduct's arguments.
                exportDataString = CreateStringForExportSaleProduct(saleStockConfig.Delimeter, _
                                        "SaleDate", "BrandCode", "ShopCode", "ShopName", "MappingDocTypeCode", _
                                        "ProductCode", "ProductName", "Amount", "SaleMode")
                sw.WriteLine(exportDataString)
            End If

            Dim recAmount As String
            For Each saleStockProductData As SaleStockProduct_Data In saleStockProductDataList
                For Each stockProduct As StockProduct_Data In saleStockProductData.StockProductList
                    strDate = saleStockProductData.StockDate.ToString(saleStockConfig.StringFormat_Date, invariantCulture)
                    ' Amounts and dates use the invariant culture, as in the material export, so a
                    ' locale's decimal comma cannot collide with the delimiter.
                    recAmount = stockProduct.Amount.ToString(saleStockConfig.StringFormat_Qty, invariantCulture)
                    exportDataString = CreateStringForExportSaleProduct(saleStockConfig.Delimeter, _
                                                                          strDate, saleStockConfig.BrandCode, _
                                                                              saleStockProductData.ShopCode, saleStockProductData.ShopName, _
                                                                              saleStockProductData.DocumentTypeMappingCode, _
                                                                              stockProduct.ProductCode, _
                                                                              stockProduct.ProductName, _
                                                                              recAmount, _
                                                                              stockProduct.SaleMode)
                    sw.WriteLine(exportDataString)
                Next
            Next
            sw.Close()
            fs.Close()

            resultText = ""
            Return True
        Catch ex As Exception
            ' As in the material writer, sw may still be Nothing here.
            CloseWriterAfterFailure(sw)
            resultText = readMsg & " : " & ex.Message
            WriteTextToExportLogFile(SALESTOCK_EXPORTLOGFOLDER, SALESTOCK_EXPORTLOGFILE, resultText)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A field is cleaned by dropping every occurrence of the delimiter rather than quoting it.
    ''' With ",", the value "A,B" is exported as "AB" and cannot split the line. An empty delimiter
    ''' makes String.Replace throw, and the calling writer catches that.
    ''' </summary>
    Private Shared Function ReplaceDelimeterInString(ByVal originalString As String, ByVal delimeter As String) As String
        Return originalString.Replace(delimeter, "")
    End Function

    ''' <summary>
    ''' Joins, in this order, the date, brand code, shop code, mapping code, material code, material
    ''' name and amount, each cleaned of the delimiter and separated by it.
    ''' </summary>
    Private Shared Function CreateStringForExportSaleMaterail(ByVal delimeter As String, ByVal strSaleDate As String, ByVal strBrandCode As String, ByVal strShopCode As String, ByVal strShopName As String, ByVal strDocType As String, ByVal strMaterialCode As String, ByVal strMaterialName As String, ByVal strAmount As String) As String
        Return ReplaceDelimeterInString(strSaleDate, delimeter) & _
            delimeter & ReplaceDelimeterInString(strBrandCode, delimeter) & _
            delimeter & ReplaceDelimeterInString(strShopCode, delimeter) & _
            delimeter & ReplaceDelimeterInString(strDocType, delimeter) & _
            delimeter & ReplaceDelimeterInString(strMaterialCode, delimeter) & _
            delimeter & ReplaceDelimeterInString(strMaterialName, delimeter) & _
            delimeter & ReplaceDelimeterInString(strAmount, delimeter)
    End Function

    ''' <summary>
    ''' Joins, in this order, the date, brand code, shop code, mapping code, product code, product
    ''' name, amount and sale mode, each cleaned of the delimiter and separated by it.
    ''' </summary>
    Private Shared Function CreateStringForExportSaleProduct(ByVal delimeter As String, ByVal strSaleDate As String, ByVal strBrandCode As String, ByVal strShopCode As String, ByVal strShopName As String, ByVal strDocType As String, ByVal strProductCode As String, ByVal strProductName As String, ByVal strAmount As String, ByVal strSaleMode As String) As String
        Return ReplaceDelimeterInString(strSaleDate, delimeter) & _
            delimeter & ReplaceDelimeterInString(strBrandCode, delimeter) & _
            delimeter & ReplaceDelimeterInString(strShopCode, delimeter) & _
            delimeter & ReplaceDelimeterInString(strDocType, delimeter) & _
            delimeter & ReplaceDelimeterInString(strProductCode, delimeter) & _
            delimeter & ReplaceDelimeterInString(strProductName, delimeter) & _
            delimeter & ReplaceDelimeterInString(strAmount, delimeter) & _
            delimeter & ReplaceDelimeterInString(strSaleMode, delimeter)
    End Function

    ''' <summary>
    ''' Picks the material or product export from the program property value, resolves the output
    ''' folder and returns the chosen writer's result. Any other mode returns False without writing
    ''' a file or setting resultText.
    ''' </summary>
    Public Shared Function ExportSaleStockProductOrMaterialToCSV(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal startDate As Date, ByVal endDate As Date, ByVal shopID As Integer, ByRef resultText As String) As Boolean
        ' The mode (numeric value) and the folder (text value) are both read from the same
        ' property ID.
        Dim saleStockMode As Integer = GetProgramPropertyValue(POSProgramPropertyList, PROGRAM_PROPERTY_ID_FOR_EXPORT_TYPE, 0)
        Dim saleSummaryFile As String
        Dim exportTextFileFolder As String = GetProgramPropertyTextValue(POSProgramPropertyList, PROGRAM_PROPERTY_ID_FOR_EXPORT_TYPE, "")
        ' With no folder configured, the user picks one, starting at ExportDataToInvenOnCloud
        ' under the startup path. Cancelling ends the export with False before any data is read.
        If exportTextFileFolder = "" Then
            exportTextFileFolder = Application.StartupPath & IO.Path.DirectorySeparatorChar & "ExportDataToInvenOnCloud" & IO.Path.DirectorySeparatorChar
            If Not IO.Directory.Exists(exportTextFileFolder) Then
                IO.Directory.CreateDirectory(exportTextFileFolder)
            End If
            Dim fBrowserDialog As New FolderBrowserDialog
            fBrowserDialog.SelectedPath = exportTextFileFolder
            If fBrowserDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Return False
            End If
            exportTextFileFolder = fBrowserDialog.SelectedPath
        End If
        ' Mid starting at the last position yields the final character. For example, "C:\Export"
        ' becomes "C:\Export\", so the writers can append the file name directly.
        If Mid(exportTextFileFolder, Len(exportTextFileFolder)) <> IO.Path.DirectorySeparatorChar Then
            exportTextFileFolder = exportTextFileFolder & IO.Path.DirectorySeparatorChar
        End If
        If Not IO.Directory.Exists(exportTextFileFolder) Then
            IO.Directory.CreateDirectory(exportTextFileFolder)
        End If
        ' If the folder still does not exist after the create attempt, the default folder under
        ' the startup path is used instead.
        If Not IO.Directory.Exists(exportTextFileFolder) Then
            exportTextFileFolder = Application.StartupPath & IO.Path.DirectorySeparatorChar & "ExportDataToInvenOnCloud" & IO.Path.DirectorySeparatorChar
            If Not IO.Directory.Exists(exportTextFileFolder) Then
                IO.Directory.CreateDirectory(exportTextFileFolder)
            End If
        End If

        Dim invariantCulture As CultureInfo = CultureInfo.InvariantCulture
        ' Settings such as delimiter, formats, brand code and default mapping code come from the
        ' ExportInvOnCloud_ConfigSetting rows.
        Dim saleStockConfig As SaleStockConfig_Data = SaleStockConfig_Data.NewExportConfig(SaleStockMaterialSQL.GetExportInvOnCloudConfig(dbUtil, objCnn))
        Dim shopCode As String = POSDBSQLFront.POSUtilSQL.GetShopCode(dbUtil, objCnn, shopID)
        Dim headerFileName As String
        ' An unknown mode leaves the name prefix empty; the second Select below returns False for
        ' it before any file is written.
        Select Case saleStockMode
            Case EXPORTTEXTFILE_INVENTORYONCLOUD_MATERIAL
                headerFileName = "SaleMaterial"
            Case EXPORTTEXTFILE_INVENTORYONCLOUD_PRODUCT
                headerFileName = "SaleProduct"
            Case Else
                headerFileName = ""
        End Select
        ' Example: material mode, brand B1 and shop S01 give "SaleMaterial_B1_S01_" plus start and
        ' end as ddMMyyyy, then the current time as ddMMyyyyHHmmss, then ".csv".
        saleSummaryFile = headerFileName & "_" & saleStockConfig.BrandCode & "_" & shopCode & "_" & _
                          startDate.ToString("ddMMyyyy", invariantCulture) & "_" & endDate.ToString("ddMMyyyy", invariantCulture) & "_" & _
                          Now.ToString("ddMMyyyyHHmmss", invariantCulture) & ".csv"
        ' These strings are spliced into the SQL WHERE clauses as they are, so they must already
        ' be complete MySQL date literals.
        Dim strStartDate As String = FormatDateForMySQL(startDate)
        Dim strEndDate As String = FormatDateForMySQL(endDate)
        Dim readMsg As String
        Select Case saleStockMode
            Case EXPORTTEXTFILE_INVENTORYONCLOUD_MATERIAL
                ' Both dates are logged as dd/MM/yyyy in the invariant culture, independent of the
                ' file name format.
                readMsg = "Export SaleStock Material : StartDate = " & startDate.ToString("dd/MM/yyyy", invariantCulture) & ", EndDate = " & endDate.ToString("dd/MM/yyyy", invariantCulture)
                WriteTextToExportLogFile(SALESTOCK_EXPORTLOGFOLDER, SALESTOCK_EXPORTLOGFILE, readMsg)
                Return ExportSaleStockMaterialToCSV(dbUtil, objCnn, saleStockConfig, strStartDate, strEndDate, shopID, exportTextFileFolder, saleSummaryFile, resultText)
            Case EXPORTTEXTFILE_INVENTORYONCLOUD_PRODUCT
                readMsg = "Export SaleStock Product : StartDate = " & startDate.ToString("dd/MM/yyyy", invariantCulture) & ", EndDate = " & endDate.ToString("dd/MM/yyyy", invariantCulture)
                WriteTextToExportLogFile(SALESTOCK_EXPORTLOGFOLDER, SALESTOCK_EXPORTLOGFILE, readMsg)
                Return ExportSaleStockProductToCSV(dbUtil, objCnn, saleStockConfig, strStartDate, strEndDate, shopID, exportTextFileFolder, saleSummaryFile, resultText)
            Case Else
                Return False
        End Select
    End Function

End Class
