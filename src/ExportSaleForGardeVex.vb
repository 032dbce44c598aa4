Imports MySql.Data.MySqlClient
Imports pRoMiSeUtil.pRoMiSeUtil
Imports POSMySQL.POSControl
Imports POSMySQL.GlobalFunctions
Imports POSDBSQLFront.POSUtilSQL

Friend Class ExportSaleForGardeVex
    ''' <summary>
    ''' Runs most queries in this class, including the helper functions below. The dbUtil parameter
    ''' is used only for the two setting-table reads and the ExportToAirportSQL calls.
    ''' </summary>
    Private objDB As New CDBUtil
    Private DateTimeUtil As New MyDateTime
    ''' <summary>
    ''' Makes every date written with ToString come out in the same digits and separators, whatever
    ''' the culture of the machine running the export.
    ''' </summary>
    Dim InvC As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture

    ''' <summary>
    ''' Builds one pipe-delimited text export for DocType 8 receipts. It writes five sections in
    ''' this order: [SALESHEADER], [SALESDETAIL], [SALESPAYMENT], [SUMPAYMENT] and [SUMSALES]. Every
    ''' field is followed by "|" and every record ends with CRLF. On success it returns the text,
    ''' sets Result to 0 and puts the generated file name in ResultText. When there are no rows, or
    ''' on any exception, it returns "", sets Result to 99 and puts the message in ResultText.
    ''' StartDate and EndDate are pasted straight into SQL, so they must already be SQL date
    ''' literals.
    ''' </summary>
    Public Function ExportSaleData(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByRef Result As Integer, ByRef ResultText As String _
                    , ByVal ReportType As Integer, ByVal StartDate As String, ByVal EndDate As String, ByVal ShopID As Integer, ByVal LangID As Integer) As String
        Dim InsertExportData As Boolean = False
        Try
            Dim strWhere As String = "", strWhereShop As String = ""
            ' Holds the single Property row with ID 1. Later code reads FrontSystemType through
            ' Rows(0), so the export fails into the Catch if this row does not exist.
            Dim objProperty As DataTable = objDB.List("SELECT * FROM Property WHERE ID=1", objCnn)
            Dim strProductName As String = "p." & ProductNameForReport(1, objCnn) & " As ProductName"
            Dim DiffDocument As Boolean = False

            Dim SQL As String, keyword As String, QDateString As String
            Dim whereOtherReceiptType, whereOtherReceipt As String
            Dim dtPayType As DataTable
            Dim AccountingCode, strPayPeriod As String
            Dim objRec, objReceiptBookShop, objPayType, dtTransComb, objDt As DataTable
            Dim strResult As System.Text.StringBuilder
            Dim strLine As String
            Dim RowNo As Integer = 0
            Dim SessionID As Integer = 0, CloseComputerID As Integer = 0
            Dim strReceiptBookShopIDBU, strShopCodeBU, BlankAccountCode, strHeaderDoc As String
            Dim strReceiptBookShopDoc As String, strReceiptBookShopSC As String
            Dim strScNewCustomer, strScNO, strRefID, strGroupName, strDeptName, strExchangeRate, strAccCode, strAccDocType, strAccDoc As String
            Dim strPromotionCode As String, DocumentAoFormat As String
            Dim Number As String, strDoc As String, strDocNumber As String
            Dim VatableLocal As Double
            Dim vResultArr() As DataRow
            Dim ExportDate As DateTime
            Dim NewTransactionVatable As Decimal
            Dim NewTransactionVAT As Decimal
            Dim VoidReason As String
            Dim SaleDate As String
            Dim strGroupCode As String
            Dim FirstTransaction As Integer, FirstComputer As Integer
            Dim NewUnitPrice, VatNewUnitPrice, DclNewUnitPrice, TotalSC As Double
            Dim DiscountVal, DiscountValVAT, TotalOldRetailPrice, TotalVoidDiscount As Double
            Dim NewPrice, TotalVAT, TotalPirce, VatServiceCharge As Double
            Dim CodeType As String
            Dim DiffTransactionDetail As Boolean, DiffPKey As Boolean
            Dim objDN() As DataRow
            Dim VATDiscount, Discount, VATAmount, DiscountLocal, DclTotalSC As Decimal
            Dim strProductCodeForPayment As String, ProductNameForPT As String
            Dim UnitPrice, VatUnitPrice, InPkey, InVatPkey, InLocalVatable, OutDiscount, OutVatDiscount As Decimal
            Dim Status As Boolean
            Dim TotalPayment As Double

            ' Get Shop
            If ShopID = 0 Then
                Dim dtProductLevelID As DataTable
                dtProductLevelID = ExportToAirportSQL.GetProductLevelForExportDataToAirport(dbUtil, objCnn)
                For j As Integer = 0 To dtProductLevelID.Rows.Count - 1
                    strWhereShop += "," & dtProductLevelID.Rows(j)("ProductLevelID").ToString
                Next
                If strWhereShop <> "" Then
                    strWhereShop = "0" & strWhereShop
                End If
            Else
                strWhereShop = ShopID.ToString()
            End If

            ' Every query built from strWhere is limited to DocType 8. The header, detail and
            ' payment sections therefore all cover the same set of receipts.
            strWhere = strWhere & " AND a.DocType=8"

            whereOtherReceipt = ""
            whereOtherReceiptType = ""

            If strWhereShop <> "" Then
                strWhere = strWhere & " AND a.ShopID IN (" & strWhereShop & ")"
                whereOtherReceipt = whereOtherReceipt & " AND ShopID IN (" & strWhereShop & ")"
                whereOtherReceiptType = whereOtherReceiptType & " AND a.ShopID IN (" & strWhereShop & ")"
            End If

            ' The date filter is added only when both bounds are given, and both bounds are
            ' inclusive here. GetSalePayType uses an exclusive end bound instead.
            If StartDate <> "" And EndDate <> "" Then
                strWhere = strWhere & " AND (a.SaleDate >= " & StartDate & " AND a.SaleDate <= " & EndDate & ")"
                whereOtherReceipt = whereOtherReceipt & " AND (PayDate >= " & StartDate & " AND PayDate <= " & EndDate & ")"
                whereOtherReceiptType = whereOtherReceiptType & " AND (a.SaleDate >= " & StartDate & " AND a.SaleDate <= " & EndDate & ")"
            End If
            ' When there is neither a shop filter nor a date range, these two fragments become "
            ' AND 0=1", so any query using them matches nothing.
            If Trim(whereOtherReceipt) = "" Then
                whereOtherReceipt = " AND 0=1"
                whereOtherReceiptType = " AND 0=1"
            End If
            keyword = " a.DocType,a.ReceiptYear,a.ReceiptMonth,a.ReceiptID,b.OrderDetailID,d.PayTypeID"
            ' Concatenates the current time parts without zero padding, so 9 o'clock contributes
            ' "9" rather than "09". The result is only used as a suffix when dropping per-run
            ' tables during cleanup.
            QDateString = Now.Year.ToString & Now.Month.ToString & Now.Day.ToString & Now.Hour.ToString & Now.Minute.ToString & Now.Second.ToString & Now.Millisecond.ToString
            SQL = "select * from BankName where 0=1"

            dtPayType = GetSalePayType(ShopID.ToString, StartDate, EndDate, objCnn)

            AccountingCode = ""
            strPayPeriod = ""

            ' DummySaleSummary is dropped and rebuilt on every call. A table left behind by an
            ' earlier call that ended early is therefore replaced rather than reused.
            objDB.sqlExecute("DROP TABLE IF EXISTS DummySaleSummary", objCnn)
            objDB.sqlExecute("create table DummySaleSummary (TransactionID int, ComputerID int,Amount decimal(18,4)" & _
                             ",Price decimal(18,4),RetailPrice decimal(18,4), SalePrice decimal(18,4), Discount decimal(18,4), DiscountVAT decimal(18,4)" & _
                             ", DiscountBeforeVAT decimal(18,4)) ", objCnn)
            ' The key (TransactionID, ComputerID) matches the GROUP BY of the insert below, so
            ' each receipt gets exactly one summary row.
            objDB.sqlExecute("ALTER TABLE DummySaleSummary ADD PRIMARY KEY (TransactionID,ComputerID)", objCnn)
            ' Sums the order lines of each receipt. Lines with a negative ProductSetType add
            ' nothing to the three discount columns. The discount is TotalRetailPrice-SalePrice,
            ' and VATType 2 lines also get the VAT on that difference. DiscountVAT is the VAT
            ' share: diff*VAT/(100+VAT) for type 1, diff*VAT/100 for type 2, and 0 for other
            ' types. DiscountBeforeVAT is the difference with the type 1 VAT share removed.
            SQL = "select a.TransactionID,a.ComputerID,SUM(b.Amount) AS Amount,SUM(c.TotalPrice) AS Price" & _
                  ",SUM(IF(b.ProductSetType >= 0, c.TotalRetailPrice, IF(b.ProductSetType=-4,c.SalePrice,0))) AS RetailPrice, SUM(c.SalePrice) AS SalePrice" & _
                  ",SUM(IF(b.ProductSetType<0, 0, IF(b.VATType = 1,TotalRetailPrice-SalePrice,IF(b.VATType =2,(TotalRetailPrice-SalePrice)+ROUND((TotalRetailPrice-SalePrice)*a.VATPercent/100,2),(TotalRetailPrice-SalePrice))))) As Discount" & _
                  ",SUM(IF(b.ProductSetType<0, 0, IF(b.VATType = 1,ROUND((TotalRetailPrice-SalePrice)*a.VATPercent/(100+a.VATPercent),2),IF(b.VATType =2,ROUND((TotalRetailPrice-SalePrice)*a.VATPercent/100,2),0)))) As DiscountVAT" & _
                  ",SUM(IF(b.ProductSettype<0, 0, IF(b.VATType = 1,(TotalRetailPrice-SalePrice)-ROUND((TotalRetailPrice-SalePrice)*a.VATPercent/(100+a.VATPercent),2),IF(b.VATType =2,TotalRetailPrice-SalePrice,TotalRetailPrice-SalePrice)))) As DiscountBeforeVAT " & _
                  " from OrderTransaction a, OrderDetail b, OrderDiscountDetail c" & _
                  " Where a.TransactionID=b.TransactionID AND a.ComputerID=b.ComputerID AND b.TransactionID=c.TransactionID AND b.ComputerID=c.ComputerID AND b.OrderDetailID=c.OrderDetailID" & _
                  " AND a.ReceiptID > 0" & _
                  " AND b.ProductSetType NOT IN (-1,-3,14,16) " & strWhere & " GROUP BY a.TransactionID,a.ComputerID"
            objDB.sqlExecute("insert into DummySaleSummary " & SQL, objCnn)

            objDB.sqlExecute("DROP TABLE IF EXISTS DummyDocType", objCnn)
            objDB.sqlExecute("create table DummyDocType (DocumentTypeID int, ComputerID int, DocumentTypeHeader varchar(50))", objCnn)
            ' Copies the DocumentType 11 headers for the requested language into DummyDocType. The
            ' table is dropped again at the end.
            objDB.sqlExecute("insert into DummyDocType select DocumentTypeID,ComputerID,DocumentTypeHeader from DocumentType" & _
                             " where DocumentTypeID=11 AND langid=" & LangID.ToString, objCnn)

            Dim Field As String = "", TableJoin As String = ""
            ' RCCode is always present in the result: it comes from the optional
            ' ExportSaleToAOT_RCForTransaction table when that table exists, and is an empty
            ' string otherwise.
            If IsTableExist(objDB, objCnn, "ExportSaleToAOT_RCForTransaction") = False Then
                Field = Field & ", '' as RCCode "
            Else
                Field = Field & ", ra.RCCode as RCCode "
                TableJoin = TableJoin & " LEFT OUTER JOIN ExportSaleToAOT_RCForTransaction ra ON a.TransactionID = ra.TransactionID AND a.ComputerID = ra.ComputerID "
            End If

            ' The dt.LangID condition sits in the WHERE clause, so receipts with no DocumentType
            ' row in that language drop out even though the join is an outer one. The ORDER BY
            ' groups rows by closing computer, which the RowNo counting below relies on.
            SQL = "select * " & Field & _
                "FROM OrderTransaction a left outer join DocumentType dt ON a.DocType=dt.DocumentTypeID AND (a.CloseComputerID=dt.ComputerID OR a.ShopID=dt.ShopID)" & _
                " left outer join ComputerName b ON a.CloseComputerID=b.ComputerID" & _
                " left outer join ProductLevel pl ON a.ShopID=pl.ProductLevelID" & _
                " left outer join CompanyProfile cp ON a.ShopID=cp.CompanyID" & _
                " left outer join DummySaleSummary c ON a.TransactionID=c.TransactionID AND a.ComputerID=c.ComputerID " & TableJoin & _
                "where a.ReceiptID > 0 " & strWhere & " AND dt.LangID=" & LangID.ToString & _
                " Order By a.DocType,a.CloseComputerID,a.ReceiptYear,a.ReceiptMonth,a.ReceiptID"

            objRec = objDB.List(SQL, objCnn)

            ' Returns before cleanup. The two work tables stay until the next call drops them at
            ' its start.
            If objRec.Rows.Count = 0 Then
                ResultText = "There is no sale data for seleted date"
                Result = 99
                Return ""
            End If

            strResult = New System.Text.StringBuilder
            ' Field delimiter appended after every value. The last value of each record is
            ' followed by vbCrLf instead.
            strLine = "|"
            RowNo = 0
            SessionID = 0
            CloseComputerID = 0

            ' Shop-specific codes for the text file. The query looks for ProductLevelID equal to
            ' ShopID, so with ShopID 0 only a row for level 0 matches. A missing or unreadable
            ' table is treated as having no settings.
            SQL = "Select * From ExportSaleToAirportShopSetting" & _
                " Where ProductLevelID = " & ShopID
            Try
                objReceiptBookShop = dbUtil.List(SQL, objCnn)
            Catch ex As Exception
                objReceiptBookShop = New DataTable
            End Try

            ' Maps pay types to promotion codes. A read failure leaves an empty table, which makes
            ' the promotion logic fall back to PayTypeCode.
            SQL = "Select * From ExportSaleToAirport_PaymentPromoCode "
            Try
                objPayType = dbUtil.List(SQL, objCnn)
            Catch ex As Exception
                objPayType = New DataTable
            End Try

            strShopCodeBU = ""
            strReceiptBookShopIDBU = ""

            ' Null codes are replaced by "" in the cached row so CStr can read them. An empty
            ' branch code also drops the branch field from every record below.
            If objReceiptBookShop.Rows.Count > 0 Then
                If IsDBNull(objReceiptBookShop.Rows(0).Item("ShopCodeToTextFile")) Then
                    objReceiptBookShop.Rows(0).Item("ShopCodeToTextFile") = ""
                End If
                If IsDBNull(objReceiptBookShop.Rows(0).Item("BranchCodeToTextFile")) Then
                    objReceiptBookShop.Rows(0).Item("BranchCodeToTextFile") = ""
                End If
                strShopCodeBU = CStr(objReceiptBookShop.Rows(0).Item("ShopCodeToTextFile"))
                strReceiptBookShopIDBU = CStr(objReceiptBookShop.Rows(0).Item("BranchCodeToTextFile"))
            End If
            ' Without a configured shop code, the AccountingCode of the first exported receipt is
            ' used instead.
            If strShopCodeBU = "" Then strShopCodeBU = CStr(objRec.Rows(0).Item("AccountingCode"))

            ' The fixed placeholder is used only in the file name, and only when no shop code
            ' could be found.
            BlankAccountCode = "0000000"
            If strShopCodeBU <> "" Then
                BlankAccountCode = strShopCodeBU
            End If

            strHeaderDoc = ""

            ' The file name is code + "_Sales_" + StartDate with braces, quotes, hyphens and the
            ' letter d removed, then the current time as HHmmss and ".txt". A literal written as
            ' {d 'YYYY-MM-DD'} is reduced to YYYYMMDD.
            strHeaderDoc = BlankAccountCode & "_Sales_" & Trim(Replace(Replace(Replace(Replace(Replace(StartDate, "{", ""), "}", ""), "'", ""), "-", ""), "d", "")) & "_" & Now.ToString("HHmmss", InvC) & ".txt"

            ' Uses type 1 (no ShowOnSearch filter), computer 0, document type 8 and language 1.
            ' The language is fixed here rather than taken from LangID. The header found becomes
            ' the receipt prefix for ordinary receipts.
            Dim dt8 As DataTable = GetDocType(1, 0, "8", 1, objCnn)
            strReceiptBookShopDoc = ""

            If dt8.Rows.Count > 0 Then
                If Not IsDBNull(dt8.Rows(0).Item("DocumentTypeHeader")) Then
                    strReceiptBookShopDoc = CStr(dt8.Rows(0).Item("DocumentTypeHeader"))
                End If
            End If

            ' These header fields are always written empty, in the order they are appended below.
            strScNewCustomer = ""
            strScNO = ""
            strRefID = ""
            strGroupName = ""
            strDeptName = ""
            strExchangeRate = ""
            strAccCode = ""
            strAccDocType = ""
            strAccDoc = ""

            ' Discount promotion code used when a receipt has a discount. It is recomputed for
            ' each record, so this initial value is only a default.
            strPromotionCode = "PA004/06"
            strReceiptBookShopSC = ""
            ' The rounding format applied before values are stored back into rows or used in later
            ' arithmetic.
            DocumentAoFormat = "0.00"

            ' When enabled, previously stored header and detail rows for this shop and date range
            ' are deleted first. The loops then insert each exported record once, so a rerun does
            ' not duplicate them.
            If InsertExportData Then
                ExportToAirportSQL.DeleteIntoSaleHeaderAndDetail(dbUtil, objCnn, ShopID, StartDate, EndDate)
            End If
            ' Each header record carries: shop code, optional branch, receipt number, registration
            ' number, "1", sale date, session number, paid time three times, nine empty fields,
            ' VAT display type, vatable, VAT, total, promotion code, three discount figures,
            ' service charge, void time and reason, four empty fields and RCCode.
            strResult.Append("[SALESHEADER]" & vbCrLf)
            For k As Integer = 0 To objRec.Rows.Count - 1

                ' RowNo goes up whenever the session or the closing computer differs from the
                ' previous row, so receipts of one session share a number. The first row always
                ' counts as a change unless both of its values are 0.
                If (SessionID <> objRec.Rows(k).Item("SessionID")) Or (CloseComputerID <> objRec.Rows(k).Item("CloseComputerID")) Then
                    RowNo = RowNo + 1
                End If
                ' Pads the session number to two digits, so 3 becomes "03" and 12 stays "12". From
                ' 100 upward it is written in full.
                If Len(RowNo.ToString) = 1 Then
                    Number = "0" + RowNo.ToString
                Else
                    Number = RowNo.ToString
                End If

                strDoc = ""

                ' Find DocString
                If objRec.Rows(k).Item("DocType") = 37 Then
                    If Not IsDBNull(objRec.Rows(k).Item("DocumentTypeHeader")) Then
                        strDoc = objRec.Rows(k).Item("DocumentTypeHeader")
                    End If
                ElseIf objProperty.Rows(0).Item("FrontSystemType") = 1 Then
                    If Not IsDBNull(objRec.Rows(k).Item("DocumentTypeHeader")) Then
                        strDoc = objRec.Rows(k).Item("DocumentTypeHeader")
                    End If
                Else
                    If objRec.Rows(k).Item("DocType") = 35 Then
                        strDoc = strReceiptBookShopSC
                    Else
                        strDoc = strReceiptBookShopDoc
                    End If
                End If

                ' Any missing part of the receipt key gives "-" instead of a formatted number.
                If IsDBNull(objRec.Rows(k).Item("ReceiptID")) Or IsDBNull(objRec.Rows(k).Item("ReceiptMonth")) Or IsDBNull(objRec.Rows(k).Item("ReceiptYear")) Then
                    strDocNumber = "-"
                Else
                    strDocNumber = GetReceiptHeader(strDoc, objRec.Rows(k).Item("ReceiptYear"), objRec.Rows(k).Item("ReceiptMonth"), objRec.Rows(k).Item("ReceiptID"))
                End If

                ' Splits a nonzero gross discount at the receipt's VAT rate. The before-VAT part
                ' is rounded and the VAT part is taken as the remainder, so the two always add
                ' back to Discount. For example, Discount 107 at 7% gives 100.00 and 7.00. A zero
                ' discount keeps the values computed in SQL.
                If objRec.Rows(k).Item("Discount") <> 0 Then
                    objRec.Rows(k).Item("DiscountBeforeVAT") = Format((objRec.Rows(k).Item("Discount") * 100) / (100 + objRec.Rows(k).Item("VATPercent")), DocumentAoFormat)
                    objRec.Rows(k).Item("DiscountVAT") = objRec.Rows(k).Item("Discount") - objRec.Rows(k).Item("DiscountBeforeVAT")
                End If

                ' Any gap between retail and sale price selects the default discount promotion
                ' code. The checks that follow can still replace it.
                VatableLocal = objRec.Rows(k).Item("RetailPrice") - objRec.Rows(k).Item("SalePrice")
                If VatableLocal > 0 Then
                    strPromotionCode = "PA004/06"
                Else
                    strPromotionCode = ""
                End If

                SQL = "select * from paybyvoucher a, voucherdetail b where a.VoucherTypeID=b.VoucherTypeID AND TransactionID=" & objRec.Rows(k).Item("TransactionID").ToString & " AND ComputerID=" & objRec.Rows(k).Item("ComputerID").ToString
                ' The first promotion price group that actually gave a discount on this receipt
                ' overrides the default code. A null or empty code leaves the current value
                ' unchanged.
                SQL = "Select pg.PromotionCode as PromoCode, PromotionPriceName From PromotionPriceGroup pg, OrderPromotionDiscountDetail op " & _
                    "Where op.TransactionID = " & objRec.Rows(k).Item("TransactionID") & " AND op.ComputerID = " & objRec.Rows(k).Item("ComputerID") & " AND " & _
                    " op.PriceGroupID = pg.PriceGroupID AND op.DiscountPrice > 0 "
                dtTransComb = objDB.List(SQL, objCnn)
                If dtTransComb.Rows.Count > 0 Then
                    If dtTransComb.Columns.Contains("PromoCode") Then
                        If IsDBNull(dtTransComb.Rows(0).Item("PromoCode")) Then
                            dtTransComb.Rows(0).Item("PromoCode") = ""
                        End If
                        If dtTransComb.Rows(0).Item("PromoCode") <> "" Then
                            strPromotionCode = dtTransComb.Rows(0).Item("PromoCode")
                        End If
                    End If
                End If

                ' Pay types from 10 upward take precedence over every code chosen so far. With no
                ' mapping table rows the pay type's own PayTypeCode is used. Otherwise the mapped
                ' AirportPromoCode is used, with null treated as empty. A pay type with no mapping
                ' row keeps the current code. There is no ORDER BY, so whichever payment row the
                ' database returns first decides.
                SQL = "select * From PayDetail a, PayType b where a.PayTypeID=b.TypeID AND TransactionID=" & objRec.Rows(k).Item("TransactionID").ToString & " AND  ComputerID=" & objRec.Rows(k).Item("ComputerID").ToString
                objDt = objDB.List(SQL, objCnn)
                If objDt.Rows.Count > 0 Then
                    If objDt.Rows(0).Item("PayTypeID") >= 10 Then
                        If objPayType.Rows.Count = 0 Then
                            strPromotionCode = objDt.Rows(0).Item("PayTypeCode")
                        Else
                            vResultArr = objPayType.Select("PayTypeID = " & objDt.Rows(0).Item("PayTypeID"))
                            If vResultArr.Length > 0 Then
                                If IsDBNull(vResultArr(0).Item("AirportPromoCode")) Then
                                    vResultArr(0).Item("AirportPromoCode") = ""
                                End If
                                strPromotionCode = vResultArr(0).Item("AirportPromoCode")
                            End If
                        End If
                    End If
                End If

                ExportDate = objRec.Rows(k).Item("SaleDate")
                strResult.Append(strShopCodeBU & strLine)

                If strReceiptBookShopIDBU <> "" Then
                    strResult.Append(strReceiptBookShopIDBU & strLine)
                End If

                strResult.Append(strDocNumber & strLine)
                strResult.Append(objRec.Rows(k).Item("RegistrationNumber") & strLine)
                ' Fixed value written in the same position in the header, detail and payment
                ' records.
                strResult.Append("1" & strLine)
                strResult.Append(ExportDate.ToString("yyyy-MM-dd", InvC) & strLine)

                strResult.Append(Number & strLine)

                ' The paid time is written three times in a row, each time in the same format.
                ExportDate = objRec.Rows(k).Item("PaidTime")
                strResult.Append(ExportDate.ToString("yyyy-MM-dd HH:mm:ss", InvC) & strLine)
                strResult.Append(ExportDate.ToString("yyyy-MM-dd HH:mm:ss", InvC) & strLine)
                strResult.Append(ExportDate.ToString("yyyy-MM-dd HH:mm:ss", InvC) & strLine)

                strResult.Append(strScNewCustomer & strLine)
                strResult.Append(strScNO & strLine)
                strResult.Append(strRefID & strLine)
                strResult.Append(strGroupName & strLine)
                strResult.Append(strDeptName & strLine)
                strResult.Append(strExchangeRate & strLine)
                strResult.Append(strAccCode & strLine)
                strResult.Append(strAccDocType & strLine)
                strResult.Append(strAccDoc & strLine)
                strResult.Append(objRec.Rows(k).Item("DisplayReceiptVATableType").ToString & strLine)

                ' Rounds these amounts to two decimals and writes them back into the row. The
                ' arithmetic below therefore works on rounded figures.
                objRec.Rows(k).Item("TransactionVATable") = Format(objRec.Rows(k).Item("TransactionVATable"), DocumentAoFormat)
                objRec.Rows(k).Item("TransactionVAT") = Format(objRec.Rows(k).Item("TransactionVAT"), DocumentAoFormat)
                objRec.Rows(k).Item("Discount") = Format(objRec.Rows(k).Item("Discount"), DocumentAoFormat)
                objRec.Rows(k).Item("DiscountBeforeVAT") = Format(objRec.Rows(k).Item("DiscountBeforeVAT"), DocumentAoFormat)
                objRec.Rows(k).Item("DiscountVAT") = Format(objRec.Rows(k).Item("DiscountVAT"), DocumentAoFormat)
                objRec.Rows(k).Item("ServiceCharge") = Format(objRec.Rows(k).Item("ServiceCharge"), DocumentAoFormat)
                objRec.Rows(k).Item("ServiceChargeVAT") = Format(objRec.Rows(k).Item("ServiceChargeVAT"), DocumentAoFormat)

                ' Adds back the before-VAT discount and removes VAT and service charge. For
                ' example, TransactionVATable 1000, DiscountBeforeVAT 100, TransactionVAT 70 and
                ' no service charge give a vatable of 1030, VAT of 70+7=77, and a written total of
                ' 1107.
                NewTransactionVatable = objRec.Rows(k).Item("TransactionVATable") + objRec.Rows(k).Item("DiscountBeforeVAT") - (objRec.Rows(k).Item("TransactionVAT") + objRec.Rows(k).Item("ServiceCharge"))
                NewTransactionVAT = objRec.Rows(k).Item("TransactionVAT") + objRec.Rows(k).Item("DiscountVAT") - objRec.Rows(k).Item("ServiceChargeVAT")
                strResult.Append(Format(NewTransactionVatable, "##0.00") & strLine)
                strResult.Append(Format(NewTransactionVAT, "##0.00") & strLine)
                strResult.Append(Format((NewTransactionVatable + NewTransactionVAT), "##0.00") & strLine)

                ' Discount
                strResult.Append(strPromotionCode & strLine)
                ' The discount fields are written as VAT part, before-VAT part, gross discount,
                ' then service charge including its VAT.
                strResult.Append(Format(objRec.Rows(k).Item("DiscountVAT"), "##0.00") & strLine)
                strResult.Append(Format(objRec.Rows(k).Item("DiscountBeforeVAT"), "##0.00") & strLine)
                strResult.Append(Format(objRec.Rows(k).Item("Discount"), "##0.00") & strLine)
                strResult.Append(Format(objRec.Rows(k).Item("ServiceCharge") + objRec.Rows(k).Item("ServiceChargeVAT"), "##0.00") & strLine)

                ' Status 2 rows get two empty fields. Any other status writes VoidTime and a
                ' reason on one line.
                If objRec.Rows(k).Item("TransactionStatusID") = 2 Then
                    strResult.Append("" & strLine)
                    strResult.Append("" & strLine)
                Else
                    ExportDate = objRec.Rows(k).Item("VoidTime")
                    strResult.Append(ExportDate.ToString("yyyy-MM-dd HH:mm:ss", InvC) & strLine)
                    ' Used when the stored reason is null or blank. Stored reasons are cut to 200
                    ' characters.
                    VoidReason = "Input wrong items"
                    If Not IsDBNull(objRec.Rows(k).Item("VoidReason")) Then
                        If Trim(objRec.Rows(k).Item("VoidReason")) <> "" Then
                            VoidReason = objRec.Rows(k).Item("VoidReason")
                            VoidReason = Mid(VoidReason, 1, 200)
                        End If
                    End If
                    ' Line breaks are removed so the reason cannot split the record across lines.
                    VoidReason = Replace(VoidReason, Chr(10), "")
                    VoidReason = Replace(VoidReason, Chr(13), "")

                    strResult.Append(Left(VoidReason, 200) & strLine)
                End If

                ' Four empty fields, followed by RCCode as the last field of the header record.
                strResult.Append("" & strLine & "" & strLine & "" & strLine & "" & strLine)

                If IsDBNull(objRec.Rows(k).Item("RCCode")) Then
                    objRec.Rows(k).Item("RCCode") = ""
                End If
                strResult.Append(objRec.Rows(k).Item("RCCode") & vbCrLf)

                ' Remembered so the next row can tell whether a new session number starts.
                SessionID = objRec.Rows(k).Item("SessionID")
                CloseComputerID = objRec.Rows(k).Item("CloseComputerID")

                If InsertExportData Then
                    ' Stores the header figures rounded to two decimals, using the same values
                    ' that were written to the text.
                    SaleDate = FormatDateForMySQL(CDate(objRec.Rows(k).Item("SaleDate")))
                    ExportToAirportSQL.InsertDataIntoSaleHeader(dbUtil, objCnn, CInt(objRec.Rows(k).Item("TransactionID")), CInt(objRec.Rows(k).Item("ComputerID")), CInt(objRec.Rows(k).Item("ShopID")), SaleDate, strDocNumber _
                        , CDec(Format(NewTransactionVatable, "0.00")), CDec(Format(NewTransactionVAT, "0.00")), CDec(Format((NewTransactionVatable + NewTransactionVAT), "0.00")) _
                        , CDec(Format(objRec.Rows(k).Item("DiscountBeforeVAT"), "0.00")), CDec(Format(objRec.Rows(k).Item("Discount"), "0.00")) _
                        , CDec(Format(objRec.Rows(k).Item("ServiceCharge") + objRec.Rows(k).Item("ServiceChargeVAT"), "0.00")))
                End If
            Next

            'END Export SALESHEADER

            Dim IgnoreOrderStatus As String = "3"
            ' Returns one row per order line, excluding order status 3. PKey ("T=id:C=id")
            ' identifies the receipt. The sort keeps all lines of a receipt adjacent, which the
            ' grouping in the loop depends on. TotalSC is the line's service charge,
            ' percent*HasServiceCharge*SalePrice/100, scaled by (100+VAT)/100 for VATType 2. At
            ' 10%, SalePrice 200 and 7% VAT that gives 20*1.07=21.4.
            SQL = "select *,CAST(CONCAT('T=',a.TransactionID,':C=',a.ComputerID) AS CHAR) AS PKey," & _
                    " IF(c.VATType=1,d.SalePrice*VATPercent/(VATPercent+100),IF(c.VATType=2,d.SalePrice*VATPercent/100,0)) As ProductVAT," & _
                    "IF (c.VATType=2, ((a.ServiceChargePercent*c.HasServiceCharge*d.SalePrice/100) *((100+VATPercent)/100)), " & _
                    " (a.ServiceChargePercent*c.HasServiceCharge*d.SalePrice/100)) As TotalSC" & _
                " FROM OrderTransaction a left outer join DocumentType dt ON a.DocType=dt.DocumentTypeID AND (a.CloseComputerID=dt.ComputerID OR a.ShopID=dt.ShopID) " & _
                " left outer join ComputerName b ON a.CloseComputerID=b.ComputerID" & _
                " left outer join ProductLevel pl ON a.ShopID=pl.ProductLevelID " & _
                " left outer join CompanyProfile cp ON a.ShopID=cp.CompanyID " & _
                " left outer join OrderDetail c ON a.TransactionID=c.TransactionID AND a.ComputerID=c.ComputerID AND " & _
                " c.OrderStatusID NOT IN (" & IgnoreOrderStatus & ") " & _
                " left outer join OrderDiscountDetail d ON c.OrderDetailID=d.OrderDetailID AND c.TransactionID=d.TransactionID AND c.ComputerID=d.ComputerID " & _
                " left outer join Products p ON c.ProductID=p.ProductID" & _
                " left outer join ProductDept pd ON p.ProductDeptID=pd.ProductDeptID " & _
                " left outer join ProductGroup pg ON pd.ProductGroupID=pg.ProductGroupID" & _
                " Where a.ReceiptID > 0 " & strWhere & " AND dt.LangID=" & LangID.ToString & _
                " Order By a.DocType,a.CloseComputerID,a.ReceiptYear,a.ReceiptMonth,a.ReceiptID,c.OrderDetailID"
            objRec = objDB.List(SQL, objCnn)

            ' Fixed group code written into every detail record.
            strGroupCode = "0012"
            FirstTransaction = 0
            FirstComputer = 0
            ' Running totals of the earlier lines of the current receipt. They are reset after
            ' each receipt's last line, so the last line can absorb the rounding difference.
            ' TotalOldRetailPrice and TotalVoidDiscount instead run across the whole export and
            ' feed [SUMSALES].
            NewUnitPrice = 0
            VatNewUnitPrice = 0
            DclNewUnitPrice = 0
            TotalSC = 0
            DiscountValVAT = 0
            DiscountVal = 0
            TotalOldRetailPrice = 0
            TotalVoidDiscount = 0

            ' The item code type comes from program property 76 for this shop, using the first
            ' four characters of its trimmed text. It falls back to "1F02" when the property is
            ' missing, null or blank.
            SQL = "select * from ProgramPropertyValue where ProgramTypeID=1 AND PropertyID=76 AND KeyID=" & ShopID.ToString
            objDt = objDB.List(SQL, objCnn)
            If objDt.Rows.Count > 0 Then
                If Not IsDBNull(objDt.Rows(0).Item("PropertyTextValue")) Then
                    If Trim(objDt.Rows(0).Item("PropertyTextValue")) <> "" Then
                        CodeType = Left(Trim(objDt.Rows(0).Item("PropertyTextValue")), 4)
                    Else
                        CodeType = "1F02"
                    End If
                Else
                    CodeType = "1F02"
                End If
            Else
                CodeType = "1F02"
            End If

            ' Each detail record carries: shop code, optional branch, receipt number, registration
            ' number, "1", sale date, OrderDetailID, code type, product code, name, VAT flag, VAT
            ' rate, quantity, group code, two unit prices, net, VAT and gross line values,
            ' promotion code, two per-unit discounts and service charge.
            strResult.Append("[SALESDETAIL]" & vbCrLf)
            For k As Integer = 0 To objRec.Rows.Count - 1

                ' Sum Price, Discount, DiscountBeforeVAT
                If k = 0 Then
                    ' True on the first line of each receipt. That is the only point where the
                    ' receipt-wide discount VAT is computed.
                    DiffTransactionDetail = True
                Else
                    If objRec.Rows(k).Item("PKey") <> objRec.Rows(k - 1).Item("PKey") Then
                        DiffTransactionDetail = True
                    Else
                        DiffTransactionDetail = False
                    End If
                End If
                If DiffTransactionDetail = True Then

                    ' Discount and DiscountBeforeVAT
                    objDN = objRec.Select("PKey = '" & ReplaceSuitableStringForSQL(CStr(objRec.Rows(k).Item("PKey"))) & "'")
                    VATDiscount = 0
                    Discount = 0
                    VATAmount = 0
                    For idn As Integer = 0 To objDN.Length - 1
                        ' Discounts on VATType 2 lines are collected separately from all other
                        ' discounts, because their VAT is added on top of the price rather than
                        ' contained in it.
                        Select Case objDN(idn).Item("ProductSetType")
                            Case Is >= 0
                                DiscountLocal = objDN(idn).Item("TotalRetailPrice") - objDN(idn).Item("SalePrice")
                                If DiscountLocal <> 0 Then
                                    Select Case objDN(idn).Item("VATType")
                                        Case 2
                                            VATAmount = VATAmount + DiscountLocal
                                        Case Else
                                            Discount = Discount + DiscountLocal
                                    End Select
                                End If
                            Case Is < 0
                                ' Zeroes the prices of negative set-type lines inside objRec
                                ' itself. When the loop later reaches those lines, they therefore
                                ' contribute no price or discount.
                                objDN(idn).Item("TotalRetailPrice") = 0
                                objDN(idn).Item("SalePrice") = 0
                        End Select
                    Next
                    ' Receipt-wide VAT on discounts: exclusive-VAT discounts times VAT/100, plus
                    ' the other discounts times VAT/(100+VAT), rounded. At 7%, 100 exclusive and
                    ' 107 other give 7+7=14.
                    VATDiscount = Format((VATAmount * objRec.Rows(k).Item("VATPercent")) / 100 + (Discount * objRec.Rows(k).Item("VATPercent")) / (100 + objRec.Rows(k).Item("VATPercent")), DocumentAoFormat)
                End If

                strDoc = ""

                ' Find DocString
                If objRec.Rows(k).Item("DocType") = 37 Then
                    ' Same choice of receipt prefix and number as in the header section, so detail
                    ' lines match their header record.
                    If Not IsDBNull(objRec.Rows(k).Item("DocumentTypeHeader")) Then
                        strDoc = objRec.Rows(k).Item("DocumentTypeHeader")
                    End If
                ElseIf objProperty.Rows(0).Item("FrontSystemType") = 1 Then
                    If Not IsDBNull(objRec.Rows(k).Item("DocumentTypeHeader")) Then
                        strDoc = objRec.Rows(k).Item("DocumentTypeHeader")
                    End If
                Else
                    If objRec.Rows(k).Item("DocType") = 35 Then
                        strDoc = strReceiptBookShopSC
                    Else
                        strDoc = strReceiptBookShopDoc
                    End If
                End If

                If IsDBNull(objRec.Rows(k).Item("ReceiptID")) Or IsDBNull(objRec.Rows(k).Item("ReceiptMonth")) Or IsDBNull(objRec.Rows(k).Item("ReceiptYear")) Then
                    strDocNumber = "-"
                Else
                    strDocNumber = GetReceiptHeader(strDoc, objRec.Rows(k).Item("ReceiptYear"), objRec.Rows(k).Item("ReceiptMonth"), objRec.Rows(k).Item("ReceiptID"))
                End If

                ExportDate = objRec.Rows(k).Item("SaleDate")
                strResult.Append(strShopCodeBU & strLine)
                If strReceiptBookShopIDBU <> "" Then
                    strResult.Append(strReceiptBookShopIDBU & strLine)
                End If
                strResult.Append(strDocNumber & strLine)
                strResult.Append(objRec.Rows(k).Item("RegistrationNumber") & strLine)
                strResult.Append("1" & strLine)
                strResult.Append(ExportDate.ToString("yyyy-MM-dd", InvC) & strLine)
                ' The line's OrderDetailID is written as its line identifier.
                strResult.Append(objRec.Rows(k).Item("OrderDetailID").ToString & strLine)
                strResult.Append(CodeType & strLine)
                strProductCodeForPayment = ""
                ProductNameForPT = ""
                ' A null or blank product code is written as "1111", and in that case nothing is
                ' stored as the payment product code.
                If Not IsDBNull(objRec.Rows(k).Item("ProductCode")) Then
                    If Trim(objRec.Rows(k).Item("ProductCode")) <> "" Then
                        strResult.Append(objRec.Rows(k).Item("ProductCode") & strLine)
                        strProductCodeForPayment = objRec.Rows(k).Item("ProductCode")
                    Else
                        strResult.Append("1111" & strLine)
                    End If
                Else
                    strResult.Append("1111" & strLine)
                End If
                ' The name falls back from the report product name column to OtherFoodName, and
                ' then to "-". Pipes are removed so the name cannot break the field layout.
                ' ProductNameForPT is set only when a real name was found.
                If Not IsDBNull(objRec.Rows(k).Item("ProductName")) Then
                    If Trim(objRec.Rows(k).Item("ProductName")) <> "" Then
                        strResult.Append(Replace(objRec.Rows(k).Item("ProductName"), "|", "") & strLine)
                        ProductNameForPT = Replace(objRec.Rows(k).Item("ProductName"), "|", "")
                    Else
                        If Not IsDBNull(objRec.Rows(k).Item("OtherFoodName")) Then
                            If Trim(objRec.Rows(k).Item("OtherFoodName")) <> "" Then
                                strResult.Append(Replace(objRec.Rows(k).Item("OtherFoodName"), "|", "") & strLine)
                                ProductNameForPT = Replace(objRec.Rows(k).Item("OtherFoodName"), "|", "")
                            Else
                                strResult.Append("-" & strLine)
                            End If
                        Else
                            strResult.Append("-" & strLine)
                        End If

                    End If
                Else
                    If Not IsDBNull(objRec.Rows(k).Item("OtherFoodName")) Then
                        If Trim(objRec.Rows(k).Item("OtherFoodName")) <> "" Then
                            strResult.Append(Replace(objRec.Rows(k).Item("OtherFoodName"), "|", "") & strLine)
                            ProductNameForPT = Replace(objRec.Rows(k).Item("OtherFoodName"), "|", "")
                        Else
                            strResult.Append("-" & strLine)
                        End If
                    Else
                        strResult.Append("-" & strLine)
                    End If

                End If

                ' VATType 0 is written as "2". Every other VAT type is written as "1".
                If objRec.Rows(k).Item("VATType") = 0 Then
                    strResult.Append("2" & strLine)
                Else
                    strResult.Append("1" & strLine)
                End If
                strResult.Append(Format(objRec.Rows(k).Item("VATPercent"), "##0.00") & strLine)
                strResult.Append(Format(objRec.Rows(k).Item("Amount"), "##0.00") & strLine)
                strResult.Append(strGroupCode & strLine)
                ' Price includes VAT. SalePrice 107 at 7% gives a rounded NewPrice of 100.00,
                ' TotalVAT 7 and TotalPirce 107. The gross discount is retail minus sale, and
                ' DiscountValVAT is that discount with its VAT share removed.
                If objRec.Rows(k).Item("VATType") = 1 Then
                    NewPrice = Format((objRec.Rows(k).Item("SalePrice") * 100) / (100 + objRec.Rows(k).Item("VATPercent")), DocumentAoFormat)
                    TotalVAT = objRec.Rows(k).Item("SalePrice") - NewPrice
                    TotalPirce = objRec.Rows(k).Item("SalePrice")

                    DiscountVal = objRec.Rows(k).Item("TotalRetailPrice") - objRec.Rows(k).Item("SalePrice")
                    DiscountValVAT = DiscountVal - Format(((DiscountVal * objRec.Rows(k).Item("VATPercent")) / (100 + objRec.Rows(k).Item("VATPercent"))), DocumentAoFormat)
                    ' For Void
                    If objRec.Rows(k).Item("TransactionStatusID") = 2 Then
                        ' Only status 2 lines add to the retail total reported in [SUMSALES].
                        TotalOldRetailPrice = TotalOldRetailPrice + objRec.Rows(k).Item("TotalRetailPrice")
                    End If
                    ' End For Void

                ElseIf objRec.Rows(k).Item("VATType") = 2 Then
                    ' VAT is added on top of the price. SalePrice 100 at 7% gives TotalVAT 7.00
                    ' and TotalPirce 107. A retail-minus-sale difference of 10 gives
                    ' DiscountValVAT 10 and a gross DiscountVal of 10.70.
                    NewPrice = objRec.Rows(k).Item("SalePrice")
                    TotalVAT = Format(((objRec.Rows(k).Item("SalePrice") * objRec.Rows(k).Item("VATPercent")) / 100), DocumentAoFormat)
                    TotalPirce = objRec.Rows(k).Item("SalePrice") + TotalVAT

                    DiscountValVAT = objRec.Rows(k).Item("TotalRetailPrice") - objRec.Rows(k).Item("SalePrice")
                    DiscountVal = DiscountValVAT + Format(((DiscountValVAT * objRec.Rows(k).Item("VATPercent")) / 100), DocumentAoFormat)

                    ' For Void
                    If objRec.Rows(k).Item("TransactionStatusID") = 2 Then
                        ' For exclusive-VAT lines the retail total includes the VAT on the retail
                        ' price, rounded separately before it is added.
                        TotalOldRetailPrice = TotalOldRetailPrice + (objRec.Rows(k).Item("TotalRetailPrice") + Format(objRec.Rows(k).Item("TotalRetailPrice") * objRec.Rows(k).Item("VATPercent") / 100, DocumentAoFormat))
                    End If
                    ' End For Void

                Else
                    ' No VAT on the line itself. DiscountValVAT is still the discount with the VAT
                    ' rate taken out, and it is not rounded.
                    NewPrice = objRec.Rows(k).Item("SalePrice")
                    TotalVAT = 0
                    TotalPirce = objRec.Rows(k).Item("SalePrice") + TotalVAT

                    DiscountVal = objRec.Rows(k).Item("TotalRetailPrice") - objRec.Rows(k).Item("SalePrice")
                    DiscountValVAT = (DiscountVal * 100) / (100 + objRec.Rows(k).Item("VATPercent"))

                    ' For Void
                    If objRec.Rows(k).Item("TransactionStatusID") = 2 Then
                        TotalOldRetailPrice = TotalOldRetailPrice + objRec.Rows(k).Item("TotalRetailPrice")
                    End If
                    ' End For Void

                End If

                ' The gross value of every status 2 line, of any VAT type, is added to the second
                ' [SUMSALES] figure.
                If objRec.Rows(k).Item("TransactionStatusID") = 2 Then
                    TotalVoidDiscount = TotalVoidDiscount + TotalPirce
                End If

                ' The line's own service charge, rounded. On the last line of a receipt it is
                ' replaced by the remainder.
                VatServiceCharge = Format(objRec.Rows(k).Item("TotalSC"), DocumentAoFormat)

                ' Only lines followed by another line of the same receipt are added to the running
                ' totals. The receipt's last line is never added, because it is settled against
                ' those totals below.
                If k = objRec.Rows.Count - 1 Then
                Else

                    If objRec.Rows(k).Item("PKey") = objRec.Rows(k + 1).Item("PKey") Then
                        NewUnitPrice = NewUnitPrice + NewPrice
                        VatNewUnitPrice = VatNewUnitPrice + TotalVAT
                        DclNewUnitPrice = DclNewUnitPrice + TotalPirce
                        TotalSC = TotalSC + VatServiceCharge
                    End If
                End If

                ' Promotion code precedence is the same as in the header section, but here it is
                ' driven by this line's gross discount.
                If DiscountVal > 0 Then
                    strPromotionCode = "PA004/06"
                Else
                    strPromotionCode = ""
                End If

                SQL = "Select pg.PromotionCode as PromoCode, PromotionPriceName From PromotionPriceGroup pg, OrderPromotionDiscountDetail op " & _
                    "Where op.TransactionID = " & objRec.Rows(k).Item("TransactionID") & " AND op.ComputerID = " & objRec.Rows(k).Item("ComputerID") & " AND " & _
                    " op.PriceGroupID = pg.PriceGroupID AND op.DiscountPrice > 0 "
                dtTransComb = objDB.List(SQL, objCnn)
                If dtTransComb.Rows.Count > 0 Then
                    If dtTransComb.Columns.Contains("PromoCode") Then
                        If IsDBNull(dtTransComb.Rows(0).Item("PromoCode")) Then
                            dtTransComb.Rows(0).Item("PromoCode") = ""
                        End If
                        If dtTransComb.Rows(0).Item("PromoCode") <> "" Then
                            strPromotionCode = dtTransComb.Rows(0).Item("PromoCode")
                        End If
                    End If
                End If

                ' Sorted by PayTypeID descending, so the highest pay type of the receipt decides
                ' whether the override for codes from 10 upward applies.
                objDt = objDB.List("select * from PayDetail a, PayType b where a.PayTypeID=b.TypeID AND TransactionID=" & objRec.Rows(k).Item("TransactionID").ToString & " AND ComputerID=" & objRec.Rows(k).Item("ComputerID").ToString & _
                     " order by a.PayTypeID DESC", objCnn)
                If objDt.Rows.Count > 0 Then
                    If objDt.Rows(0).Item("PayTypeID") >= 10 Then
                        If objPayType.Rows.Count = 0 Then
                            strPromotionCode = objDt.Rows(0).Item("PayTypeCode")
                        Else
                            vResultArr = objPayType.Select("PayTypeID = " & objDt.Rows(0).Item("PayTypeID"))
                            If vResultArr.Length > 0 Then
                                If IsDBNull(vResultArr(0).Item("AirportPromoCode")) Then
                                    vResultArr(0).Item("AirportPromoCode") = ""
                                End If
                                strPromotionCode = vResultArr(0).Item("AirportPromoCode")
                            End If
                        End If
                    End If
                End If

                ' Rounded again because this objRec is a fresh query result, not the rows rounded
                ' in the header loop.
                objRec.Rows(k).Item("TransactionVAT") = Format(objRec.Rows(k).Item("TransactionVAT"), DocumentAoFormat)
                objRec.Rows(k).Item("ServiceCharge") = Format(objRec.Rows(k).Item("ServiceCharge"), DocumentAoFormat)
                objRec.Rows(k).Item("ServiceChargeVAT") = Format(objRec.Rows(k).Item("ServiceChargeVAT"), DocumentAoFormat)

                ' True on the last line of a receipt, where the receipt totals are spread back
                ' onto the line.
                If k = objRec.Rows.Count - 1 Then
                    DiffPKey = True
                Else

                    If objRec.Rows(k).Item("PKey") <> objRec.Rows(k + 1).Item("PKey") Then
                        DiffPKey = True
                    Else
                        DiffPKey = False
                    End If
                End If

                If DiffPKey = True Then
                    ' The last line takes whatever VAT remains after the earlier lines, so the
                    ' line VATs add up exactly to TransactionVAT minus ServiceChargeVAT. The
                    ' difference is moved into NewPrice to keep the line total unchanged. For
                    ' example, with a receipt VAT of 14.01 and an earlier line of 7.00, this
                    ' line's 7.00 becomes 7.01 and NewPrice drops by 0.01.
                    DclTotalSC = TotalVAT
                    TotalVAT = (objRec.Rows(k).Item("TransactionVAT") - objRec.Rows(k).Item("ServiceChargeVAT")) - VatNewUnitPrice
                    DclTotalSC = DclTotalSC - TotalVAT
                    NewPrice = NewPrice + DclTotalSC

                    ' VATDiscount has already been reduced by the discount VAT of the earlier
                    ' lines. After this step the last line's discount VAT, DiscountVal minus
                    ' DiscountValVAT, equals exactly that remainder.
                    DclTotalSC = DiscountVal - DiscountValVAT - VATDiscount
                    DiscountValVAT = DiscountValVAT + DclTotalSC

                    ' The last line's service charge is the receipt's service charge including
                    ' VAT, minus the TotalSC already written on the earlier lines.
                    VatServiceCharge = objRec.Rows(k).Item("ServiceCharge") + objRec.Rows(k).Item("ServiceChargeVAT") - TotalSC

                    ' Resets the per-receipt totals. VATDiscount is recomputed when the next
                    ' receipt's first line arrives.
                    NewUnitPrice = 0
                    VatNewUnitPrice = 0
                    DclNewUnitPrice = 0
                    TotalSC = 0
                    VATDiscount = 0
                Else
                    ' Subtracts this line's discount VAT, so the receipt's last line receives only
                    ' what remains.
                    VATDiscount = VATDiscount - (DiscountVal - DiscountValVAT)
                End If

                ' Unit prices are the net and gross line values, each with the discount added
                ' back, divided by the quantity. The quantity therefore has to be nonzero.
                VatUnitPrice = (NewPrice + DiscountValVAT) / objRec.Rows(k).Item("Amount")
                strResult.Append(Format(VatUnitPrice, "##0.00") & strLine)
                UnitPrice = (TotalPirce + DiscountVal) / objRec.Rows(k).Item("Amount")
                strResult.Append(Format(UnitPrice, "##0.00") & strLine)

                Status = False
                If Not Status Then
                    ' The net line value with the before-VAT discount added back, and the VAT with
                    ' the discount VAT added back. Together they give InLocalVatable.
                    InPkey = New Decimal(NewPrice + DiscountValVAT)
                    InVatPkey = New Decimal(TotalVAT + (DiscountVal - DiscountValVAT))
                    strResult.Append(Format(InPkey, "##0.00") & strLine)
                    strResult.Append(Format(InVatPkey, "##0.00") & strLine)
                Else
                    If DiscountVal <> 0 Then
                        InPkey = New Decimal(TotalPirce + DiscountVal - Format(((TotalPirce + DiscountVal) * objRec.Rows(k).Item("VATPercent")) / (100 + objRec.Rows(k).Item("VATPercent")), DocumentAoFormat))
                    Else
                        InPkey = New Decimal(NewPrice)
                    End If
                    strResult.Append(Format(InPkey, "##0.00") & strLine)
                    If DiscountVal <> 0 Then
                        InVatPkey = ((TotalPirce + DiscountVal) * objRec.Rows(k).Item("VATPercent")) / (100 + objRec.Rows(k).Item("VATPercent"))
                    Else
                        InVatPkey = New Decimal(TotalVAT)
                    End If
                    strResult.Append(Format(InVatPkey, "##0.00") & strLine)
                End If
                InLocalVatable = New Decimal(TotalPirce + DiscountVal)
                strResult.Append(Format(InLocalVatable, "##0.00") & strLine)

                strResult.Append(strPromotionCode & strLine)

                ' Per-unit discounts: the before-VAT discount is written first, then the gross
                ' discount.
                OutDiscount = DiscountValVAT / objRec.Rows(k).Item("Amount")
                OutVatDiscount = DiscountVal / objRec.Rows(k).Item("Amount")

                strResult.Append(Format(OutDiscount, "##0.00") & strLine) ' DiscountValVAT
                strResult.Append(Format(OutVatDiscount, "##0.00") & strLine) ' DiscountVal
                ' The service charge is the last field of the detail record and ends the line.
                strResult.Append(Format((VatServiceCharge), "##0.00") & vbCrLf)

                If InsertExportData Then
                    SaleDate = FormatDateForMySQL(CDate(objRec.Rows(k).Item("SaleDate")))
                    ' Stores the same rounded values that were written to the detail record, keyed
                    ' by transaction, computer and order line.
                    ExportToAirportSQL.InsertDataIntoSaleDetail(dbUtil, objCnn, CInt(objRec.Rows(k).Item("TransactionID")), CInt(objRec.Rows(k).Item("ComputerID")), CInt(objRec.Rows(k).Item("OrderDetailID")), CInt(objRec.Rows(k).Item("ShopID")) _
                        , SaleDate, strDocNumber, strProductCodeForPayment, ProductNameForPT, CDec(Format(objRec.Rows(k).Item("Amount"), "0.00")) _
                        , CDec(Format(VatUnitPrice, "0.00")), CDec(Format(UnitPrice, "0.00")), CDec(Format(InPkey, "0.00")), CDec(Format(InVatPkey, "0.00")) _
                        , CDec(Format(InLocalVatable, "0.00")), CDec(Format(OutDiscount, "0.00")), CDec(Format(OutVatDiscount, "0.00")), CDec(Format(VatServiceCharge, "0.00")))
                End If

                FirstTransaction = objRec.Rows(k).Item("TransactionID")
                FirstComputer = objRec.Rows(k).Item("ComputerID")
            Next

            ' Joins PayDetail, so a receipt paid in two ways produces two payment records.
            ' PaidAmount is named separately so it is not confused with the other Amount columns
            ' pulled in by select *.
            SQL = "select *,pd.Amount As PaidAmount" & _
                " FROM OrderTransaction a left outer join DocumentType dt ON a.DocType=dt.DocumentTypeID AND (a.CloseComputerID=dt.ComputerID OR a.ShopID=dt.ShopID)" & _
                " left outer join ComputerName b ON a.CloseComputerID=b.ComputerID" & _
                " left outer join ProductLevel pl ON a.ShopID=pl.ProductLevelID" & _
                " left outer join CompanyProfile cp ON a.ShopID=cp.CompanyID" & _
                " left outer join DummySaleSummary c ON a.TransactionID=c.TransactionID AND a.ComputerID=c.ComputerID" & _
                " left outer join PayDetail pd ON a.TransactionID=pd.TransactionID AND a.ComputerID=pd.ComputerID" & _
                " where a.ReceiptID > 0 " & strWhere & " AND dt.LangID=" & LangID.ToString & _
                " Order By a.DocType,a.CloseComputerID,a.ReceiptYear,a.ReceiptMonth,a.ReceiptID"

            objRec = objDB.List(SQL, objCnn)

            ' ADD EXPORT PAYMENT

            strResult.Append("[SALESPAYMENT]" & vbCrLf)
            For k As Integer = 0 To objRec.Rows.Count - 1
                strDoc = ""

                If objRec.Rows(k).Item("DocType") = 37 Then
                    If Not IsDBNull(objRec.Rows(k).Item("DocumentTypeHeader")) Then
                        strDoc = objRec.Rows(k).Item("DocumentTypeHeader")
                    End If
                ElseIf objProperty.Rows(0).Item("FrontSystemType") = 1 Then
                    If Not IsDBNull(objRec.Rows(k).Item("DocumentTypeHeader")) Then
                        strDoc = objRec.Rows(k).Item("DocumentTypeHeader")
                    End If
                Else
                    If objRec.Rows(k).Item("DocType") = 35 Then
                        strDoc = strReceiptBookShopSC
                    Else
                        strDoc = strReceiptBookShopDoc
                    End If
                End If

                If IsDBNull(objRec.Rows(k).Item("ReceiptID")) Or IsDBNull(objRec.Rows(k).Item("ReceiptMonth")) Or IsDBNull(objRec.Rows(k).Item("ReceiptYear")) Then
                    strDocNumber = "-"
                Else
                    strDocNumber = GetReceiptHeader(strDoc, objRec.Rows(k).Item("ReceiptYear"), objRec.Rows(k).Item("ReceiptMonth"), objRec.Rows(k).Item("ReceiptID"))
                End If

                ExportDate = objRec.Rows(k).Item("SaleDate")
                strResult.Append(strShopCodeBU & strLine)
                If strReceiptBookShopIDBU <> "" Then
                    strResult.Append(strReceiptBookShopIDBU & strLine)
                End If
                strResult.Append(strDocNumber & strLine)
                strResult.Append(objRec.Rows(k).Item("RegistrationNumber") & strLine)
                strResult.Append("1" & strLine)
                strResult.Append(ExportDate.ToString("yyyy-MM-dd", InvC) & strLine)
                ' Pay type 1 is written as "1", pay type 2 as "3", and every other pay type as
                ' "4".
                If objRec.Rows(k).Item("PayTypeID") = 1 Then
                    strResult.Append("1" & strLine)
                ElseIf objRec.Rows(k).Item("PayTypeID") = 2 Then
                    strResult.Append("3" & strLine)
                Else
                    strResult.Append("4" & strLine)
                End If
                ' Currency and exchange rate are fixed for every payment record.
                strResult.Append("THB" & strLine)
                strResult.Append("1.000000" & strLine)
                ' The paid amount is written twice, and the second copy ends the record.
                strResult.Append(Format(objRec.Rows(k).Item("PaidAmount"), "##0.00") & strLine)
                strResult.Append(Format(objRec.Rows(k).Item("PaidAmount"), "##0.00") & vbCrLf)
            Next

            ' Totals payments per shop, sale date and pay type, for status 2 receipts only, using
            ' the same shop, date and DocType filters.
            SQL = "select a.ShopID,cp.AccountingCode,a.SaleDate,pd.PayTypeID,SUM(pd.Amount) As PaidAmount" & _
                    " FROM OrderTransaction a " & _
                    " left outer join ProductLevel pl ON a.ShopID=pl.ProductLevelID" & _
                    " left outer join CompanyProfile cp ON a.ShopID=cp.CompanyID" & _
                    " left outer join PayDetail pd ON a.TransactionID=pd.TransactionID AND a.ComputerID=pd.ComputerID" & _
                    " where a.ReceiptID > 0 AND TransactionStatusID=2 " & strWhere & _
                    " Group By a.ShopID,cp.AccountingCode,a.SaleDate,pd.PayTypeID Order By a.ShopID,a.SaleDate,pd.PayTypeID"
            objRec = objDB.List(SQL, objCnn)
            TotalPayment = 0
            strResult.Append("[SUMPAYMENT]" & vbCrLf)
            For k As Integer = 0 To objRec.Rows.Count - 1

                ExportDate = objRec.Rows(k).Item("SaleDate")
                strResult.Append(strShopCodeBU & strLine)
                If strReceiptBookShopIDBU <> "" Then
                    strResult.Append(strReceiptBookShopIDBU & strLine)
                End If

                strResult.Append(ExportDate.ToString("yyyy-MM-dd", InvC) & strLine)
                If objRec.Rows(k).Item("PayTypeID") = 1 Then
                    strResult.Append("1" & strLine)
                ElseIf objRec.Rows(k).Item("PayTypeID") = 2 Then
                    strResult.Append("3" & strLine)
                Else
                    strResult.Append("4" & strLine)
                End If
                strResult.Append("THB" & strLine)
                strResult.Append("1.000000" & strLine)
                strResult.Append(Format(objRec.Rows(k).Item("PaidAmount"), "##0.00") & strLine)
                strResult.Append(Format(objRec.Rows(k).Item("PaidAmount"), "##0.00") & vbCrLf)
                ' Adds up every summarised payment, for the final field of [SUMSALES].
                TotalPayment = TotalPayment + objRec.Rows(k).Item("PaidAmount")
            Next

            strResult.Append("[SUMSALES]" & vbCrLf)
            strResult.Append(strShopCodeBU & strLine)
            If strReceiptBookShopIDBU <> "" Then
                strResult.Append(strReceiptBookShopIDBU & strLine)
            End If
            ' Uses the date left over from the last record processed: the last [SUMPAYMENT] row,
            ' or from an earlier section if that one was empty.
            strResult.Append(ExportDate.ToString("yyyy-MM-dd", InvC) & strLine)
            ' Each export-wide total is written twice, and the payment total is the last field. No
            ' CRLF follows it.
            strResult.Append(Format(TotalOldRetailPrice, "##0.00") & strLine)
            strResult.Append(Format(TotalVoidDiscount, "##0.00") & strLine)
            strResult.Append(Format(TotalOldRetailPrice, "##0.00") & strLine)
            strResult.Append(Format(TotalVoidDiscount, "##0.00") & strLine)
            strResult.Append(Format(TotalPayment, "##0.00"))

            ' Drops the work tables. DROP IF EXISTS makes a table that was never created here a
            ' no-op, including the per-run names.
            SQL = "DROP TABLE IF EXISTS DummyDocType"
            objDB.sqlExecute(SQL, objCnn)
            SQL = "DROP TABLE IF EXISTS DummySaleSummary"
            objDB.sqlExecute(SQL, objCnn)
            SQL = "DROP TABLE IF EXISTS DummyGroupOrdering_" & QDateString
            objDB.sqlExecute(SQL, objCnn)
            SQL = "DROP TABLE IF EXISTS DummyDeptOrdering_" & QDateString
            objDB.sqlExecute(SQL, objCnn)
            SQL = "DROP TABLE IF EXISTS DummySC"
            objDB.sqlExecute(SQL, objCnn)

            ' On success ResultText carries the file name built earlier, not a message.
            Result = 0
            ResultText = strHeaderDoc

            Return strResult.ToString

        Catch ex As Exception
            ' Any failure, from SQL or from converting a row value, ends here. The work tables are
            ' not dropped on this path.
            ResultText = ex.Message
            Result = 99
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Builds the DocumentType filter. Type 0 adds ShowOnSearch=1, and a negative ComputerID skips
    ''' the computer filter. Only a positive DocumentTypeID is filtered on. That value must be
    ''' numeric: VB's And evaluates both operands, so CDbl runs even when IsNumeric would return
    ''' False. Results are sorted by DocumentTypeName.
    ''' </summary>
    Public Function GetDocType(ByVal Type As Integer, ByVal ComputerID As Integer, ByVal DocumentTypeID As String, ByVal LangID As Integer, ByVal objCnn As MySqlConnection) As DataTable
        Dim strSQL As String
        Dim where As String = ""

        If Type = 0 Then
            where = where & " AND ShowOnSearch=1"
        End If

        If ComputerID >= 0 Then
            where = where & " AND ComputerID=" & ComputerID.ToString
        End If

        If CDbl(DocumentTypeID) > 0 And IsNumeric(DocumentTypeID) Then
            where = where & " AND DocumentTypeID=" & DocumentTypeID.ToString
        End If

        strSQL = "SELECT * FROM DocumentType WHERE LangID=" & LangID.ToString & " " & where & " Order By DocumentTypeName"

        Return objDB.List(strSQL, objCnn)

    End Function

    ''' <summary>
    ''' Lists the pay types used by status 2 receipts, with a row count per type. ShopID "0" filters
    ''' by dates only. Any other non-empty ShopID adds a shop IN list. Without both dates, " AND
    ''' 0=1" returns no rows. The end date is exclusive here, unlike the inclusive range in
    ''' ExportSaleData.
    ''' </summary>
    Public Function GetSalePayType(ByVal ShopID As String, ByVal StartDate As String, ByVal EndDate As String, ByVal objCnn As MySqlConnection) As DataTable
        Dim wherePayDetailSaleDate As String = ""
        If ShopID = "0" And StartDate <> "" And EndDate <> "" Then
            wherePayDetailSaleDate = " AND (SaleDate >= " & StartDate & " and SaleDate < " & EndDate & ")"
        ElseIf ShopID <> "" And StartDate <> "" And EndDate <> "" Then
            wherePayDetailSaleDate = " AND (SaleDate >= " & StartDate & " and SaleDate < " & EndDate & ") AND ShopID IN (" & ShopID & ")"
        Else
            wherePayDetailSaleDate = " AND 0=1"
        End If

        Dim strSQL As String = "select count(*),PayTypeID,c.PayType AS PayTypeName,c.PrepaidDiscountPercent,c.IsVAT,c.IsSale,c.IsOtherReceipt" & _
                " from OrderTransaction a, PayDetail b, PayType c" & _
                " where a.TransactionID=b.TransactionID AND a.ComputerID=b.ComputerID" & _
                " AND b.PayTypeID=c.TypeID" & _
                " AND TransactionStatusID=2" & _
                " AND ReceiptID>0 " & wherePayDetailSaleDate & _
                " group by PayTypeID,c.PayType,c.IsVAT,c.IsSale,c.IsOtherReceipt" & _
                " order by PayTypeID"

        Dim data As DataTable = objDB.List(strSQL, objCnn)

        Return data
    End Function

    ''' <summary>
    ''' Builds prefix + two-digit month + year + "/" + number. The number is left-padded with zeros
    ''' until it is at least six characters long. For example, prefix "RC", month 3, year 24 and
    ''' number "45" give "RC0324/000045". The year is written as given, without padding.
    ''' </summary>
    Public Function GetReceiptHeader(ByVal strHeaderType As String, ByVal intYear As Integer, ByVal intMonth As Integer, ByVal strNumber As String) As String
        Dim Receipt As String

        Dim imonth As String = CStr(intMonth)
        If Len(imonth) = 1 Then imonth = "0" & CStr(intMonth)

        Receipt = strNumber

        Do While Len(Receipt) <= 5
            Receipt = "0" & Receipt
        Loop

        Receipt = strHeaderType & imonth & CStr(intYear) & "/" & Receipt

        Return Receipt
    End Function

    ''' <summary>
    ''' Returns a new random GUID as a string in the standard hyphenated form.
    ''' </summary>
    Public Function GenerateGUID() As String
        Return System.Guid.NewGuid.ToString
    End Function

    ''' <summary>
    ''' Chooses which product name column a report uses. Property value 99 gives ProductName1 for
    ''' LangID 1. Value 98 gives ProductName1 for any other LangID. Any other value, a non-numeric
    ''' value or a missing property leaves ProductName.
    ''' </summary>
    Public Function ProductNameForReport(ByVal LangID As Integer, ByVal objCnn As MySqlConnection) As String
        Dim productName As String, objData As DataTable
        productName = "ProductName"
        objData = objDB.List("select * from ProgramPropertyValue where ProgramTypeID=2 AND PropertyID=8 AND KeyID=1", objCnn)
        If objData.Rows.Count > 0 Then
            If IsNumeric(objData.Rows(0).Item("PropertyValue")) Then
                If objData.Rows(0).Item("PropertyValue") = 99 Then
                    If LangID = 1 Then
                        productName = "ProductName1"
                    Else
                        productName = "ProductName"
                    End If
                ElseIf objData.Rows(0).Item("PropertyValue") = 98 Then
                    If LangID = 1 Then
                        productName = "ProductName"
                    Else
                        productName = "ProductName1"
                    End If
                End If
            End If
        End If
        Return productName
    End Function

End Class
