' Stands for POSExportDataToTRCloud.dll, the vendor's TRCloud sender, and the TRCloud service (neither can be had).
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSExportDataToTRCloud
    Public Class POSExportDataToTRCloud
        Public Sub New(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal startupPath As String)
        End Sub

        Public Function ExportTransactionSaleData_OneTransaction(ByVal transID As Integer, ByVal transComID As Integer, ByRef resultText As String) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ExportTransactionSaleData_NotSendDataToTRCloud(ByVal shopID As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime, ByRef resultText As String) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
