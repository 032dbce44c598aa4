' Stands for POSCalculateDataForExport.dll, the vendor's per-transaction export calculation (not to be had).
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSCalculateDataForExport
    Public Class POSCalculateDataForExport
        Public Shared Function CalculateDataForExportForOneTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, ByVal isFrontTable As Boolean, ByRef resultText As String) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
