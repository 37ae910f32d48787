Imports TaoBaoDB
Imports TaoBaoDB.ClsPublicManage
Imports TaoBaoCommon
Imports System
Imports System.IO
Imports System.Threading
Imports System.Collections.Generic
Imports System.Configuration
''' <summary>
''' Downloads one item's page, stores its counters, then pages through its trade list and inserts
''' only trades newer than the last one stored. Each instance runs on its own thread started by
''' CatchShop.UpdateShortItem, which sets every public field before the thread starts.
''' </summary>
Public Class CatchItemTrades
    ''' <summary>
    ''' Number of fetch attempts before a failure is rethrown; with 3, the first two failures are
    ''' logged and retried and the third is thrown.
    ''' </summary>
    Public ReVisitedCount As Long
    ''' <summary>
    ''' Shared with the Run thread and the other worker threads, so the item read and update here
    ''' take SyncLock on it.
    ''' </summary>
    Public conn As System.Data.OleDb.OleDbConnection
    Public itemid As Long
    Public itemurl As String
    ''' <summary>
    ''' An empty value means the trade list address is unknown, and CatchItem then reads it from the
    ''' item page.
    ''' </summary>
    Public TradeUrl As String
    ''' <summary>
    ''' Passed both to the trade parser and to the trade insert.
    ''' </summary>
    Public pros As List(Of ItemProperty)
    Public title As String
    ''' <summary>
    ''' Log channel of the thread slot this instance runs in.
    ''' </summary>
    Public lgm As LogManage
    ''' <summary>
    ''' The whole body is inside Try, so any failure, including rethrown fetch errors, ends as a log
    ''' line for this item.
    ''' </summary>
    Public Sub CatchItem()
        Try

            Dim item As New TaoBaoItem
            Dim content As String = ""
            Dim index As Integer = 0

            lgm.AppendLog("开始下载  " & title)

            ' Fetches until CheckTaobao returns False, which the code treats as a usable page;
            ' each True result waits longer, so the waits are 2, 4, 6 seconds and so on.
            Do
                Dim revisited As Integer = 0
' The label sits after revisited is declared, so jumping back keeps the failure count instead of
' resetting it.
TryAgain:
                Try
                    content = CatchWebContent.CatchWebContent(itemurl)
                Catch exx As System.Exception
                    revisited += 1
                    If revisited >= Me.ReVisitedCount Then
                        ' Rethrown to the outer Catch, where it is logged as this item's download
                        ' error.
                        Throw exx
                    Else
                        lgm.AppendLog("在访问淘宝网站时出错:" & exx.Message & ",还会尝试" & ReVisitedCount - revisited & "次访问！")
                        GoTo TryAgain
                    End If
                End Try

                If CatchData.CheckTaobao(content) = False Then Exit Do
                ' IndexOf > 0 ignores a match at position 0; any of these messages ends the item
                ' without writing anything.
                If content.IndexOf("对不起，该宝贝信息有误，不能查看。") > 0 Then
                    lgm.AppendLog("在下载宝贝时出错：宝贝信息有误！")
                    Return
                ElseIf content.IndexOf("对不起，暂时不提供查看该宝贝的信息") > 0 Then
                    lgm.AppendLog("在下载宝贝时出错：暂时不提供查看该宝贝的信息！")
                    Return
                ElseIf content.IndexOf("宝贝不存在") > 0 Then
                    lgm.AppendLog("在下载宝贝时出错：宝贝不存在！")
                    Return
                End If
                index += 1
                lgm.AppendLog("淘宝控制访问次数,正在等待" & index * 2 & "秒后再访问．．．")
                Threading.Thread.Sleep(2000 * index)
            Loop

            ' The address is read from the page only when none was stored; appending "" turns a
            ' Nothing result into an empty string.
            If TradeUrl.Length = 0 Then
                TradeUrl = CatchData.CatchTradeUrl(content) & ""
            End If
            item.itemid = itemid
            item.TradeUrl = Me.TradeUrl
            item.CollectionCount = CatchData.CatchCollectionCount(content)
            item.UpdateDate = CatchData.CatchStartDate(content)
            item.lastUpdate = CatchData.CatchEndDate(content)
            item.kcamount = CatchData.CatchKcAmount(content)
            item.Huohao = CatchData.CatchHuohao(content)
            item.Brand = CatchData.CatchBrand(content)
            ' The view count comes from a second page; CatchViewCount returns 0 on any failure, so
            ' it never aborts the item.
            Dim itemviewUrl As String = CatchData.CatchViewUrl(content)
            item.ViewCount = CatchViewCount(itemviewUrl)

            SyncLock conn
                TaoBaoDB.TaoBaoItemManage.UpdateTaobaoItemContent(conn, item)
            End SyncLock
            ' Stays 0 when no trade list address could be found, giving the "no new trades" log
            ' line.
            Dim trageCount As Long = 0
            '抓取成交记录

            If TradeUrl.Length > 0 Then
                trageCount = CatchTrades()
            Else
                trageCount = 0
            End If
            If trageCount = 0 Then
                lgm.AppendLog("结束下载 " & title & "，无新成交记录！")
            Else
                lgm.AppendLog("结束下载 " & title & "，共增加" & trageCount & "条成交记录！")
            End If
        Catch ex As Exception
            lgm.AppendLog("结束下载 " & title & "，下载错误:" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Makes a single attempt with no retry or throttle wait, and returns 0 for an empty address or
    ''' for any fetch or parse exception.
    ''' </summary>
    Private Function CatchViewCount(ByVal ViewUrl As String) As Long
        If ViewUrl.Length = 0 Then
            Return 0
        End If
        Dim viewcount As Long = 0
        Dim viewContent As String = ""
        Try
            viewContent = TaoBaoCommon.CatchWebContent.CatchWebContent(ViewUrl)
            viewcount = CatchData.CatchViewCount(viewContent)
            Return viewcount
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Reads the newest stored trade date, then requests pages of 200 trades starting at page 1. It
    ''' stops at the first trade dated at or before that date, so the list is read as newest first.
    ''' Returns the number inserted.
    ''' </summary>
    Private Function CatchTrades() As Long
        Try

            Dim LastTradeDate As DateTime = New DateTime(1990, 1, 1)
            '获取最后一条成交记录的成交时间
            SyncLock conn
                ' Overwrites the 1990 default with the date held in the database for this item.
                LastTradeDate = TaoBaoTradeManage.GetLastTradeDate(conn, Me.itemid)
            End SyncLock
            Dim aUrl As New UrlAnalyse
            Dim trades As New List(Of TaoBaoTrade)
            aUrl.Analyse(Me.TradeUrl)

            Dim pagecount As Integer = 1
            Dim index As Integer = 0
            Dim revisited As Integer = 0
            Dim tempindex As Integer = 0
            ' These parameters are set once; only bid_page changes between pages.
            aUrl.SetParamValue("is_start", "true")
            aUrl.SetParamValue("page_size", "200")
            Do
                aUrl.SetParamValue("bid_page", pagecount)
                index = 0
                Dim content As String = ""
                Dim curUrl As String = aUrl.url
                Do
                    revisited = 0
