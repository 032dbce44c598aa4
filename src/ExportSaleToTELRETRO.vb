' Builds a fixed-width text file of sales for one shop and date range. It reads receipt, item and
' mapping rows through ExportDataToRBSCSQL. ExportSaleDataToTELRETRO writes an H line for each
' payment row, then a D line for each item row, plus extra D lines for service charge and VAT
' where a transaction ends, then a T line for each sale date using totals gathered by
' TELRETROSummaryByDate_Data. ExportSaleDataToTELRETRO_OldVersion writes a block for each
' transaction instead: H, its D lines, an optional VAT D line, then a T line. Both use the same
' three CreateString functions, which pad or cut each field to a fixed width, and both log through
' WriteTextToExportTELRETROLogFile.
Imports POSExportDataToTRCloud.ExportDataCommon
Module ExportSaleToTELRETRO

    ''' <summary>
    ''' These product-group IDs are looked up in the VAT/service-charge mapping table to find the
    ''' group codes for the added service-charge and VAT detail lines. They are Friend, so other
    ''' modules in the assembly can read them.
    ''' </summary>
    Friend Const RBSCPRODUCTGROUPID_VAT As Integer = -1
    Friend Const RBSCPRODUCTGROUPID_SERVICECHARGE As Integer = -2

    ''' <summary>
    ''' Fallback codes are written when a mapping is missing or blank: 006 for a payment type, 0003
    ''' for an item's product group, and 0004 for service-charge and VAT lines.
    ''' </summary>
    Private Const MAPPINGPAYTYPE_UNKNOWN As String = "006"
    Private Const MAPPINGPRODUCTGROUP_MISC As String = "0003"
    Private Const MAPPINGPRODUCTGROUP_VAT As String = "0004"

    ''' <summary>
    ''' Holds the running totals of item quantity and sale price for one sale date; these totals
    ''' become the T lines that close the file.
    ''' </summary>
    Private Class TELRETROSummaryByDate_Data
        Public SaleDate As Date
        Public TotalAmount As Decimal = 0
        Public TotalSalePrice As Decimal = 0

        ''' <summary>
        ''' Adds amount and salePrice to the entry whose SaleDate equals saleDate, or appends a new
        ''' entry if none matches. The search is linear, so entries keep the order in which dates
        ''' were first seen, and the match compares the full Date value, time included. Example:
        ''' rows (day A, 2, 100) then (day A, 3, 50) leave one entry with TotalAmount 5 and
        ''' TotalSalePrice 150.
        ''' </summary>
        Public Shared Sub UpdateSummaryData(ByRef summaryList As List(Of TELRETROSummaryByDate_Data), ByVal saleDate As Date, ByVal amount As Decimal, ByVal salePrice As Decimal)
            Dim IsFoundSummary As Boolean = False
            Dim entry As TELRETROSummaryByDate_Data
            For Each entry In summaryList
                If entry.SaleDate = saleDate Then
                    With entry
                        .TotalAmount += amount
                        .TotalSalePrice += salePrice
                    End With
                    IsFoundSummary = True
                    Exit For
                End If
            Next
            ' When nothing matched, the loop variable is reused to hold the new entry.
            If IsFoundSummary = False Then
                entry = New TELRETROSummaryByDate_Data
                entry.SaleDate = saleDate
                entry.TotalAmount = amount
                entry.TotalSalePrice = salePrice
                summaryList.Add(entry)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Writes the whole export to one file and returns True, or returns False with the failing step
    ''' and message in resultText. All H lines come first, then all D lines, then the T lines. A D
    ''' line is therefore tied to its H line only by the receipt number field, not by position.
    ''' </summary>
    Public Function ExportSaleDataToTELRETRO(ByVal clsVariable As ClassGlobalVariable, ByVal startDate As String, ByVal endDate As String, ByVal shopID As Integer, _
                                         ByVal exportTextFileFolder As String, ByRef resultText As String) As Boolean
        Dim ProcessName As String = ""
        ' A DBNull ProductLevelCode is overwritten with empty text in the shared shop properties,
        ' so the file name gets text. The change stays in place for any other code that reads that
        ' property.
        Dim IsProductLevelCodeNull As Boolean = IsDBNull(FrontUtil.clsUtilData.POSShopProperty("ProductLevelCode"))
        If IsProductLevelCodeNull Then
            FrontUtil.clsUtilData.POSShopProperty("ProductLevelCode") = ""
        End If
        ProcessName = "Create Text File Name"
        ' The timestamp goes to hundredths of a second, so shop code 12 gives ExportSale_12
        ' followed by ddMMyyyy_HHmmssff and .txt.
        Dim textFileName As String = "ExportSale_" & FrontUtil.clsUtilData.POSShopProperty("ProductLevelCode") & _
                                     Now.ToString("ddMMyyyy_HHmmssff", Globalization.CultureInfo.InvariantCulture) & ".txt"

        ' Only the bare name is logged; the folder is joined to it later.
        WriteTextToExportTELRETROLogFile("Export File Name : " & textFileName)
        Dim file As IO.StreamWriter = Nothing
        Try
            Dim dtExportDataForPayment As DataTable
            Dim dtMappingProductGroupForVATServiceCharge As DataTable, dtMappingShop As DataTable

            ProcessName = "Get Export Data To TELRETRO"
            Dim dtExportData As New DataTable
            ' Returns the payment rows, which give one H line each. dtExportData is passed to the
            ' same call and is then read for the detail lines, so the call is expected to fill it.
            ' The item rows of one transaction must be adjacent, because the end of a transaction
            ' is found by comparing neighbouring rows.
            dtExportDataForPayment = ExportDataToRBSCSQL.GetExportDataToTELRETRO(clsVariable.POSDBUtil, clsVariable.POSConn, shopID, startDate, endDate, dtExportData)

            ' The folder and the name are joined by plain concatenation, so exportTextFileFolder
            ' must end with a path separator.
            textFileName = exportTextFileFolder & textFileName
            ' Append mode extends an existing file of the same name instead of replacing it. The
            ' file is created even when no rows come back, which leaves an empty export.
            Dim filestr As New IO.FileStream(textFileName, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.Write)
            file = New IO.StreamWriter(filestr)

            ProcessName = "Write Data To Text File"
            ' Detail and T lines are written only inside this check, so item rows that have no
            ' payment rows produce nothing.
            If dtExportDataForPayment.Rows.Count > 0 Then
                dtMappingShop = ExportDataToRBSCSQL.GetMappingShop(clsVariable.POSDBUtil, clsVariable.POSConn, shopID)
                dtMappingProductGroupForVATServiceCharge = ExportDataToRBSCSQL.GetMappingProductGroupForVATServiceCharge(clsVariable.POSDBUtil, clsVariable.POSConn)

                Dim drMapping() As DataRow
                Dim companyCode As String, shopCode As String, ShopName As String
                ' Without a shop mapping, a fixed company code, shop code 0 and the shop's
                ' ProductLevelName are used.
                If dtMappingShop.Rows.Count = 0 Then
                    companyCode = "11020"
                    shopCode = "0"
                    ShopName = FrontUtil.clsUtilData.POSShopProperty("ProductLevelName")
                Else
                    companyCode = dtMappingShop.Rows(0)("CompanyCode")
                    shopCode = dtMappingShop.Rows(0)("ShopCode")
                    ShopName = dtMappingShop.Rows(0)("ShopName")
                End If

                Dim detailRowText As String, headerRowText As String
                Dim receiptNo As String = "", productCode As String, productName As String, groupCode As String
                Dim TotalAmount, Amount, Price As Decimal
                Dim telretroPaymentCode As String, telretroMemberCardNo As String

                ProcessName = "Write Header Data To Text File"
                TotalAmount = 0
                ' One H line is written per payment row, so a receipt with several payment rows
                ' gets several H lines with the same receipt number.
                For rowIdx As Integer = 0 To dtExportDataForPayment.Rows.Count - 1

                    ' DBNull fields are overwritten with empty text in the table itself, so the
                    ' reads that follow yield a String.
                    If IsDBNull(dtExportDataForPayment.Rows(rowIdx)("DocumentTypeHeader")) Then
                        dtExportDataForPayment.Rows(rowIdx)("DocumentTypeHeader") = ""
                    End If
                    receiptNo = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(dtExportDataForPayment.Rows(rowIdx)("DocumentTypeHeader"), dtExportDataForPayment.Rows(rowIdx)("ReceiptYear"), _
                                                                         dtExportDataForPayment.Rows(rowIdx)("ReceiptMonth"), dtExportDataForPayment.Rows(rowIdx)("ReceiptID"))

                    If IsDBNull(dtExportDataForPayment.Rows(rowIdx)("TELRETROPaymentCode")) Then
                        dtExportDataForPayment.Rows(rowIdx)("TELRETROPaymentCode") = ""
                    End If

                    telretroPaymentCode = dtExportDataForPayment.Rows(rowIdx)("TELRETROPaymentCode")
                    If telretroPaymentCode = "" Then
                        telretroPaymentCode = MAPPINGPAYTYPE_UNKNOWN
                    End If
                    ' The card number is sent only for EDC payments. Otherwise the empty value
                    ' pads to twelve zeros.
                    If dtExportDataForPayment.Rows(rowIdx)("IsFromEDC") = FrontUtil.ExportDataUtilModule.IsFromEDC.Yes Then
                        telretroMemberCardNo = dtExportDataForPayment.Rows(rowIdx)("CreditCardNo")
                    Else
                        telretroMemberCardNo = ""
                    End If
                    Amount = dtExportDataForPayment.Rows(rowIdx)("Amount")

                    headerRowText = CreateStringForHeader(companyCode, shopCode, ShopName, _
                                                          dtExportDataForPayment.Rows(rowIdx)("SaleDate"), _
                                                          receiptNo, Amount, telretroPaymentCode, telretroMemberCardNo)

                    file.WriteLine(headerRowText)

                    ' TotalAmount only feeds the log line below.
                    TotalAmount += Amount
                Next
                FrontUtil.clsUtilData.WriteDataToLogFile("ExportSaleDataToTELRETRO Header Total Price = " & Format(TotalAmount, FrontUtil.clsUtilData.StringFormat_Price), " ")

                Dim SummaryTELRETROData As List(Of TELRETROSummaryByDate_Data)
                ' SeqNo runs across the whole file. D lines are numbered 1 to n in row order, and
                ' the T lines continue from n+1. Service-charge and VAT lines are written with the
                ' current SeqNo without raising it, so they share the number of the item line they
                ' follow.
                Dim SeqNo As Integer = 0

                SummaryTELRETROData = New List(Of TELRETROSummaryByDate_Data)

                ProcessName = "Write Detail Data To Text File"
                Dim IsLastRow As Boolean = False

                For rowIdx As Integer = 0 To dtExportData.Rows.Count - 1
                    SeqNo = SeqNo + 1

                    If IsDBNull(dtExportData.Rows(rowIdx)("DocumentTypeHeader")) Then
                        dtExportData.Rows(rowIdx)("DocumentTypeHeader") = ""
                    End If
                    receiptNo = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(dtExportData.Rows(rowIdx)("DocumentTypeHeader"), dtExportData.Rows(rowIdx)("ReceiptYear"), _
                                                                         dtExportData.Rows(rowIdx)("ReceiptMonth"), dtExportData.Rows(rowIdx)("ReceiptID"))

                    ' ProductID 0 is a free-text item with an empty code, which pads to ten zeros.
                    If dtExportData.Rows(rowIdx)("ProductID") = 0 Then
                        productCode = ""
                        productName = dtExportData.Rows(rowIdx)("OtherFoodName")
                    Else
                        productCode = dtExportData.Rows(rowIdx)("ProductCode")
                        productName = dtExportData.Rows(rowIdx)("ProductName1")
                    End If

                    If IsDBNull(dtExportData.Rows(rowIdx)("TELRETROProductGroupCode")) Then
                        dtExportData.Rows(rowIdx)("TELRETROProductGroupCode") = ""
                    End If

                    groupCode = dtExportData.Rows(rowIdx)("TELRETROProductGroupCode")
                    If groupCode = "" Then
                        groupCode = MAPPINGPRODUCTGROUP_MISC
                    End If

                    ' Amount is the item quantity, and SalePrice is written in hundredths by
                    ' CreateStringForDetail.
                    detailRowText = CreateStringForDetail(dtExportData.Rows(rowIdx)("SaleDate"), SeqNo, receiptNo, productCode, productName, groupCode, _
                                                          dtExportData.Rows(rowIdx)("Amount"), dtExportData.Rows(rowIdx)("SalePrice"))

                    file.WriteLine(detailRowText)

                    ' Every D line adds into the per-date totals, including the service-charge and
                    ' VAT lines, each of which counts as one item.
                    TELRETROSummaryByDate_Data.UpdateSummaryData(SummaryTELRETROData, dtExportData.Rows(rowIdx)("SaleDate"), dtExportData.Rows(rowIdx)("Amount"), _
                                                             dtExportData.Rows(rowIdx)("SalePrice"))

                    ' A row ends its transaction when it is the final row or when the next row
                    ' differs in TransactionID or ComputerID. Example: with rows (T5,C1), (T5,C1),
                    ' (T6,C1), the second row ends T5 and gets the extra lines.
                    If rowIdx = dtExportData.Rows.Count - 1 Then
                        IsLastRow = True
                    Else
                        If Not (dtExportData.Rows(rowIdx)("TransactionID") = dtExportData.Rows(rowIdx + 1)("TransactionID") And _
                                dtExportData.Rows(rowIdx)("ComputerID") = dtExportData.Rows(rowIdx + 1)("ComputerID")) Then

                            IsLastRow = True
                        Else
                            IsLastRow = False
                        End If
                    End If
                    If IsLastRow = True Then
                        ' ServiceCharge and the VAT values are read from the transaction's last
                        ' row only, so each transaction gets at most one service-charge line and
                        ' one VAT line.
                        If dtExportData.Rows(rowIdx)("ServiceCharge") <> 0 Then
                            ' The filter becomes ProductGroupID = -2. A DBNull code in the mapping
                            ' table is replaced in place, so later lookups read empty text.
                            drMapping = dtMappingProductGroupForVATServiceCharge.Select("ProductGroupID = " & RBSCPRODUCTGROUPID_SERVICECHARGE)
                            If drMapping.Length > 0 Then
                                If IsDBNull(drMapping(0)("TELRETROProductGroupCode")) Then
                                    drMapping(0)("TELRETROProductGroupCode") = ""
                                End If

                                groupCode = drMapping(0)("TELRETROProductGroupCode")
                                If groupCode = "" Then
                                    groupCode = MAPPINGPRODUCTGROUP_VAT
                                End If
                            Else
                                groupCode = MAPPINGPRODUCTGROUP_VAT
                            End If
                            ' Code 0 pads to ten zeros in the product code field.
                            productCode = "0"
                            productName = "SerivceCharge"

                            Price = dtExportData.Rows(rowIdx)("ServiceCharge")

                            detailRowText = CreateStringForDetail(dtExportData.Rows(rowIdx)("SaleDate"), SeqNo, receiptNo, productCode, productName, groupCode, _
                                                                  1, Price)

                            file.WriteLine(detailRowText)

                            TELRETROSummaryByDate_Data.UpdateSummaryData(SummaryTELRETROData, dtExportData.Rows(rowIdx)("SaleDate"), 1, Price)
                        End If
                        ' A VAT line is written when either the excluded VAT or the VAT on service
                        ' charge is non-zero. Its price is their sum: 7.00 + 0.70 = 7.70, which is
                        ' written as 0000000770.
                        If dtExportData.Rows(rowIdx)("ServiceChargeVAT") <> 0 Or _
                            dtExportData.Rows(rowIdx)("TransactionExcludeVAT") <> 0 Then
                            drMapping = dtMappingProductGroupForVATServiceCharge.Select("ProductGroupID = " & RBSCPRODUCTGROUPID_VAT)
                            If drMapping.Length > 0 Then
                                If IsDBNull(drMapping(0)("TELRETROProductGroupCode")) Then
                                    drMapping(0)("TELRETROProductGroupCode") = ""
                                End If

                                groupCode = drMapping(0)("TELRETROProductGroupCode")
                                If groupCode = "" Then
                                    groupCode = MAPPINGPRODUCTGROUP_VAT
                                End If
                            Else
                                groupCode = MAPPINGPRODUCTGROUP_VAT
                            End If
                            productCode = "0"
                            productName = "VAT"

                            Price = dtExportData.Rows(rowIdx)("TransactionExcludeVAT") + dtExportData.Rows(rowIdx)("ServiceChargeVAT")

                            detailRowText = CreateStringForDetail(dtExportData.Rows(rowIdx)("SaleDate"), SeqNo, receiptNo, productCode, productName, groupCode, _
                                                                  1, Price)

                            file.WriteLine(detailRowText)

                            TELRETROSummaryByDate_Data.UpdateSummaryData(SummaryTELRETROData, dtExportData.Rows(rowIdx)("SaleDate"), 1, Price)
                        End If
                    End If
                Next

                ProcessName = "Write Summary Data To Text File"
                Dim TELRETROSummaryRecord As TELRETROSummaryByDate_Data
                ' One T line is written per distinct sale date, in the order the dates were first
                ' met, carrying that date's summed quantity and price.
                For idx As Integer = 0 To SummaryTELRETROData.Count - 1
                    TELRETROSummaryRecord = SummaryTELRETROData(idx)
                    SeqNo = SeqNo + 1
                    detailRowText = CreateStringForTotalRecord(TELRETROSummaryRecord.SaleDate, SeqNo, TELRETROSummaryRecord.TotalAmount, TELRETROSummaryRecord.TotalSalePrice)

                    file.WriteLine(detailRowText)
                Next
            End If

            ' Closing the writer flushes its buffered lines to disk.
            file.Close()
            filestr.Close()

            resultText = ""
            Return True
        Catch ex As Exception
            ' file is still Nothing if the failure came before the writer was created.
            CloseWriterAfterFailure(file)
            ' ProcessName holds the last step reached, so the message shows which phase failed.
            resultText = ProcessName & " : " & ex.Message
            WriteTextToExportTELRETROLogFile(resultText)
            POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(resultText, "Export Data Failed", MessageBoxIcon.Information)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds an H record from these fields in order: H, company code (10), shop code (5),
    ''' upper-cased shop name (50), date ddMMyyyy (8), receipt number (16), amount (10), payment
    ''' code (5), card number (12), and ten spaces. It comes to 127 characters when no field
    ''' overflows.
    ''' </summary>
    Private Function CreateStringForHeader(ByVal companyCode As String, ByVal shopCode As String, ByVal shopName As String, ByVal saleDate As Date, ByVal receiptNo As String, _
                                           ByVal receiptPayPrice As Decimal, ByVal telretroPaymentCode As String, ByVal telretroMemberCardNo As String) As String
        Dim rtn As String = ""
        Dim txt As String

        'Row Header
        rtn &= "H"

        'Company Code
        txt = companyCode
        ' A longer code keeps its first 10 characters, and a shorter one is zero-padded on the
        ' left, so 11020 becomes 0000011020.
        If Len(txt) > 10 Then
            txt = Mid(txt, 1, 10)
        Else
            txt = txt.PadLeft(10, "0")
        End If
        rtn &= txt

        'Shop Code
        txt = shopCode
        If Len(txt) > 5 Then
            txt = Mid(txt, 1, 5)
        Else
            txt = txt.PadLeft(5, "0")
        End If
        rtn &= txt

        'Shop Name
        txt = UCase(shopName)
        ' Names are padded with spaces on the right, unlike the codes, which are zero-padded on
        ' the left.
        If Len(txt) > 50 Then
            txt = Mid(txt, 1, 50)
        Else
            txt = txt.PadRight(50, " ")
        End If
        rtn &= txt

        'Receipt Date
        rtn &= saleDate.ToString("ddMMyyyy", Globalization.CultureInfo.InvariantCulture)

        'Receipt No
        txt = receiptNo
        ' The receipt number keeps its first 16 characters, or is zero-padded on the left up to
        ' 16.
        If Len(txt) > 16 Then
            txt = Mid(txt, 1, 16)
        Else
            txt = txt.PadLeft(16, "0")
        End If
        rtn &= txt

        'Amount
        txt = Format(receiptPayPrice * 100, "0")
        ' The amount is in hundredths, rounded to a whole number and zero-padded: 123.45 becomes
        ' 12345, then 0000012345. This field and the two after it are only padded and never cut,
        ' so a longer value widens the line.
        rtn &= txt.PadLeft(10, "0")

        'TELRETRO Payment Ccode
        txt = telretroPaymentCode
        rtn &= txt.PadLeft(5, "0")

        'TELRETRO Member Card No
        txt = telretroMemberCardNo
        rtn &= txt.PadLeft(12, "0")

        'Filler
        txt = " "
        ' The filler is ten spaces.
        rtn &= txt.PadRight(10, " ")

        Return rtn
    End Function

    ''' <summary>
    ''' Builds a D record from these fields in order: D, date (8), sequence number (4), receipt
    ''' number (16), product code (10), upper-cased name (50), group code (4), quantity (4), price
    ''' in hundredths (10), and twenty spaces. It comes to 127 characters when no field overflows.
    ''' </summary>
    Private Function CreateStringForDetail(ByVal saleDate As Date, ByVal seqNo As Integer, ByVal receiptNo As String, ByVal productCode As String, ByVal productName As String, _
                                           ByVal productGroupCode As String, ByVal orderAmount As Decimal, ByVal salePrice As Decimal) As String
        Dim rtn As String = ""
        Dim txt As String

        'Row Header
        rtn &= "D"

        'Receipt Date
        rtn &= saleDate.ToString("ddMMyyyy", Globalization.CultureInfo.InvariantCulture)

        'Seq No
        txt = seqNo
        ' The sequence number is zero-padded to 4 and never cut, so 7 becomes 0007, while 10000
        ' takes five characters.
        rtn &= txt.PadLeft(4, "0")

        'Receipt No
        txt = receiptNo
        If Len(txt) > 16 Then
            txt = Mid(txt, 1, 16)
        Else
            txt = txt.PadLeft(16, "0")
        End If
        rtn &= txt

        'Product Code
        txt = productCode
        If Len(txt) > 10 Then
            txt = Mid(txt, 1, 10)
        Else
            txt = txt.PadLeft(10, "0")
        End If
        rtn &= txt

        'Product Name
        txt = UCase(productName)
        If Len(txt) > 50 Then
            txt = Mid(txt, 1, 50)
        Else
            txt = txt.PadRight(50, " ")
        End If
        rtn &= txt

        'Group Code
        txt = productGroupCode
        ' The group code keeps its first 4 characters or is zero-padded, so 3 becomes 0003.
        If Len(txt) > 4 Then
            txt = Mid(txt, 1, 4)
        Else
            txt = txt.PadLeft(4, "0")
        End If
        rtn &= txt

        'Sum of Quantity
        txt = Format(orderAmount, "0")
        ' The quantity is rounded to a whole number and padded to 4, so 3 becomes 0003.
        rtn &= txt.PadLeft(4, "0")

        'Sale Price
        txt = Format(salePrice * 100, "0")
        ' The price is in hundredths: 45.50 becomes 4550, then 0000004550.
        rtn &= txt.PadLeft(10, "0")

        'Filler
        txt = " "
        rtn &= txt.PadRight(20, " ")

        Return rtn
    End Function

    ''' <summary>
    ''' Builds a T record from these fields in order: T, date (8), sequence number (4), total
    ''' quantity (10), total price in hundredths (10), and 94 spaces. It comes to 127 characters,
    ''' the same width as the H and D lines.
    ''' </summary>
    Private Function CreateStringForTotalRecord(ByVal saleDate As Date, ByVal seqNo As Integer, ByVal totalAmount As Decimal, ByVal totalPrice As Decimal) As String
        Dim rtn As String = ""
        Dim txt As String

        'Row Header
        rtn &= "T"

        'Receipt Date
        rtn &= saleDate.ToString("ddMMyyyy", Globalization.CultureInfo.InvariantCulture)

        'Seq No
        txt = seqNo
        rtn &= txt.PadLeft(4, "0")

        'Total Item
        txt = Format(totalAmount, "0")
        rtn &= txt.PadLeft(10, "0")

        'Sale Price
        txt = Format(totalPrice * 100, "0")
        rtn &= txt.PadLeft(10, "0")

        'Filler
        txt = " "
        rtn &= txt.PadRight(94, " ")

        Return rtn
    End Function

#Region " Write Text File "
    ''' <summary>
    ''' Sends strData to the shared WriteTextToExportLogFile with two fixed names for this export's
    ''' log and returns that call's result.
    ''' </summary>
    Friend Function WriteTextToExportTELRETROLogFile(ByVal strData As String) As Boolean
        Return WriteTextToExportLogFile("LogForExportToTELRETRO", "ExportLog_TELRETRO", strData)
    End Function
#End Region

#Region "Old Version"
    ''' <summary>
    ''' Writes the file as blocks, one per transaction. A block has an H line when the transaction
    ''' starts, its D lines numbered from 1, a VAT D line if TransactionExcludeVAT is non-zero, and
    ''' a T line with that transaction's totals. Item group codes come from the full product-group
    ''' mapping table, looked up by each row's group ID.
    ''' </summary>
    Public Function ExportSaleDataToTELRETRO_OldVersion(ByVal clsVariable As ClassGlobalVariable, ByVal startDate As String, ByVal endDate As String, ByVal shopID As Integer, _
                                       ByVal exportTextFileFolder As String, ByRef resultText As String) As Boolean
        Dim ProcessName As String = ""
        Dim IsProductLevelCodeNull As Boolean = IsDBNull(FrontUtil.clsUtilData.POSShopProperty("ProductLevelCode"))
        If IsProductLevelCodeNull Then
            FrontUtil.clsUtilData.POSShopProperty("ProductLevelCode") = ""
        End If
        ProcessName = "Create Text File Name"
        Dim textFileName As String = "ExportSale_" & FrontUtil.clsUtilData.POSShopProperty("ProductLevelCode") & _
                                     Now.ToString("ddMMyyyy_HHmmssff", Globalization.CultureInfo.InvariantCulture) & ".txt"
        WriteTextToExportTELRETROLogFile("Export File Name : " & textFileName)
        Dim file As IO.StreamWriter = Nothing
        Try
            Dim dtExportData As DataTable
            Dim dtMappingProductGroup As DataTable, dtMappingShop As DataTable

            ProcessName = "Get Export Data To TELRETRO"
            ' As above, the rows of one transaction must be adjacent for the change detection
            ' below to work.
            dtExportData = ExportDataToRBSCSQL.GetExportDataToTELRETRO_Old(clsVariable.POSDBUtil, clsVariable.POSConn, shopID, startDate, endDate)

            textFileName = exportTextFileFolder & textFileName
            Dim filestr As New IO.FileStream(textFileName, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.Write)
            file = New IO.StreamWriter(filestr)

            ProcessName = "Write Data To Text File"
            If dtExportData.Rows.Count > 0 Then
                dtMappingShop = ExportDataToRBSCSQL.GetMappingShop(clsVariable.POSDBUtil, clsVariable.POSConn, shopID)
                dtMappingProductGroup = ExportDataToRBSCSQL.GetAllMappingProductGroup(clsVariable.POSDBUtil, clsVariable.POSConn)

                Dim companyCode As String, shopCode As String, ShopName As String
                If dtMappingShop.Rows.Count = 0 Then
                    companyCode = "11020"
                    shopCode = "0"
                    ShopName = FrontUtil.clsUtilData.POSShopProperty("ProductLevelName")
                Else
                    companyCode = dtMappingShop.Rows(0)("CompanyCode")
                    shopCode = dtMappingShop.Rows(0)("ShopCode")
                    ShopName = dtMappingShop.Rows(0)("ShopName")
                End If

                Dim detailRowText As String, headerRowText As String
                Dim receiptNo As String = ""
                ' This state carries over from the previous row. TransactionID and ComputerID
                ' detect a change, while SaleDate and receiptNo still hold the previous
                ' transaction's values when its closing lines are written.
                Dim TransactionID As Integer = -1
                Dim ComputerID As Integer = -1
                Dim SaleDate As Date = Date.MinValue
                Dim IsNewHeader As Boolean, IsEndOfTransaction As Boolean
                Dim totalQuantity As Decimal, totalSalePrice As Decimal
                Dim productCode As String, productName As String, groupCode As String, paymentCode As String
                Dim maxSeqNo As Integer

                ' The loop runs one pass past the last row. That extra pass only closes the final
                ' transaction and then exits before any row is read.
                For RowIndex As Integer = 0 To dtExportData.Rows.Count
                    If RowIndex = 0 Then
                        IsNewHeader = True
                        IsEndOfTransaction = False
                    ElseIf RowIndex = dtExportData.Rows.Count Then
                        IsNewHeader = False
                        IsEndOfTransaction = True
                    Else
                        ' A change in TransactionID or ComputerID closes the previous transaction
                        ' and opens a new header in the same pass.
                        If TransactionID <> dtExportData.Rows(RowIndex)("TransactionID") Or _
                            ComputerID <> dtExportData.Rows(RowIndex)("ComputerID") Then

                            IsNewHeader = True
                            IsEndOfTransaction = True
                        Else
                            IsNewHeader = False
                            IsEndOfTransaction = False
                        End If
                    End If

                    ' This block runs before the state is overwritten, so it reads row RowIndex -
                    ' 1 together with the previous SaleDate and receiptNo. Moved below the
                    ' updates, it would stamp the closing lines with the new transaction's date
                    ' and receipt.
                    If IsEndOfTransaction = True Then
                        If dtExportData.Rows(RowIndex - 1)("TransactionExcludeVAT") <> 0 Then
                            ProcessName = "Write Detail Data For TransactionExcludeVAT To Text File"
                            maxSeqNo += 1
                            ' Product code 0 becomes the text 0 and pads to ten zeros, and 004
                            ' pads to 0004.
                            detailRowText = CreateStringForDetail(SaleDate, maxSeqNo, receiptNo, 0, "VAT", "004", _
                                                            1, dtExportData.Rows(RowIndex - 1)("TransactionExcludeVAT"))

                            file.WriteLine(detailRowText)

                            ' The VAT line counts as one item in the T totals.
                            totalQuantity = totalQuantity + 1
                            totalSalePrice = totalSalePrice + dtExportData.Rows(RowIndex - 1)("TransactionExcludeVAT")
                        End If

                        ProcessName = "Write Summary Data To Text File"
                        maxSeqNo += 1
                        ' A T line closes each transaction here.
                        detailRowText = CreateStringForTotalRecord(SaleDate, maxSeqNo, totalQuantity, totalSalePrice)

                        file.WriteLine(detailRowText)
                    End If

                    If RowIndex = dtExportData.Rows.Count Then
                        Exit For
                    End If

                    TransactionID = dtExportData.Rows(RowIndex)("TransactionID")
                    ComputerID = dtExportData.Rows(RowIndex)("ComputerID")
                    SaleDate = dtExportData.Rows(RowIndex)("SaleDate")
                    If IsDBNull(dtExportData.Rows(RowIndex)("ReceiptNo")) Then
                        dtExportData.Rows(RowIndex)("ReceiptNo") = ""
                    End If
                    ' A stored ReceiptNo is used when present. Only when it is empty is one built
                    ' from the document type, year, month and ID.
                    If dtExportData.Rows(RowIndex)("ReceiptNo") = "" Then
                        receiptNo = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(dtExportData.Rows(RowIndex)("DocumentTypeHeader"), dtExportData.Rows(RowIndex)("ReceiptYear"), _
                                                                             dtExportData.Rows(RowIndex)("ReceiptMonth"), dtExportData.Rows(RowIndex)("ReceiptID"))
                    Else
                        receiptNo = dtExportData.Rows(RowIndex)("ReceiptNo")
                    End If

                    If IsNewHeader = True Then
                        ProcessName = "Write Header Data To Text File"
                        If IsDBNull(dtExportData.Rows(RowIndex)("PaymentCode")) Then
                            dtExportData.Rows(RowIndex)("PaymentCode") = ""
                        End If

                        paymentCode = dtExportData.Rows(RowIndex)("PaymentCode")

                        If IsDBNull(dtExportData.Rows(RowIndex)("CustomerCode")) Then
                            dtExportData.Rows(RowIndex)("CustomerCode") = ""
                        End If

                        ' CustomerCode fills the twelve-character card number field, and its
                        ' DBNull was replaced just above.
                        headerRowText = CreateStringForHeader(companyCode, shopCode, ShopName, 
                                                              SaleDate, 
                                                              receiptNo, dtExportData.Rows(RowIndex)("ReceiptPayPrice"), paymentCode, dtExportData.Rows(RowIndex)("CustomerCode"))

                        file.WriteLine(headerRowText)

                        ' The totals and the sequence number restart for each transaction, so
                        ' every block numbers its lines from 1.
                        totalQuantity = 0
                        totalSalePrice = 0
                        maxSeqNo = 0
                    End If

                    ProcessName = "Write Detail Data To Text File"
                    maxSeqNo += 1
                    If dtExportData.Rows(RowIndex)("ProductID") = 0 Then
                        productCode = ""
                        productName = dtExportData.Rows(RowIndex)("OtherFoodName")
                    Else
                        productCode = dtExportData.Rows(RowIndex)("ProductCode")
                        productName = dtExportData.Rows(RowIndex)("ProductName1")
                    End If

                    If IsDBNull(dtExportData.Rows(RowIndex)("ProductGroupCode")) Then
                        dtExportData.Rows(RowIndex)("ProductGroupCode") = ""
                    End If

                    Dim drMapping() As DataRow
                    Dim productGroupID As Integer
                    ' A free-text item (ProductID 0) takes its group from OtherProductGroupID.
                    If dtExportData.Rows(RowIndex)("ProductID") = 0 Then
                        productGroupID = dtExportData.Rows(RowIndex)("OtherProductGroupID")
                    Else
                        productGroupID = dtExportData.Rows(RowIndex)("ProductGroupID")
                    End If
                    ' A missing mapping row or a blank code falls back to
                    ' MAPPINGPRODUCTGROUP_MISC.
                    drMapping = dtMappingProductGroup.Select("ProductGroupID = " & productGroupID)
                    If drMapping.Length = 0 Then
                        groupCode = ""
                    Else
                        If IsDBNull(drMapping(0)("TELRETROProductGroupCode")) Then
                            drMapping(0)("TELRETROProductGroupCode") = ""
                        End If
                        groupCode = drMapping(0)("TELRETROProductGroupCode")
                    End If

                    If groupCode = "" Then
                        groupCode = MAPPINGPRODUCTGROUP_MISC
                    End If

                    detailRowText = CreateStringForDetail(SaleDate, maxSeqNo, receiptNo, productCode, productName, groupCode, _
                                                    dtExportData.Rows(RowIndex)("Amount"), dtExportData.Rows(RowIndex)("SalePrice"))

                    file.WriteLine(detailRowText)

                    ' These running totals feed the T line that closes this transaction.
                    totalQuantity = totalQuantity + dtExportData.Rows(RowIndex)("Amount")
                    totalSalePrice = totalSalePrice + dtExportData.Rows(RowIndex)("SalePrice")
                Next
            End If

            file.Close()
            filestr.Close()

            resultText = ""
            Return True
        Catch ex As Exception
            ' file is still Nothing if the failure came before the writer was created.
            CloseWriterAfterFailure(file)
            resultText = ProcessName & " : " & ex.Message
            WriteTextToExportTELRETROLogFile(resultText)
            POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(resultText, "Export Data Failed", MessageBoxIcon.Information)
            Return False
        End Try
    End Function
#End Region

End Module
