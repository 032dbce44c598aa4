' Not a vendor DLL: the parameterised SQL that the stand-ins in this folder share.
Imports MySql.Data.MySqlClient

Friend Module StubSql
    ''' <summary>A command on the connection whose values are bound to @p0, @p1, ... in order.</summary>
    Friend Function Command(ByVal conn As MySqlConnection, ByVal sql As String, ByVal values As Object()) As MySqlCommand
        Dim cmd As New MySqlCommand(sql, conn)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd
    End Function

    Friend Function Query(ByVal conn As MySqlConnection, ByVal sql As String, ByVal ParamArray values As Object()) As DataTable
        Dim dt As New DataTable
        Using adapter As New MySqlDataAdapter(Command(conn, sql, values))
            adapter.Fill(dt)
        End Using
        Return dt
    End Function

    Friend Sub Execute(ByVal conn As MySqlConnection, ByVal sql As String, ByVal ParamArray values As Object())
        Using cmd As MySqlCommand = Command(conn, sql, values)
            cmd.ExecuteNonQuery()
        End Using
    End Sub
End Module
