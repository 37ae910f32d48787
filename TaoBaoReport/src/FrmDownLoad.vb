''' <summary>
''' Dialog that records the user's choice in m_Ret before closing: 1 or 2 for the checked radio
''' button, 0 if it is closed or neither is checked.
''' </summary>
Public Class frmDownLoad
    Public m_Ret As Integer = 0

    Private Sub btnclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub

    Private Sub btndownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndownload.Click
        If RadioButton1.Checked Then m_Ret = 1
        If RadioButton2.Checked Then m_Ret = 2
        Me.Close()
    End Sub
End Class
