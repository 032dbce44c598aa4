' Stands for POSMySQL.dll, the vendor's MySQL access layer (not to be had): CDBUtil runs SQL
' on a MySqlConnection through the real MySql.Data package.
Imports MySql.Data.MySqlClient

Namespace POSMySQL.POSControl
    Public Class CDBUtil
        ''' <summary>Runs a query on the open connection and returns a new, writable table.</summary>
        Public Function List(ByVal sql As String, ByVal conn As MySqlConnection) As DataTable
            Dim dt As New DataTable
            Using adapter As New MySqlDataAdapter(sql, conn)
                adapter.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>Runs a statement and returns the number of rows it touched.</summary>
        Public Function sqlExecute(ByVal sql As String, ByVal conn As MySqlConnection) As Integer
            Using cmd As New MySqlCommand(sql, conn)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Opens a new connection to the given server and database. User and password come
        ''' from the settings POS_DB_USER and POS_DB_PASSWORD (defaults pos / pos).</summary>
        Public Function EstablishConnection(ByVal ipAddress As String, ByVal dbName As String) As MySqlConnection
            Dim builder As New MySqlConnectionStringBuilder
            builder.Server = ipAddress
            builder.Database = dbName
            builder.UserID = Setting("POS_DB_USER", "pos")
            builder.Password = Setting("POS_DB_PASSWORD", "pos")
            builder.CharacterSet = "utf8mb4"
            Dim conn As New MySqlConnection(builder.ConnectionString)
            conn.Open()
            Return conn
        End Function

        Public Shared Function Setting(ByVal name As String, ByVal defaultValue As String) As String
            Dim value As String = Environment.GetEnvironmentVariable(name)
            If String.IsNullOrEmpty(value) Then Return defaultValue
            Return value
        End Function
    End Class
End Namespace

Namespace POSMySQL.GlobalFunctions
    Public Class MyDateTime
    End Class
End Namespace
