Imports MySql.Data.MySqlClient

Namespace POSMySQL
    Public Class CDBUtil
        ''' <summary>
        ''' The caller owns the opened connection and must close it; the tests wrap it in Using.
        ''' </summary>
        Public Function EstablishConnection() As MySqlConnection
            Dim conn As New MySqlConnection(ConfigurationManager.ConnectionStrings("POS").ConnectionString)
            conn.Open()
            Return conn
        End Function

        ' Runs sql with values bound in order to @p0, @p1, ...
        Public Function List(ByVal sql As String, ByVal conn As MySqlConnection, ByVal ParamArray values() As Object) As DataTable
            ' Each value binds by position to @p plus its index, so one placeholder may appear
            ' several times in sql, as @p1 does in the level access query.
            Dim cmd As New MySqlCommand(sql, conn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim dt As New DataTable
            Dim da As New MySqlDataAdapter(cmd)
            ' Fill opens and closes a closed connection itself, so a failure to connect surfaces
            ' here as an exception.
            da.Fill(dt)
            Return dt
        End Function
    End Class
End Namespace