TryAgain:
                    Try
                        content = TaoBaoCommon.CatchWebContent.CatchWebContent(curUrl)
                    Catch exx As System.Exception
                        revisited += 1
                        If revisited >= Me.ReVisitedCount Then
                            Throw exx
                        Else
                            lgm.AppendLog("在访问淘宝网站时出错:" & exx.Message & ",还会尝试" & ReVisitedCount - revisited & "次访问！")
                            GoTo TryAgain
                        End If
                    End Try

                    ' Same throttle handling as in CatchItem: waits 2, 4, 6 seconds and so on
                    ' until the page is accepted.
                    If TaoBaoDB.CatchData.CheckTaobao(content) = False Then Exit Do
                    index += 1
                    lgm.AppendLog("淘宝控制访问次数,正在等待" & index * 2 & "秒后再访问．．．")

                    Thread.Sleep(index * 2000)

                Loop
                trades = CatchData.CatchTrades(content, Me.pros)

                ' Nothing means the page could not be parsed, and the whole trade download fails;
                ' trades already inserted stay in the database.
                If trades Is Nothing Then
                    Throw New Exception("正在下载<" & curUrl & ">网页时出错！")
                End If
                ' An empty page means the list is exhausted.
                If trades.Count = 0 Then Exit Do
                ' index is reused here; if the loop runs to the end, index equals trades.Count. If
                ' it exits early, index is smaller. For example, with 200 trades and the 150th
                ' already stored, index is 149.
                For index = 0 To trades.Count - 1
                    If trades(index).tradedate <= LastTradeDate Then
                        Exit For
                    End If
                    TaoBaoTradeManage.InsertTaobaoTrade(conn, Me.itemid, trades(index), Me.pros)
                    tempindex += 1
                Next
                ' An early exit means older, already stored trades were reached, so no further
                ' page is requested.
                If index < trades.Count Then
                    Exit Do
                End If

                pagecount += 1
            Loop

            Return tempindex
        Catch ex As Exception
            ' Passed up to CatchItem, which logs it.
            Throw ex
        End Try
    End Function
