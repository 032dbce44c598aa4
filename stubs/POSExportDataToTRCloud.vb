' Stands for POSExportDataToTRCloud.dll, the vendor's TRCloud sender, and the TRCloud service (neither can be had).
' The service is an outbox file, Outbox\TRCloud.txt under the startup path: one line per sent
' transaction (TransactionID|ComputerID|ShopID|SaleDate|ReceiptYear|ReceiptMonth|ReceiptID|TransactionStatusID|PayAmount).
Imports System.IO
Imports System.Globalization
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSExportDataToTRCloud
    Public Class POSExportDataToTRCloud
        Private _conn As MySqlConnection
        Private _startupPath As String

        Public Sub New(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal startupPath As String)
            _conn = conn
            _startupPath = startupPath
        End Sub

        Private Function Outbox() As ServiceOutbox
            Return New ServiceOutbox(_conn, _startupPath, "TRCloud", "OrderTransaction", "PayDetail", _
                                     "ot.ReceiptYear, ot.ReceiptMonth, ot.ReceiptID, ot.TransactionStatusID", "", "Sale")
        End Function

        Public Function ExportTransactionSaleData_OneTransaction(ByVal transID As Integer, ByVal transComID As Integer, ByRef resultText As String) As Boolean
            Return Outbox().SendOne(transID, transComID, resultText)
        End Function

        ''' <summary>Sends the paid transactions of the shop and dates that the outbox does not hold yet.</summary>
        Public Function ExportTransactionSaleData_NotSendDataToTRCloud(ByVal shopID As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime, ByRef resultText As String) As Boolean
            Return Outbox().SendNotSent(shopID, startDate, endDate, resultText)
        End Function
    End Class

    ''' <summary>
    ''' Serves the TRCloud and the BuzzeBee stand-ins: reads one transaction's sale (its header
    ''' columns and the sum of its payments) and appends it as a line to the service's outbox file.
    ''' </summary>
    Friend Class ServiceOutbox
        Private Shared ReadOnly fileLock As New Object
        Private _conn As MySqlConnection
        Private _fileName As String
        Private _recordSql As String
        Private _listSql As String
        Private _saleText As String

        Friend Sub New(ByVal conn As MySqlConnection, ByVal startupPath As String, ByVal serviceName As String, ByVal transTable As String, _
                       ByVal payTable As String, ByVal columns As String, ByVal condition As String, ByVal saleText As String)
            _conn = conn
            _fileName = Path.Combine(startupPath, "Outbox", serviceName & ".txt")
            _recordSql = "SELECT ot.TransactionID, ot.ComputerID, ot.ShopID, ot.SaleDate, " & columns & ", " & _
                         "(SELECT COALESCE(SUM(pd.Amount), 0) FROM " & payTable & " pd WHERE pd.TransactionID = ot.TransactionID AND pd.ComputerID = ot.ComputerID) AS PayAmount " & _
                         "FROM " & transTable & " ot WHERE ot.TransactionID = @p0 AND ot.ComputerID = @p1" & condition
            ' Unsent data is looked for in the main tables only: paid transactions (status 2).
            _listSql = "SELECT ot.TransactionID, ot.ComputerID FROM OrderTransaction ot WHERE ot.ShopID = @p0 " & _
                       "AND ot.SaleDate BETWEEN @p1 AND @p2 AND ot.TransactionStatusID = 2" & condition & _
                       " ORDER BY ot.SaleDate, ot.ComputerID, ot.TransactionID"
            _saleText = saleText
        End Sub

        Friend Function SendOne(ByVal transID As Integer, ByVal transComID As Integer, ByRef resultText As String) As Boolean
            Dim dt As DataTable = Query(_conn, _recordSql, transID, transComID)
            If dt.Rows.Count = 0 Then
                resultText = _saleText & " of transaction " & transID & "/" & transComID & " not found."
                Return False
            End If
            Dim fields As New List(Of String)
            For Each value As Object In dt.Rows(0).ItemArray
                If TypeOf value Is Date Then
                    fields.Add(CDate(value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
                Else
                    fields.Add(Convert.ToString(value, CultureInfo.InvariantCulture))
                End If
            Next
            SyncLock fileLock
                Directory.CreateDirectory(Path.GetDirectoryName(_fileName))
                File.AppendAllText(_fileName, String.Join("|", fields) & Environment.NewLine)
            End SyncLock
            resultText = ""
            Return True
        End Function

        ''' <summary>Sends every listed transaction that has no line in the outbox; True when all went.</summary>
        Friend Function SendNotSent(ByVal shopID As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime, ByRef resultText As String) As Boolean
            Dim sent As New HashSet(Of String)
            SyncLock fileLock
                If File.Exists(_fileName) Then
                    For Each line As String In File.ReadAllLines(_fileName)
                        sent.Add(String.Join("|", line.Split("|"c), 0, 2))
                    Next
                End If
            End SyncLock
            Dim allWent As Boolean = True
            Dim sentCount As Integer = 0
            resultText = ""
            For Each row As DataRow In Query(_conn, _listSql, shopID, startDate.Date, endDate.Date).Rows
                If Not sent.Contains(row("TransactionID") & "|" & row("ComputerID")) Then
                    Dim oneText As String = ""
                    If SendOne(row("TransactionID"), row("ComputerID"), oneText) Then
                        sentCount += 1
                    Else
                        allWent = False
                        resultText &= oneText & " "
                    End If
                End If
            Next
            resultText &= "Sent " & sentCount & " transaction(s)."
            Return allWent
        End Function
    End Class
End Namespace
