Public Class frmaddcategory
    ''' <summary>
    ''' The category's scid and name after OK; scid stays empty when the dialog is cancelled.
    ''' </summary>
    Public scid As String = ""
    Public sname As String = ""

    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        If txtscid.Text.Trim.Length = 0 Or txtsname.Text.Trim.Length = 0 Then
            MsgBox("请输入分类编号和分类名称!", , "提示")
            Exit Sub
        End If
        ' Lower case, because the reports match stored scids against lower-cased values.
        scid = txtscid.Text.Trim.ToLower
        sname = txtsname.Text.Trim
        Me.Close()
    End Sub
End Class
