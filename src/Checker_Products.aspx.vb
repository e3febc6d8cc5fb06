Imports System.Data
Imports MySql.Data.MySqlClient
Imports POSMySQL
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text
Imports POSMySQL.POSControl
Imports POSReportClass
Imports POSOrderProcessReport

Partial Class Report_Checker_Products
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Database helper that supplies the MySQL connection in Page_Load; the same object is also
    ''' passed to the product-list and report queries.
    ''' </summary>
    Dim objDB As New CDBUtil
    Dim ProLevel As New BackOfficeClass.Configuration.CCategory
    ''' <summary>
    ''' Opened fresh on every request in Page_Load and closed in Page_Unload, so each handler
    ''' between those events can use it.
    ''' </summary>
    Dim objCnn As New MySqlConnection
    Dim DefaultIpAddress As String
    Dim DefaultDbName As String
    Dim StaffID As Integer
    Dim GetIp_DropDown As Integer
    Dim ClsFunc As New ClsFunction
    Dim ClsSql As New ClsInfo
    ''' <summary>
    ''' Fixed shop ID passed to the product search in Add_Products.
    ''' </summary>
    Public Const GlShopID As Integer = 1
    ''' <summary>
    ''' Overwritten in Page_Init from the session; Add_ProductDept converts it with CInt, so it must
    ''' hold a whole number.
    ''' </summary>
    Dim GlStaffID As String = "1"
    Dim StaffRoleID As String = "1"

    ''' <summary>
    ''' Each display array is paired by index with a value array, and the Add_ routines copy both
    ''' together into one dropdown item.
    ''' </summary>
    Dim ArrMonth() As String = {"January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"}
    Dim arrMonthValue() As Integer = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12}
    Dim ArrDay() As String = {" 1  ", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", _
                              "29", "30", "31"}
    Dim ArrDayValue() As Integer = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, _
                                    29, 30, 31}
    Dim ArrHour() As String = {"--Hour--", "00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", _
                               "16", "17", "18", "19", "20", "21", "22", "23"}
    ''' <summary>
    ''' The "--Hour--" placeholder and "00" both carry value 0, so an hour dropdown left on its
    ''' placeholder means hour 0.
    ''' </summary>
    Dim ArrHourValue() As Integer = {0, 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23}
    Dim ArrMinute() As String = {"--Minute--", ":00", ":15", ":30", ":45"}
    ''' <summary>
    ''' As with hours, the "--Minute--" placeholder and ":00" both map to 0 minutes.
    ''' </summary>
    Dim ArrMinuteValue() As Integer = {0, 0, 15, 30, 45}

    ''' <summary>
    ''' Page_Init runs before Page_Load, so the staff and role IDs are set before any query uses
    ''' them; each falls back to a fixed default when the session has no value.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If Session("StaffID") Is Nothing Then
            GlStaffID = 2
        Else
            GlStaffID = CStr(Session("StaffID"))
        End If

        If Session("StaffRole") Is Nothing Then
            StaffRoleID = "1"
        Else
            StaffRoleID = CStr(Session("StaffRole"))
        End If
    End Sub

    ''' <summary>
    ''' The connection is opened on every request, including postbacks, because the cascading
    ''' dropdown handlers and the report button query the database after this runs.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        objCnn = objDB.EstablishConnection()

        ' Dropdowns keep their items in view state across postbacks, so they are filled only on
        ' the first request, which keeps them from filling twice.
        If Not IsPostBack Then
            LblSession.Text = "1"
            Add_day()
            ' Index i holds day i+1, so subtracting one selects today; on the 15th, index 14 holds
            ' value 15.
            DdlDayByDay.SelectedIndex = Now.Day - 1
            Add_Month()
            DdlMonthByDay.SelectedIndex = Now.Month - 1
            Add_Year()
            ' Years are selected by value rather than index because Add_Year's list begins one
            ' year before the current one.
            DdlYearByDay.SelectedValue = Now.Year
            Add_Hour()
            DdlStartHour.SelectedIndex = 0
            DdlEndHour.SelectedIndex = 0
            Add_Minute()
            DdlStartMinute.SelectedIndex = 0
            DdlEndMinute.SelectedIndex = 0

            ' Fills the product-level list for the current staff role, then builds each dependent
            ' list in order: group depends on level, department on group, and products on
            ' department.
            Dim dtProductLevel As DataTable = ProLevel.GetProductLevelAccess(-999, CInt(StaffRoleID), objCnn)

            With ClsFunc
                .AddDataTableIntoCbo(dtProductLevel, DDlProLevel, "ProductLevelName", "ProductLevelID", -1, False)
                Add_ProductGroup()
                Add_ProductDept()
                Add_Products()
            End With
        End If
    End Sub

    Sub Add_day()
        For i As Integer = 0 To 30
            DdlDayByDay.Items.Add(ArrDay(i))
            DdlDayByDay.Items(i).Value = ArrDayValue(i)
        Next
    End Sub


    Sub Add_Month()
        For i As Integer = 0 To 11
            DdlMonthByDay.Items.Add(ArrMonth(i))
            DdlMonthByDay.Items(i).Value = arrMonthValue(i)
        Next
    End Sub

    Sub Add_Year()
        ' Adds four years, from the year before the current one through two years after; when the
        ' current year is N, the items are N-1, N, N+1 and N+2.
        For i As Integer = 0 To 3
            DdlYearByDay.Items.Add(Now.Year + i - 1)
            DdlYearByDay.Items(i).Value = Now.Year + i - 1
        Next
    End Sub

    Sub Add_Hour()
        ' Both start and end hour dropdowns get the same 25 items (placeholder plus 00 to 23), so
        ' one loop fills both with matching indices.
        For i As Integer = 0 To 24
            DdlStartHour.Items.Add(ArrHour(i))
            DdlStartHour.Items(i).Value = ArrHourValue(i)
            DdlEndHour.Items.Add(ArrHour(i))
            DdlEndHour.Items(i).Value = ArrHourValue(i)
        Next
    End Sub

    Sub Add_Minute()

        For i As Integer = 0 To 4
            DdlStartMinute.Items.Add(ArrMinute(i))
            DdlStartMinute.Items(i).Value = ArrMinuteValue(i)
            DdlEndMinute.Items.Add(ArrMinute(i))
            DdlEndMinute.Items(i).Value = ArrMinuteValue(i)
        Next
    End Sub

    Public Sub Add_ProductGroup()
        Try
            ' Clearing first means that when no level is selected, the group list stays empty, and
            ' Add_ProductDept then sees index -1 and leaves the department list empty too.
            DdlProductGroup.Items.Clear()
            If DDlProLevel.SelectedIndex > -1 Then
                Dim dtProductGroup As DataTable = ClsSql.SearchProductGroup(objDB, objCnn, DDlProLevel.SelectedValue)
                ClsFunc.AddDataTableIntoCbo(dtProductGroup, DdlProductGroup, "ProductGroupName", "ProductGroupID", -1, True)
            End If
        Catch ex As Exception
            ' A lookup failure is written straight into the response and the list is left empty;
            ' control then goes on to the next lookup.
            Response.Write(ex.Message)
        End Try
    End Sub

    Public Sub Add_ProductDept()
        Try
            DdlProductDept.Items.Clear()
            If DdlProductGroup.SelectedIndex > -1 Then
                ' Department lookup is filtered by both the staff ID and the selected group.
                Dim dtProductDept As DataTable = ClsSql.SearchProductDept(objDB, objCnn, CInt(GlStaffID), DdlProductGroup.SelectedValue)
                ClsFunc.AddDataTableIntoCbo(dtProductDept, DdlProductDept, "ProductDeptName", "ProductDeptID", 0, True)
            End If
        Catch ex As Exception
            Response.Write(ex.Message)
        End Try
    End Sub

    Public Sub Add_Products()
        DdlProducts.Items.Clear()
        If DdlProductDept.SelectedIndex > -1 Then
            ' Products are filtered by the fixed shop ID together with the selected group and
            ' department.
            Dim dtProducts As DataTable = ClsSql.SearchProduct(objDB, objCnn, GlShopID, DdlProductGroup.SelectedValue, DdlProductDept.SelectedValue)
            ClsFunc.AddDataTableIntoCbo(dtProducts, DdlProducts, "ProductName", "ProductID", 0, True)
        End If
    End Sub

    ''' <summary>
    ''' Pairs with the EstablishConnection call in Page_Load; the connection lives for a single
    ''' request.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Unload
        objCnn.Close()
    End Sub

    Protected Sub BtnShowData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnShowData.Click
        Dim ds As New DataSet
        Dim ChrTrans As New ClsChecker
        Dim SearchData As New DataTable
        Dim errDesc As String = ""
        Dim Table As DataTable
        Dim strTable As New StringBuilder

        LblErr.Text = "Test"
        Dim SearchDay As Date
        Dim SearchEndBetweenTime As Date
        Dim SearchStartBetweenTime As Date
        Try
            ' When the day option is unchecked, SearchDay keeps the default Date value, yet it is
            ' still passed to the report call.
            If RdoDay.Checked = True Then
                SearchDay = New Date(CInt(DdlYearByDay.SelectedValue), CInt(DdlMonthByDay.SelectedValue), CInt(DdlDayByDay.SelectedValue))
            End If
            If CbBetweenTime.Checked = True Then
                Dim SearchYearBetweenTime As Integer = CInt(DdlYearByDay.SelectedValue)
                Dim SearchMonthBetweenTime As Integer = CInt(DdlMonthByDay.SelectedValue)
                Dim SearchDayBetweenTime As Integer = CInt(DdlDayByDay.SelectedValue)
                Dim SearchSecond As Integer = 0
                ' Start and end times share the date chosen in the day dropdowns and differ only
                ' in hour and minute; with 08 and ":15" the start becomes 08:15:00 on that date.
                SearchStartBetweenTime = New Date(SearchYearBetweenTime, SearchMonthBetweenTime, SearchDayBetweenTime, CInt(DdlStartHour.SelectedValue), CInt(DdlStartMinute.SelectedValue), SearchSecond)
                SearchEndBetweenTime = New Date(SearchYearBetweenTime, SearchMonthBetweenTime, SearchDayBetweenTime, CInt(DdlEndHour.SelectedValue), CInt(DdlEndMinute.SelectedValue), SearchSecond)
            End If

            ' The header row is written before the query runs, so a failed or empty search still
            ' yields a table holding only headers.
            strTable.Append("<table class=""blue"">")
            strTable.Append("<tr>")
            strTable.Append("<th>ReceiptNumber</th>")
            strTable.Append("<th>TableID</th>")
            strTable.Append("<th>ProductCode</th>")
            strTable.Append("<th>ProductName</th>")
            strTable.Append("<th>All Qty</th>")
            strTable.Append("<th>No</th>")
            strTable.Append("<th>Qty</th>")
            strTable.Append("<th>StartTime</th>")
            strTable.Append("<th>FinishTime</th>")
            strTable.Append("<th>ProcessTime</th>")
            strTable.Append("</tr>")

            ' The report routine fills SearchData on success; on failure it returns False and its
            ' message is shown in place of the earlier placeholder text.
            If POSOrderProcessReport.OrderProcessReport.DisplayListOfOrderProcessByTransactionReport(objDB, objCnn, LblSession.Text, DDlProLevel.SelectedValue, SearchDay, CbBetweenTime.Checked, SearchStartBetweenTime, SearchEndBetweenTime, DdlProductGroup.SelectedValue, DdlProductDept.SelectedValue, DdlProducts.SelectedValue, SearchData, errDesc) = False Then
                LblErr.Text = errDesc

            Else
                Try
                    ' Prepare_header_checkerByProducts turns the raw search result into a DataSet
                    ' whose "Show" table supplies the rows below and whose "Report" table is saved
                    ' in the session.
                    If ChrTrans.Prepare_header_checkerByProducts(errDesc, ds, SearchData) = True Then
                        If ds.Tables("Show").Rows.Count > 0 Then
                            Table = ds.Tables("Show")
                            For i As Integer = 0 To Table.Rows.Count - 1
                                strTable.Append("<tr>")
                                ' ReceiptNumber, ProductCode and ProductName pass through
                                ' HtmlEncode; the remaining columns are concatenated as they are.
                                strTable.Append("<td>&nbsp;" & HttpUtility.HtmlEncode(Table.Rows(i)("ReceiptNumber")) & "</td>")
                                strTable.Append("<td style=""text-align:center;"">&nbsp;" & Table.Rows(i)("TableID") & "</td>")
                                strTable.Append("<td>&nbsp;" & HttpUtility.HtmlEncode(Table.Rows(i)("ProductCode")) & "</td>")
                                strTable.Append("<td>&nbsp;" & HttpUtility.HtmlEncode(Table.Rows(i)("ProductName")) & "</td>")
                                strTable.Append("<td style=""text-align:center;"">" & Table.Rows(i)("All Qty") & "</td>")
                                strTable.Append("<td style=""text-align:center;"">" & Table.Rows(i)("No") & "</td>")
                                strTable.Append("<td style=""text-align:center;"">" & Table.Rows(i)("Qty") & "</td>")
                                strTable.Append("<td style=""text-align:center;"">" & Table.Rows(i)("StartTime") & "</td>")
                                strTable.Append("<td style=""text-align:center;"">" & Table.Rows(i)("FinishTime") & "</td>")
                                strTable.Append("<td style=""text-align:center;"">" & Table.Rows(i)("ProcessTime") & "</td>")
                                strTable.Append("</tr>")
                            Next
                            ' Both tables are kept in the session so later requests can use them;
                            ' when there are no rows, both keys are set to Nothing so older
                            ' results are not reused.
                            Session("GlShow2") = ds.Tables("Show")
                            Session("GlReport2") = ds.Tables("Report")
                            Print.Visible = True
                        Else
                            Session("GlShow2") = Nothing
                            Session("GlReport2") = Nothing
                            Print.Visible = True
                        End If
                    End If
                Catch ex As Exception
                    LblErr.Text = ex.Message
                End Try
            End If

            strTable.Append("</table>")
            If strTable.ToString <> "" Then
                lbResultdata.Text = strTable.ToString()
                ' The finished HTML is saved so the Excel export, a separate postback, can send
                ' the same table without running the query again.
                Session("ResultText2") = strTable.ToString()
            End If
        Catch ex As Exception
            LblErr.Text = ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' Changing the level rebuilds every dependent list in order, because each lookup reads the
    ''' selection the previous one just made.
    ''' </summary>
    Protected Sub DDlProLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Add_ProductGroup()
        Add_ProductDept()
        Add_Products()
    End Sub

    Protected Sub DdlProductGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Add_ProductDept()
        Add_Products()
    End Sub

    Protected Sub DdlProductDept_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Add_Products()
    End Sub


    Protected Sub btnExportToExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExportToExcel.Click
        Dim ResultText As String = ""
        ' With no earlier search in this session, the export body is empty.
        If Not Session("ResultText2") Is Nothing Then
            ResultText = Session("ResultText2")
        End If

        Response.Clear()
        Response.Buffer = True
        Response.ContentType = "application/vnd.ms-excel"
        ' The attachment name carries a timestamp down to the second, for example reportchecker_
        ' followed by year, month, day, hour, minute and second.
        Response.AppendHeader("Content-Disposition", "attachment; filename=reportchecker_" & Format(Now, "yyyyMMddHHmmss") & ".xls")
        Response.Charset = ""
        Response.Write(ResultText)
        ' Response.End ends the request here, so the saved HTML makes up the whole response body.
        Response.End()
    End Sub

End Class
