' Builds Taobao shop-search URLs, issues GET requests and scrapes the returned HTML into
' SearchTaoBaoShop records and a total page count. Every member of Search is Shared and keeps no
' state. GetSearchUrl yields the address for GetResponse, and the caller turns the response body
' into a string for GetSearchTaoBaoShops and GetSearchTaoBaoShopsTotalPage. Parsing narrows the
' page step by step with ContentAnalyse.ReadString and ReadStrings marker pairs, so each step
' depends on the exact markup the previous step leaves. SearchTaoBaoShop holds one parsed row, and
' its defaults stand when a field is not set.
Imports System.Collections.Generic
Imports TaoBaoCommon

Public Class Search


    ''' <summary>
    ''' Redirects are not followed, so a 3xx answer reaches the caller as the response itself rather
    ''' than as the page it points to.
    ''' </summary>
    Public Shared Function GetResponse(ByVal strurl As String) As System.Net.HttpWebResponse
        Dim HttpWReq As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(strurl), System.Net.HttpWebRequest)
        HttpWReq.Method = "GET"
        HttpWReq.ContentType = "application/x-www-form-urlencoded "
        HttpWReq.AllowAutoRedirect = False
        Dim HttpWResp As System.Net.HttpWebResponse = DirectCast(HttpWReq.GetResponse, System.Net.HttpWebResponse)
        Return HttpWResp
    End Function

    ''' <summary>
    ''' Cuts the page down to the result container, then to the table body, and turns every
    ''' &lt;tr&gt; in it into one shop in page order. A row that GetSearchTaoBaoShop rejects throws,
    ''' and that aborts the whole list.
    ''' </summary>
    Public Shared Function GetSearchTaoBaoShops(ByVal strContent As String) As List(Of TaoBaoReport.SearchTaoBaoShop)
        strContent = TaoBaoCommon.ContentAnalyse.ReadString(strContent, "<div class=""result-container"">", "<div class=""pagination"">")
        strContent = TaoBaoCommon.ContentAnalyse.ReadString(strContent, "<tbody>", "</tbody>")
        Dim listshop As List(Of TaoBaoReport.SearchTaoBaoShop) = New List(Of TaoBaoReport.SearchTaoBaoShop)
        Dim i As Integer
        Dim liststr As List(Of String)
        liststr = TaoBaoCommon.ContentAnalyse.ReadStrings(strContent, "<tr>", "</tr>")
        For i = 0 To liststr.Count - 1

            Dim shoptemp As TaoBaoReport.SearchTaoBaoShop = GetSearchTaoBaoShop(liststr(i))
            listshop.Add(shoptemp)
        Next
        Return listshop
    End Function

    Private Shared Function GetSearchTaoBaoShop(ByVal strrow As String) As TaoBaoReport.SearchTaoBaoShop
        Dim shop As TaoBaoReport.SearchTaoBaoShop = New TaoBaoReport.SearchTaoBaoShop()
        ' Each row must split into exactly five <td> cells: the title link, item count, seller
        ' nick, location and rank, in that order.
        Dim liststrtd As List(Of String) = TaoBaoCommon.ContentAnalyse.ReadStrings(strrow, "<td", ">", "</td>")
        If liststrtd.Count <> 5 Then
            Throw New System.Exception("店铺显示的列数不为五列。")
        End If
        ' The first cell's inner <div> holds the link: its href becomes url, and its HTML-decoded
        ' title attribute becomes Title.
        Dim str As String = liststrtd(0)
        Dim strtemp As String = TaoBaoCommon.ContentAnalyse.ReadString(str, "<div", ">", "</div>").Trim
        shop.url = TaoBaoCommon.ContentAnalyse.ReadString(strtemp, "href=""", """").Trim
        shop.Title = System.Web.HttpUtility.HtmlDecode(TaoBaoCommon.ContentAnalyse.ReadString(strtemp, "title=""", """").Trim)
        strtemp = liststrtd(1)
        ' CType to Long throws InvalidCastException when the span text is not numeric, which also
        ' aborts the list.
        shop.ItemCount = CType(TaoBaoCommon.ContentAnalyse.ReadString(strtemp, "<span>", "</span>").Trim, Long)
        strtemp = liststrtd(2)
        ' The mall-shop marker anywhere in the third cell switches ShopType to eWall; otherwise
        ' ShopType keeps the eCommon default.
        If strtemp.IndexOf("商城店铺") >= 0 Then shop.ShopType = eShopType.eWall
        strtemp = TaoBaoCommon.ContentAnalyse.ReadString(strtemp, "<a", ">", "</a>").Trim
        shop.Nick = strtemp
        strtemp = liststrtd(3)
        shop.ShopWhere = TaoBaoCommon.ContentAnalyse.ReadString(strtemp, "<p>", "</p>").Trim
        strtemp = liststrtd(4)  '<p data-rank="5" class="rank">
        Dim listtemp As List(Of String) = TaoBaoCommon.ContentAnalyse.ReadStrings(strtemp, "<p", ">", "</p>")
        ' Rank comes from the data-rank attribute of the first <p> in the last cell; for example
        ' data-rank="5" gives 五心 and "12" gives 二皇冠.
        Dim strshoplevel = TaoBaoCommon.ContentAnalyse.ReadString(listtemp(0), "data-rank=""", """").Trim
        If strshoplevel.Length > 0 Then
            If IsNumeric(strshoplevel) Then
                ' Ranks 1 to 20 map, five at a time, to hearts, diamonds, crowns and gold crowns,
                ' so 7 is the second diamond level. Any other number falls to Case Else and keeps
                ' the 未知 default.
                Select Case CType(strshoplevel, Integer)
                    Case 1
                        shop.ShopLevel = "一心"
                    Case 2
                        shop.ShopLevel = "二心"
                    Case 3
                        shop.ShopLevel = "三心"
                    Case 4
                        shop.ShopLevel = "四心"
                    Case 5
                        shop.ShopLevel = "五心"
                    Case 6
                        shop.ShopLevel = "一钻"
                    Case 7
                        shop.ShopLevel = "二钻"
                    Case 8
                        shop.ShopLevel = "三钻"
                    Case 9
                        shop.ShopLevel = "四钻"
                    Case 10
                        shop.ShopLevel = "五钻"
                    Case 11
                        shop.ShopLevel = "一皇冠"
                    Case 12
                        shop.ShopLevel = "二皇冠"
                    Case 13
                        shop.ShopLevel = "三皇冠"
                    Case 14
                        shop.ShopLevel = "四皇冠"
                    Case 15
                        shop.ShopLevel = "五皇冠"
                    Case 16
                        shop.ShopLevel = "一金冠"
                    Case 17
                        shop.ShopLevel = "二金冠"
                    Case 18
                        shop.ShopLevel = "三金冠"
                    Case 19
                        shop.ShopLevel = "四金冠"
                    Case 20
                        shop.ShopLevel = "五金冠"
                    Case Else

                End Select
            Else
                shop.ShopLevel = "未知"
            End If
        Else
            ' Without a data-rank value, the trimmed first <p> item from the rank cell is stored
            ' as the level text.
            shop.ShopLevel = listtemp(0).Trim
        End If
        Return shop
    End Function

    ''' <summary>
    ''' The URL without a category is used when catName is the all-categories label or either value
    ''' is empty; otherwise cat and catName are filled in. Both branches sort by ratesum_desc.
    ''' </summary>
    Public Shared Function GetSearchUrl(ByVal keywords As String, ByVal catName As String, ByVal catid As String) As String
        If catName = "所有分类" Or catid.Length = 0 Or catName.Length = 0 Then
            ' Keywords are percent-encoded from their GB2312 bytes, so Chinese text is escaped as
            ' GB2312 byte sequences.
            Dim strurl As String = "http://shopsearch.taobao.com/browse/shop_search.htm?sort=ratesum_desc&catName=&cat=&cattype=1&q=" & System.Web.HttpUtility.UrlEncode(keywords, System.Text.Encoding.GetEncoding("gb2312")) & "&title=title&nick=nick&tag=tag"
            Return strurl
        End If
        ' catid is inserted unescaped, while catName gets the same GB2312 encoding as the
        ' keywords.
        Dim strUrltemp As String = "http://shopsearch.taobao.com/browse/shop_search.htm?shoptype=&q=" & _
         System.Web.HttpUtility.UrlEncode(keywords, System.Text.Encoding.GetEncoding("gb2312")) & _
        "&cat=" & catid & _
 "&catName=" & System.Web.HttpUtility.UrlEncode(catName, System.Text.Encoding.GetEncoding("gb2312")) & _
 "&cattype=1&rootCat=&title=title&nick=nick&tag=tag&sort=ratesum_desc"

        Return strUrltemp
    End Function

    ''' <summary>
    ''' Reads the number between 共 and 页 in the page-bottom div; for example "共 12 页" yields 12
    ''' after trimming. Any non-numeric result, including empty text, gives 0.
    ''' </summary>
    Public Shared Function GetSearchTaoBaoShopsTotalPage(ByVal strContent As String) As Integer
        '<div class="page-bottom">
        strContent = TaoBaoCommon.ContentAnalyse.ReadString(strContent, "<div class=""page-bottom"">", "</div>")
        strContent = TaoBaoCommon.ContentAnalyse.ReadString(strContent, "共", "页").Trim
        If IsNumeric(strContent) Then Return CType(strContent, Integer)
        Return 0
    End Function
End Class

''' <summary>
''' Selected is a Boolean defaulting to True (the grid's tick column binds it). ShopType stays eCommon unless the mall
''' marker is found.
''' </summary>
Public Class SearchTaoBaoShop
    Private _Selected As Boolean = True

    Public Property Selected() As Boolean
        Get
            Return Me._Selected
        End Get
        Set(ByVal value As Boolean)
            Me._Selected = value
        End Set
    End Property

    Private _Title As String = ""

    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
        End Set
    End Property
    Public _ItemCount As Long = 0
    Public Property ItemCount() As Long
        Get
            Return _ItemCount
        End Get
        Set(ByVal value As Long)
            _ItemCount = value
        End Set
    End Property
    Private _Nick As String = ""

    Public Property Nick() As String
        Get
            Return _Nick
        End Get
        Set(ByVal value As String)
            _Nick = value
        End Set
    End Property
    '<p>北京 海淀</p>
    Public _ShopWhere As String = ""

    Public Property ShopWhere() As String
        Get
            Return _ShopWhere
        End Get
        Set(ByVal value As String)
            _ShopWhere = value
        End Set
    End Property

    ''' <summary>
    ''' This 未知 default is what remains when the rank switch in GetSearchTaoBaoShop reaches Case
    ''' Else.
    ''' </summary>
    Public _ShopLevel As String = "未知"

    Public Property ShopLevel() As String
        Get
            Return _ShopLevel
        End Get
        Set(ByVal value As String)
            _ShopLevel = value
        End Set
    End Property
    Public _ShopType As eShopType = eShopType.eCommon

    Public Property ShopType() As eShopType
        Get
            Return _ShopType
        End Get
        Set(ByVal value As eShopType)
            _ShopType = value
        End Set
    End Property

    Private _Url As String = ""

    Public Property url() As String
        Get
            Return _Url
        End Get
        Set(ByVal value As String)
            _Url = value
        End Set
    End Property

End Class
