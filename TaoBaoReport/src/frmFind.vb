Public Class frmFind
    ''' <summary>
    ''' True only when 查找 was pressed. RBLocation1: from the row after the current one, else from
    ''' the top; RBDirection1: forward, else backward.
    ''' </summary>
    Public _Return As Boolean = False

    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        _Return = True
        Me.Close()
    End Sub
End Class
