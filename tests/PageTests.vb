' Tests of the three pages over HTTP, on the site that `./run.sh test` serves at
' 127.0.0.1:8080 with the rows of tests/data.sql.
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

Public Class PageTests
    Private Shared ReadOnly Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}

    Private Shared Function Fetch(url As String) As HttpResponseMessage
        Return Client.GetAsync(url).Result
    End Function

    Private Shared Function Page(url As String) As String
        Return Fetch(url).Content.ReadAsStringAsync().Result
    End Function

    ' Posts the form of html back to FrmSearchPayName.aspx, with its view state and the fields given
    ' as name, value pairs.
    Private Shared Function PostBack(html As String, ParamArray fields As String()) As String
        Dim form As New Dictionary(Of String, String)
        For Each name In {"__VIEWSTATE", "__EVENTVALIDATION"}
            form(name) = Regex.Match(html, "id=""" & name & """ value=""([^""]*)""").Groups(1).Value
        Next
        For i = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return Client.PostAsync("FrmSearchPayName.aspx", New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result
    End Function

    ' The payee names in the grid's rows.
    Private Shared Function Payees(html As String) As List(Of String)
        Return Regex.Matches(html, "<tr>\s*<td>([^<]*)</td>").Select(Function(m) m.Groups(1).Value).Where(Function(name) name <> "acnPayName").ToList()
    End Function

    <Fact>
    Public Sub ActDataProxyRedirectsToTheMenuOfTheDocument()
        Dim response = Fetch("FrmActDataProxy.aspx?acmWordNum=W1")
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.EndsWith("m/Req.aspx?menuid=1&acmYear=0&acmWordNum=W1&acmNo=0&acmNo1=0&acpPayYear=0&acpPayNo=0&acpPayNo1=0", response.Headers.Location.OriginalString)
    End Sub

    <Theory>
    <InlineData("W1&acppayno1=3&acppayno=5", "m/Adv.aspx?menuid=4&")>
    <InlineData("W3&acmno1=2&acppayno=5", "m/Pay.aspx?menuid=3&")>
    <InlineData("W3&acmno1=2", "m/ReReq.aspx?menuid=2&")>
    <InlineData("T2", "m/BigReq.aspx?menuid=5&")>
    <InlineData("S4&acppayno=5", "m/OtherPay.aspx?menuid=6&")>
    <InlineData("W1&mod=2", "m/Acc.aspx?menuid=7&")>
    <InlineData("W1&mod=3", "m/Sec.aspx?menuid=8&")>
    <InlineData("W1&mod=5", "m/Unit.aspx?menuid=9&")>
    Public Sub ActDataProxyPicksTheMenuByNumberKindAndMod(query As String, target As String)
        Assert.Contains(target, Fetch("FrmActDataProxy.aspx?acmWordNum=" & query).Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub ActDataProxySaysWhyItCannotRedirect()
        Assert.Equal("", Page("FrmActDataProxy.aspx"))
        Assert.Contains("無法找到該筆資料，已被過濾掉。", Page("FrmActDataProxy.aspx?acmWordNum=W9"))
        Assert.Contains("找不到單元可顯示該筆資料。", Page("FrmActDataProxy.aspx?acmWordNum=T2&acppayno1=3"))
        Assert.Contains("找不到單元可顯示該筆資料。", Page("FrmActDataProxy.aspx?acmWordNum=S4"))
    End Sub

    <Fact>
    Public Sub PassDataShowsTheRejectionMemo()
        Assert.Matches("id=""TBPassMemo"">\s*Missing invoice</textarea>", Page("FrmPassData.aspx?acmYear=1&acmNo=1"))
    End Sub

    <Fact>
    Public Sub PassDataLeavesTheMemoEmptyWithoutRejection()
        Assert.Matches("id=""TBPassMemo"">\s*</textarea>", Page("FrmPassData.aspx?acmYear=1&acmNo=2"))
    End Sub

    <Fact>
    Public Sub SearchPayNameListsThePayeesOfANamePrefix()
        Assert.Equal({"Lin A", "Lin B"}, Payees(PostBack(Page("FrmSearchPayName.aspx"), "TBacnPayName", "Li", "BtnShow", "查詢")))
        Assert.Single(Payees(PostBack(Page("FrmSearchPayName.aspx"), "TBacnPayName", "O'N", "TBacnBank", "D&E", "BtnShow", "查詢")))
    End Sub

    <Fact>
    Public Sub SearchPayNameFiltersByBankNumberAndPages()
        Dim blank = Page("FrmSearchPayName.aspx")
        Assert.Equal({"Lee"}, Payees(PostBack(blank, "TBacnBankNo", "700", "BtnShow", "查詢")))
        Dim first = PostBack(blank, "TBacnPayName", "P", "BtnShow", "查詢")
        Dim nextPage = Regex.Match(first, "__doPostBack\(&#39;([^&]+)&#39;").Groups(1).Value
        Dim second = PostBack(first, "TBacnPayName", "P", "__EVENTTARGET", nextPage, "__EVENTARGUMENT", "")
        Assert.Equal(10, Payees(first).Count)
        Assert.Equal(2, Payees(second).Except(Payees(first)).Count())
        Assert.Equal({"Lee"}, Payees(PostBack(second, "TBacnPayName", "", "TBacnBankNo", "700", "BtnShow", "查詢")))
    End Sub
End Class
