Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' The page in the running site (start.sh), used as a browser uses it.
Public Class PageTests
    Implements IClassFixture(Of TestRows)

    Private Const Url As String = "http://127.0.0.1:8080/Checker_Products.aspx"
    ''' <summary>
    ''' xUnit makes a new PageTests for each test, so each test has its own client and page state.
    ''' </summary>
    Private ReadOnly Client As New HttpClient
    ''' <summary>
    ''' Holds the last page received; PostBack and Options both read it, so Open must run first in
    ''' each test.
    ''' </summary>
    Private Html As String

    Private Sub Open()
        Html = Client.GetStringAsync(Url).Result
    End Sub

    ' Posts the form back as a browser does: hidden fields, checked boxes and selected options, with the changes given.
    Private Function PostBack(ByVal ParamArray changes() As String) As HttpResponseMessage
        Dim form As New Dictionary(Of String, String)
        ' Hidden inputs carry the ASP.NET view state and event validation; a checked box with no
        ' value attribute posts "on", as a browser sends it.
        For Each input As Match In Regex.Matches(Html, "<input[^>]*>")
            If input.Value.Contains("type=""hidden""") OrElse input.Value.Contains("checked=""checked""") Then
                Dim value = Regex.Match(input.Value, "value=""([^""]*)""")
                form(Regex.Match(input.Value, "name=""([^""]*)""").Groups(1).Value) = If(value.Success, value.Groups(1).Value, "on")
            End If
        Next
        ' The pattern only finds select tags whose name attribute comes first.
        For Each sel As Match In Regex.Matches(Html, "<select name=""(\w+)""")
            Dim list = Options(sel.Groups(1).Value)
            Dim chosen = Regex.Match(list, "<option selected=""selected"" value=""([^""]*)""")
            ' With no selected option a browser posts the first one, so this falls back to it; an
            ' empty list posts nothing.
            If Not chosen.Success Then chosen = Regex.Match(list, "<option value=""([^""]*)""")
            If chosen.Success Then form(sel.Groups(1).Value) = chosen.Groups(1).Value
        Next
        ' changes are name/value pairs read two at a time that overwrite what the page held; an
        ' odd count throws on the missing value.
        For i As Integer = 0 To changes.Length - 1 Step 2
            form(changes(i)) = changes(i + 1)
        Next
        ' The reply replaces Html, so the next PostBack builds on the new page.
        Dim response = Client.PostAsync(Url, New FormUrlEncodedContent(form)).Result
        Html = response.Content.ReadAsStringAsync().Result
        Return response
    End Function

    Private Function Options(ByVal name As String) As String
        ' The lazy .*? stops at the first closing tag and Singleline lets it span lines; a list
        ' that is not found gives an empty string, so any Contains check on it fails.
        Return Regex.Match(Html, "<select name=""" & name & """.*?</select>", RegexOptions.Singleline).Value
    End Function

    <Fact>
    Public Sub Open_SetsTodayAndFillsTheListsOfTheStaffRole()
        Open()
        ' Option values are unpadded numbers, e.g. day 7 is "7", as Now.Day gives it.
        Assert.Contains("<option selected=""selected"" value=""" & Now.Day & """>", Options("DdlDayByDay"))
        Assert.Contains("<option selected=""selected"" value=""" & Now.Month & """>", Options("DdlMonthByDay"))
        Assert.Contains("<option selected=""selected"" value=""" & Now.Year & """>", Options("DdlYearByDay"))
        Assert.Contains(">--Hour--<", Options("DdlStartHour"))
        Assert.Contains(">:45<", Options("DdlEndMinute"))
        ' The test rows open level 901 to role 1 and level 902 only to role 2; the page lists the
        ' first and not the second.
        Assert.Contains("value=""901"">Test level<", Options("DDlProLevel"))
        Assert.DoesNotContain("Hidden level", Options("DDlProLevel"))
        ' Each narrower list starts with All, valued -1 for groups and 0 for depts and products,
        ' the values the queries treat as any.
        Assert.Contains("value=""-1"">All<", Options("DdlProductGroup"))
        Assert.Contains("value=""0"">All<", Options("DdlProductDept"))
        Assert.Contains("value=""0"">All<", Options("DdlProducts"))
    End Sub

    <Fact>
    Public Sub Narrow_ReloadsTheListsBelowTheChosenOne()
        Open()
        ' Setting __EVENTTARGET to a list's name acts as that list's automatic postback after a
        ' change.
        PostBack("__EVENTTARGET", "DDlProLevel", "DDlProLevel", "901")
        Assert.Contains(">Group A<", Options("DdlProductGroup"))
        Assert.Contains(">Group B<", Options("DdlProductGroup"))
        Assert.DoesNotContain("Hidden group", Options("DdlProductGroup"))
        ' Dept 902 holds P-902 and P-903, but P-903 is in shop 2, so only Product B remains, its
        ' name sent back HTML-encoded.
        PostBack("__EVENTTARGET", "DdlProductDept", "DdlProductDept", "902")
        Assert.Contains(">Product B &lt;1L&gt; &amp; ice<", Options("DdlProducts"))
        Assert.DoesNotContain("Product A", Options("DdlProducts"))
        Assert.DoesNotContain("Other shop product", Options("DdlProducts"))
        ' Choosing group 901 narrows depts to Dept A and products to Product A.
        PostBack("__EVENTTARGET", "DdlProductGroup", "DdlProductGroup", "901")
        Assert.Contains(">Dept A<", Options("DdlProductDept"))
        Assert.DoesNotContain("Dept B", Options("DdlProductDept"))
        Assert.Contains(">Product A<", Options("DdlProducts"))
        Assert.DoesNotContain("Product B", Options("DdlProducts"))
    End Sub

    Private Sub ShowTestLevel(ByVal ParamArray changes() As String)
        Open()
        PostBack("__EVENTTARGET", "DDlProLevel", "DDlProLevel", "901")
        ' BtnShowData with its caption posts as a click of that button, and extra pairs such as
        ' the time window follow it.
        PostBack({"BtnShowData", "Show"}.Concat(changes).ToArray())
    End Sub

    <Fact>
    Public Sub Show_ListsTodaysStepsAndOnlyThoseInTheWindowWhenTicked()
        ShowTestLevel()
        ' Step 1 of P-901 ran from 10:00:00 to 10:05:30, so its cells show that finish and
        ' 00:05:30.
        Assert.Contains("<td style=""text-align:center;"">10:05:30</td><td style=""text-align:center;"">00:05:30</td>", Html)
        Assert.Contains(">14:00:00<", Html)
        Assert.Contains(">11:01:00<", Html)
        Assert.Contains("<td>&nbsp;Product B &lt;1L&gt; &amp; ice</td>", Html)
        Assert.Contains("id=""btnExportToExcel""", Html)
        ' Hours 9 to 12 keep the 10:00 and 11:00 starts and drop the unfinished 14:00 step.
        ShowTestLevel("CbBetweenTime", "on", "DdlStartHour", "9", "DdlEndHour", "12")
        Assert.Contains(">10:05:30<", Html)
        Assert.Contains(">11:01:00<", Html)
        Assert.DoesNotContain(">14:00:00<", Html)
    End Sub

    <Fact>
    Public Sub Export_DownloadsTheShownTableAsXls()
        ShowTestLevel()
        ' After the export, Html holds the file body, not the page.
        Dim response = PostBack("__EVENTTARGET", "btnExportToExcel")
        Assert.Equal("application/vnd.ms-excel", response.Content.Headers.ContentType.MediaType)
        Assert.Matches("attachment; filename=reportchecker_\d{14}\.xls", String.Join(";", response.Content.Headers.GetValues("Content-Disposition")))
        Assert.StartsWith("<table class=""blue"">", Html)
        Assert.Contains(">00:05:30<", Html)
        Assert.Contains("<td>&nbsp;Product B &lt;1L&gt; &amp; ice</td>", Html)
    End Sub
End Class
