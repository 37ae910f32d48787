Imports System.Data.OleDb

Public Class DownloadTests
    Inherits WebTest

    Public Sub New()
        MyBase.New("throttle|0")
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row as text. The query must return at least one row,
    ''' because r(0) is read even when Read finds none.
    ''' </summary>
    Private Function Scalar(ByVal conn As OleDbConnection, ByVal sql As String) As String
        Dim r = New OleDbCommand(sql, conn).ExecuteReader()
        r.Read()
        Dim v = r(0).ToString()
        r.Close()
        Return v
    End Function

    <Fact>
    Public Sub TrialDownloadOfAShopStopsNearOneHundredItemsWithTradesAndTotals()
        Db.Close()
        Dim path = NewShop("大卖场旗舰店", "http://shop2.taobao.com/")
        CatchShop.CurShop = New ShopDB
        LogManage.CreateSubFolder()
        Dim cs As New CatchShop With {._ThreadCount = 5, ._fPath = path, ._fname = "大卖场旗舰店"}
        cs.Run()
        Assert.Contains("下载成功", cs._Lgms(0).showcontent)
        Db.Open(path)
        Dim conn = Db.Conn
        Assert.Equal("商城", ShopExManage.Read(conn).ShopType)
        ' The trial download is expected to stop at 100 items and 200 trades. Every item must have
        ' a trade URL, a huohao and a stock figure, and every trade must have define1 and define2
        ' filled.
        Assert.Equal("100", Scalar(conn, "select count(*) from tblTaoBaoItem"))
        Assert.Equal("0", Scalar(conn, "select count(*) from tblTaoBaoItem where TradeUrl is null or Huohao='' or kcamount is null"))
        Assert.Equal("200", Scalar(conn, "select count(*) from tblTaoBaoTrade"))
        Assert.Equal("0", Scalar(conn, "select count(*) from tblTaoBaoTrade where define1='' or define2=''"))
        Dim shop = ShopManage.GetShop(conn)
        Assert.Equal(100, shop.ItemCount)
        ' The shop total is compared as text with the database's own sum of price*amount over the
        ' stored trades.
        Assert.Equal(Scalar(conn, "select sum(price*amount) from tblTaoBaoTrade"), shop.TotalPrice.ToString())
    End Sub
End Class
