''' <summary>
''' Lets the user search shops by keyword and category, page through the results in a grid, and save
''' the checked shops into a chosen folder. A search resolves the search address, stores it in
''' _SearchShopurl and loads page 1. That first load sets _pagetotalitem and _totalpage, and the
''' search then builds one numbered button per result page. Each page button reloads the grid
''' through GetPageContent with its own number, so page buttons exist only after a search. Saving
''' reads the checkbox column of whichever page is currently shown.
''' </summary>
Public Class frmBatchAdd
    Private _SearchShopurl As String
    Private _totalpage As Integer = 0
    Private _pagetotalitem As Integer = 0
    Private Sub btnStartSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartSearch.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Label3.Visible = False
            Dim searchurl As String = Search.GetSearchUrl(txtkeywords.Text, cmbcatname.Text, cmbcatname.SelectedValue)
            Dim rsp As System.Net.HttpWebResponse = Search.GetResponse(searchurl)
            Threading.Thread.Sleep(100)
            rsp.Close()
            ' The "location" header from the search response, when present, becomes the address
            ' used for paging; otherwise the search address itself is paged.
            _SearchShopurl = rsp.Headers.Get("location")
            If _SearchShopurl Is Nothing Then
                _SearchShopurl = searchurl
            End If
            ' Page 1 must load first, because it sets _totalpage, which the button layout below
            ' depends on.
            GetPageContent(1)

            Dim btncnt As Integer = 0
            ' Page buttons are laid out in rows of 12, and cnt ends as the last row index. With 30
            ' pages, 30 \ 12 = 2, the remainder of 6 adds one row, and subtracting 1 gives rows 0
            ' to 2. With 0 pages cnt becomes -1, so no buttons are built.
            Dim cnt As Integer = _totalpage \ 12
            If _totalpage Mod 12 > 0 Then
                cnt = cnt + 1
            End If
            cnt = cnt - 1
            ' The previous search's page buttons are disposed, not only removed.
            For Each old As Control In Panel1.Controls.Cast(Of Control).ToArray()
                old.Dispose()
            Next
            Panel1.Controls.Clear()
            For i = 0 To cnt
                For j = 0 To 11
                    Dim btn As New Button
                    With btn
                        .Size = New Drawing.Size(38, 24)
                        ' Buttons are 38x24 on a 42x28 grid with a 3-pixel margin.
                        .Top = 28 * i + 3
                        .Left = 42 * j + 3
                        .FlatStyle = FlatStyle.Flat
                    End With
                    btncnt = btncnt + 1
                    btn.Text = btncnt
                    AddHandler btn.Click, AddressOf btnLink_Click
                    Panel1.Controls.Add(btn)
                    ' Ends the last, partial row. With 30 pages, the third row stops after button
                    ' 30, so it holds 6 buttons.
                    If btncnt >= _totalpage Then
                        Exit For
                    End If
                Next
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Page 1 always fetches the base address. Without a "-" in the base, the offset of the page's
    ''' first shop, (pageindex - 1) * 40, is appended as "&amp;s=" (page 3 gives "&amp;s=80"). Otherwise the part between the last two
    ''' dashes becomes "-pageSize-offset" before ".htm": with 20 shops per page, page 3 gives
    ''' "-20-40".
    ''' </summary>
    Private Sub GetPageContent(ByVal pageindex As Integer)
        Dim lastpoint As Integer = _SearchShopurl.LastIndexOf(".htm")
        Dim midnum, midnum2 As Integer
        midnum = _SearchShopurl.LastIndexOf("-")
        Dim searchpagenum As Integer = 0
        If midnum >= 0 Then
            ' midnum2 is the dash before the last one, so the text between the two dashes is what
            ' gets replaced.
            midnum2 = _SearchShopurl.LastIndexOf("-", midnum - 1)
        Else
            searchpagenum = (pageindex - 1) * 40
        End If
        Dim url As String
        If pageindex = 1 Then
            url = _SearchShopurl
        ElseIf searchpagenum > 1 Then
            url = _SearchShopurl & "&s=" & searchpagenum
        Else
            url = _SearchShopurl.Substring(0, midnum2) & "-" & _pagetotalitem & "-" & _pagetotalitem * (pageindex - 1) & _SearchShopurl.Substring(lastpoint)
        End If

        Dim rsp As String = TaoBaoCommon.CatchWebContent.CatchWebContent(url)
        Dim shops As List(Of SearchTaoBaoShop) = Search.GetSearchTaoBaoShops(rsp)

        dgv.DataSource = shops
        dgv.ReadOnly = False
        ' Only the first column, the selection checkbox, stays editable. The download step reads
        ' its "selected" cell.
        dgv.Columns(0).ReadOnly = False
        dgv.Columns(1).ReadOnly = True
        dgv.Columns(2).ReadOnly = True
        dgv.Columns(3).ReadOnly = True
        dgv.Columns(4).ReadOnly = True
        dgv.Columns(5).ReadOnly = True
        ' Later pages reuse the page size and page count taken from page 1. An empty first page
        ' leaves _totalpage at 0.
        If pageindex = 1 Then
            _pagetotalitem = shops.Count
            If shops.Count > 0 Then
                _totalpage = Search.GetSearchTaoBaoShopsTotalPage(rsp)
            Else
                _totalpage = 0
            End If
        End If
    End Sub
    Private Sub btnLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim btn As Button = sender

            ' The button's caption is its page number, and it is converted to the Integer page
            ' index here.
            GetPageContent(btn.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub frmBatchAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        cmbcatname.DataSource = catmanage.GetCats
        cmbcatname.SelectedIndex = 0
    End Sub

    Private Sub btnStartDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartDownload.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim cnt As Integer = 0
            ' Checked rows are counted before the folder dialog opens, so an empty selection
            ' returns without asking for a folder.
            For i = 0 To dgv.RowCount - 1
                If dgv.Rows(i).Cells("selected").Value.ToString.ToLower = "true" Then
                    cnt = cnt + 1
                End If
            Next
            If cnt = 0 Then
                MsgBox("未选中任何店铺!", MsgBoxStyle.OkOnly, "提示")
                Exit Sub
            End If
            FolderBrowserDialog1.SelectedPath = ShopDBManage._DBPath
            FolderBrowserDialog1.Description = "请选择批量增加店铺要存储的文件夹"
            If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim path As String = FolderBrowserDialog1.SelectedPath
                cnt = 0
                Dim cnt2 As Integer = 0
                For i = 0 To dgv.RowCount - 1
                    If dgv.Rows(i).Cells("selected").Value.ToString.ToLower = "true" Then
                        ' A shop whose nick already exists in the chosen folder is counted in cnt2
                        ' and is not created again.
                        If ShopDBManage.ExistsShop(path, dgv.Rows(i).Cells("nick").Value) = False Then
                            ShopDBManage.CreateShop(path, dgv.Rows(i).Cells("nick").Value.ToString, dgv.Rows(i).Cells("url").Value.ToString)
                            cnt = cnt + 1
                        Else
                            cnt2 = cnt2 + 1
                        End If
                    End If
                Next
                ' Five checked shops, two of them already present, report 5 chosen, 3 added and 2
                ' existing.
                If cnt2 > 0 Then
                    MsgBox("批量增加成功,您已选择了" & cnt + cnt2 & "个店铺，共增加" & cnt & "个,已存在" & cnt2 & "个!", MsgBoxStyle.OkOnly, "提示")
                Else
                    MsgBox("批量增加成功,共增加" & cnt & "个店铺!", MsgBoxStyle.OkOnly, "提示")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
