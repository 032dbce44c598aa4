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

    Public Class RCAgent
        Public _posErrorMessage As String
        Public _posRegisterStatus As String

        Public Sub New(ByVal config As RCConfig)
            Throw New NotImplementedException()
        End Sub

        Public Function SendLoginStatus(ByVal saleDate As Date) As ReturnOfSendLoginStatus
            Throw New NotImplementedException()
        End Function

        Public Function SendLogoutStatus() As ReturnOfSendLogoutStatus
            Throw New NotImplementedException()
        End Function

        Public Function RequestRcCode(ByVal receipt As Receipt) As ReturnOfRequestRcCode
            Throw New NotImplementedException()
        End Function

        Public Function ConfirmPrintRcCode(ByVal rcCode As String) As ReturnOfConfirmPrintRcCode
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
