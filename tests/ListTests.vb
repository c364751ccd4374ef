Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' Runs against the page that `bash run.sh test` serves on a fresh database seeded with tests/seed.sql.
Public Class ListTests
    ''' <summary>
    ''' If SODETAIL_URL is unset, PageUrl returns only the query. HttpClient then throws on the
    ''' relative address, because Client has no BaseAddress.
    ''' </summary>
    Public Shared ReadOnly Url As String = Environment.GetEnvironmentVariable("SODETAIL_URL")
    Public Shared ReadOnly Client As New HttpClient

    ' The page's address for a product (omitted when Nothing) on a dd-mm-yyyy date.
    Public Shared Function PageUrl(ByVal product As String, ByVal useDate As String) As String
        ' PageUrl("P01", "05-01-2026") gives Url &
        ' "?SOMID=SO001&TSOBPOSName=Room&TSOBUseDate=05-01-2026&IndexRow=2&TSOBTPOSCode=P01".
        Dim query = "?SOMID=SO001&TSOBPOSName=Room&TSOBUseDate=" & useDate & "&IndexRow=2"
        If product IsNot Nothing Then query &= "&TSOBTPOSCode=" & product
        Return Url & query
    End Function

    Public Shared Function GetPage(ByVal product As String, ByVal useDate As String) As String
        Dim response = Client.GetAsync(PageUrl(product, useDate)).Result
        Dim html = response.Content.ReadAsStringAsync().Result
        Assert.True(response.IsSuccessStatusCode, html)
        Return html
    End Function

    ' The row of GV that lists the order soNo.
    Public Shared Function Row(ByVal html As String, ByVal soNo As String) As String
        ' Each piece after a split on "<tr" starts one row. Matching ">" & soNo & "<" needs the
        ' whole element text, so SO00 does not match SO001. Single fails the test when no row or
        ' more than one row matches.
        Return Regex.Split(html, "<tr").Single(Function(r) r.Contains("lblNo") AndAlso r.Contains(">" & soNo & "<"))
    End Function

    ' The text of a row's label, such as lblConfirm.
    Public Shared Function Label(ByVal row As String, ByVal name As String) As String
        ' Any id that starts with GV_ and contains name counts, and the first one wins. When
        ' nothing matches, the result is an empty string rather than an error.
        Return Regex.Match(row, "id=""GV_\w*" & name & "\w*""[^>]*>([^<]*)<").Groups(1).Value
    End Function

    <Fact>
    Public Sub ListsTheLinesOfOneProductOnOneDate()
        Dim html = GetPage("P01", "05-01-2026")
        ' Each listed row carries an id containing _lblNo_, so this counts the rows for P01 on 5
        ' January 2026.
        Assert.Equal(2, Regex.Matches(html, "_lblNo_").Count)
        Assert.DoesNotContain(">SO003<", html)
        Assert.DoesNotContain(">SO004<", html)
        Assert.Contains("<a id=""lSaleNo"" href=""SaleOrder.aspx?SONO=SO001"">SO001</a>", html)
        ' "SO<1>" is sent URL-encoded as SOMID and must come back HTML-encoded in the link text.
        Assert.Contains(">SO&lt;1&gt;</a>", Client.GetStringAsync(Url & "?SOMID=SO%3C1%3E&TSOBUseDate=05-01-2026").Result)

        Dim open = Row(html, "SO001")
        ' Money labels show thousands separators and two decimals, while lblAmount shows a plain
        ' integer.
        Assert.Equal("1,000.50", Label(open, "lblPrice"))
        Assert.Equal("AR01", Label(open, "lblARCode"))
        Assert.Equal("Somchai Co", Label(open, "lblARName"))
        Assert.Equal("Yes", Label(open, "lblInvoice"))
        Assert.Equal("No", Label(open, "lblCancel"))
        Assert.Equal("1,234.50", Label(open, "lblGrandTotal"))
        Assert.Equal("3", Label(open, "lblAmount"))
        Assert.DoesNotContain("Red", open)

        Dim cancelled = Row(html, "SO002")
        Assert.Equal("Yes", Label(cancelled, "lblCancel"))
        Assert.Equal("Yes", Label(cancelled, "lblConfirm"))
        Assert.Equal("0", Label(cancelled, "lblAmount"))
        Assert.Matches("lblNo\w*""[^>]*color:Red", cancelled)
    End Sub

    <Fact>
    Public Sub WithoutAProductListsNoRows()
        Dim html = GetPage(Nothing, "05-01-2026")
        ' Without TSOBTPOSCode the listing has no rows at all.
        Assert.DoesNotContain("_lblNo_", html)
    End Sub

    <Fact>
    Public Sub EachLoadGivesItsConnectionBack()
        ' run.sh test lets the database take 20 connections at most.
        For i = 1 To 25
            ' Each of the 25 loads must succeed. If a load kept its connection, the limit would be
            ' reached before the loop ends and a later GetPage would fail its status assertion.
            GetPage(Nothing, "05-01-2026")
        Next
    End Sub
End Class
