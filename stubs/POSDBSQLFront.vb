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
            Dim dt As DataTable = Query(conn, "SELECT ProductLevelCode FROM ProductLevel WHERE ProductLevelID = @p0", shopID)
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return ""
            Return CStr(dt.Rows(0)(0))
        End Function

        Public Shared Function IsTableExist(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal tableName As String) As Boolean
            Return Query(conn, "SELECT TABLE_NAME FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = @p0", tableName).Rows.Count > 0
        End Function
    End Class

    Public Class POSMemberStaff
        ''' <summary>The Staffs row of the staff (no row when unknown).</summary>
        Public Shared Function GetStaffDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal staffID As Integer) As DataTable
            Return Query(conn, "SELECT * FROM Staffs WHERE StaffID = @p0", staffID)
        End Function
    End Class
End Namespace
