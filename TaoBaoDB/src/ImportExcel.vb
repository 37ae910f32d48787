' Exports a DataGridView to a file in the Excel XML Spreadsheet format, writing plain text rather
' than going through Excel. ImportData asks for a path, then writes the parts in a fixed order:
' the workbook header with its styles, the worksheet and table opening, column widths, a header
' row of column names, one row per grid row, then the worksheet and workbook closings. The helper
' functions only build strings. The style IDs s25, s26 and s27 they declare are the ones the rows
' refer to, so renaming a style means changing both sides.
Imports System.Windows.Forms
Imports System.Text

Public Class ImportExcel
    Public Shared Sub ImportData(ByVal title As String, ByVal dg As DataGridView)
        Dim dlg As New SaveFileDialog
        Dim FileName As String = ""
        dlg.Title = title & " 导出Excel文件"
        dlg.Filter = "Excel文件(*.xls)|*.xls"
        ' Cancelling leaves FileName empty, so the length test below is what skips the export.
        dlg.ShowDialog()
        If dlg.FileName.Length > 0 Then
            FileName = dlg.FileName
            ' Deleting first makes AppendText start from an empty file instead of adding to an
            ' earlier export; File.Delete does not fail when the file is absent.
            System.IO.File.Delete(FileName)
            Dim out As System.IO.StreamWriter
            out = System.IO.File.AppendText(FileName)
            out.Write(GetXMLHeader())
            ' The worksheet name is cut to its first ten characters before it goes into the
            ' header.
            If title.Length > 10 Then
                title = title.Substring(0, 10)
            End If
            ' The header gets the grid sizes: 5 rows and 3 columns give ExpandedColumnCount 4 and
            ' ExpandedRowCount 7, leaving room for the header row and the data.
            out.Write(GetWorkSheetHeader(title, dg.RowCount, dg.ColumnCount))
            Dim sb As New StringBuilder
            Dim j As Long
            Dim colStr As New StringBuilder
            colStr.AppendLine("<Row>")
            For i As Integer = 0 To dg.ColumnCount - 1
                ' A Column width is written for every grid column, visible or not, while header
                ' and data cells are written only for visible columns.
                sb.AppendLine("<Column ss:AutoFitWidth=""0"" ss:Width=""" & dg.Columns(i).Width & """/>")
                If (dg.Columns(i).Visible) Then
                    ' Header cells use style s25, which is centred, bordered and grey-filled.
                    ' Names go through SecurityElement.Escape so characters such as < and & stay
                    ' valid XML.
                    colStr.AppendLine(" <Cell ss:StyleID=""s25""><Data ss:Type=""String"">" & Security.SecurityElement.Escape(dg.Columns(i).Name) & "</Data></Cell>")
                End If
            Next
            colStr.AppendLine("</Row>")
            out.Write(sb.ToString())
            out.Write(colStr.ToString())
            ' A fresh builder collects all data rows, which are written in one go after the loop.
            sb = New StringBuilder()
            For j = 0 To dg.RowCount - 1
                sb.AppendLine("<Row>")
                For i As Integer = 0 To dg.Columns.Count - 1
                    If (dg.Columns(i).Visible) Then
                        ' Columns whose default alignment is middle-right or bottom-right get
                        ' style s27 (right-aligned, bordered); all others get s26 (bordered only).
                        ' Every cell is typed as String, so numbers arrive in Excel as text.
                        If (dg.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight) Or _
                            (dg.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight) Then
                            ' Appending "" turns a Nothing cell value into an empty string before
                            ' escaping.
                            sb.AppendLine("<Cell  ss:StyleID=""s27""><Data ss:Type=""String"">" & Security.SecurityElement.Escape(dg.Rows(j).Cells(i).Value & "") & "</Data></Cell>")
                        Else
                            sb.AppendLine("<Cell  ss:StyleID=""s26""><Data ss:Type=""String"">" & Security.SecurityElement.Escape(dg.Rows(j).Cells(i).Value & "") & "</Data></Cell>")
                        End If
                    End If
                Next
                sb.AppendLine("</Row>")
            Next j
            out.Write(sb.ToString())
            out.Write(GetWorkSheetFooter())
            out.Write(GetXMLFooter())
            ' The footers must come last, since they close the Worksheet and Workbook elements
            ' opened above; flushing and closing then finish the file.
            out.Flush()
            out.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens the Worksheet and its Table and leaves the Table open for the column and row elements
    ''' that follow; GetWorkSheetFooter closes both.
    ''' </summary>
    Private Shared Function GetWorkSheetHeader(ByVal name As String, ByVal rowcount As Integer, ByVal colCount As Integer) As String
        Dim sb As New StringBuilder()
        sb.AppendLine("<Worksheet ss:Name=""" & Security.SecurityElement.Escape(name) & """>")
        sb.AppendLine("<Table ss:ExpandedColumnCount=""" & (colCount + 1) & """ ss:ExpandedRowCount=""" & (rowcount + 2) & """ x:FullColumns=""1""")
        sb.AppendLine("x:FullRows=""1"" ss:DefaultColumnWidth=""54"" ss:DefaultRowHeight=""14.25"">")
        Return sb.ToString()
    End Function

    Private Shared Function GetWorkSheetFooter()
        Dim sb As New StringBuilder()
        sb.AppendLine("</Table>")
        sb.AppendLine("<WorksheetOptions xmlns=""urn:schemas-microsoft-com:office:excel"">")
        sb.AppendLine("<ProtectObjects>False</ProtectObjects>")
        sb.AppendLine("<ProtectScenarios>False</ProtectScenarios>")
        sb.AppendLine("</WorksheetOptions>")
        sb.AppendLine("</Worksheet>")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Emits the XML declaration and the mso-application instruction that lets Excel open the file
    ''' as a spreadsheet. It then adds the Workbook root with its namespaces, document properties,
    ''' window settings and the four styles.
    ''' </summary>
    Private Shared Function GetXMLHeader() As String
        Dim sb As New StringBuilder()
        sb.AppendLine("<?xml version=""1.0""?>")
        sb.AppendLine("<?mso-application progid=""Excel.Sheet""?>")
        sb.AppendLine("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet""")
        sb.AppendLine("xmlns:o = ""urn:schemas-microsoft-com:office:office""")
        sb.AppendLine("xmlns:x = ""urn:schemas-microsoft-com:office:excel""")
        sb.AppendLine("xmlns:ss = ""urn:schemas-microsoft-com:office:spreadsheet""")
        sb.AppendLine("xmlns:html=""http://www.w3.org/TR/REC-html40"">")
        sb.AppendLine("<DocumentProperties xmlns=""urn:schemas-microsoft-com:office:office"">")
        sb.AppendLine("<Author>千里眼淘宝版</Author>")
        sb.AppendLine("<LastAuthor>千里眼淘宝版</LastAuthor>")
        sb.AppendLine("<Created>" & Date.Now & "</Created>")
        sb.AppendLine("<Company>TORVONEX</Company>")
        sb.AppendLine("<Version>11.5606</Version>")
        sb.AppendLine("</DocumentProperties>")
        sb.AppendLine("<ExcelWorkbook xmlns=""urn:schemas-microsoft-com:office:excel"">")
        sb.AppendLine("<WindowHeight>8670</WindowHeight>")
        sb.AppendLine("<WindowWidth>12795</WindowWidth>")
        sb.AppendLine("<WindowTopX>480</WindowTopX>")
        sb.AppendLine("<WindowTopY>105</WindowTopY>")
        sb.AppendLine("<ProtectStructure>False</ProtectStructure>")
        sb.AppendLine("<ProtectWindows>False</ProtectWindows>")
        sb.AppendLine("</ExcelWorkbook>")
        sb.AppendLine("<Styles>")
        sb.AppendLine("<Style ss:ID=""Default"" ss:Name=""Normal"">")
        sb.AppendLine("<Alignment ss:Vertical=""Center""/>")
        sb.AppendLine("<Borders/>")
        sb.AppendLine("<Font ss:FontName=""宋体"" x:CharSet=""134"" ss:Size=""12""/>")
        sb.AppendLine("<Interior/>")
        sb.AppendLine("<NumberFormat/>")
        sb.AppendLine("<Protection/>")
        sb.AppendLine("</Style>")
        sb.AppendLine("<Style ss:ID=""s25"">")
        sb.AppendLine("<Alignment ss:Horizontal=""Center"" ss:Vertical=""Center""/>")
        sb.AppendLine("<Borders>")
        sb.AppendLine("<Border ss:Position=""Bottom"" ss:LineStyle=""Continuous"" ss:Weight=""1""/>")
        sb.AppendLine("<Border ss:Position=""Left"" ss:LineStyle=""Continuous"" ss:Weight=""1""/>")
        sb.AppendLine("<Border ss:Position=""Right"" ss:LineStyle=""Continuous"" ss:Weight=""1""/>")
        sb.AppendLine("<Border ss:Position=""Top"" ss:LineStyle=""Continuous"" ss:Weight=""1""/>")
        sb.AppendLine("</Borders>")
        sb.AppendLine("<Font ss:FontName=""宋体"" x:CharSet=""134"" ss:Size=""12""/>")
        sb.AppendLine("<Interior ss:Color=""#C0C0C0"" ss:Pattern=""Solid""/>")
        sb.AppendLine("</Style>")
        sb.AppendLine("<Style ss:ID=""s26"">")
        sb.AppendLine("<Borders>")
        sb.AppendLine("<Border ss:Position=""Bottom"" ss:LineStyle=""Continuous"" ss:Weight=""1""/>")
        sb.AppendLine("<Border ss:Position=""Left"" ss:LineStyle=""Continuous"" ss:Weight=""1""/>")
        sb.AppendLine("<Border ss:Position=""Right"" ss:LineStyle=""Continuous"" ss:Weight=""1""/>")
        sb.AppendLine("<Border ss:Position=""Top"" ss:LineStyle=""Continuous"" ss:Weight=""1""/>")
        sb.AppendLine("</Borders>")
        sb.AppendLine("</Style>")
        sb.AppendLine("<Style ss:ID=""s27"">")
        sb.AppendLine("<Alignment ss:Horizontal=""Right"" ss:Vertical=""Center""/>")
        sb.AppendLine("<Borders>")
        sb.AppendLine("<Border ss:Position=""Bottom"" ss:LineStyle=""Continuous"" ss:Weight=""1""/>")
        sb.AppendLine("<Border ss:Position=""Left"" ss:LineStyle=""Continuous"" ss:Weight=""1""/>")
        sb.AppendLine("<Border ss:Position=""Right"" ss:LineStyle=""Continuous"" ss:Weight=""1""/>")
        sb.AppendLine("<Border ss:Position=""Top"" ss:LineStyle=""Continuous"" ss:Weight=""1""/>")
        sb.AppendLine("</Borders>")
        sb.AppendLine("</Style>")
        sb.AppendLine("</Styles>")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Closes the Workbook root element opened by GetXMLHeader.
    ''' </summary>
    Public Shared Function GetXMLFooter() As String
        Return "</Workbook>"
    End Function

End Class
