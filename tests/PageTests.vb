Imports System.Collections.Specialized
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports pRoMiSeUtil.pRoMiSeUtil

' Drives the page that run.sh serves, on shops 901-903 (903 without computers) and computers 9011, 9012 (shop 901)
' and 9021 (shop 902) that each test puts anew; 9011 and 9012 have a terminal ID stored, 9021 none.
Public Class PageTests
    Const PageUrl As String = "http://127.0.0.1:8080/LinkOtherSystem_ValueDesignComputerSetting.aspx"
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own connection and reruns
    ''' the setup.
    ''' </summary>
    ReadOnly objCnn As MySqlConnection = New CDBUtil().EstablishConnection

    Public Sub New()
        ' Rows are deleted child-first, then reinserted, so every test starts from the same data.
        ' The VALUES lists depend on each table's column order. Staff 5 and year 2000 mark the
        ' seeded settings as old.
        Call New MySqlCommand("DELETE FROM ValueDesignComputerConfig WHERE ComputerID BETWEEN 9000 AND 9099;" &
            "DELETE FROM ComputerName WHERE ComputerID BETWEEN 9000 AND 9099; DELETE FROM ProductLevel WHERE ProductLevelID BETWEEN 900 AND 909;" &
            "INSERT INTO ProductLevel VALUES (901, 'T901', 'Test One'), (902, 'T902', 'Test Two'), (903, 'T903', 'Test Empty');" &
            "INSERT INTO ComputerName VALUES (9011, 901, 'POS 9011'), (9012, 901, 'POS 9012'), (9021, 902, 'POS 9021');" &
            "INSERT INTO ValueDesignComputerConfig VALUES (9011, 'OLD-11', 5, '2000-01-01'), (9012, 'OLD-12', 5, '2000-01-01')", objCnn).ExecuteNonQuery()
    End Sub

    ' Terminal ID / staff ID / 1 when stored within the last minute, or Nothing without a setting
    Private Function Setting(ByVal computerID As Integer) As String
        ' The comparison yields 1 or 0. For example, a row saved just now by staff 0 reads
        ' "VD-21/0/1", and a seeded row reads "OLD-11/5/0". With no row, ExecuteScalar returns
        ' Nothing.
        Dim objCmd As New MySqlCommand("SELECT CONCAT_WS('/', ValueDesign_TerminalID, UpdateStaffID, UpdateDate > NOW() - INTERVAL 1 MINUTE) " &
            "FROM ValueDesignComputerConfig WHERE ComputerID = @ComputerID", objCnn)
        objCmd.Parameters.AddWithValue("@ComputerID", computerID)
        Return objCmd.ExecuteScalar()
    End Function

    Private Function GetPage() As String
        Return New WebClient() With {.Encoding = Encoding.UTF8}.DownloadString(PageUrl)
    End Function

    ' Posts the page back with its own hidden fields and the given name, value pairs
    Private Function PostBack(ByVal page As String, ByVal ParamArray nameValues() As String) As String
        Dim form As New NameValueCollection
        ' The pattern collects ASP.NET hidden fields such as __VIEWSTATE, whose names start with
        ' two underscores. It expects name, id and value in that order, and it decodes HTML
        ' entities before the values are posted back.
        For Each m As Match In Regex.Matches(page, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        ' Arguments are read as name, value pairs, so an even count is expected. A later pair
        ' overrides a hidden field of the same name.
        For i As Integer = 0 To nameValues.Length - 1 Step 2
            form(nameValues(i)) = nameValues(i + 1)
        Next
        Return Encoding.UTF8.GetString(New WebClient().UploadValues(PageUrl, form))
    End Function

    <Fact>
    Public Sub OpenPage_ListsTheShopsAndEveryComputer()
        Dim page As String = GetPage()
        Assert.Contains("<option selected=""selected"" value=""0"">--- All Shop ---</option>", page)
        Assert.Contains("<option value=""901"">T901 : Test One</option>", page)
        ' 9021 has no stored setting, so its box is empty.
        Assert.Contains("<td class=""text"" align=""center"">9021</td><td class=""text"" align=""left"">T902 : Test Two</td>" &
            "<td class=""text"" align=""left"">POS 9021</td><td class=""text""><input type=""text"" name=""txtComputerTerminal_9021"" value="""">", page)
        Assert.Contains("name=""txtComputerTerminal_9011"" value=""OLD-11""", page)
        Assert.Contains("value=""Save""", page)
    End Sub

    <Fact>
    Public Sub PickShop_ListsOnlyItsComputers()
        ' Setting __EVENTTARGET to cboShopName acts like the dropdown's automatic postback.
        Dim page As String = PostBack(GetPage(), "__EVENTTARGET", "cboShopName", "cboShopName", "901")
        Assert.Contains("txtComputerTerminal_9012", page)
        Assert.DoesNotContain("txtComputerTerminal_9021", page)

        ' Shop 903 has no computers, so no boxes appear and Save is disabled.
        page = PostBack(page, "__EVENTTARGET", "cboShopName", "cboShopName", "903")
        Assert.DoesNotContain("txtComputerTerminal_", page)
        Assert.Matches("<input type=""submit"" name=""cmdSubmit""[^>]* disabled=""disabled""", page)

        page = PostBack(page, "__EVENTTARGET", "cboShopName", "cboShopName", "0")
        Assert.Contains("txtComputerTerminal_9012", page)
        Assert.Contains("txtComputerTerminal_9021", page)
    End Sub

    <Fact>
    Public Sub Save_StoresTheTerminalIDs()
        ' Posting cmdSubmit with its caption fires the Save click. The expected staff ID of 0 is
        ' what the page stores for this request.
        Dim page As String = PostBack(GetPage(), "cboShopName", "0", "cmdSubmit", "Save", "txtComputerTerminal_9021", "VD-21")
        Assert.Contains("<div id=""dvUpdateText"">Updated ", page)
        Assert.Contains("name=""txtComputerTerminal_9021"" value=""VD-21""", page)
        Assert.Equal("VD-21/0/1", Setting(9021))
    End Sub

    <Fact>
    Public Sub Save_ReplacesWhatIsPostedInTheSelectedShopOnly()
        ' 9021 belongs to shop 902, so its value is ignored while shop 901 is selected. 9011 is
        ' not posted, and its old staff and date show it was not rewritten.
        PostBack(GetPage(), "cboShopName", "901", "cmdSubmit", "Save", "txtComputerTerminal_9012", "NEW-12", "txtComputerTerminal_9021", "VD-21")
        Assert.Equal("NEW-12/0/1", Setting(9012))
        Assert.Equal("OLD-11/5/0", Setting(9011))
        Assert.Null(Setting(9021))
    End Sub

    <Fact>
    Public Sub Save_StoresNothingWhenOneUpdateFails()
        ' The database rejects 9012's 30-character terminal ID. 9011 still holding its old value
        ' shows that both updates share one transaction.
        Dim page As String = PostBack(GetPage(), "cboShopName", "0", "cmdSubmit", "Save",
            "txtComputerTerminal_9011", "NEW-11", "txtComputerTerminal_9012", New String("X"c, 30))
        Assert.Contains("<div id=""dvErrorMsg"">MySql.Data.MySqlClient.MySqlException", page)
        Assert.DoesNotContain("Updated ", page)
        Assert.Equal("OLD-11/5/0", Setting(9011))
        Assert.Equal("OLD-12/5/0", Setting(9012))
    End Sub

    <Fact>
    Public Sub LanguageText_FallsBackToTheDefaultForAMissingCode()
        ' The four ".." steps climb from the test output folder to the repository before entering
        ' src.
        Dim dtLang As DataTable = GetLanguageDataTable(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src"), "Language09.xml", 9009, 1)
        ' Code 4 exists in the file, so the default is ignored; code 99 does not, so the default
        ' is returned.
        Assert.Equal("Save", GetLanguageText(dtLang, 4, "Lang2", "บันทึก"))
        Assert.Equal("Default", GetLanguageText(dtLang, 99, "Lang2", "Default"))
    End Sub
End Class
