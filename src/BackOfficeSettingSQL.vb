Namespace BackOfficeSettingSQL
    ''' <summary>
    ''' Each method takes the caller's connection and never opens or closes it; the two list queries
    ''' go through dbUtil.List, while the save runs its command directly so it can join the caller's
    ''' transaction.
    ''' </summary>
    Public Module BackOfficeSettingSQL
        ' shopID = 0 lists the computers of every shop
        Public Function ListValueDesignComputerConfig(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer) As DataTable
            ' The "@ShopID = 0 OR" test lets one query serve both all shops and one shop. The
            ' inner join drops computers whose ProductLevelID has no ProductLevel row. The left
            ' join keeps computers with no setting, whose ValueDesign_TerminalID then comes back
            ' as DBNull.
            Dim objCmd As New MySqlCommand("SELECT c.ComputerID, p.ProductLevelCode, p.ProductLevelName, c.ComputerName, v.ValueDesign_TerminalID " &
                "FROM ComputerName c INNER JOIN ProductLevel p ON c.ProductLevelID = p.ProductLevelID " &
                "LEFT JOIN ValueDesignComputerConfig v ON c.ComputerID = v.ComputerID " &
                "WHERE @ShopID = 0 OR c.ProductLevelID = @ShopID ORDER BY p.ProductLevelCode, c.ComputerID", objCnn)
            objCmd.Parameters.AddWithValue("@ShopID", shopID)
            Return dbUtil.List(objCmd)
        End Function

        Public Function ListAllComputerInShop(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer) As DataTable
            ' This uses the same shop filter but no join, so it can return IDs that
            ' ListValueDesignComputerConfig leaves out.
            Dim objCmd As New MySqlCommand("SELECT ComputerID FROM ComputerName WHERE @ShopID = 0 OR ProductLevelID = @ShopID ORDER BY ComputerID", objCnn)
            objCmd.Parameters.AddWithValue("@ShopID", shopID)
            Return dbUtil.List(objCmd)
        End Function

        ' Inserts the computer's setting when it has none, else updates it, inside the caller's transaction
        Public Sub UpdateValueDesignComputerConfig(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, ByVal computerID As Integer,
                                                   ByVal terminalID As String, ByVal staffID As Integer, ByVal strUpdateDate As String)
            ' ON DUPLICATE KEY UPDATE needs a unique key on ComputerID; without one, every save
            ' adds another row. On a rewrite, staff and date are stamped again even when the
            ' terminal ID is unchanged.
            Dim objCmd As New MySqlCommand("INSERT INTO ValueDesignComputerConfig (ComputerID, ValueDesign_TerminalID, UpdateStaffID, UpdateDate) " &
                "VALUES (@ComputerID, @TerminalID, @StaffID, @UpdateDate) " &
                "ON DUPLICATE KEY UPDATE ValueDesign_TerminalID = @TerminalID, UpdateStaffID = @StaffID, UpdateDate = @UpdateDate", objCnn, objTrans)
            objCmd.Parameters.AddWithValue("@ComputerID", computerID)
            objCmd.Parameters.AddWithValue("@TerminalID", terminalID)
            objCmd.Parameters.AddWithValue("@StaffID", staffID)
            objCmd.Parameters.AddWithValue("@UpdateDate", strUpdateDate)
            ' A database error is thrown to the caller, which decides whether to roll back.
            objCmd.ExecuteNonQuery()
        End Sub
    End Module
End Namespace
