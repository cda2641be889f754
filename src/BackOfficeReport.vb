Namespace POSBackOfficeReport
    Public Module BackOfficeReport
        ' Text formats of the back office's reports; the setting page only creates one.
        Public Class FormatClass
        End Class

        Public Function ListAllShopData(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection) As DataTable
            Return dbUtil.List(New MySqlCommand("SELECT ProductLevelID, ProductLevelCode, ProductLevelName FROM ProductLevel ORDER BY ProductLevelCode", objCnn))
        End Function
    End Module
End Namespace