End Class
''' <summary>
''' Run copies the shop database to a temp file, refreshes the shop record, and pages through the
''' shop listing per category. For each fixed-price item it writes the item and hands the trade
''' download to a pooled worker thread. It then waits for all workers, aggregates, compacts the copy
''' and copies it back over the original.
''' </summary>
Public Class CatchShop
    ''' <summary>
    ''' When False, stored categories are ignored and listing stops once at least 100 items have
    ''' been counted.
    ''' </summary>
    Public Shared _blnPower As Boolean = False
    ''' <summary>
    ''' Database open elsewhere in the program; Run closes it and reopens it if it is the file being
    ''' replaced.
    ''' </summary>
    Public Shared CurShop As ShopDB
    ''' <summary>
    ''' Working copies go to its temp subfolder.
    ''' </summary>
    Public Shared _DBPath As String = Application.StartupPath & "\店铺数据"

    ''' <summary>
    ''' Checked after each listing page; when set, it ends the category loop entirely.
    ''' </summary>
    Public Shared _StopDownload As Boolean = False
    ''' <summary>
    ''' Maximum number of concurrent worker threads; Run creates one more log than this.
    ''' </summary>
    Public _ThreadCount As Integer
    Public _fPath As String
    Public _fname As String
    ''' <summary>
    ''' Thread slots; a finished thread's slot is reused for the next item.
    ''' </summary>
    Dim _Threads As New List(Of System.Threading.Thread)
    ''' <summary>
    ''' Entry 0 logs Run itself; entry k+1 logs worker slot k.
    ''' </summary>
    Public _Lgms As New List(Of TaoBaoReport.LogManage)

    ''' <summary>
    ''' The setting text is converted implicitly to Long once, when the type is initialised.
    ''' </summary>
    Private Shared _ReVisitedCount As Long = ConfigurationManager.AppSettings("ReVisitedCount").ToString
    ''' <summary>
    ''' Last slot handed out; the search for a free slot starts after it.
    ''' </summary>
    Private _index As Integer = -1
    Sub Run()
        Dim shopCon As New ShopDB
        Dim sw As New Stopwatch
        sw.Start()
        Try
            ''''''''''''''''1.将新的ACCESS覆盖到temp.yyy，并打开连接''''''''''''''''''

            Dim content As String
            Dim index As Integer

            Dim tempitems As List(Of TaoBaoItem)
            Dim pagecount As Integer
            Dim lgm As TaoBaoReport.LogManage
            Dim MaxItemid As Long
            Dim count As Long
            Dim pros As List(Of ItemProperty)
            Try
                _Lgms.Clear()
                ' Loops inclusively, so 4 threads give 5 logs: one for Run and one per slot.
                For index = 0 To Me._ThreadCount
                    lgm = New LogManage
                    lgm.index = index
                    lgm.nick = Me._fname
                    lgm.Savecontent = ""
                    lgm.showcontent = ""
                    _Lgms.Add(lgm)
                Next
                ' All work happens on a copy, so the original file is replaced only after the
                ' download and compaction succeed.
                Dim dbname As String = _DBPath & "\temp\" & _fname & ".yyy"
                If File.Exists(dbname) Then File.Delete(dbname)
                _Lgms(0).AppendLog(_fname & " 正在复制文件．．．")
                File.Copy(_fPath, dbname)
                _Lgms(0).AppendLog(_fname & " 正在打开文件．．．")
                shopCon.Open(dbname)
                '''''''''''''''''''''''''''''''2.1获取店铺所有需要抓取的宝贝''''''''''''''''''''''''''''''''''''''''''
                '''''''''''''''''''''''''''''''''3 抓取所有属性''''''''''''''''''''''''''''''''''''
                Dim shop As TaobaoShop = TaoBaoDB.ShopManage.GetShop(shopCon.Conn)
                _Lgms(0).AppendLog(_fname & " 获取店铺所有公共属性．．．")
                pros = TaoBaoDB.PropertyManage.GetPropertys(shopCon.Conn)
                '''''''''''''''''''''''''''''''''4. 抓取所有的宝贝信息'''''''''''''''''''''''''
                _Lgms(0).AppendLog(_fname & " 正在店铺中所有宝贝．．．")
                tempitems = TaoBaoDB.TaoBaoItemManage.GetTaoBaoItems(shopCon.Conn)
                pagecount = 1
                ' With no stored items, ids for new items start from MaxItemid + 1, so the first
                ' new item gets 2.
                MaxItemid = 1
                count = 0
                If tempitems.Count > 0 Then
                    MaxItemid = TaoBaoItemManage.GetMaxItemid(shopCon.Conn)
                End If
                _Lgms(0).AppendLog(_fname & "  店铺的基本信息正在更新．．．")
                CatchShopExt(shopCon.Conn, shop)
                Dim cates As List(Of ItemCategory) = ItemCategoryManage.GetItemCateorys(shopCon.Conn)
                ' Clearing the list makes the block below use one pseudo category with an empty
                ' scid, which lists all items.
                If CatchShop._blnPower = False Then
                    cates.Clear()
                End If

                If cates.Count = 0 Then
                    Dim allitmes As New ItemCategory
                    allitmes.scid = ""
                    allitmes.sname = "所有宝贝"
                    cates.Add(allitmes)
                End If
                For i As Integer = 0 To cates.Count - 1
                    pagecount = 1
                    _Lgms(0).AppendLog(cates(i).sname & "数据开始下载．．．")

                    Do
                        ' Listing sorted by time, filtered by category id, and advanced by
                        ' pageNum.
                        Dim cururl As String = shop.url & "?search=y&price1=&price2=&pageNum=" & pagecount & "&scid=" & cates(i).scid & "&keyword=&orderType=_time&viewType=&isNew=&ends="
                        content = ""
                        Dim curindex As Integer = 0
                        Dim revisited As Integer
                        Do
                            revisited = 0
TryAgain:
                            Try
                                content = TaoBaoCommon.CatchWebContent.CatchWebContent(cururl)
                            Catch exx As System.Exception
                                content = ""
                                revisited += 1
                                ' Uses > rather than >=, so with a count of 3 this allows four
                                ' attempts, while CatchItem allows three.
                                If revisited > CatchShop._ReVisitedCount Then
                                    Throw exx
                                Else
                                    _Lgms(0).AppendLog("在访问淘宝网站时出错:" & exx.Message & ",还会尝试" & CatchShop._ReVisitedCount - revisited & "次访问！")
                                    GoTo TryAgain
                                End If
                            End Try
                            If CatchData.CheckTaobao(content) = False Then Exit Do
                            curindex += 1
                            _Lgms(0).AppendLog("淘宝控制访问次数,正在等待" & curindex * 2 & "秒后再访问．．．")

                            Thread.Sleep(1000 * 2 * curindex)
                        Loop

                        ' The page shows this text once pageNum passes the last page of the
                        ' category.
                        If content.IndexOf("没有对应的宝贝") >= 0 Then
                            Exit Do
                        End If
                        Dim items As List(Of TaoBaoItem) = CatchData.CatchItems(content, cates(i).scid)

                        If items Is Nothing Then
                            Throw New Exception("  　　正在下载<" & cururl & ">网页时出错！")
                        End If
                        _Lgms(0).AppendLog("第" & pagecount & "页  宝贝　正在下载")
                        ' Only items priced "一口价" are written and get a trade download; the others
                        ' are still added to count.
                        For j As Integer = 0 To items.Count - 1
                            '普通宝贝
                            If items(j).pricetype = "一口价" Then
                                Me.UpdateShortItem(shopCon.Conn, tempitems, items(j), MaxItemid, pros)
                            End If
                        Next
                        count += items.Count

                        ' Counts accumulate across categories and pages, so with 20 items per page
                        ' the trial stops after page 5.
                        If _blnPower = False AndAlso count >= 100 Then
                            Exit Do
                        End If

                        ' Exit For leaves the category loop, not only the paging of the current
                        ' category.
                        If CatchShop._StopDownload Then
                            Exit For
                        End If
                        pagecount += 1
                    Loop
                Next

                ' Polls every 100 ms until no slot thread is alive, so the aggregation below sees
                ' every worker's writes.
                If _Threads.Count > 0 Then
                    Dim blnDone As Boolean = False

                    Do While blnDone = False
                        Thread.Sleep(100)
                        blnDone = True
                        For i As Integer = 0 To _Threads.Count - 1
                            If _Threads(i).IsAlive Then
                                blnDone = False
                                Exit For
                            End If
                        Next
                    Loop
                End If
                sw.Stop()
                _Lgms(0).AppendLog("  　　正在汇总数据．．．")
                ' Aggregation runs only after all trades are in.
                TaoBaoDB.ShopManage.UpdateShop(shopCon.Conn)
                TaoBaoDB.TaoBaoTradeManage.UpdagteTradeAmount30(shopCon.Conn)
                ' The connection is closed before compaction, because Jet compaction needs the
                ' file free.
                shopCon.Close()
                _Lgms(0).AppendLog("  　　正在压缩数据库．．．")
                Me.CompactDB(dbname)

                Dim curFPath As String = ""
                Try
                    ' If the database being viewed is this shop's file, it is closed so the file
                    ' can be deleted, then reopened after the copy.
                    If CatchShop.CurShop.blnOpen AndAlso CatchShop.CurShop.FilePath = Me._fPath Then
                        curFPath = CatchShop.CurShop.FilePath
                        CatchShop.CurShop.Close()
                    End If
                    File.Delete(_fPath)
                Catch ex As Exception
                    ' OK retries the delete once; Cancel rethrows to the outer Catch, which logs a
                    ' failure and leaves the temp copy in place.
                    If MessageBox.Show("复制失败，请暂时不要在‘数据分析’页面选中‘" & _fname & "’店铺！", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                        File.Delete(_fPath)
                    Else
                        Throw ex
                    End If

                End Try
                '1. 将temp.yyy覆盖原来的分析文件（如果有的话）
                _Lgms(0).AppendLog("  　　正在复制文件．．．")
                File.Copy(dbname, _fPath)
                If curFPath.Length > 0 Then
                    CatchShop.CurShop.Open(curFPath)
                End If
                '5. 删除temp.yyy.
                File.Delete(dbname)
                If CatchShop._blnPower Then
                    _Lgms(0).AppendLog(_fname & "下载成功,此次共获取" & tempitems.Count & "个宝贝数据,共花了" & sw.ElapsedMilliseconds / 1000 & "秒！")
                Else
                    _Lgms(0).AppendLog(_fname & "下载成功，试用版只能下载" & tempitems.Count & "个宝贝数据！")
                End If

            Catch ex As Exception
                _Lgms(0).AppendLog(_fname & "下载失败，报错:" & ex.Message)
            End Try
        Finally
            ' Runs on every path, so the connection is closed even when the download fails before
            ' the normal close.
            sw.Stop()
            shopCon.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Fetches the shop home page with the same retry and throttle handling, parses the extra shop
    ''' fields into a ShopExt keyed by the shop's nick, and writes it.
    ''' </summary>
    Private Sub CatchShopExt(ByVal conn As System.Data.OleDb.OleDbConnection, ByVal shop As TaoBaoCommon.TaobaoShop)
        Dim content As String = ""
        Dim index As Integer = 0
        Dim Retryindex As Integer = 0

' The label is outside the loop and Retryindex is never reset, so the limit counts all failures;
' with >=, at most ReVisitedCount attempts are made.
TryAgain:
        Do
            Try
                content = TaoBaoCommon.CatchWebContent.CatchWebContent(shop.url)

            Catch ex As System.Exception
                Retryindex += 1
                If Retryindex >= CatchShop._ReVisitedCount Then
                    Throw ex
                Else
                    _Lgms(0).AppendLog("在访问淘宝网站时出错:" & ex.Message & ",还会尝试" & CatchShop._ReVisitedCount - Retryindex & "次访问！")
                    GoTo TryAgain
                End If
            End Try
            If CatchData.CheckTaobao(content) = False Then Exit Do
            index += 1
            _Lgms(0).AppendLog("淘宝控制访问次数,正在等待" & index * 2 & "秒后再访问．．．")

            Thread.Sleep(1000 * 2 * index)


        Loop

        Dim shopext As New ShopExt

        shopext.nick = shop.nick
        shopext.ShopType = CatchData.CatchShopType(content)
        shopext.ShopArea = CatchData.CatchShopArea(content)
        shopext.ShopTitle = CatchData.CatchShopTitle(content)
        shopext.ShopLevel = CatchData.CatchShopLevel(content)
        shopext.ShopCollection = CatchData.CatchShopCollection(content)
        shopext.ShopCreate = CatchData.CatchShopCreate(content)
        shopext.ShopDp = CatchData.CatchShopDp(content)
        TaoBaoDB.ShopExManage.Update(conn, shopext)
    End Sub
    ''' <summary>
    ''' Compacts the database through JRO into a file in the same folder, then replaces the original
    ''' with it. For "C:\d\temp\shop.yyy" the target is "C:\d\temp\temp.yyy" and backupPath is
    ''' "C:\d\temp\temp.yyytemp1.yyy".
    ''' </summary>
    Private Sub CompactDB(ByVal dbPath As String)

        Dim tempdPath As String = Left(dbPath, InStrRev(dbPath, "\"))

        tempdPath = tempdPath & "temp.yyy"
        Dim backupPath As String = tempdPath & "temp1.yyy"
        ' Leftovers are removed first, because CompactDatabase needs a destination that does not
        ' yet exist.
        System.IO.File.Delete(tempdPath)
        System.IO.File.Delete(backupPath)

        ' Held as Object, so CompactDatabase is resolved by late binding at run time.
        Dim ofs As Object
        Try
            ofs = CreateObject("JRO.JetEngine")
            ofs.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbPath & ";", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & tempdPath & ";")
            ' The original is deleted only after compaction has succeeded.
            System.IO.File.Delete(dbPath)
            System.IO.File.Move(tempdPath, dbPath)
        Catch ex As Exception
            ' Without a backup copy to put back, the uncompacted database is kept as it is.
            If System.IO.File.Exists(backupPath) Then
                System.IO.File.Delete(dbPath)
                System.IO.File.Move(backupPath, dbPath)
            End If
        End Try
        ' Cleanup runs on success and on failure.
        System.IO.File.Delete(tempdPath)
        System.IO.File.Delete(backupPath)
    End Sub
    ''' <summary>
    ''' Matches the listed item by URL against the known items. A match keeps the stored id and
    ''' trade address and updates the item; no match assigns the next id, inserts it and appends it
    ''' to the list, so a repeat on a later page is treated as known. It then claims a thread slot
    ''' and starts a CatchItemTrades for the item.
    ''' </summary>
    Private Sub UpdateShortItem(ByVal conn As System.Data.OleDb.OleDbConnection, ByVal items As List(Of TaoBaoItem), ByVal item As TaoBaoItem, ByRef MaxItemid As Long, ByVal pros As List(Of ItemProperty))
        Try
            Dim i As Integer = 0
            ' With no match, i ends at items.Count, which the test below relies on.
            For i = 0 To items.Count - 1
                If item.url = items(i).url Then
                    item.itemid = items(i).itemid
                    item.TradeUrl = items(i).TradeUrl
                    Exit For
                End If
            Next


            ' The worker threads share this connection, so each use of it holds its lock.
            SyncLock conn
                If i < items.Count Then
                    '更新
                    TaoBaoDB.TaoBaoItemManage.UpdateTaobaoShortItem(conn, item)
                Else
                    ' MaxItemid is ByRef, so the counter carries over between calls from Run.
                    MaxItemid += 1

                    item.itemid = MaxItemid
                    '新
                    TaoBaoDB.TaoBaoItemManage.InsertTaobaoShortItem(conn, item)
                    items.Add(item)
                End If
            End SyncLock
TryAgainCreateThread:
            ' While fewer threads exist than the limit, the next slot is a new one at the end.
            If Me._ThreadCount > _Threads.Count Then
                _index = _Threads.Count
            Else
                ' Searches for a finished thread after the last used slot, then wraps from 0 in
                ' round-robin order. If every slot is busy, it sleeps 300 ms and searches again,
                ' which blocks Run until a slot frees.
                For i = _index + 1 To _Threads.Count - 1
                    If _Threads(i).IsAlive = False Then
                        _index = i
                        GoTo ThreadPrepare
                    End If
                Next

                For i = 0 To _index
                    If _Threads(i).IsAlive = False Then
                        _index = i
                        GoTo ThreadPrepare
                    End If
                Next
                Thread.Sleep(300)
                GoTo TryAgainCreateThread
            End If
ThreadPrepare:
            Dim ct As New CatchItemTrades

            ct.itemurl = item.url
            ct.conn = conn
            ct.pros = pros
            ct.ReVisitedCount = _ReVisitedCount


            ct.TradeUrl = item.TradeUrl
            ct.title = item.title
            ct.itemid = item.itemid
            ' Offset by one because _Lgms(0) belongs to Run.
            ct.lgm = _Lgms(_index + 1)
            Dim newThread As New System.Threading.Thread(AddressOf ct.CatchItem)


            ' A new slot is appended; a reused slot gets the new thread object in place of the
            ' finished one.
            If _index = _Threads.Count Then
                _Threads.Add(newThread)
            Else
                _Threads(_index) = newThread
            End If
            newThread.Start()
        Catch ex As Exception
            ' A failure affects only this item; Run goes on with the listing.
            _Lgms(0).AppendLog("宝贝 " & item.title & ",下载失败,原因：" & ex.Message)
        End Try
    End Sub


End Class
''' <summary>
''' Hides license bytes in a 1024-byte file of random filler and reads them back using the same
''' position rules.
''' </summary>
Public Class FileBuild
    ''' <summary>
    ''' Layout: byte 0 is 1; byte 1 is the position p where the length is stored. For license byte
    ''' k, slot Interval*(k+1) holds an offset, and the byte itself sits at slot + offset. With 15
    ''' bytes, Interval is 64, slots are 64..960 and offsets are 1..63.
    ''' </summary>
    Public Shared Sub BuildLic(ByVal strPath As String, ByVal lic As Byte())
        ' Declares 1025 elements, of which only the first 1024 are written.
        Dim bytFile(1024) As Byte
        Dim ran As New Random
        Dim Interval As Integer
        Dim index As Integer
        Dim strPos As Integer
        Dim realPos As Integer
        Interval = 1024 \ (lic.Length + 1)
        For index = 0 To 1024
            ' The upper bound of Random.Next is exclusive, so the filler values are 0..249.
            bytFile(index) = ran.Next(0, 250)
        Next

        bytFile(0) = 1

        ' Interval exceeds 255 only for lengths up to 3 (1024 \ 4 = 256); there the random values
        ' are kept below 250 so they fit in a byte.
        If Interval > 255 Then
            bytFile(1) = ran.Next(2, 250)
        Else
            ' Gives 2..Interval-2, so the length byte lies before the first slot; with Interval 64
            ' it lands in 2..62.
            bytFile(1) = ran.Next(2, Interval - 1)
        End If
        bytFile(bytFile(1)) = lic.Length

        For index = 0 To lic.Length - 1
            If Interval > 255 Then
                strPos = ran.Next(1, 250)
            Else
                strPos = ran.Next(1, Interval)
            End If
            bytFile(CInt(Interval * (index + 1))) = strPos
            ' strPos is below Interval, so each data byte stays before the next slot; for example,
            ' 64*3 + 63 = 255 is below 256.
            realPos = CInt((index + 1) * Interval + strPos)
            bytFile(realPos) = lic(index)
        Next

        Dim fs As System.IO.FileStream
        File.Delete(strPath)
        fs = File.Create(strPath)
        fs.Write(bytFile, 0, 1024)

        fs.Flush()
        fs.Close()

    End Sub
    ''' <summary>
    ''' Reverses BuildLic: it reads the length through the pointer at byte 1, recomputes the same
    ''' Interval from that length, then takes the offset at each slot and the byte at slot + offset.
    ''' </summary>
    Public Shared Function GetLicData(ByVal strPath As String) As Byte()
        Dim bytTemp(1024) As Byte
        Dim fs As System.IO.FileStream
        fs = File.OpenRead(strPath)
        fs.Read(bytTemp, 0, 1024)
        fs.Close()

        Dim licdata() As Byte
        Dim len As Integer = bytTemp(bytTemp(1))
        ' A stored length of 0 gives ReDim licdata(-1), an empty array.
        ReDim licdata(len - 1)
        Dim Interval As Integer
        Dim realPos As Integer
        Interval = 1024 \ (len + 1)
        For index As Integer = 0 To len - 1
            realPos = bytTemp((index + 1) * Interval)
            licdata(index) = bytTemp((index + 1) * Interval + realPos)
        Next
        Return licdata
    End Function
End Class
