Namespace pRoMiSeUtil
    Public Module pRoMiSeUtil
        ' A language file holds rows <Text PageCode="..." TextType="..." Code="..." Lang2="..." /> (a column a language);
        ' this returns the rows of one page code and text type (1 = label captions).
        Public Function GetLanguageDataTable(ByVal filePath As String, ByVal fileName As String, ByVal pageCode As Integer, ByVal textType As Integer) As DataTable
            Dim ds As New DataSet
            ds.ReadXml(System.IO.Path.Combine(filePath, fileName))
            Return New DataView(ds.Tables("Text"), "PageCode = '" & pageCode & "' AND TextType = '" & textType & "'", "", DataViewRowState.CurrentRows).ToTable()
        End Function

        ' The text of one code in the given language column, or defaultText when the file has none
        Public Function GetLanguageText(ByVal dtLang As DataTable, ByVal textCode As Integer, ByVal langColumnName As String, ByVal defaultText As String) As String
            Dim foundRows() As DataRow = dtLang.Select("Code = '" & textCode & "'")
            If foundRows.Length = 0 OrElse IsDBNull(foundRows(0)(langColumnName)) Then
                Return defaultText
            End If
            Return foundRows(0)(langColumnName)
        End Function
    End Module
End Namespace
