Imports AxMicrosoft.Office.Interop.Owc11
Imports Microsoft.Office.Interop.Owc11

Public Class ChartTests
    Inherits ShopTest

    ''' <summary>
    ''' Runs the drawing code on a new chart space, requires that it made exactly one chart, and
    ''' returns that chart's first series.
    ''' </summary>
    Private Function Chart(ByVal draw As Action(Of AxChartSpace)) As ChSeries
        Dim space As New AxChartSpace
        draw(space)
        Assert.Equal(1, space.Charts.Count)
        Return space.Charts(0).SeriesCollection(0)
    End Function

    <Fact>
    Public Sub DailyChartTakesTheFirstTwentyDays()
        ' This adds 25 days of trades, from 25 days before 12/1/2026 up to 11/30/2026. The chart
        ' takes only the first 20 grid rows. Its first category is 11/30, the day with d = 1, so
        ' the grid is expected to list the newest day first.
        For d = 1 To 25
            AddTrade(1, "a", "一心", 10, d Mod 3 + 1, #12/1/2026 10:00:00 AM#.AddDays(-d))
        Next
        Show(New ReportBaseInfo)
        Dim s = Chart(Sub(c) DrawChart.Draw(c, Grid, ChartChartTypeEnum.chChartTypeLineMarkers, 0, 20, 3))
        Assert.Equal("成交额", s.Name)
        Assert.Equal(20, s.Categories.Length)
        Assert.Equal("26年11月30日", s.Categories(0))
        Assert.Equal(Rows(Grid).Take(20).Select(Function(r) CDbl(r(3))).ToArray(), s.Values)
        ' With two value columns, each gets its own series.
        Dim two As New AxChartSpace
        DrawChart.Draw(two, Grid, ChartChartTypeEnum.chChartTypeLineMarkers, 0, 20, 3, 2)
        Assert.Equal("成交额", two.Charts(0).SeriesCollection(0).Name)
        Assert.Equal(Rows(Grid).Take(20).Select(Function(r) CDbl(r(2))).ToArray(), two.Charts(0).SeriesCollection(1).Values)
    End Sub

    <Fact>
    Public Sub LevelChartLabelsRowsWithTheLevelAndCountsBuyers()
        AddTrade(1, "a", "一心", 10, 1, #12/1/2026#)
        AddTrade(1, "b", "一心", 10, 1, #12/1/2026#)
        AddTrade(1, "c", "二钻", 10, 1, #12/1/2026#)
        Show(New ReportBuyerLevel)
        ' Buyers a and b share level 一心 and c has 二钻. The pie values are therefore 2 and 1, one
        ' per level, counted by buyer.
        Dim s = Chart(Sub(c) DrawChart.Draw(c, Grid, ChartChartTypeEnum.chChartTypePie, 1, Grid.RowCount, 2))
        Assert.Equal({"一心", "二钻"}, s.Categories)
        Assert.Equal({2.0, 1.0}, s.Values)
    End Sub
End Class
