Public Class frmAddUrl
    ''' <summary>
    ''' m_Path is the folder the shop goes into; m_Ret is the full path of the created shop file,
    ''' or "" when nothing was added.
    ''' </summary>
    Public m_Path As String = ""
    Public m_Ret As String = ""

    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        Dim nick As String = txtnick.Text.Trim
        Dim url As String = txturl.Text.Trim
        If nick.Length = 0 Or url.Length = 0 Then
            MsgBox("请输入掌柜名称和店铺网址!", , "提示")
            Exit Sub
        End If
        If ShopDBManage.ExistsShop(m_Path, nick) Then
            MsgBox("店铺<" & nick & ">已存在!", , "提示")
            Exit Sub
        End If
        Try
            m_Ret = ShopDBManage.CreateShop(m_Path, nick, url)
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, , "提示")
        End Try
    End Sub
End Class
