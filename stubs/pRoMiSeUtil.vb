' Stands for pRoMiSeUtil.dll, the vendor's SQL and receipt-number helpers (not to be had).
Imports System.Globalization

Namespace pRoMiSeUtil
    Public Module pRoMiSeUtil
        ''' <summary>A MySQL date literal, quotes included: { d 'yyyy-MM-dd' }.</summary>
        Public Function FormatDateForMySQL(ByVal value As Date) As String
            Return "{ d '" & value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & "' }"
        End Function

        ''' <summary>A MySQL date-time literal, quotes included: { ts 'yyyy-MM-dd HH:mm:ss' }.</summary>
        Public Function FormatDateTimeForMySQL(ByVal value As Date) As String
            Return "{ ts '" & value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "' }"
        End Function

        ''' <summary>Escapes a value that the caller puts between single quotes.</summary>
        Public Function ReplaceSuitableStringForSQL(ByVal text As String) As String
            If text Is Nothing Then Return ""
            Return text.Replace("\", "\\").Replace("'", "''")
        End Function

        ''' <summary>Header, two-digit month, year, "/" and the receipt id padded to six digits.</summary>
        Public Function GetReceiptHeader(ByVal headerText As Object, ByVal receiptYear As Integer, ByVal receiptMonth As Integer, ByVal receiptID As String) As String
            If IsDBNull(headerText) OrElse headerText Is Nothing Then headerText = ""
            Return CStr(headerText) & receiptMonth.ToString("00") & CStr(receiptYear) & "/" & receiptID.PadLeft(6, "0"c)
        End Function
    End Module
End Namespace
