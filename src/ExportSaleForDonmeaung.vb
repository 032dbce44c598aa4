Imports System.Text
Imports MySql.Data.MySqlClient
Imports POSCalculateDataForExport
''' <summary>
''' Builds one pipe-delimited text export of closed receipts for a shop or set of shops over a date
''' range. The text has a [MAIN] header, [SHOP] and [BRANCH] lines, a [SALE] line plus [SALE_DTL]
''' item lines for each receipt, [SALE_PAYMENT_DATA] totals per day and pay type, and a closing
''' [SUMMARY] line. The remaining public functions are the lookups it uses: document types, pay
''' types, receipt numbers and the product-name column.
''' </summary>
Class ExportSaleForDonmeaung
    ''' <summary>
    ''' Every query in this class goes through this instance. The dbUtil parameter of ExportSaleData
    ''' is only handed to the product-level lookup.
    ''' </summary>
    Dim objDB As New POSMySQL.POSControl.CDBUtil
    Dim DateTimeUtil As New POSMySQL.GlobalFunctions.MyDateTime
    ''' <summary>
    ''' Dates are formatted with the invariant culture, so the Gregorian yyyy-MM-dd digits stay the
    ''' same whatever culture the machine runs under.
    ''' </summary>
    Dim InvC As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
    ''' <summary>
    ''' On success it returns the file text, sets Result to 0 and puts the file name in ResultText.
    ''' Both "no rows" and any exception return "" with Result 99, so callers tell them apart only
    ''' by ResultText. StartDate and EndDate are pasted into SQL unchanged, so they must already be
    ''' valid SQL date literals.
    ''' </summary>
    Public Function ExportSaleData(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByRef Result As Integer, ByRef ResultText As String, _
                                    ByVal ReportType As Integer, _
                                    ByVal StartDate As String, _
                                    ByVal EndDate As String, _
                                    ByVal ShopID As Integer, _
                                    ByVal LangID As Integer) As String
        ' A scratch variable reused for every date and time written below: the first sale date,
        ' each receipt's sale, paid and void times, and each payment date.
        Dim SaleDate As Date
        Try
            Dim FilterData As String = ""
            Dim FilterShop As String = ""

            ' Row 0 must exist, because its FrontSystemType decides which receipt header prefix
            ' each receipt gets.
            Dim dtProperty As DataTable = objDB.List("SELECT * FROM Property WHERE ID=1", objCnn)
            Dim ProductNameField As String = "p." & ProductNameForReport(1, objCnn) & " As ProductName"

            ' ShopID 0 means every product level the airport lookup returns, joined with a leading
            ' "0". For example, levels 3 and 5 give "0,3,5". If the lookup returns nothing,
            ' FilterShop stays empty and no shop filter is applied at all.
            If ShopID = 0 Then
                Dim dtProductLevel As DataTable = ExportToAirportSQL.GetProductLevelForExportDataToAirport(dbUtil, objCnn)
                For j As Integer = 0 To dtProductLevel.Rows.Count - 1
                    FilterShop &= "," & dtProductLevel.Rows(j)("ProductLevelID").ToString
                Next
                If FilterShop <> "" Then FilterShop = "0" & FilterShop
            Else
                FilterShop = ShopID.ToString
            End If

            ' FilterData is shared by the summary insert, the receipt list, and both payment
            ' queries, and all of them alias OrderTransaction as "a". Only document type 8 is ever
            ' exported.
            FilterData &= " AND a.DocType=8"
            Dim FilterShopForPayment As String = ""
            Dim FilterShopForVoid As String = ""
            If FilterShop <> "" Then
                FilterData &= " AND a.ShopID IN (" & FilterShop & ")"
                FilterShopForPayment &= " AND ShopID IN (" & FilterShop & ")"
                FilterShopForVoid &= " AND a.ShopID IN (" & FilterShop & ")"
            End If
            ' Both date bounds are inclusive here. The dates are applied only when both are given.
            If StartDate <> "" And EndDate <> "" Then
                FilterData &= " AND (a.SaleDate >= " & StartDate & " AND a.SaleDate <= " & EndDate & ")"
                FilterShopForPayment &= " AND (PayDate >= " & StartDate & " AND PayDate <= " & EndDate & ")"
                FilterShopForVoid &= " AND (a.SaleDate >= " & StartDate & " AND a.SaleDate <= " & EndDate & ")"
            End If

            If Trim(FilterShopForPayment) = "" Then
                FilterShopForPayment = " AND 0=1"
                FilterShopForVoid = " AND 0=1"
            End If

            Dim SessionTimeOfTable As String = Now.Year.ToString & Now.Month.ToString & Now.Day.ToString & Now.Hour.ToString & Now.Minute.ToString & Now.Second.ToString & Now.Millisecond.ToString
            Dim dtPayType As DataTable

            dtPayType = GetSalePayType(ShopID.ToString, StartDate, EndDate, objCnn)


            ' DummySaleSummary is an ordinary table with a fixed name, dropped and rebuilt on
            ' every run. Its key matches the GROUP BY below, so it holds exactly one totals row
            ' per transaction.
            objDB.sqlExecute("DROP TABLE IF EXISTS DummySaleSummary", objCnn)
            objDB.sqlExecute("create table DummySaleSummary (TransactionID int, ComputerID int,Amount decimal(18,4),Price decimal(18,4),RetailPrice decimal(18,4),SalePrice decimal(18,4), Discount decimal(16,2), DiscountVAT decimal(16,2),DiscountBeforeVAT decimal(16,2))", objCnn)
            objDB.sqlExecute("ALTER TABLE DummySaleSummary ADD PRIMARY KEY (TransactionID,ComputerID)", objCnn)
            ' The discount split depends on VATType. Type 1 prices include VAT, so the VAT share
            ' of a discount of 107 at 7% is round(107*7/107,2) = 7.00, leaving 100 before VAT.
            ' Type 2 adds VAT on top, so a discount of 100 at 7% becomes 107, with 7.00 VAT and
            ' 100 before VAT. Any other type carries no VAT. Lines with ProductSetType -1, -3, 14
            ' or 16 are left out. RetailPrice counts set types >= 0 at retail and type -4 at sale
            ' price.
            Dim sqlSaleAdSC As String = "select a.TransactionID,a.ComputerID,SUM(b.Amount) AS Amount,SUM(c.TotalPrice) AS Price,SUM(IF(b.ProductSetType >= 0, c.TotalRetailPrice, IF(b.ProductSetType=-4,c.SalePrice,0))) AS RetailPrice, SUM(c.SalePrice) AS SalePrice,SUM(IF(b.VATType = 1,TotalRetailPrice-SalePrice,IF(b.VATType =2,(TotalRetailPrice-SalePrice)+ROUND((TotalRetailPrice-SalePrice)*a.VATPercent/100,2),(TotalRetailPrice-SalePrice)))) As Discount,SUM(IF(b.VATType = 1,ROUND((TotalRetailPrice-SalePrice)*a.VATPercent/(100+a.VATPercent),2),IF(b.VATType =2,ROUND((TotalRetailPrice-SalePrice)*a.VATPercent/100,2),0))) As DiscountVAT,SUM(IF(b.VATType = 1,(TotalRetailPrice-SalePrice)-ROUND((TotalRetailPrice-SalePrice)*a.VATPercent/(100+a.VATPercent),2),IF(b.VATType =2,TotalRetailPrice-SalePrice,TotalRetailPrice-SalePrice))) As DiscountBeforeVAT from OrderTransaction a, OrderDetail b, OrderDiscountDetail c where a.TransactionID=b.TransactionID AND a.ComputerID=b.ComputerID AND b.TransactionID=c.TransactionID AND b.ComputerID=c.ComputerID AND b.OrderDetailID=c.OrderDetailID AND a.ReceiptID > 0 AND b.ProductSetType NOT IN (-1,-3,14,16) " & FilterData & " GROUP BY a.TransactionID,a.ComputerID"
            objDB.sqlExecute("insert into DummySaleSummary " & sqlSaleAdSC, objCnn)

            objDB.sqlExecute("DROP TABLE IF EXISTS DummyDocType", objCnn)
            objDB.sqlExecute("create table DummyDocType (DocumentTypeID int, ComputerID int, DocumentTypeHeader varchar(50))", objCnn)
            objDB.sqlExecute("insert into DummyDocType select DocumentTypeID,ComputerID,DocumentTypeHeader from DocumentType where DocumentTypeID=11 AND langid=" & LangID.ToString, objCnn)

            ' Returns one row per receipted transaction, joined to its header text, terminal, shop
            ' name, AccountingCode and the per-transaction totals. Because dt.LangID is tested in
            ' WHERE, a transaction with no DocumentType row in that language is dropped rather
            ' than kept with nulls. The ORDER BY fixes the order of the [SALE] blocks and the
            ' counter numbering.
            Dim strSQL As String = "select *,ROUND(a.TransactionVAT,2) As VATAmount FROM OrderTransaction a left outer join DocumentType dt ON a.DocType=dt.DocumentTypeID AND (a.CloseComputerID=dt.ComputerID OR a.ShopID=dt.ShopID) left outer join ComputerName b ON a.CloseComputerID=b.ComputerID left outer join ProductLevel pl ON a.ShopID=pl.ProductLevelID left outer join CompanyProfile cp ON a.ShopID=cp.CompanyID left outer join DummySaleSummary c ON a.TransactionID=c.TransactionID AND a.ComputerID=c.ComputerID where a.ReceiptID > 0 " & FilterData & " AND dt.LangID=" & LangID.ToString & " Order By a.DocType,a.CloseComputerID,a.ReceiptYear,a.ReceiptMonth,a.ReceiptID"
            Dim dtData As DataTable = objDB.List(strSQL, objCnn)

            If dtData.Rows.Count = 0 Then
                ResultText = "There is no sale data for seleted date"
                Result = 99
                Return ""
            End If

            Dim strData As New Text.StringBuilder
            Dim ItemSplit As String = "|"
            Dim Newline As String = vbNewLine

            Dim CounterNo As Integer = 0
            Dim LastSessionID As Integer = 0
            Dim LastCloseComputerID As Integer = 0

            ' These defaults are written when AccountingCode has fewer than two pipe-separated
            ' parts.
            Dim ProductionCode As String = "0000000"
            Dim BranchNumber As String = "0000000"
            Dim IDN_ID As String = ""
            Dim ComID As String = ""

            If dtData.Rows.Count > 0 Then
                ' Only the first row's AccountingCode is read, so an export covering several shops
                ' uses the first shop's codes throughout. Parts are branch|production|IDN|Com. For
                ' example, "B|P" gives BranchNumber B and ProductionCode P, and leaves IDN_ID and
                ' ComID empty.
                Dim strAccCode As String() = dtData.Rows(0)("AccountingCode").Split("|"c)
                If strAccCode.Length >= 2 Then
                    ProductionCode = strAccCode(1)
                    BranchNumber = strAccCode(0)
                End If
                If strAccCode.Length >= 4 Then
                    IDN_ID = strAccCode(2)
                    ComID = strAccCode(3)
                End If
            End If

            Dim FName As String = ""
            ' Braces, quotes, "d" and dashes are stripped from StartDate, so a literal such as {d
            ' 'yyyy-mm-dd'} reduces to its eight digits. The current HHmmss follows, giving
            ' ProductionCode_Sales_<digits><time>.txt.
            FName = ProductionCode & "_Sales_" & Trim(Replace(Replace(Replace(Replace(Replace(StartDate, "{", ""), "}", ""), "'", ""), "-", ""), "d", "")) & Now.ToString("HHmmss", InvC) & ".txt"

            ' Fixed arguments: Type 1 skips the ShowOnSearch filter, computer 0, document type 8,
            ' language 1. This lookup therefore ignores LangID.
            Dim dtDocTypeForPOS As DataTable = GetDocType(1, 0, 8, 1, objCnn)

            Dim ReceiptHeaderForPOSSale As String = ""
            If dtDocTypeForPOS.Rows.Count > 0 Then
                If IsDBNull(dtDocTypeForPOS.Rows(0)("DocumentTypeHeader")) = False Then
                    ReceiptHeaderForPOSSale = dtDocTypeForPOS.Rows(0)("DocumentTypeHeader")
                End If
            End If

            ' These fields are written as empty columns in every [SALE] line.
            Dim ReceiptType As String = ""
            Dim TaxID As String = ""
            Dim UserID As String = ""
            Dim UserName As String = ""
            Dim Ref_No As String = ""
            Dim Note1 As String = ""
            Dim Note2 As String = ""
            Dim PromotionCode As String = "PA004/06"
            Dim OtherFoodHeader As String = ""
            Dim GroupCode As String = "0012"
            Dim LastTransID As Integer = 0
            Dim LastComputerID As Integer = 0
            Dim AllocatedNetAmount As Double = 0
            Dim AllocatedVATAmount As Double = 0
            Dim AllocatedTotalAmount As Double = 0
            Dim AllocatedSCAmount As Double = 0
            Dim DiscountBeforeVAT As Double = 0
            Dim DiscountAmount As Double = 0
            Dim TotalOldRetailPrice As Double = 0
            Dim SumTotalNetAmount As Double = 0
            Dim CodeType As String = "1F02"
            ' The CodeType override is keyed by ShopID. When ShopID is 0 it reads the KeyID 0 row,
            ' not a row per shop.
            Dim dtCodeTypeProperty As DataTable = objDB.List("select * from ProgramPropertyValue where ProgramTypeID=1 AND PropertyID=76 AND KeyID=" & ShopID.ToString, objCnn)

            ' FROM= takes the sale date of the first row in receipt order, not the earliest date.
            ' TO= is EndDate with braces, quotes and "d" removed, so its dashes stay.
            If dtData.Rows.Count > 0 Then
                SaleDate = dtData.Rows(0)("SaleDate")
            End If

            strData = strData.Append("[MAIN]" & Newline)
            strData = strData.Append("TITLE=OTHERPOS2CPOS" & Newline)
            strData = strData.Append("CREATE=" & Now.ToString("yyyy-MM-dd HH:mm:ss", InvC) & Newline)
            strData = strData.Append("FROM=" & SaleDate.ToString("yyyy-MM-dd", InvC) & Newline)
            strData = strData.Append("TO=" & Trim(Replace(Replace(Replace(Replace(EndDate, "{", ""), "}", ""), "'", ""), "d", "")) & Newline)
            strData = strData.Append("[SHOP]" & Newline)
            ' SHOP line: branch number | shop name from the first row | IDN_ID.
            strData = strData.Append(BranchNumber & ItemSplit & dtData.Rows(0)("ProductLevelName") & ItemSplit & IDN_ID & Newline)
            strData = strData.Append("[BRANCH]" & Newline)
            ' BRANCH line: production code | 1 | shop name | ComID.
            strData = strData.Append(ProductionCode & ItemSplit & "1" & ItemSplit & dtData.Rows(0)("ProductLevelName") & ItemSplit & ComID & Newline)

            ' Each receipt row produces one [SALE] line followed by a [SALE_DTL] block with its
            ' item lines.
            For j As Integer = 0 To dtData.Rows.Count - 1
                ' The counter rises whenever the session or closing computer differs from the
                ' previous row. Rows are sorted by computer and receipt number, not by session, so
                ' a session that reappears gets a new number. For example, sessions 5,5,6,5 on one
                ' computer give 01,01,02,03. The first row always counts as a change unless its
                ' session and computer are both 0.
                If LastSessionID <> dtData.Rows(j)("SessionID") Or LastCloseComputerID <> dtData.Rows(j)("CloseComputerID") Then
                    CounterNo = CounterNo + 1
                End If
                Dim tmpCounter As String = ""
                ' Pads one digit to two, so 7 becomes "07". Three or more digits are written as
                ' they are.
                If Len(CounterNo.ToString) = 1 Then
                    tmpCounter = "0" & CounterNo.ToString
                Else
                    tmpCounter = CounterNo.ToString
                End If

                Dim ReceiptHeader As String = ""
                ' With FilterData fixed to DocType 8, a row ends in one of two branches.
                ' FrontSystemType 1 takes the header joined from DocumentType. Anything else takes
                ' the language-1 POS header fetched above.
                If dtData.Rows(j)("DocType") = 37 Then
                    If IsDBNull(dtData.Rows(j)("DocumentTypeHeader")) = False Then
                        ReceiptHeader = dtData.Rows(j)("DocumentTypeHeader")
                    End If
                Else
                    If dtProperty.Rows(0)("FrontSystemType") = 1 Then
                        If IsDBNull(dtData.Rows(j)("DocumentTypeHeader")) = False Then
                            ReceiptHeader = dtData.Rows(j)("DocumentTypeHeader")
                        End If
                    Else
                        If dtData.Rows(j)("DocType") = 35 Then
                            ReceiptHeader = OtherFoodHeader
                        Else
                            ReceiptHeader = ReceiptHeaderForPOSSale
                        End If
                    End If
                End If

                Dim ReceiptNumber As String
                ' If any part of the receipt number is null, "-" is written instead of a formatted
                ' number.
                If IsDBNull(dtData.Rows(j)("ReceiptID")) Or IsDBNull(dtData.Rows(j)("ReceiptMonth")) Or IsDBNull(dtData.Rows(j)("ReceiptYear")) Then
                    ReceiptNumber = "-"
                Else
                    ReceiptNumber = GetReceiptHeader(ReceiptHeader, dtData.Rows(j)("ReceiptYear"), dtData.Rows(j)("ReceiptMonth"), dtData.Rows(j)("ReceiptID"))
                End If
                Dim ReceiptDiscount As Double = dtData.Rows(j)("RetailPrice") - dtData.Rows(j)("SalePrice")
                If ReceiptDiscount > 0 Then
                    PromotionCode = "PA004/06"
                Else
                    PromotionCode = ""
                End If

                Dim dtPromo As DataTable = objDB.List("select * from paybyvoucher a, voucherdetail b where a.VoucherTypeID=b.VoucherTypeID AND TransactionID=" & dtData.Rows(j)("TransactionID").ToString & " AND ComputerID=" & dtData.Rows(j)("ComputerID").ToString, objCnn)
                If dtPromo.Rows.Count > 0 Then
                    If dtPromo.Columns.Contains("PromoCode") Then PromotionCode = dtPromo.Rows(0)("PromoCode")
                End If

                Dim dtPayDetail As DataTable = objDB.List("select * from PayDetail a, PayType b where a.PayTypeID=b.TypeID AND TransactionID=" & dtData.Rows(j)("TransactionID").ToString & " AND ComputerID=" & dtData.Rows(j)("ComputerID").ToString, objCnn)
                If dtPayDetail.Rows.Count > 0 Then
                    If dtPayDetail.Rows(0)("PayTypeID") >= 10 Then PromotionCode = dtPayDetail.Rows(0)("PayTypeCode")
                End If
                ' SALE fields in order: production code, receipt number, sale date, terminal
                ' registration number, counter, 1, paid time, seven fixed empty fields, VATable
                ' display type, VAT, net, void time and void reason.
                strData = strData.Append("[SALE]" & Newline)
                SaleDate = dtData.Rows(j)("SaleDate")
                strData = strData.Append(ProductionCode & ItemSplit)
                strData = strData.Append(ReceiptNumber & ItemSplit)
                strData = strData.Append(SaleDate.ToString("yyyy-MM-dd", InvC) & ItemSplit)
                strData = strData.Append(dtData.Rows(j)("RegistrationNumber") & ItemSplit)
                strData = strData.Append(tmpCounter & ItemSplit)
                strData = strData.Append("1" & ItemSplit)
                SaleDate = dtData.Rows(j)("PaidTime")
                strData = strData.Append(SaleDate.ToString("yyyy-MM-dd HH:mm:ss", InvC) & ItemSplit)
                strData = strData.Append(ReceiptType & ItemSplit)
                strData = strData.Append(TaxID & ItemSplit)
                strData = strData.Append(UserID & ItemSplit)
                strData = strData.Append(UserName & ItemSplit)
                strData = strData.Append(Ref_No & ItemSplit)
                strData = strData.Append(Note1 & ItemSplit)
                strData = strData.Append(Note2 & ItemSplit)
                strData = strData.Append(dtData.Rows(j)("DisplayReceiptVATableType").ToString & ItemSplit)
                ' Net is the VATable total minus VAT rounded to two places. For example, 107.00
                ' with 7.00 VAT gives 100.00.
                Dim NetSaleForTransaction As Double = dtData.Rows(j)("TransactionVATable") - Math.Round(dtData.Rows(j)("VATAmount"), 2)
                strData = strData.Append(Format(Math.Round(dtData.Rows(j)("VATAmount"), 2), "##0.00") & ItemSplit)
                strData = strData.Append(Format(NetSaleForTransaction, "##0.00") & ItemSplit)
                ' Status 2 writes two empty void fields. Any other status reads VoidTime as a date
                ' and writes a void reason that defaults to the fixed text and is cut to 200
                ' characters.
                If dtData.Rows(j)("TransactionStatusID") = 2 Then
                    strData = strData.Append("" & ItemSplit)
                    strData = strData.Append("")
                Else
                    SaleDate = dtData.Rows(j)("VoidTime")
                    strData = strData.Append(SaleDate.ToString("yyyy-MM-dd HH:mm:ss", InvC) & ItemSplit)
                    Dim VoidReason As String = "Input wrong items"
                    If IsDBNull(dtData.Rows(j)("VoidReason")) = False Then
                        If Trim(dtData.Rows(j)("VoidReason")) <> "" Then VoidReason = dtData.Rows(j)("VoidReason")
                    End If
                    strData = strData.Append(Left(VoidReason, 200))
                End If
                strData = strData.Append(Newline)

                ' One row per order line of this transaction, excluding order status 3 and 4. PKey
                ' tags each row with its transaction and computer, and TotalSC is the line's
                ' service charge. Because these are left joins, a receipt with no qualifying lines
                ' still returns one row whose line columns are null.
                Dim strSQLSaleDetail As String = "select *,ROUND(a.TransactionVAT,2) As VATAmount,CAST(CONCAT('T=',a.TransactionID,':C=',a.ComputerID) AS CHAR) AS PKey,IF(c.VATType=1,d.SalePrice*VATPercent/(VATPercent+100),IF(c.VATType=2,d.SalePrice*VATPercent/100,0)) As ProductVAT,a.ServiceChargePercent*c.HasServiceCharge*d.SalePrice/100 As TotalSC" & _
" FROM OrderTransaction a left outer join DocumentType dt ON a.DocType=dt.DocumentTypeID AND (a.CloseComputerID=dt.ComputerID OR a.ShopID=dt.ShopID) left outer join ComputerName b ON a.CloseComputerID=b.ComputerID left outer join ProductLevel pl ON a.ShopID=pl.ProductLevelID left outer join CompanyProfile cp ON a.ShopID=cp.CompanyID left outer join OrderDetail c ON a.TransactionID=c.TransactionID AND a.ComputerID=c.ComputerID AND c.OrderStatusID NOT IN (3,4) left outer join OrderDiscountDetail d ON c.OrderDetailID=d.OrderDetailID AND c.TransactionID=d.TransactionID AND c.ComputerID=d.ComputerID left outer join Products p ON c.ProductID=p.ProductID left outer join ProductDept pd ON p.ProductDeptID=pd.ProductDeptID left outer join ProductGroup pg ON pd.ProductGroupID=pg.ProductGroupID" & _
" where a.ReceiptID > 0 AND a.TransactionID=" & dtData.Rows(j)("TransactionID").ToString & " AND a.ComputerID=" & dtData.Rows(j)("ComputerID").ToString & " AND dt.LangID=" & LangID.ToString & " Order By a.DocType,a.CloseComputerID,a.ReceiptYear,a.ReceiptMonth,a.ReceiptID,c.OrderDetailID"

                Dim dtSale As DataTable = objDB.List(strSQLSaleDetail, objCnn)
                ' The override is checked on every receipt, but the value is the same for the
                ' whole run. Only its first four trimmed characters are used.
                If dtCodeTypeProperty.Rows.Count > 0 Then
                    If IsDBNull(dtCodeTypeProperty.Rows(0)("PropertyTextValue")) = False Then
                        If Trim(dtCodeTypeProperty.Rows(0)("PropertyTextValue")) <> "" Then CodeType = Left(Trim(dtCodeTypeProperty.Rows(0)("PropertyTextValue")), 4)
                    End If
                End If

                strData = strData.Append("[SALE_DTL]" & Newline)
                For i As Integer = 0 To dtSale.Rows.Count - 1
                    SaleDate = dtSale.Rows(i)("SaleDate")
                    ' Item lines are numbered from 1 within each receipt.
                    strData = strData.Append((i + 1).ToString & ItemSplit)
                    strData = strData.Append(CodeType & ItemSplit)
                    ' A null or blank product code is written as the fixed code 1111.
                    If IsDBNull(dtSale.Rows(i)("ProductCode")) = False Then
                        If Trim(dtSale.Rows(i)("ProductCode")) <> "" Then
                            strData = strData.Append(dtSale.Rows(i)("ProductCode") & ItemSplit)
                        Else
                            strData = strData.Append("1111" & ItemSplit)
                        End If
                    Else
                        strData = strData.Append("1111" & ItemSplit)
                    End If

                    ' The name falls back from ProductName to OtherFoodName and then to "-". Pipes
                    ' are removed from names so the delimiter still splits fields correctly.
                    If IsDBNull(dtSale.Rows(i)("ProductName")) = False Then
                        If Trim(dtSale.Rows(i)("ProductName")) <> "" Then
                            strData = strData.Append(Replace(dtSale.Rows(i)("ProductName"), ItemSplit, "") & ItemSplit)
                        Else
                            If IsDBNull(dtSale.Rows(i)("OtherFoodName")) = False Then
                                If Trim(dtSale.Rows(i)("OtherFoodName")) <> "" Then
                                    strData = strData.Append(Replace(dtSale.Rows(i)("OtherFoodName"), ItemSplit, "") & ItemSplit)
                                Else
                                    strData = strData.Append("-" & ItemSplit)
                                End If
                            Else
                                strData = strData.Append("-" & ItemSplit)
                            End If
                        End If
                    Else
                        If IsDBNull(dtSale.Rows(i)("OtherFoodName")) = False Then
                            If Trim(dtSale.Rows(i)("OtherFoodName")) <> "" Then
                                strData = strData.Append(Replace(dtSale.Rows(i)("OtherFoodName"), ItemSplit, "") & ItemSplit)
                            Else
                                strData = strData.Append("-" & ItemSplit)
                            End If
                        Else
                            strData = strData.Append("-" & ItemSplit)
                        End If
                    End If

                    ' VATType 0 is written as 2, and every other type as 1.
                    If dtSale.Rows(i)("VATType") = 0 Then
                        strData = strData.Append("2" & ItemSplit)
                    Else
                        strData = strData.Append("1" & ItemSplit)
                    End If

                    strData = strData.Append(Format(dtSale.Rows(i)("VATPercent"), "##0.00") & ItemSplit)
                    strData = strData.Append(Format(dtSale.Rows(i)("Amount"), "##0.00") & ItemSplit)
                    strData = strData.Append(GroupCode & ItemSplit)
                    Dim NetAmount As Double
                    Dim VATAmount As Double
                    Dim TotalAmount As Double
                    ' Type 1 (price includes VAT): a sale price of 107 at 7% gives net
                    ' round(10700/107,2) = 100.00, VAT 7.00 and total 107. Type 2 (VAT added): 100
                    ' at 7% gives net 100, VAT 7.00 and total 107. Any other type carries no VAT.
                    If dtSale.Rows(i)("VATType") = 1 Then
                        NetAmount = Math.Round((dtSale.Rows(i)("SalePrice") * 100) / (100 + dtSale.Rows(i)("VATPercent")), 2)
                        VATAmount = dtSale.Rows(i)("SalePrice") - NetAmount
                        TotalAmount = dtSale.Rows(i)("SalePrice")
                        DiscountAmount = dtSale.Rows(i)("TotalRetailPrice") - dtSale.Rows(i)("SalePrice")
                        DiscountBeforeVAT = DiscountAmount - Math.Round((DiscountAmount * dtSale.Rows(i)("VATPercent")) / (100 + dtSale.Rows(i)("VATPercent")), 2)
                        If dtSale.Rows(i)("TransactionStatusID") = 2 Then TotalOldRetailPrice += dtSale.Rows(i)("TotalRetailPrice")
                    ElseIf dtSale.Rows(i)("VATType") = 2 Then
                        NetAmount = dtSale.Rows(i)("SalePrice")
                        VATAmount = Math.Round((dtSale.Rows(i)("SalePrice") * dtSale.Rows(i)("VATPercent")) / 100, 2)
                        TotalAmount = dtSale.Rows(i)("SalePrice") + VATAmount
                        DiscountBeforeVAT = dtSale.Rows(i)("TotalRetailPrice") - dtSale.Rows(i)("SalePrice")
                        DiscountAmount = (DiscountAmount * dtSale.Rows(i)("VATPercent")) / 100
                        If dtSale.Rows(i)("TransactionStatusID") = 2 Then TotalOldRetailPrice += dtSale.Rows(i)("TotalRetailPrice") + Math.Round((dtSale.Rows(i)("TotalRetailPrice") * dtSale.Rows(i)("VATPercent")) / 100, 2)
                    Else
                        NetAmount = dtSale.Rows(i)("SalePrice")
                        VATAmount = 0
                        TotalAmount = dtSale.Rows(i)("SalePrice") + VATAmount
                        DiscountAmount = (dtSale.Rows(i)("TotalRetailPrice") - dtSale.Rows(i)("SalePrice")) / dtSale.Rows(i)("Amount")
                        DiscountBeforeVAT = DiscountAmount * 100 / (100 + dtSale.Rows(i)("VATPercent"))
                        If dtSale.Rows(i)("TransactionStatusID") = 2 Then TotalOldRetailPrice += dtSale.Rows(i)("TotalRetailPrice")
                    End If

                    ' The grand total collects each line's computed total for status-2 receipts,
                    ' before the last-line correction below, so it can differ slightly from the
                    ' adjusted detail figures.
                    If dtSale.Rows(i)("TransactionStatusID") = 2 Then SumTotalNetAmount += TotalAmount
                    Dim TotalSCAmount As Double = Math.Round(dtSale.Rows(i)("TotalSC"), 2)
                    ' Running sums for the remainder allocation. The first row is always added. A
                    ' middle row is added only when the next row has the same PKey. The last row
                    ' is never added, because it takes the remainder.
                    If i = 0 Then
                        AllocatedNetAmount += NetAmount
                        AllocatedVATAmount += VATAmount
                        AllocatedTotalAmount += TotalAmount
                        AllocatedSCAmount += TotalSCAmount
                    Else
                        If i <> dtSale.Rows.Count - 1 Then
                            If dtSale.Rows(i)("PKey") = dtSale.Rows(i + 1)("PKey") Then
                                AllocatedNetAmount += NetAmount
                                AllocatedVATAmount += VATAmount
                                AllocatedTotalAmount += TotalAmount
                                AllocatedSCAmount += TotalSCAmount
                            End If
                        End If
                    End If
                    If DiscountAmount > 0 Then
                        PromotionCode = "PA004/06"
                    Else
                        PromotionCode = ""
                    End If

                    dtPromo = objDB.List("select * from paybyvoucher a, voucherdetail b where a.VoucherTypeID=b.VoucherTypeID AND TransactionID=" & dtSale.Rows(i)("TransactionID").ToString & " AND ComputerID=" & dtSale.Rows(i)("ComputerID").ToString, objCnn)
                    If dtPromo.Rows.Count > 0 Then
                        If dtPromo.Columns.Contains("PromoCode") Then PromotionCode = dtPromo.Rows(0)("PromoCode")
                    End If
                    dtPayDetail = objDB.List("select * from PayDetail a, PayType b where a.PayTypeID=b.TypeID AND TransactionID=" & dtSale.Rows(i)("TransactionID").ToString & " AND ComputerID=" & dtSale.Rows(i)("ComputerID").ToString & " order by a.PayTypeID DESC", objCnn)
                    If dtPayDetail.Rows.Count > 0 Then
                        If dtPayDetail.Rows(0)("PayTypeID") >= 10 Then PromotionCode = dtPayDetail.Rows(0)("PayTypeCode")
                    End If

                    ' The last line of a multi-line receipt receives the receipt totals minus the
                    ' earlier lines, so rounding differences land there and the lines add up to
                    ' the receipt. For example, three 10.00 VAT-inclusive lines at 7% compute 9.35
                    ' and 0.65 each. With receipt VAT 1.96 and VATable 30.00, the last line
                    ' becomes 28.04-18.70 = 9.34 net, 1.96-1.30 = 0.66 VAT and 10.00 total.
                    If dtSale.Rows.Count > 1 Then
                        If i = dtSale.Rows.Count - 1 Then
                            NetSaleForTransaction = dtSale.Rows(i)("TransactionVATable") - Math.Round(dtSale.Rows(i)("VATAmount"), 2)
                            NetAmount = NetSaleForTransaction - AllocatedNetAmount
                            VATAmount = Math.Round(dtSale.Rows(i)("VATAmount"), 2) - AllocatedVATAmount
                            TotalAmount = dtSale.Rows(i)("TransactionVATable") - AllocatedTotalAmount
                            TotalSCAmount = dtSale.Rows(i)("ServiceCharge") + dtSale.Rows(i)("ServiceChargeVAT") - AllocatedSCAmount
                            AllocatedNetAmount = 0
                            AllocatedVATAmount = 0
                            AllocatedTotalAmount = 0
                            AllocatedSCAmount = 0
                        Else
                            ' For a middle row, this branch runs only when the next row belongs to
                            ' a different PKey. Every row here comes from one transaction, so that
                            ' does not happen within a single receipt.
                            If dtSale.Rows(i)("PKey") <> dtSale.Rows(i + 1)("PKey") Then
                                NetSaleForTransaction = dtSale.Rows(i)("TransactionVATable") - Math.Round(dtSale.Rows(i)("VATAmount"), 2)
                                NetAmount = NetSaleForTransaction - AllocatedNetAmount
                                VATAmount = Math.Round(dtSale.Rows(i)("VATAmount"), 2) - AllocatedVATAmount
                                TotalAmount = dtSale.Rows(i)("TransactionVATable") - AllocatedTotalAmount
                                TotalSCAmount = dtSale.Rows(i)("ServiceCharge") + dtSale.Rows(i)("ServiceChargeVAT") - AllocatedSCAmount
                                AllocatedNetAmount = 0
                                AllocatedVATAmount = 0
                                AllocatedTotalAmount = 0
                                AllocatedSCAmount = 0
                            End If
                        End If
                    Else
                        ' A single-line receipt keeps its computed values. The first-row sums are
                        ' cleared so they do not carry into the next receipt.
                        AllocatedNetAmount = 0
                        AllocatedVATAmount = 0
                        AllocatedTotalAmount = 0
                        AllocatedSCAmount = 0
                    End If
                    ' The first figure is the per-unit total, line total divided by quantity. For
                    ' example, 107 for quantity 2 gives 53.50.
                    strData = strData.Append(Format(TotalAmount / dtSale.Rows(i)("Amount"), "##0.00") & ItemSplit)
                    strData = strData.Append(Format(VATAmount, "##0.00") & ItemSplit)
                    strData = strData.Append(Format(NetAmount, "##0.00"))
                    strData = strData.Append(Newline)
                    LastTransID = dtSale.Rows(i)("TransactionID")
                    LastComputerID = dtSale.Rows(i)("ComputerID")

                Next
                ' These remember the current row's session and closing computer for the counter
                ' test on the next row.
                LastSessionID = dtData.Rows(j)("SessionID")
                LastCloseComputerID = dtData.Rows(j)("CloseComputerID")
            Next


            Dim strSQLSalePayment As String
            ' Sums payments per sale date and pay type over the same filtered transactions. This
            ' query has no status filter, so voided receipts are included here.
            strSQLSalePayment = "select a.SaleDate,pd.PayTypeID,SUM(pd.Amount) As PaidAmount" & _
" FROM OrderTransaction a left outer join DocumentType dt ON a.DocType=dt.DocumentTypeID AND (a.CloseComputerID=dt.ComputerID OR a.ShopID=dt.ShopID) left outer join ComputerName b ON a.CloseComputerID=b.ComputerID left outer join ProductLevel pl ON a.ShopID=pl.ProductLevelID left outer join CompanyProfile cp ON a.ShopID=cp.CompanyID left outer join DummySaleSummary c ON a.TransactionID=c.TransactionID AND a.ComputerID=c.ComputerID left outer join PayDetail pd ON a.TransactionID=pd.TransactionID AND a.ComputerID=pd.ComputerID where a.ReceiptID > 0 " & FilterData & " AND dt.LangID=" & LangID.ToString & " group by a.SaleDate,pd.PayTypeID Order By a.DocType,a.CloseComputerID,a.ReceiptYear,a.ReceiptMonth,a.ReceiptID"
            dtData = objDB.List(strSQLSalePayment, objCnn)
            strData = strData.Append("[SALE_PAYMENT_DATA]" & Newline)
            For j As Integer = 0 To dtData.Rows.Count - 1
                SaleDate = dtData.Rows(j)("SaleDate")
                strData = strData.Append(ProductionCode & ItemSplit)
                strData = strData.Append(SaleDate.ToString("yyyy-MM-dd", InvC) & ItemSplit)
                ' Pay type 1 is written as 1, pay type 2 as 3, and every other type as 4.
                If dtData.Rows(j)("PayTypeID") = 1 Then
                    strData = strData.Append("1" & ItemSplit) 'Cash
                ElseIf dtData.Rows(j)("PayTypeID") = 2 Then
                    strData = strData.Append("3" & ItemSplit) 'Credit Card
                Else
                    strData = strData.Append("4" & ItemSplit) 'Other
                End If
                ' The currency is always THB with rate 1.000000, and the paid amount is written
                ' twice.
                strData = strData.Append("THB" & ItemSplit)
                strData = strData.Append("1.000000" & ItemSplit)
                strData = strData.Append(Format(dtData.Rows(j)("PaidAmount"), "##0.00") & ItemSplit)
                strData = strData.Append(Format(dtData.Rows(j)("PaidAmount"), "##0.00") & Newline)
            Next

            ' The paid total for the summary counts only status-2 transactions.
            strSQL = "select a.ShopID,cp.AccountingCode,a.SaleDate,pd.PayTypeID,SUM(pd.Amount) As PaidAmount" & _
" FROM OrderTransaction a  left outer join ProductLevel pl ON a.ShopID=pl.ProductLevelID left outer join CompanyProfile cp ON a.ShopID=cp.CompanyID left outer join PayDetail pd ON a.TransactionID=pd.TransactionID AND a.ComputerID=pd.ComputerID where a.ReceiptID > 0 AND TransactionStatusID=2 " & FilterData & " Group By a.ShopID,cp.AccountingCode,a.SaleDate,pd.PayTypeID Order By a.ShopID,a.SaleDate,pd.PayTypeID"
            dtData = objDB.List(strSQL, objCnn)

            Dim TotalPaidAmount As Double = 0
            For j As Integer = 0 To dtData.Rows.Count - 1
                TotalPaidAmount += dtData.Rows(j)("PaidAmount")
            Next
            ' SUMMARY: the line-total sum twice, then the paid total. No newline follows it.
            strData = strData.Append("[SUMMARY]" & Newline)
            strData = strData.Append(Format(SumTotalNetAmount, "##0.00") & ItemSplit)
            strData = strData.Append(Format(SumTotalNetAmount, "##0.00") & ItemSplit)
            strData = strData.Append(Format(TotalPaidAmount, "##0.00"))
            ' IF EXISTS makes each drop a no-op when the table is absent.
            objDB.sqlExecute("DROP TABLE IF EXISTS DummyDocType", objCnn)
            objDB.sqlExecute("DROP TABLE IF EXISTS DummySaleSummary", objCnn)

            objDB.sqlExecute("DROP TABLE IF EXISTS DummyGroupOrdering_" & SessionTimeOfTable, objCnn)
            objDB.sqlExecute("DROP TABLE IF EXISTS DummyDeptOrdering_" & SessionTimeOfTable, objCnn)
            objDB.sqlExecute("DROP TABLE IF EXISTS DummySC", objCnn)

            Result = 0
            ResultText = FName
            Return strData.ToString
        Catch ex As Exception
            ResultText = ex.Message
            Result = 99
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Type 0 adds ShowOnSearch=1. A negative ComputerID disables the computer filter. A
    ''' DocumentTypeID that is non-numeric or 0 or less disables the type filter. Results are
    ''' ordered by DocumentTypeName.
    ''' </summary>
    Public Function GetDocType(ByVal Type As Integer, ByVal ComputerID As Integer, ByVal DocumentTypeID As String, ByVal LangID As Integer, ByVal objCnn As MySqlConnection) As DataTable
        Dim sql As String
        Dim FilterData As String = ""

        If Type = 0 Then FilterData &= " AND ShowOnSearch=1"
        If ComputerID >= 0 Then FilterData &= " AND ComputerID=" & ComputerID.ToString
        If IsNumeric(DocumentTypeID) AndAlso DocumentTypeID > 0 Then FilterData &= " AND DocumentTypeID=" & DocumentTypeID.ToString

        sql = "SELECT * FROM DocumentType WHERE LangID=" & LangID.ToString & " " & FilterData & " Order By DocumentTypeName"
        Return objDB.List(sql, objCnn)
    End Function
    ''' <summary>
    ''' Counts paid, status-2, receipted transactions per pay type. The end date is exclusive here.
    ''' ShopID "0" means all shops, and any other non-empty value is used as an IN list. Without
    ''' both dates, the filter becomes 0=1 and the result is empty.
    ''' </summary>
    Public Function GetSalePayType(ByVal ShopID As String, ByVal StartDate As String, ByVal EndDate As String, ByVal objCnn As MySqlConnection) As DataTable
        Dim TmpFilterSale As String = ""
        If ShopID = "0" And StartDate <> "" And EndDate <> "" Then
            TmpFilterSale &= " AND (SaleDate >= " & StartDate & " and SaleDate < " & EndDate & ")"
        Else
            If ShopID <> "" And StartDate <> "" And EndDate <> "" Then
                TmpFilterSale &= " AND (SaleDate >= " & StartDate & " and SaleDate < " & EndDate & ") AND ShopID IN (" & ShopID & ")"
            Else
                TmpFilterSale &= " AND 0=1"
            End If
        End If
        Dim sql As String = "select count(*),PayTypeID,c.PayType AS PayTypeName,c.PrepaidDiscountPercent,c.IsVAT,c.IsSale,c.IsOtherReceipt from OrderTransaction a, PayDetail b, PayType c where a.TransactionID=b.TransactionID AND a.ComputerID=b.ComputerID AND b.PayTypeID=c.TypeID AND TransactionStatusID=2 AND ReceiptID>0 " & TmpFilterSale & " group by PayTypeID,c.PayType,c.IsVAT,c.IsSale,c.IsOtherReceipt order by PayTypeID"
        Dim tbPayType As DataTable = objDB.List(sql, objCnn)
        Return tbPayType
    End Function
    ''' <summary>
    ''' Pads the month to two digits and left-pads the number with zeros until it is six characters
    ''' long. The year is appended as given. For example, header "R", month 3 and number 42 give
    ''' "R03" &amp; year &amp; "/000042".
    ''' </summary>
    Public Function GetReceiptHeader(ByVal strHeaderType As String, ByVal intYear As Integer, ByVal intMonth As Integer, ByVal strNumber As String) As String
        Dim strMonth As String = intMonth
        Dim intLen = Len(strMonth)
        If intLen = 1 Then strMonth = "0" & intMonth
        Dim strTmpNumber As String = strNumber
        While Len(strTmpNumber) <= 5
            strTmpNumber = "0" & strTmpNumber
        End While
        Dim NewReceiptNumber As String = strHeaderType & strMonth & intYear & "/" & strTmpNumber
        Return NewReceiptNumber
    End Function
    ''' <summary>
    ''' Returns a new random GUID in its default 36-character hyphenated text form.
    ''' </summary>
    Public Function GenerateGUID() As String
        Dim guid As String = System.Guid.NewGuid().ToString()
        Return guid
    End Function

    ''' <summary>
    ''' Program property 8 picks the name column. A value of 99 gives ProductName1 for language 1
    ''' and ProductName otherwise. A value of 98 reverses that. A missing row, a non-numeric value
    ''' or any other number leaves ProductName.
    ''' </summary>
    Public Function ProductNameForReport(ByVal LangID As Integer, ByVal objCnn As MySqlConnection) As String
        Dim ProductNameFieldDB As String = "ProductName"
        Dim dtProgramProperty As DataTable = objDB.List("select * from ProgramPropertyValue where ProgramTypeID=2 AND PropertyID=8 AND KeyID=1", objCnn)
        If dtProgramProperty.Rows.Count > 0 Then
            If IsNumeric(dtProgramProperty.Rows(0)("PropertyValue")) Then
                If dtProgramProperty.Rows(0)("PropertyValue") = 99 Then
                    If LangID = 1 Then
                        ProductNameFieldDB = "ProductName1"
                    Else
                        ProductNameFieldDB = "ProductName"
                    End If
                ElseIf dtProgramProperty.Rows(0)("PropertyValue") = 98 Then
                    If LangID = 1 Then
                        ProductNameFieldDB = "ProductName"
                    Else
                        ProductNameFieldDB = "ProductName1"
                    End If
                End If
            End If
        End If
        Return ProductNameFieldDB
    End Function
End Class
