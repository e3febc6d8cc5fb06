Imports System.Web.UI.WebControls
Imports MySql.Data.MySqlClient
Imports POSMySQL
Imports POSMySQL.POSControl
Imports POSOrderProcessReport
Imports POSReportClass
Imports Xunit

Public Class RuleTests
    Implements IClassFixture(Of TestRows)

    Private ReadOnly objDB As New CDBUtil

    Private Function Report(ByVal conn As MySqlConnection, ByVal ProductLevelID As Integer, ByVal ProductGroupID As Integer, ByVal ProductDeptID As Integer, ByVal ProductID As Integer, _
                            Optional ByVal BetweenTime As Boolean = False, Optional ByVal StartHour As Integer = 0, Optional ByVal EndHour As Integer = 0) As DataTable
        Dim result As DataTable = Nothing
        Dim errDesc As String = ""
        ' errDesc is the assertion message, so a query error shows in the test output.
        Assert.True(OrderProcessReport.DisplayListOfOrderProcessByTransactionReport(objDB, conn, "1", ProductLevelID, Date.Today, BetweenTime, _
            Date.Today.AddHours(StartHour), Date.Today.AddHours(EndHour), ProductGroupID, ProductDeptID, ProductID, result, errDesc), errDesc)
        Return result
    End Function

    Private Function Steps(ByVal dt As DataTable) As String
        ' Each row becomes receipt/code/step, joined by spaces in the report's order of receipt,
        ' order line and step.
        Return String.Join(" ", dt.Rows.Cast(Of DataRow).Select(Function(r) r("ReceiptNumber") & "/" & r("ProductCode") & "/" & r("ProcessNo")))
    End Function

    <Fact>
    Public Sub Report_KeepsTodaysStepsOfTheChosenLevelGroupDeptProductAndWindow()
        Using conn = objDB.EstablishConnection()
            ' Level 901 covers groups 901 and 902, so P-901's two steps and P-902's step of T-901
            ' remain; T-900's step started yesterday and is dropped.
            Assert.Equal("T-901/P-901/1 T-901/P-901/2 T-901/P-902/1", Steps(Report(conn, 901, -1, 0, 0)))
            ' Only P-904 sits under level 902, through group 903 and dept 903.
            Assert.Equal("T-901/P-904/1", Steps(Report(conn, 902, -1, 0, 0)))
            Assert.Equal("T-901/P-902/1", Steps(Report(conn, 901, 902, 0, 0)))
            ' Dept 901 holds only P-901.
            Assert.Equal("T-901/P-901/1 T-901/P-901/2", Steps(Report(conn, 901, -1, 901, 0)))
            Assert.Equal("T-901/P-902/1", Steps(Report(conn, 901, -1, 0, 902)))
            ' The 9 to 12 window keeps the 10:00 and 11:00 starts and drops the 14:00 one.
            Assert.Equal("T-901/P-901/1 T-901/P-902/1", Steps(Report(conn, 901, -1, 0, 0, True, 9, 12)))
        End Using
    End Sub

    <Fact>
    Public Sub Report_GivesTheErrorWhenTheQueryFails()
        Dim result As DataTable = Nothing
        Dim errDesc As String = ""
        ' The connection is never opened and points at port 1, so Fill fails to connect and the
        ' method returns False with a message.
        Dim conn As New MySqlConnection("server=127.0.0.1;port=1;database=pos;uid=pos;pwd=pos")
        Assert.False(OrderProcessReport.DisplayListOfOrderProcessByTransactionReport(objDB, conn, "1", 901, Date.Today, False, Date.Today, Date.Today, -1, 0, 0, result, errDesc))
        Assert.NotEqual("", errDesc)
    End Sub

    <Fact>
    Public Sub Checker_GivesProcessTimeAndLeavesAnUnfinishedStepEmpty()
        Dim ds As New DataSet
        Dim errDesc As String = ""
        Using conn = objDB.EstablishConnection()
            Assert.True(New ClsChecker().Prepare_header_checkerByProducts(errDesc, ds, Report(conn, 901, -1, 901, 0)), errDesc)
        End Using
        Dim Show As DataTable = ds.Tables("Show")
        ' Row 0 is T-901 at table 5, a line quantity of 2, and step 1 of quantity 1; its span from
        ' 10:00:00 to 10:05:30 prints as 00:05:30.
        Assert.Equal({"T-901", "5", "P-901", "Product A", "2", "1", "1", "10:00:00", "10:05:30", "00:05:30"}, Show.Rows(0).ItemArray.Select(Function(v) CStr(v)))
        ' Step 2 started at 14:00 and has no finish, so the finish and process time are empty.
        Assert.Equal({"14:00:00", "", ""}, Show.Rows(1).ItemArray.Skip(7).Select(Function(v) CStr(v)))
    End Sub

    <Fact>
    Public Sub AddDataTableIntoCbo_PutsAllFirstOnlyWhenAsked()
        Dim dt As New DataTable
        dt.Columns.Add("Name")
        dt.Columns.Add("ID")
        dt.Rows.Add("Group A", "901")
        Dim ClsFunc As New ClsFunction
        Dim ddl As New DropDownList
        ClsFunc.AddDataTableIntoCbo(dt, ddl, "Name", "ID", -1, True)
        ' All comes first with its value -1, then the table's row.
        Assert.Equal({"All=-1", "Group A=901"}, ddl.Items.Cast(Of ListItem).Select(Function(i) i.Text & "=" & i.Value))
        ddl = New DropDownList
        ClsFunc.AddDataTableIntoCbo(dt, ddl, "Name", "ID", 0, False)
        Assert.Equal({"Group A=901"}, ddl.Items.Cast(Of ListItem).Select(Function(i) i.Text & "=" & i.Value))
    End Sub

    <Fact>
    Public Sub GetProductLevelAccess_GivesOnlyTheLevelsOfTheRole()
        Dim Category As New BackOfficeClass.Configuration.CCategory
        Using conn = objDB.EstablishConnection()
            ' -999 lists every level role 1 may reach: 901 but not 902.
            Dim levels = Category.GetProductLevelAccess(-999, 1, conn).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ProductLevelID")))
            Assert.Contains(901, levels)
            Assert.DoesNotContain(902, levels)
            ' Level 902 belongs to role 2 alone, so role 1 gets no rows and role 2 gets its name.
            Assert.Equal(0, Category.GetProductLevelAccess(902, 1, conn).Rows.Count)
            Assert.Equal("Hidden level", Category.GetProductLevelAccess(902, 2, conn).Rows(0)("ProductLevelName"))
        End Using
    End Sub
End Class
