' Stands for POSDBSQLFront.dll, the vendor's shared POS queries (not to be had).
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSDBSQLFront
    Public Class POSUtilSQL
        ''' <summary>The database server's clock, so that all terminals stamp with one time.</summary>
        Public Shared Function GetServerCurrentDateTime(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection) As DateTime
            Return CDate(dbUtil.List("SELECT NOW() AS CurrentDateTime", conn).Rows(0)(0))
        End Function

        Public Shared Function GetShopCode(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal shopID As Integer) As String
            Using cmd As New MySqlCommand("SELECT ProductLevelCode FROM ProductLevel WHERE ProductLevelID = @shopID", conn)
                cmd.Parameters.AddWithValue("@shopID", shopID)
                Dim code As Object = cmd.ExecuteScalar()
                If code Is Nothing OrElse IsDBNull(code) Then Return ""
                Return CStr(code)
            End Using
        End Function

        Public Shared Function IsTableExist(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal tableName As String) As Boolean
            Using cmd As New MySqlCommand("SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = @tableName", conn)
                cmd.Parameters.AddWithValue("@tableName", tableName)
                Return CLng(cmd.ExecuteScalar()) > 0
            End Using
        End Function
    End Class

    Public Class POSMemberStaff
        ''' <summary>The Staffs row of the staff (no row when unknown).</summary>
        Public Shared Function GetStaffDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal staffID As Integer) As DataTable
            Dim dt As New DataTable
            Using cmd As New MySqlCommand("SELECT * FROM Staffs WHERE StaffID = @staffID", conn)
                cmd.Parameters.AddWithValue("@staffID", staffID)
                Using adapter As New MySqlDataAdapter(cmd)
                    adapter.Fill(dt)
                End Using
            End Using
            Return dt
        End Function
    End Class
End Namespace
