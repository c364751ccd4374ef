Imports System.Globalization
Imports System.IO
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports Xunit

''' <summary>
''' Checks the page's row buttons in two ways. Two tests post back directly over HTTP and reuse the
''' hidden ASP.NET fields taken from a GET of the same query. The third drives a headless Chromium
''' and checks the detail panel that a row click fills in. Each test works on its own product and
''' date, so it reads a listing of its own from the seeded data.
''' </summary>
Public Class ActionTests
    ' A postback of a button with HDSoNo set to soNo, with the view state of a GET of the same query.
    Private Shared Function PostBack(ByVal product As String, ByVal useDate As String, ByVal button As String, ByVal soNo As String) As HttpResponseMessage
        ' The same query is fetched first so that the postback carries the hidden __ state fields
        ' that this page rendered.
        Dim html = ListTests.GetPage(product, useDate)
        ' HDSoNo names the order the button acts on, as the row click does in the browser. The
        ' button's name with any value tells the page which button was pressed.
        Dim form As New Dictionary(Of String, String) From {{"HDSoNo", soNo}, {button, "x"}}
        ' Only hidden fields whose attributes come in the order name, id, value are copied. A
        ' field whose name repeats overwrites the earlier value.
        For Each hidden As Match In Regex.Matches(html, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            form(hidden.Groups(1).Value) = hidden.Groups(2).Value
        Next
        Dim response = ListTests.Client.PostAsync(ListTests.PageUrl(product, useDate), New FormUrlEncodedContent(form)).Result
        ' The response body is the failure message, so a server error page shows up in the test
        ' output.
        Assert.True(response.IsSuccessStatusCode, response.Content.ReadAsStringAsync().Result)
        Return response
    End Function

    <Theory>
    <InlineData("Button2", "lblConfirm")>
    <InlineData("Button7", "lblApprove")>
    Public Sub ConfirmAndApproveSetTheStatusOfThePickedOrderOnly(ByVal button As String, ByVal status As String)
        ' SO005 and SO006 must both be listed for P03 on 1 February 2026, or Row throws. So the
        ' check on SO006 proves that only the order in HDSoNo changed.
        Dim html = PostBack("P03", "01-02-2026", button, "SO005").Content.ReadAsStringAsync().Result
        Assert.Equal("Yes", ListTests.Label(ListTests.Row(html, "SO005"), status))
        Assert.Equal("No", ListTests.Label(ListTests.Row(html, "SO006"), status))
    End Sub

    <Fact>
    Public Sub CancelTurnsTheOrderRedAndSetsItsCookies()
        Dim response = PostBack("P04", "01-03-2026", "Button6", "SO007")
        Dim row = ListTests.Row(response.Content.ReadAsStringAsync().Result, "SO007")
        Assert.Equal("Yes", ListTests.Label(row, "lblCancel"))
        Assert.Equal("0", ListTests.Label(row, "lblAmount"))
        Assert.Matches("lblNo\w*""[^>]*color:Red", row)

        ' Each Set-Cookie header is cut at its first ";" to drop its attributes. It is then split
        ' once at "=", so a value that contains "=" stays whole. ToDictionary throws if one name
        ' is set twice.
        Dim cookies = response.Headers.GetValues("Set-Cookie").Select(Function(c) c.Split(";"c)(0).Split("="c, 2)).ToDictionary(Function(c) c(0), Function(c) c(1))
        ' The VB date literals are month/day/year, so the expected MulDate pair is 1 and 2 March
        ' 2026: the use date and the day after.
        Dim dates = cookies("MulDate").Split(","c).Select(Function(d) Date.Parse(d, CultureInfo.InvariantCulture))
        Assert.Equal({#3/1/2026#, #3/2/2026#}, dates)
        Assert.Equal("1", cookies("iCancel"))
        Assert.Equal("2", cookies("iRow"))
    End Sub

    <Fact>
    Public Sub ClickingARowFillsThePanelAndConfirmShowsYes()
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        ' A new temporary profile directory keeps each run from picking up browser state left by
        ' an earlier one.
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-background-networking",
                             "--disable-component-update", "--disable-sync", "--no-first-run",
                             "--user-data-dir=" & Directory.CreateTempSubdirectory().FullName)
        Using driver As New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
            driver.Navigate().GoToUrl(ListTests.PageUrl("P06", "01-04-2026"))
            Assert.False(driver.FindElement(By.Id("ttDetail")).Displayed)
            driver.FindElement(By.XPath("//tr[.//span[text()='SO008']]")).Click()
            Assert.True(driver.FindElement(By.Id("ttDetail")).Displayed)
            Assert.Equal("SO008", driver.FindElement(By.Id("HDSoNo")).GetAttribute("value"))
            Assert.Equal("80.00", driver.FindElement(By.Id("tPrice")).GetAttribute("value"))
            Assert.Equal("8 River Rd", driver.FindElement(By.Id("tAddress")).GetAttribute("value"))
            Assert.Equal("0811111111", driver.FindElement(By.Id("tPhone")).GetAttribute("value"))
            Assert.Equal("Yes", driver.FindElement(By.Id("lDelivery")).Text)

            ' Button2 is the same confirm button that the HTTP theory posts. The label is looked
            ' up again after the click instead of reusing an earlier element.
            driver.FindElement(By.Id("Button2")).Click()
            Dim confirm = driver.FindElement(By.XPath("//tr[.//span[text()='SO008']]//span[contains(@id,'_lblConfirm')]"))
            Assert.Equal("Yes", confirm.Text)
        End Using
    End Sub
End Class
