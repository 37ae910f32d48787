Imports TaoBaoCommon

''' <summary>
''' Reads the shop website's pages: the shop page, the item-list pages, an item's page, its view
''' counter and its trade pages. A member whose marker is missing gives an empty value (0, "" or
''' 1990-01-01 for dates).
''' </summary>
Public Class CatchData
    Private Shared ReadOnly NoDate As New Date(1990, 1, 1)

    ''' <summary>True when the site answered with its "too many visits" page instead of the page asked for.</summary>
    Public Shared Function CheckTaobao(ByVal content As String) As Boolean
        Return content.IndexOf("访问过于频繁") >= 0
    End Function

    Private Shared Function Field(ByVal content As String, ByVal cssClass As String) As String
        Return System.Web.HttpUtility.HtmlDecode(ContentAnalyse.ReadString(content, "class=""" & cssClass & """", ">", "<").Trim())
    End Function

    Private Shared Function Number(ByVal content As String, ByVal cssClass As String) As Double
        Dim s = Field(content, cssClass)
        Return If(IsNumeric(s), CDbl(s), 0)
    End Function

    Private Shared Function DateField(ByVal content As String, ByVal cssClass As String) As Date
        Dim s = Field(content, cssClass)
        Return If(IsDate(s), CDate(s), NoDate)
    End Function

    '店铺页面
    Public Shared Function CatchShopType(ByVal content As String) As String
        Return Field(content, "shop-type")
    End Function

    Public Shared Function CatchShopArea(ByVal content As String) As String
        Return Field(content, "shop-area")
    End Function

    Public Shared Function CatchShopTitle(ByVal content As String) As String
        Return Field(content, "shop-title")
    End Function

    Public Shared Function CatchShopLevel(ByVal content As String) As String
        Return Field(content, "shop-rank")
    End Function

    Public Shared Function CatchShopCollection(ByVal content As String) As Long
        Return CLng(Number(content, "shop-collect"))
    End Function

    Public Shared Function CatchShopCreate(ByVal content As String) As Date
        Return DateField(content, "shop-create")
    End Function

    Public Shared Function CatchShopDp(ByVal content As String) As Double
        Return Number(content, "shop-dp")
    End Function

    ''' <summary>The items of an item-list page, each with its category scid; Nothing when the page holds no item list.</summary>
    Public Shared Function CatchItems(ByVal content As String, ByVal scid As String) As List(Of TaoBaoItem)
        If content.IndexOf("<ul class=""items"">") < 0 Then Return Nothing
        Dim items As New List(Of TaoBaoItem)
        For Each row In ContentAnalyse.ReadStrings(content, "<li class=""item"">", "</li>")
            Dim item As New TaoBaoItem
            item.url = ContentAnalyse.ReadString(row, "href=""", """")
            item.title = Field(row, "item-name")
            item.Price = Number(row, "price")
            item.pricetype = Field(row, "price-type")
            item.remaindate = Field(row, "remain")
            item.scid = scid
            items.Add(item)
        Next
        Return items
    End Function

    '宝贝页面
    Public Shared Function CatchTradeUrl(ByVal content As String) As String
        Return System.Web.HttpUtility.HtmlDecode(ContentAnalyse.ReadString(content, "data-trade-url=""", """"))
    End Function

    Public Shared Function CatchViewUrl(ByVal content As String) As String
        Return System.Web.HttpUtility.HtmlDecode(ContentAnalyse.ReadString(content, "data-counter-url=""", """"))
    End Function

    Public Shared Function CatchCollectionCount(ByVal content As String) As Long
        Return CLng(Number(content, "collect-count"))
    End Function

    Public Shared Function CatchStartDate(ByVal content As String) As Date
        Return DateField(content, "start-time")
    End Function

    Public Shared Function CatchEndDate(ByVal content As String) As Date
        Return DateField(content, "end-time")
    End Function

    Public Shared Function CatchKcAmount(ByVal content As String) As Long
        Return CLng(Number(content, "stock"))
    End Function

    Public Shared Function CatchHuohao(ByVal content As String) As String
        Return Field(content, "huohao")
    End Function

    Public Shared Function CatchBrand(ByVal content As String) As String
        Return Field(content, "brand")
    End Function

    ''' <summary>The counter page answers "key=count".</summary>
    Public Shared Function CatchViewCount(ByVal content As String) As Long
        Dim s = content.Substring(content.IndexOf("=") + 1).Trim()
        Return If(IsNumeric(s), CLng(s), 0)
    End Function

    ''' <summary>
    ''' The trades of a trade page, newest first, with one value per property of pros (by its name,
    ''' "" when the trade has none). Nothing when the page is no trade page; empty past the last.
    ''' </summary>
    Public Shared Function CatchTrades(ByVal content As String, ByVal pros As List(Of ItemProperty)) As List(Of TaoBaoTrade)
        If content.IndexOf("<table class=""trades"">") < 0 Then Return Nothing
        Dim trades As New List(Of TaoBaoTrade)
        For Each row In ContentAnalyse.ReadStrings(content, "<tr class=""trade"">", "</tr>")
            Dim t As New TaoBaoTrade
            t.buyernick = Field(row, "buyer")
            t.buyernickLevel = Field(row, "level")
            t.price = Number(row, "price")
            t.amount = CInt(Number(row, "amount"))
            t.tradedate = DateField(row, "time")
            Dim values As New Dictionary(Of String, String)
            For Each pair In Field(row, "props").Split(";"c)
                Dim i = pair.IndexOf(":"c)
                If i > 0 Then values(pair.Substring(0, i)) = pair.Substring(i + 1)
            Next
            For Each p In pros
                t.propertys.Add(If(values.ContainsKey(p.name), values(p.name), ""))
            Next
            trades.Add(t)
        Next
        Return trades
    End Function
End Class
