Public Class PageTests
    Inherits WebTest

    Public Sub New()
        MyBase.New("throttle|0")
    End Sub

    <Fact>
    Public Sub ShopPageIsReadAndEverySecondAnswerIsTheThrottlePage()
        ' With throttle 2, every second request to a host gets the "too many visits" page. The
        ' counter is kept per host across requests, so which of the two fetches gets it depends on
        ' the earlier requests. That is why the test counts the pages and uses Single instead of
        ' taking an index.
        ChangeSite("throttle|0", "throttle|2")
        Dim pages = {Page("http://shop1.taobao.com/"), Page("http://shop1.taobao.com/")}
        Assert.Equal(1, pages.Count(Function(p) CatchData.CheckTaobao(p)))
        Dim shop = pages.Single(Function(p) Not CatchData.CheckTaobao(p))
        Assert.Equal({"普通店铺", "浙江 杭州", "小红服饰", "三钻"}, {CatchData.CatchShopType(shop), CatchData.CatchShopArea(shop), CatchData.CatchShopTitle(shop), CatchData.CatchShopLevel(shop)})
        Assert.Equal(1520, CatchData.CatchShopCollection(shop))
        Assert.Equal(#5/1/2008#, CatchData.CatchShopCreate(shop))
        Assert.Equal(4.9, CatchData.CatchShopDp(shop))
    End Sub

    <Fact>
    Public Sub ItemListKeepsPriceTypesAndEndsWithNoItemsPage()
        ' Items are listed newest id first, 20 to a page. That is why items(0) is id 1199, and why
        ' page 2 of this six-item category is the "没有对应的宝贝" page.
        Dim items = CatchData.CatchItems(Page("http://shop1.taobao.com/?search=y&pageNum=1&scid=102"), "102")
        Assert.Equal(6, items.Count)
        Assert.Equal({"拍卖", "http://item.taobao.com/item.htm?id=1199", "102"}, {items(0).pricetype, items(0).url, items(0).scid})
        Assert.Equal({"休闲裤1105", "一口价", "66"}, {items(1).title, items(1).pricetype, items(1).Price.ToString()})
        Assert.Contains("没有对应的宝贝", Page("http://shop1.taobao.com/?search=y&pageNum=2&scid=102"))
    End Sub

    <Fact>
    Public Sub ItemPageGivesDetailsAndUnknownItemIsMissing()
        Dim item = Page("http://item.taobao.com/item.htm?id=1001")
        Assert.Equal("http://tbskip.taobao.com/json/show_buyer_list.htm?item_id=1001&seller_num_id=1", CatchData.CatchTradeUrl(item))
        Assert.Equal(CatchData.CatchEndDate(item).AddDays(-7), CatchData.CatchStartDate(item))
        ' Worked from item id 1001: stock is 50 + 1001 Mod 100 = 51, and collections are 1001*7
        ' Mod 300 = 7007 Mod 300 = 107.
        Assert.Equal({"HH-1001", "小红服饰", "51", "107"}, {CatchData.CatchHuohao(item), CatchData.CatchBrand(item), CatchData.CatchKcAmount(item).ToString(), CatchData.CatchCollectionCount(item).ToString()})
        ' The counter host answers id*37 Mod 900 + 100, so 37037 Mod 900 = 137 and 137 + 100 gives
        ' 237.
        Assert.Equal(237, CatchData.CatchViewCount(Page(CatchData.CatchViewUrl(item))))
        ' The error text sits after the opening tags, so IndexOf is above 0 whenever the text is
        ' present.
        Assert.True(Page("http://item.taobao.com/item.htm?id=9999").IndexOf("宝贝不存在") > 0)
    End Sub

    <Fact>
    Public Sub TradePagesComeNewestFirstWithPropertiesAndEndEmpty()
        Dim pros = {New ItemProperty With {.name = "尺码"}, New ItemProperty With {.name = "颜色"}}.ToList()
        Dim url = "http://tbskip.taobao.com/json/show_buyer_list.htm?item_id=1001&seller_num_id=1&page_size=3&bid_page="
        ' Item 1001 has 5 trades in the site data, so with page_size 3 the pages hold 3, then 2,
        ' then none. The first trade shown is trade 4, the newest. Its amount is 1 + 1005 Mod 3 =
        ' 1.
        Dim trades = CatchData.CatchTrades(Page(url & "1"), pros)
        Assert.Equal(3, trades.Count)
        Assert.True(trades(0).tradedate > trades(1).tradedate)
        ' The values come back in the order of pros (size, then colour), while the page writes the
        ' colour first.
        Assert.Equal({"XL", "红色"}, trades(0).propertys)
        Assert.Equal({"买家丁", "四钻", "1", "88.5"}, {trades(0).buyernick, trades(0).buyernickLevel, trades(0).amount.ToString(), trades(0).price.ToString()})
        Assert.Empty(CatchData.CatchTrades(Page(url & "3"), pros))
        ' A page that is not a trade page gives Nothing, unlike the empty list from a trade page
        ' past the last trade.
        Assert.Null(CatchData.CatchTrades(Page("http://item.taobao.com/item.htm?id=1001"), pros))
    End Sub

    <Fact>
    Public Sub ItemTradesStopAtTheLastStoredTrade()
        AddItem(1001, "连衣裙1001", 88.5)
        ' The site data gives item 1001 five trades, so this first CatchItem stores five.
        Dim ct As New CatchItemTrades With {.conn = Db.Conn, .itemid = 1001, .itemurl = "http://item.taobao.com/item.htm?id=1001", .TradeUrl = "", .pros = Pros, .title = "连衣裙1001", .ReVisitedCount = 3, .lgm = New LogManage}
        ct.CatchItem()
        Dim first = TaoBaoTradeManage.GetLastTradeDate(Db.Conn, 1001)
        ' Raising the trade count from 5 to 7 adds trades 5 and 6. They fall 14 and 5 days back,
        ' both after the stored trade 4 at 23 days back. The second run should add only these two
        ' and stop at the stored one.
        ChangeSite("1001|连衣裙|88.5|一口价|5", "1001|连衣裙|88.5|一口价|7")
        ct.CatchItem()
        Assert.Contains("共增加5条成交记录", ct.lgm.showcontent)
        ' The newer log text comes first in showcontent, so the count of 2 appears before the
        ' earlier count of 5.
        Assert.Contains("共增加2条成交记录", ct.lgm.showcontent.Substring(0, ct.lgm.showcontent.IndexOf("共增加5条")))
        Assert.True(TaoBaoTradeManage.GetLastTradeDate(Db.Conn, 1001) > first)
    End Sub
End Class
