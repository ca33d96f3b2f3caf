Imports System.Net
Imports Xunit

'Requests the page that start.sh serves and reads its HTML.
Public Class PageTests
    Private Shared Function Open(ByVal query As String) As String
        ' Expects the server on local port 8080. The shop and staff are fixed at 1, and each test
        ' adds its own action, document and language.
        Return New WebClient().DownloadString("http://127.0.0.1:8080/MaterialInSockForTransfer.aspx?DocumentShopID=1&StaffID=1&" & query)
    End Function

    Private Shared Sub AssertOnlyFlourShort(ByVal html As String, ByVal transferText As String)
        ' The match depends on the page's exact cell spacing, and the current stock is always
        ' expected as 1,000.00 kg.
        Assert.Contains(">M001</td> <td style=""text-align:left;"">Flour</td> <td style=""text-align:left;"">" & transferText & "</td> <td style=""text-align:left;"">1,000.00 kg<", html)
        Assert.Contains("Found 1  record(s)", html)
        ' M002 must be absent, which means its stock covered its total.
        Assert.DoesNotContain("M002", html)
    End Sub

    Private Shared Sub AssertEnglishHeaders(ByVal html As String)
        For Each header As String In {"Material Code", "Material Name", "Amount to Transfer", "Current Stock"}
            Assert.Contains(header, html)
        Next
    End Sub

    <Fact>
    Public Sub TransferDocumentListsMaterialShortOnlyInTotal()
        Dim html As String = Open("Action=1&DocumentID=1&LangID=1")
        ' The transfer document's Flour total of 1,050.50 exceeds the stock of 1,000.00.
        AssertOnlyFlourShort(html, "1,050.50 kg")
        AssertEnglishHeaders(html)
        Assert.Contains("The stock of these materials is not enough for this document.", html)
    End Sub

    <Fact>
    Public Sub DocumentWithoutLinesListsNothing()
        Dim html As String = Open("Action=1&DocumentID=99&LangID=1")
        ' With no lines there are no table rows and no record count.
        Assert.DoesNotContain("<tr class=", html)
        Assert.DoesNotContain("Found", html)
    End Sub

    <Fact>
    Public Sub BatchAddsUpReceivingShops()
        ' In the batch, Flour amounts are summed across receiving shops to 1,100.00.
        AssertOnlyFlourShort(Open("Action=2&DocumentID=1&LangID=1"), "1,100.00 kg")
    End Sub

    <Fact>
    Public Sub LanguageDefaultsToEnglish()
        ' With LangID omitted the headers still come out in English.
        AssertEnglishHeaders(Open("Action=1&DocumentID=1"))
    End Sub
End Class
