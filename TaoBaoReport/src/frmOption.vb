''' <summary>
''' Clicking either colour label opens ColorDialog1 seeded with that label's colour and stores the
''' result back as its BackColor. m_Ret becomes True only through OK, so a caller reading it after
''' the form closes can tell OK from Cancel or closing the window.
''' </summary>
Public Class frmOption
    Public m_Ret As Boolean = False

    Private Sub Label4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.Click
        ColorDialog1.Color = Label4.BackColor
        ColorDialog1.ShowDialog()
        Label4.BackColor = ColorDialog1.Color
    End Sub

    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
        ColorDialog1.Color = Label3.BackColor
        ColorDialog1.ShowDialog()
        Label3.BackColor = ColorDialog1.Color
    End Sub

    Private Sub btncancle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancle.Click
        Me.Close()
    End Sub

    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        m_Ret = True
        Me.Close()
    End Sub
End Class
