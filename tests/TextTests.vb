''' <summary>
''' Checks text extraction between markers and the changing of URL query parameters.
''' </summary>
Public Class TextTests
    <Fact>
    Public Sub ReadStringTakesTheFirstTextBetweenMarkersOrNothing()
        Assert.Equal("b", ContentAnalyse.ReadString("<i>b</i><i>c</i>", "<i>", "</i>"))
        ' With three markers, the text starts after the first > that follows <td, so tag
        ' attributes are skipped.
        Assert.Equal("x", ContentAnalyse.ReadString("<td class=""a"">x</td>", "<td", ">", "</td>"))
        Assert.Equal("", ContentAnalyse.ReadString("<i>b", "<i>", "</i>"))
        ' A missing start marker or end marker gives an empty string, not Nothing.
        Assert.Equal("", ContentAnalyse.ReadString("b</i>", "<i>", "</i>"))
    End Sub

    <Fact>
    Public Sub ReadStringsTakesEveryOccurrenceInOrder()
        ' The last <td> has no closing tag, so 3 is left out. An empty cell still yields an empty
        ' string.
        Assert.Equal({"1", "2", ""}, ContentAnalyse.ReadStrings("<td>1</td><td a>2</td><td></td><td>3", "<td", ">", "</td>"))
        Assert.Empty(ContentAnalyse.ReadStrings("none", "<tr>", "</tr>"))
    End Sub

    <Fact>
    Public Sub SetParamValueReplacesOrAppends()
        Dim u As New UrlAnalyse
        u.Analyse("http://a.com/x.htm?item_id=5&bid_page=1")
        u.SetParamValue("bid_page", "3")
        u.SetParamValue("page_size", "200")
        Assert.Equal("http://a.com/x.htm?item_id=5&bid_page=3&page_size=200", u.url)
        u.Analyse("http://a.com/y")
        u.SetParamValue("is_start", "true")
        ' A URL with no query gets a ? before the first parameter. Otherwise a parameter is
        ' replaced in place or appended with &.
        Assert.Equal("http://a.com/y?is_start=true", u.url)
    End Sub
End Class
