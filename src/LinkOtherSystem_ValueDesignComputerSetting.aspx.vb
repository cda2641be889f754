Imports MySql.Data.MySqlClient
Imports System.Data                                ' เพื่อใช้กับ CommandType
Imports System.Text
Imports System.Web.UI.WebControls
Imports POSMySQL.POSControl
Imports POSBackOfficeReport.BackOfficeReport
Imports BackOfficeSettingSQL.BackOfficeSettingSQL
Imports POSDBSQLFront.POSUtilSQL
Imports pRoMiSeUtil.pRoMiSeUtil

Partial Class LinkOtherSystem_ListValueDesignComputerSetting
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The connection is shared by every handler on the page. Page_Load opens it on each request,
    ''' including postbacks, because the submit and combo handlers run after Load and use objCnn.
    ''' Page_Unload closes it.
    ''' </summary>
    Dim dbUtil As New CDBUtil
    Dim objCnn As New MySqlConnection
    ''' <summary>
    ''' cmdSubmit_Click declares its own local staffID from the session, which hides this field
    ''' inside that handler.
    ''' </summary>
    Dim staffID As Integer = 1
    Dim dtLangData As DataTable
    Dim strLangColumnName As String = "Lang2"
    Dim FormatObject As New FormatClass

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The page loads only if the user is signed in and the session flag converts to True, or
        ' if the ForTestData app setting is "1". `And` evaluates both sides. If the check fails,
        ' nothing is loaded and the controls stay empty.
        If (User.Identity.IsAuthenticated And Session("LinkToValueDesignSetting")) Or System.Configuration.ConfigurationManager.AppSettings("ForTestData") = "1" Then
            Try
                objCnn = dbUtil.EstablishConnection
                Call SetLanguageDataTable()
                ' Labels, the shop combo and the first grid are built only on the first request.
                ' On postback, the submit and combo handlers rebuild the grid themselves.
                If Not Me.Page.IsPostBack Then
                    Call SetTextInLabel()
                    dvUpdateText.InnerHtml = ""
                    dvErrorMsg.InnerHtml = ""
                    ' LoadShopIntoCombo selects the "All Shop" item, whose value is 0, so loading
                    ' the grid with shop ID 0 matches the combo's default selection.
                    Call LoadShopIntoCombo()

                    ' 1.1) load computer setting ตามค่า Shop ID ที่ระบุ
                    Call LoadShopValueDesignTerminalID(0)
                End If

            Catch ex As Exception
                ' The full exception text is HTML-encoded before it is written into the error div.
                dvErrorMsg.InnerHtml = Server.HtmlEncode(ex.ToString)
            End Try
        End If
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        ' If the access check failed, objCnn is still the unopened instance created with the
        ' field.
        objCnn.Close()
    End Sub

    Private Sub SetLanguageDataTable()
        Dim fPath As String
        Dim fName As String
        Dim intMessageCode As Integer

        fPath = Request.PhysicalApplicationPath()
        fName = "Language09.xml"

        intMessageCode = 9009          ' หมายถึง text จะให้ระบบไปดึง Label (Caption) จาก Language file มาใส่ให้อัตโนมัติ 

        ' LangID defaults to 1 when the session has none.
        If (Session("LangID") Is Nothing) Then
            Session("LangID") = 1
        End If

        ' 1.1) Load Language File for Report (Label Caption)
        dtLangData = GetLanguageDataTable(fPath, fName, intMessageCode, 1)

    End Sub

    Private Sub SetTextInLabel()
        ' Each caption is looked up by a numeric ID in the Lang2 column. This page uses IDs 1 to 7
        ' here and ID 8 for the combo's first item.
        lblHeader.Text = GetLanguageText(dtLangData, 1, strLangColumnName, "Link To Value Design Terminal Setting")
        lblComputerID.Text = GetLanguageText(dtLangData, 5, strLangColumnName, "ID")
        lblShopName.Text = GetLanguageText(dtLangData, 2, strLangColumnName, "Shop Name")
        lblComputerName.Text = GetLanguageText(dtLangData, 7, strLangColumnName, "Computer Name")
        lblValueDesignTerminalID.Text = GetLanguageText(dtLangData, 3, strLangColumnName, "Value Design TerminalID")
        lblGoBack.Text = GetLanguageText(dtLangData, 6, strLangColumnName, "Back to Config Setting")

        cmdSubmit.Text = GetLanguageText(dtLangData, 4, strLangColumnName, "บันทึก")
    End Sub

    Private Sub LoadShopIntoCombo()
        ' 1) List ค่า Shop ทั้งหมด
        Dim dt As DataTable
        Dim i As Integer

        dt = ListAllShopData(dbUtil, objCnn)

        ' 2) Load shop ทั้งหมดใน COMBO
        cboShopName.Items.Clear()

        ' The first combo item has value 0, so selecting it passes 0 as the shop ID to both
        ' ListValueDesignComputerConfig and ListAllComputerInShop.
        Dim item As New ListItem
        item.Text = GetLanguageText(dtLangData, 8, strLangColumnName, "--- All Shop ---")
        item.Value = 0
        cboShopName.Items.Add(item)

        For i = 0 To dt.Rows.Count - 1
            item = New ListItem
            ' Shops show as "code : name" with ProductLevelID as the value; for example, code S01
            ' and name Main give "S01 : Main".
            item.Text = dt.Rows(i).Item("ProductLevelCode") & " : " & dt.Rows(i).Item("ProductLevelName")
            item.Value = CStr(dt.Rows(i).Item("ProductLevelID"))
            cboShopName.Items.Add(item)
        Next i

        cboShopName.SelectedIndex = 0
    End Sub

    Private Sub LoadShopValueDesignTerminalID(ByVal shopID As Integer)
        Dim j As Integer
        Dim htmlStr As New StringBuilder
        Dim htmlCell As String
        Dim dt As DataTable
        Dim txtBoxName As String

        dt = ListValueDesignComputerConfig(dbUtil, objCnn, shopID)

        For j = 0 To dt.Rows.Count - 1
            ' A NULL terminal ID is set to an empty string so the rendered input box is blank.
            If IsDBNull(dt.Rows(j).Item("ValueDesign_TerminalID")) Then
                dt.Rows(j).Item("ValueDesign_TerminalID") = ""
            End If

            htmlStr.Append("<tr>")

            ' Create Column Computer ID
            htmlCell = "<td class=""text"" align=""center"">" & Server.HtmlEncode(Convert.ToString(dt.Rows(j).Item("ComputerID"))) & "</td>"
            htmlStr.Append(htmlCell)

            ' Create Column ProductLevel Name
            htmlCell = "<td class=""text"" align=""left"">" & Server.HtmlEncode(Convert.ToString(dt.Rows(j).Item("ProductLevelCode"))) & " : " & Server.HtmlEncode(Convert.ToString(dt.Rows(j).Item("ProductLevelName"))) & "</td>"
            htmlStr.Append(htmlCell)

            ' Create Column Computer Name
            htmlCell = "<td class=""text"" align=""left"">" & Server.HtmlEncode(Convert.ToString(dt.Rows(j).Item("ComputerName"))) & "</td>"
            htmlStr.Append(htmlCell)

            ' Create Column ValueDesign Terminalid
            txtBoxName = "txtComputerTerminal_" & dt.Rows(j).Item("ComputerID")

            htmlCell = "<td class=""text""><input type=""text"" name=""" & Server.HtmlEncode(txtBoxName) & """ value=""" & Server.HtmlEncode(Convert.ToString(dt.Rows(j).Item("ValueDesign_TerminalID"))) & """></td>"
            htmlStr.Append(htmlCell)

            htmlStr.Append("</tr>")
        Next j

        ' The rows are plain HTML, not server controls, so the typed terminal IDs come back only
        ' through Request.Form.
        dvComputerSetting.InnerHtml = htmlStr.ToString

        ' With no rows there is nothing to save, so the submit button is disabled.
        If dt.Rows.Count = 0 Then
            cmdSubmit.Enabled = False
        Else
            cmdSubmit.Enabled = True
        End If
    End Sub

    Protected Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click
        dvUpdateText.InnerText = ""
        dvErrorMsg.InnerHtml = ""

        Dim j As Integer
        Dim staffID As Integer
        Dim dt As DataTable
        Dim trans As MySqlTransaction
        Dim valueDesignTerminalID As String
        Dim txtBoxName As String

        Dim CurrentDate As DateTime
        Dim strCurrentDate As String
        Dim logStatus As Boolean

        ' The computers to update are listed again from the database for the shop selected now,
        ' not taken from the rendered grid.
        dt = ListAllComputerInShop(dbUtil, objCnn, CInt(cboShopName.SelectedValue))

        ' CInt of a missing session value gives 0.
        staffID = CInt(Session("StaffID"))

        ' 0) Get วันที่ตามเวลาจริงของ server
        CurrentDate = GetServerCurrentDateTime(dbUtil, objCnn)
        ' One server timestamp is taken before the loop, so every row updated in this save gets
        ' the same time.
        strCurrentDate = FormatDateTimeForMySQL(CurrentDate)

        ' 1) เปิดใช้งาน Transaction
        trans = objCnn.BeginTransaction(IsolationLevel.Serializable)

        ' All updates share one Serializable transaction, so either every computer's terminal ID
        ' is saved or none is.
        Try
            ' 2) Loop ตามค่าคอมพิวเตอร์ที่มี แล้วค่อย Update ตาม Form ที่มี
            For j = 0 To dt.Rows.Count - 1

                txtBoxName = "txtComputerTerminal_" & dt.Rows(j).Item("ComputerID")

                ' A computer with no posted box, such as one added after the grid was rendered, is
                ' skipped and keeps its stored value. An emptied box posts "" and is saved as
                ' empty.
                If Request.Form(txtBoxName) Is Nothing = True Then
                    valueDesignTerminalID = ""
                    logStatus = False
                Else
                    valueDesignTerminalID = Request.Form(txtBoxName)
                    logStatus = True
                End If

                ' 2.1) Insert computer setting ถ้ายังไม่เคย Setting
                If logStatus Then
                    UpdateValueDesignComputerConfig(dbUtil, objCnn, trans, dt.Rows(j).Item("ComputerID"), valueDesignTerminalID, staffID, strCurrentDate)
                End If
            Next j
            trans.Commit()

        Catch ex As Exception
            ' On failure, every update is rolled back. Exit Sub skips the "Updated" message and
            ' the grid reload.
            trans.Rollback()
            dvErrorMsg.InnerHtml = Server.HtmlEncode(ex.ToString)

            Exit Sub
        End Try

        ' "F" is the full date and long time pattern of the current culture.
        dvUpdateText.InnerHtml = "Updated " & CurrentDate.ToString("F") & "<hr size=""0"">"

        ' 5.1) load computer setting ตามค่า Shop ID ที่ระบุ
        Call LoadShopValueDesignTerminalID(CInt(cboShopName.SelectedValue))
    End Sub

    ''' <summary>
    ''' Changing the shop only reloads the grid; values typed for the previous shop are not saved.
    ''' </summary>
    Protected Sub cboShopName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboShopName.SelectedIndexChanged
        ' 1) load computer setting ตามค่า Shop ID ที่ระบุ
        Call LoadShopValueDesignTerminalID(CInt(cboShopName.SelectedValue))
    End Sub
End Class
