' Stands for the AOT RC agent DLL and the AOT RC server behind it (neither can be had).
Namespace RCAgentNameSpace
    Public Class RCConfig
        Public companyCode As String
        Public shopCode As String
        Public rcServerUrl As String
        Public posId As String
        Public posName As String
        Public posIPAddress As String
    End Class

    Public Class ReturnOfSendLoginStatus
        Public status As String
        Public message As String
        Public [error] As String
        Public errorMessage As String
        Public rcServerURL As String
        Public rcServerStatus As String
        Public posRegisterStatus As String
    End Class

    Public Class ReturnOfSendLogoutStatus
        Inherits ReturnOfSendLoginStatus
    End Class

    Public Class ReturnOfRequestRcCode
        Inherits ReturnOfSendLoginStatus
        Public rcCode As String
    End Class

    Public Class ReturnOfConfirmPrintRcCode
        Inherits ReturnOfSendLoginStatus
    End Class

    Public Class ReceiptItem
        Public itemNo As Integer
        Public productCode As String
        Public productName As String
        Public categoryCode As String
        Public quantity As Decimal
        Public price As Decimal
        Public amount As Decimal
        Public discount As Decimal
        Public serviceCharge As Decimal
        Public vat As Decimal
        Public unitCode As String
    End Class

    Public Class ReceiptPayment
        Public paymentNo As Integer
        Public paymentCurrency As String
        Public paymentAmount As Decimal
        Public paymentType As String
    End Class

    Public Class Receipt
        Public companyCode As String
        Public shopId As String
        Public posName As String
        Public ipAddress As String
        Public macAddress As String
        Public transactionDatetime As DateTime
        Public receiptDate As DateTime
        Public receiptType As Integer
        Public receiptStatus As Integer
        Public rdId As String
        Public salesId As String
        Public cashierId As String
        Public taxInvoice As String
        Public cancelTaxInvoice As String
        Public cancelTaxInvoiceDate As DateTime
        Public cancelTaxInvoicePosName As String
        Public voidReason As String
        Public refNo As String
        Public shift As Integer
        Public customerName As String
        Public flightNo As String
        Public tourCardNo As String
        Public passportNo As String
        Public nationality As String
        Public vatType As Integer
        Public subtotal As Decimal
        Public discount As Decimal
        Public serviceCharge As Decimal
        Public vat As Decimal
        Public total As Decimal
        Public change As Double
        Public receiptItems As List(Of ReceiptItem)
        Public receiptPayments As List(Of ReceiptPayment)
    End Class

    ''' <summary>
    ''' The POS side of the RC service. A POS is registered when every field of its config is
    ''' filled; a registered POS can log in and out, and while logged in it gets an RC code for each
    ''' receipt that has a tax invoice number and at least one item. Only codes it issued can be
    ''' confirmed as printed.
    ''' </summary>
    Public Class RCAgent
        Public _posErrorMessage As String
        Public _posRegisterStatus As String

        Private _config As RCConfig
        Private _isLogin As Boolean
        Private _issuedRcCodes As New List(Of String)

        Public Sub New(ByVal config As RCConfig)
            _config = config
            Dim missing As New List(Of String)
            If String.IsNullOrEmpty(config.companyCode) Then missing.Add("companyCode")
            If String.IsNullOrEmpty(config.shopCode) Then missing.Add("shopCode")
            If String.IsNullOrEmpty(config.rcServerUrl) Then missing.Add("rcServerUrl")
            If String.IsNullOrEmpty(config.posId) Then missing.Add("posId")
            If String.IsNullOrEmpty(config.posName) Then missing.Add("posName")
            If String.IsNullOrEmpty(config.posIPAddress) Then missing.Add("posIPAddress")
            If missing.Count = 0 Then
                _posRegisterStatus = "1"
                _posErrorMessage = ""
            Else
                _posRegisterStatus = "0"
                _posErrorMessage = "POS not registered, missing " & String.Join(", ", missing)
            End If
        End Sub

        ''' <summary>An answer with the fields every answer carries; errorCode "" means success.</summary>
        Private Function Answer(Of T As {ReturnOfSendLoginStatus, New})(ByVal errorCode As String, ByVal text As String) As T
            Dim result As New T
            result.rcServerURL = _config.rcServerUrl
            result.rcServerStatus = If(String.IsNullOrEmpty(_config.rcServerUrl), "0", "1")
            result.posRegisterStatus = _posRegisterStatus
            result.error = errorCode
            If errorCode = "" Then
                result.status = "1"
                result.message = text
                result.errorMessage = ""
            Else
                result.status = "0"
                result.message = ""
                result.errorMessage = text
            End If
            Return result
        End Function

        Public Function SendLoginStatus(ByVal saleDate As Date) As ReturnOfSendLoginStatus
            If _posRegisterStatus <> "1" Then Return Answer(Of ReturnOfSendLoginStatus)("NOT_REGISTERED", _posErrorMessage)
            _isLogin = True
            Return Answer(Of ReturnOfSendLoginStatus)("", "Login " & _config.posId & " for " & saleDate.ToString("yyyy-MM-dd"))
        End Function

        Public Function SendLogoutStatus() As ReturnOfSendLogoutStatus
            If _posRegisterStatus <> "1" Then Return Answer(Of ReturnOfSendLogoutStatus)("NOT_REGISTERED", _posErrorMessage)
            _isLogin = False
            Return Answer(Of ReturnOfSendLogoutStatus)("", "Logout " & _config.posId)
        End Function

        Public Function RequestRcCode(ByVal receipt As Receipt) As ReturnOfRequestRcCode
            Dim result As ReturnOfRequestRcCode
            If Not _isLogin Then
                result = Answer(Of ReturnOfRequestRcCode)("NOT_LOGIN", "POS is not logged in")
            ElseIf String.IsNullOrEmpty(receipt.taxInvoice) Then
                result = Answer(Of ReturnOfRequestRcCode)("NO_TAX_INVOICE", "Receipt has no tax invoice number")
            ElseIf receipt.receiptItems Is Nothing OrElse receipt.receiptItems.Count = 0 Then
                result = Answer(Of ReturnOfRequestRcCode)("NO_ITEM", "Receipt has no item")
            Else
                result = Answer(Of ReturnOfRequestRcCode)("", "RC code issued")
                result.rcCode = "RC" & receipt.shopId & "-" & receipt.posName & "-" & receipt.receiptDate.ToString("yyyyMMdd") & "-" & CStr(receipt.refNo).PadLeft(6, "0"c)
                _issuedRcCodes.Add(result.rcCode)
                Return result
            End If
            result.rcCode = ""
            Return result
        End Function

        Public Function ConfirmPrintRcCode(ByVal rcCode As String) As ReturnOfConfirmPrintRcCode
            If Not _issuedRcCodes.Contains(rcCode) Then Return Answer(Of ReturnOfConfirmPrintRcCode)("UNKNOWN_RC_CODE", "RC code " & rcCode & " was not issued to this POS")
            Return Answer(Of ReturnOfConfirmPrintRcCode)("", "RC code " & rcCode & " confirmed")
        End Function
    End Class
End Namespace
