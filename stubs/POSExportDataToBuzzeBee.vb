' Stands for POSExportDataToBuzzeBee.dll, the vendor's BuzzeBee sender, and the BuzzeBee service (neither can be had).
' The service is an outbox file, Outbox\BuzzeBee.txt under the startup path: one line per sent
' member sale (TransactionID|ComputerID|ShopID|SaleDate|MemberID|PayAmount). The outbox and the
' queries are the TRCloud stand-in's ServiceOutbox.
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl
Imports POSExportDataToTRCloud

Namespace POSExportDataToBuzzeBee
    Public Class POSExportDataToBuzzeBee
        Private _conn As MySqlConnection
        Private _startupPath As String

        Public Sub New(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal startupPath As String)
            _conn = conn
            _startupPath = startupPath
        End Sub

        ''' <summary>The front tables (OrderTransactionFront, PayDetailFront) hold a sale the front
        ''' program has not yet moved to the main tables.</summary>
        Private Function Outbox(ByVal isFrontTable As Boolean) As ServiceOutbox
            Dim suffix As String = If(isFrontTable, "Front", "")
            Return New ServiceOutbox(_conn, _startupPath, "BuzzeBee", "OrderTransaction" & suffix, "PayDetail" & suffix, _
                                     "ot.MemberID", " AND ot.MemberID > 0", "Member sale")
        End Function

        Public Function ExportMemberSaleData_OneTransaction(ByVal transID As Integer, ByVal transComID As Integer, ByVal isFrontTable As Boolean, ByRef resultText As String) As Boolean
            Return Outbox(isFrontTable).SendOne(transID, transComID, resultText)
        End Function

        ''' <summary>Sends the paid member sales of the shop and dates that the outbox does not hold yet.</summary>
        Public Function ExportMemberSaleData_NotSendDataToBuzzeBee(ByVal shopID As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime, ByRef resultText As String) As Boolean
            Return Outbox(False).SendNotSent(shopID, startDate, endDate, resultText)
        End Function
    End Class
End Namespace
