''' <summary>
''' Runs the shop search, shop-file creation and the main window's folder tree against the local
''' site that WebTest starts, with the data line throttle|0 in place of the default. One test
''' fetches a results page through CatchWebContent and reads 40 shops, their levels and mall type,
''' and the page count from it. Another checks the query parts of the search URL. The file tests
''' create a shop in a fresh folder under ShopsDir, then either reopen it through the fixture's Db
''' or open it in frmMain and delete its folder.
''' </summary>
Public Class ShopTreeTests
    Inherits WebTest

    Public Sub New()
        MyBase.New("throttle|0")
    End Sub

    <Fact>
    Public Sub SearchPageGivesShopsLevelsMallTypeAndPageCount()
        Dim url = Search.GetSearchUrl("女装", "女装/女士精品", "16")
        Dim page = CatchWebContent.CatchWebContent(url)
        Dim shops = Search.GetSearchTaoBaoShops(page)
        Assert.Equal(40, shops.Count)
        Assert.Equal(3, Search.GetSearchTaoBaoShopsTotalPage(page))
        Assert.Equal({"女装店铺01", "女装精品店1", "http://16x1.taobao.com/", "13", "上海", "二心"}, {shops(0).Nick, shops(0).Title, shops(0).url, shops(0).ItemCount.ToString(), shops(0).ShopWhere, shops(0).ShopLevel})
        Assert.Equal("未知", shops(12).ShopLevel)
        Assert.Equal("二金冠", shops(15).ShopLevel)
        Assert.Equal(eShopType.eWall, shops(6).ShopType)
        Assert.Equal(eShopType.eCommon, shops(5).ShopType)
        ' With one cell removed from a shop's row, the parser throws, and its message mentions 五列.
        Dim ex = Assert.Throws(Of Exception)(Function() Search.GetSearchTaoBaoShops(page.Replace("<td><span>13</span></td>", "")))
        Assert.Contains("五列", ex.Message)
    End Sub

    <Fact>
    Public Sub SearchUrlIsKeywordOnlyForAllCategories()
        Dim all = Search.GetSearchUrl("女装", "所有分类", "")
        ' For 所有分类, the category fields stay empty and only the percent-encoded keyword follows
        ' q=.
        Assert.Contains("catName=&cat=&cattype=1&q=%c5%ae%d7%b0&", all)
        Dim one = Search.GetSearchUrl("女装", "男装", "30")
        Assert.Contains("&cat=30&catName=%c4%d0%d7%b0&", one)
    End Sub

    <Fact>
    Public Sub ShopIsCreatedFromTheTemplateOnceInAFolder()
        Dim folder = ShopsDir & "\t" & Guid.NewGuid().ToString("N").Substring(0, 8)
        IO.Directory.CreateDirectory(folder)
        Assert.False(ShopDBManage.ExistsShop(folder, "店A"))
        Dim path = ShopDBManage.CreateShop(folder, "店A", "http://shop1.taobao.com/")
        ' The file is named after the nick with .yyy, and a second create in the same folder
        ' throws rather than overwriting it.
        Assert.Equal(folder & "\店A.yyy", path)
        Assert.True(ShopDBManage.ExistsShop(folder, "店A"))
        Assert.Throws(Of IO.IOException)(Function() ShopDBManage.CreateShop(folder, "店A", "x"))
        ' Db is closed before it is reopened on the new file.
        Db.Close()
        Db.Open(path)
        Assert.Equal({"店A", "http://shop1.taobao.com/"}, {ShopManage.GetShop(Db.Conn).nick, ShopManage.GetShop(Db.Conn).url})
    End Sub

    <Fact>
    Public Sub DeletingAFolderClosesTheOpenShopInsideIt()
        Dim name = "t" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim folder = ShopsDir & "\" & name
        IO.Directory.CreateDirectory(folder & "\sub")
        Dim path = ShopDBManage.CreateShop(folder & "\sub", "店B", "http://shop1.taobao.com/")
        Using frm As New frmMain
            frm.Show()
            ' The path runs from the root, to the folder node named after the folder, to sub, to
            ' the shop node.
            Dim shopNode = frm.tvprojects.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = name).Nodes(0).Nodes(0)
            frm.tvprojects.SelectedNode = shopNode
            Application.DoEvents()
            Assert.Equal("店B", frm.TextBox1.Text)
            ' deletefolder is private, so it is called by reflection with the folder node's Tag.
            GetType(frmMain).GetMethod("deletefolder", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {shopNode.Parent.Parent.Tag})
            Assert.False(IO.Directory.Exists(folder))
            ' The private _shopdb field is read to see whether the shop inside the deleted folder
            ' was closed.
            Dim shopdb = CType(GetType(frmMain).GetField("_shopdb", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), ShopDB)
            Assert.False(shopdb.blnOpen)
            frm.Close()
        End Using
    End Sub
End Class
