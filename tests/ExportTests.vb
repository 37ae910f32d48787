''' <summary>
''' Checks the Excel export. A grid with one hidden column is written through ImportExcel.ImportData
''' to a file name handed over with AnswerFileDialog, and the file is then read back as
''' SpreadsheetML XML to check the sheet name, the columns written and their style IDs.
''' </summary>
Public Class ExportTests
    Inherits ProgramTest

    <Fact>
    Public Sub ExcelExportWritesVisibleColumnsWithTheirAlignmentStyle()
        Dim host As New Form
        Dim dgv As New DataGridView With {.AllowUserToAddRows = False}
        host.Controls.Add(dgv)
        host.Show()
        dgv.Columns.Add("宝贝名称", "宝贝名称")
        dgv.Columns.Add("成交额", "成交额")
        dgv.Columns.Add("url", "url")
        dgv.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(2).Visible = False
        ' The value holds & and <, so comparing it after XDocument has parsed the file shows that
        ' it survives the XML round trip as it was typed.
        dgv.Rows.Add("红裙 & <新>", "31.5", "http://hidden")
        Dim file = IO.Path.Combine(BinDir, Guid.NewGuid().ToString("N") & ".xls")
        AnswerFileDialog(file)
        ImportExcel.ImportData("一个很长的报表名称超过十个字", dgv)
        Dim xml = XDocument.Load(file)
        Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
        ' The report name has fifteen characters, and the sheet is named after only its first ten.
        Assert.Equal("一个很长的报表名称超", xml.Root.Element(ss + "Worksheet").Attribute(ss + "Name").Value)
        Dim cells = xml.Descendants(ss + "Row").Select(Function(r) r.Elements(ss + "Cell").Select(Function(c) c.Attribute(ss + "StyleID").Value & ":" & c.Value).ToArray()).ToList()
        ' The hidden url column is left out. Header cells get s25, the column with default
        ' alignment gets s26 and the MiddleRight column gets s27.
        Assert.Equal({"s25:宝贝名称", "s25:成交额"}, cells(0))
        Assert.Equal({"s26:红裙 & <新>", "s27:31.5"}, cells(1))
        host.Close()
    End Sub
End Class
