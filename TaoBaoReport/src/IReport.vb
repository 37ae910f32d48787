' Contract for reports that fill a grid and toolbar from an open connection and can clear it.
Imports TaoBaoCommon
Imports System.Data.OleDb
Imports System.Windows.Forms

Public Interface IReport
    Sub ShowData(ByVal conn As OleDbConnection, ByVal dgv As DataGridView, ByVal tls As ToolStrip)
    Sub ClearData()
    Property Pros() As List(Of ItemProperty)
End Interface
