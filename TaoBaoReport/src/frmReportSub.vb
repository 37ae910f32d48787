' Takes optional grid colours from the appSettings keys dgvdefaultcolor and dgvalternatingcolor
' when the form loads.
Imports System.Data.OleDb
Imports System.Configuration
Public Class frmReportSub

    Private Sub frmReportSub_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strColor As String
        '定制化 2010-10-29
        strColor = ConfigurationManager.AppSettings.Get("dgvdefaultcolor")
        If (Len(strColor) > 0) Then
            If (IsNumeric(strColor)) Then
                ' The value is a signed ARGB integer; for example, -1 gives opaque white. A
                ' missing or non-numeric value keeps the designer colour.
                dgv.DefaultCellStyle.BackColor = Color.FromArgb(CInt(strColor))
            End If
        End If
        strColor = ConfigurationManager.AppSettings.Get("dgvalternatingcolor")
        If (Len(strColor) > 0) Then
            If (IsNumeric(strColor)) Then
                dgv.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(strColor))
            End If
        End If

    End Sub
End Class
