''' <summary>Each report through its ShowData, on one small shop: two items, three buyers, two months.</summary>
Public Class ReportTests
    Inherits ShopTest

    ''' <summary>
    ''' Item 1 (红裙) has no category and item 2 (蓝裤) is in category 16. Buyer A buys item 1 on Dec 14
    ''' (2 pieces) and Nov 10 (1 piece). Buyers B and C each buy one 蓝裤 on Dec 13, at 8:05 and 8:45.
    ''' The property values are listed in Pros order, colour then size.
    ''' </summary>
    Public Sub New()
        ItemCategoryManage.InsertItemCateory(Db.Conn, New ItemCategory With {.scid = "16", .sname = "裤子"})
        AddItem(1, "红裙", 10.5, "", #12/18/2026 10:00:00 AM#)
        AddItem(2, "蓝裤", 20, "16", #12/19/2026 10:00:00 AM#)
        AddTrade(1, "买家A", "一心", 10.5, 2, #12/14/2026 10:20:00 AM#, "红色", "L")
        AddTrade(1, "买家A", "一心", 10.5, 1, #11/10/2026 9:20:00 PM#, "红色", "M")
        AddTrade(2, "买家B", "二钻", 20, 1, #12/13/2026 8:05:00 AM#, "蓝色", "L")
        AddTrade(2, "买家C", "未知", 20, 1, #12/13/2026 8:45:00 AM#, "蓝色", "XL")
    End Sub

    <Fact>
    Public Sub MonthReportCountsAndSumsPerMonth()
        Dim rows = Show(New ReportMonth)
        ' November has one trade of 1 piece at 10.5. December has 3 trades of 2+1+1 = 4 pieces,
        ' worth 21+20+20 = 61.
        Assert.Equal({"2026", "11", "1", "1", "10.5"}, rows(0))
        Assert.Equal({"2026", "12", "3", "4", "61"}, rows(1))
    End Sub

    <Fact>
    Public Sub DayReportListsNewestDayFirst()
        Dim rows = Show(New ReportBaseInfo)
        ' Dec 14 has one trade of 2 pieces at 10.5 = 21. Dec 13 has two trades of one piece each,
        ' 40 in all. Nov 10 is the third and last row.
        Assert.Equal({"26年12月14日", "1", "2", "21"}, rows(0))
        Assert.Equal({"26年12月13日", "2", "2", "40"}, rows(1))
        Assert.Equal(3, rows.Count)
    End Sub

    <Fact>
    Public Sub ItemReportTotalsTradesAndNamesCategories()
        Dim rows = Show(New ReportTaoBaoItemInfo)
        Dim red = rows.Single(Function(r) r(2) = "红裙")
        ' Columns 4 to 6 of the 红裙 row hold 2 trades, 3 pieces and 3 × 10.5 = 31.5. Its empty scid
        ' is shown in column 13 as 所有宝贝.
        Assert.Equal({"2", "3", "31.5"}, red.Skip(4).Take(3).ToArray())
        Assert.Equal("所有宝贝", red(13))
        Assert.Equal("裤子", rows.Single(Function(r) r(2) = "蓝裤")(13))
    End Sub

    <Fact>
    Public Sub ItemWeekReportNamesTheEndWeekdayWithItsShare()
        Dim rows = Show(New ReportItemWeek)
        ' Item 1's lastUpdate, Dec 18 2026, is a Friday and item 2's, Dec 19, is a Saturday. That
        ' gives one item each, or 50 percent of two.
        Assert.Equal({"星期五", "1", "Fri", "50"}, rows.Single(Function(r) r(2) = "Fri"))
        Assert.Equal({"星期六", "1", "Sat", "50"}, rows.Single(Function(r) r(2) = "Sat"))
    End Sub

    <Fact>
    Public Sub HourReportSharesTradesPerHour()
        Dim rows = Show(New ReportTradeDateTime)
        ' Hour 8 holds the two Dec 13 trades out of four, 50 percent. The 9:20 PM trade falls in
        ' hour 21, 1 of 4 = 25 percent.
        Assert.Equal({"8", "2", "50"}, rows.Single(Function(r) r(0) = "8"))
        Assert.Equal({"21", "1", "25"}, rows.Single(Function(r) r(0) = "21"))
    End Sub

    <Fact>
    Public Sub WeekReportCountsSundayAsOne()
        Dim rows = Show(New ReportTradeWeek)
        ' Dec 13 2026 is a Sunday and gives day 1 with two trades, 50 percent. Dec 14, a Monday,
        ' gives day 2 with one trade, 25 percent.
        Assert.Equal({"1", "2", "50"}, rows.Single(Function(r) r(0) = "1"))
        Assert.Equal({"2", "1", "25"}, rows.Single(Function(r) r(0) = "2"))
    End Sub

    <Fact>
    Public Sub LoyaltyReportCountsBuyersByDaysBought()
        Dim rows = Show(New ReportBuyerCount)
        ' Buyer A bought on two days and B and C on one each. So two of three buyers bought once
        ' (66.67) and one bought twice (33.33).
        Assert.Equal({"1", "购买1次的买家", "2", "66.67"}, rows(0))
        Assert.Equal({"2", "购买2次的买家", "1", "33.33"}, rows(1))
    End Sub

    <Fact>
    Public Sub LevelReportKeepsTheLevelOrder()
        Dim rows = Show(New ReportBuyerLevel)
        ' Each level has exactly one buyer, so the share is 1 of 3 buyers, not 1 of 4 trades.
        Assert.Equal({"未知", "一心", "二钻"}, rows.Select(Function(r) r(1)).ToArray())
        Assert.Equal("33.33", rows(0)(3))
    End Sub

    <Fact>
    Public Sub BuyerReportCountsDaysPerBuyer()
        Dim rows = Show(New Buyer)
        ' Buyer A bought 2 + 1 = 3 pieces for 31.5, on 2 different days.
        Assert.Equal({"买家A", "3", "31.5", "2"}, rows(0))
    End Sub

    ''' <summary>Clicks the last report's 详细成交记录 button on the current row and returns the rows of the window it opens.</summary>
    Private Function Detail() As List(Of String())
        Dim found As List(Of String()) = Nothing
        Dim t As New Timer With {.Interval = 100}
        ' The tick runs while the button's click is still inside the window it opened. It reads
        ' that window's grid and closes it, which lets PerformClick return.
        AddHandler t.Tick, Sub()
                               Dim frm = Application.OpenForms.OfType(Of frmReportSub).FirstOrDefault()
                               If frm Is Nothing Then Return
                               t.Stop()
                               found = Rows(frm.dgv)
                               frm.Close()
                           End Sub
        t.Start()
        Try
            ' Each Show adds its report's buttons to the shared Tools strip, so Last picks the
            ' button of the report shown most recently in the test.
            Tools.Items.Cast(Of ToolStripItem).Last(Function(b) b.Text.StartsWith("详细成交记录")).PerformClick()
        Finally
            ' The timer is stopped even if the click throws or no window appears, so none is left
            ' polling. In that case found stays Nothing.
            t.Stop()
        End Try
        Return found
    End Function

    <Fact>
    Public Sub CategoryReportSumsPerCategory()
        ' Nulling item 1's scid gives the row that the comment below describes. Item 2 keeps
        ' category 16.
        Call New OleDb.OleDbCommand("update tblTaoBaoItem set scid=null where itemid=1", Db.Conn).ExecuteNonQuery()
        Dim rows = Show(New ReportTaoBaoItemscid)
        ' Category 16 holds only item 2, with its two trades worth 40.
        Assert.Equal({"16", "裤子", "0", "2", "40"}, rows.Single(Function(r) r(0) = "16"))
        Assert.Equal("所有宝贝", rows.Single(Function(r) r(0) = "")(1))
        ' An item saved before the category column existed has a null scid; its row lists every item.
        Grid.CurrentCell = Grid.Rows(rows.FindIndex(Function(r) r(0) = "")).Cells(1)
        Assert.Equal(2, Detail().Count)
    End Sub

    <Fact>
    Public Sub PropertyReportSumsPerValue()
        Dim rows = Show(New ReportProperty With {.fieldname = Pros(0).fieldname})
        ' 红色 covers item 1's three pieces for 31.5. 蓝色 covers item 2's two pieces for 40.
        Assert.Equal({{"红色", "3", "31.5"}, {"蓝色", "2", "40"}}.Cast(Of String).ToArray(), rows.SelectMany(Function(r) r).ToArray())
        ' A property added after these trades were saved holds null in all of them; its one row lists them all.
        Dim added = PropertyManage.InsertItemProperty(Db.Conn, "材质")
        Pros.Add(New ItemProperty With {.fieldname = added, .name = "材质"})
        Show(New ReportProperty With {.fieldname = added})
        ' The new column is null in all four trades, so its single row opens all four.
        Assert.Equal(4, Detail().Count)
    End Sub
End Class
