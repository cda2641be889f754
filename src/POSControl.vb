Namespace POSMySQL.POSControl
    Public Class CDBUtil
        ' Opens the database that web.config's connection string "POSDatabase" names.
        Public Function EstablishConnection() As MySqlConnection
            ' If web.config has no such entry, ConnectionStrings returns Nothing and reading
            ' ConnectionString throws. The caller owns the opened connection.
            Dim objCnn As New MySqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("POSDatabase").ConnectionString)
            objCnn.Open()
            Return objCnn
        End Function

        Public Function List(ByVal objCmd As MySqlCommand) As DataTable
            Dim dt As New DataTable
            Dim objAdapter As New MySqlDataAdapter(objCmd)
            ' Fill leaves the connection in the state it found it.
            objAdapter.Fill(dt)
            Return dt
        End Function
    End Class
End Namespace
