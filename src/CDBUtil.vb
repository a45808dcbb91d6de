Namespace POSMySQL.POSControl

    ''' <summary>
    ''' The program's database helper: opens the connection named in web.config and runs SQL on it.
    ''' </summary>
    Public Class CDBUtil

        ''' <summary>
        ''' Returns a connection that is already open. Closing it is left to the caller, because
        ''' List and sqlExecute only use the connection passed to them.
        ''' </summary>
        Public Function EstablishConnection() As MySql.Data.MySqlClient.MySqlConnection
            ' The connection string comes from the "POSMySQL" entry under connectionStrings. If
            ' that entry is missing, the indexer returns Nothing and reading ConnectionString
            ' throws.
            Dim objCnn As New MySql.Data.MySqlClient.MySqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("POSMySQL").ConnectionString)
            objCnn.Open()
            Return objCnn
        End Function

        Public Function List(ByVal strSQL As String, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection) As DataTable
            Dim dt As New DataTable
            ' Fill runs strSQL exactly as given on objCnn and loads every returned row into dt.
            ' The adapter is disposed afterwards, and the connection is left as it was.
            Using da As New MySql.Data.MySqlClient.MySqlDataAdapter(strSQL, objCnn)
                da.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' The affected-row count from ExecuteNonQuery is discarded, and any database error passes
        ''' straight to the caller.
        ''' </summary>
        Public Sub sqlExecute(ByVal strSQL As String, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection)
            Using cmd As New MySql.Data.MySqlClient.MySqlCommand(strSQL, objCnn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

    End Class

End Namespace
