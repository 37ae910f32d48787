' Stand-in for the shop website, for the download and the shop search: a small HTTP server on
' 127.0.0.1 that the program reaches as its HTTP proxy (http_proxy), so the site addresses in the
' program and in the shop files stay as they are. Every page is computed from the data file
' (shops.txt): shop pages, item lists by category and page, item pages, view counters, trade pages
' (newest first, paged) and shop-search pages; item and trade times are relative to today.
' Usage: WebSite.exe [data file] [port] (port 0: a free one, named in the first line written)
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Web

''' <summary>
''' Main accepts connections on the loopback port and hands each one to Serve on a pool thread, so
''' requests run side by side. Serve reads the request head byte by byte up to the blank line and
''' makes a path-only target absolute with the Host header. It then passes the target with Load's
''' data to Answer, which picks the page by host and query; when Answer has no page, the reply is a
''' 404. Load parses the data file again only when its write time changes, under the same lock that
''' guards the per-host request counts. Bodies are sent as UTF-8, except search pages, which go out
''' as GB2312.
''' </summary>
Module WebSite
    Private ReadOnly Invariant As IFormatProvider = System.Globalization.CultureInfo.InvariantCulture
    Private DataPath As String
    Private ReadOnly Requests As New Dictionary(Of String, Integer)
    Private _data As Data
    Private _dataTime As Date

    Class Shop
        Public Host, Nick, Type, Title, Area, Rank, Collections, Created, Dp As String
        Public Index As Integer
    End Class

    Class Item
        Public Id As Integer
        Public Shop As Shop
        Public Scid, Title, PriceType As String
        Public Price As Double
        Public Trades As Integer
    End Class

    Class Data
        Public Shops As New List(Of Shop)
        Public Items As New List(Of Item)
        Public Buyers As New List(Of String())
        Public Colors, Sizes As String()
        Public Searches As New List(Of String())
        Public Throttle As Integer
    End Class

    Sub Main(ByVal args() As String)
        DataPath = If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "shops.txt"))
        Dim port = If(args.Length > 1, CInt(args(1)), 8899)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("shop website stand-in on 127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port & ", data " & DataPath)
        Do
            Dim client = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(client))
        Loop
    End Sub

    Private Function Load() As Data
        SyncLock Requests
            Dim time = IO.File.GetLastWriteTimeUtc(DataPath)
            If _data IsNot Nothing AndAlso time = _dataTime Then Return _data
            Dim d As New Data
            For Each line In IO.File.ReadAllLines(DataPath, Encoding.UTF8)
                If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
                Dim f = line.Split("|"c)
                Select Case f(0)
                    Case "shop"
                        d.Shops.Add(New Shop With {.Host = f(1), .Nick = f(2), .Type = f(3), .Title = f(4), .Area = f(5), .Rank = f(6), .Collections = f(7), .Created = f(8), .Dp = f(9), .Index = d.Shops.Count + 1})
                    Case "items"
                        For k = 0 To CInt(f(3)) - 1
                            d.Items.Add(New Item With {.Shop = d.Shops.First(Function(s) s.Host = f(1)), .Scid = f(2), .Id = CInt(f(4)) + k, .Title = f(5) & (CInt(f(4)) + k), .Price = Double.Parse(f(6), Invariant), .PriceType = f(7), .Trades = CInt(f(8))})
                        Next
                    Case "buyers" : d.Buyers = f(1).Split(","c).Select(Function(b) b.Split(":"c)).ToList()
                    Case "colors" : d.Colors = f(1).Split(","c)
                    Case "sizes" : d.Sizes = f(1).Split(","c)
                    Case "search" : d.Searches.Add(f)
                    Case "throttle" : d.Throttle = CInt(f(1))
                End Select
            Next
            _data = d
            _dataTime = time
            Return d
        End SyncLock
    End Function

    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Try
                Dim stream = client.GetStream()
                Dim head As New StringBuilder
                Do While Not head.ToString().EndsWith(vbCrLf & vbCrLf)
                    Dim b = stream.ReadByte()
                    If b < 0 Then Return
                    head.Append(ChrW(b))
                Loop
                Dim lines = head.ToString().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim target = lines(0).Split(" "c)(1)
                If target.StartsWith("/") Then
                    Dim host = lines.First(Function(l) l.ToLower().StartsWith("host:")).Substring(5).Trim()
                    target = "http://" & host & target
                End If
                Dim status = "200 OK", contentType = "text/html; charset=utf-8"
                Dim body As Byte()
                Dim page = Answer(New Uri(target), Load(), contentType)
                If page Is Nothing Then
                    status = "404 Not Found"
                    page = "<html><body>404</body></html>"
                End If
                body = If(contentType.Contains("utf-8"), Encoding.UTF8, Encoding.GetEncoding("gb2312")).GetBytes(page)
                Dim header = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: " & contentType & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & "Proxy-Connection: close" & vbCrLf & vbCrLf)
                stream.Write(header, 0, header.Length)
                stream.Write(body, 0, body.Length)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>The page for an address, or Nothing when the site has none.</summary>
    Private Function Answer(ByVal url As Uri, ByVal d As Data, ByRef contentType As String) As String
        Dim q = HttpUtility.ParseQueryString(url.Query, Encoding.UTF8)
        If url.Host = "shopsearch.taobao.com" Then
            contentType = "text/html"
            Return SearchPage(url, d)
        End If
        If url.Host = "count.taobao.com" Then
            Dim id = CInt(q("keys").Replace("ITEM_", ""))
            Return q("keys") & "=" & (id * 37 Mod 900 + 100)
        End If
        ' Every Nth page of the site is its "too many visits" page.
        SyncLock Requests
            Requests(url.Host) = If(Requests.ContainsKey(url.Host), Requests(url.Host), 0) + 1
            If d.Throttle > 0 AndAlso Requests(url.Host) Mod d.Throttle = 0 Then
                Return "<html><body><h1>您的访问过于频繁，请稍后再试。</h1></body></html>"
            End If
        End SyncLock
        Dim shop = d.Shops.FirstOrDefault(Function(s) s.Host = url.Host)
        If shop IsNot Nothing AndAlso q("search") = "y" Then Return ItemList(shop, d, q("scid"), CInt(q("pageNum")))
        If shop IsNot Nothing Then Return ShopPage(shop)
        If url.Host = "item.taobao.com" Then
            Dim item = d.Items.FirstOrDefault(Function(i) i.Id.ToString() = q("id"))
            If item Is Nothing Then Return "<html><body><div class=""error"">很抱歉，您查看的宝贝不存在，可能已下架或者被转移。</div></body></html>"
            Return ItemPage(item)
        End If
        If url.Host = "tbskip.taobao.com" Then
            Dim item = d.Items.FirstOrDefault(Function(i) i.Id.ToString() = q("item_id"))
            If item Is Nothing Then Return Nothing
            Return TradePage(item, d, CInt(If(q("bid_page"), "1")), CInt(If(q("page_size"), "15")))
        End If
        Return Nothing
    End Function

    Private Function Html(ByVal title As String, ByVal body As String) As String
        Return "<html><head><meta charset=""utf-8""><title>" & HttpUtility.HtmlEncode(title) & "</title></head><body>" & vbLf & body & vbLf & "</body></html>"
    End Function

    Private Function Span(ByVal cssClass As String, ByVal value As Object) As String
        Return "<span class=""" & cssClass & """>" & HttpUtility.HtmlEncode(value.ToString()) & "</span>"
    End Function

    Private Function Stamp(ByVal d As Date) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss", Invariant)
    End Function

    Private Function ShopPage(ByVal s As Shop) As String
        Return Html(s.Title, "<div class=""shop-info"">" & Span("shop-title", s.Title) & Span("shop-type", s.Type) & Span("shop-area", s.Area) &
                    Span("shop-rank", s.Rank) & Span("shop-collect", s.Collections) & Span("shop-create", s.Created) & Span("shop-dp", s.Dp) & "</div>")
    End Function

    ' Listings end within the coming week; the end time decides the remaining time shown.
    Private Function EndTime(ByVal item As Item) As Date
        Return Date.Today.AddDays(1 + item.Id Mod 7).AddHours(item.Id Mod 24)
    End Function

    Private Function ItemList(ByVal s As Shop, ByVal d As Data, ByVal scid As String, ByVal pageNum As Integer) As String
        Const PageSize As Integer = 20
        Dim items = d.Items.Where(Function(i) i.Shop Is s AndAlso (scid = "" OrElse i.Scid = scid)).OrderByDescending(Function(i) i.Id).Skip((pageNum - 1) * PageSize).Take(PageSize).ToList()
        If items.Count = 0 Then Return Html(s.Title, "<div class=""no-result"">没有对应的宝贝</div>")
        Dim sb As New StringBuilder("<ul class=""items"">" & vbLf)
        For Each i In items
            Dim left = EndTime(i) - Date.Now
            sb.Append("<li class=""item""><a class=""item-name"" href=""http://item.taobao.com/item.htm?id=" & i.Id & """>" & HttpUtility.HtmlEncode(i.Title) & "</a>" &
                      Span("price", i.Price.ToString(Invariant)) & Span("price-type", i.PriceType) & Span("remain", left.Days & "天" & left.Hours & "小时") & "</li>" & vbLf)
        Next
        Return Html(s.Title, sb.Append("</ul>").ToString())
    End Function

    Private Function ItemPage(ByVal i As Item) As String
        Return Html(i.Title, "<div id=""detail"" data-trade-url=""http://tbskip.taobao.com/json/show_buyer_list.htm?item_id=" & i.Id & "&amp;seller_num_id=" & i.Shop.Index &
                    """ data-counter-url=""http://count.taobao.com/counter?keys=ITEM_" & i.Id & """><h3>" & HttpUtility.HtmlEncode(i.Title) & "</h3>" &
                    Span("collect-count", i.Id * 7 Mod 300) & Span("start-time", Stamp(EndTime(i).AddDays(-7))) & Span("end-time", Stamp(EndTime(i))) &
                    Span("stock", 50 + i.Id Mod 100) & Span("huohao", "HH-" & i.Id) & Span("brand", i.Shop.Title) & "</div>")
    End Function

    ''' <summary>Trade j of an item's n (0 = oldest) lies 60 - 9 j days back, at an hour and minute of its own.</summary>
    Private Function TradeTime(ByVal i As Item, ByVal j As Integer) As Date
        Return Date.Today.AddDays(-60 + 9 * j + i.Id Mod 5).AddHours((i.Id * 5 + j * 7) Mod 24).AddMinutes((i.Id * 13 + j * 17) Mod 60)
    End Function

    Private Function TradePage(ByVal i As Item, ByVal d As Data, ByVal page As Integer, ByVal size As Integer) As String
        Dim sb As New StringBuilder("<table class=""trades"">" & vbLf)
        Dim trades = Enumerable.Range(0, i.Trades).Where(Function(j) TradeTime(i, j) <= Date.Now).OrderByDescending(Function(j) j)
        For Each j In trades.Skip((page - 1) * size).Take(size)
            Dim buyer = d.Buyers((i.Id + j) Mod d.Buyers.Count)
            sb.Append("<tr class=""trade""><td class=""buyer"">" & buyer(0) & "</td><td class=""level"">" & buyer(1) & "</td><td class=""price"">" &
                      i.Price.ToString(Invariant) & "</td><td class=""amount"">" & (1 + (i.Id + j) Mod 3) & "</td><td class=""time"">" &
                      Stamp(TradeTime(i, j)) & "</td><td class=""props"">颜色:" & d.Colors((i.Id + j) Mod d.Colors.Length) & ";尺码:" & d.Sizes((i.Id * 3 + j) Mod d.Sizes.Length) & "</td></tr>" & vbLf)
        Next
        Return Html(i.Title, sb.Append("</table>").ToString())
    End Function

    ''' <summary>Shop search by keyword (GB2312 in the address) and category; s is the offset of the first shop, 40 a page.</summary>
    Private Function SearchPage(ByVal url As Uri, ByVal d As Data) As String
        Dim q = HttpUtility.ParseQueryString(url.Query, Encoding.GetEncoding("gb2312"))
        Dim key = If(q("q"), ""), cat = If(q("cat"), "")
        Dim shops As New List(Of String)
        For Each s In d.Searches.Where(Function(f) (cat = "" OrElse f(1) = cat) AndAlso f(2).Contains(key))
            For k = 1 To CInt(s(3))
                Dim rank = If(k Mod 13 = 0, "<p>未知</p>", "<p class=""seller-rank""><p data-rank=""" & (k Mod 20 + 1) & """ class=""rank""></p></p>")
                shops.Add("<tr><td><div class=""shop-title""><a href=""http://" & s(1) & "x" & k & ".taobao.com/"" title=""" & s(2) & "精品店" & k & """>" & s(2) & "精品店" & k & "</a></div></td>" &
                          "<td><span>" & (10 + k * 3) & "</span></td><td><a href=""#"">" & s(2) & "店铺" & k.ToString("00") & "</a>" & If(k Mod 7 = 0, "<span>商城店铺</span>", "") & "</td>" &
                          "<td><p>" & {"浙江 杭州", "上海", "北京 海淀", "广东 广州"}(k Mod 4) & "</p></td><td>" & rank & "</td></tr>")
            Next
        Next
        Dim first = CInt(If(q("s"), "0"))
        Return "<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=gb2312""></head><body><div class=""result-container""><table><tbody>" & vbLf &
               String.Join(vbLf, shops.Skip(first).Take(40)) & vbLf & "</tbody></table><div class=""pagination""></div><div class=""page-bottom"">共 " &
               Math.Ceiling(shops.Count / 40) & " 页</div></div></body></html>"
    End Function
End Module
