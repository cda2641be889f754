Namespace POSDBSQLFront
    Public Module POSUtilSQL
        Public Function GetServerCurrentDateTime(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection) As DateTime
            ' This reads the database server's clock, not the web server's, so saved dates follow
            ' the database's time.
            Return New MySqlCommand("SELECT NOW()", objCnn).ExecuteScalar()
        End Function

        ' MySQL's datetime text, e.g. 2026-12-15 18:30:00
        Public Function FormatDateTimeForMySQL(ByVal dateValue As DateTime) As String
            ' The invariant culture keeps a local calendar and local separators out of the text
            ' MySQL parses.
            Return dateValue.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
        End Function
    End Module
End Namespace
