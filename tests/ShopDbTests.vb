Imports System.Data.OleDb

Public Class ShopDbTests
    Inherits ShopTest

    ''' <summary>
    ''' This returns the first column of the first row. CLng fails on a DBNull value, so each query
    ''' here must yield a number.
    ''' </summary>
    Private Function Count(ByVal sql As String) As Long
        Dim r = New OleDbCommand(sql, Db.Conn).ExecuteReader()
        r.Read()
        Dim n = CLng(r(0))
        r.Close()
        Return n
    End Function

    <Fact>
    Public Sub OpeningANewShopAddsTablesColumnsAndDefaultProperties()
        ' The two default properties come in this order. AddTrade in the fixture depends on that
        ' order.
        Assert.Equal({"颜色", "尺码"}, Pros.Select(Function(p) p.name).ToArray())
        Assert.Equal(0, Count("select count(*) from tblShopEx"))
        Assert.Equal(0, Count("select count(*) from tblitemcategory"))
        ' A sum of count(column) is zero only when each new column exists and is null in every
        ' row. A missing column makes the query throw instead.
        Assert.Equal(0, Count("select count(Brand) + count(scid) + count(Huohao) + count(kcamount) + count(jh) from tblTaoBaoItem"))
        Assert.Equal(0, Count("select count(define1) + count(define2) from tblTaoBaoTrade"))
    End Sub

    ''' <summary>A new shop file with one statement run on it directly, before the program opens it.</summary>
    Private Function NewShopAfter(ByVal nick As String, ByVal sql As String) As String
        Dim path = NewShop(nick)
        ' The file is opened straight through the Jet provider, so the statement runs before
        ' ShopDB.Open can check or change the file.
        Dim conn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path)
        conn.Open()
        Call New OleDbCommand(sql, conn).ExecuteNonQuery()
        conn.Close()
        Return path
    End Function

    <Fact>
    Public Sub AFileWithoutAVersionIsRejectedAsTooOld()
        Dim path = NewShopAfter("old", "update tblShop set prover=null")
        Dim ex = Assert.Throws(Of Exception)(Sub() Call New ShopDB().Open(path))
        Assert.Contains("店铺数据文件太旧", ex.Message)
    End Sub

    <Fact>
    Public Sub CategoriesAreAddedAndDeletedByScidAndName()
        Dim ic As New ItemCategory With {.scid = "16", .sname = "裤子"}
        ItemCategoryManage.InsertItemCateory(Db.Conn, ic)
        ItemCategoryManage.InsertItemCateory(Db.Conn, New ItemCategory With {.scid = "16", .sname = "别的"})
        ItemCategoryManage.DeleteItemCateory(Db.Conn, ic)
        Assert.Equal({"别的"}, ItemCategoryManage.GetItemCateorys(Db.Conn).Select(Function(c) c.sname).ToArray())
    End Sub

    <Fact>
    Public Sub APropertyGetsTheNextFreeColumnAndDeletingDropsIt()
        ' define1 and define2 are taken by the two default properties, so the next free column is
        ' define3.
        Assert.Equal("define3", PropertyManage.InsertItemProperty(Db.Conn, "材质"))
        PropertyManage.DeleteItemProperty(Db.Conn, Pros(0))
        ' Deleting the first property drops its define1 column from tblTaoBaoTrade, so querying
        ' that column fails.
        Assert.Throws(Of OleDbException)(Function() Count("select count(define1) from tblTaoBaoTrade"))
        Assert.Equal({"尺码", "材质"}, PropertyManage.GetPropertys(Db.Conn).Select(Function(p) p.name).ToArray())
        ' The freed define1 column is the first free one again, so it is reused.
        Assert.Equal("define1", PropertyManage.InsertItemProperty(Db.Conn, "款式"))
        ' Any other failure, here a connection that is not open, is thrown instead of trying on.
        Dim closed As New OleDbConnection(Db.Conn.ConnectionString)
        Dim adding = Task.Run(Function() PropertyManage.InsertItemProperty(closed, "产地"))
        ' Wait rethrows the task's failure wrapped in an AggregateException. If the insert kept on
        ' retrying past 10 seconds, Wait would return False and the assertion would fail.
        Assert.Throws(Of AggregateException)(Function() adding.Wait(10000))
    End Sub

    <Fact>
    Public Sub AFileWithSomeOfTheNewColumnsGetsTheOthersOnOpen()
        ' Only Brand already exists. Open must add scid, Huohao, kcamount and jh, or the count
        ' below throws.
        Db.Open(NewShopAfter("half", "alter table tblTaoBaoItem add Brand text(100)"))
        Assert.Equal(0, Count("select count(scid) + count(Huohao) + count(kcamount) + count(jh) from tblTaoBaoItem"))
    End Sub

    <Fact>
    Public Sub ShopTotalsAndThirtyDayCountsStopAtTheWindowEdge()
        AddItem(1, "红裙", 10)
        AddItem(2, "旧款", 5, "", Date.Today.AddDays(-2))
        AddTrade(1, "a", "一心", 10, 2, Date.Today.AddDays(-30))
        AddTrade(1, "b", "一心", 10, 3, Date.Today.AddDays(-31).AddHours(23))
        AddTrade(2, "c", "一心", 5, 1, Date.Today)
        ShopManage.UpdateShop(Db.Conn)
        TaoBaoTradeManage.UpdagteTradeAmount30(Db.Conn)
        Dim shop = ShopManage.GetShop(Db.Conn)
        Assert.Equal(2, shop.ItemCount)
        ' The total is 10×2 + 10×3 + 5×1 = 55, counted over every trade. UpdateDate is the
        ' earliest trade date.
        Assert.Equal(55.0, shop.TotalPrice)
        Assert.Equal(Date.Today.AddDays(-31).AddHours(23), shop.UpdateDate)
        ' Trade a, exactly 30 days back, falls inside the 30-day window. Trade b, one hour before
        ' that, falls outside. So tradecount3 is 2.
        Assert.Equal(2, Count("select tradecount3 from tblTaoBaoItem where itemid=1"))
        ' Only item 2, whose lastUpdate is two days in the past, is 下架. Item 1 keeps AddItem's
        ' default of three days ahead.
        Assert.Equal(1, Count("select count(*) from tblTaoBaoItem where State='下架'"))
    End Sub
End Class
