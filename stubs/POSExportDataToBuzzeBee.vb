' Stands for POSExportDataToBuzzeBee.dll, the vendor's BuzzeBee sender, and the BuzzeBee service (neither can be had).
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSExportDataToBuzzeBee
    Public Class POSExportDataToBuzzeBee
        Public Sub New(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal startupPath As String)
        End Sub

        Public Function ExportMemberSaleData_OneTransaction(ByVal transID As Integer, ByVal transComID As Integer, ByVal isFrontTable As Boolean, ByRef resultText As String) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ExportMemberSaleData_NotSendDataToBuzzeBee(ByVal shopID As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime, ByRef resultText As String) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
